''' <summary>
''' Shared constants for the worksheet code: date caption prefixes, font colors and names, the fixed
''' prefixes that identify shape kinds, the workbook range names the sheets must define, and the
''' procedure names attached to command buttons. Below the module, the public enums for row-divide
''' kinds and draw actions carry fixed GUIDs for COM.
''' </summary>
Friend Module WpDefine

#Region "共通変数"
    Friend Const SHEETPASSWORD As String = "SHEET_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' Each prefix ends with a space that separates it from any text appended after it.
    ''' </summary>
    Friend Const SAKUSEI_DATE_TITLE_PRE As String = "作成日 "
    Friend Const TYAKKOU_DATE_TITLE_PRE As String = "着工日 "
    Friend Const SYUNKOU_DATE_TITLE_PRE As String = "竣工日 "

    Friend Const DEFAULT_FONT_COLOR As Integer = 0 '黒色
    Friend Const HOLIDAY_FONT_COLOR As Integer = 255 '赤色

    '所属WorkSheetが機能分野。オブジェクトが工程、シンボル、ネットワークの時に名前の一部で判定（先頭文字）
    Friend Const SHAPE_NAME_HEAD_LENGTH As Long = 7&
    ''' <summary>
    ''' Every one of these five heads is exactly seven characters, which matches
    ''' SHAPE_NAME_HEAD_LENGTH, so the first seven characters of a shape name can be compared with
    ''' any of them; a new head must also be seven characters long.
    ''' </summary>
    Friend Const SHAPE_NAME_HEAD_KOUTEI As String = "Koutei_"
    Friend Const SHAPE_NAME_HEAD_SYMBOL As String = "Symbol_"
    Friend Const SHAPE_NAME_HEAD_NETWRK_CORNER As String = "Netwrk_" '角
    Friend Const SHAPE_NAME_HEAD_NETWRK_VERTICAL As String = "NtwkVr_" '縦線
    Friend Const SHAPE_NAME_HEAD_NETWRK_ARROW As String = "NtwkAr_" '矢印

    '文字列
    '文字列-フォント
    Friend Const FONT_FAMILY_MINTYO As String = "ＭＳ 明朝"
    Friend Const FONT_FAMILY_GOTHIC As String = "ＭＳ ゴシック"

#End Region '共通定数

#Region "休日用シート定数"

    Friend Const HolidayCelBackColor As Integer = 8421631 '休日塗りつぶし色
    Friend Const HolidayCelBackPatternNone As WpStyles.XlDirection = CType(0, WpStyles.XlDirection)
    Friend Const HolidayCelBackPattern As WpStyles.XlDirection = WpStyles.XlDirection.xlUp

#End Region

#Region "行区切り線追加"
    Friend Const RowSeparatorNone As Integer = -4142
    Friend Const RowSeparator As Integer = 1
    Friend Const RowSeparatorBorderWeight As Integer = 1 'xlHairline
#End Region

#Region "印刷用シート定数"
    '名前定義されている範囲名称
    Friend Const SheetRangeName_DispDayArea As String = "DispDayArea" '「日」を表示している範囲
    ''' <summary>
    ''' Lookups by these strings only work if the worksheet defines names with identical spelling,
    ''' so a change on either side must be made on both.
    ''' </summary>
    Friend Const SheetRangeName_DispMonthArea As String = "DispMonthArea" '「月」を表示している範囲
    Friend Const SheetRangeName_DispWeekArea As String = "DispWeekArea" '「曜日」を表示している範囲
    Friend Const SheetRangeName_DetailArea As String = "DetailArea" '詳細のエリア
    Friend Const SheetRangeName_MainDrawArea As String = "MainDrawArea" '工程を書くエリア
    Friend Const SheetRangeName_DispCreateDateArea As String = "DispCreateDate" '作成日
    Friend Const SheetRangeName_DispStartDateArea As String = "DispStartDate"   '着工日
    Friend Const SheetRangeName_DispFinishDateArea As String = "DispFinishDate" '竣工日

    ''' <summary>
    ''' A two-digit number follows the prefix, so the fifth box is InboxforDay05.
    ''' </summary>
    Friend Const SheetRangeName_InboxforDay_Pre As String = "InboxforDay" 'InboxforDayNN (NN=01～)

    ''' <summary>
    ''' Print_Area is the name Excel itself uses for a sheet's print range, so defining a name with
    ''' this text sets what gets printed.
    ''' </summary>
    Friend Const SheetRangeName_PrintArea As String = "Print_Area" '印刷範囲設定
#End Region

#Region "コマンドボタンに登録するプロシージャ名称（文字列)"
    ''' <summary>
    ''' Excel resolves these procedure names only when a button is clicked, so a misspelled string
    ''' is not caught at compile time.
    ''' </summary>
    Friend Const Act_ChoiseKouteiItem As String = "ChoiseKouteiItem"
    Friend Const Act_ChoiseKouteiItem_RightClick As String = "ChoiseKouteiItem_RightClick"
    Friend Const Act_ChoiseNetworkItem As String = "ChoiseNetworkItem"
    Friend Const Act_ChoiseNetworkItem_RightClick As String = "ChoiseNetworkItem_RightClick"
    Friend Const Act_DeleteKouteiLine As String = "DeleteKouteiLine"
    Friend Const Act_DeleteNetworkLine As String = "DeleteNetworkLine"
    Friend Const Act_DeleteSymbol As String = "DeleteSymbol"
    Friend Const Act_DeleteKouteiObjectAll As String = "DeleteKouteiObjectAll"
    Friend Const Act_ItemCopy As String = "ItemCopy"
    Friend Const Act_ItemPaste As String = "ItemPaste"
    Friend Const Act_RowInsert As String = "RowInsert"
    Friend Const Act_RowDelete As String = "RowDelete"
    Friend Const Act_AmikakeHoliday As String = "AmikakeHoliday"
    Friend Const Act_AmikakeHolidayDelete As String = "AmikakeHolidayDelete"

    ''' <summary>
    ''' The digit in each of these names mirrors the WpRowDivideType values 2, 3, 4 and 6.
    ''' </summary>
    Friend Const Act_WriteRowSepLine2 As String = "WriteRowSepLine2"
    Friend Const Act_WriteRowSepLine3 As String = "WriteRowSepLine3"
    Friend Const Act_WriteRowSepLine4 As String = "WriteRowSepLine4"
    Friend Const Act_WriteRowSepLine6 As String = "WriteRowSepLine6"
    Friend Const Act_DeleteRowSepAll As String = "DeleteRowSepAll"
    Friend Const Act_WriteRowSepSelection As String = "WriteRowSepSelection"
    Friend Const Act_DeleteRowSepSelection As String = "DeleteRowSepSelection"

    Friend Const Act_ObjectUndo As String = "ObjectUndo"

    Friend Const Act_WriteSymbolLeft As String = "WriteSymbolLeft"
    Friend Const Act_WriteSymbolRight As String = "WriteSymbolRight"

    Friend Const Act_WriteKouteiLineSolidDot As String = "WriteKouteiLineSolidDot"
    Friend Const Act_WriteKouteiLineSolid As String = "WriteKouteiLineSolid"
    Friend Const Act_WriteKouteiLineDot As String = "WriteKouteiLineDot"

    Friend Const Act_BookSaveClose As String = "BookSaveClose"
    Friend Const Act_BookUnSaveClose As String = "BookUnSaveClose"

#End Region

    ''' <summary>
    ''' Values 1 to 5 pair with the five SHAPE_NAME_HEAD_ constants in the same order, and 0 is left
    ''' for UnKnown.
    ''' </summary>
    Friend Enum WpKouteiObjectType
        UnKnown = 0
        Koutei = 1
        Symbol = 2
        NetworkCorner = 3
        NetworkVertical = 4
        NetworkArrow = 5
    End Enum
End Module

'=======================================================================================================================
''' <summary>設定可線種別</summary>
<System.Runtime.InteropServices.Guid("32B4A6E0-D1BB-482e-AC48-DBF221CBD518")> _
Public Enum WpRowDivideType
    ''' <summary>
    ''' Values 2, 3, 4 and 6 equal the number in each member's name, 5 is unused, and the two delete
    ''' kinds follow at 7 and 8.
    ''' </summary>
    WpRowDivideUnderLine = 1
    WpRowDivide2Line = 2
    WpRowDivide3Line = 3
    WpRowDivide4Line = 4
    WpRowDivide6Line = 6
    WpRowDivideDeleteAllLine = 7
    WpRowDivideDeleteUnderLine = 8
End Enum


<System.Runtime.InteropServices.Guid("8A889F74-8F33-444f-95F0-4320F7C84D29")> _
Public Enum WpDrawType
    ''' <summary>
    ''' No explicit values are given, so None is 0, each following member is one more, and
    ''' WpDeleteAll is 21; inserting a member in the middle renumbers every member after it.
    ''' </summary>
    None
    WpKouteiLineSolid
    WpKouteiLineDot
    WpKouteiLineSolidAndDot
    WpLeftSymbol
    WpRightSymbol
    WpNetworkRightTopSolid
    WpNetworkLeftTopSolid
    WpNetworkRightBottomSolid
    WpNetworkLeftBottomSolid
    WpNetworkVerticalSolid
    WpNetworkRightTopDot
    WpNetworkLeftTopDot
    WpNetworkRightBottomDot
    WpNetworkLeftBottomDot
    WpNetworkVerticalDot
    WpNetworkUpArrow
    WpNetworkDownArrow
    WpDeleteKouteiLine
    WpDeleteNetworkLine
    WpDeleteSymbol
    WpDeleteAll
End Enum
