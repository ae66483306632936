''' <summary>
''' シート定義画面。Defines a template sheet: the eight named areas, the width per day and the
''' print area. The sheet is read with WpSheetProperties, where an area that is not defined yet
''' shows empty, and OK writes every value back through WpSheetProperties' Set members. An empty
''' print area removes it.
''' </summary>
Friend Class FrmSheetProperty

    Private _sheet As Object
    Private _prop As WpSheetProperties

    Public Sub New(ByVal sheet As Object)
        InitializeComponent()
        _sheet = sheet
        _prop = New WpSheetProperties(sheet, True)

        TxtDispDayArea.Text = AreaAddress(_prop.DispDayAreaRowIdx, AddressOf _prop.GetDispDayArea)
        TxtDispMonthArea.Text = AreaAddress(_prop.DispMonthAreaRowIdx, AddressOf _prop.GetDispMonthArea)
        TxtDispWeekArea.Text = AreaAddress(_prop.DispWeekAreaRowIdx, AddressOf _prop.GetDispWeekArea)
        TxtDispCreateDate.Text = AreaAddress(_prop.DispCreateDateAreaRowIdx, AddressOf _prop.GetDispCreateDateArea)
        TxtDispStartDate.Text = AreaAddress(_prop.DispStartDateAreaRowIdx, AddressOf _prop.GetDispStartDateArea)
        TxtDispFinishDate.Text = AreaAddress(_prop.DispFinishDateAreaRowIdx, AddressOf _prop.GetDispFinishDateArea)
        TxtDetailArea.Text = AreaAddress(_prop.DetailAreaRowStartIdx, AddressOf _prop.GetDetailArea)
        TxtMainDrawArea.Text = AreaAddress(_prop.MainDrawAreaRowStartIdx, AddressOf _prop.GetMainDrawArea)
        TxtInboxforDay.Text = CStr(_prop.InboxforDay)
        TxtPrintArea.Text = sheet.PageSetup.PrintArea
    End Sub

    ''' <summary>A1 address of an area, or "" when its row index was not found (0).</summary>
    Private Function AreaAddress(ByVal rowIdx As Integer, ByVal getArea As Func(Of Object, Object)) As String
        If rowIdx = 0 Then Return ""
        Return getArea(_sheet).Address(False, False)
    End Function

    ''' <summary>
    ''' An unreadable width or address shows the error and keeps the window open.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Try
            Dim inboxforDay As Double = CDbl(TxtInboxforDay.Text)
            _prop.SetDispDayArea(_sheet, TxtDispDayArea.Text)
            _prop.SetDispMonthArea(_sheet, TxtDispMonthArea.Text)
            _prop.SetDispWeekArea(_sheet, TxtDispWeekArea.Text)
            _prop.SetDispCreateDateArea(_sheet, TxtDispCreateDate.Text)
            _prop.SetDispStartDateArea(_sheet, TxtDispStartDate.Text)
            _prop.SetDispFinishDateArea(_sheet, TxtDispFinishDate.Text)
            _prop.SetDetailArea(_sheet, TxtDetailArea.Text)
            _prop.SetMainDrawArea(_sheet, TxtMainDrawArea.Text)
            _prop.SetInboxforDay(_sheet, inboxforDay)
            If String.IsNullOrEmpty(TxtPrintArea.Text) Then
                _prop.DeletePrintArea(_sheet)
            Else
                _prop.SetPrintArea(_sheet, TxtPrintArea.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

End Class
