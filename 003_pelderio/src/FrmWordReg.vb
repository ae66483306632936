''' <summary>
''' Shows the word list in an editable grid when the form loads, writes the edited table back on OK,
''' and closes without saving on Close.
''' </summary>
Class FrmWordReg

    Dim wpword As New WpWordList

    Private Sub FrmWordReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '単語帳読込み(xml)
        Me.DataGridView1.DataSource = wpword.GetData

    End Sub

    ''' <summary>
    ''' Casting the grid's DataSource to DataTable relies on GetData having bound one in Load.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        '単語帳更新(xml)
        wpword.WriteData(CType(DataGridView1.DataSource, DataTable))
        Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
