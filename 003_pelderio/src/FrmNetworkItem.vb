''' <summary>
''' A picker dialog for twelve network drawing types: the user presses a key or clicks a tile, the
''' choice is stored in DrawType, and the form hides itself rather than closing. Each tile is a
''' Panel holding a PictureBox, and both raise the same click handler. Shared hover handlers switch
''' the panel's border to mark the tile under the mouse. The constructor's placement mode is read
''' later by Load to optionally center the form on the cursor. Escape hides the form without
''' touching DrawType, so DrawType stays None on a new instance or keeps the earlier choice on a
''' reused one.
''' </summary>
Friend Class FrmNetworkItem

    ''' <summary>
    ''' The mode must be stored here because Load reads it when the form is first shown. Of the
    ''' values in the field's remarks, only 1 changes anything in this class.
    ''' </summary>
    Public Sub New(ByVal dispPointMode As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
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

    ''' <summary>座標表示方法(戻り値)</summary>
    ''' <remarks>0:左上,1:中央,2:近い場所(未使用)</remarks>
    Private _dispPointMode As Integer = 0

#End Region

#Region "メソッド"
    ''' <summary>
    ''' Every selection path ends here. The value is set before Hide, so it is already in place when
    ''' the caller resumes after the form disappears.
    ''' </summary>
    Private Sub Choiced(ByVal itemType As WpDrawType)
        DrawType = itemType
        Me.Hide()
    End Sub
#End Region

    '/// ******************************************************************
    ' * @brief       キー押し時処理
    ' * 
    ' * @param[in]   Form内でキーが押されたときに発生するイベントのデータを指定します
    ' * 
    ' * @retval      none
    ' * 
    ' * @note        
    ' * ******************************************************************/
    Private Sub FrmNetworkItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The top-row digit and the numpad digit map to the same type. Keys 1–5 give the solid
        ' variants and 6–9 then 0 give the dotted ones, in the same order as tiles box1–box0. A
        ' and B give the arrows, and any other key is ignored.
        Select Case e.KeyCode
            Case Keys.D1, Keys.NumPad1
                Choiced(WpDrawType.WpNetworkLeftTopSolid)
            Case Keys.D2, Keys.NumPad2
                Choiced(WpDrawType.WpNetworkLeftBottomSolid)
            Case Keys.D3, Keys.NumPad3
                Choiced(WpDrawType.WpNetworkRightBottomSolid)
            Case Keys.D4, Keys.NumPad4
                Choiced(WpDrawType.WpNetworkRightTopSolid)
            Case Keys.D5, Keys.NumPad5
                Choiced(WpDrawType.WpNetworkVerticalSolid)
            Case Keys.D6, Keys.NumPad6
                Choiced(WpDrawType.WpNetworkLeftTopDot)
            Case Keys.D7, Keys.NumPad7
                Choiced(WpDrawType.WpNetworkLeftBottomDot)
            Case Keys.D8, Keys.NumPad8
                Choiced(WpDrawType.WpNetworkRightBottomDot)
            Case Keys.D9, Keys.NumPad9
                Choiced(WpDrawType.WpNetworkRightTopDot)
            Case Keys.D0, Keys.NumPad0
                Choiced(WpDrawType.WpNetworkVerticalDot)
            Case Keys.A
                Choiced(WpDrawType.WpNetworkUpArrow)
            Case Keys.B
                Choiced(WpDrawType.WpNetworkDownArrow)
            ' This is the only path that hides the form without assigning DrawType.
            Case Keys.Escape
                Me.Hide()

        End Select
    End Sub

    '/// ******************************************************************
    ' * @brief       項目選択イベント処理
    ' * 
    ' * @param[in]   イベントデータ
    ' * 
    ' * @retval      none
    ' * 
    ' * @note        
    ' * ******************************************************************/
    Private Sub box1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img1.Click, box1.Click
        ' Both the picture and its surrounding panel are wired to this handler, so a click
        ' anywhere on a tile selects it. The same pattern holds for every tile below.
        Choiced(WpDrawType.WpNetworkLeftTopSolid)
    End Sub
    Private Sub box2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img2.Click, box2.Click
        Choiced(WpDrawType.WpNetworkLeftBottomSolid)
    End Sub
    Private Sub box3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img3.Click, box3.Click
        Choiced(WpDrawType.WpNetworkRightBottomSolid)
    End Sub
    Private Sub box4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img4.Click, box4.Click
        Choiced(WpDrawType.WpNetworkRightTopSolid)
    End Sub
    Private Sub box5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img5.Click, box5.Click
        Choiced(WpDrawType.WpNetworkVerticalSolid)
    End Sub
    Private Sub box6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img6.Click, box6.Click
        Choiced(WpDrawType.WpNetworkLeftTopDot)
    End Sub
    Private Sub box7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img7.Click, box7.Click
        Choiced(WpDrawType.WpNetworkLeftBottomDot)
    End Sub
    Private Sub box8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img8.Click, box8.Click
        Choiced(WpDrawType.WpNetworkRightBottomDot)
    End Sub
    Private Sub box9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img9.Click, box9.Click
        Choiced(WpDrawType.WpNetworkRightTopDot)
    End Sub
    Private Sub box0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img0.Click, box0.Click
        Choiced(WpDrawType.WpNetworkVerticalDot)
    End Sub
    '' Start 2008/07/18
    Private Sub boxA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgA.Click, boxA.Click
        Choiced(WpDrawType.WpNetworkUpArrow)
    End Sub
    Private Sub boxB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgB.Click, boxB.Click
        Choiced(WpDrawType.WpNetworkDownArrow)
    End Sub
    '' End 2008/07/18

    Private Sub FrmNetworkItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '画面表示位置 近場所
        If _dispPointMode = 1 Then
            ' The form is centered on the cursor using integer division. For example, with Width
            ' 300 and the cursor at X 500, Left becomes 350. Any mode other than 1 leaves the
            ' form's own start position unchanged.
            Me.Left = MousePosition.X - Me.Width \ 2
            Me.Top = MousePosition.Y - Me.Height \ 2
        End If


    End Sub

    Private Sub ItemPanel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles box1.MouseEnter, box2.MouseEnter, box3.MouseEnter, box4.MouseEnter, box5.MouseEnter, box0.MouseEnter, box9.MouseEnter, box8.MouseEnter, box7.MouseEnter, box6.MouseEnter, boxB.MouseEnter, boxA.MouseEnter
        ' The raised border marks the tile currently under the pointer.
        CType(sender, Panel).BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub ItemPanel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles box1.MouseLeave, box2.MouseLeave, box3.MouseLeave, box4.MouseLeave, box5.MouseLeave, box0.MouseLeave, box9.MouseLeave, box8.MouseLeave, box7.MouseLeave, box6.MouseLeave, boxB.MouseLeave, boxA.MouseLeave
        Dim tile As Panel = CType(sender, Panel)
        ' A panel also gets MouseLeave when the pointer moves onto its child picture. The border
        ' is reset only if the cursor is really outside the panel's client area, so a tile stays
        ' raised while the pointer moves over its image.
        If Not tile.ClientRectangle.Contains(tile.PointToClient(MousePosition)) Then tile.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub ItemPicture_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img1.MouseEnter, img2.MouseEnter, img3.MouseEnter, img4.MouseEnter, img5.MouseEnter, img0.MouseEnter, img9.MouseEnter, img8.MouseEnter, img7.MouseEnter, img6.MouseEnter, imgB.MouseEnter, imgA.MouseEnter

        ' The cast assumes every picture's direct parent is a Panel, so hovering over the image
        ' highlights the whole tile.
        CType(CType(sender, PictureBox).Parent, Panel).BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub ItemPicture_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img1.MouseLeave, img2.MouseLeave, img3.MouseLeave, img4.MouseLeave, img5.MouseLeave, img0.MouseLeave, img9.MouseLeave, img8.MouseLeave, img7.MouseLeave, img6.MouseLeave, imgB.MouseLeave, imgA.MouseLeave

        Dim tile As Panel = CType(CType(sender, PictureBox).Parent, Panel)
        ' Moving from the image onto the surrounding panel leaves the cursor inside the panel's
        ' rectangle, so the raised border stays. It drops back to FixedSingle only when the
        ' pointer leaves the tile entirely.
        If Not tile.ClientRectangle.Contains(tile.PointToClient(MousePosition)) Then tile.BorderStyle = BorderStyle.FixedSingle
    End Sub
End Class
