''' <summary>
''' The schedule book that the host works on, as a template lays it out: a 工程表 sheet with the
''' creation, start and completion dates in B2:B4, the month, day and weekday rows 6 to 8 over
''' F:AI (30 columns), the detail list B6:E38 (its titles in rows 6 to 8) beside the drawing area
''' F9:AI38, one day per column (InboxforDay1), and the first three items in B10:B12. The names are
''' the sheet's own, as in a template book.
''' </summary>
Public Module TemplateBook

    Public Function Create(ByVal app As Object) As Object
        Dim book As Object = app.Workbooks.Add()
        Dim sheet As Object = book.Sheets(1)
        sheet.Name = "工程表"
        sheet.Range("B2").Value = "作成日 2026.12.01"
        sheet.Range("B3").Value = "着工日 2026.12.01"
        sheet.Range("B4").Value = "竣工日 2026.12.30"
        sheet.Range("B10").Value = "仮設工事"
        sheet.Range("B11").Value = "解体工事"
        sheet.Range("B12").Value = "内装工事"
        Dim areas As New Dictionary(Of String, String) From {
            {"DispCreateDate", "B2"}, {"DispStartDate", "B3"}, {"DispFinishDate", "B4"},
            {"DispMonthArea", "F6:AI6"}, {"DispDayArea", "F7:AI7"}, {"DispWeekArea", "F8:AI8"},
            {"DetailArea", "B6:E38"}, {"MainDrawArea", "F9:AI38"}, {"InboxforDay1", "C65000"}}
        For Each area In areas
            sheet.Names.Add(Name:=area.Key, RefersToR1C1:=sheet.Range(area.Value))
        Next
        Return book
    End Function

End Module
