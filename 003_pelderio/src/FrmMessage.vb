''' <summary>
''' エラーメッセージ表示画面（ExcelWorkPlan の Message 画面と同じ働き）。
''' The button opens the default mail program with a mail to support and the shown message as the
''' body.
''' </summary>
Friend Class FrmMessage

    Friend Shared Sub ShowMessageDialog(ByVal msg As String)
        Dim selfDlg As New FrmMessage()
        selfDlg.TxtMessage.Text = msg
        ' Blocks until the user closes the window, so the caller waits here.
        selfDlg.ShowDialog()
        selfDlg.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        'mailto:%1?subject=%2&body=
        Const MailToStr As String = "mailto:{0}?subject={1}&body={2}"
        'メールアドレス
        Dim MailSuportAddress As String = "helpdesk@example.com"
        '件名
        Dim Subject As String = "ExcelWorkPlan Support"
        'メール作成のためにメールアプリを起動
        System.Diagnostics.Process.Start(String.Format(MailToStr, MailSuportAddress, Subject, Uri.EscapeDataString(TxtMessage.Text)))
    End Sub

End Class
