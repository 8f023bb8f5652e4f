' Shared helper routines: lenient conversions that turn Nothing, empty or unconvertible input into
' "", 0 or False; 1-based and Shift_JIS byte-based string slicing and padding; completion and
' checking of date digit strings; SQL literal building; mail sending; starting processes, shutdown
' and reboot; and text-encoding detection. Most routines stand alone, but many pass their input
' through IsNull, pIn2String or pIn2Number first, so changing how those three treat blanks changes
' the behaviour of many others. Results are reported as eRetCode, and pInDateNum2Date also
' overwrites the module-wide pRetVal. A reboot depends on pAdjustToken running before
' ExitWindowsEx, which is the order pOSReboot uses.
Imports System.Threading
Imports System.ServiceProcess
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

Module basComm

#Region "定数"

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Module-wide status slot; pInDateNum2Date writes the result of pChkDateYMDNum here, so any
    ''' caller reading it sees the last value written by whoever ran last.
    ''' </summary>
    Public pRetVal As eRetCode
    Public pRetMsgBox As MsgBoxResult = MsgBoxResult.No 'メッセージボックスに対して押されたボタンを保持する　'02/10/01
    ''' <summary>
    ''' Both path fields are computed by calling the path functions once, when the module's fields
    ''' are first initialized, and are not refreshed afterwards.
    ''' </summary>
    Public pPath2GalratecAppSettingDataRoute As String = pGetPath2GalratecAppSettingExeRoute()
    Public pPath2GalratecComm As String = pGetPath2Galratec() & "\aldafenComm" 'set時に下位ディレクトリnasuCommをみにいくのででかけあとのパスを作成
    '文字コード
    Public pENCOD_S_SJIS As String = "shift_jis"
    Public pENCOD_EUC As String = "euc-jp"
    Public pENCOD_UTF7 As String = "utf-7"
    Public pENCOD_UTF8 As String = "utf-8"
    Public pENCOD_UTF16 As String = "utf-16"

    ''' <summary>
    ''' Selects the full or the shortened text returned by pGetOSVersionEX.
    ''' </summary>
    Public Enum eOsVerReturn
        rNormal = 0
        rShout = 1
    End Enum
    ''' <summary>
    ''' ok is 0 and failed is -1, so a function that builds -1 or 0 in an Integer, as pIpNum does,
    ''' and returns it as eRetCode lands exactly on these members.
    ''' </summary>
    Public Enum eRetCode
        ok = 0
        failed = -1
        other = 2
    End Enum
    Public Enum eGetSave
        eGet = -1
        eSave = 0
    End Enum
#End Region

#Region "API"
    ''' <summary>
    ''' Win32 token and privilege calls used only by pAdjustToken to enable the shutdown privilege
    ''' before a reboot.
    ''' </summary>
    Private Declare Function GetCurrentProcess Lib "kernel32.dll" () As IntPtr
    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hHandle As IntPtr) As Boolean
    Private Declare Auto Function LookupPrivilegeValue Lib "advapi32.dll" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As Long) As Boolean
    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Boolean
    ''' <summary>
    ''' Public so that pOSReboot, and other callers, can log off, shut down or reboot once
    ''' pAdjustToken has enabled the privilege.
    ''' </summary>
    Public Declare Function ExitWindowsEx Lib "user32.dll" (ByVal uFlags As ExitWindows, ByVal dwReason As Int32) As Boolean
    '特権付与愛称用構造体
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)>
    Private Structure TOKEN_PRIVILEGES
        ''' <summary>
        ''' Packed sequential layout with room for exactly one privilege entry: the count, the
        ''' 64-bit LUID that LookupPrivilegeValue fills, then the attribute flags, so PrivilegeCount
        ''' must stay 1.
        ''' </summary>
        Public PrivilegeCount As Integer
        Public Luid As Long
        Public Attributes As Integer
    End Structure


    ''' <summary>
    ''' Flag values that can be combined with Or; for example EWX_REBOOT Or EWX_FORCE gives &amp;H6.
    ''' </summary>
    Public Enum ExitWindows As Integer
        EWX_LOGOFF = &H0
        EWX_SHUTDOWN = &H1
        EWX_REBOOT = &H2
        EWX_POWEROFF = &H8
        EWX_RESTARTAPPS = &H40
        EWX_FORCE = &H4
        EWX_FORCEIFHUNG = &H10
    End Enum
    '------------------------------------------------------------------
    '外部プロセス
    '------------------------------------------------------------------
    Private Declare Sub Sleep Lib "kernel32.dll" (dwMilliseconds As Integer)
    Private Declare Function MoveWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
    ''' <summary>
    ''' Window placement for pProcessWait: nothing is moved unless bolSet is True, and w and h are
    ''' passed to MoveWindow as width and height after x and y.
    ''' </summary>
    Structure pinfExecutePos
        Dim x As Integer
        Dim y As Integer
        Dim h As Integer
        Dim w As Integer
        Dim bolSet As Boolean
    End Structure
    'メール送信情報
    Public Structure pinfMail
        ''' <summary>
        ''' pSendMail reads Smtp, Mailfrom, Mailto, Subject, Body, SMTPUser, SMTPPass, bolSMTPSSL,
        ''' intTimeOut and SMTPPort, and writes ErrMsg when sending fails; a blank user, zero
        ''' timeout or zero port leaves the SmtpClient default for that setting.
        ''' </summary>
        Dim Smtp As String
        Dim Mailfrom As String
        Dim Mailto As String
        Dim Subject As String
        Dim Body As String
        Dim File As String
        Dim ErrMsg As String
        Dim bolInfErr As Boolean
        Dim bolSendAll As Boolean
        Dim tempFileSMTPSetting As String
        Dim tempFileMailList As String
        Dim SMTPUser As String
        Dim SMTPPass As String
        Dim bolSMTPSSL As Boolean
        Dim intTimeOut As Integer
        ''' <summary>
        ''' Held as Long but assigned to the Integer SmtpClient.Port, so the value must fit the
        ''' Integer range.
        ''' </summary>
        Dim SMTPPort As Long
    End Structure
#End Region

#Region "メソッド"
    'シャットダウン特権の付与
    Public Sub pAdjustToken()
        ' Enables the shutdown privilege on the current process token so that ExitWindowsEx may
        ' reboot; on platforms outside the NT family the sub returns without doing anything.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Exit Sub
        End If
        'プロセストークンの取得
        Dim hToken As IntPtr
        ' The token is opened with the access mask the privilege change below needs, and hToken is
        ' closed once that change has been made.
        OpenProcessToken(GetCurrentProcess, &H20 Or &H8, hToken)
        '特権を変更する
        Dim tp As New TOKEN_PRIVILEGES()
        ' One entry, marked enabled by the attribute flag; its LUID is looked up by privilege name
        ' on the next line but one.
        tp.Attributes = &H2
        tp.PrivilegeCount = 1
        LookupPrivilegeValue(Nothing, "SeShutdownPrivilege", tp.Luid)
        ' BufferLength 0 with null PreviousState asks for no copy of the old state; the Boolean
        ' results of these calls are not examined, so the sub returns normally whether or not the
        ' privilege was granted.
        AdjustTokenPrivileges(hToken, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
        CloseHandle(hToken)
    End Sub

    '-Left 左側から指定文字数を切り出し -----------------------
    Public Function pLeft(stTarget As String, iLength As Integer) As String
        ' Returns the whole string when iLength is longer than it, so pLeft("abc", 5) is "abc"; a
        ' negative iLength makes Substring throw.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    '-Mid 指定位置から後の文字列を切り出し -------------------
    Public Function pMid(stTarget As String, iStart As Integer) As String
        ' iStart is 1-based as in VB Mid: pMid("abcde", 2) is "bcde", and a start past the end,
        ' such as pMid("abc", 4), is "". A start of 0 or less makes Substring throw.
        If iStart <= stTarget.Length Then
            Return stTarget.Substring(iStart - 1)
        Else
            Return String.Empty
        End If
    End Function

    '-Mid 指定位置から指定長さ分の文字列を切り出し
    Public Function pMid(stTarget As String, iStart As Integer, _
        iLength As Integer) As String
        ' A length that runs past the end is cut off rather than raising: pMid("abcde", 2, 10)
        ' checks 2+10-1 = 11 > 5 and returns "bcde".
        If iStart <= stTarget.Length Then
            If (iStart + iLength - 1) <= stTarget.Length Then
                Return stTarget.Substring(iStart - 1, iLength)
            Else
                Return stTarget.Substring(iStart - 1)
            End If
        Else
            Return String.Empty
        End If
    End Function

    '-Right 右側から指定文字数を切り出し -----------------------
    Public Function pRight(stTarget As String, iLength As Integer) As String
        ' pRight("abcde", 2) takes Substring(3) and gives "de"; a length longer than the string
        ' returns it whole.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing, for "", for anything IsNumeric rejects and for a failed CDbl; Exit
    ''' Function leaves the Double result at its default of 0.
    ''' </summary>
    Public Function pcNumeric(varIn As Object) As Double
        Dim NumRet As Double = 0

        If IsNothing(varIn) Then
            Exit Function
        End If
        If varIn.ToString = "" Then Exit Function
        If Not IsNumeric(varIn) Then Exit Function
        Try
            NumRet = CDbl(varIn)
        Catch ex As Exception
            NumRet = 0
        End Try

        pcNumeric = NumRet
    End Function

    ''' <summary>
    ''' With bolSpaceIsTrue left at True, a value that is blank or made only of slashes counts as a
    ''' valid date, which suits optional date fields.
    ''' </summary>
    Public Function pIsDate(varIn As Object, Optional bolSpaceIsTrue As Boolean = True) As Boolean

        Dim strTemp As String
        Dim strDatetemp As String
        Dim bolRetb As Boolean

        strTemp = pIn2String(varIn)
        ' Slashes are removed only to test for emptiness; the IsDate check below still runs on the
        ' trimmed original text.
        strDatetemp = pIn2String(Replace(strTemp, "/", ""))

        bolRetb = False
        If strDatetemp.Length = 0 Then
            If bolSpaceIsTrue Then
                bolRetb = True
            End If
        Else
            If IsDate(strTemp) Then bolRetb = True
        End If

        pIsDate = bolRetb
    End Function

    ''' <summary>
    ''' Unlike pcNumeric, this tests by attempting CDbl, so it accepts whatever CDbl can convert;
    ''' Nothing and "" give False.
    ''' </summary>
    Public Function pIsNumeric(varIn As Object) As Boolean

        Dim bolRet As Boolean = True
        Dim dblVal As Double = 0

        If IsNothing(varIn) Then
            bolRet = False
            Exit Function
        End If

        If varIn.ToString = "" Then
            bolRet = False
        Else
            Try
                dblVal = CDbl(varIn)
            Catch ex As Exception
                bolRet = False
            End Try
        End If

        pIsNumeric = bolRet
    End Function

    ''' <summary>
    ''' Returns ok (0) only for trimmed numeric text from 0 to 255 inclusive and failed (-1)
    ''' otherwise, so "256", "-1" and "" fail while "1.5" passes.
    ''' </summary>
    Public Function pIpNum(strIn As String) As eRetCode
        Dim pRet As Integer = -1

        strIn = Trim(strIn)
        If strIn = "" Then
        ElseIf IsNumeric(strIn) Then
            If CDbl(strIn) > 255 Then
            ElseIf CDbl(strIn) < 0 Then
            Else
                pRet = 0
            End If
        End If
        pIpNum = pRet
    End Function

    ''' <summary>
    ''' Pads on the right to intLen bytes as counted by pLenByte, so a character that takes two
    ''' bytes in the default encoding uses up two columns; text already at or past intLen is never
    ''' cut.
    ''' </summary>
    Public Function pAddRightSpace(strIn As String, intLen As Integer) As String
        Dim i As Integer = 0
        Dim intSpace As Integer = 0
        Dim strRet As String
        Dim SpBuilder As New System.Text.StringBuilder

        SpBuilder.Append(Trim(strIn))

        ' The byte count is taken from strIn as passed, while the builder holds the trimmed text.
        intSpace = intLen - pLenByte(strIn)
        If intSpace > 0 Then
            ' "ab" with intLen 5 gives intSpace 3 and three appended spaces.
            For i = 1 To intSpace
                SpBuilder.Append(" ")
            Next
        End If

        strRet = SpBuilder.ToString
        pAddRightSpace = strRet
    End Function
    ''' <summary>
    ''' Same byte-based padding as pAddRightSpace but prepended, and the input is not trimmed first.
    ''' </summary>
    Public Function pAddLeftSpace(strIn As String, intLen As Integer) As String
        Dim i As Integer = 0
        Dim intSpace As Integer = 0
        Dim strRet As String

        strRet = strIn

        intSpace = intLen - pLenByte(strIn)
        If intSpace > 0 Then
            ' Runs intSpace times, as in pAddRightSpace.
            For i = 1 To intSpace
                strRet = " " & strRet
            Next
        End If

        pAddLeftSpace = strRet.ToString

    End Function

    ''' <summary>
    ''' Blank test used by many helpers here: Nothing is null, any array is not null whatever it
    ''' holds, a string IsDate accepts is not null, and whitespace-only text is null only while
    ''' bolSpaceChk is True, so IsNull("  ", False) is False.
    ''' </summary>
    Public Function IsNull(strIn As Object, Optional bolSpaceChk As Boolean = True) As Boolean
        If IsNothing(strIn) Then
            IsNull = True
            Exit Function
        Else
            If IsArray(strIn) Then
                IsNull = False
                Exit Function
            End If
        End If

        Dim strA As String = strIn.ToString
        Try

            If IsNothing(strA) Then
                IsNull = True
            ElseIf strA Is String.Empty Then '文字列値='""'
                IsNull = True
            ElseIf IsDate(strA) Then
                IsNull = False
            ElseIf strA.Trim = "" And bolSpaceChk = True Then
                IsNull = True
            Else
                IsNull = False
            End If

        Catch ex As Exception
            ' A failure while testing counts as null, so callers treat the value as blank.
            IsNull = True
        End Try
    End Function

    ''' <summary>
    ''' Nothing or a value whose ToString is "" gives ""; otherwise the value is trimmed, or passed
    ''' through Format when strFormat is given, and converted to full-width when bolWide is True.
    ''' pIn2String(" 12 ") is "12", and pIn2String(5, False, "000") is "005".
    ''' </summary>
    Public Function pIn2String(varIn As Object, Optional bolWide As Boolean = False, Optional strFormat As String = "") As String
        Dim strRet As String = ""

        Try
            If IsNothing(varIn) Then
            ElseIf varIn.ToString = "" Then
            Else
                If strFormat = "" Then
                    ' VB Trim takes the Object here through its string conversion.
                    strRet = Trim(varIn)
                    If bolWide Then
                        strRet = StrConv(strRet, VbStrConv.Wide)
                    End If
                Else
                    strRet = Format(varIn, strFormat)
                    If bolWide Then
                        strRet = StrConv(strRet, VbStrConv.Wide)
                    End If
                End If
            End If
        Catch ex As Exception
            ' On a conversion or format error the raw ToString text is returned, untrimmed and
            ' unformatted.
            strRet = varIn.ToString
        End Try

        pIn2String = strRet
    End Function


    ''' <summary>
    ''' Normalizes varIn through pIn2String first, then replaces every occurrence; an empty result
    ''' is returned as "" without searching.
    ''' </summary>
    Public Function pReplaceString(varIn As Object, strReplaceFrom As String, strReplaceTo As String, Optional bolWide As Boolean = False, Optional strFormat As String = "") As String
        Dim strRet As String

        strRet = pIn2String(varIn, bolWide, strFormat)
        If strRet.Length Then
            If InStr(strRet, strReplaceFrom) > 0 Then
                strRet = Replace(strRet, strReplaceFrom, strReplaceTo)
            End If
        End If

        pReplaceString = strRet
    End Function


    ''' <summary>
    ''' Tabs are removed outright rather than replaced: "a" &amp; vbTab &amp; "b" gives "ab".
    ''' </summary>
    Public Function pIn2StringTab2Spacep(varIn As Object, Optional bolWide As Boolean = False, Optional strFormat As String = "") As String
        Dim strRet As String

        strRet = pIn2String(varIn, bolWide, strFormat)
        If InStr(strRet, vbTab) > 0 Then
            strRet = Replace(strRet, vbTab, "")
        End If

        pIn2StringTab2Spacep = strRet
    End Function

    ''' <summary>
    ''' Relies on implicit conversion from Object to Double; Nothing, "" and anything that fails to
    ''' convert give 0.
    ''' </summary>
    Public Function pIn2Number(varIn As Object) As Double
        Dim rtnVal As Double = 0

        If IsNothing(varIn) Then
            Exit Function
        End If
        If varIn.ToString = "" Then Exit Function
        Try
            ' Assignment from Object converts at run time, so text such as "12.5" converts while
            ' non-numeric text throws and is caught.
            rtnVal = varIn
        Catch ex As Exception
            rtnVal = 0
        End Try

        pIn2Number = rtnVal
    End Function

    ''' <summary>
    ''' Zero and unconvertible input both give "", so the caller cannot tell them apart; 12.5 gives
    ''' "12.5".
    ''' </summary>
    Public Function pIn2NumberStringZeroSpace(varIn As Object) As String
        Dim dblRet As Double
        Dim strRet As String

        dblRet = pIn2Number(varIn)
        If dblRet = 0 Then
            strRet = ""
        Else
            strRet = dblRet.ToString
        End If

        pIn2NumberStringZeroSpace = strRet
    End Function

    ''' <summary>
    ''' Same result as pIn2Number.
    ''' </summary>
    Public Function pIn2Numeric(varIn As Object) As Double
        pIn2Numeric = pIn2Number(varIn)
    End Function

    ''' <summary>
    ''' Blank or whitespace-only input, and anything CBool cannot convert, gives False.
    ''' </summary>
    Public Function pIn2boolean(varIn As Object) As Boolean
        If IsNull(varIn, True) Then
            pIn2boolean = False
            Exit Function
        End If
        Try
            pIn2boolean = CBool(varIn)
        Catch ex As Exception
            pIn2boolean = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the file version of the assembly containing this module, not of the calling assembly
    ''' if that differs.
    ''' </summary>
    Public Function pGetAppVersion() As String
        Dim strRet As String

        Dim versionInfo As Diagnostics.FileVersionInfo = Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        strRet = versionInfo.FileVersion

        pGetAppVersion = strRet
    End Function

    '文字列を指定文字列に置き換える
    Public Function pReplaceMoji2Moji(inMoji As String, beforeMoji As String, afterMoji As String, Optional bolRetry As Boolean = False) As String
        Dim Retrytemp As Integer
        Dim beforeMoji_len As Integer
        Dim after_len As Integer
        Dim startStr As String
        Dim instrNextPoint As Integer
        Dim inMojiLen As Integer
        Dim replaseCount As Integer
        Dim ShoulBeZero As Integer
        Dim rStrPoint As Integer
        Dim RetryCheck As Integer
        Retrytemp = 0
        inMojiLen = 0
        beforeMoji_len = 0
        after_len = 0
        rStrPoint = 0
        replaseCount = 0
        ShoulBeZero = 0
        RetryCheck = 0

        ' Each pass rebuilds startStr from scratch; at the end of a pass the result becomes the
        ' next pass's input.
        For RetryCheck = 0 To 1000
            inMojiLen = Len(Trim(inMoji))

            ' A blank beforeMoji is stepped over as one character; otherwise the step is the
            ' trimmed length, while the InStr searches below use beforeMoji untrimmed.
            If IsNull(beforeMoji) Then
                beforeMoji_len = 1
            Else
                beforeMoji_len = Len(Trim(beforeMoji))
            End If
            after_len = Len(Trim(afterMoji))

            '置換元文字列に置換対象がある？
            rStrPoint = InStr(inMoji, beforeMoji)

            '置換対象がある間ループ
            startStr = ""
            If rStrPoint <> 0 Then
                Retrytemp = 1
                ' Retrytemp is the 1-based position just after the previous match, so the text
                ' between matches is copied unchanged before each afterMoji.
                Do
                    '置換対象の存在するポイントを取得
                    rStrPoint = InStr(Retrytemp, inMoji, beforeMoji)
                    If rStrPoint <> 0 Then

                    Else
                        '置き換え対象がなくなったら終了
                        Exit Do
                    End If

                    '文字の置き換え
                    '前の文字列(or先頭から起点まで)+置き換え後の文字
                    startStr = startStr & Mid(inMoji, Retrytemp, rStrPoint - Retrytemp) & afterMoji
                    '置き換え元の文字列の存在場所を検索
                    instrNextPoint = InStr(rStrPoint + beforeMoji_len, inMoji, beforeMoji)

                    ' A non-zero position means another match follows and the loop continues; zero
                    ' means this was the last match, so the remaining tail is appended and the
                    ' loop ends.
                    If instrNextPoint Then
                    Else
                        '置き換え元の文字列がない場合、置き換え元の文字列後文字列をプラスして終了
                        '置き換え元がはじめからない場合、すべてのループをする必要ないため、強制終了
                        If inMojiLen >= Retrytemp + beforeMoji_len Then
                            ' Tracing "a-b-c" with "-" to "+": the loop builds "a+", then "a+b+",
                            ' finds no further "-" after position 4, and appends the tail "c" to
                            ' give "a+b+c".
                            startStr = startStr & Mid(inMoji, rStrPoint + beforeMoji_len)
                        End If
                        replaseCount = replaseCount + 1
                        Exit Do
                    End If

                    ' Skipping the whole match stops a replacement from being matched again in the
                    ' same pass.
                    Retrytemp = rStrPoint + beforeMoji_len
                Loop
                '置き換え対象がなくなった時点で終了
            End If

            ' Only a pass without any match returns the input unchanged; replacing "ab" in "ab" with
            ' "" gives "".
            If startStr = "" And rStrPoint = 0 Then
                startStr = inMoji
                Exit For
            End If
            ' Without bolRetry a single pass is final, even when the replacement creates new
            ' occurrences of beforeMoji.
            If bolRetry Then
            Else
                Exit For
            End If

            ' The retry pass ends as soon as the result no longer contains beforeMoji.
            If InStr(startStr, beforeMoji) > 0 Then
            Else
                Exit For
            End If
            inMoji = startStr
        Next

        pReplaceMoji2Moji = startStr
    End Function

    '文字列が日付でなくとも日付化し受け渡し
    Public Function pIn2YmdString(objIn As Object, Optional strFormat As String = "yyyy/MM/dd", Optional strDefault As String = "") As String
        ' strDefault is returned when the input is blank or Format throws, so a caller can tell
        ' "no date" from a formatted value.
        Dim strRet As String
        strRet = strDefault
        If IsNull(objIn) Then
        Else
            Try
                strRet = Format(objIn, strFormat)
            Catch ex As Exception

            End Try
        End If
        pIn2YmdString = strRet

    End Function

    'DB登録用に文字列を置き換える：Null置き換え='をつける：includeしない＝エラーメッセージ
    Public Function pIn2StrDbNullK(varIn As Object, Optional strDefault As String = "") As String
        ' Builds an SQL literal: the unquoted word null for blank input with no default, the
        ' default in quotes otherwise, or the trimmed value in quotes.
        Dim strDbValue As String = "null"
        Try
            If IsNothing(varIn) Then
                If strDefault = "" Then
                Else
                    strDbValue = "'" & strDefault & "'"
                End If
            Else
                If varIn.ToString = "" Then
                    If strDefault = "" Then
                    Else
                        strDbValue = "'" & strDefault & "'"
                    End If
                Else
                    ' Single quotes inside the value become "." rather than doubled, and the
                    ' literal ends with a space, so "it's" becomes "'it.s' ".
                    strDbValue = Trim(varIn)
                    If InStr(strDbValue, "'") > 0 Then
                        strDbValue = Replace(strDbValue, "'", ".")
                    End If
                    strDbValue = "'" & strDbValue & "' "
                End If
            End If
        Catch ex As Exception
            If strDefault = "" Then
            Else
                strDbValue = "'" & strDefault & "'"
            End If
        End Try
        pIn2StrDbNullK = strDbValue

    End Function

    '数値DBNULL受渡し
    Public Function pIn2NumDbNullK(varIn As Object) As String
        ' Blank input gives the unquoted word null; any other value is returned trimmed and
        ' unquoted, with no check that it is numeric.
        Dim strVal As String = "null"
        Try
            If IsNothing(varIn) Then
            Else
                If varIn.ToString = "" Then
                Else
                    strVal = Trim(varIn.ToString)
                End If
            End If
        Catch ex As Exception

        End Try

        pIn2NumDbNullK = strVal
    End Function


    'ファイル名に使えない文字=true
    Public Function pisNGAscii(objIn As Object) As Boolean

        'ファイル名に使えない文字列
        If IsNull(objIn) Then
            ' Blank input, including whitespace-only text, has no forbidden characters.
            Return False
        End If
        ' Returns True at the first of nine characters found: \ / : * ? " < > |.
        If InStr(objIn.ToString, "\") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, "/") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, ":") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, "*") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, "?") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, """") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, "<") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, ">") > 0 Then
            Return True
        End If
        If InStr(objIn.ToString, "|") > 0 Then
            Return True
        End If
        Return False
    End Function
    'ファイル名につかえない文字=後の置き換え文字
    Function pReplaceNGAscii(objIn As Object, Optional bolWide As Boolean = False, Optional strConvM As String = ".") As String
        ' Replaces the same nine characters pisNGAscii rejects, either with their full-width forms
        ' or with strConvM, so "a/b:c" gives "a.b.c" by default; blank input gives "".
        Dim strRet As String = ""
        If IsNull(objIn) Then
            strRet = ""
        Else
            strRet = objIn.ToString
            If bolWide Then
                ' Full-width forms keep the text readable while removing the ASCII characters file
                ' names reject.
                strRet = Replace(strRet, "\", StrConv("\", VbStrConv.Wide))
                strRet = Replace(strRet, "/", StrConv("/", VbStrConv.Wide))
                strRet = Replace(strRet, ":", StrConv(":", VbStrConv.Wide))
                strRet = Replace(strRet, "*", StrConv("*", VbStrConv.Wide))
                strRet = Replace(strRet, "?", StrConv("?", VbStrConv.Wide))
                strRet = Replace(strRet, """", StrConv("""", VbStrConv.Wide))
                strRet = Replace(strRet, "<", StrConv("<", VbStrConv.Wide))
                strRet = Replace(strRet, ">", StrConv(">", VbStrConv.Wide))
                strRet = Replace(strRet, "|", StrConv("|", VbStrConv.Wide))
            Else
                strRet = Replace(strRet, "\", strConvM)
                strRet = Replace(strRet, "/", strConvM)
                strRet = Replace(strRet, ":", strConvM)
                strRet = Replace(strRet, "*", strConvM)
                strRet = Replace(strRet, "?", strConvM)
                strRet = Replace(strRet, """", strConvM)
                strRet = Replace(strRet, "<", strConvM)
                strRet = Replace(strRet, ">", strConvM)
                strRet = Replace(strRet, "|", strConvM)
            End If
        End If

        pReplaceNGAscii = strRet
    End Function

    'システム日付数値化
    Public Function pIn2YmdNum(objIn As Object) As Double
        ' Turns a date into the Double with digits yyyyMMdd, i.e. year*10000 + month*100 + day;
        ' blank, non-date or failing input gives 0.
        If IsNull(objIn) Then
            Return 0
        End If
        If IsDate(objIn) Then
            Dim dt As Date = CType(objIn, DateTime)
            Try
                Dim dblRetVal As Double = pIn2Numeric(Format(dt, "yyyyMMdd").ToString)
                Return dblRetVal
            Catch ex As Exception
                Return 0
            End Try
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Swaps through ByRef Object parameters, so typed variables must be boxed into Object locals
    ''' first, as pChkNum2FromTo does.
    ''' </summary>
    Public Sub pSwapA2B(ByRef a As Object, ByRef b As Object)
        Dim temp As Object = Nothing

        temp = a
        a = b
        b = temp
    End Sub

    ''' <summary>
    ''' Inclusive range test that accepts bounds in either order, so pChkNum2FromTo(5, 10, 1) is
    ''' True; non-numeric input gives False.
    ''' </summary>
    Public Function pChkNum2FromTo(objIn As Object, dblFrom As Double, dblTo As Double) As Boolean
        Dim bolReturn As Boolean = False
        Dim dblTarget As Double = 0

        If Not pIsNumeric(objIn) Then Return False

        dblTarget = pIn2Numeric(objIn)

        ' Reversed bounds are swapped so that the Case range below is always low To high.
        If dblFrom > dblTo Then
            'dblfrom>dblToの互換
            Dim calcF, calcT As Object
            calcF = dblFrom
            calcT = dblTo
            Call pSwapA2B(calcF, calcT)
            dblTo = CType(calcT, Double)
            dblFrom = CType(calcF, Double)
        End If

        ' Case a To b includes both ends, so a value equal to either bound matches.
        Select Case dblTarget
            Case dblFrom To dblTo
                bolReturn = True
        End Select

        Return bolReturn

    End Function
    ''' <summary>
    ''' Sends one plain message synchronously; infM is ByRef so that the caller can read ErrMsg
    ''' after a failure, and the result is ok only when Send returns without throwing.
    ''' </summary>
    Public Function pSendMail(ByRef infM As pinfMail) As eRetCode
        Dim objSmtp As Net.Mail.SmtpClient = New Net.Mail.SmtpClient
        '---------------------
        ' retuen
        '---------------------
        Dim rRetcode As eRetCode = eRetCode.failed

        Try
            objSmtp.Host = infM.Smtp
            ' Credentials are attached only when a user name is given; otherwise the client's
            ' default credentials apply.
            If pIn2String(infM.SMTPUser) = "" Then
            Else
                objSmtp.Credentials = New System.Net.NetworkCredential(infM.SMTPUser, infM.SMTPPass)
            End If
            If infM.intTimeOut = 0 Then
            Else
                objSmtp.Timeout = infM.intTimeOut
            End If
            objSmtp.EnableSsl = infM.bolSMTPSSL
            If infM.SMTPPort = 0 Then
            Else
                objSmtp.Port = infM.SMTPPort
            End If
            ' Only Mailfrom, Mailto, Subject and Body go into the message.
            objSmtp.Send(infM.Mailfrom, infM.Mailto, infM.Subject, infM.Body)
            rRetcode = eRetCode.ok
        Catch ex As Exception
            ' The inner exception message is appended because SmtpClient errors often carry the
            ' server-side reason there.
            If ex.InnerException Is Nothing Then
                infM.ErrMsg = ex.Message
            Else
                infM.ErrMsg = ex.Message & vbCrLf & ex.InnerException.Message
            End If
        Finally
            ' The client is disposed on both paths, so it must not be reused after this call.
            objSmtp.Dispose()
        End Try
        '------------
        ' RETURN
        '------------
        pSendMail = rRetcode
    End Function

    ''' <summary>
    ''' Appends strIn to rAdd, separated by a space when bolSpace is True and preceded by CRLF when
    ''' bolFrontCRLF is True: rAdd "a" plus "b" gives "a b". An empty strIn changes nothing, and
    ''' strIn must not be Nothing because its Length is read.
    ''' </summary>
    Public Sub pAddString(strIn As String, ByRef rAdd As String, Optional bolSpace As Boolean = True, Optional bolFrontCRLF As Boolean = False)
        Dim strInTemp As String = ""
        If bolSpace Then
            strInTemp = " "
        End If
        If strIn.Length Then
            ' A blank rAdd is replaced by strIn with no separator, so the first item never starts
            ' with a space.
            If IsNull(rAdd) Then
                rAdd = strIn
            Else
                If bolFrontCRLF Then
                    rAdd = rAdd & vbCrLf
                End If
                rAdd = rAdd & strInTemp & strIn
            End If
        End If
    End Sub

    ''' <summary>
    ''' Slices by Shift_JIS byte positions: Start is a 1-based byte offset and a Length of 0, or one
    ''' past the end, takes the rest. MidB("abcdef", 2, 3) copies bytes 2 to 4 and returns "bcd".
    ''' </summary>
    Function MidB(str As String, Start As Integer, Optional Length As Integer = 0) As String

        Dim wb As Byte()
        Dim wbyte As Integer
        Dim rtn As String
        Dim rlng As Integer

        If str = "" Then Return ""

        ' Number of bytes from Start to the end; with "abcdef" and Start 2 this is 6 - 2 + 1 = 5.
        wbyte = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1

        If Length = 0 Or Length > wbyte Then Length = wbyte

        Dim sjis_e As System.Text.Encoding = _
            System.Text.Encoding.GetEncoding("Shift-JIS")

        ' The buffer has exactly Length bytes, copied from the Shift_JIS bytes of str starting at
        ' byte Start - 1.
        ReDim wb(Length - 1)
        '変換する文字列をバイト配列に変換する
        Array.Copy(sjis_e.GetBytes(str), Start - 1, wb, 0, Length)

        'バイト配列をもとの文字列に再変換
        rtn = sjis_e.GetString(wb)

        '実際にスライスされた文字の長さを取得
        rlng = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(rtn) - Start + 1

        'スライス文字列末尾が2バイト目の時対応
        If Asc(Microsoft.VisualBasic.Right(rtn, 1)) = 0 Then
            ' When the decoded slice ends in a character with code 0, that character is dropped.
            Return rtn.Substring(0, rtn.Length - 1)
        End If

        '終了文字切替
        If Length = rlng - 1 Then
            '引数で指定された分切り取られていれば
            Return rtn.Substring(0, rtn.Length - 1)
        Else
            ' Otherwise the slice is shortened by one character only when Length equals rlng - 1;
            ' in the "bcd" example rlng is 3 - 2 + 1 = 2, so the text is returned as decoded.
            Return rtn
        End If

    End Function
    '日付補正
    Public Function pInDateHosei(objIn As Object) As String
        ' Completes a month-day entry with the current year: three digits such as "101" become the
        ' year plus "0101", four digits get the year prefixed, more than four are kept, and fewer
        ' than three, blank input or an error give "".
        Dim rstrDate As String = ""
        Try
            If IsNull(objIn) Then
            Else
                If Trim(objIn) = "" Then
                Else
                    ' Len is taken of the untrimmed value, so surrounding spaces count towards the
                    ' length.
                    If Len(objIn) > 4 Then
                        rstrDate = objIn.ToString
                    ElseIf Len(objIn) = 3 Then
                        rstrDate = CStr(Year(Now)) & "0" & objIn
                    ElseIf Len(objIn) = 4 Then
                        rstrDate = CStr(Year(Now)) & objIn
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        pInDateHosei = rstrDate
    End Function

    '数字文字列入力から年付日付文字列
    Public Function pInDateHosei2String(strDateNum As String) As String
        ' Completes 3 to 7 digit entries to eight yyyyMMdd digits: 7 digits get "2" in front, 6
        ' get the current year's first two digits, 5 its first three, 4 the whole year, and 3 the
        ' year plus "0". Eight digits and other lengths are returned unchanged.
        Dim rstrDate As String

        rstrDate = strDateNum

        If IsNull(strDateNum) Then
        Else
            If Trim(strDateNum) = "" Then
            Else
                ' A 6-digit entry is treated as yyMMdd, so the century comes from the current
                ' year.
                If Len(strDateNum) <> 8 Then
                    If Len(strDateNum) = 7 Then
                        rstrDate = "2" & strDateNum
                    ElseIf Len(strDateNum) = 6 Then
                        rstrDate = Format(Now, "yyyy").Substring(0, 2) & strDateNum
                    ElseIf Len(strDateNum) = 5 Then
                        rstrDate = Format(Now, "yyyy").Substring(0, 3) & strDateNum

                    ElseIf Len(strDateNum) = 4 Then
                        rstrDate = Year(Now) & strDateNum
                    ElseIf Len(strDateNum) = 3 Then
                        rstrDate = Year(Now) & "0" & strDateNum
                    End If
                End If
            End If
        End If
        pInDateHosei2String = rstrDate
    End Function
    '単純数字の日付→日付
    Public Function pInDateNum2Date(strDateNum As String, ByRef rDate As Date) As eRetCode
        ' rDate starts at a fixed fallback and stays there unless the digits complete and
        ' validate, so callers must check the returned code before trusting rDate.
        Dim rlRetCode As eRetCode = eRetCode.failed
        rDate = CDate("1980/01/01")

        ' Two or fewer characters are rejected without attempting completion.
        If Len(strDateNum) > 2 Then
            strDateNum = pInDateHosei2String(strDateNum)
            Dim dtString As String
            ' The check result is stored in the module-wide pRetVal, replacing whatever another
            ' caller left there.
            pRetVal = pChkDateYMDNum(strDateNum)
            If pRetVal = eRetCode.ok Then
                ' After completion the digits are sliced as yyyy, MM and dd and joined with
                ' slashes for IsDate and CDate.
                dtString = Mid(strDateNum, 1, 4) & "/" & Mid(strDateNum, 5, 2) & "/" & Mid(strDateNum, 7, 2)
                If IsDate(dtString) Then
                    rDate = CDate(dtString)
                    rlRetCode = eRetCode.ok
                End If
            End If
        End If
        pInDateNum2Date = rlRetCode
    End Function

    '全YYYYMMDD日付の妥当性チェック(年抜き)
    '    in  YYMMDD/YYYYMMDD
    '   ret 0:OK, -1:NG
    Public Function pChkDateYMDNum(strDateNum As String, Optional ByRef rMsg As String = Nothing) As eRetCode
        ' Returns ok only when the digits, once completed, form a real yyyy/MM/dd date; the
        ' message is in Japanese and describes the first problem found.
        Dim rlRetCode As eRetCode = eRetCode.failed
        Dim msg As String = "正常"
        Dim strDate As String
        Dim dd As String
        Dim mm As String
        Dim yyyy As String

        ' 数字チェック
        If Not IsNumeric(strDateNum) Then
            msg = "数字以外が入力されています."
            ' 文字数チェック
        ElseIf LenB(strDateNum) <> Len(strDateNum) Then
            ' LenB counts bytes in Shift_JIS, where a full-width digit takes two bytes, so any
            ' full-width digit makes the byte count differ from Len.
            msg = "全角数字が入力されています."
        ElseIf LenB(strDateNum) < 2 Then
            msg = "日付文字列として桁数が足りない."
            '変換
        Else
            ' Three and four digit entries get the current year; only 6-digit entries get "20",
            ' unlike pInDateHosei2String, which takes the century from the current year. Lengths 5
            ' and 7 are sliced as they stand.
            If Len(strDateNum) = 3 Then
                strDateNum = Year(Now) & "0" & strDateNum
            End If
            If Len(strDateNum) = 4 Then
                strDateNum = Year(Now) & strDateNum
            End If
            If Len(strDateNum) = 6 Then
                strDateNum = "20" & strDateNum
            End If

            ' Mid slices past the end give "", so a short string yields a date text that IsDate
            ' rejects.
            yyyy = Mid(strDateNum, 1, 4)
            mm = Mid(strDateNum, 5, 2)
            dd = Mid(strDateNum, 7, 2)
            strDate = yyyy & "/" & mm & "/" & dd
            '日付論理チェック
            If Not IsDate(strDate) Then
                msg = "日付として正しくない."
            Else
                rlRetCode = eRetCode.ok
            End If
        End If
        ' The message is written only when the caller passed a string that is not Nothing; a
        ' variable holding Nothing receives no message.
        If IsNothing(rMsg) Then
        Else
            rMsg = msg
        End If
        pChkDateYMDNum = rlRetCode
    End Function


    'LenB補正
    Public Function LenB(objIn As Object) As Integer
        ' Shift_JIS byte count of the trimmed text, 0 for blank input: "ab" is 2, and a full-width
        ' letter is 2 on its own.
        If IsNull(objIn) Then
            Return 0
        Else
            Dim strA As String = Trim(objIn)
            Return System.Text.Encoding.GetEncoding("shift-jis").GetByteCount(strA)
        End If
    End Function
    ''' <summary>
    ''' Blank input gives "", text that is not a date is returned as it came, and a date is
    ''' formatted with strFormat.
    ''' </summary>
    Public Function pIn2Date(varIn As Object, Optional strFormat As String = "yyyy/MM/dd") As String
        pIn2Date = ""

        If IsNull(varIn) Then
        ElseIf Not IsDate(varIn) Then
            pIn2Date = varIn
        Else
            pIn2Date = Format(varIn, strFormat)
        End If
    End Function

    'パソコン名の取得
    Public Function pGetComputerName() As String
        pGetComputerName = System.Environment.MachineName.ToString
    End Function


    '引数 user/pass@conn の分解
    Public Function pInCommand2UserPassConnA(strCmd As String, ByRef rUser As String, ByRef rPass As String, ByRef rConn As String, ByRef rMsg As String) As eRetCode
        ' Splits "user/pass@conn" into its three parts: "u/p@c" gives u, p and c. Empty parts
        ' pass, so "/p@c" gives an empty user.
        Dim rRetcode As eRetCode = eRetCode.failed
        Dim strArray() As String
        ReDim strArray(0)

        ' All outputs are cleared first, so on failure the caller sees empty values except where a
        ' later step has already filled them.
        rUser = ""
        rPass = ""
        rConn = ""
        rMsg = ""

        '@.が最初にある
        If InStr(strCmd, "@") = 1 Then
            rMsg = "引数に接続文字列が未設定のようです.:" & strCmd
            pInCommand2UserPassConnA = rRetcode
            Exit Function
        End If
        '上記以降に@がない
        strArray = Split(strCmd, "@")
        ' Split must give exactly two parts, so any second "@" fails here.
        If UBound(strArray) <> 1 Then
            rMsg = "引数が所定の書式になっていません.@ が多い:" & strCmd
            pInCommand2UserPassConnA = rRetcode
            Exit Function
        End If
        ' rConn is filled before the "/" checks, so it keeps its value when those checks fail.
        rConn = strArray(1)
        If InStr(strArray(0), "/") = 0 Then
            rMsg = "引数が所定の書式になっていません./ なし:" & strCmd
            pInCommand2UserPassConnA = rRetcode
            Exit Function
        End If
        strArray = Split(strArray(0), "/")
        If UBound(strArray) <> 1 Then
            rMsg = "引数が所定の書式になっていません./ が多い:" & strCmd
            pInCommand2UserPassConnA = rRetcode
            Exit Function
        End If
        rUser = strArray(0)
        rPass = strArray(1)
        ' The password is masked in both console lines.
        Console.WriteLine(" 引数　　　　　." & rUser & "/" & "****" & "@" & rConn)
        Console.WriteLine(" 分析　　　　　." & rUser & "/" & "****" & "@" & rConn)
        pInCommand2UserPassConnA = eRetCode.ok
    End Function

    'システム起動時間の取得
    Public Function pGetSyetemUpTime() As String
        Dim strRet As String = ""
        Try
            '起動時間を取得
            Dim pc As New System.Diagnostics.PerformanceCounter( _
                   "System", "System Up Time")
            '最初の呼び出しでは０が返されるため、２回呼び出す
            pc.NextValue()
            ' The counter reports seconds since start-up as a Single.
            Dim up As Single = pc.NextValue()
            pc.Dispose()
            '秒数をTimeSpanオブジェクトに変換
            Dim ts As TimeSpan = TimeSpan.FromSeconds(up.ToString)
            '日数、時間、分を取り出す
            strRet = Format(ts.Days, "00") & "-" & Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00")
        Catch ex As Exception

        End Try

        ' Result is days-hours:minutes, each padded to two digits; 90061 seconds gives 1 day, 1
        ' hour and 1 minute, i.e. "01-01:01". Any failure gives "".
        pGetSyetemUpTime = strRet
    End Function


    ''    OSバージョン文字取得
    ''    in  rShout:短い文字列にする
    ''   ret Os文字
    Public Function pGetOSVersionEX(ByVal eReturn As eOsVerReturn) As String
        ' The full form is the runtime's OS version string; the short form upper-cases it,
        ' shortens "SERVICE PACK" to "Sp" and keeps what follows "NT".
        Dim strRet As String

        strRet = Environment.OSVersion.VersionString
        If eReturn = eOsVerReturn.rShout Then
            strRet = UCase(strRet)
            strRet = Replace(strRet, "SERVICE PACK", "Sp")
            ' When "NT" is absent InStr returns 0, so Mid starts at position 2 and only the first
            ' character is dropped.
            strRet = Mid(strRet, InStr(strRet, "NT") + 2)
        End If

        pGetOSVersionEX = strRet

    End Function

    ''文字列配列
    Public Sub pAddArrange2Moji(strAdd As String, ByRef rArrange() As String)
        ' Appends strAdd when no equal element exists, comparing case-sensitively; {"a"} plus "b"
        ' gives {"a","b"}, while adding "a" again changes nothing. rArrange must not be Nothing
        ' because UBound is read first.
        Dim i As Integer = 0
        Dim intMax As Integer = UBound(rArrange)
        Dim bolFind As Boolean = False
        Dim IsNewArray As Boolean = False

        bolFind = False
        IsNewArray = False

        ' An array with no elements is rebuilt with strAdd as its single element.
        If intMax = -1 Then
            IsNewArray = True
        Else
            '存在チェック
            For i = 0 To UBound(rArrange)
                ' A blank first element marks the array as new, so it is erased and rebuilt with
                ' strAdd alone, discarding any later elements.
                If i = 0 Then
                    If IsNull(rArrange(i)) Then
                        IsNewArray = True
                        bolFind = False
                        Exit For
                    End If
                End If
                If strAdd = rArrange(i) Then
                    bolFind = True
                    Exit For
                End If
            Next
        End If

        '存在しなければ追加
        If bolFind = False Then
            If IsNewArray Then
                intMax = 0
                Erase rArrange
                ReDim rArrange(0)
            Else
                intMax = intMax + 1
                ReDim Preserve rArrange(intMax)
            End If
            rArrange(intMax) = strAdd
        End If

    End Sub

    ''' <summary>
    ''' Returns ok on the first element that matches strMoji and failed otherwise, including for an
    ''' empty array; bolUpper compares case-insensitively by upper-casing both sides, and bolFind
    ''' tests whether strMoji contains the element rather than equals it.
    ''' </summary>
    Public Function pChkArray(strMoji As String, strArray() As String, Optional bolUpper As Boolean = False, Optional bolFind As Boolean = False) As eRetCode
        Dim eRet As eRetCode = eRetCode.failed
        Dim i As Integer = 0

        If bolUpper Then
            strMoji = UCase(strMoji)
            If bolFind Then
                ' In contains mode an empty element matches any non-empty strMoji, because InStr
                ' with an empty search string returns the start position.
                For i = 0 To strArray.Length - 1
                    If InStr(strMoji, UCase(strArray(i))) > 0 Then
                        eRet = eRetCode.ok
                        Exit For
                    Else
                    End If
                Next
            Else
                For i = 0 To strArray.Length - 1
                    If strMoji = UCase(strArray(i)) Then
                        eRet = eRetCode.ok
                        Exit For
                    End If
                Next
            End If
        Else
            If bolFind Then
                For i = 0 To strArray.Length - 1
                    If InStr(strMoji, strArray(i)) > 0 Then
                        eRet = eRetCode.ok
                        Exit For
                    End If
                Next
            Else
                For i = 0 To strArray.Length - 1
                    If strMoji = strArray(i) Then
                        eRet = eRetCode.ok
                        Exit For
                    End If
                Next
            End If
        End If

        pChkArray = eRet
    End Function

    '二重起動：ok=0:二重起動
    ''    アプリ 重複起動チェック
    Public Function pAppPrevius() As eRetCode
        'Return: Eroor Code
        Dim prg As String = Process.GetCurrentProcess.ProcessName

        ' Any other process with the same name counts, so ok means "already running" and failed
        ' means this is the only instance.
        If Process.GetProcessesByName(prg).Length > 1 Then Return eRetCode.ok
        Return eRetCode.failed

    End Function

    ''''''''''''''''''''''''''''
    '四捨五入：数値を入れると数値で帰ってくる
    ''''''''''''''''''''''''''''
    Public Function pRound(dblNum As Double, iDigits As Integer) As Double


        '戻り値
        Dim dRet As Double

        ' Rounds half away from zero to iDigits decimals: pRound(2.345, 2) computes Floor(234.5 +
        ' 0.5) / 100 = 2.35, and pRound(-2.5, 0) gives Ceiling(-3.0) = -3. A negative iDigits
        ' returns the number unchanged.
        If iDigits < 0 Then
            dRet = dblNum
        Else
            Dim dCoefficient As Double          '乗数
            '乗数を取得
            dCoefficient = 10 ^ iDigits
            '四捨五入
            If dblNum > 0 Then
                ' Positive and non-positive values take separate paths so that halves move away
                ' from zero on both sides.
                dRet = Math.Floor(dblNum * dCoefficient + 0.5) / dCoefficient
            Else
                dRet = Math.Ceiling(dblNum * dCoefficient - 0.5) / dCoefficient
            End If

        End If

        pRound = dRet

    End Function

    'Windowsユーザ名の取得
    Public Function pGetUserName() As String
        pGetUserName = System.Environment.UserName
    End Function

    'バイト数取得：ただしstring型の場合のみ
    Public Function pLenByte(ByVal MojiStr As String) As Long
        ' Byte length in the process's default encoding; an empty string gives UBound -1 + 1 = 0.
        Dim wkLen As Long = 0
        Try
            Dim buf() As Byte = System.Text.Encoding.Default.GetBytes(MojiStr)
            wkLen = UBound(buf) + 1
        Catch ex As Exception
            ' Nothing makes GetBytes throw, and the fallback LenB then returns 0.
            wkLen = LenB(MojiStr)
        End Try
        'LenB=2byteで一文字：バイト数2バイト数一文字の言語にはつかいものにならない
        pLenByte = wkLen
    End Function

    '日本語文字列に文字列を追加(終端CRLF)
    Public Sub pMojiAdd(ByRef strMoto As String, ByVal strAdd As String, Optional ByVal bolCRLF As Boolean = False)

        ' Blank or whitespace-only additions are skipped, because pIn2String trims before the
        ' test.
        If pIn2String(strAdd) = "" Then Exit Sub
        ' The CRLF goes before strAdd even when strMoto is empty, so the result can begin with a
        ' line break.
        If bolCRLF Then
            strMoto = strMoto & vbCrLf & strAdd
        Else
            strMoto = strMoto & strAdd
        End If

    End Sub

    '取り出し文字列にchr(0)がある場合あり
    Public Function pTrimChr0(ByVal inWord As String) As String
        'Chr(0)トリム
        If InStr(inWord, Chr(0)) > 0 Then
            ' Cuts at the first NUL: "ab" & Chr(0) & "cd" gives "ab".
            pTrimChr0 = Left(inWord, InStr(inWord, Chr(0)) - 1)
            Exit Function
        End If
        pTrimChr0 = inWord
    End Function

    '電源オフするにあたり、用尉ておくべき関数
    '    in/ret) なし
    Public Sub pOSShoutDown()
        'WMI のための接続オプション
        Dim objConOpt As New System.Management.ConnectionOptions()
        ' Asks WMI to shut the machine down with impersonation and privileges enabled on the
        ' connection, so no call to pAdjustToken is needed first.
        objConOpt.Impersonation = System.Management.ImpersonationLevel.Impersonate
        objConOpt.EnablePrivileges = True

        ' WMI への接続
        Dim objMngScp As New System.Management.ManagementScope("\ROOT\CIMV2", objConOpt)
        ' Connect runs outside the Try, so a failure to reach WMI propagates to the caller.
        objMngScp.Connect()

        'ObjectQueryをインスタンス化する
        Dim objMngQuery As New System.Management.ObjectQuery("select * from Win32_OperatingSystem")
        'ManagementObjectSearcherをインスタンス化する
        Dim objMngObjSerch As New System.Management.ManagementObjectSearcher(objMngScp, objMngQuery)

        Dim objInstParam As System.Management.ManagementBaseObject
        Dim objInst As System.Management.ManagementObject
        Dim objRetInst As System.Management.ManagementBaseObject
        Dim objObjItem As System.Management.ManagementObjectCollection.ManagementObjectEnumerator = Nothing
        Try
            'インスタンスを取得
            objObjItem = objMngObjSerch.Get().GetEnumerator()

            ' Win32Shutdown is invoked on every operating-system instance the query returns; its
            ' return value is not inspected.
            While objObjItem.MoveNext()
                objInst = DirectCast(objObjItem.Current, System.Management.ManagementObject)
                objInstParam = objInst.GetMethodParameters("Win32Shutdown")
                '入力パラメータ(Win32Shutdownメソッドの場合の引数)
                ' Flags 0(ログオフ) 1(シャットダウン) 2(再起動) 4(強制終了)
                '       8(電源を切る) + 4(強制終了)
                ' Reserved 使用不可
                objInstParam("Flags") = 1
                objInstParam("Reserved") = 0

                'インスタンスメソッドを実行(シャットダウン)
                objRetInst = objInst.InvokeMethod("Win32Shutdown", objInstParam, Nothing)

                'オブジェクトを破棄
                objInst.Dispose()
            End While
        Finally
            ' The enumerator is released even when an invocation throws; the searcher is disposed
            ' only after a normal finish.
            If objObjItem IsNot Nothing Then
                objObjItem.Dispose()
            End If
        End Try
        'Disposeを呼び出す
        objMngObjSerch.Dispose()
    End Sub
    '再起動
    Public Sub pOSReboot()
        ' pAdjustToken must run first, since ExitWindowsEx needs the shutdown privilege;
        ' exceptions are discarded and the Boolean result of ExitWindowsEx is not inspected, so
        ' the caller gets no sign of failure.
        Try
            'デバイスの適当な権利の付与
            pAdjustToken()
            '再起動：かつ電源入りなしでreboot【０】
            ExitWindowsEx(ExitWindows.EWX_REBOOT, 0)
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Hands the path to Process.Start without waiting; any start error is shown in a critical
    ''' message box instead of being raised.
    ''' </summary>
    Public Sub pOpenTextFile(ByVal strFile As String)
        Dim p As System.Diagnostics.Process
        Try
            p = System.Diagnostics.Process.Start(strFile)
        Catch ex As Exception
            Dim msg As String = "テキストファイルを開けませんでした." & vbCrLf & ex.Message & vbCrLf & "のエラーがありました."
            MsgBox(msg, MsgBoxStyle.Critical, "確認")
        End Try

    End Sub

    ''' <summary>
    ''' Nothing or "" is skipped, since VB treats Nothing as equal to "" in the comparison;
    ''' otherwise a CRLF is placed before the added text.
    ''' </summary>
    Public Sub pAddTextCRLF(ByRef strBaseText As String, strAddText As String)
        If strAddText = "" Then Exit Sub
        strBaseText = strBaseText & vbCrLf & strAddText

    End Sub
    'シリアルポートで受け取った値をアスキーに変換 (ref basSerial)
    Public Function pASCtoStr(ByVal inByte() As Byte) As String
        ' Zero bytes are dropped and every other byte is mapped one by one through Chr, so {65, 0,
        ' 66} gives "AB".
        Dim ch As Byte
        pASCtoStr = ""
        For Each ch In inByte
            If (ch <> 0) Then
                pASCtoStr = pASCtoStr & Chr(ch)
            End If
        Next
    End Function

    '' シリアルポートで受け取ったバイトデータを変換 (ref basSerial)
    '   ベタープログラムへ変換
    Public Function pBytetoInt(ByVal inVal() As Byte, ByVal InOfs As Integer) As Single
        ' Reads two Int32 values in the machine's byte order, at InOfs and InOfs + 4, and returns
        ' the first divided by the second; 1234 and 100 give 12.34. At least eight bytes are
        ' needed from InOfs.
        Dim iecnt As Single
        Dim topcnt As Single

        iecnt = BitConverter.ToInt32(inVal, InOfs)      'HEX入力値 4bytes
        topcnt = BitConverter.ToInt32(inVal, InOfs + 4)  '100 4bytes ベター数取得

        ' A zero divisor returns 0 rather than infinity.
        If topcnt = 0 Then
            Return 0
        Else
            Return iecnt / topcnt
        End If
    End Function

    '指定した外部プロセスをスタートし終わるまで待つ
    '    in  strFileExe:対象実行ファイルのフルパス
    '        strCommand:引数
    '        rExitCode:プロセスの返値
    '        infXyWh:ウィンドウの位置と大きさ
    '   ret eRetCode:ok, fail
    Public Function pProcessWait(strFileExe As String, Optional strCommand As String = "", Optional ByRef rExitCode As Integer = -1, Optional infXyWh As pinfExecutePos = Nothing) As eRetCode
        ' Starts the program, optionally moves its window, and blocks until it exits; ok means it
        ' ran to completion, and rExitCode then holds its exit code.
        Dim p As System.Diagnostics.Process
        Dim pRet As eRetCode = eRetCode.failed
        Dim msg As String = ""
        p = Nothing
        ' A missing file is reported in a message box and returns failed without starting
        ' anything.
        If Not System.IO.File.Exists(strFileExe) Then
            msg = "指定のファイルが存在しません"
            MsgBox(msg, MsgBoxStyle.Critical, "確認")
            Return eRetCode.failed
        End If

        Try
            If strCommand.Length = 0 Then
                p = System.Diagnostics.Process.Start(strFileExe)
            Else
                p = System.Diagnostics.Process.Start(strFileExe, strCommand)
            End If
            ' Placement happens only when bolSet is True, after the child has reached input idle
            ' so that its main window handle exists.
            If Not IsNothing(infXyWh) Then
                If infXyWh.bolSet Then
                    '子プロセスの入力を受け付けるまで待つ
                    p.WaitForInputIdle()
                    'プロセスのウィンドウの位置を変える
                    '[参照 1012 MoveWindow]
                    MoveWindow(p.MainWindowHandle, infXyWh.x, infXyWh.y, infXyWh.w, infXyWh.h, 1)
                End If
            End If

            ' Any exception while starting or waiting, for example WaitForInputIdle on a program
            ' with no message loop, is caught and reported as failed with rExitCode -1.
            p.WaitForExit()
            rExitCode = p.ExitCode
            p.Dispose()
            pRet = eRetCode.ok
        Catch ex As Exception
            rExitCode = -1
            pRet = eRetCode.failed
        End Try

        Return pRet
    End Function

    '文字コード推定
    Public Function pGetCode(strCheck As String) As Encoding

        ' strCheck holds the raw file bytes one per character, as read with ISO-8859-1 (28591),
        ' which gives them back unchanged for the checks below.
        Dim data As Byte() = Encoding.GetEncoding(28591).GetBytes(strCheck)
        ' Tests run in a fixed order, each returning as soon as it decides: control bytes (UTF-16
        ' or binary), pure ASCII, ISO-2022-JP escape sequences, then a byte-pair score for
        ' Shift_JIS, EUC-JP and UTF-8. Nothing means no decision.
        Dim b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte

        Dim n As Integer = data.Length, i As Integer
        '制御文字の混入チェック。LF、TAB、CR以外の制御文字がないか
        Dim bolFind As Boolean = False
        ' Bytes 0-6, 127 and 255 do not occur in the text encodings tested later, so finding one
        ' marks the data as UTF-16 or binary.
        For i = 0 To n - 1
            b1 = data(i)
            If b1 <= 6 OrElse _
                b1 = 127 OrElse _
                b1 = 255 Then
                bolFind = True
                ' A zero followed by an ASCII byte is taken as UTF-16 little-endian: "AB" encoded
                ' that way is 41 00 42 00, and at i = 1 the zero is followed by 42. A lone
                ' trailing zero, as in 41 00, does not match, so the result is Nothing.
                If b1 = 0 AndAlso i < n - 1 AndAlso data(i + 1) <= 127 Then
                    '0x00-0x7Fの間の文字は、ISO-2022-JP、ASCII、Shift_JIS、
                    '日本語EUC、UTF-8のすべてにおいて共通
                    'したがって、ここでは適当なエンコーディングを返しておく
                    Return Encoding.Unicode
                End If
            End If
        Next
        ' Any other flagged byte means the data is not treated as text.
        If bolFind Then Return Nothing
        'ASCIIかな
        Dim bolEnc20220 As Boolean = True
        ' No ESC byte and no byte of 128 or above means plain ASCII.
        For i = 0 To n - 1
            b1 = data(i)
            If b1 = &H1B OrElse 128 <= b1 Then
                bolEnc20220 = False
                Exit For
            End If
        Next
        If bolEnc20220 Then Return Encoding.ASCII
        '漢字：マーカ＝ESC検索[ESC]$@
        For i = 0 To n - 3
            '0x1B 0x24 0x42 漢字指示(JIS X 0208-1978)
            '0x1B 0x24 0x40 漢字指示(JIS X 0208-1983)
            '0x1B 0x28 0x42 ASCII
            '0x1B 0x28 0x4A ASCII(JIS X 0201 1976 Roman)
            '0x1B 0x28 0x49 半角カタカナ(JIS X 0201 1976 Kana)
            '0x1B 0x26 0x40 0x1B 0x24 0x42 漢字指示(JIS X 0208-1990)
            'というシーケンスがあればそれはISO-2022-JP
            b1 = data(i)
            b2 = data(i + 1)
            b3 = data(i + 2)
            ' Only an ESC followed by one of the listed sequences counts as ISO-2022-JP; i stops
            ' at n - 3 so that b2 and b3 stay inside the array.
            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H24 AndAlso b3 = &H42 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso b3 = &H49 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 Then
                    If b3 = &H42 OrElse b3 = &H4A Then
                        Return Encoding.GetEncoding(50220)
                    End If
                ElseIf i < n - 3 Then
                    b4 = data(i + 3)
                    If _
                        b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                        Return Encoding.GetEncoding(50220)
                    ElseIf _
                        i < n - 5 AndAlso _
                        b2 = &H26 AndAlso b3 = &H40 AndAlso _
                        b4 = &H1B AndAlso data(i + 4) = &H24 AndAlso data(i + 5) = &H42 Then
                        Return Encoding.GetEncoding(50220)
                    End If
                End If
            End If
        Next
        ' UTF-8, Shift_JIS, EUC-JPの調査
        Dim sjisc As Integer = 0    'Shift_JIS
        Dim eucc As Integer = 0     'EUC-JP
        Dim utf8c As Integer = 0    'UTF-8
        ' For each encoding, bytes that form a valid multi-byte sequence add their length to that
        ' encoding's score, and i jumps past the pair so its bytes aren't counted twice. The pair
        ' 0x82 0xA0 fits the Shift_JIS lead and trail ranges (+2), but 0x82 is below the EUC lower
        ' bound of 0xA1 and outside the UTF-8 two-byte lead range of 0xC0-0xDF.
        For i = 0 To n - 2
            b1 = data(i)
            b2 = data(i + 1)
            If ((&H81 <= b1 AndAlso b1 <= &H9F) OrElse (&HE0 <= b1 AndAlso b1 <= &HFC)) AndAlso _
                ((&H40 <= b2 AndAlso b2 <= &H7E) OrElse (&H80 <= b2 AndAlso b2 <= &HFC)) Then
                sjisc = sjisc + 2
                ' Changing the For variable inside the loop is what skips the trail byte here and
                ' in the two loops below.
                i = i + 1
            End If
        Next
        'EUC-JP
        For i = 0 To n - 2
            b1 = data(i)
            b2 = data(i + 1)
            ' Two-byte pairs in 0xA1-0xFE, and 0x8E with a trail in 0xA1-0xDF, score 2; a 0x8F
            ' lead with two further bytes in 0xA1-0xFE scores 3.
            If ((&HA1 <= b1 AndAlso b1 <= &HFE) AndAlso (&HA1 <= b2 AndAlso b2 <= &HFE)) OrElse _
                (b1 = &H8E AndAlso (&HA1 <= b2 AndAlso b2 <= &HDF)) Then
                eucc = eucc + 2
                i = i + 1
            ElseIf i < n - 2 Then
                b3 = data(i + 2)
                If b1 = &H8F AndAlso (&HA1 <= b2 AndAlso b2 <= &HFE) AndAlso (&HA1 <= b3 AndAlso b3 <= &HFE) Then
                    eucc = eucc + 3
                    i = i + 2
                End If
            End If
        Next
        ' Two-byte UTF-8 sequences score 2 and three-byte ones score 3; longer sequences are not
        ' counted.
        For i = 0 To n - 2
            b1 = data(i)
            b2 = data(i + 1)
            If (&HC0 <= b1 AndAlso b1 <= &HDF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) Then
                utf8c = utf8c + 2
                i = i + 1
            ElseIf i < n - 2 Then
                b3 = data(i + 2)
                If (&HE0 <= b1 AndAlso b1 <= &HEF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) AndAlso _
                    (&H80 <= b3 AndAlso b3 <= &HBF) Then
                    utf8c = utf8c + 3
                    i = i + 2

                End If
            End If
        Next
        ' Only a strict winner is returned; when the top two scores tie, or all are zero, the
        ' result is Nothing.
        If eucc > sjisc AndAlso eucc > utf8c Then
            Return Encoding.GetEncoding(51932)
        End If
        If sjisc > eucc AndAlso sjisc > utf8c Then
            Return Encoding.GetEncoding(932)
        End If
        If utf8c > eucc AndAlso utf8c > sjisc Then
            Return Encoding.UTF8
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' "%20" and "+" both decode to a space; on an exception the input is returned unchanged.
    ''' </summary>
    Public Function pURLDecode(strIn As String) As String
        Dim strRet As String = strIn

        Try
            strRet = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception

        End Try

        pURLDecode = strRet
    End Function

    'URL/フォルダ・ファイルの分離
    Public Function pURLFull2UrlPath(ByVal strURL As String) As String
        Dim retStr As String = strURL
        Dim siteURL As String
        Dim lock As Integer = -1
        Dim foundPos As Integer
        Dim foundStartPos As Integer

        'サイトのURLの取得
        siteURL = Mid(strURL, 1, _
       InStr(InStr(strURL, "//") + 2, strURL, "/") - 1)

        '最後のフォルダの取得
        foundStartPos = Len(siteURL) + 1
        ' Scans from the slash after the host to the end, remembering the position of the last "/"
        ' in lock.
        Do
            foundPos = InStr(foundStartPos, strURL, "/")
            If foundPos > 0 Then
                lock = foundPos
                foundStartPos = foundPos + 1
                If foundStartPos > Len(strURL) Then
                    Exit Do
                End If
                Continue Do
            End If
            Exit Do
        Loop
        ' With no "/" after the host, the URL is returned unchanged.
        If lock <> -1 Then
            '文字列の終端が「/」で終わらないとき
            retStr = Mid(strURL, 1, lock - 1)
            If Right(retStr, Len(retStr)) <> "/" Then
                retStr = retStr & "/"
            End If
        End If
        pURLFull2UrlPath = retStr
    End Function

    'Base64エンコード/デコード
    ''    文字列をBASE64でエンコード()
    Public Function pBase64Encord(strIn As String, Optional strEnc As String = "UTF-8") As String
        ' An unknown strEnc throws here, before the Try; only an encoding failure inside the Try
        ' falls back to returning the input unchanged.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strEnc)
        Dim retStr As String
        Try
            retStr = System.Convert.ToBase64String(enc.GetBytes(strIn))
        Catch ex As Exception
            retStr = strIn
        End Try
        pBase64Encord = retStr
    End Function


    ''    文字列をBASE64でデコード
    Public Function pBase64Decord(strIn As String, Optional strEnc As String = "UTF-8") As String
        ' Text that is not valid Base64 is returned unchanged rather than raising.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strEnc)
        Dim retStr As String
        Try
            retStr = enc.GetString(System.Convert.FromBase64String(strIn))
        Catch ex As Exception
            retStr = strIn
        End Try
        pBase64Decord = retStr
    End Function

    Public Function pReplaseCRLFtoSpace(strIn As String) As String
        ' Collapses every run of whitespace, including CR, LF and tabs, into one space: "a" &
        ' vbCrLf & vbTab & "b" gives "a b". Nothing makes Replace throw, and Nothing is then
        ' returned.
        Dim strRet As String = strIn
        Dim strRep As String = " "
        Dim strPat As String = "\s+"

        Try
            strIn = strIn.Replace(vbCr, strRep)
            strIn = strIn.Replace(vbLf, strRep)
            strIn = strIn.Replace(vbCrLf, strRep)
            ' \s+ also matches runs that were already spaces, so several spaces become one.
            strRet = Regex.Replace(strIn, strPat, strRep)


        Catch ex As Exception

        End Try
        pReplaseCRLFtoSpace = strRet
    End Function
#Region "文字列置換"

    ''' <summary>
    ''' Replaces at most intCount occurrences from left to right, comparing with objCompInfo and
    ''' objCompOptions; a negative intCount never equals the counter, so every occurrence is
    ''' replaced. ("aXbXc", "X", "-", 1) gives "a-bXc".
    ''' </summary>
    Public Function pStringReplace(strInput As String, strOldValue As String, strNewValue As String, intCount As Integer, objCompInfo As Globalization.CompareInfo, objCompOptions As Globalization.CompareOptions) As String
        Dim intMultiple As Integer
        Dim intLenSrcStr As Integer
        Dim intLenOldVal As Integer
        Dim objSB As Text.StringBuilder
        Dim intInputPos As Integer
        Dim intChangePos As Integer
        Dim intCountIndex As Integer

        ' Empty input, an empty search string or intCount 0 returns the input unchanged; an empty
        ' search string would otherwise match at every position.
        If strInput Is Nothing OrElse strInput.Length = 0 OrElse _
           strOldValue Is Nothing OrElse strOldValue.Length = 0 OrElse _
           intCount = 0 Then
            Return strInput
        End If

        ' With no CompareInfo the comparison is invariant and ordinal, and any options passed in
        ' are ignored.
        If objCompInfo Is Nothing Then
            objCompInfo = CultureInfo.InvariantCulture.CompareInfo
            objCompOptions = CompareOptions.Ordinal
        End If

        ' 置換しない場合は、検索文字列の長さ +1 文字が確保されていれば
        ' OK です。置換する場合は、予想される最も大きい文字列長が
        ' 予め分かっていれば、それだけの長さを確保しておくことで
        ' 必要最小限のメモリしか確保されなくなります。
        ' （理由：StringBuilder が確保する文字数は、+1 文字分の
        ' 文字がなければ、必要な数の二倍を確保するため。）
        intLenSrcStr = strInput.Length
        intLenOldVal = strOldValue.Length
        objSB = New StringBuilder(intLenSrcStr)

        intInputPos = 0
        intChangePos = -1
        intCountIndex = 0

        ' Each round copies the text before the match, then strNewValue, and moves past the whole
        ' match, so replacement text is never searched again.
        Do
            intChangePos = objCompInfo.IndexOf(strInput, strOldValue, _
                                               intInputPos, objCompOptions)

            If intChangePos < 0 Then
                objSB.Append(strInput.Substring(intInputPos))
                Exit Do
            End If

            objSB.Append(strInput.Substring(intInputPos, _
                                            intChangePos - intInputPos))
            objSB.Append(strNewValue)
            intInputPos = intChangePos + intLenOldVal

            intCountIndex += 1
            ' Once the limit is reached the rest of the input is copied untouched.
            If intCountIndex = intCount Then
                objSB.Append(strInput.Substring(intInputPos))
                Exit Do
            End If

        Loop While intInputPos < intLenSrcStr

        Return objSB.ToString()
    End Function

    ''' <summary>
    ''' Ignore-case uses OrdinalIgnoreCase, so "x" also matches "X" but no culture-specific forms.
    ''' </summary>
    Public Function pStringReplace(strInput As String, strOldValue As String, strNewValue As String, intCount As Integer, bolIgnoreCase As Boolean) As String
        If bolIgnoreCase Then
            Return pStringReplace(strInput, strOldValue, strNewValue, intCount, CultureInfo.InvariantCulture.CompareInfo, CompareOptions.OrdinalIgnoreCase)
        Else
            Return pStringReplace(strInput, strOldValue, strNewValue, intCount, CultureInfo.InvariantCulture.CompareInfo, CompareOptions.Ordinal)
        End If
    End Function
    ''' <summary>
    ''' Case-sensitive ordinal replacement of up to intCount occurrences.
    ''' </summary>
    Public Function pStringReplace(strInput As String, strOldValue As String, strNewValue As String, intCount As Integer) As String
        Return pStringReplace(strInput, strOldValue, strNewValue, intCount, CultureInfo.InvariantCulture.CompareInfo, CompareOptions.Ordinal)
    End Function
#End Region
#Region "Timer"
    ''' <summary>
    ''' Reads Elapsed without stopping or resetting the stopwatch, so it can be called repeatedly
    ''' while timing continues.
    ''' </summary>
    Public Function pobjStopWatchToTimeString(ByVal objSW As Stopwatch) As String
        'Stopするのは止める、リセットするのも止める、ただ時間だけとる

        '経過時間(時間単位)を取得する
        '１).取得型：経過時間, 戻り値：Elapsed型(TICK数(1TICK=1E-07Sec)
        Dim ts As New TimeSpan()
        ts = objSW.Elapsed
        '２)時刻文字変換＝Timerに表示するときのメソッド
        Try
            ' Formats as hh:mm:ss plus hundredths: 3723.456 seconds gives "01:02:03.45". Only the
            ' Hours component is shown, so whole days are left out of the text.
            Return String.Format("{0:00}:{1:00}:{2:00}.{3:00}",
                ts.Hours,
                ts.Minutes,
                ts.Seconds,
                ts.Milliseconds \ 10)
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region
#End Region
End Module
