Imports System.IO
Imports Xunit

''' <summary>
''' The jobs that run without Excel: the item pickers, the dates dialog, the word list and the
''' error log, through the dialogs as WpDialogs and WpWordList open them.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Each test that needs the word list deletes this file first, so WpWordList starts again from
    ''' its default words and the expected counts and tags hold.
    ''' </summary>
    Private ReadOnly _wordListFile As String = Path.Combine(My.Application.Info.DirectoryPath, "..", "data", "WordList.xml")

    ''' <summary>
    ''' xunit builds a new instance for every test, so this runs before each one and frees the log
    ''' file that an earlier test's writer still holds.
    ''' </summary>
    Public Sub New()
        CloseEarlierTestsLogWriters()
    End Sub

    <Fact>
    Public Sub KouteiItemPickerGivesTheItemOfTheKeyAndEscapeGivesNone()
        ' Each Answer is registered before its Show call, because that call blocks in the modal
        ' loop until the picker closes, and the answer runs from that loop's timer.
        Dim dlg As New WpDialogs()
        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.D3))
        Assert.Equal(WpDrawType.WpKouteiLineSolidAndDot, dlg.ShowKouteiItemChoiceDialog(0))
        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.NumPad5))
        ' A number-pad digit is read as well as a top-row digit: NumPad5 picks WpRightSymbol.
        Assert.Equal(WpDrawType.WpRightSymbol, dlg.ShowKouteiItemChoiceDialog(1))
        Answer(Of FrmKouteiItem)(Sub(f) PressKey(f, Keys.Escape))
        Assert.Equal(WpDrawType.None, dlg.ShowKouteiItemChoiceDialog(0))
    End Sub

    <Fact>
    Public Sub NetworkItemPickerGivesTheItemOfTheKeyAndEscapeGivesNone()
        Dim dlg As New WpDialogs()
        Answer(Of FrmNetworkItem)(Sub(f) PressKey(f, Keys.D9))
        Assert.Equal(WpDrawType.WpNetworkRightTopDot, dlg.ShowNetworkItemChoiceDialog(0))
        ' The network picker also reads letter keys: B picks WpNetworkDownArrow.
        Answer(Of FrmNetworkItem)(Sub(f) PressKey(f, Keys.B))
        Assert.Equal(WpDrawType.WpNetworkDownArrow, dlg.ShowNetworkItemChoiceDialog(0))
        Answer(Of FrmNetworkItem)(Sub(f) PressKey(f, Keys.Escape))
        Assert.Equal(WpDrawType.None, dlg.ShowNetworkItemChoiceDialog(0))
    End Sub

    <Fact>
    Public Sub PickerTileUnderThePointerKeepsItsRaisedBorderAndItsClickGivesTheItem()
        ' The borders are gathered inside the answers, which run while the picker is open, and are
        ' checked only after both pickers have closed.
        Dim borders As New List(Of BorderStyle)
        Answer(Of FrmKouteiItem)(Sub(f) borders.Add(RestOnTileAndClick(f.box2, f.img2)))
        Assert.Equal(WpDrawType.WpKouteiLineDot, New WpDialogs().ShowKouteiItemChoiceDialog(0))
        Answer(Of FrmNetworkItem)(Sub(f) borders.Add(RestOnTileAndClick(f.box2, f.img2)))
        Assert.Equal(WpDrawType.WpNetworkLeftBottomSolid, New WpDialogs().ShowNetworkItemChoiceDialog(0))
        ' Both tiles must still show Fixed3D after the mouse-leave events, so the raised border
        ' stays while the pointer rests on the tile.
        Assert.Equal({BorderStyle.Fixed3D, BorderStyle.Fixed3D}, borders.ToArray())
    End Sub

    <Fact>
    Public Sub DatesDialogReadsYyyyMMddAndFallsBackToToday()
        ' The two unreadable dates are expected to fall back to this value, so it is read before
        ' the dialog opens.
        Dim today As Date = Date.Today
        Answer(Of FrmDates)(Sub(f) f.BtnOk.PerformClick())
        ' The first text has a label before its date, and "2011.08.22" is still read as 22 August
        ' 2011. "20111332" has month 13 and "2011082" has only seven digits, so both fall back to
        ' today. Element 0 of the result is True for OK.
        Dim dates As Object() = New WpDialogs().ShowDatesDialog("作成日 2011.08.22", "20111332", "2011082")
        Assert.Equal(New Object() {True, New Date(2011, 8, 22), today, today}, dates)

        Answer(Of FrmDates)(Sub(f) f.BtnCancel.PerformClick())
        ' Cancel makes element 0 False, whatever the dates are.
        Assert.Equal(False, New WpDialogs().ShowDatesDialog("20120101", "", "20120131")(0))
    End Sub

    <Fact>
    Public Sub WordListIsCreatedWithTheDefaultsShownAndAnEditIsSaved()
        File.Delete(_wordListFile)
        ' The grid exists only while the dialog is open, so its values are copied out here and
        ' checked after RegWordList returns.
        Dim shown As Integer = 0, wordAndTagInk As Integer() = Nothing
        Answer(Of FrmWordReg)(Sub(f)
                                  Dim table = CType(f.DataGridView1.DataSource, DataTable)
                                  shown = table.Rows.Count
                                  ' Dark pixels in the word and tag cells of row 1 show that the
                                  ' grid draws its text, not only that it holds it.
                                  wordAndTagInk = {0, 1}.Select(Function(column) DarkPixels(f.DataGridView1, f.DataGridView1.GetCellDisplayRectangle(column, 1, False))).ToArray()
                                  ' The row is added to the DataTable bound to the grid, and OK
                                  ' saves the table, so the next GetData reads 14 rows.
                                  table.Rows.Add("外壁塗装工事", "工事")
                                  f.btnOK.PerformClick()
                              End Sub)
        Call New WpWordList().RegWordList()

        Assert.Equal(13, shown)
        Assert.All(wordAndTagInk, Sub(ink) Assert.True(ink > 0))
        Dim words As DataTable = New WpWordList().GetData()
        Assert.Equal(14, words.Rows.Count)
        Assert.Equal("工事", words.Select("Tango = '外壁塗装工事'").Single()("Tag1"))
    End Sub

    <Fact>
    Public Sub WordChoiceListsTheTagsFiltersByTagAndGivesTheChosenWord()
        File.Delete(_wordListFile)
        Dim tags As String() = Nothing, filtered As String() = Nothing
        Answer(Of FrmWordChoice)(Sub(f)
                                     tags = f.cmbTag.Items.Cast(Of String)().ToArray()
                                     ' Setting the tag text filters the word list to the words
                                     ' that carry that tag.
                                     f.cmbTag.Text = "補修"
                                     filtered = f.lstWords.Items.Cast(Of String)().ToArray()
                                     f.lstWords.SelectedIndex = 0
                                     ' A double-click on the selected word closes the dialog, and
                                     ' ChoceWord returns that word.
                                     Raise(f.lstWords, "OnDoubleClick", EventArgs.Empty)
                                 End Sub)
        Dim word As String = New WpWordList().ChoceWord()

        ' The tag list begins with an empty entry, followed by each tag of the default words.
        Assert.Equal(New String() {"", "その他", "工事", "撤去・解体", "補修"}, tags)
        Assert.Equal(New String() {"壁面ボード補修"}, filtered)
        Assert.Equal("壁面ボード補修", word)
    End Sub

    Private ReadOnly _logFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "excelworkplan", "excelworkplanlog.log")

    <Fact>
    Public Sub ExceptionIsWrittenToTheLog()
        ' The GUID makes the mark unique, so a line left in the log by an earlier run cannot
        ' satisfy the check.
        Dim mark As String = "log test " & Guid.NewGuid().ToString()
        Call New WpLogger().ExceptionLogWrite(New InvalidOperationException(mark))
        ' FileShare.ReadWrite lets the test read the log while the logger's writer may still have
        ' it open.
        Using reader As New StreamReader(New FileStream(_logFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Assert.Contains(mark, reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub LogThatCannotBeWrittenShowsTheErrorWindow()
        Dim shown As String = Nothing
        ' The error window is read and then closed by hand, so ExceptionLogWrite can return.
        Answer(Of FrmMessage)(Sub(f)
                                  shown = f.TxtMessage.Text
                                  f.Close()
                              End Sub)
        ' Opening the log with FileShare.None keeps the logger from writing, so it falls back to
        ' the error window. The lock lasts only for this one call.
        Using New FileStream(_logFile, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            Call New WpLogger().ExceptionLogWrite(New InvalidOperationException("not logged"))
        End Using
        Assert.StartsWith("例外ログの書き込みに失敗。", shown)
        ' The window carries the message of the exception that could not be logged.
        Assert.Contains("ログに出力しようとした例外 not logged", shown)
    End Sub

End Class
