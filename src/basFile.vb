' Wraps file and folder work for the program behind functions that mostly report success as
' basComm.eRetCode ok or failed and catch exceptions rather than raise them. Path helpers derive
' the executable's folder and base name, the per-user settings and temp folders keyed by that
' name, and split full paths into folder, file, extension and last folder. File-info and listing
' functions build pinfFile records; the recursive list searches share the module flag
' pStopFileSerch and hand a local accumulator array down to each nested call. The INI functions
' share one cached file path, fixed by whichever runs first, and call the Windows private-profile
' API directly.
Imports System.IO

Module basFile

    ''' <summary>
    ''' ANSI Win32 entry point that writes one key under a section of an INI file, creating the
    ''' file, section or key when missing; pAPISaveIni treats a zero result as failure.
    ''' </summary>
    Public Declare Ansi Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' ANSI Win32 entry point that copies a key's value, or lpDefault when the key is missing, into
    ''' the caller-sized lpReturnedString buffer followed by a null character; a ByVal String buffer
    ''' in a VB Declare is filled in place, which pAPIGetIni relies on.
    ''' </summary>
    Public Declare Ansi Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As IntPtr

    ''' <summary>
    ''' Holds the latest code from pGetOSVersionInfo or from a recursive list call; each recursion
    ''' overwrites it and the caller reads it straight after the call.
    ''' </summary>
    Private mRetVal As basComm.eRetCode = basComm.eRetCode.failed

    ''' <summary>
    ''' Shared stop flag for pGetPath2FileList and pGetPath2MatchFileList: each top-level call
    ''' resets it to False, and once it is True every level stops at its next check, keeps what it
    ''' found so far, and the top-level call returns failed.
    ''' </summary>
    Public pStopFileSerch As Boolean = False

    ''' <summary>
    ''' Cached INI file path, empty until the first pAPIGetIni or pAPISaveIni call builds it;
    ''' afterwards both reuse it for the rest of the process.
    ''' </summary>
    Private miniFileName As String = ""

    ''' <summary>
    ''' Snapshot of one file as filled by pGetFileInfo; retCode is ok only when the FileInfo
    ''' properties were read without error, and FullName is set even when the file is missing.
    ''' </summary>
    Public Structure pinfFile
        Dim retCode As basComm.eRetCode
        Dim Attributes As Integer
        Dim FullName As String
        Dim Name As String
        ''' <summary>
        ''' Extension in lower case without its leading dot, for example jpg for Photo.JPG; the
        ''' extension filters in the list functions compare against this form.
        ''' </summary>
        Dim Extend As String
        ''' <summary>
        ''' Byte length from FileInfo.Length, stored as a Double.
        ''' </summary>
        Dim Size As Double
        Dim Type As Integer
        Dim IsReadOnly As Boolean
        Dim DateAccess As Date
        Dim DateCreate As Date
        Dim DateWrite As Date
        ''' <summary>
        ''' FileVersion text from the file's version resource, passed through basComm.pIn2String; it
        ''' stays Nothing when reading the version info throws.
        ''' </summary>
        Dim Version As String
    End Structure

    ''' <summary>
    ''' Returns failed as soon as strFile holds any character from Path.GetInvalidFileNameChars, so
    ''' path separators fail too: a/b fails and ab passes. With bolPutMessage True it first shows a
    ''' critical message box listing the forbidden characters.
    ''' </summary>
    Public Function pChkFileName2InvalidChar(strFile As String,
                                             Optional bolPutMessage As Boolean = False) As basComm.eRetCode
        Dim fileNameInvalid() As Char
        Dim strMessage As String = ""
        fileNameInvalid = IO.Path.GetInvalidFileNameChars
        If strFile.IndexOfAny(fileNameInvalid) >= 0 Then
            If bolPutMessage Then
                '無効な文字が見つかった場合
                strMessage = "設定名に使えない文字が含まれています."
                strMessage = strMessage &
                                    vbCrLf & "\ / : * ? "" < > | "
                strMessage = strMessage & vbCrLf & "は使えません"
                MsgBox(strMessage, MsgBoxStyle.Critical, "確認")
            End If
            Return basComm.eRetCode.failed
        End If

        Return basComm.eRetCode.ok
    End Function

    ''' <summary>
    ''' Turns each invalid file-name character into its full-width form through StrConv with
    ''' VbStrConv.Wide, so a:b comes back with a full-width colon in place of the colon and can then
    ''' be used as a file name.
    ''' </summary>
    Public Function pReplaceInvalidChar(strIn As String) As String

        Dim okDR1 As String
        okDR1 = strIn
        Dim i As Integer

        ' 半角-->全角
        Dim fileNameInvalid() As Char = IO.Path.GetInvalidFileNameChars
        ' Replace runs once per invalid character over the whole string, so every occurrence of
        ' that character is converted, not just the first.
        For i = 0 To fileNameInvalid.Length - 1
            okDR1 = Replace(okDR1, fileNameInvalid(i).ToString, StrConv(fileNameInvalid(i).ToString, VbStrConv.Wide))
        Next

        Return okDR1
    End Function

    ''' <summary>
    ''' Same full-width substitution as pReplaceInvalidChar, but returns the input untouched when no
    ''' invalid character occurs and calls Replace only for characters present in strName; an
    ''' exception leaves the partly converted text as the result.
    ''' </summary>
    Public Function pRepliaceInvalidChar(strName As String) As String

        Dim fileNameInvalid() As Char = IO.Path.GetInvalidFileNameChars
        Dim i As Integer
        Dim okDR1 As String
        okDR1 = strName
        i = 0
        Dim okDR As String = ""
        'file名に使えない文字が見つかった場合、置き換えます
        If strName.IndexOfAny(fileNameInvalid) < 0 Then
            Return strName
        End If

        Try

            For i = 0 To fileNameInvalid.Length - 1
                okDR = fileNameInvalid(i).ToString
                ' Presence is tested on the original strName while replacements build up in okDR1;
                ' this gives the same outcome because a full-width character never equals one of
                ' the narrow invalid ones.
                If strName.IndexOf(okDR) > -1 Then
                    okDR1 = Replace(okDR1, okDR, StrConv(okDR, VbStrConv.Wide))
                End If
            Next

        Catch ex As Exception

        End Try

        Return okDR1

    End Function

    'file自身
    Public Function pChkFile2ReadOnly(strfile As String) As basComm.eRetCode
        ' Returns ok only when the file exists and carries the ReadOnly attribute; a missing file
        ' and a writable file both give failed, so the result alone cannot tell those two apart.
        Dim Retc As basComm.eRetCode
        Dim bolRet As Boolean
        Dim FLGetAt As FileAttributes
        Dim blnReadOnly As Boolean
        Retc = basComm.eRetCode.failed

        bolRet = System.IO.File.Exists(strfile)
        If bolRet Then
            FLGetAt = System.IO.File.GetAttributes(strfile)
            ' Masks the attribute set with ReadOnly, so other flags such as Archive or Hidden do
            ' not affect the test.
            blnReadOnly = ((FLGetAt And FileAttributes.ReadOnly) = FileAttributes.ReadOnly)
            If blnReadOnly Then
                '読み取り専用前提
                '後処理へ
                Retc = basComm.eRetCode.ok
            End If
        End If

        Return Retc

    End Function


    ''' <summary>
    ''' Clears ReadOnly while keeping every other attribute bit. Returns ok only when the file
    ''' existed, was read-only and SetAttributes succeeded; a file that is already writable returns
    ''' failed even though it is already in the wanted state.
    ''' </summary>
    Public Function pFile2SetNotReadOnly(strFile As String) As basComm.eRetCode

        Dim Retc As basComm.eRetCode
        Dim bolRet As Boolean
        Dim FLGetAt As FileAttributes
        Dim blnReadOnly As Boolean
        Retc = basComm.eRetCode.failed

        bolRet = System.IO.File.Exists(strFile)
        If bolRet Then
            FLGetAt = System.IO.File.GetAttributes(strFile)
            blnReadOnly = ((FLGetAt And FileAttributes.ReadOnly) = FileAttributes.ReadOnly)
            If blnReadOnly Then
                Try
                    '読み取り専用を解除する
                    FLGetAt = FLGetAt And Not FileAttributes.ReadOnly
                    System.IO.File.SetAttributes(strFile, FLGetAt)
                    Retc = basComm.eRetCode.ok
                Catch ex As Exception
                    '失敗
                End Try

            End If
        End If

        Return Retc

    End Function

    ''' <summary>
    ''' Mirror of pFile2SetNotReadOnly: adds ReadOnly with Or and keeps the other bits; ok only when
    ''' the bit actually changed, so a file that is already read-only, or missing, gives failed.
    ''' </summary>
    Public Function pFile2SetReadOnly(strFile As String) As basComm.eRetCode

        Dim Retc As basComm.eRetCode
        Dim bolRet As Boolean
        Dim FLGetAt As FileAttributes
        Dim blnReadOnly As Boolean
        Retc = basComm.eRetCode.failed

        bolRet = System.IO.File.Exists(strFile)
        If bolRet Then
            FLGetAt = System.IO.File.GetAttributes(strFile)
            blnReadOnly = ((FLGetAt And FileAttributes.ReadOnly) = FileAttributes.ReadOnly)
            If Not blnReadOnly Then
                Try
                    '読み取り専用にする
                    FLGetAt = FLGetAt Or FileAttributes.ReadOnly
                    System.IO.File.SetAttributes(strFile, FLGetAt)
                    Retc = basComm.eRetCode.ok
                Catch ex As Exception
                    '失敗
                End Try

            End If
        End If

        Return Retc

    End Function

    ''' <summary>
    ''' Returns the same folder as pGetPath2GalratecAppSettingExeRoute and, through it, tries to
    ''' create that folder on every call.
    ''' </summary>
    Public Function pGetPath2AppDataRoamingGalratecAppExeRoute() As String

        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()

        pGetPath2AppDataRoamingGalratecAppExeRoute = strPath
        Exit Function

    End Function
    ''' <summary>
    ''' Also delegates to pGetPath2GalratecAppSettingExeRoute, so this and
    ''' pGetPath2AppDataRoamingGalratecAppExeRoute give identical paths.
    ''' </summary>
    Public Function pGetPath2GalratecAppExeRoute() As String

        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()

        pGetPath2GalratecAppExeRoute = strPath
        Exit Function

    End Function


    ''' <summary>
    ''' Executable's file name with its last extension removed, for example App.exe gives App; the
    ''' same value as pGetApp2RouteExecuteName.
    ''' </summary>
    Public Function pGetApp2RouteName() As String
        Dim strApp As String


        '実行プログラムファイル名を取得
        strApp = pGetApp2RouteExecuteName()

        pGetApp2RouteName = strApp

    End Function

    Public Function pAppPath() As String

        Dim strAppPath As String

        strAppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)

        ' The test is case-insensitive through LCase and applies only when the prefix starts at
        ' position 1; any other result passes through unchanged.
        If InStr(LCase(strAppPath), "file:\") = 1 Then
            strAppPath = Mid(strAppPath, 7)
        End If

        pAppPath = strAppPath

    End Function
    ''' <summary>
    ''' Thin wrapper over pAppPath with the same result.
    ''' </summary>
    Public Function pGetAppPath() As String

        Dim strAppPath As String

        strAppPath = pAppPath()

        pGetAppPath = strAppPath

    End Function
    'アプリケーションパスの取得
    Public Function pGetPath2Exe() As String

        ' Returns pAppPath; pGetExePath further down derives the folder from Assembly.Location
        ' instead of CodeBase.
        Dim app As String = pAppPath()

        pGetPath2Exe = app

    End Function


    ''' <summary>
    ''' Joins folder and file with exactly one backslash when strPath has none at its end: C:\a and
    ''' b.txt give C:\a\b.txt, and C:\a\ gives the same. A leading backslash in strFile is kept, and
    ''' an empty strPath yields \b.txt.
    ''' </summary>
    Public Function pAdd_PathFile(strPath As String, strFile As String) As String

        Dim strRight As String = ""
        strRight = Right(strPath, 1)

        If strRight = "\" Then
            pAdd_PathFile = strPath & strFile
        Else
            pAdd_PathFile = strPath & "\" & strFile
        End If

    End Function

    ''' <summary>
    ''' Uses Path.Combine, which, unlike pAdd_PathFile, returns strFile alone when strFile is
    ''' already rooted: combining C:\a with D:\b.txt gives D:\b.txt.
    ''' </summary>
    Public Function pAdd_PathFileNet(strPath As String, strFile As String) As String

        Return IO.Path.Combine(strPath, strFile)

    End Function

    ''' <summary>
    ''' ok when File.Exists is True; a folder path, an empty string or a path the process cannot
    ''' access all give failed.
    ''' </summary>
    Public Function pChk_File(strFile As String) As basComm.eRetCode

        If (System.IO.File.Exists(strFile)) Then
            Return basComm.eRetCode.ok
        Else
            Return basComm.eRetCode.failed
        End If

    End Function

    '使われているファイルかどうか
    Public Function pChk_FileUsing(strFileFull As String) As basComm.eRetCode

        ' Probes whether a file is in use by renaming it to its name plus _BK_ and a timestamp,
        ' then back. The sense of the result is reversed: ok means a rename threw, taken as the
        ' file being in use, and failed means the file is missing or both renames succeeded.
        Dim fInfo As FileInfo
        fInfo = New System.IO.FileInfo(strFileFull)
        Dim strFile As String
        strFile = strFileFull
        If Not fInfo.Exists Then
            Return basComm.eRetCode.failed
        End If

        ' After the first MoveTo, fInfo refers to the renamed file; the second MoveTo targets
        ' strFile, which as a rooted path wins in Path.Combine, so the file returns to its
        ' original full name. If the first rename succeeds and the second throws, the file keeps
        ' the _BK_ name and the result is ok.
        Try
            '別のファイル名へ移動して、チェックする
            fInfo.MoveTo(Path.Combine(fInfo.DirectoryName, fInfo.Name & "_BK_" & Format(Now, "yyyyMMddhhmmss")))
            '再度戻します.
            fInfo.MoveTo(Path.Combine(fInfo.DirectoryName, strFile))
            Return basComm.eRetCode.failed
        Catch ex As Exception
            '↑は使われているファイルの場合エラーとなります.
            Return basComm.eRetCode.ok
        End Try

    End Function


    ''' <summary>
    ''' ok only when Directory.Exists is True; a file path gives failed.
    ''' </summary>
    Public Function pChk_Folder(strFoloder As String) As basComm.eRetCode

        If (System.IO.Directory.Exists(strFoloder)) Then
            Return basComm.eRetCode.ok
        Else
            Return basComm.eRetCode.failed
        End If

    End Function

    ''' <summary>
    ''' Looks for the name plus .lnk on the current user's desktop, so Tool checks Desktop\Tool.lnk;
    ''' ok only if that file exists. The shortcut's target is not inspected.
    ''' </summary>
    Public Function pChk_ShortcutMyApp(strShotCutNameJPN As String) As basComm.eRetCode
        Dim retc As basComm.eRetCode = basComm.eRetCode.failed
        Dim DeskTopShortCutsPathFile As String
        DeskTopShortCutsPathFile = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory),
                                                            strShotCutNameJPN & ".lnk")
        retc = pChk_File(DeskTopShortCutsPathFile)

        Return retc

    End Function

    ''' <summary>
    ''' Same as pCreatePath.
    ''' </summary>
    Public Sub pCreateFolder(strFolder As String)

        pCreatePath([strFolder])

    End Sub

    ''' <summary>
    ''' Creates the folder with any missing parents; an existing folder returns at once, and
    ''' creation errors are caught and dropped, so a caller that needs the folder must check for it
    ''' afterwards.
    ''' </summary>
    Public Sub pCreatePath(strPath As String)
        If Directory.Exists(strPath) Then
            Exit Sub
        End If

        Try
            Directory.CreateDirectory(strPath)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the base data folder: when basSystemInfo reports Windows XP, a folder named by
    ''' basComm.pGetUserName under the program folder; otherwise the roaming ApplicationData folder.
    ''' The settings folders built below all sit under this result.
    ''' </summary>
    Public Function pGetPath2AppData() As String
        Dim strAPPdataPath As String

        Dim infOs As New basSystemInfo.pinfOs
        mRetVal = basSystemInfo.pGetOSVersionInfo(infOs)

        '指定したフォルダパスを取得
        '     :\Users\<userName>\AppData\Roaming

        If infOs.OSver = basSystemInfo.eOsVersion.winXP Then
            ' pAdd_PathFile inserts a backslash only if pAppPath does not already end with one.
            strAPPdataPath = pAdd_PathFile(pAppPath, basComm.pGetUserName())
        Else
            'Win10の時 c:\Users\<userName>\AppData\Roaming
            ' - Win7の時 c:\Users\<userName>\AppData\Roaming
            strAPPdataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        End If

        pGetPath2AppData = strAPPdataPath
    End Function

    ''' <summary>
    ''' Physical desktop folder of the current user via SpecialFolder.DesktopDirectory, the same
    ''' folder pChk_ShortcutMyApp searches.
    ''' </summary>
    Public Function pGetPath2DeskTop() As String

        Dim strDesktopPath As String

        '   :\Users\<userName>\Desktop

        '指定したフォルダパスを取得
        strDesktopPath = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        pGetPath2DeskTop = strDesktopPath

    End Function

    ''' <summary>
    ''' SpecialFolder.Personal is the user's Documents folder.
    ''' </summary>
    Public Function pGetPath2MyDocuments() As String

        Dim strMyDocuments As String

        '   :\Users\<userName>\Documents

        '指定したフォルダパスを取得 
        strMyDocuments = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        pGetPath2MyDocuments = strMyDocuments

    End Function

    Public Function pGetPath2MyPictures() As String

        Dim strMyPictures As String
        '   :\Users\<userName>\Pictures
        strMyPictures = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        pGetPath2MyPictures = strMyPictures

    End Function

    ''' <summary>
    ''' Path.GetTempPath ends with a backslash, which pGetPath2AppTemp counts on when it appends its
    ''' subfolder.
    ''' </summary>
    Public Function pGetPath2Temp() As String

        Dim strTemp As String
        '   :\Users\<userName>\AppData\Local\Temp
        strTemp = System.IO.Path.GetTempPath
        pGetPath2Temp = strTemp

    End Function

    ''' <summary>
    ''' Extension without the dot: Mid from position 2 drops the first character of GetExtension, so
    ''' a.tar.gz gives gz and a name without extension gives an empty string. Unlike the Net
    ''' variant, a path-format exception reaches the caller.
    ''' </summary>
    Public Function pGetFileName2ExtendName(FileName As String) As String

        pGetFileName2ExtendName = Mid(IO.Path.GetExtension(FileName), 2)

    End Function

    ''' <summary>
    ''' File-name part of a full path, C:\a\b.txt gives b.txt; when GetFileName throws on an
    ''' ill-formed path, the whole input is returned instead.
    ''' </summary>
    Public Function pGetFilePathName2FileNameNet(strFileFull As String) As String
        Dim strFile As String

        Try
            strFile = System.IO.Path.GetFileName(strFileFull)
        Catch ex As Exception
            strFile = strFileFull
        End Try

        pGetFilePathName2FileNameNet = strFile

    End Function

    ''' <summary>
    ''' Folder part via GetDirectoryName: C:\a\b.txt gives C:\a, and a bare root such as C:\ gives
    ''' Nothing; on an exception the input comes back unchanged.
    ''' </summary>
    Public Function pGetFilePathName2PathNameNet(strFileFull As String) As String
        Dim strPath As String

        Try
            strPath = System.IO.Path.GetDirectoryName(strFileFull)
        Catch ex As Exception
            strPath = strFileFull
        End Try

        pGetFilePathName2PathNameNet = strPath

    End Function

    ''' <summary>
    ''' Name without its last extension, C:\a\b.tar.gz gives b.tar; the whole input is returned if
    ''' the call throws.
    ''' </summary>
    Public Function pGetFileName2NoExtendNet(strFileFull As String) As String
        Dim strFile As String
        Try
            strFile = System.IO.Path.GetFileNameWithoutExtension(strFileFull)
        Catch ex As Exception
            strFile = strFileFull
        End Try
        pGetFileName2NoExtendNet = strFile

    End Function

    ''' <summary>
    ''' Extension without the leading dot and with case kept, C:\a\photo.JPG gives JPG; on an
    ''' exception the full input, not an empty string, is returned.
    ''' </summary>
    Public Function pGetFileName2ExtendNameNet(strFileFull As String) As String
        Dim strExt As String
        Try
            strExt = System.IO.Path.GetExtension(strFileFull)
            If InStr(strExt, ".") = 1 Then
                strExt = Mid(strExt, 2, Len(strExt))
            End If
        Catch ex As Exception
            strExt = strFileFull
        End Try

        pGetFileName2ExtendNameNet = strExt

    End Function

    ''' <summary>
    ''' Name of the folder directly holding the path's last element: C:\a\b\c.txt gives b. The path
    ''' is handled as text only, so a folder path like C:\a\b gives a.
    ''' </summary>
    Public Function pGetFilePathName2LastPathNameNet(strFileFull As String) As String
        Dim strPath As String = ""
        Dim strLast As String
        Try
            strPath = System.IO.Path.GetDirectoryName(strFileFull)
            strLast = System.IO.Path.GetFileName(strPath)
        Catch ex As Exception
            strLast = strFileFull
        End Try

        pGetFilePathName2LastPathNameNet = strLast

    End Function

    ''' <summary>
    ''' Same result as Path.GetFileName: the text after the last separator.
    ''' </summary>
    Public Function pGetFilePathName2FileName(filePathName As String) As String

        Dim fileName As String
        Dim strLeft As String = ""
        Dim lenFileName As Integer = 0
        Dim intRev As Integer = 0
        Dim extendStart As Integer = 0
        Dim wkFileName As String = ""
        Dim extend As String = ""
        Dim perNum As Integer = 0

        fileName = System.IO.Path.GetFileName(filePathName)

        Return fileName

    End Function

    ''' <summary>
    ''' Returns the AppData folder plus a fixed subfolder and creates it when missing; a creation
    ''' error is shown in a critical message box, yet the path is still returned, so the caller may
    ''' get a folder that does not exist.
    ''' </summary>
    Public Function pGetPath2Galratec() As String

        '       <userName>\AppData\Roaming\galratec

        Dim strReturnGalratecAppPath As String
        Dim errflg As String
        Dim intRev As Integer
        strReturnGalratecAppPath = ""
        errflg = ""

        ' Plain concatenation, since both branches of pGetPath2AppData return a folder without a
        ' trailing backslash.
        strReturnGalratecAppPath = pGetPath2AppData() & "\Galratec"

        If Not Directory.Exists(strReturnGalratecAppPath) Then
            Try
                Directory.CreateDirectory(strReturnGalratecAppPath)
            Catch ex As Exception
                errflg = "pGetPath2Nasubyで処理エラーがありました."
                errflg = errflg & vbCrLf & " " & ex.Message
                errflg = errflg & vbCrLf & "のエラーがありました."
                MsgBox(errflg, MsgBoxStyle.Critical, "確認")
            End Try
        End If

        pGetPath2Galratec = strReturnGalratecAppPath

    End Function
    'nasuby制のAppデータを格納する環境値の取得
    'Nasubyファイルの所在場所
    Public Function pGetPath2GalratecAppSettingExeRoute() As String

        '       <userName>\AppData\Roaming\galratec\<Execute Application>

        Dim strReturnGalratecAppPath As String
        Dim errflg As String
        Dim intRev As Integer
        strReturnGalratecAppPath = ""
        errflg = ""

        ' Built on the same data root and subfolder as pGetPath2Galratec, then the executable's
        ' base name is appended below, so programs sharing this module get separate folders.
        strReturnGalratecAppPath = pGetPath2AppData() & "\Galratec"

        ' Gives <AppData>\Galratec\<exe name>. pCreatePath ignores creation errors, so the
        ' returned folder may not exist.
        strReturnGalratecAppPath = strReturnGalratecAppPath & "\" & pGetApp2RouteExecuteName

        pCreatePath(strReturnGalratecAppPath)

        pGetPath2GalratecAppSettingExeRoute = strReturnGalratecAppPath

    End Function

    ''' <summary>
    ''' Per-program temp folder: GetTempPath plus a fixed subfolder plus the executable's base name,
    ''' created through pCreatePath, whose errors are dropped.
    ''' </summary>
    Public Function pGetPath2AppTemp() As String

        '   produce galratec execute temp folder
        '       <userName>\AppData\Local\Temp\galratec\<Execute Application>

        Dim strReturnGalratecAppPath As String
        Dim errflg As String
        Dim intRev As Integer
        strReturnGalratecAppPath = ""
        errflg = ""

        strReturnGalratecAppPath = pGetPath2Temp
        ' GetTempPath already ends with "\", so "Galratec\" is appended directly, giving
        ' ...\Temp\Galratec\Tool for Tool.exe.
        strReturnGalratecAppPath = strReturnGalratecAppPath & "Galratec\" & pGetApp2RouteExecuteName

        pCreatePath(strReturnGalratecAppPath)

        pGetPath2AppTemp = strReturnGalratecAppPath

    End Function

    ''' <summary>
    ''' Current user's SendTo folder, whose shortcuts appear in the Explorer Send To menu.
    ''' </summary>
    Public Function pGetPath2SendTo() As String

        Return System.Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

    End Function

    Public Function pGetPath2InternetCache() As String

        Return System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)

    End Function

    ''' <summary>
    ''' With On Error Resume Next, a GetAttr failure on a missing path leaves retTypeFile at 0 and
    ''' falls into the file branch. For a folder C:\a\b it returns b; for a file C:\a\b\c.txt it
    ''' takes the parent text C:\a\b and returns b.
    ''' </summary>
    Public Function pGetFilePathName2LastPathName(filePathName As String) As String

        Dim retTypeFile As Integer
        Dim strPath As String

        On Error Resume Next
        retTypeFile = GetAttr(filePathName)

        If (retTypeFile And vbDirectory) = vbDirectory Then

            pGetFilePathName2LastPathName = pGetFilePathName2FileName(filePathName)

        Else

            strPath = pGetFilePathName2PathName(filePathName)
            pGetFilePathName2LastPathName = pGetFilePathName2FileName(strPath)

        End If

    End Function

    ''' <summary>
    ''' Splits at the last backslash by scanning with InStr from the left. C:\a\b.txt gives C:\a;
    ''' C:\b.txt first gives C:, which has no backslash, so one is added back to give C:\; a path
    ''' with no backslash is returned unchanged.
    ''' </summary>
    Public Function pGetFilePathName2PathName(ByVal filePathName As String) As String

        Dim fileName, pathName As String
        fileName = filePathName
        pathName = fileName
        Dim retInStr1 As Integer = 1   'Step1
        Dim pathNameEnd As Integer = -1
        Dim retInStr As Integer
        ' Each pass records the latest backslash position and continues after it; the loop ends
        ' when no further backslash is found or the last one is the final character, so
        ' pathNameEnd ends up at the rightmost one.
        Do
            retInStr = InStr(retInStr1, fileName, "\")
            If retInStr <> 0 Then
                pathNameEnd = retInStr
                retInStr1 = retInStr + 1
                If retInStr1 <= Len(fileName) Then Continue Do
            End If
            Exit Do
        Loop

        If pathNameEnd <> -1 Then
            ' Keeps only the text before that backslash, so a trailing separator is dropped: C:\a\
            ' gives C:\a.
            pathName = Mid(fileName, 1, pathNameEnd - 1)
            If InStr(pathName, "\") = 0 Then
                pathName = pathName & "\"
            End If
        End If

        pGetFilePathName2PathName = pathName

    End Function

    ''' <summary>
    ''' File name of the executing assembly taken from Assembly.Location, such as App.exe; an empty
    ''' string is returned if reading it throws.
    ''' </summary>
    Public Function pGetAppExeName() As String

        Dim AppFileName As String = ""
        'Retrieve filepath\filename of the currently executing assembly

        Try
            AppFileName = IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly.Location)

        Catch ex As Exception

        End Try
        pGetAppExeName = AppFileName

    End Function


    ''' <summary>
    ''' Removes the text from the last dot on. It finds the first dot, then keeps jumping to the
    ''' next one, each time saving everything before the current dot: a.b.c saves a, then a.b, finds
    ''' no further dot and returns a.b. A name without a dot is returned whole, abc. gives abc, and
    ''' .cfg gives an empty string. Dots in folder names count too, so pass a bare file name.
    ''' </summary>
    Public Function pGetFileName2NoExtend(FileName As String) As String

        Dim retNoExtend As String = ""
        Dim cntExt As Integer
        Dim longFileName As String
        Dim retInStr1 As Integer   'Step1
        Dim retInStr As Integer
        Dim bolCheckDotEnd As Boolean
        longFileName = FileName
        retInStr = InStr(FileName, ".")

        If retInStr = 0 Then
            pGetFileName2NoExtend = FileName
            Exit Function
        End If
        cntExt = 0
        Do
            bolCheckDotEnd = False
            longFileName = Mid(FileName, 1, retInStr - 1)
            If Len(FileName) < retInStr + 1 Then
                bolCheckDotEnd = True
            Else
                retInStr1 = retInStr + 1
                If InStr(retInStr1, FileName, ".") = 0 Then
                    bolCheckDotEnd = True
                Else
                    retInStr = InStr(retInStr1, FileName, ".")
                End If
            End If

            cntExt = cntExt + 1
            ' Cap on iterations; each pass moves to a later dot, so real names finish long before
            ' it.
            If cntExt > 10000000 Then Exit Do

            If bolCheckDotEnd Then
                Exit Do
            End If
        Loop

        pGetFileName2NoExtend = longFileName

    End Function

    ''' <summary>
    ''' Base name of the running executable, App.exe gives App; the settings, temp and INI folder
    ''' names are built from it.
    ''' </summary>
    Public Function pGetApp2RouteExecuteName() As String

        pGetApp2RouteExecuteName = pGetFileName2NoExtend(pGetAppExeName())

    End Function
    ''' <summary>
    ''' Hands strPath to the shell through Process.Start, which opens a folder in Explorer or a file
    ''' with its associated program; if that throws, the C:\ root is opened instead. An empty path
    ''' does nothing.
    ''' </summary>
    Public Sub pOpenExploer(strPath As String)

        If Not strPath = "" Then
            Try
                System.Diagnostics.Process.Start(strPath)
            Catch ex As Exception
                System.Diagnostics.Process.Start("C:\")
            End Try
        End If

    End Sub

    '*** FileInfo**************************************
    Public Function pGetFileInfo(strFile As String, Optional bolWait As Boolean = False) As pinfFile

        ' Builds a pinfFile for strFile. FullName is set first and retCode starts as failed, so a
        ' missing file comes back with only those two set. Version is read in its own Try, so a
        ' file without a version resource still reports ok from the first block.
        Dim Retc As basComm.eRetCode
        Dim strExt As String = UCase(pGetFileName2ExtendName(strFile))
        Dim inff As New pinfFile

        inff.retCode = basComm.eRetCode.failed
        inff.FullName = strFile

        If File.Exists(strFile) Then

            Try
                Dim fileInfo As New System.IO.FileInfo(strFile)


                ' Each property read can throw, for example when the file vanishes after the
                ' File.Exists check; the catch then leaves retCode failed with whichever fields
                ' were already copied.
                inff.Size = fileInfo.Length
                inff.Name = fileInfo.Name
                inff.DateAccess = fileInfo.LastAccessTime
                inff.DateCreate = fileInfo.CreationTime
                inff.DateWrite = fileInfo.LastWriteTime
                inff.IsReadOnly = fileInfo.IsReadOnly
                inff.Attributes = fileInfo.Attributes


                ' LCase runs before the dot test, so .JPG becomes .jpg and then jpg.
                If Not IsNull(fileInfo.Extension, True) Then
                    inff.Extend = LCase(fileInfo.Extension)
                    If Left(inff.Extend, 1) = "." Then
                        inff.Extend = Mid(inff.Extend, 2)
                    End If
                End If

                inff.retCode = basComm.eRetCode.ok

            Catch ex As Exception
            End Try

            Try
                Dim _fileVersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(strFile)
                inff.Version = basComm.pIn2String(_fileVersionInfo.FileVersion, False, "")
            Catch ex As Exception

            End Try

        End If

        ' Optional 20 ms pause per call; the list functions pass bolWaitMode, which defaults to
        ' True, so a folder of 500 files adds about 10 seconds.
        If bolWait Then
            Threading.Thread.Sleep(20)
        End If

        pGetFileInfo = inff

    End Function

    ''' <summary>
    ''' Counts files matching the pattern *. plus strExtend in strPath, optionally in every
    ''' subfolder. Any exception, such as a missing folder or a denied subfolder during an
    ''' AllDirectories search, discards the count and returns 0. As with Directory.GetFiles, a
    ''' three-letter extension like txt also matches longer extensions that begin with it.
    ''' </summary>
    Public Function pGetPath2FileCount(strPath As String, strExtend As String,
                                        bolSubFolder As Boolean) As Long

        'System.IO.SearchOption.AllDirectories。
        'ファイルのパスの配列が返されます。
        'サブフォルダーのようにすべてのサブフォルダー内が検索される。
        'System.IO.SearchOption.TopDirectoryOnly。カレントファイルだけを検索
        Dim setfiles As String()
        Dim cntFiles As Long
        cntFiles = 0


        Try
            If bolSubFolder Then
                setfiles = System.IO.Directory.GetFiles(strPath, "*." & strExtend,
                                                    System.IO.SearchOption.AllDirectories)
            Else
                setfiles = System.IO.Directory.GetFiles(strPath, "*." & strExtend,
                                                    System.IO.SearchOption.TopDirectoryOnly)
            End If

            cntFiles = setfiles.Length
        Catch ex As Exception
        End Try

        pGetPath2FileCount = cntFiles

    End Function

    '#13. Files
    'dir
    'file
    '   fileinfo
    Public Function pGetPath2FileListNet(strPath As String,
                                    ByRef rInfFiles() As pinfFile,
                                         ByRef rTimeSecond As Double,
                                         Optional bolSubFolder As Boolean = False,
                                         Optional strExtend As String = "",
                                         Optional bolSaiki As Boolean = False,
                                         Optional bolWaitMode As Boolean = True,
                                         Optional lblMessage As Object = Nothing,
                                         Optional datWhere As Date = Nothing) As basComm.eRetCode
        '   fileのリストを返す
        '       'rCntFile'           : ファイル数
        '       'rFieKeyName()'      : ファイル名
        '       'bolSubFolder'       : サブフォルダーの検索を行うかどうか
        '       'bolSaiki'           : 既存のファイルリストの検索配列に
        '       '                    : その後のファイル情報を追加するかどうか
        '   'strExtend'          : 検索する拡張子. *.*も可
        '       ',区切りで複数指定、.付き.なし両方可
        '       'rTimeSecond'        : 経過時間 Security単位
        '   returnCode   : １件でもの検索をエラーとする

        '基本設定
        Dim i, j, h As Integer
        ' Collects pinfFile records for files matching one or more extensions by running one
        ' Directory.GetFiles per pattern and appending each batch to rInfFiles; pGetFileInfo runs
        ' without its pause here. Returns ok when at least one pattern found a file, otherwise
        ' failed, leaving rInfFiles as the caller passed it.
        Dim Retc As basComm.eRetCode
        Retc = basComm.eRetCode.failed

        '共通
        i = 0
        j = 0
        h = 0
        Dim setfiles As String()
        Dim arrExt() As String
        Dim strExt() As String
        Dim ext As String = ""    '拡張子

        arrExt = Nothing
        strExt = Nothing


        '拡張子の指定のない時
        If strExtend = "" Then
            ' With no list, the single pattern *.* takes every file.
            ReDim arrExt(0)
            arrExt(0) = "*.*"
        Else
            'strExtend=",aaa,"は、空欄あり..スプリットする.
            If Mid(strExtend, LenB(strExtend), 1) = "," Then
                strExtend = Mid(strExtend, 1, LenB(strExtend) - 1)
            End If
            ' Split follows the trailing-comma check above, so jpg,png, gives two entries; each
            ' entry may be written with or without a dot, since .png and png both become *.png.
            strExt = Split(strExtend, ",")
            ReDim arrExt(UBound(strExt))
            For i = 0 To UBound(strExt)
                If Left(strExt(i), 1) = "." Then strExt(i) = Mid(strExt(i), 2)
                arrExt(i) = "*." & strExt(i)
            Next
        End If

        For i = 0 To UBound(arrExt)

            ' An empty entry, as from a leading or doubled comma, becomes *. and is skipped.
            If arrExt(i) = "*." Then
                Continue For
            End If
            Try
                If bolSubFolder Then
                    setfiles = System.IO.Directory.GetFiles(strPath, arrExt(i),
                                                                System.IO.SearchOption.AllDirectories)
                Else
                    setfiles = System.IO.Directory.GetFiles(strPath, arrExt(i),
                                                                System.IO.SearchOption.TopDirectoryOnly)
                End If


                If setfiles.Length = 0 Then
                    'error path
                    Continue For
                End If

                ' Grows rInfFiles to hold this batch after the j entries already placed. With 3
                ' jpg files then 2 png files: the first ReDim goes to index 2 and j becomes 3, the
                ' second goes to index 4 and the png records land at 3 and 4.
                ReDim Preserve rInfFiles(j + UBound(setfiles))

                For h = 0 To UBound(setfiles)
                    ' A file matched by two patterns, such as an entry * together with jpg, is
                    ' listed twice.
                    rInfFiles(j + h) = pGetFileInfo(setfiles(h))
                Next

                j = j + UBound(setfiles) + 1

                ' One successful batch is enough for ok; an exception on another pattern drops
                ' only that pattern's batch.
                Retc = basComm.eRetCode.ok
            Catch ex As Exception

            End Try

        Next

        pGetPath2FileListNet = Retc

    End Function

    ''' <summary>
    ''' Recursively lists files under strPath into rInfFiles, keeping files whose lower-case
    ''' extension is in strExtend and, when datWhere is given, whose last-write date is not after
    ''' datWhere's date. The top-level call (bolSaiki False) resets rInfFiles and pStopFileSerch and
    ''' stores elapsed whole seconds in rTimeSecond; nested calls receive the parent's local
    ''' strPathFiles as rInfFiles and append to it. Each level gathers hits in strPathFiles and
    ''' copies them out at Done.
    ''' </summary>
    Public Function pGetPath2FileList(strPath As String,
                                    ByRef rInfFiles() As pinfFile,
                                      ByRef rTimeSecond As Double,
                                      Optional bolSubFolder As Boolean = False,
                                      Optional strExtend As String = "",
                                      Optional bolSaiki As Boolean = False,
                                      Optional bolWaitMode As Boolean = True,
                                      Optional lblMessage As Object = Nothing,
                                      Optional datWhere As Date = Nothing) As basComm.eRetCode
        '   fileのリストを返す
        '       'rCntFile'           : ファイル数
        '       'rFieKeyName()'      : ファイル名
        '       'bolSubFolder'       : サブフォルダーの検索を行うかどうか
        '       'bolSaiki'           : 既存のファイルリストの検索配列に
        '       '                    : その後のファイル情報を追加するかどうか
        '   'strExtend'          : 検索する拡張子. *.*も可
        '       ',区切りで複数指定、.付き.なし両方可
        '       'rTimeSecond'        : 経過時間 Security単位
        '   returnCode   : １件でもの検索をエラーとする

        '基本設定
        Dim filInfo As pinfFile
        Dim strPathFile As String = ""
        Dim i, j As Integer
        Dim retC As basComm.eRetCode
        Dim retCdir As String
        Dim bolWhere As Boolean
        Dim bolWhereAble As Integer     'all date or specific date search


        '共通
        Dim nDirCnt As Integer
        Dim bolMoto As Boolean
        Dim bolHit As Boolean
        Dim bolExtHit As Boolean
        Dim f As Integer
        Dim strExtend1() As String

        Dim strPath2() As String

        Dim nPaths As Integer
        Dim nFiles As Integer
        Dim nMoto_file As Integer
        Dim nMoto_Path As Integer
        Dim dtStart As Date
        Dim dtEnd As Date
        Dim d As Double
        Dim strWhere As Date
        Dim bolWherend As Boolean
        Dim mtBolMessage As Boolean
        Dim strmsg As String

        mtBolMessage = False
        dtStart = Now
        ' CDate of a time-only string gives the default Date, midnight of day one, the same value
        ' an omitted datWhere carries.
        strWhere = CDate("00:00:00")
        'File情報
        bolWherend = False
        ' This check comes before the top-level reset further down, so a flag still True from an
        ' earlier stop makes a new top-level search return failed without running.
        If pStopFileSerch Then
            Return basComm.eRetCode.failed
        End If

        '------------------------------------------------
        If Not IsNothing(lblMessage) Then
            ' lblMessage is late bound, so any object with Text and refresh members works;
            ' DoEvents lets the UI repaint and handle input once per folder visited, which is when
            ' pStopFileSerch can change during a search.
            mtBolMessage = True
            lblMessage.Text = "Serch : " & strPath
            lblMessage.refresh
            System.Windows.Forms.Application.DoEvents()
        End If

        bolWhereAble = 0
        ' IsNothing is False for any Date value, so this branch runs every time; an omitted
        ' datWhere equals strWhere and turns the filter off, while a real datWhere keeps files
        ' last written on or before that day.
        If Not IsNothing(datWhere) Then
            bolWhereAble = 1        '0 all, 1 range date
            dtEnd = datWhere.Date
            If strWhere = dtEnd Then
                bolWhereAble = 0
            End If
        End If

        '検索対象の拡張子のリスト
        Dim path As String
        Dim fil As String
        Dim strPathFiles() As pinfFile
        ReDim strPathFiles(0)
        ReDim strExtend1(0)

        rTimeSecond = 0


        ' Lower-casing and dot removal put the list in the same form as pinfFile.Extend; bolMoto
        ' marks that a list is in force and stays False when strExtend is empty, so every file
        ' then passes.
        If strExtend <> "" Then
            strExtend = LCase(strExtend)

            bolMoto = True
            '" " , "無ければ拡張子指定なし

            '指定されている拡張子 ,区第り
            strExtend1 = Split(Replace(strExtend, ".", ""), ",")

        End If

        'ファイル存在関数はより
        strmsg = ""
        '------------------------------------------------------------------------------------------
        ' if - 1 then 拡張子の指定なし

        '   strExtend1(nString-1)    : 指定されている
        '------------------------------------------------------------------------------------------
        nDirCnt = -1

        Dim bolOver As Boolean
        bolOver = False
        Dim strPath1 As String = ""
        ' Top-level setup only: nested calls skip it, so they neither wipe the accumulator they
        ' were given nor clear a stop request.
        If Not bolSaiki Then
            ReDim rInfFiles(0)
            dtStart = Now
            pStopFileSerch = False
            System.Windows.Forms.Application.DoEvents()
        End If

        Try
            '----------------
            Dim pathFiles() As String
            ' Files of this folder only; subfolders are handled below. If GetFiles throws, such as
            ' on access denied, this folder's own files are skipped but the subfolder pass still
            ' runs.
            pathFiles = System.IO.Directory.GetFiles(strPath)

            For i = 0 To UBound(pathFiles)
                strPath1 = pathFiles(i).ToString

                ' Records that pGetFileInfo could not read come back failed and are dropped.
                filInfo = pGetFileInfo(strPath1, bolWaitMode)

                If filInfo.retCode = basComm.eRetCode.failed Then
                Else

                    bolExtHit = False

                    If bolMoto = False Then
                        bolExtHit = True
                    Else
                        For j = 0 To UBound(strExtend1)

                            ' Extend is lower case without a dot, and the dots were taken out of
                            ' strExtend, so "jpg,png" and ".jpg,.png" match alike; an entry must
                            ' be written without spaces.
                            If filInfo.Extend = strExtend1(j) Then
                                bolExtHit = True
                                Exit For
                            End If

                        Next
                    End If
                    ' Compares calendar dates only, so a file written late on the limit day still
                    ' passes.
                    If bolExtHit And bolWhereAble = 1 Then
                        If filInfo.DateWrite.Date > dtEnd.Date Then
                            bolExtHit = False
                        End If
                    End If

                    If bolExtHit Then
                        nDirCnt = nDirCnt + 1
                        ' strPathFiles grows by one per hit; its slot 0 exists from the start as
                        ' an empty record, so the first hit, with nDirCnt 0, overwrites it.
                        ReDim Preserve strPathFiles(nDirCnt)
                        strPathFiles(nDirCnt) = filInfo
                        ' Updates the label on hits 0, 10, 20 and so on, without refresh or
                        ' DoEvents, so the new text shows when the UI next repaints.
                        If nDirCnt Mod 10 = 0 Then

                            If mtBolMessage Then
                                lblMessage.Text = "Files : " & strPath1
                            End If
                        End If

                    End If
                End If

                ' Exit Try leaves the file loop; the subfolder pass still starts, and its first
                ' nested call returns at once on the flag, after which the per-folder check jumps
                ' to Done.
                If pStopFileSerch Then Exit Try
            Next

        Catch ex As Exception
        End Try

        If bolSubFolder Then
            Try
                Dim pathSubFolder() As String
                pathSubFolder = System.IO.Directory.GetDirectories(strPath)

                For Each subfolderpath As String In pathSubFolder
                    ' Entries from GetDirectories normally carry the Directory attribute and are
                    ' searched by a recursive call; the Else branch lists such an entry's files
                    ' one level deep with the same filters and no recursion.
                    If (System.IO.File.GetAttributes(subfolderpath) And System.IO.FileAttributes.Directory) =
                System.IO.FileAttributes.Directory Then
                        ' The nested call appends to this level's strPathFiles, starting at index
                        ' 0 when slot 0 has an empty Name and after UBound otherwise. Example: two
                        ' hits here at 0 and 1, the subfolder adds three at 2 to 4, and nDirCnt
                        ' becomes 4.
                        mRetVal = pGetPath2FileList(subfolderpath,
                                                    strPathFiles, d,
                                                    bolSubFolder, strExtend, True,
                                                    bolWaitMode, lblMessage, datWhere)

                        ' failed from a nested call means its subtree added nothing, so nDirCnt
                        ' keeps its value.
                        If mRetVal = basComm.eRetCode.ok Then
                            nDirCnt = UBound(strPathFiles)
                        End If

                    Else

                        Dim subfoldersetfiles() As String

                        subfoldersetfiles = System.IO.Directory.GetFiles(subfolderpath)

                        For i = 0 To UBound(subfoldersetfiles)

                            strPath1 = subfoldersetfiles(i).ToString

                            filInfo = pGetFileInfo(strPath1, bolWaitMode)
                            If filInfo.retCode = basComm.eRetCode.ok Then
                                bolExtHit = False

                                If bolMoto = False Then
                                    bolExtHit = True
                                Else
                                    For j = 0 To UBound(strExtend1)
                                        If filInfo.Extend = strExtend1(j) Then
                                            bolExtHit = True
                                            Exit For
                                        End If
                                    Next
                                End If

                                If bolExtHit And bolWhereAble = 1 Then
                                    If filInfo.DateWrite.Date > dtEnd Then
                                        bolExtHit = False
                                    End If
                                End If

                                If bolExtHit Then
                                    nDirCnt = nDirCnt + 1
                                    ReDim Preserve strPathFiles(nDirCnt)
                                    strPathFiles(nDirCnt) = filInfo

                                End If
                            End If

                            '-------------------------------------------------------
                            If pStopFileSerch Then Exit For

                        Next

                    End If

                    ' A stop jumps straight to Done, so the hits collected so far are still copied
                    ' to rInfFiles.
                    If pStopFileSerch Then GoTo Done

                Next

            Catch ex As Exception
            End Try

        End If

' Copies strPathFiles from 0 to nDirCnt into rInfFiles. At the top level rInfFiles was reset, so
' copying starts at 0; in a nested call it appends to the parent's array by the same empty-slot-0
' rule. With no hits rInfFiles is left as it was, for a top-level call one empty record.
Done:
        '-------------------------'即抜け
        If nDirCnt >= 0 Then

            If bolSaiki = False Then
                nMoto_file = -1
            Else
                Try
                    If rInfFiles(0).Name = "" Then
                        nMoto_file = -1
                    Else
                        nMoto_file = UBound(rInfFiles)
                    End If
                Catch ex As Exception

                End Try

            End If

            For i = 0 To nDirCnt

                nMoto_file = nMoto_file + 1
                ReDim Preserve rInfFiles(nMoto_file)
                rInfFiles(nMoto_file) = strPathFiles(i)

            Next
        End If

        If bolSaiki = False Then
            dtEnd = Now
            rTimeSecond = DateDiff(DateInterval.Second, dtStart, dtEnd)
        End If

        ' Nested calls report only whether their subtree found anything; the top level also
        ' returns failed after a stop, even though rInfFiles then holds the partial results.
        If bolSaiki Then
            If nDirCnt >= 0 Then
                retC = basComm.eRetCode.ok
            Else
                retC = basComm.eRetCode.failed
            End If
        Else
            If pStopFileSerch Then
                retC = basComm.eRetCode.failed
            Else
                If nDirCnt >= 0 Then
                    retC = basComm.eRetCode.ok
                Else
                    retC = basComm.eRetCode.failed
                End If

            End If
        End If
        pGetPath2FileList = retC

    End Function

    ''' <summary>
    ''' Same recursive scheme as pGetPath2FileList, but files are chosen by the wildcard
    ''' strMatchFile given to Directory.GetFiles, such as *.log or report*, instead of an extension
    ''' list, with the same optional last-write date limit. Accumulator, stop flag, timing and
    ''' return rules are identical; the label is updated only on entering each folder.
    ''' </summary>
    Public Function pGetPath2MatchFileList(strPath As String,
                                    ByRef rInfFiles() As pinfFile,
                                           ByRef rTimeSecond As Double,
                                           Optional bolSubFolder As Boolean = False,
                                           Optional strMatchFile As String = "",
                                           Optional bolSaiki As Boolean = False,
                                           Optional bolWaitMode As Boolean = True,
                                           Optional lblMessage As Object = Nothing,
                                           Optional datWhere As Date = Nothing) As basComm.eRetCode

        '   filenameのチェック数を返す

        '   'rInfFiles'           : ファイル数
        '   'strPath'      : ファイル名
        '   'bolSubFolder'       : サブフォルダーの検索を行うかどうか
        '   'bolSaiki'           : 既存のファイルリストの検索配列に
        '   '                    : その後のファイル情報を追加するかどうか
        '   'rTimeSecond'        : 経過時間 Security単位
        '   returnCode   : １件でもの検索をエラーとする

        '基本設定
        Dim filInfo As pinfFile
        Dim strPathFile As String = ""
        Dim i As Integer
        Dim retC As basComm.eRetCode
        Dim bolWhere As Boolean
        Dim bolWhereAble As Integer     'all date or specific date search


        '共通
        Dim dirIndex As Integer
        Dim nDirCnt As Integer
        Dim bolHit As Boolean
        Dim f As Integer
        Dim strPath2() As String

        Dim nPaths As Integer
        Dim nFiles As Integer
        Dim nMoto_file As Integer
        Dim nMoto_Path As Integer
        Dim dtStart As Date
        Dim dtEnd As Date
        Dim d As Double
        Dim strWhere As Date
        Dim bolWherend As Boolean

        dtStart = Now
        strWhere = CDate("00:00:00")
        'File情報
        bolWherend = False
        If pStopFileSerch Then
            Return basComm.eRetCode.failed
        End If

        '------------------------------------------------
        If Not IsNothing(lblMessage) Then
            lblMessage.Text = "Serch : " & strPath
            lblMessage.refresh
            System.Windows.Forms.Application.DoEvents()
        End If

        bolWhereAble = 0
        ' As in pGetPath2FileList, an omitted datWhere equals strWhere and leaves the date filter
        ' off.
        If Not IsNothing(datWhere) Then
            bolWhereAble = 1        '0 all, 1 range date
            dtEnd = datWhere.Date
            If strWhere = dtEnd Then
                bolWhereAble = 0
            End If
        End If

        Dim path As String
        Dim fil As String
        Dim files As String()

        Dim strPathFiles() As pinfFile
        ReDim strPathFiles(0)

        rTimeSecond = 0

        '------------------------------------------------------------------------------------------
        nDirCnt = -1

        Dim bolOver As Boolean
        bolOver = False
        Dim strPath1 As String = ""
        If Not bolSaiki Then
            ReDim rInfFiles(0)
            dtStart = Now
            pStopFileSerch = False
            System.Windows.Forms.Application.DoEvents()
        End If

        Try
            '----------------
            Dim pathFiles() As String
            ' The wildcard is matched by Directory.GetFiles under its own pattern rules; a pattern
            ' it rejects throws and skips this folder's files.
            pathFiles = System.IO.Directory.GetFiles(strPath, strMatchFile)

            For i = 0 To UBound(pathFiles)
                strPath1 = pathFiles(i).ToString

                filInfo = pGetFileInfo(strPath1, bolWaitMode)


                bolHit = False
                ' Every match that pGetFileInfo can read is a hit unless the date test below
                ' rejects it.
                If filInfo.retCode = basComm.eRetCode.ok Then

                    bolHit = True
                End If

                '日付チェック
                If bolHit And bolWhereAble = 1 Then
                    If filInfo.DateWrite.Date > dtEnd.Date Then
                        bolHit = False
                    End If
                End If

                If bolHit Then
                    nDirCnt = nDirCnt + 1
                    ReDim Preserve strPathFiles(nDirCnt)
                    strPathFiles(nDirCnt) = filInfo
                End If

                If pStopFileSerch Then
                    Exit Try
                End If
            Next

        Catch ex As Exception
        End Try

        If bolSubFolder Then
            Try
                Dim pathSubFolder() As String
                pathSubFolder = System.IO.Directory.GetDirectories(strPath)

                For Each subfolderpath As String In pathSubFolder
                    If (System.IO.File.GetAttributes(subfolderpath) And System.IO.FileAttributes.Directory) =
System.IO.FileAttributes.Directory Then
                        ' Nested call with bolSaiki True appends into strPathFiles exactly as in
                        ' pGetPath2FileList.
                        mRetVal = pGetPath2MatchFileList(subfolderpath,
                                                    strPathFiles, d,
                                                    bolSubFolder, strMatchFile, True,
                                                    bolWaitMode, lblMessage, datWhere)

                        If mRetVal = basComm.eRetCode.ok Then
                            nDirCnt = UBound(strPathFiles)
                        End If

                    Else

                        Dim subfoldersetfiles() As String

                        subfoldersetfiles = System.IO.Directory.GetFiles(subfolderpath, strMatchFile)

                        For i = 0 To UBound(subfoldersetfiles)

                            strPath1 = subfoldersetfiles(i).ToString

                            filInfo = pGetFileInfo(strPath1, bolWaitMode)
                            If filInfo.retCode = basComm.eRetCode.ok Then
                                bolHit = True

                                If bolHit And bolWhereAble = 1 Then
                                    If filInfo.DateWrite.Date > dtEnd Then
                                        bolHit = False
                                    End If
                                End If

                                If bolHit Then
                                    nDirCnt = nDirCnt + 1
                                    ReDim Preserve strPathFiles(nDirCnt)
                                    strPathFiles(nDirCnt) = filInfo

                                End If
                            End If

                            '-------------------------------------------------------
                            If pStopFileSerch Then Exit For

                        Next

                    End If


                    If pStopFileSerch Then GoTo Done

                Next

            Catch ex As Exception
            End Try

        End If

' Copy-out and result rules match the Done block of pGetPath2FileList.
Done:
        '-------------------------'即抜け
        If nDirCnt >= 0 Then

            If bolSaiki = False Then
                nMoto_file = -1
            Else
                Try
                    If rInfFiles(0).Name = "" Then
                        nMoto_file = -1
                    Else
                        nMoto_file = UBound(rInfFiles)
                    End If
                Catch ex As Exception

                End Try

            End If

            For i = 0 To nDirCnt

                nMoto_file = nMoto_file + 1
                ReDim Preserve rInfFiles(nMoto_file)
                rInfFiles(nMoto_file) = strPathFiles(i)

            Next
        End If

        If bolSaiki = False Then
            dtEnd = Now
            rTimeSecond = DateDiff(DateInterval.Second, dtStart, dtEnd)
        End If

        If bolSaiki Then
            If nDirCnt >= 0 Then
                retC = basComm.eRetCode.ok
            Else
                retC = basComm.eRetCode.failed
            End If
        Else
            If pStopFileSerch Then
                retC = basComm.eRetCode.failed
            Else
                If nDirCnt >= 0 Then
                    retC = basComm.eRetCode.ok
                Else
                    retC = basComm.eRetCode.failed
                End If

            End If
        End If

        pGetPath2MatchFileList = retC
    End Function
    ''' <summary>
    ''' Lists folder paths under strPathRoot into rPath, depth-first when bolGetSubPath is True: a
    ''' root holding A and B, with A holding A1, gives A, A1, B. Pass bolMoto False on the first
    ''' call to reset rPath; recursive calls pass True and append after UBound(rPath).
    ''' </summary>
    Public Function pGetPath2PathList(strPathRoot As String,
                                        ByRef rPath As String(),
                                      bolMoto As Boolean, Optional bolGetSubPath As Boolean = False) As basComm.eRetCode
        'フォルダーのリストを返す

        '   bolMoto             : 初めの呼び出しは、false
        Dim retC As basComm.eRetCode
        retC = basComm.eRetCode.ok

        Dim strPathFiles As String
        Dim i As Integer
        Dim m As Integer

        Dim strPath2() As String
        strPathFiles = ""
        m = -1
        i = 0
        If bolMoto = False Then
            ' ReDim to one empty slot with m at -1, so the first folder overwrites slot 0; with no
            ' subfolders rPath stays that single empty entry and the result is failed.
            ReDim rPath(0)
            m = -1
        Else
            m = UBound(rPath)
        End If

        Try

            Dim setfiles As String()

            setfiles = System.IO.Directory.GetDirectories(strPathRoot)

            For i = 0 To UBound(setfiles)

                m = m + 1
                ReDim Preserve rPath(m)
                rPath(m) = setfiles(i)

                If bolGetSubPath Then
                    ' The nested call appends its subtree's folders, so m is re-read from UBound
                    ' to continue after them; its return value is not used.
                    pGetPath2PathList(setfiles(i), rPath, True, True)
                    m = UBound(rPath)
                End If
            Next

        Catch ex As Exception

        End Try

        ' Only the first call can fail, and only when nothing was found; nested calls return ok,
        ' and an access error ends a listing with whatever was collected.
        If bolMoto = False Then
            If m = -1 Then
                retC = basComm.eRetCode.failed
            End If
        End If

        pGetPath2PathList = retC

    End Function


    ''' <summary>
    ''' Reads one INI value from the file named after the executable's base name, in a folder of
    ''' that name under basComm.pPath2GalratecAppSettingDataRoute. strDefault, 255 spaces, is the
    ''' receive buffer and the empty strReturnedString is the default handed to the API, so a
    ''' missing key or file gives an empty string.
    ''' </summary>
    Public Function pAPIGetIni(strSectionName As String, strKeyName As String) As String

        Dim strDefault As String = Space(255)
        Dim strReturnedString As String = ""
        Dim nSize As Integer = 0

        ' Whichever of pAPIGetIni and pAPISaveIni runs first fixes the path for both and creates
        ' its folder; pCreatePath drops errors, so a missing folder shows up only as a failed read
        ' or write.
        If miniFileName = "" Then
            Dim strPath As String
            Dim stinstanceName As String
            strPath = basComm.pPath2GalratecAppSettingDataRoute & "\" & pGetApp2RouteExecuteName()
            stinstanceName = pGetApp2RouteExecuteName() & ".ini"
            pCreatePath(strPath)
            miniFileName = strPath & "\" & stinstanceName
        End If

        'セクションとキーを指定してINIファイルから値を取得する
        nSize = GetPrivateProfileString(strSectionName, strKeyName,
                                strReturnedString, strDefault, Len(strDefault), miniFileName)

        'NULL以降削除
        If strDefault <> "" Then
            ' The API writes the value and a null character into the buffer; everything from the
            ' first Chr(0) on is cut, including the leftover spaces. Example: value abc leaves
            ' abc, Chr(0) and 251 spaces, trimmed to abc.
            strDefault = Left$(strDefault, InStr(strDefault, Chr(0)) - 1)
        End If

        pAPIGetIni = strDefault

    End Function


    ''' <summary>
    ''' Writes strData under the section and key of the shared INI file; the API creates the file,
    ''' section or key when missing and replaces an existing value.
    ''' </summary>
    Public Function pAPISaveIni(strSectionName As String, strKeyName As String,
                                strData As String) As basComm.eRetCode

        Dim intRet As Integer = 0

        ' Same lazy path setup as pAPIGetIni; whichever runs first sets miniFileName for both.
        If miniFileName = "" Then
            Dim strPath As String
            Dim stinstanceName As String
            strPath = basComm.pPath2GalratecAppSettingDataRoute & "\" & pGetApp2RouteExecuteName()
            stinstanceName = pGetApp2RouteExecuteName() & ".ini"
            pCreatePath(strPath)
            miniFileName = strPath & "\" & stinstanceName
        End If

        'セクションとキーを指定してINIファイルに値を書き込む
        intRet = WritePrivateProfileString(strSectionName, strKeyName, strData, miniFileName)
        ' The API returns 0 when the file could not be written.
        pAPISaveIni = If(intRet = 0, basComm.eRetCode.failed, basComm.eRetCode.ok)

    End Function

    '#15. File &Dir操作 (File Controll)
    Public Function pFileCopy(strfileFrom As String, strFileTo As String) As basComm.eRetCode

        ' Copies without overwriting: an existing target gives failed before File.Copy runs, and
        ' any copy error, such as a missing source or target folder, also gives failed.
        Const Fun As String = "pFileCopy"
        Dim Retc    As basComm.eRetCode
        Dim bolExist    As Boolean

        Try
            pRetVal = pChk_File(strFileTo)
            If (pRetVal = basComm.eRetCode.ok) Then  'ok ファイルが存在します
                Return basComm.eRetCode.failed
            End If
            System.IO.File.Copy(strfileFrom, strFileTo)
            Retc = basComm.eRetCode.ok
        Catch ex As Exception
            Retc = basComm.eRetCode.failed
        End Try

TheExit:
        pFileCopy = Retc

        Exit Function

    End Function

    ''' <summary>
    ''' Replaces the target: an existing strFileTo is deleted first, then File.Copy runs without
    ''' overwrite. If that delete fails, the copy finds the target still present and the result is
    ''' failed.
    ''' </summary>
    Public Function pFileDeleteCopy(strfileFrom As String, strFileTo As String) As basComm.eRetCode

        Const Fun As String = "pFileDeleteCopy"
        Dim Retc As basComm.eRetCode

        pRetVal = pChk_File(strFileTo)

        If (pRetVal = basComm.eRetCode.ok) Then  'ok ファイルが存在します
            pRetVal = pFileDelete(strFileTo)
        End If

        Try
            System.IO.File.Copy(strfileFrom, strFileTo)
            Retc = basComm.eRetCode.ok
        Catch ex As Exception
            Retc = basComm.eRetCode.failed
        End Try

        pFileDeleteCopy = Retc

    End Function

    ''' <summary>
    ''' Deletes only after pChk_File confirms the file; a missing file returns failed without a
    ''' delete attempt, whereas pFileDelete alone would report ok.
    ''' </summary>
    Public Function pFileChkDelete(strFile As String, Optional ByRef rErrMsg As String = "") As basComm.eRetCode

        Const Fun As String = "pFileChkDelete"
        Dim Retc As basComm.eRetCode
        Retc = basComm.eRetCode.failed
        Retc = pChk_File(strFile)
        If (Retc <> basComm.eRetCode.failed) Then
            Retc = pFileDelete(strFile, rErrMsg)
        End If

        pFileChkDelete = Retc

    End Function

    ''' <summary>
    ''' File.Delete does not throw for a missing file, so a nonexistent path returns ok; a locked,
    ''' read-only or denied file returns failed with the exception text in rErrMsg.
    ''' </summary>
    Public Function pFileDelete(strfile As String, Optional ByRef rErrMsg As String = "") As basComm.eRetCode

        '   戻り値
        Dim Retc As basComm.eRetCode

        '       strFile : フルパス フォルダー名+ファイル名

        Try

            System.IO.File.Delete(strfile)
            Retc = basComm.eRetCode.ok
        Catch ex As Exception
            rErrMsg = ex.Message
            Retc = basComm.eRetCode.failed

        End Try

        pFileDelete = Retc

    End Function

    ''' <summary>
    ''' Sends the file to the Recycle Bin through My.Computer.FileSystem with AllDialogs, so the
    ''' user sees the shell's confirmation and progress dialogs; cancelling raises an exception and
    ''' gives failed, as does a missing file.
    ''' </summary>
    Public Function pFileDeleteDustBox(strfile As String) As basComm.eRetCode

        '戻り値
        Dim Retc As basComm.eRetCode

        Try

            My.Computer.FileSystem.DeleteFile(strfile, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            Retc = basComm.eRetCode.ok
        Catch ex As Exception
            Retc = basComm.eRetCode.failed
        End Try

        pFileDeleteDustBox = Retc

    End Function

    ''' <summary>
    ''' Deletes the files directly inside strPath and leaves subfolders and their contents alone. A
    ''' file that cannot be deleted is skipped and the loop goes on, but the result becomes failed.
    ''' </summary>
    Public Function pFolderFileDelete(strPath As String) As basComm.eRetCode

        '閾値 2000 file 150.ms
        'fileをすべて削除します

        Dim Retc As basComm.eRetCode
        Retc = basComm.eRetCode.ok

        Dim cnt1 As Integer
        Dim Retc1 As Boolean
        Dim str() As String = System.IO.Directory.GetFiles(strPath)
        Dim oneFileFullName As String
        For cnt1 = 0 To (str.Length - 1)
            oneFileFullName = str(cnt1)
            Try
                System.IO.File.Delete(oneFileFullName)
            Catch ex As Exception
                '継続
                Retc = basComm.eRetCode.failed
            End Try
        Next

        pFolderFileDelete = Retc

    End Function

    ''' <summary>
    ''' Moves without overwriting: failed when strFileTo already exists or when File.Move throws, as
    ''' for a missing source.
    ''' </summary>
    Public Function pFileMove(strfileFrom As String, strFileTo As String) As basComm.eRetCode

        Const Fun As String = "pFileMove"

        '   戻り値
        Dim Retc    As basComm.eRetCode

        Try
            pRetVal = pChk_File(strFileTo)
            If (pRetVal = basComm.eRetCode.ok) Then  'ok ファイルが存在します
                Return basComm.eRetCode.failed
            End If
            System.IO.File.Move(strfileFrom, strFileTo)
            Retc = basComm.eRetCode.ok
        Catch ex As Exception
            Retc = basComm.eRetCode.failed
        End Try

TheExit:

        pFileMove = Retc

    End Function

    ''' <summary>
    ''' Deletes the folder with everything below it, since the recursive flag is True; failed when
    ''' it is missing, locked or denied.
    ''' </summary>
    Public Function pFolderDelete(strFolder As String) As basComm.eRetCode

        Try
            System.IO.Directory.Delete(strFolder, True)
            Return basComm.eRetCode.ok
        Catch ex As Exception
            Return basComm.eRetCode.failed
        End Try

    End Function

    ''' <summary>
    ''' Applies the creation, write and access times from pinfF, skipping any field still at the
    ''' default Date, so a partly filled record changes only the times it carries. The setters run
    ''' in that order; if one throws, the earlier ones stay applied and the result is failed.
    ''' </summary>
    Public Function pSetFile2FileDateTimeInfo(strFileFull As String, pinfF As pinfFile) As basComm.eRetCode

        Dim dteZero    As Date = Nothing

        Try


            If pinfF.DateCreate <> dteZero Then
                System.IO.File.SetCreationTime(strFileFull, pinfF.DateCreate)
            End If

            If pinfF.DateWrite <> dteZero Then
                System.IO.File.SetLastWriteTime(strFileFull, pinfF.DateWrite)
            End If

            If pinfF.DateAccess <> dteZero Then
                System.IO.File.SetLastAccessTime(strFileFull, pinfF.DateAccess)
            End If

            pSetFile2FileDateTimeInfo = basComm.eRetCode.ok
        Catch ex As Exception
            pSetFile2FileDateTimeInfo = basComm.eRetCode.failed
        End Try


    End Function

    ''' <summary>
    ''' Returns root names of fixed drives such as C:\ and D:\. The array is seeded with C so it is
    ''' never empty; the first fixed drive found overwrites that seed because i starts at -1, so C
    ''' survives only when no fixed drive is added.
    ''' </summary>
    Public Function pGetHDDDriveList() As String()

        Dim drives As IO.DriveInfo() = IO.DriveInfo.GetDrives()
        Dim drive As IO.DriveInfo
        Dim di As IO.DirectoryInfo
        Dim di0 As String
        Dim di2 As String()
        Dim okDi As String
        Dim totalBites As Int64
        Dim i As Integer


        okDi = ""
        totalBites = 0
        di2 = Nothing
        i = -1

        ReDim di2(0)
        di2(0) = "C"

        Try

            For Each drive In drives

                ' pDriveExists checks the drive's letter against Directory.GetLogicalDrives before
                ' the type is looked at.
                okDi = Mid(drive.Name, 1, 1)
                pRetVal = pDriveExists(okDi)
                If pRetVal = basComm.eRetCode.failed Then
                    Continue For
                End If

                Select Case drive.DriveType
                    Case IO.DriveType.Unknown

                    Case IO.DriveType.CDRom

                    Case IO.DriveType.Fixed

                        Try

                            ' Reading TotalSize throws for a drive that is not ready; the index
                            ' moves only after this read, so such a drive is left out.
                            totalBites = drive.TotalSize

                            i = i + 1
                            ReDim Preserve di2(i)
                            di2(i) = drive.Name

                        Catch ex As Exception

                        End Try

                    Case IO.DriveType.Network

                    Case IO.DriveType.NoRootDirectory

                    Case IO.DriveType.Ram

                End Select
            Next

        Catch ex As Exception

        End Try

        pGetHDDDriveList = di2

    End Function

    ''' <summary>
    ''' Case-insensitive drive-letter lookup in Directory.GetLogicalDrives: d matches D:\. strDrive
    ''' must be a single letter, because it is compared with one character per drive, so D: or D:\
    ''' never matches.
    ''' </summary>
    Public Function pDriveExists(strDrive As String) As basComm.eRetCode

        Dim drives() As String

        drives = Directory.GetLogicalDrives()
        Dim i As Integer
        Dim retVal As basComm.eRetCode
        Dim retValDr As basComm.eRetCode = basComm.eRetCode.failed

        i = 0
        strDrive = UCase(strDrive)
        For i = 0 To UBound(drives)

            If strDrive = UCase(Mid(drives(i), 1, 1)) Then

                retValDr = basComm.eRetCode.ok
                Exit For

            End If

        Next

        retVal = retValDr
        pDriveExists = retVal

    End Function

    ''' <summary>
    ''' Sets creation, last-write and last-access time to the same datDate in that order; a failure
    ''' on any of them gives failed while the earlier ones stay set.
    ''' </summary>
    Public Function pSetFileDateTime(strFileFull As String, datDate As Date) As basComm.eRetCode

        Try
            System.IO.File.SetCreationTime(strFileFull, datDate)
            System.IO.File.SetLastWriteTime(strFileFull, datDate)
            System.IO.File.SetLastAccessTime(strFileFull, datDate)
            pSetFileDateTime = basComm.eRetCode.ok
        Catch ex As Exception
            pSetFileDateTime = basComm.eRetCode.failed
        End Try

    End Function

    ''' <summary>
    ''' Writes strText plus a line break to strFileFull in Shift-JIS, first creating the parent
    ''' folder found by pGetFilePathName2PathName. With bolAppend False an existing file is deleted
    ''' beforehand and failed is returned if it is still there; with True the text goes to the end
    ''' of the file.
    ''' </summary>
    Public Function pSaveFileText(strFileFull As String, strText As String, bolAppend As Boolean) As basComm.eRetCode

        '       strFileFull  : file 名                               INPUT()
        '       strTEXT  : 変換する文字列                            INPUT()
        Dim errDescription As String = ""
        Dim strPath As String = ""
        Dim cntStart As Integer = 0
        Dim pStartTime As Double = 0
        Dim strwk As String = ""

        strPath = pGetFilePathName2PathName(strFileFull)
        pCreatePath(strPath)

        '既存の場合は、削除する
        If Not bolAppend Then
            If File.Exists(strFileFull) Then
                File.Delete(strFileFull)
                If File.Exists(strFileFull) Then Return basComm.eRetCode.failed

            End If
        End If

        ' StreamWriter creates the file when missing; it is built outside the Try, so an error
        ' opening it, such as a locked file, reaches the caller as an exception rather than a
        ' failed result.
        Dim br As New StreamWriter(strFileFull, bolAppend, System.Text.Encoding.GetEncoding("Shift-JIS"))
        'ファイルが存在しないときは、ファイルを新規に作成します。

        Try
            br.WriteLine(strText)
            br.Close()
        Catch ex As MissingMethodException
            errDescription = ex.Message

        Catch ex As Exception
            errDescription = ex.Message

        End Try

        ' Write errors are shown in a message box and returned as failed, after the file is closed.
        If errDescription <> "" Then
            Try
                br.Close()
            Catch ex As Exception
            End Try
            errDescription = "保存に失敗しました." & vbCrLf & errDescription
            MsgBox(errDescription, MsgBoxStyle.Critical, "確認")
            Return basComm.eRetCode.failed
        End If

        Return basComm.eRetCode.ok

    End Function


    ''' <summary>
    ''' Folder of Assembly.Location through pGetFilePathName2PathName, so C:\Apps\App.exe gives
    ''' C:\Apps; empty if reading Location throws.
    ''' </summary>
    Public Function pGetExePath() As String

        Dim strPath As String = ""
        Try
            strPath = pGetFilePathName2PathName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Catch ex As Exception
        End Try

        pGetExePath = strPath

    End Function


End Module
