''' <summary>
''' Dialog that edits a creation date, a start date and a completion date as yyyy/MM/dd strings
''' shown in three DateTimePickers. Each property setter normalizes its input through GetDateString
''' and then moves the matching picker. The OK button copies the pickers back through those same
''' setters and sets IsOk. Both buttons only hide the form, so the instance survives and the caller
''' can read IsOk and the three dates afterwards.
''' </summary>
Friend Class FrmDates
    Private _isOk As Boolean = False
    Private _createDate As String
    Private _tyakkouDate As String
    Private _syunkouDate As String
    Private _wpCom As New WpCommon

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property IsOk() As Boolean
        Get
            Return _isOk
        End Get
        Set(ByVal value As Boolean)
            _isOk = value
        End Set
    End Property

    Public Property CreateDate() As String
        Get
            Return _createDate
        End Get
        Set(ByVal value As String)
            ' CDate relies on GetDateString returning either today's date or a string that already
            ' passed IsDate; the other two setters rely on the same thing.
            _createDate = Me.GetDateString(value)
            Me.DateTimePicker1.Value = CDate(_createDate)
        End Set
    End Property

    Public Property TyakkouDate() As String
        Get
            Return _tyakkouDate
        End Get
        Set(ByVal value As String)
            _tyakkouDate = Me.GetDateString(value)
            Me.DateTimePicker2.Value = CDate(_tyakkouDate)
        End Set
    End Property

    Public Property SyunkouDate() As String
        Get
            Return _syunkouDate
        End Get
        Set(ByVal value As String)
            _syunkouDate = Me.GetDateString(value)
            Me.DateTimePicker3.Value = CDate(_syunkouDate)
        End Set
    End Property


    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                 Handles BtnCancel.Click
        ' Cancel leaves the three stored date strings as they were last set.
        _isOk = False
        Me.Hide()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                             Handles BtnOk.Click
        _isOk = True
        ' Going through the setters means each picker value is passed through GetDateString again
        ' rather than stored directly.
        Me.CreateDate = Me.DateTimePicker1.Value.ToString("yyyy/MM/dd")
        Me.TyakkouDate = Me.DateTimePicker2.Value.ToString("yyyy/MM/dd")
        Me.SyunkouDate = Me.DateTimePicker3.Value.ToString("yyyy/MM/dd")
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Whatever DeleteMoji returns is used only if it is exactly 8 characters and, split as 4-2-2
    ''' into year/month/day, passes IsDate; empty text, any other length and invalid dates all fall
    ''' back to today. For example 20240305 becomes 2024/03/05, while 20241399 fails IsDate and
    ''' yields today.
    ''' </summary>
    Private Function GetDateString(ByVal src As String) As String
        Dim strDate As String
        strDate = _wpCom.DeleteMoji(src)
        If String.IsNullOrEmpty(strDate) Then
            strDate = Now.ToString("yyyy/MM/dd")
        Else
            If Len(strDate) = 8 Then
                strDate = String.Format("{0}/{1}/{2}", _
                                         Mid$(strDate, 1, 4), Mid$(strDate, 5, 2), Mid$(strDate, 7, 2))
                If IsDate(strDate) = False Then
                    strDate = Now.ToString("yyyy/MM/dd")
                End If
            Else
                strDate = Now.ToString("yyyy/MM/dd")
            End If
        End If

        Return strDate

    End Function

End Class
