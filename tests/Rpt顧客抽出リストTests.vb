''' <summary>
''' 呼出元と同じ手順(共通変数の設定、New、Run、Document の読取り)で帳票を動かす。
''' </summary>
Public Class Rpt顧客抽出リストTests

    ' 共通変数を初期化し(列はすべて切り、見出しは "項目n")、空の表(CD, NYUKAI, DMFLG, SIME1, SEL, NM)を作る
    Private Function 表作成() As DataTable
        ' ReDim without Preserve resets every flag left by an earlier test, because these module
        ' arrays outlive each test. mudt is not re-created, but each of its headings is
        ' overwritten.
        ReDim gudt項目情報(41)
        For k = 0 To 41
            mudt項目情報(k).strName = "項目" & k
        Next
        gintIniTotalPage = 0
        gintPrintType = 0
        gobjCommDB = New clsCommDB With {.mintPrintSEQ_999 = 7}
        gcntFP = New cntFP
        gPrintDBTable = New DataTable
        For Each strCol In {"CD", "NYUKAI", "DMFLG", "SIME1"}
            ' Rows.Add in the tests passes its values in this column order: CD, NYUKAI, DMFLG,
            ' SIME1, SEL, NM.
            gPrintDBTable.Columns.Add(strCol, GetType(Integer))
        Next
        gPrintDBTable.Columns.Add("SEL", GetType(Boolean))
        gPrintDBTable.Columns.Add("NM")
        Return gPrintDBTable
    End Function

    Private Function 実行() As Document
        Dim rpt As New Rpt顧客抽出リスト
        rpt.Run()
        Return rpt.Document
    End Function

    Private Function 明細(ByVal pag As Page) As String()
        ' Each line starts with its section name, so this keeps only the record lines.
        Return pag.Lines.Where(Function(s) s.StartsWith("Detail")).ToArray
    End Function

    <Fact>
    Public Sub 選択行だけを書式どおりに印字する()
        With 表作成()
            ' Row 42 prints 20240401 as 2024/04/01 and DMFLG 0 as する. The third row prints NYUKAI
            ' 123 as 0000/01/23 and DMFLG 1 as しない. That row is shaded because shading counts
            ' printed rows, not table rows.
            .Rows.Add(42, 20240401, 0, 15, True, "")
            .Rows.Add(43, 20240402, 0, 16, False, "")
            .Rows.Add(0, 123, 1, 5, True, "")
        End With
        For Each intNo In {1, 16, 17, 22}
            gudt項目情報(intNo).blnFlag = True
        Next
        Dim doc = 実行()
        Assert.Equal({"Detail" & vbTab & "42" & vbTab & "2024/04/01" & vbTab & "する" & vbTab & "15",
                      "Detail" & vbTab & "Gainsboro" & vbTab & "0" & vbTab & "0000/01/23" & vbTab & "しない" & vbTab & "5"}, 明細(doc.Pages(0)))

        For Each row As DataRow In gPrintDBTable.Rows
            row("SEL") = False
        Next
        ' A rerun on the same table with every SEL False prints no Detail line.
        Assert.Empty(実行().Pages.SelectMany(Function(p) 明細(p)))
    End Sub

    <Fact>
    Public Sub 切った列は見出しも明細も印字しない()
        表作成().Rows.Add(42, 0, 0, 0, True, "山田")
        gudt項目情報(1).blnFlag = True
        gudt項目情報(17).blnFlag = True
        mudt項目情報(1).strName = "* 顧客コード "
        mudt項目情報(2).strName = "顧客名"
        ' Flag 17 is set, but its own heading 違う never prints: the DM heading comes from index 18,
        ' trimmed to DM.
        mudt項目情報(17).strName = "違う"
        mudt項目情報(18).strName = "DM*"
        Dim pag = 実行().Pages(0)
        ' The page header holds serial 7 from gobjCommDB, then page 1, total 1, /, 頁, and only the
        ' headings of flagged columns.
        Assert.EndsWith("MT1003" & vbTab & "7" & vbTab & "1" & vbTab & "1" & vbTab & "/" & vbTab & "頁" & vbTab & "顧客コード" & vbTab & "DM", pag.Lines(0))
        Assert.Equal({"Detail" & vbTab & "42" & vbTab & "する"}, 明細(pag))
    End Sub

    <Fact>
    Public Sub 七行で改ページし一行おきに網掛けする()
        表作成()
        For intCD = 1 To 9
            gPrintDBTable.Rows.Add(intCD, 0, 0, 0, True, "")
        Next
        gudt項目情報(1).blnFlag = True
        Dim doc = 実行()
        Assert.Equal(2, doc.Pages.Count)
        ' Even-numbered records carry Gainsboro. With seven records to a page, records 8 and 9
        ' open page 2.
        Dim strExpect = Enumerable.Range(1, 9).Select(Function(n) "Detail" & If(n Mod 2 = 0, vbTab & "Gainsboro", "") & vbTab & n).ToArray
        Assert.Equal(strExpect.Take(7), 明細(doc.Pages(0)))
        Assert.Equal(strExpect.Skip(7), 明細(doc.Pages(1)))
        ' There is one bookmark per record, numbered with the page it was placed on.
        Assert.Equal(Enumerable.Range(1, 9).Select(Function(n) If(n > 7, 2, 1) & "(顧客コード:000000000000" & n & ")"), doc.Bookmarks.Select(Function(b) b.PageNumber & b.Text))
        Assert.EndsWith("MT1003" & vbTab & "7" & vbTab & "2" & vbTab & "2" & vbTab & "/" & vbTab & "頁" & vbTab & "項目1", doc.Pages(1).Lines(0))

        ' A nonzero gintIniTotalPage drops the total and the slash, leaving only the page number
        ' before 頁.
        gintIniTotalPage = 1
        doc = 実行()
        Assert.EndsWith("MT1003" & vbTab & "7" & vbTab & "1" & vbTab & "頁" & vbTab & "項目1", doc.Pages(0).Lines(0))
        Assert.EndsWith("MT1003" & vbTab & "7" & vbTab & "2" & vbTab & "頁" & vbTab & "項目1", doc.Pages(1).Lines(0))
    End Sub

    <Fact>
    Public Sub 進捗バーは表の行数を最大に選択行の位置へ進む()
        With 表作成()
            For Each blnSEL In {False, True, False, True, False}
                .Rows.Add(0, 0, 0, 0, blnSEL, "")
            Next
        End With
        実行()
        Assert.True(gcntFP.Visible)
        Assert.Equal(5, gcntFP.pbrFP.Maximum)
        ' Maximum is the table's row count, selected or not. The value 3 equals the zero-based
        ' index of the last selected row.
        Assert.Equal(3, gcntFP.pbrFP.Value)
        gcntFP.Close()

        gcntFP = New cntFP
        ' With gintPrintType 1 the form is never shown and the bar stays at 0.
        gintPrintType = 1
        実行()
        Assert.False(gcntFP.Visible)
        Assert.Equal(0, gcntFP.pbrFP.Value)
    End Sub

End Class
