Public Class frmReNameFileTests

    <Fact>
    Sub StartRestoresSavedSettingsAndListsFiles()
        Dim strPath As String = MakeFolder("a.txt", "b.txt", "c.txt")

        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath
                     frm.TxtPathSaki.Text = strPath
                     frm.ChkRemoveSpace.Checked = True
                     frm.LstName.Items.Add("_start")
                 End Sub)

        WithForm(Sub(frm)
                     Assert.Equal(strPath, frm.TxtPathMoto.Text)
                     Assert.Equal(strPath, frm.TxtPathSaki.Text)
                     Assert.True(frm.ChkRemoveSpace.Checked)
                     Assert.Contains("_start", Items(frm.LstName))
                     Dim lstFiles = Items(frm.lstFileMoto)
                     lstFiles.Sort()
                     Assert.Equal({"a.txt", "b.txt", "c.txt"}, lstFiles)
                 End Sub)
    End Sub

End Class
