Imports Microsoft.Office.Core

''' <summary>
''' The Excel constants the add-in passes to Excel, with Excel's numeric values, and the add-in's
''' own line and position styles.
''' </summary>
Friend Class WpStyles

    Friend Enum XlDirection
        xlDown = -4121
        xlUp = -4162
    End Enum

    Friend Enum XlPlacement
        xlMove = 2
    End Enum

    Friend Enum XlBordersIndex
        xlEdgeBottom = 9
    End Enum

    Friend Enum XlInsertFormatOrigin
        xlFormatFromLeftOrAbove = 0
    End Enum

    Friend Enum XlPasteType
        xlPasteFormats = -4122
    End Enum

    Friend Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum

    Friend Enum XlFixedFormatQuality
        xlQualityStandard = 0
    End Enum

    Friend Enum ExcelConstants
        xlNone = -4142
    End Enum

    ''' <summary>
    ''' 線種。値はそのまま Excel の破線スタイル（MsoLineDashStyle）として渡される。
    ''' </summary>
    Friend Enum WpLineStyle
        wpSolid = MsoLineDashStyle.msoLineSolid
        wpDotto = MsoLineDashStyle.msoLineSysDot
    End Enum

    ''' <summary>ネットワーク線の角の向き</summary>
    Friend Enum WpNetworkLineCornerStyle
        wpNetworkLineCornerRightTop
        wpNetworkLineCornerLeftTop
        wpNetworkLineCornerRightBottom
        wpNetworkLineCornerLeftBottom
    End Enum

    Friend Enum WpLeftRight
        wpLeft
        wpRight
    End Enum

    Friend Enum WpUpDown
        wpUp
        wpDown
    End Enum

End Class
