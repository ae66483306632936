' STAND-IN for the Office core type library (office.dll, namespace Microsoft.Office.Core), which no
' package registry serves. It holds only the Mso enums and members that pelderio uses, with
' Office's numeric values, since those values are what reaches Excel.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoArrowheadStyle
        msoArrowheadNone = 1
        msoArrowheadStealth = 4
    End Enum

    Public Enum MsoArrowheadLength
        msoArrowheadLong = 3
    End Enum

    Public Enum MsoArrowheadWidth
        msoArrowheadWide = 3
    End Enum

    Public Enum MsoAutoShapeType
        msoShapeOval = 9
    End Enum

    Public Enum MsoConnectorType
        msoConnectorStraight = 1
    End Enum

    Public Enum MsoControlType
        msoControlPopup = 10
    End Enum

    Public Enum MsoEditingType
        msoEditingAuto = 0
    End Enum

    Public Enum MsoSegmentType
        msoSegmentLine = 0
    End Enum

    Public Enum MsoLineDashStyle
        msoLineSolid = 1
        msoLineSysDot = 11
    End Enum

    Public Enum MsoShapeStyleIndex
        msoShapeStylePreset1 = 1
    End Enum

    Public Enum MsoThemeColorIndex
        msoThemeColorText1 = 13
        msoThemeColorBackground1 = 14
    End Enum

    Public Enum MsoZOrderCmd
        msoSendToBack = 1
    End Enum

End Namespace
