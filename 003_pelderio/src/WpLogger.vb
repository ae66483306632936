'2012/09/11 例外ログ書き込みを追加できるようにし、内部ログを削除
<System.Runtime.InteropServices.ComVisible(False)>
Public Class WpLogger

    ''' <summary>
    ''' The default file log is pointed at an excelworkplan folder under My Documents, with
    ''' excelworkplanlog as the base file name.
    ''' </summary>
    Public Sub New()
        Try
            With My.Application.Log
                With .DefaultFileLogWriter
                    .Location = Microsoft.VisualBasic.Logging.LogFileLocation.Custom
                    .CustomLocation = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "excelworkplan")
                    .BaseFileName = "excelworkplanlog"
                End With
            End With
        Catch ex As Exception
            ' On failure the error is shown in a dialog and rethrown, so no half-configured logger
            ' is returned.
            Dim msg As String = String.Format("ログ出力処理の初期化に失敗しました。{0} {1}", ex.Message, ex.StackTrace)
            FrmMessage.ShowMessageDialog(msg)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' [2012/08/30 新規] 例外発生を捕捉した場合のログ書き込みを行う
    ''' </summary>
    ''' <param name="e">捕捉した例外オブジェクト</param>
    ''' <remarks>
    ''' 例外捕捉とそのログ書き込みを行った後でReThrowし、上位例外＞ダイアログ表示の流れで処理します
    ''' のログ書き込みが複数回にならないよう注意してください。
    ''' </remarks>
    Public Sub ExceptionLogWrite(ByVal e As Exception)

        ' The exception is written at Error level with the current date and time as its message,
        ' then flushed at once so the entry reaches the file.
        Try
            '書き込み
            My.Application.Log.WriteException(e, TraceEventType.Error, _
                                              String.Format("{0} {1}", Now.ToShortDateString(), Now.ToShortTimeString()))
            '強制ファイルフラッシュ（必須）
            My.Application.Log.DefaultFileLogWriter.Flush()
        Catch exSub As Exception
            ' A failed write is reported in a dialog with the original exception's message and
            ' stack, and nothing is rethrown, so logging never raises to the caller.
            Dim msg As String = String.Format("例外ログの書き込みに失敗。{0} {1}", exSub.Message, exSub.StackTrace)
            msg &= vbCrLf
            msg &= vbCrLf
            msg &= String.Format("ログに出力しようとした例外 {0} {1}", e.Message, e.StackTrace)
            FrmMessage.ShowMessageDialog(msg)
        End Try
    End Sub

    ''' <summary>
    ''' [2012/08/30 新規] 例外ログ書き込み機能
    ''' </summary>
    ''' <param name="msg">書込みたいメッセージ</param>
    Public Sub ExceptionLogWrite(ByVal msg As String)
        ' The date and time are appended to the given text, which is written as an Error entry and
        ' flushed.
        Try
            '書き込み
            My.Application.Log.WriteEntry(msg + String.Format(" {0} {1}", Now.ToShortDateString(), Now.ToShortTimeString()), _
                                          TraceEventType.Error)
            '強制ファイルフラッシュ（必須）
            My.Application.Log.DefaultFileLogWriter.Flush()
        Catch exSub As Exception
            ' As with the exception overload, a failed write is shown in a dialog together with
            ' the text that could not be logged.
            Dim msgS As String = String.Format("例外ログの書き込みに失敗。{0} {1}", exSub.Message, exSub.StackTrace)
            msgS &= vbCrLf
            msgS &= vbCrLf
            msgS &= String.Format("ログに出力しようとした例外 {0}", msg)
            FrmMessage.ShowMessageDialog(msgS)
        End Try
    End Sub

End Class
