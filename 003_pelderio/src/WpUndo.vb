' Keeps a one-step undo for a worksheet in a hidden sibling sheet named undosht in the same
' workbook. UndoSave copies the sheet there. Undo swaps the two sheets, so the saved copy takes
' the original name and the current state becomes the new undo sheet. ClearUndo deletes that
' sheet.
Imports System.Runtime.InteropServices

Friend Class WpUndo
    Private Const UNDOSHEETNAME As String = "undosht"

    Private _wpCom As New WpCommon

    'Undo()
    'アンドゥシートを戻してアクティブシートに。アンドゥシートに現在のシートデータが入る
    Friend Sub Undo(ByVal sheet As Object)
        Dim undoSht As Object
        undoSht = Me.GetUndoSheet(sheet.Parent)
        If undoSht Is Nothing Then
            Return
        End If

        ' Sheet names must be unique within a workbook. The undo sheet therefore first takes a
        ' temporary name, which frees undosht for the current sheet, and that rename in turn frees
        ' the original name.
        Dim actSheetName As String = sheet.Name
        '現在のシートをリネームしてコピー（アンドゥシートにデータを退避）
        undoSht.Name = _wpCom.CreateTempSheetName(sheet.Parent)
        'アンドゥシートをリネームして現在のシートに
        sheet.Name = UNDOSHEETNAME
        'アクティブシートにアンドゥシートのデータ
        undoSht.Name = actSheetName
        undoSht.Visible = True
        '非表示
        sheet.Visible = False

        '解放
        undoSht = Nothing
    End Sub

    '削除する
    Friend Sub ClearUndo(ByVal book As Object)
        Dim undoSht As Object = Me.GetUndoSheet(book)
        If Not undoSht Is Nothing Then
            _wpCom.SheetDelete(undoSht)
        End If

        '解放
        undoSht = Nothing
    End Sub

    'UndoSave()
    'アンドゥシートに現在のシートデータをコピー（アンドゥシートが無ければ作成）
    Friend Sub UndoSave(ByVal sheet As Object)
        Dim book As Object = sheet.Parent
        Call _wpCom.SheetCopy(book, sheet.Name, UNDOSHEETNAME, True, False)
    End Sub

    Friend Function GetUndoSheet(ByVal book As Object) As Object
        Dim ret As Object = Nothing
        Dim sht As Object
        For Each sht In book.Sheets
            If sht.Name = UNDOSHEETNAME Then
                ret = sht
                Exit For
            End If
        Next

        '解放
        sht = Nothing

        Return ret
    End Function

End Class
