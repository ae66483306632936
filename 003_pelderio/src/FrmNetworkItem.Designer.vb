<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNetworkItem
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNetworkItem))
        Me.img1 = New System.Windows.Forms.PictureBox
        Me.box1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.box2 = New System.Windows.Forms.Panel
        Me.img2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.box3 = New System.Windows.Forms.Panel
        Me.img3 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.box4 = New System.Windows.Forms.Panel
        Me.img4 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.box5 = New System.Windows.Forms.Panel
        Me.img5 = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.box0 = New System.Windows.Forms.Panel
        Me.img0 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.box9 = New System.Windows.Forms.Panel
        Me.img9 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.box8 = New System.Windows.Forms.Panel
        Me.img8 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.box7 = New System.Windows.Forms.Panel
        Me.img7 = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.box6 = New System.Windows.Forms.Panel
        Me.img6 = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.boxB = New System.Windows.Forms.Panel
        Me.imgB = New System.Windows.Forms.PictureBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.boxA = New System.Windows.Forms.Panel
        Me.imgA = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        CType(Me.img1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box1.SuspendLayout()
        Me.box2.SuspendLayout()
        CType(Me.img2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box3.SuspendLayout()
        CType(Me.img3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box4.SuspendLayout()
        CType(Me.img4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box5.SuspendLayout()
        CType(Me.img5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box0.SuspendLayout()
        CType(Me.img0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box9.SuspendLayout()
        CType(Me.img9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box8.SuspendLayout()
        CType(Me.img8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box7.SuspendLayout()
        CType(Me.img7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.box6.SuspendLayout()
        CType(Me.img6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxB.SuspendLayout()
        CType(Me.imgB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxA.SuspendLayout()
        CType(Me.imgA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'img1
        '
        Me.img1.BackColor = System.Drawing.Color.Transparent
        Me.img1.Image = CType(resources.GetObject("img1.Image"), System.Drawing.Image)
        Me.img1.Location = New System.Drawing.Point(2, 14)
        Me.img1.Name = "img1"
        Me.img1.Size = New System.Drawing.Size(32, 32)
        Me.img1.TabIndex = 0
        Me.img1.TabStop = False
        '
        'box1
        '
        Me.box1.BackColor = System.Drawing.Color.AliceBlue
        Me.box1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box1.Controls.Add(Me.img1)
        Me.box1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box1.Location = New System.Drawing.Point(30, 18)
        Me.box1.Name = "box1"
        Me.box1.Size = New System.Drawing.Size(42, 42)
        Me.box1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1"
        '
        'box2
        '
        Me.box2.BackColor = System.Drawing.Color.AliceBlue
        Me.box2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box2.Controls.Add(Me.img2)
        Me.box2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box2.Location = New System.Drawing.Point(100, 18)
        Me.box2.Name = "box2"
        Me.box2.Size = New System.Drawing.Size(42, 42)
        Me.box2.TabIndex = 3
        '
        'img2
        '
        Me.img2.BackColor = System.Drawing.Color.Transparent
        Me.img2.Image = CType(resources.GetObject("img2.Image"), System.Drawing.Image)
        Me.img2.Location = New System.Drawing.Point(3, 1)
        Me.img2.Name = "img2"
        Me.img2.Size = New System.Drawing.Size(32, 32)
        Me.img2.TabIndex = 0
        Me.img2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(86, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "2"
        '
        'box3
        '
        Me.box3.BackColor = System.Drawing.Color.AliceBlue
        Me.box3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box3.Controls.Add(Me.img3)
        Me.box3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box3.Location = New System.Drawing.Point(174, 18)
        Me.box3.Name = "box3"
        Me.box3.Size = New System.Drawing.Size(42, 42)
        Me.box3.TabIndex = 5
        '
        'img3
        '
        Me.img3.Image = CType(resources.GetObject("img3.Image"), System.Drawing.Image)
        Me.img3.Location = New System.Drawing.Point(3, 2)
        Me.img3.Name = "img3"
        Me.img3.Size = New System.Drawing.Size(32, 32)
        Me.img3.TabIndex = 0
        Me.img3.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "3"
        '
        'box4
        '
        Me.box4.BackColor = System.Drawing.Color.AliceBlue
        Me.box4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box4.Controls.Add(Me.img4)
        Me.box4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box4.Location = New System.Drawing.Point(249, 18)
        Me.box4.Name = "box4"
        Me.box4.Size = New System.Drawing.Size(42, 42)
        Me.box4.TabIndex = 7
        '
        'img4
        '
        Me.img4.Image = CType(resources.GetObject("img4.Image"), System.Drawing.Image)
        Me.img4.Location = New System.Drawing.Point(4, 13)
        Me.img4.Name = "img4"
        Me.img4.Size = New System.Drawing.Size(32, 32)
        Me.img4.TabIndex = 0
        Me.img4.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(235, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "4"
        '
        'box5
        '
        Me.box5.BackColor = System.Drawing.Color.AliceBlue
        Me.box5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box5.Controls.Add(Me.img5)
        Me.box5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box5.Location = New System.Drawing.Point(324, 18)
        Me.box5.Name = "box5"
        Me.box5.Size = New System.Drawing.Size(42, 42)
        Me.box5.TabIndex = 9
        '
        'img5
        '
        Me.img5.Image = CType(resources.GetObject("img5.Image"), System.Drawing.Image)
        Me.img5.Location = New System.Drawing.Point(0, 5)
        Me.img5.Name = "img5"
        Me.img5.Size = New System.Drawing.Size(32, 32)
        Me.img5.TabIndex = 0
        Me.img5.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(310, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "5"
        '
        'box0
        '
        Me.box0.BackColor = System.Drawing.Color.AliceBlue
        Me.box0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box0.Controls.Add(Me.img0)
        Me.box0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box0.Location = New System.Drawing.Point(324, 88)
        Me.box0.Name = "box0"
        Me.box0.Size = New System.Drawing.Size(42, 42)
        Me.box0.TabIndex = 19
        '
        'img0
        '
        Me.img0.Image = CType(resources.GetObject("img0.Image"), System.Drawing.Image)
        Me.img0.Location = New System.Drawing.Point(0, 5)
        Me.img0.Name = "img0"
        Me.img0.Size = New System.Drawing.Size(32, 32)
        Me.img0.TabIndex = 0
        Me.img0.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(310, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "0"
        '
        'box9
        '
        Me.box9.BackColor = System.Drawing.Color.AliceBlue
        Me.box9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box9.Controls.Add(Me.img9)
        Me.box9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box9.Location = New System.Drawing.Point(249, 88)
        Me.box9.Name = "box9"
        Me.box9.Size = New System.Drawing.Size(42, 42)
        Me.box9.TabIndex = 17
        '
        'img9
        '
        Me.img9.Image = CType(resources.GetObject("img9.Image"), System.Drawing.Image)
        Me.img9.Location = New System.Drawing.Point(3, 14)
        Me.img9.Name = "img9"
        Me.img9.Size = New System.Drawing.Size(32, 32)
        Me.img9.TabIndex = 0
        Me.img9.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(235, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "9"
        '
        'box8
        '
        Me.box8.BackColor = System.Drawing.Color.AliceBlue
        Me.box8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box8.Controls.Add(Me.img8)
        Me.box8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box8.Location = New System.Drawing.Point(174, 88)
        Me.box8.Name = "box8"
        Me.box8.Size = New System.Drawing.Size(42, 42)
        Me.box8.TabIndex = 15
        '
        'img8
        '
        Me.img8.Image = CType(resources.GetObject("img8.Image"), System.Drawing.Image)
        Me.img8.Location = New System.Drawing.Point(3, 0)
        Me.img8.Name = "img8"
        Me.img8.Size = New System.Drawing.Size(32, 32)
        Me.img8.TabIndex = 0
        Me.img8.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(160, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "8"
        '
        'box7
        '
        Me.box7.BackColor = System.Drawing.Color.AliceBlue
        Me.box7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box7.Controls.Add(Me.img7)
        Me.box7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box7.Location = New System.Drawing.Point(100, 88)
        Me.box7.Name = "box7"
        Me.box7.Size = New System.Drawing.Size(42, 42)
        Me.box7.TabIndex = 13
        '
        'img7
        '
        Me.img7.Image = CType(resources.GetObject("img7.Image"), System.Drawing.Image)
        Me.img7.Location = New System.Drawing.Point(4, 1)
        Me.img7.Name = "img7"
        Me.img7.Size = New System.Drawing.Size(32, 32)
        Me.img7.TabIndex = 0
        Me.img7.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(86, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "7"
        '
        'box6
        '
        Me.box6.BackColor = System.Drawing.Color.AliceBlue
        Me.box6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.box6.Controls.Add(Me.img6)
        Me.box6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.box6.Location = New System.Drawing.Point(30, 88)
        Me.box6.Name = "box6"
        Me.box6.Size = New System.Drawing.Size(42, 42)
        Me.box6.TabIndex = 11
        '
        'img6
        '
        Me.img6.Image = CType(resources.GetObject("img6.Image"), System.Drawing.Image)
        Me.img6.Location = New System.Drawing.Point(3, 13)
        Me.img6.Name = "img6"
        Me.img6.Size = New System.Drawing.Size(32, 32)
        Me.img6.TabIndex = 0
        Me.img6.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 86)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "6"
        '
        'boxB
        '
        Me.boxB.BackColor = System.Drawing.Color.AliceBlue
        Me.boxB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.boxB.Controls.Add(Me.imgB)
        Me.boxB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.boxB.Location = New System.Drawing.Point(100, 156)
        Me.boxB.Name = "boxB"
        Me.boxB.Size = New System.Drawing.Size(42, 42)
        Me.boxB.TabIndex = 23
        '
        'imgB
        '
        Me.imgB.Image = CType(resources.GetObject("imgB.Image"), System.Drawing.Image)
        Me.imgB.Location = New System.Drawing.Point(3, 12)
        Me.imgB.Name = "imgB"
        Me.imgB.Size = New System.Drawing.Size(32, 32)
        Me.imgB.TabIndex = 0
        Me.imgB.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(86, 154)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(18, 16)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "B"
        '
        'boxA
        '
        Me.boxA.BackColor = System.Drawing.Color.AliceBlue
        Me.boxA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.boxA.Controls.Add(Me.imgA)
        Me.boxA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.boxA.Location = New System.Drawing.Point(30, 156)
        Me.boxA.Name = "boxA"
        Me.boxA.Size = New System.Drawing.Size(42, 42)
        Me.boxA.TabIndex = 21
        '
        'imgA
        '
        Me.imgA.Image = CType(resources.GetObject("imgA.Image"), System.Drawing.Image)
        Me.imgA.Location = New System.Drawing.Point(3, 1)
        Me.imgA.Name = "imgA"
        Me.imgA.Size = New System.Drawing.Size(32, 32)
        Me.imgA.TabIndex = 0
        Me.imgA.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 154)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(18, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "A"
        '
        'FrmNetworkItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(390, 215)
        Me.Controls.Add(Me.boxB)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.boxA)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.box0)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.box9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.box8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.box7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.box6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.box5)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.box4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.box3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.box2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.box1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNetworkItem"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ネットワークアイテム選択"
        CType(Me.img1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box1.ResumeLayout(False)
        Me.box2.ResumeLayout(False)
        CType(Me.img2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box3.ResumeLayout(False)
        CType(Me.img3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box4.ResumeLayout(False)
        CType(Me.img4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box5.ResumeLayout(False)
        CType(Me.img5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box0.ResumeLayout(False)
        CType(Me.img0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box9.ResumeLayout(False)
        CType(Me.img9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box8.ResumeLayout(False)
        CType(Me.img8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box7.ResumeLayout(False)
        CType(Me.img7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.box6.ResumeLayout(False)
        CType(Me.img6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxB.ResumeLayout(False)
        CType(Me.imgB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxA.ResumeLayout(False)
        CType(Me.imgA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents img1 As System.Windows.Forms.PictureBox
    Friend WithEvents box1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents box2 As System.Windows.Forms.Panel
    Friend WithEvents img2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents box3 As System.Windows.Forms.Panel
    Friend WithEvents img3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents box4 As System.Windows.Forms.Panel
    Friend WithEvents img4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents box5 As System.Windows.Forms.Panel
    Friend WithEvents img5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents box0 As System.Windows.Forms.Panel
    Friend WithEvents img0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents box9 As System.Windows.Forms.Panel
    Friend WithEvents img9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents box8 As System.Windows.Forms.Panel
    Friend WithEvents img8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents box7 As System.Windows.Forms.Panel
    Friend WithEvents img7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents box6 As System.Windows.Forms.Panel
    Friend WithEvents img6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents boxB As System.Windows.Forms.Panel
    Friend WithEvents imgB As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents boxA As System.Windows.Forms.Panel
    Friend WithEvents imgA As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
