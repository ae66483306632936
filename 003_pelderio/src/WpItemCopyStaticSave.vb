'2012/06/22 コピー元が更新された場合の考慮
Friend Module WpItemCopyStaticSave
    '項目コピーができるか
    Friend CanCopy As Boolean = False
    'コピー元のブック名
    Friend SaveCopyBookName As String = ""
    'コピーを行った範囲　開始行
    Friend Save_CopyRange_RowStart As Integer = 0
    'コピーを行った範囲　終了行
    Friend Save_CopyRange_RowEnd As Integer = 0
    'コピーを行った範囲　開始列
    Friend Save_CopyRange_ColStart As Integer = 0
    'コピーを行った範囲　終了列
    Friend Save_CopyRange_ColEnd As Integer = 0

End Module
