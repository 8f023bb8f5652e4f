' Shared Windows Forms helpers: they read screen and client sizes, add, copy and match ComboBox
' and ListBox items, enable buttons in bulk, save form geometry and list contents to files, manage
' the current user's Run registry value, place a MsgBox near the mouse, and switch control redraw
' off and on. pMsgBoxXy and MsgboxAtXyEq00CBTHookProc share the module fields mlngX, mlngY and
' mlngHandleToHookProc. The first computes the target position and installs the hook before
' showing the box; the hook moves the dialog and removes itself. pGetSaveLstBox2File loads lines
' through pAddListBoxItem, so its duplicate and selection rules apply on load. pShowMessageLabel
' drives the cursor through pMouseCursorWait.
Imports System.ServiceProcess
Imports System.Management

Friend Module basCommForm

    ''' <summary>
    ''' Separator between key and value in the settings file, e.g. "FORM_TOP:120"; the key read back
    ''' keeps this colon.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"                    '項目と数字なのキー区切り

    ''' <summary>
    ''' Two 32-bit integers in the same order as the Win32 POINT that GetCursorPos fills.
    ''' </summary>
    Private Structure pinfPOINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As pinfPOINTAPI) As Integer

    ''' <summary>
    ''' Hook handle returned by SetWindowsHookEx in pMsgBoxXy; the hook procedure reads it to unhook
    ''' itself.
    ''' </summary>
    Private mlngHandleToHookProc As Long
    ''' <summary>
    ''' Target dialog position in pixels, set by pMsgBoxXy before the hook is installed and read by
    ''' the hook procedure.
    ''' </summary>
    Private mlngX As Long = 0
    Private mlngY As Long = 0
    ''' <summary>
    ''' Callback shape that SetWindowsHookEx expects for the CBT hook used by pMsgBoxXy.
    ''' </summary>
    Private Delegate Function pdlgHookProc(nCode As Integer, wParam As Integer, lParam As Integer) As Integer
    ' The delegate is kept here so that it is not collected while the hook is set.
    Private mdlgHookProc As pdlgHookProc = AddressOf MsgboxAtXyEq00CBTHookProc
    ''' <summary>
    ''' Called with hMod 0 and the current thread id, so the hook only sees windows of the calling
    ''' UI thread.
    ''' </summary>
    Private Declare Function SetWindowsHookEx Lib "user32.dll" Alias "SetWindowsHookExA" _
                                              (ByVal idHook As Integer, ByVal lpfn As pdlgHookProc, _
                                               ByVal hMod As Integer, ByVal dwThreadId As Integer) As Integer
    Private Declare Function SetWindowPos Lib "user32.dll" _
                            (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, _
                            ByVal x As Integer, ByVal y As Integer, _
                            ByVal cx As Integer, ByVal cy As Integer, _
                            ByVal wFlags As Integer) As Integer                 'SetWindowPosメソッドのお宣言
    Private Declare Function UnhookWindowsHookEx Lib "user32.dll" (ByVal hHook As Integer) As Integer
    Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer
    Private Const WM_SETREDRAW As Integer = 11   ' 描画をセットするメッセージコード（定数）
    Private Const SPI_GETWORKAREA As Integer = 48
    ''' <summary>
    ''' lpvParam is ByRef so the API writes the work-area rectangle straight into the caller's
    ''' infRect.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "USER32" Alias "SystemParametersInfoA" _
                                 (ByVal uAction As Integer, ByVal uParam As Integer, _
                                 ByRef lpvParam As infRect, ByVal fuWinIni As Integer) As Integer

    Private ConstmAssembly As System.Reflection.Assembly
    ''' <summary>
    ''' Field order matches the Win32 RECT; Right and Bottom are edge coordinates, not width and
    ''' height.
    ''' </summary>
    Public Structure infRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Height/width pair returned by the size helpers below.
    ''' </summary>
    Public Structure pinfWH
        Public h As Integer
        Public w As Integer
    End Structure

    ''' <summary>
    ''' Number format with at most one decimal: 3.14 shows as "3.1", and 3 shows as "3".
    ''' </summary>
    Public pDATAGRIDVIEW_FORMAT_NUMBER = "0.#"

    ''' <summary>
    ''' Date-time format with a 24-hour clock and seconds.
    ''' </summary>
    Public pDATAGRIDVIEW_DATE = "yyyy/MM/dd HH:mm:ss"


    ''' <summary>
    ''' Full bounds of the primary display, taskbar included, in pixels.
    ''' </summary>
    Public Function pGetPrimaryScreenWH() As pinfWH
        With pGetPrimaryScreenWH
            .h = Screen.PrimaryScreen.Bounds.Height
            .w = Screen.PrimaryScreen.Bounds.Width
        End With

    End Function

    ''' <summary>
    ''' Screen.GetBounds(Control) measures the display that holds the largest part of the form, so a
    ''' form on a second monitor gets that monitor's size.
    ''' </summary>
    Public Function pGetDisplayScreenWH(objF As Form) As pinfWH
        With pGetDisplayScreenWH
            .h = Screen.GetBounds(objF).Height
            .w = Screen.GetBounds(objF).Width
        End With

    End Function
    '
    Public Function pGetDisplayWorkingScreenWH(objF As Form) As pinfWH
        ' The working area leaves out the taskbar and docked bars, so it can be smaller than
        ' pGetDisplayScreenWH.
        With pGetDisplayWorkingScreenWH
            .h = Screen.GetWorkingArea(objF).Height
            .w = Screen.GetWorkingArea(objF).Width
        End With

    End Function

    ''' <summary>
    ''' ClientSize leaves out borders and the title bar.
    ''' </summary>
    Public Function pGetFormClientSize(objF As Form) As pinfWH
        Dim objSize As Size = objF.ClientSize
        With pGetFormClientSize
            .h = objSize.Height
            .w = objSize.Width
        End With
    End Function

    ''' <summary>
    ''' Returns the primary work area as edge coordinates through the ByRef arguments; all four stay
    ''' 0 if the API call fails or throws.
    ''' </summary>
    Public Sub pGetScreenAreaXy(ByRef rlngSx As Integer, ByRef rlngSy As Integer, ByRef rlngEx As Integer, ByRef rlngEy As Integer)

        Dim infR As New infRect
        Dim lngRet As Integer

        rlngSx = 0
        rlngSy = 0
        rlngEx = 0
        rlngEy = 0
        Try
            ' A zero return means the API failed, and the outputs keep their zero defaults.
            lngRet = SystemParametersInfo(SPI_GETWORKAREA, 0, infR, 0)
            If lngRet = 0 Then
                Exit Sub
            End If
            rlngSx = infR.Left
            rlngSy = infR.Top
            rlngEx = infR.Right
            rlngEy = infR.Bottom

        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------
    'Comboboxのチェック - テキストとコンボボックスアイテムを比較
    'input  :objCmb
    '        bolUpper - ｙｅｓは大文字に変換してチェック [t]
    '        bolUpper - no=
    'return  :ｙｅｓがあった場合 - true
    'return  :ｙｅｓがなかった場合 - false
    '----------------------------------------------------------------------
    Public Function pChkCurrText2ComboBoxItems(ByVal objCmb As ComboBox, _
                                               Optional bolUpper As Boolean = False) As eRetCode

        ' Starts as failed and only becomes ok on a match, so empty text or an empty item list
        ' returns failed.
        pChkCurrText2ComboBoxItems = eRetCode.failed

        Dim strText As String, strItemText As String
        Dim L As Integer
        Dim bolFind As Boolean

        ' If pIn2String gives an empty string, the function stops here with failed.
        strText = pIn2String(objCmb.Text, False, "")
        strItemText = ""
        L = 0
        bolFind = False
        If strText.Length = 0 Then
            'このルートを通るときは、空は無いことにする
            Exit Function
        End If
        'bolUpperがｙｅｓなら大文字チェックする

        If bolUpper Then
            ' Items are upper-cased below only with bolUpper, so without it the match is exact.
            strItemText = UCase(strText)
        Else
            strItemText = strText
        End If

        For L = 0 To objCmb.Items.Count - 1
            ' With bolUpper, text "abc" matches item "ABC" because both sides are upper-cased;
            ' without it the comparison is case-sensitive.
            If strItemText = If(bolUpper, UCase(objCmb.Items(L)), CStr(objCmb.Items(L))) Then
                bolFind = True
                Exit For
            End If
        Next

        If bolFind Then
            pChkCurrText2ComboBoxItems = eRetCode.ok
        End If

    End Function
    '----------------------------------------------------------------------
    '
    'タイトル: ListBox ア イテムの追加
    '戻り値 :なし
    '引数   :
    '      ByVal strText - [i/ ］] 追加するデータ
    '       ByRef oBjLst - [i/ ］] リストボックスコントロール
    '      ByVal bolFindChk - [i/o] 同じデータを許すか - true=許さない
    '                           return:データあり ⇒ true なし ⇒ false
    '       bolPutTime - データ追加毎に日付を入れる &_
    '           But,PutTime入れる時は、bolFindChk = trueの時は日付は入れない
    '      　　bolSelected - 追加したデータをSelect indexに設定する
    '      　　bolTimeHeader - 時間を入れるか（時間：の形式・・スルーの時だけ機能）
    '      　bolLastSelected - 追加したデータをかかわらず！一番最後をSelect indexに設定する
    '      　　bolCRLF - 追加するデータが改行を含む場合、その部分で改行し複数行にする for ver.3
    '使用例：call pAddListBoxItem("msgg",Me.ListBox1)
    '機能   :指定したListBoxに文字列を追加する
    '----------------------------------------------------------------------
    Public Sub pAddListBoxItem(ByVal strText As String, _
                               ByRef objLst As ListBox, _
                               Optional ByVal bolFindChk As Boolean = True, _
                               Optional ByVal bolPutTime As Boolean = False, _
                               Optional ByVal bolSelected As Boolean = True, _
                               Optional ByVal bolTimeHeader As Boolean = False, _
                               Optional ByVal bolLastSelected As Boolean = False, _
                               Optional ByVal bolCRLF As Boolean = False, _
                               Optional ByVal bolBeginUpdate As Boolean = True)

        Dim L As Integer = 0
        Dim bolFind As Boolean = False
        Dim bolSharpBt As Boolean = False
        Dim vntS(0) As String

        ' BeginUpdate stops repainting while items are added and is paired with EndUpdate at the
        ' end; passing bolBeginUpdate False lets a caller batch many calls inside its own update.
        If bolBeginUpdate Then
            objLst.BeginUpdate()
        End If
        ' The multi-line path adds every line as its own item and skips the duplicate check, time
        ' header, selection and time stamp of the other path.
        If bolCRLF Then
            If InStr(strText, vbCrLf) = 0 Then
                objLst.Items.Add(strText)
            Else
                vntS = Split(strText, vbCrLf)

                ' Text starting with a tab gets a tab on each following line as well: vbTab & "a"
                ' & vbCrLf & "b" becomes items vbTab & "a" and vbTab & "b".
                If InStr(strText, vbTab) = 1 Then
                    bolSharpBt = True
                End If
                For L = 0 To UBound(vntS)

                    If Not bolSharpBt Then
                        objLst.Items.Add(vntS(L))
                    Else
                        If L = 0 Then
                            objLst.Items.Add(vntS(L))
                        Else
                            objLst.Items.Add(vbTab & vntS(L))
                        End If
                    End If
                Next L
            End If
        Else
            ' The header is added before the duplicate search, so the same text at a different
            ' second is not treated as a duplicate.
            If bolTimeHeader Then
                strText = Format(Now, "HH:mm:ss") & " : " & strText
            End If
            ' An empty list skips the search, and the text is always added.
            If objLst.Items.Count = 0 Then
                '戻る
            Else
                If bolFindChk Then
                    For L = 0 To objLst.Items.Count - 1
                        ' On a match with bolSelected the existing entry is selected instead of
                        ' adding a copy; without bolSelected the selection is left unchanged.
                        If objLst.Items(L) = strText Then
                            bolFind = True
                            If bolSelected = False Then
                                Exit For

                            End If
                            objLst.SelectedIndex = L
                            Exit For
                        End If
                    Next L
                End If
            End If
            If bolFind Then
            Else
                objLst.Items.Add(strText)
                If bolSelected Then
                    ' In an unsorted list the new item is last. In a sorted list its position is
                    ' searched, and the first equal entry is selected.
                    If objLst.Sorted = False Then
                        objLst.SelectedIndex = objLst.Items.Count - 1
                    Else
                        For L = 0 To objLst.Items.Count - 1
                            If objLst.Items(L) = strText Then
                                objLst.SelectedIndex = L
                                Exit For
                            End If
                        Next L

                    End If
                End If
                ' The time stamp goes in as a separate "--" item after the text and takes the
                ' selection. It only happens when the text was actually added.
                If bolPutTime Then
                    objLst.Items.Add("--" & Now.ToString)
                    objLst.SelectedIndex = objLst.Items.Count - 1
                End If
            End If
        End If
        'ここで、選ばれたアイテムを表示する
        If bolLastSelected Then
            ' bolLastSelected overrides any selection made above and always selects the final
            ' item.
            objLst.SelectedIndex = objLst.Items.Count - 1
        End If
        If bolBeginUpdate Then
            objLst.EndUpdate()
            ' Refresh repaints right away after EndUpdate instead of waiting for the next paint
            ' message.
            objLst.Refresh()
        End If

    End Sub


    'タイトル:CheckedListBox にアイテムの追加
    '戻り値 :なし
    '引数   :
    '      ByVal strText - [i/ ］] 追加するデータ
    '       ByRef oBjLst - [i/ ］] リストボックスコントロール
    '      ByVal bolFindChk - [i/o] 同じデータを許すか - true=許さない
    '                           return:データあり ⇒ true なし ⇒ false
    '       bolPutTime - データ追加毎に日付を入れる &_
    '           But,PutTime入れる時は、bolFindChk = trueの時は日付は入れない
    '      　　bolSelected - 追加したデータをSelect indexに設定する
    '      　　bolTimeHeader - 時間を入れるか（時間：の形式・・スルーの時だけ機能）
    '      　bolLastSelected - 追加したデータをかかわらず！一番最後をSelect indexに設定する
    '使用例：call pAddListBoxItem("msgg",Me.ListBox1)
    '機能   :指定したCheckedListBoxに文字列を追加するLIST BOX ics100
    '----------------------------------------------------------------------
    Public Sub pAddCheckedListBoxItem(ByVal strText As String, _
                                      ByRef objLst As CheckedListBox, _
                                      Optional ByVal bolFindChk As Boolean = True, _
                                      Optional ByVal bolPutTime As Boolean = False, _
                                      Optional ByVal bolSelected As Boolean = True, _
                                      Optional ByVal bolTimeHeader As Boolean = False, _
                                      Optional ByVal bolLastSelected As Boolean = False)

        Dim L As Integer = 0
        Dim bolFind As Boolean = False
        ' Same rules as the single-line path of pAddListBoxItem, but with no BeginUpdate/EndUpdate
        ' and no line splitting; new entries go in unchecked.
        If bolTimeHeader Then
            strText = Format(Now, "HH:mm:ss") & " : " & strText
        End If
        'アイテム存在チェック
        If objLst.Items.Count = 0 Then
            '戻る
        Else
            If bolFindChk Then
                For L = 0 To objLst.Items.Count - 1
                    If objLst.Items(L) = strText Then
                        bolFind = True
                        If bolSelected = False Then
                            Exit For

                        End If
                        objLst.SelectedIndex = L
                        Exit For
                    End If
                Next
            End If
        End If
        If bolFind Then
        Else
            ' Added only when no duplicate was found or the duplicate check was turned off.
            objLst.Items.Add(strText)
            If bolSelected Then
                If objLst.Sorted = False Then
                    objLst.SelectedIndex = objLst.Items.Count - 1
                Else

                    For L = 0 To objLst.Items.Count - 1
                        If objLst.Items(L) = strText Then
                            objLst.SelectedIndex = L
                            Exit For
                        End If
                    Next L


                End If
            End If
            If bolPutTime Then
                objLst.Items.Add("--" & Now.ToString)
                objLst.SelectedIndex = objLst.Items.Count - 1
            End If
        End If
        'ここで、選ばれたアイテムを表示する
        If bolLastSelected Then
            objLst.SelectedIndex = objLst.Items.Count - 1
        End If

    End Sub

    'タイトル:ComboBox アイテムの追加
    '戻り値 :なし
    '引数   : ByVal strText - [i/ ］]追加するデータ
    '       ByRef oBjLst - [i/o]コンボボックスコントロール
    '      ByVal bolFindChk - [i/o] 同じデータを許すか - true=許さない
    '                           return:データあり ⇒ true なし ⇒ false
    '      　　bolSelected - 追加したデータをSelect indexに設定する ok
    '      　　bolTimeHeader - 時間を入れるか（時間：の形式・・スルーの時だけ機能） 
    '使用例：call pAddComboBoxItem("msgg",Me.ComboBox1)
    '機能   :指定したComboBoxに文字列を追加する
    '----------------------------------------------------------------------
    Public Sub pAddComboBoxItem(ByVal strText As String, _
                                ByRef objCmb As ComboBox, _
                                Optional ByVal bolFindChk As Boolean = True, _
                                Optional ByVal bolSelected As Boolean = False, _
                                Optional ByVal bolTimeHeader As Boolean = False)

        ' By default nothing is selected. With bolSelected, an existing duplicate or the newly
        ' added item becomes selected.
        Dim L As Integer = 0
        Dim bolFind As Boolean = False

        'アイテム存在チェック
        If objCmb.Items.Count <> 0 Then
            If bolFindChk Then
                For L = 0 To objCmb.Items.Count - 1

                    ' Items are compared by their ToString text, so non-string items match on
                    ' their display text.
                    If objCmb.Items(L).ToString = strText Then
                        bolFind = True
                        If bolSelected = False Then
                            Exit For

                        End If
                        objCmb.SelectedIndex = L
                        Exit For
                    End If
                Next
            End If
        End If
        If bolFind Then
        Else
            objCmb.Items.Add(strText)
            ' Selecting Count - 1 assumes the new item is last in the list.
            If bolSelected Then objCmb.SelectedIndex = objCmb.Items.Count - 1
        End If

    End Sub
    '----------------------------------------------------------------------
    'Combobox から　ComboBoxへのコピー　(アイテムクリアし追加）
    '
    '----------------------------------------------------------------------
    Public Sub pComboBox2ComboBox(objCmbFrom As ComboBox, objCmbTo As ComboBox)

        Dim L As Integer = 0
        Try
            ' The target is cleared first and gets string copies of the items. Any exception stops
            ' the copy silently and can leave a partial list.
            objCmbTo.Items.Clear()
            For L = 0 To objCmbFrom.Items.Count - 1
                objCmbTo.Items.Add(objCmbFrom.Items(L).ToString)
            Next
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------------------------
    'Combobox から　ListBoxへのコピー　(アイテムクリアし追加）
    '
    '----------------------------------------------------------------------
    Public Sub pComboBox2ListBox(objCmbFrom As ComboBox, _
                                 objListTo As ListBox, _
                        Optional bolAddSpace As Boolean = True)

        Dim L As Integer = 0
        Dim strItemCheck As String = ""
        Try
            objListTo.Items.Clear()
            For L = 0 To objCmbFrom.Items.Count - 1
                ' With bolAddSpace all items are copied. Without it, items whose pIn2String result
                ' is empty are left out.
                If bolAddSpace Then
                    objListTo.Items.Add(objCmbFrom.Items(L).ToString)
                Else
                    strItemCheck = pIn2String(objCmbFrom.Items(L).ToString, False, "")
                    If strItemCheck = "" Then
                        'なしで戻る
                    Else
                        objListTo.Items.Add(objCmbFrom.Items(L).ToString)
                    End If
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------------------------------------
    'ListBox から　ComboBoxへのコピー　(アイテムクリアし追加）
    ' bolAddSpace - [i/o]  - true スペースの項目も追加する
    '                     return: false スペースの項目は追加しない
    ' [使用例] call pListBox2ComboBox(lstListBox1,cmbComboBox1,false)
    '----------------------------------------------------------------------
    Public Sub pListBox2ComboBox(objListFrom As ListBox, _
                                 objCmbTo As ComboBox, _
                        Optional bolAddSpace As Boolean = True)

        Dim L As Integer = 0
        Dim strItemCheck As String = ""
        Try
            objCmbTo.Items.Clear()
            For L = 0 To objListFrom.Items.Count - 1
                ' Same filtering rule as pComboBox2ListBox, with the direction reversed.
                If bolAddSpace Then
                    objCmbTo.Items.Add(objListFrom.Items(L).ToString)
                Else
                    strItemCheck = pIn2String(objListFrom.Items(L).ToString, False, "")
                    If strItemCheck = "" Then
                        'なしで戻る
                    Else
                        objCmbTo.Items.Add(objListFrom.Items(L).ToString)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    '
    '----------------------------------------------------------------------
    '
    '----------------------------------------------------------------------
    Public Sub pComboBox2SelectIndex(ByVal objCmb As ComboBox, ByVal strIn As String)

        Dim L As Integer
        Dim bolFind As Boolean = False
        Dim strItem As String = ""
        L = 0
        Try
            ' Empty input, or no item whose text equals strIn exactly, leaves the current
            ' selection as it is; otherwise the first match is selected.
            If pIn2String(strIn, False, "") = "" Then
                Exit Sub
            End If
            For L = 0 To objCmb.Items.Count - 1

                If objCmb.Items(L).ToString = strIn Then
                    objCmb.SelectedIndex = L
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------
    '　指定されたフォーム上のコントロール(Button)にEnabledをtオn。
    '　bolPanelBt = true:指定されたフォーム上のコントロール(Button)にEnabledをセットする
    '               false :指定されたフォーム上のコントロール(Button)更にパネル上にある場合でも
    '-----------------------------------------------------
    Public Sub pEnabledCommandBoutton(objF As Form, _
                                      ByVal bolOn As Boolean, _
                                      Optional ByVal bolTagCheck As Boolean = False,
                                      Optional bolPanelBt As Boolean = True)
        ' Only direct children of the form, and buttons one level inside a Panel, are touched.
        ' Types are matched by exact name, so Button subclasses and buttons in a GroupBox are
        ' skipped.
        Dim objC As Control
        Dim objbutton As Control

        'フォーム上のすべてのコントロールにアクセスし
        For Each objC In objF.Controls

            ' With bolTagCheck, any control with a non-empty Tag is skipped entirely, including a
            ' Panel and all of its buttons.
            If bolTagCheck And pIn2String(objC.Tag, False, "") <> "" Then
                'Tag チェックがtrueでTagがスルーでない場合は。
            Else
                'ボタンなら処理する
                If objC.GetType.Name = "Button" Then
                    objC.Enabled = bolOn
                    'パネルならもう一度
                ElseIf objC.GetType.Name = "Panel" Then
                    ' With bolPanelBt, the buttons inside the panel are switched and the panel
                    ' itself is not; otherwise the whole panel is switched, which also blocks its
                    ' children.
                    If bolPanelBt Then
                        For Each objbutton In objC.Controls
                            If objbutton.GetType.Name = "Button" Then
                                If bolTagCheck And pIn2String(objbutton.Tag, False, "") <> "" Then
                                    'Tag チェックがtrueでTagがスルーでない場合は。 
                                Else
                                    objbutton.Enabled = bolOn
                                End If
                            End If
                        Next
                    Else
                        objC.Enabled = bolOn
                    End If
                End If
            End If

        Next
        'Enabledをfalseにした場合
        If bolOn = False Then
            ' The cursor follows the state: a wait cursor while buttons are disabled, the default
            ' cursor when they are enabled again.
            Cursor.Current = Cursors.WaitCursor
            'Enabledをtrueにした場合
        Else
            Cursor.Current = Cursors.Default
        End If

    End Sub
    'Listbox から　listboxへのコピー　(アイテムクリアし追加）
    '
    '----------------------------------------------------------------------
    Public Sub pSetListBox2ComboBox(ByVal objLst As ListBox, ByVal objCmb As ComboBox)

        Dim L As Integer = 0
        ' The combo is cleared first and receives the string form of each list item.
        objCmb.Items.Clear()
        For L = 0 To objLst.Items.Count - 1
            objCmb.Items.Add(objLst.Items(L).ToString)
        Next

    End Sub

    'Listbox から　listboxへのコピー　(アイテムクリアし追加）
    '
    '----------------------------------------------------------------------
    Public Sub pSetListBox2ListBox(ByVal objLstFrom As ListBox, ByVal objLstTo As ListBox)

        Dim L As Integer = 0
        ' The target list is cleared first and receives the string form of each item, in source
        ' order.
        objLstTo.Items.Clear()
        For L = 0 To objLstFrom.Items.Count - 1
            objLstTo.Items.Add(objLstFrom.Items(L).ToString)
        Next

    End Sub

    'フォームの位置、大きさをセーブする
    'Input objF-フォームオブジェクト
    'Input bolGet - ture=取得 false=>保存
    'Input bolWH - true=>大きさを保存・false-大きさを保存しない
    'input bolZaheyou - True=>座標をセーブする - False=>座標を保持しない
    'RETURN :ｷｬｯｼｭ追加した場合 - OK
    '  保存先は、USERTEMPフォルダ
    'ver:bol3
    'memo.get で、initアクセスエラーが原因で戻ってこないケースがあったが改善できたか不明

    Public Function pGetSaveFormSetting(ByVal bolGet As eGetSave, _
                         ByVal objF As Form, _
               Optional ByVal bolSetWidthHeight As Boolean = True, _
               Optional ByVal bolSetTagName As Boolean = False, _
               Optional ByVal bolSetTopLeft As Boolean = True, _
               Optional ByVal bolSetYZero As Boolean = False, _
               Optional ByVal bolSetXZero As Boolean = False, _
               Optional ByVal bolSetFirstFormWH As Boolean = False) As eRetCode


        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim bolPreData As Boolean = False
        Dim bolPreIR As Boolean = False
        Dim vntIR(0) As String
        Dim bolIniGet As Boolean = False
        Dim strIniBuff As String = ""
        Dim strIniKey As String = ""
        Dim W As Integer = 0
        Dim strS As String = "" 'setting work
        Dim dblV As Double = 0
        Dim lngRO As Integer = 0
        Dim strPath As String = ""
        Dim strFile As String = ""

        ' Stays failed only when the settings file is missing on a read; a read attempt or a save
        ' attempt sets ok.
        pGetSaveFormSetting = eRetCode.failed

        ' The settings folder comes from the path helper and is created before the file name is
        ' built.
        strPath = pGetPath2GalratecAppSettingExeRoute()
        pCreatePath(strPath)


        ' With bolSetTagName and a Tag set, one form keeps several layouts: form "frmMain" with
        ' Tag "A" uses frmMain_A_frm.ini.
        If bolSetTagName = False Then
            strFile = strPath & "\" & objF.Name & "_frm.ini"
        Else

            If IsNull(objF.Tag, True) Then
                strFile = strPath & "\" & objF.Name & "_frm.ini"
            Else
                strFile = strPath & "\" & objF.Name & "_" & objF.Tag & "_frm.ini"
            End If
        End If
        Try
            '読込なる。
            If bolGet = eGetSave.eGet Then

                '初期設定ファイルが存在しない場合（初めてのアクセス）
                If System.IO.File.Exists(strFile) = False Then

                    Try
                        ' First read with no file: the form can fill the primary working area and
                        ' is then centered. On a 1920x1040 working area, an 800x600 form gets Left
                        ' 560 and Top 220.
                        If bolSetFirstFormWH Then
                            With objF
                                .Width = Screen.PrimaryScreen.WorkingArea.Width
                                .Height = Screen.PrimaryScreen.WorkingArea.Height

                            End With
                        End If
                        If bolSetTopLeft = True Then

                            With objF
                                .Left = (Screen.PrimaryScreen.WorkingArea.Width - .Width) / 2
                                .Top = (Screen.PrimaryScreen.WorkingArea.Height - .Height) / 2
                            End With

                        Else
                            If bolSetXZero Then
                                objF.Left = 0
                            End If
                            If bolSetYZero Then
                                objF.Top = 0
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    Exit Function
                End If
                '設定を読込実行する場合
                Try

                    ' Shift-JIS is used for both reading and writing, so the two sides must stay
                    ' the same.
                    sr = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Do
                        strIniBuff = sr.ReadLine
                        ' Blank lines and the dashed separator lines, which have no colon, are
                        ' ignored. ReadLine returns Nothing at end of file, which compares equal
                        ' to "" here, and the loop then ends.
                        If strIniBuff = "" Then
                        Else
                            'キーを取得
                            W = InStr(strIniBuff, mKEY_KUGI)
                            'キーがある場合
                            If W > 0 Then
                                ' "FORM_TOP:120" gives W = 9, key "FORM_TOP:" and value 120, so
                                ' the key cases must include the colon.
                                strIniKey = Mid(strIniBuff, 1, W)
                                dblV = pcNumeric(Mid(strIniBuff, W + 1))
                                Select Case strIniKey
                                    Case "FORM_WIDTH:"
                                        If bolSetWidthHeight Then
                                            ' A stored size is applied only if it is more than
                                            ' half the current size. With a current width of 800,
                                            ' a stored 300 is ignored and a stored 500 is applied.
                                            If dblV > (objF.Width \ 2) Then objF.Width = dblV
                                        End If
                                    ' This key must be spelled exactly as the writer at the save
                                    ' step spells it.
                                    Case "FORM_HEITH:"
                                        If bolSetWidthHeight Then
                                            If dblV > (objF.Height \ 2) Then objF.Height = dblV
                                        End If
                                    Case "FORM_TOP:"
                                        ' bolSetYZero wins over the stored value; otherwise a
                                        ' negative Top is clamped to 0.
                                        If bolSetYZero = True Then
                                            objF.Top = 0

                                        Else
                                            If bolSetTopLeft = True Then
                                                If dblV < 0 Then dblV = 0
                                                objF.Top = dblV
                                            End If

                                        End If
                                    Case "FORM_LEFT:"
                                        ' bolSetXZero wins over the stored value; otherwise a
                                        ' negative Left is clamped to 0.
                                        If bolSetXZero = True Then
                                            objF.Left = 0
                                        Else
                                            If bolSetTopLeft = True Then
                                                If dblV < 0 Then dblV = 0
                                                objF.Left = dblV
                                            End If

                                        End If
                                End Select
                            Else
                            End If
                        End If
                    Loop Until strIniBuff Is Nothing
                    sr.Close()
                Catch ex As Exception
                    ' A non-empty strS causes the critical message box at the end of the function.
                    strS = "ファイルからのデータ取得エラー"
                End Try
                pGetSaveFormSetting = eRetCode.ok

            Else '保存処理

                '初期設定ファイルが存在する場合（削除して再作成）
                If System.IO.File.Exists(strFile) Then
                    ' The old file is deleted before the new one is written.
                    System.IO.File.Delete(strFile)
                    If System.IO.File.Exists(strFile) Then
                        Return eRetCode.ok
                    End If

                End If

                ' A minimized form's geometry is not written, and the function still returns ok.
                If objF.WindowState <> FormWindowState.Minimized Then
                    '書込む

                    sw = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Try
                        sw.WriteLine("-------------------")
                        ' Write order: width, height, top, left, between dashed lines. The reader
                        ' matches by key, so the order is free.
                        sw.Write("FORM_WIDTH:" & objF.Width.ToString & vbCrLf)
                        sw.Write("FORM_HEITH:" & objF.Height.ToString & vbCrLf)
                        sw.Write("FORM_TOP:" & objF.Top.ToString & vbCrLf)
                        sw.Write("FORM_LEFT:" & objF.Left.ToString & vbCrLf)
                        sw.WriteLine("-------------------")
                        sw.Close()

                    Catch ex As MissingMethodException
                        strS = ex.Message
                    Catch ex As Exception
                        strS = ex.Message
                    End Try

                End If
                pGetSaveFormSetting = eRetCode.ok
            End If
        Catch ex As Exception

        End Try

        ' Read and write errors are collected in strS and shown in a single critical message box.
        If strS <> "" Then
            strS = "画面情報読み込み/保存に失敗しました." & vbCrLf & strS
            MsgBox(strS, vbCritical, "確認")
        End If

    End Function

    '-----------------------------------------------------
    '　指定されたListbox(または同等の物)をファイルに保存する。
    '　bolGetSave = Save時にbolGetSaveが保存(False)
    '-----------------------------------------------------
    Public Function pGetSaveLstBox2File(bolGetSave As eGetSave, _
                            objListBox As ListBox, _
                            ByVal strFile As String) As eRetCode


        Dim L As Integer = 0
        Dim strBuff As String = ""
        ' The list is cleared even when the file does not exist, so a missing file gives an empty
        ' list and ok.
        If bolGetSave = eGetSave.eGet Then
            'Get(読込)処理　
            objListBox.Items.Clear()

            If System.IO.File.Exists(strFile) = False Then
                'ファイルがなかったら読込まない
            Else
                Dim sr As New System.IO.StreamReader(strFile)
                Try
                    Do

                        strBuff = sr.ReadLine()

                        If strBuff = "" Then
                        Else
                            ' Added through pAddListBoxItem with its defaults, so duplicate lines
                            ' are dropped and blank lines were already skipped above.
                            pAddListBoxItem(strBuff, objListBox)

                        End If
                    Loop Until strBuff Is Nothing
                    sr.Close()
                Catch ex As Exception
                    Return eRetCode.failed
                End Try
            End If
            ' After loading, the first item is selected, if any.
            If objListBox.Items.Count > 0 Then
                objListBox.SelectedIndex = 0
            End If

        Else
            'Save処理・ファイルが存在する時はファイルを削除する
            If System.IO.File.Exists(strFile) Then
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
                If System.IO.File.Exists(strFile) Then

                    Return eRetCode.failed
                End If

            End If

            ' The default writer encoding is used here, unlike the Shift-JIS of the form settings
            ' file.
            Dim sw As New System.IO.StreamWriter(strFile)

            Try
                For L = 0 To objListBox.Items.Count - 1

                    sw.WriteLine(objListBox.Items(L).ToString)
                Next

                sw.Close()
            Catch ex As Exception
                Return eRetCode.failed
            End Try

        End If

        Return eRetCode.ok

    End Function

    '-----------------------------------------------------------------------
    'Windowsログオン時に自動的に起動するよう設定している場合、その登録の確認
    ' I 
    ' O
    '引数 in
    ' <戻り値>
    '     rtc= OK -　:指定されたレジスト(起動）キーが登録されている
    '     rtc= failed:指定されたレジスト(起動）キーが登録されていない
    '-----------------------------------------------------------------------
    Public Function pChkRegKey2AutoStart() As eRetCode

        ' Starts as ok. A missing value makes GetValue return Nothing; the ToString call then
        ' throws, and the result becomes failed.
        pChkRegKey2AutoStart = eRetCode.ok

        Dim rkReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                                                "Software\Microsoft\Windows\CurrentVersion\Run", True)

        Dim strName As String

        Try
            strName = rkReg.GetValue(Application.ProductName).ToString()

        Catch ex As Exception
            pChkRegKey2AutoStart = eRetCode.failed
        End Try

        rkReg.Close()

    End Function
    '-----------------------------------------------------------------------
    'Windowsログオン時に自動的に起動するよう設定 
    '
    ' I 
    ' O
    '引数 in
    ' <戻り値>
    '  <rtc  OK : 登録が完了した Failed: レジストリ登録できなかった
    '*** レジストリの内容
    'Registry: DL HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run
    '★データ名(Name): アプリケーション名
    '　データの型(Type): REG_SZ(文字列値)
    '　データ(Value):   起動するアプリケーションのフルパス
    '-----------------------------------------------------------------------
    Public Function pREGSet2AutoRun() As eRetCode

        '自身の実行ファイルのパスを取得する
        Dim rkReg As Microsoft.Win32.RegistryKey
        Dim rtc As eRetCode = eRetCode.ok
        ' The Run key is opened writable. The value name is the product name and the data is this
        ' executable's path, so a second call overwrites the first.
        rkReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                                 "Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try


            'Windowsログオン時に自動的に起動するよう登録する
            Dim comment As String = Application.ExecutablePath
            rkReg.SetValue(Application.ProductName, comment)

        Catch ex As Exception
            ' A failure is shown in a critical message box and returned as failed.
            rtc = eRetCode.failed
            Dim str As String = "レジスト登録エラーがありました."
            str = str & vbCrLf & ex.Message

            str = str & "のエラーがありました."
            MsgBox(str, vbCritical, "確認")

        End Try
        'レジストリキーを閉じる
        rkReg.Close()

        pREGSet2AutoRun = rtc
    End Function
    '-----------------------------------------------------------------
    'Windowsログオン時に自動的に起動するよう設定している場合、その登録を消す
    '
    ' I 
    ' O
    '引数 in
    '<戻り値>
    '  <rtc  OK : 解除が完了した Failed: レジストリ解除ができなかった
    '-----------------------------------------------------------------
    Public Function pREGDel2AutoRun() As eRetCode
        Dim rkReg As Microsoft.Win32.RegistryKey
        Dim rtc As eRetCode = eRetCode.ok

        rkReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                                       "Software\Microsoft\Windows\CurrentVersion\Run", True)

        Try
            ' DeleteValue throws when the value is absent, so unregistering an app that was never
            ' registered reports an error.
            rkReg.DeleteValue(Application.ProductName)

        Catch ex As Exception
            rtc = eRetCode.failed
            Dim str As String = "レジスト解除エラーがありました."

            str = str & vbCrLf & ex.Message
            str = str & "のエラーがありました."
            MsgBox(str, vbCritical, "確認")

        End Try

        rkReg.Close()

        pREGDel2AutoRun = rtc
    End Function

    '-----------------------------------------------------------------
    '
    ' I 
    ' O
    '引数 in
    ' <戻り値>
    '-----------------------------------------------------------------
    Public Function pGetScreenWidth() As Integer

        Dim rec As Rectangle

        Try
            ' Primary display only, taskbar excluded; 0 if reading it throws.
            rec = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            pGetScreenWidth = rec.Width


        Catch ex As Exception
            pGetScreenWidth = 0

        End Try



    End Function

    Public Function pGetScreenHeight() As Integer
        Dim rec As Rectangle

        Try
            ' Primary display only, taskbar excluded; 0 if reading it throws.
            rec = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            pGetScreenHeight = rec.Height

        Catch ex As Exception
            pGetScreenHeight = 0

        End Try


    End Function

    '----------------------------------------------------------
    '　すべてのtextboxをクリア
    '----------------------------------------------------------
    Public Sub pFormClearControlText(ByVal objF As Form)

        Dim objC As Control = Nothing

        Try
            ' Only TextBoxes that are direct children of the form are cleared; boxes inside panels
            ' keep their text.
            For Each objC In objF.Controls
                Select Case objC.GetType.Name
                    Case "TextBox"
                        objC.Text = ""

                End Select
            Next

        Catch ex As Exception

        End Try

    End Sub



    'Msgboxをマウスの位置に表示
    '何もない場合に表示位置がずれる症状がある
    Public Function pMsgBoxXy( _
                          ByVal strMsg As String, _
                            intBt As Integer, _
                            strTitle As String) As Integer

        Dim coord As New pinfPOINTAPI
        Dim lngRet As Long = 0
        Dim lngX As Long = 0
        Dim lngY As Long = 0
        Dim lngXt As Long = 0
        Dim lngYt As Long = 0
        Dim intAns As Integer

        lngRet = GetCursorPos(coord)
        '現在のマウスカーソルのＸ、Ｙの座標を取得
        lngX = coord.x * 15
        lngY = coord.y * 15

        ' Right half: the box is centered on the cursor, or shifted a full box width left if that
        ' would run past the right edge. Left half: it is centered on the cursor. The result is
        ' clamped to 0.
        If lngX > Screen.PrimaryScreen.Bounds.Width * 15 / 2 Then
            'X座標がディスプレイの幅の1/2を超えているか調べる
            If lngX + 1867.5 > Screen.PrimaryScreen.Bounds.Width * 15 Then
                'x+1867.5がはみ出すならx-3735
                mlngX = lngX - 3735
            Else
                mlngX = lngX - 1867.5
            End If
        Else
            mlngX = lngX - 1867.5
        End If
        '(MsgBoxの幅は3735twipsおよそ）
        If mlngX < 0 Then
            mlngX = 0
        End If

        ' Lower half: the box sits half its height above the cursor, or a full height above it
        ' near the bottom. Upper half: it starts a full height above the cursor, clamped to 0.
        If lngY > Screen.PrimaryScreen.Bounds.Height * 15 / 2 Then
            'Y座標がデスクトップの高さの半分を超えているか調べる
            If lngY + 1375.5 > Screen.PrimaryScreen.Bounds.Height * 15 Then
                'y+1375.5がはみ出すならy-1768.5
                mlngY = lngY - 1768.5
            Else
                mlngY = lngY - 1375.5
            End If
        Else
            mlngY = lngY - 1768.5
        End If
        '(MsgBoxの高さは1768.5twipsおよそ）
        If mlngY < 0 Then
            mlngY = 0
        End If
        ' Back to pixels for SetWindowPos. With the cursor at 1500,900 on a 1920x1080 screen, this
        ' gives about 1375,808.
        mlngX = mlngX / 15
        mlngY = mlngY / 15
        ' WH_CBT(5)のフックをこのスレッドに設定し、表示時にMsgboxAtXyEq00CBTHookProcで移動する
        mlngHandleToHookProc = SetWindowsHookEx(5, mdlgHookProc, 0, GetCurrentThreadId())
        ' MsgBox is modal; the hook installed just before it fires when the dialog activates, and
        ' the box's answer is returned.
        pMsgBoxXy = MsgBox(strMsg, intBt, strTitle)

    End Function


    ''' <summary>
    ''' Runs for every CBT event on this thread. On activation it moves the window in wParam to
    ''' mlngX, mlngY and removes the hook, so only the first activated window is moved.
    ''' </summary>
    Private Function MsgboxAtXyEq00CBTHookProc(nCode As Integer, wParam As Integer, lParam As Integer) As Integer

        'MsgBoxのダイアログが表示されるときえidx = 5（HCBT_ACTIVATE）
        If (nCode = 5) Then

            Dim blnResult As Long
            blnResult = SetWindowPos(wParam, 0, mlngX, mlngY, 0, 0, &H5)
            blnResult = UnhookWindowsHookEx(mlngHandleToHookProc)

        End If

        ' The zero return lets the event go ahead.
        MsgboxAtXyEq00CBTHookProc = False

    End Function
    'コンボボックスにフォント名をセットする
    Public Sub pSetFontName2CombBox(objCmb As ComboBox)

        ' Lists the fonts installed on the system; the combo is cleared and gets every family name
        ' in collection order.
        Dim objIFC As Drawing.Text.InstalledFontCollection = New Drawing.Text.InstalledFontCollection()
        Dim fontFamilies() As Drawing.FontFamily = objIFC.Families
        Dim family As Drawing.FontFamily

        objCmb.Items.Clear()

        '全部表示
        For Each family In fontFamilies
            objCmb.Items.Add(family.Name)

        Next
    End Sub


    'フォーム上にラベルを中央に表示或は消す・・オンボタンなども同様
    Public Sub pShowMessageLabel(objF As Form, _
                                 objlbl As Label, _
                                 bolVisible As Boolean, _
                                 Optional ByVal strMsg As String = "")

        If bolVisible Then
            ' Centered horizontally and placed one third down, using the form's outer size. A
            ' 900x600 form with a 300x30 label gives Left 300 and Top 185.
            objlbl.Left = (objF.Width / 2) - (objlbl.Width / 2)
            objlbl.Top = (objF.Height / 3) - (objlbl.Height / 2)
            objlbl.BringToFront()
            If strMsg <> "" Then
                objlbl.Text = strMsg
            End If
        End If
        ' The cursor and label visibility follow bolVisible. DoEvents lets the label paint before
        ' a long job that follows on the UI thread.
        pMouseCursorWait(bolVisible)
        objlbl.Visible = bolVisible
        System.Windows.Forms.Application.DoEvents()

    End Sub


    'see:pShowMessageLabelと一緒に利用する(中央のボタン）
    Public Sub pShowSoptBotton(objF As Form, objCmd As Button, objLbl As Label, bolVisible As Boolean)
        If bolVisible Then
            ' Centered under the label with a gap of half its height: a label with Top 185 and
            ' Height 30 puts the button at Top 230.
            objCmd.Left = (objF.Width / 2) - (objCmd.Width / 2)
            objCmd.Top = objLbl.Top + objLbl.Height + (objLbl.Height / 2)
            objCmd.Enabled = True
            objCmd.BringToFront()
        End If
        objCmd.Visible = bolVisible
        System.Windows.Forms.Application.DoEvents()
    End Sub

    'マウスカーソルを砂時計マークに変更
    Public Sub pMouseCursorWait(bolTrue As Boolean)
        If bolTrue Then
            ' DoEvents after the change makes the new cursor appear before long work on the UI
            ' thread.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()

    End Sub

    '描画を実質的にOFFにする
    Public Sub pControlRedrawOff(objCnt As Control)

        ' WM_SETREDRAW メッセージを生成
        Try
            ' Without a window handle nothing is sent, so no handle is forced into existence. A
            ' zero wParam stops painting until pControlRedrawOn runs.
            If objCnt.IsHandleCreated Then
                Dim m As System.Windows.Forms.Message = _
                        Message.Create( _
                            objCnt.Handle, _
                            WM_SETREDRAW, _
                            System.IntPtr.Zero, _
                            System.IntPtr.Zero)
                Dim w As NativeWindow = NativeWindow.FromHandle(objCnt.Handle)
                ' WM_SETREDRAW をコントロールのウィンドウプロシージャに送信
                w.DefWndProc(m)
            End If
        Catch ex As Exception
        End Try
    End Sub
    '描画を実質的にON
    Public Sub pControlRedrawOn(objCnt As Control)
        Try

            ' A wParam of 1 turns painting back on; Invalidate and Refresh then repaint everything
            ' skipped while it was off.
            If objCnt.IsHandleCreated Then
                Dim m As System.Windows.Forms.Message = _
                        Message.Create( _
                            objCnt.Handle, _
                            WM_SETREDRAW, _
                            New System.IntPtr(1), _
                            System.IntPtr.Zero)
                Dim w As NativeWindow = NativeWindow.FromHandle(objCnt.Handle)
                ' WM_SETREDRAW をコントロールのウィンドウプロシージャに送信
                w.DefWndProc(m)

                ' コントロールを再描画
                objCnt.Invalidate()
                objCnt.Refresh()

            End If

        Catch ex As Exception
        End Try

    End Sub


    '''指定されたフォーム上のコントロール(DataGridview)に横幅等を自動調整
    'bolFit = TRUE 同上　FALSEなら解除
    Public Sub pDataGridViewAutoFit(objGrid As DataGridView, bolFit As Boolean)
        ' Columns fit their header text and rows fit their cell contents. The else branch returns
        ' everything to manual sizing.
        If bolFit Then
            objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
            objGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

            objGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Else
            objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            objGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

            objGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        End If

    End Sub

    Public Function pExecuteElevated( _
                    strFileName As String,
                    strArguments As String, _
                    strParentForm As Form, _
                    bolWaitExit As Boolean) As Boolean


        ' A missing file throws before anything is launched, so the caller must handle
        ' FileNotFoundException.
        If Not (System.IO.File.Exists(strFileName)) Then
            Throw New System.IO.FileNotFoundException()
        End If

        Dim pi As New ProcessStartInfo

        pi.UseShellExecute = True
        pi.FileName = strFileName
        ' The "runas" verb with UseShellExecute asks for elevation. Cancelling the prompt raises
        ' Win32Exception, which is returned as False.
        pi.Verb = "runas"
        pi.Arguments = strArguments

        ' エラー時にダイアログ表示、親ウィンドウ設定
        If Not strParentForm Is Nothing Then
            pi.ErrorDialog = True
            ' Launch error dialogs are parented to this form, even though the parameter name reads
            ' like a string.
            pi.ErrorDialogParentHandle = strParentForm.Handle
        End If

        Try
            ' プロセス起動
            Dim p As System.Diagnostics.Process = Process.Start(pi)

            ' With bolWaitExit, the calling thread blocks until the launched process ends.
            If bolWaitExit = True Then
                ' プロセスの完了を待機
                p.WaitForExit()
            End If

        Catch ex As System.ComponentModel.Win32Exception
            ' PIキャンセル/何かのエラー

            Return False
        End Try

        Return True
    End Function

End Module
