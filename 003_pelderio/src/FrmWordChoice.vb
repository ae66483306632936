''' <summary>
''' Loads a word table through WpWordList when the form opens, then fills a tag combo box with every
''' distinct non-empty value found in the Tag1, Tag2 and Tag3 columns. Choosing or typing a tag
''' filters the word list to rows carrying that tag in any of the three columns. Double-clicking a
''' word stores it in ChoiceWord and hides the form, while Escape hides it without storing anything.
''' </summary>
Class FrmWordChoice

    Dim _wordList As DataTable
    Public ChoiceWord As String = ""

    Private Sub FrmWordChoice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '単語帳読込み
        Dim word As New WpWordList
        _wordList = word.GetData

        'タグリスト作成
        SetTagList()

    End Sub

    Private Sub SetTagList()

        Dim rw As DataRow
        Dim strTag1 As String
        Dim strTag2 As String
        Dim strTag3 As String
        Dim h As New Hashtable

        cmbTag.Items.Clear()
        ' The leading empty item means no filter, so selecting it lists every word.
        cmbTag.Items.Add("")

        For Each rw In _wordList.Rows

            strTag1 = ""
            strTag2 = ""
            strTag3 = ""

            If Not TypeOf (rw("Tag1")) Is DBNull Then
                strTag1 = CType(rw("Tag1"), String)
            End If
            If Not TypeOf (rw("Tag2")) Is DBNull Then
                strTag2 = CType(rw("Tag2"), String)
            End If
            If Not TypeOf (rw("Tag3")) Is DBNull Then
                strTag3 = CType(rw("Tag3"), String)
            End If

            ' The Hashtable keeps tags unique across rows and columns, so a tag that appears as
            ' Tag1 in one row and Tag3 in another is added to the combo box only once.
            If Not h.ContainsValue(strTag1) And Not String.IsNullOrEmpty(strTag1) Then
                h.Add(strTag1, strTag1)
                cmbTag.Items.Add(strTag1)
            End If

            If Not h.ContainsValue(strTag2) And Not String.IsNullOrEmpty(strTag2) Then
                h.Add(strTag2, strTag2)
                cmbTag.Items.Add(strTag2)
            End If

            If Not h.ContainsValue(strTag3) And Not String.IsNullOrEmpty(strTag3) Then
                h.Add(strTag3, strTag3)
                cmbTag.Items.Add(strTag3)
            End If

        Next

        ' Called directly because the combo text is still empty at this point, which fills the
        ' list with all words.
        cmbTag_SelectedIndexChanged(Nothing, EventArgs.Empty)

    End Sub

    Private Sub cmbTag_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTag.SelectedIndexChanged

        Dim tag As String = cmbTag.Text
        Dim rws() As DataRow

        If String.IsNullOrEmpty(tag) Then
            rws = _wordList.Select()
        Else
            ' Doubling single quotes keeps a tag such as O'Neil a valid literal in the DataTable
            ' filter expression.
            rws = _wordList.Select(String.Format("Tag1 = '{0}' or Tag2 = '{0}' or Tag3 = '{0}'", tag.Replace("'", "''")))
        End If

        lstWords.Items.Clear()

        Dim rw As DataRow

        For Each rw In rws

            ' Only the first column of each row is listed, and that is the value later returned as
            ' ChoiceWord.
            lstWords.Items.Add(rw.Item(0))

        Next

    End Sub

    Private Sub cmbTag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTag.TextChanged

        Dim tag As String = cmbTag.Text
        Dim intI As Integer

        intI = 0
        For Each obj As Object In cmbTag.Items

            ' The match is exact and case-sensitive; setting SelectedIndex raises
            ' SelectedIndexChanged, which refreshes the word list, while unmatched text leaves the
            ' selection unchanged.
            If tag.Equals(obj) Then
                cmbTag.SelectedIndex = intI
            End If

            intI += 1

        Next

    End Sub

    Private Sub lstWords_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstWords.DoubleClick

        ' Double-clicking where no item is selected changes nothing.
        If lstWords.SelectedIndex < 0 Then
            Exit Sub
        End If

        ChoiceWord = CStr(lstWords.Items(lstWords.SelectedIndex))
        Hide()

    End Sub

    Private Sub FrmWordChoice_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' ChoiceWord keeps its previous value, which starts out empty.
            Hide()
        End If

    End Sub
End Class
