<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKouteiItem
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.img1 = New System.Windows.Forms.PictureBox
        Me.box1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.img2 = New System.Windows.Forms.PictureBox
        Me.box2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.img3 = New System.Windows.Forms.PictureBox
        Me.box3 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.img4 = New System.Windows.Forms.PictureBox
        Me.box4 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.img5 = New System.Windows.Forms.PictureBox
        Me.box5 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'box1, img1, Label1
        '
        Me.img1.BackColor = System.Drawing.Color.Transparent
        Me.img1.Image = Global.pelderio.My.Resources.Resources.Koutei01
        Me.img1.Location = New System.Drawing.Point(4, 4)
        Me.img1.Name = "img1"
        Me.img1.Size = New System.Drawing.Size(32, 32)
        Me.img1.TabStop = False
        Me.box1.BackColor = System.Drawing.Color.AliceBlue
        Me.box1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box1.Controls.Add(Me.img1)
        Me.box1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box1.Location = New System.Drawing.Point(30, 18)
        Me.box1.Name = "box1"
        Me.box1.Size = New System.Drawing.Size(42, 42)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "1"
        Me.Controls.Add(Me.box1)
        Me.Controls.Add(Me.Label1)
        '
        'box2, img2, Label2
        '
        Me.img2.BackColor = System.Drawing.Color.Transparent
        Me.img2.Image = Global.pelderio.My.Resources.Resources.Koutei02
        Me.img2.Location = New System.Drawing.Point(4, 4)
        Me.img2.Name = "img2"
        Me.img2.Size = New System.Drawing.Size(32, 32)
        Me.img2.TabStop = False
        Me.box2.BackColor = System.Drawing.Color.AliceBlue
        Me.box2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box2.Controls.Add(Me.img2)
        Me.box2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box2.Location = New System.Drawing.Point(105, 18)
        Me.box2.Name = "box2"
        Me.box2.Size = New System.Drawing.Size(42, 42)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(91, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "2"
        Me.Controls.Add(Me.box2)
        Me.Controls.Add(Me.Label2)
        '
        'box3, img3, Label3
        '
        Me.img3.BackColor = System.Drawing.Color.Transparent
        Me.img3.Image = Global.pelderio.My.Resources.Resources.Koutei03
        Me.img3.Location = New System.Drawing.Point(4, 4)
        Me.img3.Name = "img3"
        Me.img3.Size = New System.Drawing.Size(32, 32)
        Me.img3.TabStop = False
        Me.box3.BackColor = System.Drawing.Color.AliceBlue
        Me.box3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box3.Controls.Add(Me.img3)
        Me.box3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box3.Location = New System.Drawing.Point(180, 18)
        Me.box3.Name = "box3"
        Me.box3.Size = New System.Drawing.Size(42, 42)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(166, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "3"
        Me.Controls.Add(Me.box3)
        Me.Controls.Add(Me.Label3)
        '
        'box4, img4, Label4
        '
        Me.img4.BackColor = System.Drawing.Color.Transparent
        Me.img4.Image = Global.pelderio.My.Resources.Resources.Koutei04
        Me.img4.Location = New System.Drawing.Point(4, 4)
        Me.img4.Name = "img4"
        Me.img4.Size = New System.Drawing.Size(32, 32)
        Me.img4.TabStop = False
        Me.box4.BackColor = System.Drawing.Color.AliceBlue
        Me.box4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box4.Controls.Add(Me.img4)
        Me.box4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box4.Location = New System.Drawing.Point(255, 18)
        Me.box4.Name = "box4"
        Me.box4.Size = New System.Drawing.Size(42, 42)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(241, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "4"
        Me.Controls.Add(Me.box4)
        Me.Controls.Add(Me.Label4)
        '
        'box5, img5, Label5
        '
        Me.img5.BackColor = System.Drawing.Color.Transparent
        Me.img5.Image = Global.pelderio.My.Resources.Resources.Koutei05
        Me.img5.Location = New System.Drawing.Point(4, 4)
        Me.img5.Name = "img5"
        Me.img5.Size = New System.Drawing.Size(32, 32)
        Me.img5.TabStop = False
        Me.box5.BackColor = System.Drawing.Color.AliceBlue
        Me.box5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box5.Controls.Add(Me.img5)
        Me.box5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box5.Location = New System.Drawing.Point(330, 18)
        Me.box5.Name = "box5"
        Me.box5.Size = New System.Drawing.Size(42, 42)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(316, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "5"
        Me.Controls.Add(Me.box5)
        Me.Controls.Add(Me.Label5)
        '
        'FrmKouteiItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(390, 78)
        Me.Icon = Global.pelderio.My.Resources.Resources.app
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmKouteiItem"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "工程アイテム選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents img1 As System.Windows.Forms.PictureBox
    Friend WithEvents box1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents img2 As System.Windows.Forms.PictureBox
    Friend WithEvents box2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents img3 As System.Windows.Forms.PictureBox
    Friend WithEvents box3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents img4 As System.Windows.Forms.PictureBox
    Friend WithEvents box4 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents img5 As System.Windows.Forms.PictureBox
    Friend WithEvents box5 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
