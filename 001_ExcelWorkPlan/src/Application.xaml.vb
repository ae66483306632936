Imports System.IO

''' <summary>
''' The launcher application (StartupUri MainWindow.xaml) and the shared helpers the main window
''' reaches Excel and the schedule books through.
''' </summary>
Class Application

    ''' <summary>Excel の ProgId</summary>
    Friend Const _comExcelAppName As String = "Excel.Application"

    ''' <summary>テンプレートのフォルダ（プログラムの隣）。テンプレート選択ダイアログはここから始まる。</summary>
    Friend Shared ReadOnly Property TempleteFolder As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "template")
        End Get
    End Property

    ''' <summary>新規工程表を作るブック（Workbooks.Add の元）。テンプレートのフォルダにある。</summary>
    Friend Shared ReadOnly Property NewBookPath As String
        Get
            Return Path.Combine(TempleteFolder, "KouteiBase.xlsm")
        End Get
    End Property

    ''' <summary>
    ''' The Excel the schedule books open in and that is left open for the user: the running one,
    ''' or a new one when none runs; shown or hidden as asked.
    ''' </summary>
    Friend Shared Function XlsApp(ByVal visible As Boolean) As Object
        Dim app As Object
        Try
            app = GetObject(, _comExcelAppName)
        Catch
            app = CreateObject(_comExcelAppName)
        End Try
        app.Visible = visible
        Return app
    End Function

    ''' <summary>Excel のウィンドウを前面に出す</summary>
    Friend Shared Sub ExcelProcessMoveForground()
        For Each proc As Process In Process.GetProcessesByName("EXCEL")
            WindowManager.MoveForground(proc)
        Next
    End Sub

    ''' <summary>
    ''' Copies the book, before it is changed, to name_backup.ext beside it (an older backup is
    ''' replaced).
    ''' </summary>
    Friend Shared Sub BackupBook(ByVal filepath As String)
        Dim backup As String = Path.GetFileNameWithoutExtension(filepath) & "_backup" & Path.GetExtension(filepath)
        File.Copy(filepath, Path.Combine(Path.GetDirectoryName(filepath), backup), True)
    End Sub

End Class
