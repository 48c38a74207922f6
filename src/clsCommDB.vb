''' <summary>
''' 共通DB情報。帳票ヘッダーには印刷連番だけを印字する。
''' </summary>
Public Class clsCommDB
    Public mintPrintSEQ_999 As Integer
End Class
