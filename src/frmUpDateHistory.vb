''' <summary>
''' Loads a fixed update-history line and an author line into read-only text boxes when shown.
''' </summary>
Public Class frmUpDateHistory

    Private Sub frmUpDateHistory_Load(sender As Object, e As EventArgs) Handles Me.Load

        txtHistory.Text = "更新履歴" & vbCrLf
        txtHistory.Text = txtHistory.Text & "2017/04/21  複数ファイルの処理が一部おかしかったのを修正 " & vbCrLf

        txtAuthor.Text = "by Aldafen"

        txtAuthor.ReadOnly = True
        txtHistory.ReadOnly = True

    End Sub


End Class
