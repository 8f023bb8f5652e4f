Imports System.Text

''' <summary>
''' Faults found in the helper modules, each case on plain input.
''' </summary>
Public Class HelperTests

    <Fact>
    Sub PaddingFillsExactlyToWidth()
        ' Two characters plus three spaces give exactly five, padded on the right or on the left.
        Assert.Equal("ab   ", pAddRightSpace("ab", 5))
        Assert.Equal("   ab", pAddLeftSpace("ab", 5))
    End Sub

    <Fact>
    Sub ReplaceMojiReplacesAdjacentMatches()
        ' The two matches of "ab" in "abab" touch, and both must become "x".
        Assert.Equal("xx", pReplaceMoji2Moji("abab", "ab", "x"))
    End Sub

    <Fact>
    Sub In2DateDefaultFormatShowsMonth()
        ' The default format keeps a two-digit month and day and drops the time.
        Assert.Equal("2024/03/05", pIn2Date(New Date(2024, 3, 5, 10, 7, 0)))
    End Sub

    <Fact>
    Sub ReplaceNGAsciiWideWidensPipeAndKeepsDots()
        ' With True, the pipe becomes its full-width form while the dot before the extension
        ' stays.
        Assert.Equal("a｜b.txt", pReplaceNGAscii("a|b.txt", True))
    End Sub

    <Fact>
    Sub CommandArgumentOutOfFormFails()
        Dim strUser As String = "", strPass As String = "", strConn As String = "", strMsg As String = ""

        ' A name alone, or name@connection, is refused; only name/password@connection splits into
        ' three parts, returned through the ByRef arguments.
        Assert.Equal(eRetCode.failed, pInCommand2UserPassConnA("user", strUser, strPass, strConn, strMsg))
        Assert.Equal(eRetCode.failed, pInCommand2UserPassConnA("user@db", strUser, strPass, strConn, strMsg))

        Assert.Equal(eRetCode.ok, pInCommand2UserPassConnA("user/pw@db", strUser, strPass, strConn, strMsg))
        Assert.Equal({"user", "pw", "db"}, {strUser, strPass, strConn})
    End Sub

    <Fact>
    Sub GetCodeDetectsFromRawBytes()
        Dim objLatin1 As Encoding = Encoding.GetEncoding(28591)

        Assert.Same(Encoding.ASCII, pGetCode("abc"))
        ' UTF-8 bytes read as Latin-1 give one character per byte, so detection must go by these
        ' raw bytes.
        Assert.Same(Encoding.UTF8, pGetCode(objLatin1.GetString(Encoding.UTF8.GetBytes("日本語のテキスト"))))
    End Sub

    <Fact>
    Sub ComboBoxTextMatchesItemAsWritten()
        Dim objCmb As New ComboBox
        objCmb.Items.Add("Abc")
        objCmb.Text = "Abc"

        ' Text matching an item exactly, case included, must be accepted.
        Assert.Equal(eRetCode.ok, pChkCurrText2ComboBoxItems(objCmb))
    End Sub

    <Fact>
    Sub FileCountCountsEveryFile()
        Assert.Equal(3, pGetPath2FileCount(MakeFolder("a.txt", "b.txt", "c.txt"), "txt", False))
        Assert.Equal(0, pGetPath2FileCount(MakeFolder(), "txt", False))
    End Sub

    <Fact>
    Sub FileListsTakeExtensionsWithDots()
        Dim strPath As String = MakeFolder("a.txt", "b.dat")
        Dim pinfFiles() As pinfFile = Nothing

        ' The filter is given with its dot; both list builders must keep a.txt and drop b.dat.
        Assert.Equal(eRetCode.ok, pGetPath2FileListNet(strPath, pinfFiles, 0, False, ".txt"))
        Assert.Equal({"a.txt"}, Array.ConvertAll(pinfFiles, Function(f) f.Name))

        Assert.Equal(eRetCode.ok, pGetPath2FileList(strPath, pinfFiles, 0, False, ".txt", False, False))
        Assert.Equal({"a.txt"}, Array.ConvertAll(pinfFiles, Function(f) f.Name))
    End Sub

    <Fact>
    Sub LastPathNameOfHiddenFolderIsItsOwnName()
        Dim strPath As String = MakeFolder()
        Directory.CreateDirectory(Path.Combine(strPath, ".hid"))

        ' A folder name starting with a dot must come back whole, not taken as an extension.
        Assert.Equal(".hid", pGetFilePathName2LastPathName(strPath & "\.hid"))
    End Sub

End Class
