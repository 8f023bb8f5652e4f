''' <summary>
''' Checks that F1 on the main window opens the update-history window modally; the timer-driven
''' closer catches it, and its text boxes must be read-only and hold the history heading and author
''' line.
''' </summary>
Public Class frmUpDateHistoryTests

    <Fact>
    Sub F1OpensUpdateHistory()
        WithForm(Sub(frm)
                     Dim objCloser As New ModalCloser(DialogResult.OK)
                     Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.F1))

                     Dim frmHistory = Assert.IsType(Of frmUpDateHistory)(objCloser.Dialog)
                     Assert.StartsWith("更新履歴", frmHistory.txtHistory.Text)
                     Assert.Contains("2017/04/21", frmHistory.txtHistory.Text)
                     Assert.Equal("by Aldafen", frmHistory.txtAuthor.Text)
                     Assert.True(frmHistory.txtHistory.ReadOnly)
                     Assert.True(frmHistory.txtAuthor.ReadOnly)
                 End Sub)
    End Sub

End Class
