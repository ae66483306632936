' Shows a message in a modal dialog and can pass that text, URI-escaped, as the body of a
' prefilled support email opened in the default mail client.
Imports System.Windows

''' <summary>
''' Message.xaml の相互作用ロジック
''' </summary>
Partial Public Class Message

    Friend Shared Sub ShowMessageDialog(ByVal msg As String)
        ' Message双方向通信で使うため、TryCatchを外す
        Dim selfDlg = New Message()
        selfDlg.TxtMessage.Text = msg
        ' Returns only after the user closes the dialog.
        selfDlg.ShowDialog()
        selfDlg.Close()
        selfDlg = Nothing
    End Sub

    ''' <summary>
    ''' Escaping stops characters such as &amp; from cutting the body short.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs)
        'mailto:%1?subject=%2&body=
        Const MailToStr As String = "mailto:{0}?subject={1}&body={2}"
        'メールアドレス
        Dim MailSuportAddress As String = "helpdesk@example.com"
        '件名
        Dim Subject As String = "ExcelWorkPlan Support"
        '本文
        Dim Body As String = Uri.EscapeDataString(TxtMessage.Text)
        'メール作成のためにメールアプリを起動
        System.Diagnostics.Process.Start(String.Format(MailToStr, MailSuportAddress, Subject, Body))
    End Sub

End Class
