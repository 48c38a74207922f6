''' <summary>
''' 帳票が読む共通変数。呼出元のプログラムが Rpt顧客抽出リスト を作る前に設定する。
''' </summary>
Public Module modCommon

    ' 項目情報: blnFlag は印字する列、strName はその見出し
    Public Structure udt項目情報
        Public blnFlag As Boolean
        Public strName As String
    End Structure

    Public gPrintDBTable As DataTable
    ''' <summary>
    ''' Indexes run from 0 to 41. The flag here picks a printed column, while the printed heading is
    ''' taken from mudt's strName.
    ''' </summary>
    Public gudt項目情報(41) As udt項目情報
    Public mudt項目情報(41) As udt項目情報
    Public gintIniTotalPage As Integer
    ''' <summary>
    ''' 0 shows the progress form during Run; the tests show that 1 keeps it hidden.
    ''' </summary>
    Public gintPrintType As Integer
    Public gHeaderTitle As String
    Public gintTenpo As Integer
    Public gstrTenpoNm As String
    Public gstrMeVER As String
    Public gobjCommDB As clsCommDB
    Public gcntFP As cntFP

End Module
