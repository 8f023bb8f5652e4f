' Wraps the Windows Forms file and folder pickers, and creates, finds and removes a shortcut to
' the running executable in the user's SendTo folder. Both dialog functions return the chosen
' path, or an empty string when the user cancels. The three SendTo functions build the .lnk name
' the same way, from pGetApp2RouteExecuteName plus an optional suffix, so create, check and delete
' refer to the same shortcut only when they are given the same suffix. Success or failure is
' reported as eRetCode.ok or eRetCode.failed.
Imports System.IO

Module basFileForm
    Private mRetVal As eRetCode = eRetCode.failed               'ﾓｼﾞｭｰﾙ内関数戻り値

#Region "ダイアログを出す"
    ''' <summary>
    ''' ファイル指定ダイアログ
    ''' </summary>
    ''' <param name="strFileDefault">初期表示ファイル名</param>
    ''' <param name="strFileExtend">指定の拡張子のみ</param>
    ''' <returns>選択ファイル(戻り値)</returns>
    ''' <remarks></remarks>
    Public Function pOpenFileDialog(Optional strFileDefault As String = "", Optional strFileExtend As String = "") As String

        ' Used only when no extension is given, so every file type can be chosen.
        Const cstrAllExtend = "すべてのファイル(*.*)|*.*"               '拡張子の選択を指示なしで設定なら

        Dim dlg As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Dim strFileName As String = ""                  '戻り値

        ' When pIn2String turns the default name into an empty string, FileName is left unset and
        ' the dialog opens with no preselected name.
        If pIn2String(strFileDefault, False, "") = "" Then

        Else
            'ファイル名前（指定あるなら）
            dlg.FileName = strFileDefault
        End If

        'ファイルの存在する場所
        ''Desktopをデフォルトに
        dlg.InitialDirectory = pGetPath2DeskTop()

        'ファイルのフィルタ
        If strFileExtend = "" Then
            dlg.Filter = cstrAllExtend

        Else

            ' The extension is passed without its dot: "csv" gives the filter
            ' "指定の拡張子(*.csv)|*.csv", so only that one file type is listed.
            dlg.Filter = "指定の拡張子(*." & strFileExtend & ")|*." & strFileExtend
        End If

        '「ファイルの種類」初期表示インデックスの設定
        dlg.FilterIndex = 2

        '「開く」ダイアログのタイトル
        dlg.Title = "ファイルを選択してください"

        'ダイアログボックスを閉じる前に現在のディレクトリを復元
        dlg.RestoreDirectory = True

        'ファイルが存在しない時に警告メッセージを表示
        dlg.CheckFileExists = True
        'パスが存在しない時に警告メッセージを表示
        dlg.CheckPathExists = True

        '【ダイアログを表示】
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            'OK選択したとき

            strFileName = dlg.FileName
        Else
            'キャンセル選択した時（何もしない）

        End If

        ' Holds the full path of the chosen file on OK and stays empty on cancel, so callers can
        ' test the result against "".
        Return strFileName
    End Function

    ''' <summary>
    ''' ファイルダイアログ
    ''' </summary>
    ''' <param name="strTitle">ダイアログタイトル</param>
    ''' <param name="strDefPath">初期表示パス</param>
    ''' <param name="bolNewFolder">新規フォルダボタン表示</param>
    ''' <returns>選択パス</returns>
    Public Function pOpenFolderDialog(Optional strTitle As String = "フォルダを選択して下さい.",
                                 Optional strDefPath As String = "",
                                 Optional bolNewFolder As Boolean = False) As String
        Dim myFBD As FolderBrowserDialog
        Dim strPath As String = ""
        Dim strRtn As String

        myFBD = New FolderBrowserDialog

        'タイトル
        myFBD.Description = strTitle

        '初期表示フォルダ
        If strDefPath = "" Then
            strDefPath = ""
        End If
        ' An empty SelectedPath is passed straight to the dialog, which then opens at its own
        ' default location.
        myFBD.SelectedPath = strDefPath

        'ユーザーによる新しいフォルダーの作成を許可するか選択
        myFBD.ShowNewFolderButton = bolNewFolder

        '選択ダイアログ表示
        If myFBD.ShowDialog() = DialogResult.OK Then
            strPath = myFBD.SelectedPath

        Else
            'キャンセルの時
        End If

        ' The dialog is disposed after the path is copied out, so its result must be read before
        ' this line.
        myFBD.Dispose()                             '解放
        strRtn = strPath

        Return strRtn
    End Function

#End Region

#Region "sendto関連"
    ''SendToへ登録
    Public Function pCreateApp2SendTo(Optional strLinkAdd As String = "",
                                Optional strCommand As String = "") As eRetCode
        Dim retVal As eRetCode = eRetCode.failed

        Dim hWnd As IntPtr
        Dim strDirSendTo As String
        Dim strMsg As String = ""

        Dim myPath As String                    '自分
        Dim lnkFileName As String               ''lnkFile
        Dim shell As Object
        Dim shortcut As Object

        'SendToパス
        strDirSendTo = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)


        '自分のパス
        myPath = System.Windows.Forms.Application.ExecutablePath

        'ファイル名
        '指定フォルダパス＋lnkファイル名
        lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName & ".lnk")

        ' hWnd is only set to zero and is never passed anywhere in this function.
        hWnd = 0

        '======================================================================================

        If IsNull(strLinkAdd, True) = False Then
            ' The suffix goes between the executable's name and ".lnk": a name of "Tool" with
            ' suffix "_B" gives "Tool_B.lnk", so several shortcuts can sit side by side.
            lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName & strLinkAdd & ".lnk")
        End If

        ' WScript.Shell is created with CreateObject and called late bound, so errors from
        ' CreateShortcut or Save only appear at run time and are caught below.
        Try
            'ＷＳＨオートメーションオブジェクトの作成
            shell = CreateObject("WScript.Shell")

            ''ショートカットを作成し、Shortcutオブジェクトを作成する
            shortcut = shell.CreateShortcut(lnkFileName)

            'ショートカットの作成
            '
            '各種プロパティにアクセスしてそれぞれ設定
            With shortcut
                'ショートカットの説明
                .Description = pGetApp2RouteExecuteName()
                'ショートカットの実体であるファイル
                .TargetPath = myPath
                ' Arguments are set only when a command is given; otherwise the shortcut starts
                ' the executable with no command-line arguments.
                If IsNull(strCommand, True) = False Then
                    'ショートカットにコマンドライン引数をつける
                    .Arguments = strCommand
                End If
                '保存
                .Save()
            End With

            ' Reached only after Save returns, so ok means the .lnk file was written.
            retVal = eRetCode.ok

        Catch ex As Exception
            'スタートアップ登録に失敗しました.
            strMsg = "スタートアップ登録に失敗しました."
            ' The exception text is placed between the fixed message lines, so the user sees the
            ' cause before the dialog closes and the function returns failed.
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            MsgBox(strMsg, vbCritical + vbOKOnly, "確認")
        End Try

        Return retVal
    End Function

    ''SendToからアプリを除去する
    Public Function pDelApp2SendTo(Optional strLinkAdd As String = "") As eRetCode
        Dim retVal As eRetCode = eRetCode.failed        'ダミー
        Dim strDirSendTo As String
        Dim lnkFileName As String

        strDirSendTo = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

        lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName() & ".lnk")

        If IsNull(strLinkAdd, True) = False Then
            lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName() & strLinkAdd & ".lnk")
        End If

        ' A missing shortcut counts as success, because the goal is that no shortcut remains.
        If File.Exists(lnkFileName) Then

            Try

                IO.File.Delete(lnkFileName)

                retVal = eRetCode.ok

            Catch ex As System.Exception
                ' A failed delete returns failed without showing any message, unlike the create
                ' function.
                retVal = eRetCode.failed
            End Try
        Else
            'sendtoは登録されていない
            Return eRetCode.ok
        End If

        Return retVal
    End Function

    ''SendToにあるかをチェック
    Public Function pChkApp2SendTo(Optional strLinkAdd As String = "") As eRetCode
        Dim retVal As eRetCode = eRetCode.failed        'ダミー
        Dim strDirSendTo As String
        Dim lnkFileName As String

        strDirSendTo = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
        lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName() & ".lnk")

        If IsNull(strLinkAdd, True) = False Then
            lnkFileName = pAdd_PathFile(strDirSendTo, pGetApp2RouteExecuteName() & strLinkAdd & ".lnk")
        End If

        ' ok means the shortcut exists and failed means it is absent, so the return value acts as
        ' a yes/no answer rather than an error code.
        If File.Exists(lnkFileName) Then

            '登録済み

            retVal = eRetCode.ok

        Else

            'sendtoは登録されていない
            retVal = eRetCode.failed
        End If

        Return retVal
    End Function

#End Region

End Module
