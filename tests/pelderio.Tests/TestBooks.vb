''' <summary>
''' The books the sheet tests work on: the host example's template book on a new Excel stand-in,
''' in the Japanese culture of the Excel the add-in is made for (dates as yyyy/MM/dd, Japanese
''' weekday names).
''' </summary>
Friend Module TestBooks

    Friend Function NewScheduleBook() As Object
        CloseEarlierTestsLogWriters()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Return ExcelHost.TemplateBook.Create(New Excel.Application())
    End Function

    ''' <summary>Clicks the button with that text on the window (a message box's OK or Cancel).</summary>
    Friend Sub Click(ByVal dlg As Form, ByVal text As String)
        dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

End Module
