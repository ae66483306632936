''' <summary>
''' Picker window for one of the five schedule items: three kinds of schedule line and the two
''' symbols. Like FrmNetworkItem, the choice is left in DrawType and the window only hides itself,
''' so the caller reads DrawType after it closes.
''' </summary>
Friend Class FrmKouteiItem

    ''' <summary>
    ''' dispPointMode 1 centres the window on the mouse pointer when it loads; any other value
    ''' leaves the form's own start position.
    ''' </summary>
    Public Sub New(ByVal dispPointMode As Integer)
        InitializeComponent()
        _dispPointMode = dispPointMode
    End Sub

#Region "プロパティ"
    ''' <summary>描画タイプ(戻り値)</summary>
    Private _drawType As WpDrawType = WpDrawType.None
    ''' <summary>描画タイプを取得</summary>
    Public Property DrawType() As WpDrawType
        Get
            Return _drawType
        End Get
        Set(ByVal Value As WpDrawType)
            _drawType = Value
        End Set
    End Property

    ''' <summary>座標表示方法</summary>
    ''' <remarks>0:左上,1:中央</remarks>
    Private _dispPointMode As Integer = 0
#End Region

    ''' <summary>
    ''' Hiding instead of closing leaves the window object in place, so the caller can still read
    ''' DrawType after the dialog returns.
    ''' </summary>
    Private Sub Choiced(ByVal itemType As WpDrawType)
        DrawType = itemType
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Digits follow the tile labels 1 to 5. Escape leaves DrawType as it is.
    ''' </summary>
    Private Sub FrmKouteiItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any other key is ignored and the window stays open.
        Select Case e.KeyCode
            Case Keys.D1, Keys.NumPad1
                Choiced(WpDrawType.WpKouteiLineSolid)
            Case Keys.D2, Keys.NumPad2
                Choiced(WpDrawType.WpKouteiLineDot)
            Case Keys.D3, Keys.NumPad3
                Choiced(WpDrawType.WpKouteiLineSolidAndDot)
            Case Keys.D4, Keys.NumPad4
                Choiced(WpDrawType.WpLeftSymbol)
            Case Keys.D5, Keys.NumPad5
                Choiced(WpDrawType.WpRightSymbol)
            Case Keys.Escape
                Me.Hide()
        End Select
    End Sub

    ''' <summary>
    ''' Each tile answers both on its panel and on the picture inside it, so a click anywhere on the
    ''' tile picks the same item.
    ''' </summary>
    Private Sub box1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img1.Click, box1.Click
        Choiced(WpDrawType.WpKouteiLineSolid)
    End Sub
    Private Sub box2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img2.Click, box2.Click
        Choiced(WpDrawType.WpKouteiLineDot)
    End Sub
    Private Sub box3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img3.Click, box3.Click
        Choiced(WpDrawType.WpKouteiLineSolidAndDot)
    End Sub
    Private Sub box4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img4.Click, box4.Click
        Choiced(WpDrawType.WpLeftSymbol)
    End Sub
    Private Sub box5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img5.Click, box5.Click
        Choiced(WpDrawType.WpRightSymbol)
    End Sub

    Private Sub FrmKouteiItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '画面表示位置 マウスの位置
        If _dispPointMode = 1 Then
            ' Integer halves put the window's centre under the pointer: a pointer at (500, 400)
            ' and a 200 × 150 window give Left 400 and Top 325.
            Me.Left = MousePosition.X - Me.Width \ 2
            Me.Top = MousePosition.Y - Me.Height \ 2
        End If
    End Sub

    ''' <summary>
    ''' The raised 3D border marks the tile under the pointer.
    ''' </summary>
    Private Sub ItemPanel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles box1.MouseEnter, box2.MouseEnter, box3.MouseEnter, box4.MouseEnter, box5.MouseEnter
        CType(sender, Panel).BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub ItemPanel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles box1.MouseLeave, box2.MouseLeave, box3.MouseLeave, box4.MouseLeave, box5.MouseLeave
        Dim tile As Panel = CType(sender, Panel)
        ' The panel's MouseLeave also fires when the pointer moves onto its own picture, so the
        ' flat border comes back only once the pointer is outside the panel's client rectangle.
        If Not tile.ClientRectangle.Contains(tile.PointToClient(MousePosition)) Then tile.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub ItemPicture_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img1.MouseEnter, img2.MouseEnter, img3.MouseEnter, img4.MouseEnter, img5.MouseEnter
        ' Entering the picture raises its parent panel, so the tile stays highlighted while the
        ' pointer is over the image.
        CType(CType(sender, PictureBox).Parent, Panel).BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub ItemPicture_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img1.MouseLeave, img2.MouseLeave, img3.MouseLeave, img4.MouseLeave, img5.MouseLeave
        Dim tile As Panel = CType(CType(sender, PictureBox).Parent, Panel)
        ' Leaving the picture for the surrounding panel keeps the raised border; only leaving the
        ' whole tile flattens it.
        If Not tile.ClientRectangle.Contains(tile.PointToClient(MousePosition)) Then tile.BorderStyle = BorderStyle.FixedSingle
    End Sub
End Class
