''' <summary>
''' Renames every file listed from one chosen folder in place, by applying up to three text
''' substitutions, optional space removal and removal of saved name fragments to each file name.
''' Folder paths, checkbox states, the name-fragment list and a folder history are loaded when the
''' form opens and saved when it closes. Choosing a folder (browse, drag-drop, history or refresh)
''' goes through GetFileListFrom to fill lstFileMoto. The Start button then calls StartRename, which
''' works from lstFileMoto's items, so the list must be current before a run. The shared mRunStatus
''' flag keeps handlers from overlapping, and DoEvents calls can let other events in mid-run.
''' </summary>
Public Class frmReNameFile

    Private mretCode As basComm.eRetCode
    Private mRetMsgBoxResult As Microsoft.VisualBasic.MsgBoxResult
    ''' <summary>
    ''' Busy flag shared by the handlers; each guarded routine returns at once while it is sRun,
    ''' sets it to sRun on entry and back to sStop when done.
    ''' </summary>
    Private mRunStatus As mRStatus
    Enum mRStatus
        sStop = 0
        sRun = 3
    End Enum

    ''' <summary>
    ''' Shown as the only item in lstFileMoto when the folder search reports failure.
    ''' </summary>
    Private Const mMSG_NO_FILE As String = "×指定フォルダにファイルが存在しない."

    ''' <summary>
    ''' Close raises this event as well, so the paths, checkbox states and both list files are saved
    ''' however the form is closed. Each value is keyed by form name and control name, the same keys
    ''' Load reads back.
    ''' </summary>
    Private Sub frmReNameFile_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        pAPISaveIni(Me.Name, TxtPathMoto.Name, TxtPathMoto.Text)
        pAPISaveIni(Me.Name, TxtPathSaki.Name, TxtPathSaki.Text)
        pAPISaveIni(Me.Name, ChkRemoveSpace.Name, ChkRemoveSpace.Checked.ToString)
        pAPISaveIni(Me.Name, ChkNameList.Name, ChkNameList.Checked.ToString)

        ' Both list files are rewritten from the current list contents, so items deleted through
        ' the context menu stay deleted next time.
        GetSaveFolderHistory(eGetSave.eSave)
        GetSaveNameList(eGetSave.eSave)

    End Sub


    Private Sub frmReNameFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim retcode As eRetCode

        'App小重複起動チェック
        retcode = pAppPrevius()
        ' When pAppPrevius returns ok, the process stops here before any setting is read or the
        ' form is shown.
        If retcode = eRetCode.ok Then
            End
        End If

        pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False)

        GetSaveNameList(eGetSave.eGet)
        GetSaveFolderHistory(eGetSave.eGet)

        TxtPathMoto.Text = pAPIGetIni(Me.Name, TxtPathMoto.Name)
        TxtPathSaki.Text = pAPIGetIni(Me.Name, TxtPathSaki.Name)
        ' An empty stored value leaves the checkbox at its designer default; otherwise the "True"
        ' or "False" text written by Checked.ToString on close is turned back by CBool.
        If pIn2String(pAPIGetIni(Me.Name, ChkRemoveSpace.Name), False, "") = "" Then
        Else
            ChkRemoveSpace.Checked = CBool(pAPIGetIni(Me.Name, ChkRemoveSpace.Name))
        End If

        If pIn2String(pAPIGetIni(Me.Name, ChkNameList.Name), False, "") = "" Then
        Else
            ChkNameList.Checked = CBool(pAPIGetIni(Me.Name, ChkNameList.Name))
        End If

        'Msg
        lblMsg.Visible = False
        ' The error log and folder history are overlays placed over lstFileMoto, so only one of
        ' them should be visible at a time.
        CmdCloseLogErr.Visible = False
        LstLogErr.Visible = False
        LstLogErr.Left = lstFileMoto.Left
        LstLogErr.Width = lstFileMoto.Width
        LstLogErr.Height = 128

        LstFolderHistory.Visible = False
        LstFolderHistory.Top = lstFileMoto.Top
        LstFolderHistory.Left = lstFileMoto.Left
        LstFolderHistory.Width = lstFileMoto.Width
        LstFolderHistory.Height = lstFileMoto.Height

        ' Shown first so the form is on screen while the initial file search runs and updates the
        ' message label.
        Me.Show()

        'ファイル一覧取得
        GetFileListFrom(TxtPathMoto.Text, True, True)

    End Sub

    Private Sub frmReNameFile_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Tabが遷移しない場合, フォームのTabIndex順で遷移するようにする
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Enter moves to the next control in tab order, Shift+Enter to the previous one.
                Me.ProcessTabKey(Not e.Shift)
                e.Handled = True
            Case Keys.F1
                '更新履歴
                Dim frm As New frmUpDateHistory
                ' F1 opens the update history modally over this form.
                frm.ShowDialog(Me)
        End Select
    End Sub

    Private Sub frmReNameFile_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Return)
                ' Swallows the Return character left over from the KeyDown handling, so no control
                ' receives it.
                e.Handled = True
        End Select
    End Sub

    Private Sub CmdClear_Click(sender As Object, e As EventArgs) Handles CmdClear.Click
        ' Ignored while another guarded routine is running.
        If mRunStatus = mRStatus.sRun Then Exit Sub
        mRunStatus = mRStatus.sRun

        TxtFrom1.Text = ""
        TxtFrom2.Text = ""
        TxtFrom3.Text = ""
        TxtTo1.Text = ""
        TxtTo2.Text = ""
        TxtTo3.Text = ""

        TxtFrom1.Focus()

        TxtSelectFileMoto.Text = ""

        mRunStatus = mRStatus.sStop

    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Dim strMsg As String

        strMsg = "終了します."
        ' Only a Yes answer saves the form settings and ends; No leaves the form open.
        mRetMsgBoxResult = MsgBox(strMsg, vbQuestion + vbYesNo, "確認")
        If mRetMsgBoxResult = vbYes Then
            pGetSaveFormSetting(eGetSave.eSave, Me, True, False, True, False, False, False)

            ' Close raises FormClosed, which saves the ini values and lists, before End stops the
            ' process.
            Me.Close()
            End
        Else
            Exit Sub
        End If

    End Sub

    Private Sub CmdStart_Click(sender As Object, e As EventArgs) Handles CmdStart.Click

        Dim strMsg As String
        strMsg = "フォルダが未設定のようです."

        ' An empty source folder stops the run before the busy flag is set.
        If TxtPathMoto.Text.Length = 0 Then
            MsgBox(strMsg, vbCritical, "確認")
            Exit Sub
        End If

        If mRunStatus = mRStatus.sRun Then Exit Sub
        mRunStatus = mRStatus.sRun

        ' Buttons are disabled for the run and enabled again after the refresh below.
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMsg, True, "処理中です....")

        LstFolderHistory.Visible = False
        LstLogErr.Visible = False

        ' Renames files on disk from the names currently shown in lstFileMoto.
        StartRename()

        'ファイル一覧
        GetFileListFrom(TxtPathMoto.Text, True, False)

        'フォルダ履歴追加
        pAddListBoxItem(TxtPathMoto.Text, LstFolderHistory, True, False, True, False, False, False, True)

        pShowMessageLabel(Me, lblMsg, False, "処理中です....")
        pEnabledCommandBoutton(Me, True, False, True)

        TxtSelectFileMoto.Text = ""

        mRunStatus = mRStatus.sStop

    End Sub

    Private Sub CmdExploerOpen_Click(sender As Object, e As EventArgs) Handles CmdExploerOpen.Click
        Dim strPath As String
        strPath = pIn2String(TxtPathMoto.Text, False, "")
        If Not strPath = "" Then
            ' The path is passed through pGetFilePathName2PathName first, and pOpenExploer is
            ' called even when it is empty, unlike CmdExploerOpenInput.
            strPath = pGetFilePathName2PathName(strPath)
        End If
        pOpenExploer(strPath)
    End Sub

    Private Sub CmdRefMoto_Click(sender As Object, e As EventArgs) Handles CmdRefMoto.Click

        Dim buf As String

        buf = pOpenFolderDialog("フォルダを選択して下さい.", "", False)
        ' Nothing changes when the dialog returns an empty path.
        If pIn2String(buf, False, "") = "" Then Exit Sub

        TxtPathMoto.Text = buf

        'ファイル一覧
        GetFileListFrom(TxtPathMoto.Text, True, True)

        ' The output folder is set to the same folder; StartRename overwrites it with the source
        ' path anyway.
        TxtPathSaki.Text = buf
        TxtSelectFileMoto.Text = ""

    End Sub

    Private Sub CmdRefSaki_Click(sender As Object, e As EventArgs) Handles CmdRefSaki.Click


        Dim buf As String

        buf = pOpenFolderDialog("フォルダを選択して下さい.", "", True)
        If pIn2String(buf, False, "") = "" Then Exit Sub

        TxtPathSaki.Text = buf

    End Sub


    Private Sub CmdInputOutput_Click(sender As Object, e As EventArgs) Handles CmdInputOutput.Click
        TxtPathSaki.Text = TxtPathMoto.Text
    End Sub

    Private Sub lstFileMoto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFileMoto.SelectedIndexChanged
        If lstFileMoto.SelectedIndex = -1 Then
        Else
            ' Copies the clicked file name into the text box as a reference for typing replacement
            ' strings.
            TxtSelectFileMoto.Text = lstFileMoto.SelectedItem.ToString
        End If
    End Sub

    Private Sub TxtPathMoto_DragEnter(sender As Object, e As DragEventArgs) Handles TxtPathMoto.DragEnter
        ' Only file or folder drops are accepted; anything else shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイルのとき
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル以外のとき
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TxtPathMoto_DragDrop(sender As Object, e As DragEventArgs) Handles TxtPathMoto.DragDrop
        Dim buf As String = ""

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() =
                DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            If files.Length > 0 Then
                ' Only the first dropped path is used when several are dropped.
                buf = files(0)
            End If
        End If

        ' Dropping the path already shown does nothing. When the drop carried no file data, buf
        ' stays empty, so a non-empty path is cleared and GetFileListFrom then empties the list.
        If buf = pIn2String(TxtPathMoto.Text, False, "") Then
        Else
            TxtPathMoto.Text = buf

            'ファイル一覧
            GetFileListFrom(TxtPathMoto.Text, True, True)

            TxtPathSaki.Text = buf
            TxtSelectFileMoto.Text = ""

        End If

    End Sub

    Private Sub CmdRefresh_Click(sender As Object, e As EventArgs) Handles CmdRefresh.Click
        ' Relists the folder and clears the log; an empty path does nothing.
        If Not pIn2String(TxtPathMoto.Text, False, "") = "" Then
            GetFileListFrom(TxtPathMoto.Text, True, True)
            TxtSelectFileMoto.Text = ""
        End If
    End Sub

    Private Sub CmdExploerOpenInput_Click(sender As Object, e As EventArgs) Handles CmdExploerOpenInput.Click

        Dim strPath As String
        strPath = pIn2String(TxtPathMoto.Text, False, "")
        If Not strPath = "" Then
            pOpenExploer(strPath)
        End If

    End Sub


    Private Sub LstName_DoubleClick(sender As Object, e As EventArgs) Handles LstName.DoubleClick

        'Controlがなんであれ処理する
        If LstName.SelectedIndex = -1 Then Exit Sub

        ' Fills the first empty of the three search boxes; when all three hold text the
        ' double-click does nothing.
        If TxtFrom1.Text.Length = 0 Then
            TxtFrom1.Text = LstName.Text
        ElseIf TxtFrom2.Text.Length = 0 Then
            TxtFrom2.Text = LstName.Text
        ElseIf TxtFrom3.Text.Length = 0 Then
            TxtFrom3.Text = LstName.Text
        End If

    End Sub

    Private Sub objMenuDel1_Click(sender As Object, e As EventArgs) Handles objMenuDel1.Click

        ' Works on whichever control has focus, and only when its type name is exactly ListBox, so
        ' the same menu deletes from the name list, folder history or logs.
        If Me.ActiveControl.GetType().Name = "ListBox" Then

            Try
                Dim obj As ListBox = CType(Me.ActiveControl, ListBox)
                If obj.Items.Count = 0 Then Exit Sub
                If obj.SelectedIndex = -1 Then Exit Sub

                ' Selected texts are copied first because removing items while reading
                ' SelectedIndices would shift the remaining indices. Items.Remove takes out the
                ' first item equal to each text.
                Dim buf(obj.SelectedIndices.Count - 1) As String
                For i = 0 To obj.SelectedIndices.Count - 1
                    buf(i) = CStr(obj.Items(obj.SelectedIndices(i)))
                Next

                For i = 0 To buf.Length - 1
                    obj.Items.Remove(buf(i))
                Next

                ' Any exception here or above is swallowed by the empty Catch.
                obj.Items.Remove(obj.SelectedItem.ToString)

            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub CmdCloseLogErr_Click(sender As Object, e As EventArgs) Handles CmdCloseLogErr.Click
        LstLogErr.Visible = False
        CmdCloseLogErr.Visible = False
    End Sub

    Private Sub CmdHistory_Click(sender As Object, e As EventArgs) Handles CmdHistory.Click
        LstLogErr.Visible = False
        ' Opening the history hides the error log, since both overlays cover the file list.
        LstFolderHistory.Visible = Not LstFolderHistory.Visible

        If LstFolderHistory.Visible Then
            LstFolderHistory.BringToFront()
            LstFolderHistory.Focus()
        End If
    End Sub

    Private Sub LstFolderHistory_DoubleClick(sender As Object, e As EventArgs) Handles LstFolderHistory.DoubleClick
        If LstFolderHistory.SelectedIndex = -1 Then Exit Sub
        ' Both folders are set to the chosen history entry, and the refresh below relists it and
        ' clears the log.
        TxtPathMoto.Text = LstFolderHistory.Text
        TxtPathSaki.Text = LstFolderHistory.Text
        LstFolderHistory.Visible = False

        CmdRefresh_Click(sender, e)

    End Sub

#Region " pClass "

    ''' <summary>
    ''' Returns UBound of the file array found, or 0 on an empty path, a failed search or an error.
    ''' bolSetListBox controls whether lstFileMoto is rebuilt, and bolLogClear whether lstLog is
    ''' cleared.
    ''' </summary>
    Private Function GetFileListFrom(strPath As String,
                                 Optional bolSetListBox As Boolean = True,
                                 Optional bolLogClear As Boolean = True) As Long

        Dim retcode As eRetCode
        Dim i As Integer = 0
        Dim pinfFiles() As pinfFile
        Dim dblTimeSecond As Double = 0

        Dim lngResult As Long = 0
        ' Any runtime error jumps to L0, which still returns the count so far, hides the message
        ' label and resets the busy flag.
        On Error GoTo L0

        ' A call made while a guarded routine is running returns 0 without refreshing anything.
        If mRunStatus = mRStatus.sRun Then Exit Function
        mRunStatus = mRStatus.sRun

        ReDim pinfFiles(0)

        If bolSetListBox Then
            lstFileMoto.Items.Clear()
        End If

        ' An empty path leaves the list cleared, when bolSetListBox is set, and skips the search.
        If strPath = "" Then
            mRunStatus = mRStatus.sStop
            Exit Function
        End If

        pShowMessageLabel(Me, lblMsg, True, "ファイル検索中です...")
        Application.DoEvents()

        ' The search reads TxtPathMoto.Text rather than strPath; every caller here passes
        ' TxtPathMoto.Text, so the two agree.
        retcode = pGetPath2FileListNet(TxtPathMoto.Text, pinfFiles, dblTimeSecond)

        If retcode = eRetCode.failed Then
            If bolSetListBox Then
                lstFileMoto.Items.Add(mMSG_NO_FILE)
            End If
        Else
            '該当なしは0が戻る.
            lngResult = UBound(pinfFiles)

            'ListBox設定
            If bolSetListBox Then
                ' Each name goes into lstFileMoto in the order returned; StartRename later works
                ' from these strings.
                For i = 0 To UBound(pinfFiles)
                    lstFileMoto.Items.Add(pinfFiles(i).Name)
                Next
            End If

        End If

        'logの表示
        If bolLogClear Then
            lstLog.Items.Clear()
        End If
L0:
        GetFileListFrom = lngResult

        pShowMessageLabel(Me, lblMsg, False, "ファイル検索中です...")
        Application.DoEvents()

        mRunStatus = mRStatus.sStop

    End Function

    ''' <summary>
    ''' Builds each new name from the text in lstFileMoto and renames within the source folder. The
    ''' results go to lstLog, and clashes and failures go to LstLogErr.
    ''' </summary>
    Private Sub StartRename()

        Dim strMsg As String = ""
        Dim intLoop As Integer = 0, i As Integer = 0
        Dim retcode As eRetCode

        '変換前後
        Dim strItem As String '無謀ファイル + Folder名
        Dim str2Path As String

        Dim str2Removename As String = ""
        Dim stringItem As String = ""

        '開始前変換元ファイル
        Dim str1File As String = ""

        '終了後変換先ファイル
        Dim str2File As String = ""

        '変換後名称
        Dim str2NameFile As String = ""

        '置き換え前文字
        Dim strFrom1 As String
        Dim strFrom2 As String
        Dim strFrom3 As String

        '置き換え後文字
        Dim strTo1 As String
        Dim strTo2 As String
        Dim strTo3 As String

        Dim strSameConst As String

        ' Computed once per run, so every file marked as a clash in one run gets the same prefix,
        ' timestamped as yyyyMMdd-HHmmss.
        strSameConst = "×重複_[" & Format(Now, "yyyyMMdd-HHmmss") & "]_"

        '入力制御---------------------
        'In folder
        If pIn2String(TxtPathMoto.Text, False, "") = "" Then
            strMsg = "入力元フォルダが未設定です."
            MsgBox(strMsg, vbCritical, "確認")
            Exit Sub
        End If

        'Out folder
        If pIn2String(TxtPathSaki.Text, False, "") = "" Then
            strMsg = "出力先フォルダが未設定です."
            MsgBox(strMsg, vbCritical, "確認")
            Exit Sub
        End If

        '名前の変更用
        strFrom1 = pIn2String(TxtFrom1.Text, False, "")
        strFrom2 = pIn2String(TxtFrom2.Text, False, "")
        strFrom3 = pIn2String(TxtFrom3.Text, False, "")

        strTo1 = pIn2String(TxtTo1.Text, False, "")
        strTo2 = pIn2String(TxtTo2.Text, False, "")
        strTo3 = pIn2String(TxtTo3.Text, False, "")

        ' Removing name-list fragments alone does not pass this check; at least one search string
        ' or space removal is required.
        If strFrom1 = "" And strFrom2 = "" And strFrom3 = "" And Not ChkRemoveSpace.Checked Then
            strMsg = "変更前文字列が未設定です."
            MsgBox(strMsg, vbCritical, "確認")
            Exit Sub
        End If

        'Start-----------------------

        str2Removename = TxtPathMoto.Text

        'top folder must same.
        TxtPathSaki.Text = TxtPathMoto.Text

        '一度クリアする.
        str2Path = TxtPathSaki.Text
        lstLog.Items.Clear()
        LstLogErr.Items.Clear()

        '未登録の場合、変換名称を登録しておく.
        If Not (TxtFrom1.Text.Length = 0) Then
            If TxtTo1.Text.Length = 0 Then
                pAddListBoxItem(TxtFrom1.Text, LstName, True, False, True, False, False, False, True)
            End If
        End If
        If Not (TxtFrom2.Text.Length = 0) Then
            If TxtTo2.Text.Length = 0 Then
                pAddListBoxItem(TxtFrom2.Text, LstName, True, False, True, False, False, False, True)
            End If
        End If
        If Not (TxtFrom3.Text.Length = 0) Then
            If TxtTo3.Text.Length = 0 Then
                pAddListBoxItem(TxtFrom3.Text, LstName, True, False, True, False, False, False, True)
            End If
        End If

        'In Out same folder
        TxtPathSaki.Text = TxtPathMoto.Text

        If Not TxtPathMoto.Text = TxtPathSaki.Text Then
            'nothing---------------------------------
        Else
            'same ---------------------------------------
            For intLoop = 0 To lstFileMoto.Items.Count - 1
                ' Each listed name is taken as a bare file name and joined to the source folder
                ' below.
                str2NameFile = lstFileMoto.Items(intLoop).ToString

                '処理対象文字列
                stringItem = str2NameFile

                '重複定数項目を変換する場合にそなえる.
                '変換ファイルの場合は、重複文字がない.
                If Not InStr(str2NameFile, "×重複_[") = 1 Then

                    '次々に置換
                    If Not strFrom1 = "" Then stringItem = Replace(stringItem, strFrom1, strTo1)
                    If Not strFrom2 = "" Then stringItem = Replace(stringItem, strFrom2, strTo2)
                    If Not strFrom3 = "" Then stringItem = Replace(stringItem, strFrom3, strTo3)

                    '空白文字を置換するか.
                    If ChkRemoveSpace.Checked Then
                        ' Removes both half-width and full-width spaces; for example "ab cd.txt"
                        ' with a replaced by x becomes "x cd.txt" and then "xcd.txt".
                        stringItem = Replace(stringItem, " ", "")
                        stringItem = Replace(stringItem, "　", "")
                    End If

                    'NameListを置換するか.
                    If ChkNameList.Checked Then
                        ' Every saved fragment is deleted from the name in list order, after the
                        ' substitutions and the space removal.
                        For i = 0 To LstName.Items.Count - 1
                            stringItem = Replace(stringItem, pIn2String(LstName.Items(i), False, ""), "")
                        Next
                    End If

                    '実際の処理・・
                    str1File = pAdd_PathFile(str2Removename, str2NameFile)
                    str2File = pIn2String(pAdd_PathFile(str2Path, stringItem), False, "")
                    strItem = pAdd_PathFile(str2Removename, strSameConst & str2NameFile)

                    '変更無し
                    If str1File = str2File Then
                        GoTo L1

                    Else
                        '変更ファイル名があるか.
                        retcode = pChk_File(str2File)

                        ' A name that differs only in letter case finds the source itself on a
                        ' case-insensitive file system; it clashes only when the folder lists it.
                        If retcode = eRetCode.ok AndAlso (StrComp(str1File, str2File, CompareMethod.Text) <> 0 OrElse lstFileMoto.Items.Contains(stringItem)) Then
                            'file exist
                            'ログ表示...["重複ファイル"]

                            '最初のタイミングでLogをセット----------

                            strMsg = str2NameFile
                            ' A clash writes the original name and the wanted name to the error
                            ' log.
                            LstLogErr.Items.Add(strMsg)
                            strMsg = "--> 同一ファイル名が存在している." & stringItem
                            LstLogErr.Items.Add(strMsg)

                            '変換元ファイルに重複情報を付与する.
                            retcode = pChk_File(strItem)
                            ' When a file with the marked name already exists, the source is left
                            ' as it is and only the clash lines are logged.
                            If retcode = eRetCode.ok Then
                                '同じ定数ファイル名称があった場合処理対象外と する.
                            Else
                                'システム生成.
                                'ログ表示...["重複ファイル"]
                                strMsg = "--> 元ファイル名を置換しました." & strItem
                                Try
                                    ' The source file is renamed with the clash prefix so the
                                    ' conflict is visible in the folder. A failure replaces the
                                    ' success message, so exactly one line is logged either way.
                                    FileSystem.Rename(str1File, strItem)
                                Catch ex As Exception
                                    strMsg = "--> 処理エラー:" & strItem & ":" & ex.Message
                                End Try
                                LstLogErr.Items.Add(strMsg)

                            End If
                        Else
                            'file not exist
                            Try
                                ' The log is written only after the rename succeeds; a failure
                                ' goes to LstLogErr with the exception message.
                                FileSystem.Rename(str1File, str2File)
                                strMsg = "ReName:" & str2NameFile
                                lstLog.Items.Add(strMsg)
                                strMsg = "--> " & stringItem
                                lstLog.Items.Add(strMsg)
                            Catch ex As Exception
                                'error log.

                                strMsg = str2NameFile
                                LstLogErr.Items.Add(strMsg)
                                strMsg = "--> 処理エラー:" & stringItem & ":" & ex.Message
                                LstLogErr.Items.Add(strMsg)

                            End Try
                        End If
                    End If
                End If

' The label sits on Next, so GoTo L1 moves on to the next file.
L1:         Next
        End If

        '重複チェック-----------------------------------------------------------

        'ログ表示...["変更無し"]

        If LstLogErr.Items.Count > 0 Then
            ' The error overlay is shown on top of the file list only when something was logged.
            LstLogErr.Visible = True
            CmdCloseLogErr.Visible = True
            LstLogErr.Focus()
        End If

        If lstLog.Items.Count = 0 Then
            ' Reached when no rename succeeded, including when every name came out unchanged.
            lstLog.Items.Add("変更はありませんでした.")
        End If

        ' Resets the flag that CmdStart_Click set. The validation exits above return with it still
        ' sRun.
        mRunStatus = mRStatus.sStop

    End Sub

    ''' <summary>
    ''' Loads or saves LstName as a plain text file, one item per line, named after the form with
    ''' the suffix _name.lst in the application settings folder.
    ''' </summary>
    Private Sub GetSaveNameList(bolGet As eGetSave)

        Dim i As Integer
        Dim strItem As String, str2Path As String
        Dim outputStr As String

        '一応固定.
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()

        strItem = ""
        outputStr = ""

        str2Path = pAdd_PathFile(strPath, Me.Name & "_name.lst")

        If bolGet = eGetSave.eGet Then
            '起動時にファイル読み込み---------------------
            LstName.Items.Clear()
            ' With no file, the list simply stays empty.
            If Not IO.File.Exists(str2Path) Then Exit Sub

            Dim rStreamReader As New System.IO.StreamReader(str2Path)

            Try
                'ファイルをすべて読み込んで、コントロールに表示する
                Do
                    strItem = rStreamReader.ReadLine()
                    ' At end of file ReadLine returns Nothing, which VB's = treats as equal to "",
                    ' so it is skipped and the loop ends; blank lines are skipped as well.
                    If Not strItem = "" Then
                        pAddListBoxItem(strItem, LstName, True, False, False, False, False, False, True)
                    End If
                Loop While Not (strItem Is Nothing)
                rStreamReader.Close()

            Catch ex As Exception
                rStreamReader.Close()
                outputStr = "GetSaveNameList、読み込みでエラーがありました."
                outputStr = outputStr & vbCrLf & " " & ex.Message
                outputStr = outputStr & vbCrLf & "のエラーがありました."
                MsgBox(outputStr, vbCritical, "確認")
            End Try
        Else
            'リストの保存---------------------
            'すでに存在する場合は削除して、新規で保存する.
            If IO.File.Exists(str2Path) Then
                Try
                    IO.File.Delete(str2Path)
                Catch ex As Exception
                    '削除エラーの場合、WriteでエラーとなるのでLogは出さない.
                End Try

                If IO.File.Exists(str2Path) Then Exit Sub
            End If

            'ファイル新規保存
            Dim rStreamWriter As New System.IO.StreamWriter(str2Path)
            Try
                'すべてのアイテムをファイルに書き込む
                For i = 0 To LstName.Items.Count - 1
                    ' Each item is written on its own line in list order, the same format the load
                    ' branch reads.
                    rStreamWriter.WriteLine(pIn2String(LstName.Items(i).ToString, False, ""))
                Next
                'ファイルを閉じる
                rStreamWriter.Close()
            Catch ex As Exception
                Try
                    rStreamWriter.Close()
                Catch exClose As Exception
                End Try
                outputStr = "GetSaveNameList、保存でエラーがありました."
                outputStr = outputStr & vbCrLf & " " & ex.Message
                outputStr = outputStr & vbCrLf & "のエラーがありました."
                MsgBox(outputStr, vbCritical, "確認")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Same load and save scheme as GetSaveNameList, applied to LstFolderHistory and stored beside
    ''' it with the suffix _Folder.lst.
    ''' </summary>
    Private Sub GetSaveFolderHistory(bolGet As eGetSave)

        Dim i As Integer
        Dim strItem As String, str2Path As String
        Dim outputStr As String

        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()

        strItem = ""
        outputStr = ""

        str2Path = pAdd_PathFile(strPath, Me.Name & "_Folder.lst")

        If bolGet = eGetSave.eGet Then
            '起動時にファイル読み込み---------------------
            LstFolderHistory.Items.Clear()
            If Not IO.File.Exists(str2Path) Then Exit Sub

            Dim rStreamReader As New System.IO.StreamReader(str2Path)

            Try
                'ファイルをすべて読み込んで、コントロールに表示する
                Do
                    strItem = rStreamReader.ReadLine()
                    If Not strItem = "" Then
                        ' Each saved folder line is added back to the history list; empty lines
                        ' and the end-of-file Nothing are skipped.
                        pAddListBoxItem(strItem, LstFolderHistory, True, False, False, False, False, False, True)
                    End If
                Loop While Not (strItem Is Nothing)
                rStreamReader.Close()

            Catch ex As Exception
                rStreamReader.Close()
                outputStr = "GetSaveFolderHistory、読み込みでエラーがありました."
                outputStr = outputStr & vbCrLf & " " & ex.Message
                outputStr = outputStr & vbCrLf & "のエラーがありました."
                MsgBox(outputStr, vbCritical, "確認")
            End Try
        Else
            'リストの保存---------------------
            'すでに存在する場合は削除して、新規で保存する.
            If IO.File.Exists(str2Path) Then
                Try
                    IO.File.Delete(str2Path)
                Catch ex As Exception
                    '削除エラーの場合、WriteでエラーとなるのでLogは出さない.
                End Try

                ' If the old history file could not be deleted, the current history is not saved.
                If IO.File.Exists(str2Path) Then Exit Sub
            End If

            'ファイル新規保存
            Dim rStreamWriter As New System.IO.StreamWriter(str2Path)
            Try
                'すべてのアイテムをファイルに書き込む
                For i = 0 To LstFolderHistory.Items.Count - 1
                    ' Writes the folders in their current list order, one per line, as read back
                    ' at the next load.
                    rStreamWriter.WriteLine(pIn2String(LstFolderHistory.Items(i).ToString, False, ""))
                Next
                'ファイルを閉じる
                rStreamWriter.Close()
            Catch ex As Exception
                Try
                    rStreamWriter.Close()
                Catch exClose As Exception
                End Try
                outputStr = "GetSaveFolderHistory、保存でエラーがありました."
                outputStr = outputStr & vbCrLf & " " & ex.Message
                outputStr = outputStr & vbCrLf & "のエラーがありました."
                MsgBox(outputStr, vbCritical, "確認")
            End Try
        End If
    End Sub


#End Region


End Class
