''' <summary>
''' Copies a block of cells from one sheet to another in two steps. ItemCopy checks the selection
''' against the sheet's drawing area. It stores the book name and absolute row and column bounds in
''' the shared WpItemCopyStaticSave module, then has WpCommon.SheetCopy copy the sheet into a sheet
''' named CopyTempSheet. ItemPaste works only after a successful ItemCopy: it finds that book and
''' temp sheet, reads the same address there, and pastes a block of the same size at the new
''' selection. If the book or temp sheet has gone, CanCopy is cleared and later pastes do nothing
''' until the next copy.
''' </summary>
Friend Class WpItemCopy
    'コピー保管シート
    Private Const COPY_SHEET_NAME As String = "CopyTempSheet"
    '共通処理クラス
    Private _wpCom As WpCommon

    Public Sub New()
        _wpCom = New WpCommon()
    End Sub

    ''' <summary>
    ''' 項目コピー
    ''' </summary>
    ''' <param name="rngSelection">選択されたRangeオブジェクト</param>
    Friend Sub ItemCopy(ByVal rngSelection)
        '選択されたシートオブジェクト
        Dim wsOpen = rngSelection.Parent
        '選択されたシートが含まれるブックオブジェクト
        Dim wbOpen = wsOpen.Parent

        'プロパティオブジェクト、描画エリア範囲取得用
        Dim wpSheet As New WpSheetProperties(wsOpen, False)


        ' End indexes are start plus count minus one; a selection of B3:D7 gives rows 3 to 7 and
        ' columns 2 to 4.
        Dim iSelectRowStart As Integer = rngSelection.Row()
        Dim iSelectRowEnd As Integer = iSelectRowStart + rngSelection.Rows.Count - 1
        Dim iSelectColStart As Integer = rngSelection.Column()
        Dim iSelectColEnd As Integer = iSelectColStart + rngSelection.Columns.Count - 1


        ' Rows may run from the main drawing area start to the detail area end, while columns are
        ' limited to the detail area.
        Dim iSheetDrawRowStart As Integer = wpSheet.MainDrawAreaRowStartIdx
        Dim iSheetDrawRowEnd As Integer = wpSheet.DetailAreaRowEndIdx

        Dim iSheetDrawColStart As Integer = wpSheet.DetailAreaColStartIdx
        Dim iSheetDrawColEnd As Integer = wpSheet.DetailAreaColEndIdx

        ' Each edge is checked on its own, and any edge outside the area throws before the shared
        ' state is touched, so an earlier copy stays usable.
        If iSelectRowStart < iSheetDrawRowStart Then
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        If iSelectRowEnd > iSheetDrawRowEnd Then
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        If iSelectColStart < iSheetDrawColStart Then
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        If iSelectColEnd > iSheetDrawColEnd Then
            Throw New Exception(Resources.Messages.INVALIDRANGE)
        End If

        ' Bounds are saved as absolute sheet indexes because ItemPaste reads the same address from
        ' the temp sheet.
        WpItemCopyStaticSave.CanCopy = True
        WpItemCopyStaticSave.SaveCopyBookName = wbOpen.Name
        WpItemCopyStaticSave.Save_CopyRange_RowStart = iSelectRowStart
        WpItemCopyStaticSave.Save_CopyRange_RowEnd = iSelectRowEnd
        WpItemCopyStaticSave.Save_CopyRange_ColStart = iSelectColStart
        WpItemCopyStaticSave.Save_CopyRange_ColEnd = iSelectColEnd

        'シートコピー処理
        _wpCom.SheetCopy(wbOpen, wsOpen.Name, COPY_SHEET_NAME, True, False)

    End Sub

    ''' <summary>
    ''' 項目貼付
    ''' </summary>
    ''' <param name="rngSelection">選択されたRangeオブジェクト</param>
    Friend Sub ItemPaste(ByVal rngSelection)
        '選択されたシートオブジェクト
        Dim wsCur = rngSelection.Parent
        Dim wpSheet As New WpSheetProperties(wsCur, False)
        '選択されたシートが含まれるブックオブジェクト
        Dim wbOpen = wsCur.Parent
        Dim apl = rngSelection.Application
        Dim shSheet = Nothing
        ' Without a prior successful copy there is nothing to paste, so the call silently does
        ' nothing.
        If Not WpItemCopyStaticSave.CanCopy Then
            Return
        End If

        Dim bFindFromBook = False

        ' Books are matched by name only; a match without the temp sheet disables further pastes.
        For Each tempBook In apl.Workbooks
            If tempBook.Name.Equals(WpItemCopyStaticSave.SaveCopyBookName) Then
                bFindFromBook = True
                shSheet = _wpCom.GetSheet(tempBook, COPY_SHEET_NAME)
                If shSheet Is Nothing Then
                    'コピー用シートが見つかりません。
                    WpItemCopyStaticSave.CanCopy = False
                    Return
                End If
            End If
        Next
        'ブック名が違っている場合
        If bFindFromBook = False Then
            'コピー元のブックがありません。
            WpItemCopyStaticSave.CanCopy = False
            Return
        End If

        ' The copied cells are read from the temp sheet at the saved address, not from the live
        ' source sheet.
        Dim copyRange = shSheet.Range( _
                        shSheet.Cells(WpItemCopyStaticSave.Save_CopyRange_RowStart, _
                                       WpItemCopyStaticSave.Save_CopyRange_ColStart), _
                        shSheet.Cells(WpItemCopyStaticSave.Save_CopyRange_RowEnd, _
                                       WpItemCopyStaticSave.Save_CopyRange_ColEnd))

        ' The target keeps the copied size, anchored at the selection's top-left cell, whatever
        ' the selection's size; copied rows 5 to 8 pasted at row 10 fill rows 10 to 13.
        Dim iRowStart As Integer = rngSelection.Row()
        Dim iRowEnd As Integer = iRowStart + _
                                (WpItemCopyStaticSave.Save_CopyRange_RowEnd - _
                                WpItemCopyStaticSave.Save_CopyRange_RowStart)

        Dim iColStart As Integer = rngSelection.Column()
        Dim iColEnd As Integer = iColStart + _
                                 (WpItemCopyStaticSave.Save_CopyRange_ColEnd - _
                                 WpItemCopyStaticSave.Save_CopyRange_ColStart)

        Dim pasteRange = wsCur.Range( _
                            wsCur.Cells(iRowStart, iColStart), _
                            wsCur.Cells(iRowEnd, iColEnd))

        ' The destination's formats are first laid onto the temp block, so the later paste brings
        ' the copied contents while keeping the destination's formatting.
        With pasteRange
            'クリップボードに値を設定するためのコピー
            .Copy()
            'セルの書式のみ貼り付け
            copyRange.PasteSpecial(Paste:=WpStyles.XlPasteType.xlPasteFormats, Operation:=WpStyles.ExcelConstants.xlNone, SkipBlanks:=False, Transpose:=False)
        End With
        copyRange.Copy()
        ' Paste with no destination uses the sheet's current selection, so this relies on the
        ' selection still being the target.
        wsCur.Paste()
        ' The sheet properties are rebuilt after the cells change.
        wpSheet.ResetSheetPropertyes(wsCur)

    End Sub


End Class
