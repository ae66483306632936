<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSheetProperty
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblDispDayArea = New System.Windows.Forms.Label
        Me.TxtDispDayArea = New System.Windows.Forms.TextBox
        Me.LblDispMonthArea = New System.Windows.Forms.Label
        Me.TxtDispMonthArea = New System.Windows.Forms.TextBox
        Me.LblDispWeekArea = New System.Windows.Forms.Label
        Me.TxtDispWeekArea = New System.Windows.Forms.TextBox
        Me.LblDispCreateDate = New System.Windows.Forms.Label
        Me.TxtDispCreateDate = New System.Windows.Forms.TextBox
        Me.LblDispStartDate = New System.Windows.Forms.Label
        Me.TxtDispStartDate = New System.Windows.Forms.TextBox
        Me.LblDispFinishDate = New System.Windows.Forms.Label
        Me.TxtDispFinishDate = New System.Windows.Forms.TextBox
        Me.LblDetailArea = New System.Windows.Forms.Label
        Me.TxtDetailArea = New System.Windows.Forms.TextBox
        Me.LblMainDrawArea = New System.Windows.Forms.Label
        Me.TxtMainDrawArea = New System.Windows.Forms.TextBox
        Me.LblInboxforDay = New System.Windows.Forms.Label
        Me.TxtInboxforDay = New System.Windows.Forms.TextBox
        Me.LblPrintArea = New System.Windows.Forms.Label
        Me.TxtPrintArea = New System.Windows.Forms.TextBox
        Me.BtnOk = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LblDispDayArea.AutoSize = True
        Me.LblDispDayArea.Location = New System.Drawing.Point(12, 17)
        Me.LblDispDayArea.Name = "LblDispDayArea"
        Me.LblDispDayArea.Text = "日の表示行"
        Me.TxtDispDayArea.Location = New System.Drawing.Point(130, 14)
        Me.TxtDispDayArea.Name = "TxtDispDayArea"
        Me.TxtDispDayArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispDayArea.TabIndex = 0
        Me.Controls.Add(Me.LblDispDayArea)
        Me.Controls.Add(Me.TxtDispDayArea)
        Me.LblDispMonthArea.AutoSize = True
        Me.LblDispMonthArea.Location = New System.Drawing.Point(12, 45)
        Me.LblDispMonthArea.Name = "LblDispMonthArea"
        Me.LblDispMonthArea.Text = "月の表示行"
        Me.TxtDispMonthArea.Location = New System.Drawing.Point(130, 42)
        Me.TxtDispMonthArea.Name = "TxtDispMonthArea"
        Me.TxtDispMonthArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispMonthArea.TabIndex = 1
        Me.Controls.Add(Me.LblDispMonthArea)
        Me.Controls.Add(Me.TxtDispMonthArea)
        Me.LblDispWeekArea.AutoSize = True
        Me.LblDispWeekArea.Location = New System.Drawing.Point(12, 73)
        Me.LblDispWeekArea.Name = "LblDispWeekArea"
        Me.LblDispWeekArea.Text = "曜日の表示行"
        Me.TxtDispWeekArea.Location = New System.Drawing.Point(130, 70)
        Me.TxtDispWeekArea.Name = "TxtDispWeekArea"
        Me.TxtDispWeekArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispWeekArea.TabIndex = 2
        Me.Controls.Add(Me.LblDispWeekArea)
        Me.Controls.Add(Me.TxtDispWeekArea)
        Me.LblDispCreateDate.AutoSize = True
        Me.LblDispCreateDate.Location = New System.Drawing.Point(12, 101)
        Me.LblDispCreateDate.Name = "LblDispCreateDate"
        Me.LblDispCreateDate.Text = "作成日セル"
        Me.TxtDispCreateDate.Location = New System.Drawing.Point(130, 98)
        Me.TxtDispCreateDate.Name = "TxtDispCreateDate"
        Me.TxtDispCreateDate.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispCreateDate.TabIndex = 3
        Me.Controls.Add(Me.LblDispCreateDate)
        Me.Controls.Add(Me.TxtDispCreateDate)
        Me.LblDispStartDate.AutoSize = True
        Me.LblDispStartDate.Location = New System.Drawing.Point(12, 129)
        Me.LblDispStartDate.Name = "LblDispStartDate"
        Me.LblDispStartDate.Text = "着工日セル"
        Me.TxtDispStartDate.Location = New System.Drawing.Point(130, 126)
        Me.TxtDispStartDate.Name = "TxtDispStartDate"
        Me.TxtDispStartDate.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispStartDate.TabIndex = 4
        Me.Controls.Add(Me.LblDispStartDate)
        Me.Controls.Add(Me.TxtDispStartDate)
        Me.LblDispFinishDate.AutoSize = True
        Me.LblDispFinishDate.Location = New System.Drawing.Point(12, 157)
        Me.LblDispFinishDate.Name = "LblDispFinishDate"
        Me.LblDispFinishDate.Text = "竣工日セル"
        Me.TxtDispFinishDate.Location = New System.Drawing.Point(130, 154)
        Me.TxtDispFinishDate.Name = "TxtDispFinishDate"
        Me.TxtDispFinishDate.Size = New System.Drawing.Size(180, 19)
        Me.TxtDispFinishDate.TabIndex = 5
        Me.Controls.Add(Me.LblDispFinishDate)
        Me.Controls.Add(Me.TxtDispFinishDate)
        Me.LblDetailArea.AutoSize = True
        Me.LblDetailArea.Location = New System.Drawing.Point(12, 185)
        Me.LblDetailArea.Name = "LblDetailArea"
        Me.LblDetailArea.Text = "詳細エリア"
        Me.TxtDetailArea.Location = New System.Drawing.Point(130, 182)
        Me.TxtDetailArea.Name = "TxtDetailArea"
        Me.TxtDetailArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtDetailArea.TabIndex = 6
        Me.Controls.Add(Me.LblDetailArea)
        Me.Controls.Add(Me.TxtDetailArea)
        Me.LblMainDrawArea.AutoSize = True
        Me.LblMainDrawArea.Location = New System.Drawing.Point(12, 213)
        Me.LblMainDrawArea.Name = "LblMainDrawArea"
        Me.LblMainDrawArea.Text = "工程描画エリア"
        Me.TxtMainDrawArea.Location = New System.Drawing.Point(130, 210)
        Me.TxtMainDrawArea.Name = "TxtMainDrawArea"
        Me.TxtMainDrawArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtMainDrawArea.TabIndex = 7
        Me.Controls.Add(Me.LblMainDrawArea)
        Me.Controls.Add(Me.TxtMainDrawArea)
        Me.LblInboxforDay.AutoSize = True
        Me.LblInboxforDay.Location = New System.Drawing.Point(12, 241)
        Me.LblInboxforDay.Name = "LblInboxforDay"
        Me.LblInboxforDay.Text = "1日当たり幅"
        Me.TxtInboxforDay.Location = New System.Drawing.Point(130, 238)
        Me.TxtInboxforDay.Name = "TxtInboxforDay"
        Me.TxtInboxforDay.Size = New System.Drawing.Size(180, 19)
        Me.TxtInboxforDay.TabIndex = 8
        Me.Controls.Add(Me.LblInboxforDay)
        Me.Controls.Add(Me.TxtInboxforDay)
        Me.LblPrintArea.AutoSize = True
        Me.LblPrintArea.Location = New System.Drawing.Point(12, 269)
        Me.LblPrintArea.Name = "LblPrintArea"
        Me.LblPrintArea.Text = "印刷範囲"
        Me.TxtPrintArea.Location = New System.Drawing.Point(130, 266)
        Me.TxtPrintArea.Name = "TxtPrintArea"
        Me.TxtPrintArea.Size = New System.Drawing.Size(180, 19)
        Me.TxtPrintArea.TabIndex = 9
        Me.Controls.Add(Me.LblPrintArea)
        Me.Controls.Add(Me.TxtPrintArea)
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(154, 300)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 23)
        Me.BtnOk.TabIndex = 10
        Me.BtnOk.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(235, 300)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 11
        Me.BtnCancel.Text = "Cancel"
        '
        'FrmSheetProperty
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(324, 334)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.BtnCancel)
        Me.Icon = Global.pelderio.My.Resources.Resources.app
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSheetProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "シート定義"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblDispDayArea As System.Windows.Forms.Label
    Friend WithEvents TxtDispDayArea As System.Windows.Forms.TextBox
    Friend WithEvents LblDispMonthArea As System.Windows.Forms.Label
    Friend WithEvents TxtDispMonthArea As System.Windows.Forms.TextBox
    Friend WithEvents LblDispWeekArea As System.Windows.Forms.Label
    Friend WithEvents TxtDispWeekArea As System.Windows.Forms.TextBox
    Friend WithEvents LblDispCreateDate As System.Windows.Forms.Label
    Friend WithEvents TxtDispCreateDate As System.Windows.Forms.TextBox
    Friend WithEvents LblDispStartDate As System.Windows.Forms.Label
    Friend WithEvents TxtDispStartDate As System.Windows.Forms.TextBox
    Friend WithEvents LblDispFinishDate As System.Windows.Forms.Label
    Friend WithEvents TxtDispFinishDate As System.Windows.Forms.TextBox
    Friend WithEvents LblDetailArea As System.Windows.Forms.Label
    Friend WithEvents TxtDetailArea As System.Windows.Forms.TextBox
    Friend WithEvents LblMainDrawArea As System.Windows.Forms.Label
    Friend WithEvents TxtMainDrawArea As System.Windows.Forms.TextBox
    Friend WithEvents LblInboxforDay As System.Windows.Forms.Label
    Friend WithEvents TxtInboxforDay As System.Windows.Forms.TextBox
    Friend WithEvents LblPrintArea As System.Windows.Forms.Label
    Friend WithEvents TxtPrintArea As System.Windows.Forms.TextBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
