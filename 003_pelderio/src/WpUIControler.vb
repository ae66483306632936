' Customizes the Excel user interface: InitializeUI rebuilds the cell right-click menu and binds
' Ctrl shortcuts to macro names held in WpDefine, while SheetInitialize and DeleteTempSheet
' prepare a sheet and its workbook through WpCommon. Each public method writes any exception to
' WpLogger and rethrows it, so the caller still sees the failure. The menu captions show the same
' shortcuts that SetActionKey registers, so a changed key must be changed in both places. Excel
' objects are late-bound, so member names are checked only at run time.
Imports Microsoft.Office.Core

<System.Runtime.InteropServices.ComVisibleAttribute(False)> _
Public Class WpUIControler

    ''' <summary>
    ''' Helper that handles sheet protection and temporary-sheet removal for this controller.
    ''' </summary>
    Dim _wpCom As New WpCommon
    ''' <summary>
    ''' Logs caught exceptions before they are rethrown.
    ''' </summary>
    Dim _wpLog As New WpLogger

    ''' <summary>
    ''' UI初期化
    ''' </summary>
    ''' <param name="xlsApp"></param>
    ''' <remarks></remarks>
    Public Sub InitializeUI(ByVal xlsApp)
        Try

            ' If building the menu throws, SetActionKey is never reached and no keys are bound.
            CreateContextMenu(xlsApp)
            SetActionKey(xlsApp)

        Catch ex As Exception
            _wpLog.ExceptionLogWrite(ex)
            ' Throw without an argument keeps the original stack trace for the caller.
            Throw
        Finally
            xlsApp = Nothing
        End Try
    End Sub

    Public Sub SheetInitialize(ByVal sheet)
        Try
            ' Unprotect and protect bracket the work, so the sheet ends protected when every step
            ' in between succeeds.
            _wpCom.SheetUnProtect(sheet)

            ' These settings belong to the active window, not to the sheet, so they affect
            ' whichever window is active when this runs.
            Dim wnd = sheet.Application.ActiveWindow
            wnd.DisplayGridlines = False
            wnd.DisplayHeadings = False
            wnd.DisplayWorkbookTabs = False
            wnd = Nothing

            ' A worksheet's Parent is its workbook. Temporary sheets are removed through it, and
            ' the runtime wrapper is released at once rather than left for garbage collection.
            Dim book = sheet.Parent
            _wpCom.DeleteTempSheet(book)
            If Runtime.InteropServices.Marshal.IsComObject(book) Then Runtime.InteropServices.Marshal.ReleaseComObject(book)
            book = Nothing

            _wpCom.SheetProtect(sheet)

        Catch ex As Exception
            _wpLog.ExceptionLogWrite(ex)
            Throw
        Finally
            sheet = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds logging around WpCommon.DeleteTempSheet for callers that hold only a workbook.
    ''' </summary>
    Public Sub DeleteTempSheet(ByVal book)
        Try
            _wpCom.DeleteTempSheet(book)
        Catch ex As Exception
            _wpLog.ExceptionLogWrite(ex)
            Throw
        Finally
            book = Nothing
        End Try
    End Sub

    '-----------------------------------
    ' コンテキストメニューの生成
    '-----------------------------------
    Private Sub CreateContextMenu(ByVal xlsApp)
        ' Late-bound control variable, reused for each menu entry added below.
        Dim cb

        ' Every built-in control except IDs 855, 19, 21 and 22 is removed. Temporary:=True limits
        ' the removal to the current Excel session.
        For Each cb In xlsApp.CommandBars("Cell").Controls
            If (cb.ID <> 855) And (cb.ID <> 19) And (cb.ID <> 21) And (cb.ID <> 22) Then
                cb.Delete(Temporary:=True)
            ElseIf cb.ID = 19 Then
                ' Clearing BeginGroup removes the separator line above this kept control.
                cb.BeginGroup = False
            End If
        Next

        ' Before:=n inserts each new control at position n. The twelve custom entries therefore
        ' end up at the top in order, and the kept built-in controls follow them.
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=1, Temporary:=True)
        With cb
            ' ChrW(12288) is the full-width ideographic space between the caption and its shortcut
            ' text. That text is only a label; the key binding itself is made in SetActionKey.
            .Caption = "工程線" & ChrW(12288) & "Ctrl+K"
            ' The menu entry runs a separate _RightClick macro, not the one that Ctrl+K runs.
            .OnAction = WpDefine.Act_ChoiseKouteiItem_RightClick
        End With

        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=2, Temporary:=True)
        With cb
            .Caption = "ネットワーク線" & ChrW(12288) & "Ctrl+N"
            .OnAction = WpDefine.Act_ChoiseNetworkItem_RightClick
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=3, Temporary:=True)
        With cb
            .Caption = "工程線消去" & ChrW(12288) & "Ctrl+D"
            .OnAction = WpDefine.Act_DeleteKouteiLine
            ' BeginGroup draws a separator above this entry. Positions 7, 9 and 11 start groups
            ' the same way.
            .BeginGroup = True
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=4, Temporary:=True)
        With cb
            .Caption = "ネットワーク線消去" & ChrW(12288) & "Ctrl+R"
            .OnAction = WpDefine.Act_DeleteNetworkLine
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=5, Temporary:=True)
        With cb
            .Caption = "シンボル消去" & ChrW(12288) & "Ctrl+F"
            .OnAction = WpDefine.Act_DeleteSymbol
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=6, Temporary:=True)
        With cb
            .Caption = "工程線＆シンボル消去" & ChrW(12288) & "Ctrl+G"
            .OnAction = WpDefine.Act_DeleteKouteiObjectAll
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=7, Temporary:=True)
        With cb
            .Caption = "行挿入" & ChrW(12288) & "Ctrl+I"
            .OnAction = WpDefine.Act_RowInsert
            .BeginGroup = True
        End With
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=8, Temporary:=True)
        With cb
            .Caption = "行削除" & ChrW(12288) & "Ctrl+Y"
            .OnAction = WpDefine.Act_RowDelete
        End With

        ' Holds each submenu item added under a popup control.
        Dim cbItem
        'そのセルが網掛け休日か？
        cb = xlsApp.CommandBars("Cell").Controls.Add(Type:=MsoControlType.msoControlPopup, Before:=9, Temporary:=True)
        ' msoControlPopup makes a submenu, and the & before "a" makes that letter its accelerator
        ' key.
        With cb
            .Caption = "休日網掛 (&a) "
            .BeginGroup = True
            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "網掛け"
            cbItem.OnAction = WpDefine.Act_AmikakeHoliday

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "網掛け消去"
            cbItem.OnAction = WpDefine.Act_AmikakeHolidayDelete
        End With

        ' Row-rule submenu, with one macro per interval of 2, 3, 4 or 6 rows, plus entries that
        ' clear all rules or act on the selection.
        cb = xlsApp.CommandBars("Cell").Controls.Add(Type:=MsoControlType.msoControlPopup, Before:=10, Temporary:=True)
        With cb
            .Caption = "行罫線 (&s) "
            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "２行毎に引く"
            cbItem.OnAction = WpDefine.Act_WriteRowSepLine2

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "３行毎に引く"
            cbItem.OnAction = WpDefine.Act_WriteRowSepLine3

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "４行毎に引く"
            cbItem.OnAction = WpDefine.Act_WriteRowSepLine4

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "６行毎に引く"
            cbItem.OnAction = WpDefine.Act_WriteRowSepLine6

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "全ての行罫線を消去"
            cbItem.OnAction = WpDefine.Act_DeleteRowSepAll

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "選択セルの下部に罫線を引く"
            cbItem.OnAction = WpDefine.Act_WriteRowSepSelection

            cbItem = .Controls.Add(Temporary:=True)
            cbItem.Caption = "選択セルの下部の罫線を消去"
            cbItem.OnAction = WpDefine.Act_DeleteRowSepSelection
        End With


        ' Positions 11 and 12 match the Ctrl+Shift+C and Ctrl+Shift+V bindings.
        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=11, Temporary:=True)
        With cb
            .Caption = "書式を除いてコピー" & ChrW(12288) & "Ctrl+Shift+C"
            .OnAction = WpDefine.Act_ItemCopy
            .BeginGroup = True
        End With

        cb = xlsApp.CommandBars("Cell").Controls.Add(Before:=12, Temporary:=True)
        With cb
            .Caption = "書式を除いて貼り付け" & ChrW(12288) & "Ctrl+Shift+V"
            .OnAction = WpDefine.Act_ItemPaste
        End With
    End Sub

    '-----------------------------------
    ' アクションキーの設定
    '-----------------------------------
    Public Sub SetActionKey(ByVal xlsApp)
        ' In OnKey codes, ^ means Ctrl and + means Shift, and the second argument names the macro
        ' to run.
        xlsApp.OnKey("^k", WpDefine.Act_ChoiseKouteiItem)
        xlsApp.OnKey("^n", WpDefine.Act_ChoiseNetworkItem)

        ' Ctrl+L, J, T, H and O have no menu entry and can be reached only from the keyboard.
        xlsApp.OnKey("^l", WpDefine.Act_WriteKouteiLineSolidDot)
        xlsApp.OnKey("^j", WpDefine.Act_WriteKouteiLineSolid)
        xlsApp.OnKey("^t", WpDefine.Act_WriteKouteiLineDot)
        xlsApp.OnKey("^h", WpDefine.Act_WriteSymbolLeft)
        xlsApp.OnKey("^o", WpDefine.Act_WriteSymbolRight)

        xlsApp.OnKey("^d", WpDefine.Act_DeleteKouteiLine)
        xlsApp.OnKey("^r", WpDefine.Act_DeleteNetworkLine)
        xlsApp.OnKey("^f", WpDefine.Act_DeleteSymbol)
        xlsApp.OnKey("^g", WpDefine.Act_DeleteKouteiObjectAll)

        xlsApp.OnKey("^i", WpDefine.Act_RowInsert)
        xlsApp.OnKey("^y", WpDefine.Act_RowDelete)

        xlsApp.OnKey("^+c", WpDefine.Act_ItemCopy)
        xlsApp.OnKey("^+v", WpDefine.Act_ItemPaste)

        ' Ctrl+Shift+Z also has no menu entry.
        xlsApp.OnKey("^+z", WpDefine.Act_ObjectUndo)

        ' Ctrl+Q and Ctrl+Shift+Q are taken over for two workbook-closing macros.
        xlsApp.OnKey("^q", WpDefine.Act_BookSaveClose)
        xlsApp.OnKey("^+q", WpDefine.Act_BookUnSaveClose)

    End Sub
End Class
