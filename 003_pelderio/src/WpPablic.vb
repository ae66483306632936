' A COM-visible facade for Excel-side commands. Most public methods follow the same path. Each one
' checks its argument with a WpCommon test and returns an error WpResultMessage if the test fails.
' Otherwise it saves ScreenUpdating and sometimes the window zoom, may take an undo snapshot and
' unprotect the sheet, then hands the work to one of the helper objects. In Finally it restores
' the saved state, reprotects the sheet and calls ReleaseComObjectRosary on each passed object.
' Exceptions are logged and turned into error results, so they do not propagate to the COM caller.
Imports System

Imports Microsoft.VisualBasic

''' <summary>
''' ComClassAttribute exposes the class, its default interface and its events interface to COM under
''' the three GUID constants declared below.
''' </summary>
<ComClass(WpPablic.ClassId, WpPablic.InterfaceId, WpPablic.EventsId)> _
Public Class WpPablic

#Region "COMに公開されるクラス"

    ''' <summary>
    ''' COM clients and registrations identify the class and its interfaces by these GUIDs, so
    ''' changing any of them breaks clients already bound to the old values.
    ''' </summary>
    Public Const ClassId As String = "708f17a7-8b78-4df3-a690-8274da3b053a"
    Public Const InterfaceId As String = "cca889c6-aee5-405f-8796-82ed53672e0b"
    Public Const EventsId As String = "430713ce-c864-478d-b93c-2c4cd0bb283f"

#End Region

    ''' <summary>
    ''' Every helper is created once per WpPablic instance and shared by all calls on that instance.
    ''' In particular, the UndoSave calls made by the editing methods and the Undo call in WpUndo
    ''' all go through the single _wpUndo object.
    ''' </summary>
    Private _wpLog As New WpLogger()
    Private _wpCom As New WpCommon()
    Private _wpDraw As New WpDraw()
    Private _wpFunc As New WpFunction()
    Private _wpDlg As New WpDialogs()
    Private _wpUndo As New WpUndo()
    Private _wpCopy As New WpItemCopy()

    'コンストラクタ：COMインスタンスを生成できるか確認する
    Public Sub New()
        ' When the creatability check fails, the exception leaves New, so a COM client's attempt
        ' to create the object fails and no instance is returned.
        If Not _wpCom.IsCreatableComInstans() Then
            Throw New Exception(Resources.Messages.CertificationError)
        End If
    End Sub

#Region "自動化関数"

#Region "COMに公開されないプロパティ・メソッド"

#End Region

#Region "COMに公開されるプロパティ・メソッド"

    ''' <summary>
    ''' ブックがテンプレートか？
    ''' </summary>
    ''' <param name="book">入力ブック</param>
    ''' <returns>ブックがテンプレートならTrue</returns>
    ''' <remarks></remarks>
    Public Function WpIsTemplateBookCheck(ByVal book As Object) As Object
        ' The return type is Object because the failure path returns a WpResultMessage while the
        ' success path returns whatever IsTemplateBookCheck yields, so callers must check which
        ' one they received.
        If Not _wpCom.IsBook(book) Then
            Return New WpResultMessage(True, Resources.Messages.NoBook)
        End If
        Return _wpCom.IsTemplateBookCheck(book)
    End Function

    ''' <summary>
    ''' 入力ブックを保存して閉じる
    ''' </summary>
    ''' <param name="book">ブック</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpBookSaveClose(ByVal book As Object) As WpResultMessage
        ' Validation runs before the Try, so a rejected argument is neither closed nor released
        ' here.
        If Not _wpCom.IsBook(book) Then
            Return New WpResultMessage(True, Resources.Messages.NoBook)
        End If
        ' Members on the Object parameters in this class are resolved by late binding at run time,
        ' so a wrong object type surfaces as an exception caught below rather than as a compile
        ' error.
        Try
            Call _wpFunc.BookSaveClose(book)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            ' Returning from inside Catch still runs Finally, so the book is released on both the
            ' success and the failure path.
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(book)
            ' Setting the ByVal parameter to Nothing clears only this method's local reference and
            ' does not affect the caller's variable.
            book = Nothing
            ' Forces a collection so that runtime wrappers no longer referenced after the close
            ' can be reclaimed without waiting for the next automatic collection.
            GC.Collect()
        End Try
        ' Success is signalled by the parameterless constructor, while every failure path passes
        ' True together with a message.
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 入力ブックを変更せず閉じる
    ''' </summary>
    ''' <param name="book">ブック</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpBookUnSaveClose(ByVal book As Object) As WpResultMessage
        If Not _wpCom.IsBook(book) Then
            Return New WpResultMessage(True, Resources.Messages.NoBook)
        End If
        Try
            ' Same flow as WpBookSaveClose, differing only in the helper call, including the
            ' forced collection in Finally.
            Call _wpFunc.BookUnSaveClose(book)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(book)
            book = Nothing
            GC.Collect()
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' アンドゥ機能
    ''' </summary>
    ''' <param name="sheet">アンドゥするシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpUndo(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        ' The current value is captured before screen updating is turned off, and Finally writes
        ' back exactly this value. For example, True becomes False during the undo and returns to
        ' True, while a caller that already had it False keeps False.
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        sheet.Application.ScreenUpdating = False
        Try
            ' No undo snapshot is taken and the sheet is not unprotected here, because this method
            ' consumes earlier snapshots rather than creating one.
            Call _wpUndo.Undo(sheet)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 工程線、工程線マークの描画
    ''' </summary>
    ''' <param name="drawType">描画アイテムタイプ</param>
    ''' <param name="rngSelection">描画範囲</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpDraw(ByVal drawType As WpDrawType, ByVal rngSelection As Object) As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        ' Both values are read before the Try so that Finally can always restore them, even when
        ' drawing throws.
        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Dim zoom As Double = rngSelection.Application.ActiveWindow.Zoom

        Try
            rngSelection.Application.ScreenUpdating = False
            ' Range.Parent is the worksheet holding the range. The snapshot is taken before
            ' unprotecting and drawing, so it reflects the sheet as the user left it.
            Call _wpUndo.UndoSave(rngSelection.Parent)
            Call _wpCom.SheetUnProtect(rngSelection.Parent)

            ' Drawing runs at 100% zoom. For example, a window at 75 is switched to 100 now and
            ' set back to 75 in Finally, while a window already at 100 is left untouched both
            ' times.
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = 100
            End If

            ' A drawType with no matching Case, such as None, draws nothing. The undo snapshot is
            ' still taken and a success result is still returned.
            Select Case drawType
                Case WpDrawType.WpKouteiLineSolid
                    Call _wpDraw.DrawRangeKouteiLineSolid(rngSelection)
                Case WpDrawType.WpKouteiLineDot
                    Call _wpDraw.DrawRangeKouteiLineDot(rngSelection)
                Case WpDrawType.WpKouteiLineSolidAndDot
                    Call _wpDraw.DrawRangeKouteiLineSolidAndDot(rngSelection)
                Case WpDrawType.WpLeftSymbol
                    Call _wpDraw.DrawRangeLeftSymbol(rngSelection)
                Case WpDrawType.WpRightSymbol
                    Call _wpDraw.DrawRangeRightSymbol(rngSelection)
                Case WpDrawType.WpNetworkRightTopSolid
                    Call _wpDraw.DrawRangeNetworkRightTopSolid(rngSelection)
                Case WpDrawType.WpNetworkLeftTopSolid
                    Call _wpDraw.DrawRangeNetworkLeftTopSolid(rngSelection)
                Case WpDrawType.WpNetworkRightBottomSolid
                    Call _wpDraw.DrawRangeNetworkRightBottomSolid(rngSelection)
                Case WpDrawType.WpNetworkLeftBottomSolid
                    Call _wpDraw.DrawRangeNetworkLeftBottomSolid(rngSelection)
                Case WpDrawType.WpNetworkVerticalSolid
                    Call _wpDraw.DrawRangeNetworkVerticalSolid(rngSelection)
                Case WpDrawType.WpNetworkRightTopDot
                    Call _wpDraw.DrawRangeNetworkRightTopDot(rngSelection)
                Case WpDrawType.WpNetworkLeftTopDot
                    Call _wpDraw.DrawRangeNetworkLeftTopDot(rngSelection)
                Case WpDrawType.WpNetworkRightBottomDot
                    Call _wpDraw.DrawRangeNetworkRightBottomDot(rngSelection)
                Case WpDrawType.WpNetworkLeftBottomDot
                    Call _wpDraw.DrawRangeNetworkLeftBottomDot(rngSelection)
                Case WpDrawType.WpNetworkVerticalDot
                    Call _wpDraw.DrawRangeNetworkVerticalDot(rngSelection)
                Case WpDrawType.WpDeleteKouteiLine
                    ' The three single-category delete calls take a second argument, passed as
                    ' Nothing here, whereas DeleteRangeAll takes only the range.
                    Call _wpDraw.DeleteRangeKouteiLine(rngSelection, Nothing)
                Case WpDrawType.WpDeleteNetworkLine
                    Call _wpDraw.DeleteRangeNetworkLine(rngSelection, Nothing)
                Case WpDrawType.WpDeleteSymbol
                    Call _wpDraw.DeleteRangeSymbol(rngSelection, Nothing)
                Case WpDrawType.WpDeleteAll
                    Call _wpDraw.DeleteRangeAll(rngSelection)
                Case WpDrawType.WpNetworkUpArrow
                    Call _wpDraw.DrawRangeNetworkUpArrow(rngSelection)
                Case WpDrawType.WpNetworkDownArrow
                    Call _wpDraw.DrawRangeNetworkDownArrow(rngSelection)

            End Select
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            ' Restore order is zoom, then screen updating, then protection, then release. The
            ' sheet is reprotected even when drawing failed.
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = zoom
            End If
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(rngSelection.Parent)
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 工程線および詳細アイテムの選択をしたシェイプオブジェクトの描画
    ''' </summary>
    ''' <param name="rngSelection">描画範囲</param>
    ''' <param name="dispPointMode">頂点の表示・非表示モード</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpChoiseAndDrawKouteiItem(ByVal rngSelection As Object, _
                                              Optional ByVal dispPointMode As Integer = 0) _
                                              As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        ' The dialog is shown before the Try, so an exception from the dialog reaches the caller
        ' unlogged and the range is not released.
        Dim drawitemtype As WpDrawType = _wpDlg.ShowKouteiItemChoiceDialog(dispPointMode)

        Try
            ' None means the user made no choice. This returns success without drawing, but
            ' Finally still runs.
            If drawitemtype = WpDrawType.None Then
                Return New WpResultMessage()
            End If

            ' WpDraw performs the undo snapshot, protection, zoom and screen-updating handling,
            ' and its result is passed back unchanged.
            Return Me.WpDraw(drawitemtype, rngSelection)

        Finally
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
    End Function

    ''' <summary>
    ''' ネットワーク線の選択したシェイプオブジェクトの描画
    ''' </summary>
    ''' <param name="rngSelection">描画範囲</param>
    ''' <param name="dispPointMode">頂点の表示・非表示モード</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpChoiseAndDrawNetworkItem(ByVal rngSelection As Object, _
                                               Optional ByVal dispPointMode As Integer = 0) _
                                               As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        ' Works like WpChoiseAndDrawKouteiItem but uses the network-line dialog. dispPointMode
        ' defaults to 0 and is passed to the dialog unchanged.
        Dim drawitemtype As WpDrawType = _wpDlg.ShowNetworkItemChoiceDialog(dispPointMode)

        Try
            If drawitemtype = WpDrawType.None Then
                Return New WpResultMessage()
            End If
            Return Me.WpDraw(drawitemtype, rngSelection)

        Finally
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
    End Function

    ''' <summary>
    ''' 日付入力→日付の設定
    ''' </summary>
    ''' <param name="sheet">日付を設定するシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpSetDates(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        Try
            sheet.Application.ScreenUpdating = False
            ' The snapshot is taken before the dates are written, so the state before input can be
            ' restored through WpUndo. The sheet is not unprotected around this call.
            Call _wpUndo.UndoSave(sheet)
            Call _wpFunc.InputAndSetDates(sheet)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' ワークブックのPDF変換
    ''' </summary>
    ''' <param name="book">入力ブック</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpFuncExportPdf(ByVal book As Object) As WpResultMessage
        ' No screen-updating change and no undo snapshot happen here. Only validation, the export
        ' call, logging and release.
        If Not _wpCom.IsBook(book) Then
            Return New WpResultMessage(True, Resources.Messages.NoBook)
        End If

        Try
            Call _wpFunc.ExportPdf(book, "")
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(book)
            book = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 打合せ・休日の編集
    ''' </summary>
    ''' <param name="rngSelection">作業範囲</param>
    ''' <param name="isDelete">削除モードですか？</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpAmikakeHoliday(ByVal rngSelection As Object, _
                                     Optional ByVal isDelete As Boolean = False) _
                                     As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If
        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Try
            rngSelection.Application.ScreenUpdating = False
            ' The snapshot covers the whole parent sheet of the range. isDelete, which defaults to
            ' False, is passed through to select the helper's delete mode.
            Call _wpUndo.UndoSave(rngSelection.Parent)
            Call _wpFunc.AmikakeHoliday(rngSelection, isDelete)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 行の分割
    ''' </summary>
    ''' <param name="sheet">対象シート</param>
    ''' <param name="rowDivType">行分割タイプ</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpRowDivide(ByVal sheet As Object, ByVal rowDivType As WpRowDivideType) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        Try
            sheet.Application.ScreenUpdating = False
            ' The row-division type is passed through unchecked, and any value the helper does not
            ' accept surfaces only as a caught exception.
            Call _wpUndo.UndoSave(sheet)
            Call _wpFunc.RowDivide(sheet, rowDivType)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 印刷プレビューの表示
    ''' </summary>
    ''' <param name="sheet">対象シート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpPrintPreview(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Try
            ' Only the helper call is wrapped. Screen updating and protection are left as they
            ' are.
            Call _wpFunc.PrintSheet(sheet)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 表題罫線固定
    ''' </summary>
    ''' <param name="isKotei">固定</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WpHyoudaiKotei(ByVal sheet As Object, _
                                   Optional ByVal isKotei As Boolean = True) _
                                   As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        Try
            ' This method changes neither protection nor undo state. isKotei defaults to True and
            ' is forwarded unchanged.
            sheet.Application.ScreenUpdating = False
            Call _wpFunc.HyoudaiKotei(sheet, isKotei)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 全フォーマットを明朝体にする
    ''' </summary>
    ''' <param name="sheet">変換したいシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpChangeSheetFontFamilyMityou(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Try
            ' The two font methods differ only in the WpDefine constant they pass, and neither
            ' takes an undo snapshot nor changes screen updating.
            Call _wpFunc.ChangeSheetFontFamily(sheet, WpDefine.FONT_FAMILY_MINTYO)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 全フォーマットをｺﾞｼｯｸにする
    ''' </summary>
    ''' <param name="sheet">変換したいシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpChangeSheetFontFamilyGothic(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Try
            Call _wpFunc.ChangeSheetFontFamily(sheet, WpDefine.FONT_FAMILY_GOTHIC)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 選択行のコピー
    ''' </summary>
    ''' <param name="rngSelection">選択範囲</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpItemCopy(ByVal rngSelection As Object) As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Dim zoom As Double = rngSelection.Application.ActiveWindow.Zoom

        Try
            ' Copying takes no undo snapshot, unlike WpItemPaste. The zoom is set to 100 before
            ' unprotecting, mirroring the drawing path.
            rngSelection.Application.ScreenUpdating = False

            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = 100
            End If

            Call _wpCom.SheetUnProtect(rngSelection.Parent)

            ' Whatever ItemCopy records stays in the shared _wpCopy instance, which WpItemPaste on
            ' the same WpPablic object then uses.
            Call _wpCopy.ItemCopy(rngSelection)

        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = zoom
            End If
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(rngSelection.Parent)
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 必要分の行をコピー・貼付
    ''' </summary>
    ''' <param name="rngSelection">選択範囲</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpItemPaste(ByVal rngSelection As Object) As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Dim zoom As Double = rngSelection.Application.ActiveWindow.Zoom

        Try
            rngSelection.Application.ScreenUpdating = False

            ' Here the snapshot comes before the zoom change and the unprotect, so undo returns
            ' the sheet to its state before the paste.
            Call _wpUndo.UndoSave(rngSelection.Parent)

            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = 100
            End If

            Call _wpCom.SheetUnProtect(rngSelection.Parent)

            Call _wpCopy.ItemPaste(rngSelection)

        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = zoom
            End If
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(rngSelection.Parent)
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' エクセルからシェイプ化
    ''' </summary>
    ''' <param name="shapeSheet">シェイプシート（※ローカルシートのこと）</param>
    ''' <param name="sheet">シェイプ化したい内容のあるシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpAddExcelShape(ByVal shapeSheet As Object, ByVal sheet As Object, _
                                    ByVal ribbonControlId As String) _
                                    As WpResultMessage
        ' Both sheets are validated with the same NoSheet message, so the caller cannot tell which
        ' argument was rejected.
        If Not _wpCom.IsSheet(shapeSheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        Try
            sheet.Application.ScreenUpdating = False
            ' Only the target sheet is snapshotted, unprotected and later reprotected. shapeSheet
            ' is just read by the helper and then released.
            Call _wpUndo.UndoSave(sheet)
            Call _wpCom.SheetUnProtect(sheet)
            ' ribbonControlId is forwarded without any check.
            Call _wpFunc.AddExcelShape(shapeSheet, sheet, ribbonControlId)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(sheet)
            ' Both COM objects are released whether the helper succeeded or threw.
            Call _wpCom.ReleaseComObjectRosary(shapeSheet)
            Call _wpCom.ReleaseComObjectRosary(sheet)
            shapeSheet = Nothing
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 行挿入の実行
    ''' </summary>
    ''' <param name="rngSelection">選択範囲</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpRowInsert(ByVal rngSelection As Object) As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Dim zoom As Double = rngSelection.Application.ActiveWindow.Zoom

        Try
            rngSelection.Application.ScreenUpdating = False
            ' In this method the sheet is unprotected before the snapshot is taken, the reverse of
            ' the order used in WpDraw and WpItemPaste.
            Call _wpCom.SheetUnProtect(rngSelection.Parent)
            Call _wpUndo.UndoSave(rngSelection.Parent)

            Call _wpFunc.RowInsert(rngSelection)

        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            ' The zoom is not forced to 100 in this method. Whenever the captured zoom was not
            ' 100, Finally writes it back, which reverts any zoom change made during the insert.
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = zoom
            End If
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(rngSelection.Parent)
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' 行削除の実行
    ''' </summary>
    ''' <param name="rngSelection">選択範囲</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpRowDelete(ByVal rngSelection As Object) As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If

        Dim screenUpdating As Boolean = rngSelection.Application.ScreenUpdating
        Dim zoom As Double = rngSelection.Application.ActiveWindow.Zoom

        Try
            rngSelection.Application.ScreenUpdating = False

            ' Same order as WpRowInsert: unprotect, snapshot, then delete, with the restore steps
            ' in Finally.
            Call _wpCom.SheetUnProtect(rngSelection.Parent)
            Call _wpUndo.UndoSave(rngSelection.Parent)

            Call _wpFunc.RowDelete(rngSelection)

        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            If zoom <> 100 Then
                rngSelection.Application.ActiveWindow.Zoom = zoom
            End If
            rngSelection.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(rngSelection.Parent)
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' ワードリスト登録
    ''' </summary>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpRegWordList() As WpResultMessage
        ' A fresh WpWordList is created on each call. There is no COM argument, so nothing needs
        ' validating or releasing.
        Dim wordlist As WpWordList = New WpWordList()

        Try
            Call wordlist.RegWordList()
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' ワードリストから書込
    ''' </summary>
    ''' <param name="rngSelection">選択範囲</param>
    ''' <param name="isVertical">縦間隔モード</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpWriteWord(ByVal rngSelection As Object, _
                                ByVal isVertical As Boolean) _
                                As WpResultMessage
        If Not _wpCom.IsRange(rngSelection) Then
            Return New WpResultMessage(True, Resources.Messages.NoRange)
        End If
        ' A new word list object per call. Unlike most editing methods, this one takes no undo
        ' snapshot and leaves screen updating on.
        Dim wordlist As WpWordList = New WpWordList()

        Dim inputtext As String

        Try
            inputtext = wordlist.ChoceWord()
            ' An empty or Nothing choice leaves the Try without writing. Finally still releases
            ' the range, and the method reports success.
            If String.IsNullOrEmpty(inputtext) Then
                Exit Try
            End If
            ' isVertical is forwarded unchanged to control how the chosen text is written into the
            ' selected range.
            Call _wpFunc.WriteWord(rngSelection, inputtext, isVertical)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            Call _wpCom.ReleaseComObjectRosary(rngSelection)
            rngSelection = Nothing
        End Try
        Return New WpResultMessage()
    End Function


    ''' <summary>
    ''' シートの定義
    ''' </summary>
    ''' <param name="sheet">対象シート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpSheetDefine(ByVal sheet As Object) As WpResultMessage
        ' Only the sheet is validated. The form receives it in its constructor and works with it
        ' while the modal dialog is open.
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If

        Try
            ' ShowDialog blocks until the form is closed, so the sheet is released only after
            ' the form is done with it. A closed modal form is not disposed by itself.
            Dim frmsheetproperty As FrmSheetProperty = New FrmSheetProperty(sheet)
            frmsheetproperty.ShowDialog()
            frmsheetproperty.Dispose()
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            ' Release happens in Finally, so it runs after the dialog has closed, or after an
            ' exception has been logged.
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

    ''' <summary>
    ''' ファイルから図の挿入
    ''' </summary>
    ''' <param name="sheet">シェイプ化したい内容のあるシート</param>
    ''' <returns>処理結果メッセージ</returns>
    ''' <remarks></remarks>
    Public Function WpInsertImage(ByVal sheet As Object) As WpResultMessage
        If Not _wpCom.IsSheet(sheet) Then
            Return New WpResultMessage(True, Resources.Messages.NoSheet)
        End If
        Dim screenUpdating As Boolean = sheet.Application.ScreenUpdating
        Try
            ' Screen updating is turned off inside the Try here, but it was captured above, so
            ' Finally still restores the caller's value.
            sheet.Application.ScreenUpdating = False

            ' The sheet is unprotected for the insert and reprotected in Finally even if the
            ' insert fails. No undo snapshot is taken.
            Call _wpCom.SheetUnProtect(sheet)
            Call _wpFunc.InsertImage(sheet)
        Catch ex As Exception
            Call _wpLog.ExceptionLogWrite(ex)
            Return New WpResultMessage(True, ex.Message)
        Finally
            sheet.Application.ScreenUpdating = screenUpdating
            Call _wpCom.SheetProtect(sheet)
            Call _wpCom.ReleaseComObjectRosary(sheet)
            sheet = Nothing
        End Try
        Return New WpResultMessage()
    End Function

#End Region

#End Region

End Class
