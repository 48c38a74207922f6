''' <summary>
''' 呼出元の画面の代わりに顧客表と共通変数を設定し、顧客抽出リストを印字して、
''' 各ページの行としおりを標準出力へ書く。
''' </summary>
Module modExample

    Sub Main()
        gPrintDBTable = New DataTable
        With gPrintDBTable.Columns
            .Add("SEL", GetType(Boolean))
            .Add("CD", GetType(Integer))
            .Add("NM")
            .Add("TEL")
            .Add("NYUKAI", GetType(Integer))
            .Add("DMFLG", GetType(Integer))
        End With
        With gPrintDBTable.Rows
            ' Values follow the column order above: SEL, CD, NM, TEL, NYUKAI, DMFLG. Only rows
            ' with SEL True print, so 42, 44 and 45 give three Detail lines on page 1. Row 44 is
            ' the second printed row, so it gets the Gainsboro shading.
            .Add(True, 42, "山田 太郎", "03-1234-5678", 20240401, 0)
            .Add(False, 43, "佐藤 花子", "06-2345-6789", 20230115, 1)
            .Add(True, 44, "鈴木 一郎", "052-345-6789", 20221130, 1)
            .Add(True, 45, "高橋 次郎", "011-456-7890", 20210705, 0)
            .Add(False, 46, "田中 三郎", "092-567-8901", 20200220, 0)
        End With

        ' 印字する列: 顧客コード、氏名、電話、入会日、DM (DM の見出しは一つ上の番号)
        For Each intNo In {1, 2, 9, 16, 17}
            gudt項目情報(intNo).blnFlag = True
        Next
        ' The report trims asterisks and spaces from headings, so this heading prints as 顧客コード.
        mudt項目情報(1).strName = "顧客コード*"
        mudt項目情報(2).strName = "氏名"
        mudt項目情報(9).strName = "電話番号"
        mudt項目情報(16).strName = "入会日"
        mudt項目情報(18).strName = "DM"

        gHeaderTitle = "顧客抽出リスト"
        gstrMeVER = "1.0.0"
        gobjCommDB = New clsCommDB With {.mintPrintSEQ_999 = 12}
        ' Run shows this progress form while gintPrintType is 0, so the form must exist before Run
        ' and is closed after it.
        gcntFP = New cntFP

        Dim rpt As New Rpt顧客抽出リスト
        rpt.Run()
        gcntFP.Close()

        ' Pages is a zero-based list, hence intPage - 1 for page numbers counted from 1.
        For intPage = 1 To rpt.Document.Pages.Count
            Console.WriteLine("--- page " & intPage)
            For Each strLine In rpt.Document.Pages(intPage - 1).Lines
                Console.WriteLine(strLine)
            Next
        Next
        Console.WriteLine("--- bookmarks")
        For Each bmk In rpt.Document.Bookmarks
            Console.WriteLine(bmk.PageNumber & vbTab & bmk.Text)
        Next
    End Sub

End Module
