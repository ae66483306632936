''' <summary>
''' Holds the worksheet name "工程表" as a public constant, and the class is hidden from COM.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class WpGlobalDefine
    Public Const KOUTEIHYOU_SHEET_NAME As String = "工程表"
End Class
