''' <summary>
''' The rules that the window's jobs rest on.
''' </summary>
Public Class RuleTests

    <Fact>
    Sub FormPlaceSavedAsCloseDoesIsRestoredOnNextLoad()
        WithForm(Sub(frm)
                     frm.Left = 37
                     frm.Top = 41
                     ' Saved here the way closing the window saves, the place must come back on
                     ' the next window's load as 37 and 41.
                     pGetSaveFormSetting(eGetSave.eSave, frm, True, False, True, False, False, False)
                 End Sub)

        WithForm(Sub(frm)
                     Assert.Equal(37, frm.Left)
                     Assert.Equal(41, frm.Top)
                 End Sub)
    End Sub

    <Fact>
    Sub FolderWithoutFilesListsNoFileMessage()
        Dim strPath As String = MakeFolder()
        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath

                     ' An empty folder lists one message line instead of file names.
                     frm.CmdRefresh.PerformClick()

                     Assert.Equal({"×指定フォルダにファイルが存在しない."}, Items(frm.lstFileMoto))
                 End Sub)
    End Sub

    <Fact>
    Sub AddListBoxItemRefusesDuplicate()
        Dim objLst As New ListBox

        ' With the duplicate check on, adding "a" twice must leave one item.
        pAddListBoxItem("a", objLst, True, False, True, False, False, False, True)
        pAddListBoxItem("a", objLst, True, False, True, False, False, False, True)

        Assert.Equal({"a"}, Items(objLst))
    End Sub

End Class
