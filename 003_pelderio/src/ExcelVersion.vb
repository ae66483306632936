''' <summary>
''' Excel releases 2000 to 2010, with catch-all values for older and newer ones.
''' </summary>
Friend Enum ExcelVersion
    xlsUnKnownOld = 0
    xls2000
    xls2002
    xls2003
    xls2007
    xls2010
    xlsUnKnownNew = 99
End Enum
