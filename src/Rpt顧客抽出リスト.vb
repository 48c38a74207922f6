' Builds a paged customer list with ActiveReports from the rows of the shared table gPrintDBTable,
' printing only rows whose SEL column is true. The constructor loads the layout and binds every
' control by its position in its section. DataInitialize then registers the unbound fields, sets
' the fixed header values and, through subヘッダー項目設定処理, shows or hides each column pair according to
' the gudt項目情報 flags. The engine then calls FetchData once per record; it advances the row cursor
' mintI past unselected rows and copies the enabled columns into Fields. Detail_Format shades
' alternate rows and forces a page break after every seven rows. The table, the column flags and
' the progress display all live in shared state outside this class, so the table must be filled
' before the report is constructed.
Option Strict Off
Option Explicit On

Imports System
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' Inherits ActiveReport, so the DataInitialize, FetchData and section Format handlers below are
''' raised by the report engine in that order while the report runs.
''' </summary>
Public Class Rpt顧客抽出リスト
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gPrintDBTable row that FetchData will examine. It starts at 0 by default
    ''' and only moves forward, ending at the row count once every row has been used.
    ''' </summary>
    Private mintI As Integer
    ''' <summary>
    ''' Counter for alternate shading in Detail_Format. Starting it at 1 leaves the first printed
    ''' row unshaded.
    ''' </summary>
    Private i As Integer = 1
    ''' <summary>
    ''' Position of the current detail row on its page, from 1 to 7 after each Detail_Format. It is
    ''' reset to 0 in New and in DataInitialize, so the first row counts as 1.
    ''' </summary>
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the row count at the
    ''' moment the report is created. Rows added to gPrintDBTable later are not fetched, and an
    ''' empty table gives 0, which makes the first fetch end the report.
    ''' </summary>
    Private mintDitailMax As Integer = gPrintDBTable.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    ''' <summary>
    ''' Loads the layout and binds the control fields first, because every event handler below reads
    ''' or changes those fields.
    ''' </summary>
    Sub New()
        MyBase.New()

        InitializeReport()
        mintGyo = 0
    End Sub

    Public Sub InitializeReport()
        ' Reads the layout from the assembly resource of this name, located through the report's
        ' own type. The sections and controls it creates are what the lines below pick up.
        LoadLayout(Me.GetType, "Frm顧客抽出一覧.Rpt顧客抽出リスト.rpx")
        ' Sections are looked up by name, so these names must match the section names inside the
        ' layout.
        ReportHeader = Me.Sections("ReportHeader")
        PageHeader = Me.Sections("PageHeader")
        Detail = Me.Sections("Detail")
        PageFooter = Me.Sections("PageFooter")
        ReportFooter = Me.Sections("ReportFooter")
        ' Controls are bound by their index in the section's Controls collection, so this order
        ' must follow the order in the layout. A control of another kind at an index raises an
        ' invalid cast on assignment, while one of the same kind would bind silently to the wrong
        ' field.
        txtHead = PageHeader.Controls(0)
        lblDATE = PageHeader.Controls(1)
        Label1 = PageHeader.Controls(2)
        Label3 = PageHeader.Controls(3)
        Label4 = PageHeader.Controls(4)
        txtPGMID = PageHeader.Controls(5)
        txtVer = PageHeader.Controls(6)
        txtSEQ = PageHeader.Controls(7)
        txtPage = PageHeader.Controls(8)
        txtTotalPage = PageHeader.Controls(9)
        Label5 = PageHeader.Controls(10)
        Label6 = PageHeader.Controls(11)
        Label19 = PageHeader.Controls(12)
        lblTENPOCD = PageHeader.Controls(13)
        lblTENPONM = PageHeader.Controls(14)
        lbl1 = PageHeader.Controls(15)
        lbl2 = PageHeader.Controls(16)
        lbl3 = PageHeader.Controls(17)
        lbl4 = PageHeader.Controls(18)
        lbl5 = PageHeader.Controls(19)
        lbl6 = PageHeader.Controls(20)
        lbl1Kara = PageHeader.Controls(21)
        lbl2Kara = PageHeader.Controls(22)
        lbl4Kara = PageHeader.Controls(23)
        lbl3Kara = PageHeader.Controls(24)
        lbl1From = PageHeader.Controls(25)
        lbl1To = PageHeader.Controls(26)
        lbl2From = PageHeader.Controls(27)
        lbl2To = PageHeader.Controls(28)
        lbl3From = PageHeader.Controls(29)
        lbl4From = PageHeader.Controls(30)
        lbl3To = PageHeader.Controls(31)
        lbl4To = PageHeader.Controls(32)
        lbl5Kara = PageHeader.Controls(33)
        lbl6Kara = PageHeader.Controls(34)
        lbl5From = PageHeader.Controls(35)
        lbl6From = PageHeader.Controls(36)
        lbl5To = PageHeader.Controls(37)
        lbl6To = PageHeader.Controls(38)
        lbl7 = PageHeader.Controls(39)
        lbl8 = PageHeader.Controls(40)
        lbl7Kara = PageHeader.Controls(41)
        lbl8Kara = PageHeader.Controls(42)
        lbl7From = PageHeader.Controls(43)
        lbl8From = PageHeader.Controls(44)
        lbl7To = PageHeader.Controls(45)
        lbl8To = PageHeader.Controls(46)
        lbl9 = PageHeader.Controls(47)
        lbl10 = PageHeader.Controls(48)
        lbl9Kara = PageHeader.Controls(49)
        lbl9From = PageHeader.Controls(50)
        lbl10From = PageHeader.Controls(51)
        lbl9To = PageHeader.Controls(52)
        lbl10To = PageHeader.Controls(53)
        lbl10Kara = PageHeader.Controls(54)
        lbl11 = PageHeader.Controls(55)
        lbl12 = PageHeader.Controls(56)
        Line2 = PageHeader.Controls(57)
        lblKANA = PageHeader.Controls(58)
        lblCD = PageHeader.Controls(59)
        lblNM = PageHeader.Controls(60)
        lblNYUKAI = PageHeader.Controls(61)
        lblTENPO = PageHeader.Controls(62)
        lblTANTO = PageHeader.Controls(63)
        lblTEL = PageHeader.Controls(64)
        lblKEITAI = PageHeader.Controls(65)
        lblZIPCD = PageHeader.Controls(66)
        Line4 = PageHeader.Controls(67)
        lblADDR1 = PageHeader.Controls(68)
        lblADDR2 = PageHeader.Controls(69)
        lblCHIKU = PageHeader.Controls(70)
        lblSYKGYO = PageHeader.Controls(71)
        lblMEMO = PageHeader.Controls(72)
        lblMAILFLG = PageHeader.Controls(73)
        lblDMFLG = PageHeader.Controls(74)
        lblMEIFLG = PageHeader.Controls(75)
        lblKAKFLG = PageHeader.Controls(76)
        lblRANK = PageHeader.Controls(77)
        lblSIME = PageHeader.Controls(78)
        lblMAIL = PageHeader.Controls(79)
        lblADDR3 = PageHeader.Controls(80)
        lblSKUBN1 = PageHeader.Controls(81)
        lblSKUBN2 = PageHeader.Controls(82)
        lblSKUBN3 = PageHeader.Controls(83)
        lblSKUBN4 = PageHeader.Controls(84)
        lblSKUBN5 = PageHeader.Controls(85)
        lblSKUBN6 = PageHeader.Controls(86)
        lblUDATE = PageHeader.Controls(87)
        ' Detail controls are counted from index 0 again, within their own section.
        lblIDKIN = Detail.Controls(0)
        txtKANA = Detail.Controls(1)
        txtNM = Detail.Controls(2)
        txtCD = Detail.Controls(3)
        txtTEL = Detail.Controls(4)
        txtKEITAI = Detail.Controls(5)
        txtMAIL = Detail.Controls(6)
        txtZIPCD = Detail.Controls(7)
        txtADDR1 = Detail.Controls(8)
        txtADDR2 = Detail.Controls(9)
        txtMEMO = Detail.Controls(10)
        txtCHIKU = Detail.Controls(11)
        txtSYKGYO = Detail.Controls(12)
        txtTENPO = Detail.Controls(13)
        txtTANTO = Detail.Controls(14)
        txtNYUKAI = Detail.Controls(15)
        txtDMFLG = Detail.Controls(16)
        txtMAILFLG = Detail.Controls(17)
        txtMEIFLG = Detail.Controls(18)
        txtKAKFLG = Detail.Controls(19)
        txtRANK = Detail.Controls(20)
        txtSIME = Detail.Controls(21)
        txtADDR3 = Detail.Controls(22)
        txtSKUBN1 = Detail.Controls(23)
        txtSKUBN2 = Detail.Controls(24)
        txtSKUBN3 = Detail.Controls(25)
        txtSKUBN4 = Detail.Controls(26)
        txtSKUBN5 = Detail.Controls(27)
        txtSKUBN6 = Detail.Controls(28)
        txtUDATE = Detail.Controls(29)

    End Sub

#Region " ActiveReport Sectionsの定義 "

    ''' <summary>
    ''' WithEvents makes the Handles clauses on Detail.Format and PageFooter.Format attach to these
    ''' section objects when InitializeReport assigns them.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    ''' <summary>
    ''' PageHeader is the only section field declared Public, so it can be reached from outside this
    ''' class.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private lblKANA As DataDynamics.ActiveReports.Label
    Private lblCD As DataDynamics.ActiveReports.Label
    Private lblNM As DataDynamics.ActiveReports.Label
    Private lblNYUKAI As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblTANTO As DataDynamics.ActiveReports.Label
    Private lblTEL As DataDynamics.ActiveReports.Label
    Private lblKEITAI As DataDynamics.ActiveReports.Label
    Private lblZIPCD As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line
    Private lblADDR1 As DataDynamics.ActiveReports.Label
    Private lblADDR2 As DataDynamics.ActiveReports.Label
    Private lblCHIKU As DataDynamics.ActiveReports.Label
    Private lblSYKGYO As DataDynamics.ActiveReports.Label
    Private lblMEMO As DataDynamics.ActiveReports.Label
    Private lblMAILFLG As DataDynamics.ActiveReports.Label
    Private lblDMFLG As DataDynamics.ActiveReports.Label
    Private lblMEIFLG As DataDynamics.ActiveReports.Label
    Private lblKAKFLG As DataDynamics.ActiveReports.Label
    Private lblRANK As DataDynamics.ActiveReports.Label
    Private lblSIME As DataDynamics.ActiveReports.Label
    Private lblMAIL As DataDynamics.ActiveReports.Label
    Private lblADDR3 As DataDynamics.ActiveReports.Label
    Private lblSKUBN1 As DataDynamics.ActiveReports.Label
    Private lblSKUBN2 As DataDynamics.ActiveReports.Label
    Private lblSKUBN3 As DataDynamics.ActiveReports.Label
    Private lblSKUBN4 As DataDynamics.ActiveReports.Label
    Private lblSKUBN5 As DataDynamics.ActiveReports.Label
    Private lblSKUBN6 As DataDynamics.ActiveReports.Label
    Private lblUDATE As DataDynamics.ActiveReports.Label
    Private lblIDKIN As DataDynamics.ActiveReports.Label
    Private txtKANA As DataDynamics.ActiveReports.TextBox
    Private txtNM As DataDynamics.ActiveReports.TextBox
    Private txtCD As DataDynamics.ActiveReports.TextBox
    Private txtTEL As DataDynamics.ActiveReports.TextBox
    Private txtKEITAI As DataDynamics.ActiveReports.TextBox
    Private txtMAIL As DataDynamics.ActiveReports.TextBox
    Private txtZIPCD As DataDynamics.ActiveReports.TextBox
    Private txtADDR1 As DataDynamics.ActiveReports.TextBox
    Private txtADDR2 As DataDynamics.ActiveReports.TextBox
    Private txtMEMO As DataDynamics.ActiveReports.TextBox
    Private txtCHIKU As DataDynamics.ActiveReports.TextBox
    Private txtSYKGYO As DataDynamics.ActiveReports.TextBox
    Private txtTENPO As DataDynamics.ActiveReports.TextBox
    Private txtTANTO As DataDynamics.ActiveReports.TextBox
    Private txtNYUKAI As DataDynamics.ActiveReports.TextBox
    Private txtDMFLG As DataDynamics.ActiveReports.TextBox
    Private txtMAILFLG As DataDynamics.ActiveReports.TextBox
    Private txtMEIFLG As DataDynamics.ActiveReports.TextBox
    Private txtKAKFLG As DataDynamics.ActiveReports.TextBox
    Private txtRANK As DataDynamics.ActiveReports.TextBox
    Private txtSIME As DataDynamics.ActiveReports.TextBox
    Private txtADDR3 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN1 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN2 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN3 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN4 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN5 As DataDynamics.ActiveReports.TextBox
    Private txtSKUBN6 As DataDynamics.ActiveReports.TextBox
    Private txtUDATE As DataDynamics.ActiveReports.TextBox

#End Region


#Region " Report 初期化処理 "

    ''' <summary>
    ''' Raised once before the first FetchData. It prepares the fields and the header, so that the
    ''' fetch handler can write into Fields by name.
    ''' </summary>
    Private Sub Rpt顧客抽出リスト_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' When gintIniTotalPage is 1, the page number box and Label5 are hidden, Label6 is
        ' repositioned, and txtTotalPage switches to a running summary over the whole report. Any
        ' other value keeps the layout's own settings.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66F
            txtTotalPage.SummaryRunning = SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        'トップに印字するタイトル設定
        Call subヘッダー項目設定処理()

        ' Each name registered here is a key that FetchData and the lines below write through
        ' Fields(...). A name must be registered before any lookup uses it.
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("CD")
        Fields.Add("KANA")
        Fields.Add("NM")
        Fields.Add("ZIPCD")
        Fields.Add("ADDR1")
        Fields.Add("ADDR2")
        Fields.Add("ADDR3")
        Fields.Add("MAIL")
        Fields.Add("TEL")
        Fields.Add("KEITAI")
        Fields.Add("MEMO")
        Fields.Add("CHIKU")
        Fields.Add("TENPO")
        Fields.Add("TANTO")
        Fields.Add("SYKGYO")
        Fields.Add("NYUKAI")
        Fields.Add("DMFLG")
        Fields.Add("MAILFLG")
        Fields.Add("MEIFLG")
        Fields.Add("KAKFLG")
        Fields.Add("RANK")
        Fields.Add("SIME")
        Fields.Add("UDATE")
        Fields.Add("SKUBN1")
        Fields.Add("SKUBN2")
        Fields.Add("SKUBN3")
        Fields.Add("SKUBN4")
        Fields.Add("SKUBN5")
        Fields.Add("SKUBN6")

        ' Resetting the row counter here makes the first printed row count as row 1 of the first
        ' page on each run.
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' These four values are set once and never changed by FetchData, so every record carries
        ' the same program ID, version, sequence and print time. "#######0" prints the sequence
        ' without leading zeros and shows 0 as "0".
        Fields("PGMID").Value = "MT1003"
        Fields("VER").Value = gstrMeVER
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm")

        ' Repeats the header setup now that the fields exist. It only reads globals and sets
        ' control text and visibility, so a second pass gives the same result as the first.
        Call subヘッダー項目設定処理()

        'パワーFPバーのマックス値設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub
#End Region

#Region " Report Fetchイベント "
    ''' <summary>
    ''' Called once per record until eArgs.EOF is True. Each call scans forward from mintI to the
    ''' next row whose SEL is true, copies that row's enabled columns into Fields and leaves mintI
    ''' one past it. Example with 5 rows, selected at indexes 1 and 3: the first call stops at 1 and
    ''' leaves mintI at 2, the second stops at 3 and leaves 4, and the third checks row 4, finds
    ''' nothing and ends.
    ''' </summary>
    Private Sub Rpt顧客抽出リスト_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        Dim Row As System.Data.DataRow
        Dim j As Integer

        ' When no selected row remains, the For loop leaves j at mintDitailMax, one past the last
        ' index, and the EOF test below relies on that. With an empty table the body never runs, j
        ' stays 0 and 0 > -1 ends the report.
        For j = mintI To mintDitailMax - 1
            Row = gPrintDBTable.Rows(j)
            If CBool(Row("SEL")) = True Then
                Exit For
            End If
        Next
        mintI = j

        'フェッチするデータが無くなったら処理終了
        If mintI > mintDitailMax - 1 Then
            ' Setting EOF ends the data. No field is written on this call.
            eArgs.EOF = True
            Exit Sub
        Else
            Row = gPrintDBTable.Rows(mintI)
        End If

        ' Progress is reported as the raw row index, not a count of selected rows, which matches
        ' the maximum of mintDitailMax set in DataInitialize. It is skipped when gintPrintType is
        ' 1.
        If gintPrintType <> 1 Then
            gcntFP.mcntFPintPbar(1) = mintI
            gcntFP.cntsubFP_Disp(6)
        End If

        ' A column is written only when its gudt項目情報 flag is set. The header routine hides the
        ' text box of every column whose flag is off, so fields that are never set are never seen.
        ' The flag index used for each column here is the same one used in subヘッダー項目設定処理.
        If gudt項目情報(1).blnFlag = True Then
            ' "#0" prints a whole number without leading zeros: 42 prints as "42" and 0 as "0".
            Fields("CD").Value = Format(Row("CD"), "#0")
        End If
        If gudt項目情報(3).blnFlag = True Then
            Fields("KANA").Value = Row("KANA").ToString
        End If
        If gudt項目情報(2).blnFlag = True Then
            Fields("NM").Value = Row("NM").ToString
        End If
        If gudt項目情報(4).blnFlag = True Then
            Fields("ZIPCD").Value = Row("ZIPCD").ToString
        End If
        If gudt項目情報(5).blnFlag = True Then
            Fields("ADDR1").Value = Row("ADDR1").ToString
        End If
        If gudt項目情報(6).blnFlag = True Then
            Fields("ADDR2").Value = Row("ADDR2").ToString
        End If
        If gudt項目情報(7).blnFlag = True Then
            Fields("ADDR3").Value = Row("ADDR3").ToString
        End If
        If gudt項目情報(8).blnFlag = True Then
            Fields("MAIL").Value = Row("MAIL").ToString
        End If
        If gudt項目情報(9).blnFlag = True Then
            Fields("TEL").Value = Row("TEL").ToString
        End If
        If gudt項目情報(10).blnFlag = True Then
            Fields("KEITAI").Value = Row("KEITAI").ToString
        End If
        If gudt項目情報(11).blnFlag = True Then
            Fields("MEMO").Value = Row("MEMO").ToString
        End If
        If gudt項目情報(12).blnFlag = True Then
            Fields("CHIKU").Value = Format(Row("CHIKU"), "#0")
        End If
        If gudt項目情報(13).blnFlag = True Then
            Fields("TENPO").Value = Format(Row("TENPO"), "#0")
        End If
        If gudt項目情報(14).blnFlag = True Then
            Fields("TANTO").Value = Format(Row("TANTO"), "#0")
        End If
        If gudt項目情報(15).blnFlag = True Then
            Fields("SYKGYO").Value = Format(Row("SYKGYO"), "#0")
        End If
        If gudt項目情報(16).blnFlag = True Then
            ' "0000/00/00" pads the number to eight digits and inserts slashes, so 12345678 prints
            ' as 1234/56/78 and 1234567 as 0123/45/67.
            Fields("NYUKAI").Value = Format(Row("NYUKAI"), "0000/00/00")
        End If
        If gudt項目情報(17).blnFlag = True Then
            ' A flag value of 0 prints する and any other number prints しない. The same rule is
            ' repeated for the next three flag columns.
            If CInt(Row("DMFLG")) = 0 Then
                Fields("DMFLG").Value = "する"
            Else
                Fields("DMFLG").Value = "しない"
            End If
        End If
        If gudt項目情報(18).blnFlag = True Then
            If CInt(Row("MAILFLG")) = 0 Then
                Fields("MAILFLG").Value = "する"
            Else
                Fields("MAILFLG").Value = "しない"
            End If
        End If
        If gudt項目情報(19).blnFlag = True Then
            If CInt(Row("MEIFLG")) = 0 Then
                Fields("MEIFLG").Value = "する"
            Else
                Fields("MEIFLG").Value = "しない"
            End If
        End If
        If gudt項目情報(20).blnFlag = True Then
            If CInt(Row("KAKFLG")) = 0 Then
                Fields("KAKFLG").Value = "する"
            Else
                Fields("KAKFLG").Value = "しない"
            End If
        End If
        If gudt項目情報(21).blnFlag = True Then
            Fields("RANK").Value = Format(Row("RANK"), "#0")
        End If
        If gudt項目情報(22).blnFlag = True Then
            ' The SIME field is filled from the row's SIME1 column.
            Fields("SIME").Value = Format(Row("SIME1"), "#0")
        End If
        If gudt項目情報(32).blnFlag = True Then
            ' UPDATE date uses the same eight-digit slash layout as NYUKAI, under flag index 32.
            Fields("UDATE").Value = Format(Row("UDATE"), "0000/00/00")
        End If
        If gudt項目情報(35).blnFlag = True Then
            ' The six SKUBN columns use flag indexes 35 to 40 and each prints as a plain number.
            Fields("SKUBN1").Value = Format(Row("SKUBN1"), "#0")
        End If
        If gudt項目情報(36).blnFlag = True Then
            Fields("SKUBN2").Value = Format(Row("SKUBN2"), "#0")
        End If
        If gudt項目情報(37).blnFlag = True Then
            Fields("SKUBN3").Value = Format(Row("SKUBN3"), "#0")
        End If
        If gudt項目情報(38).blnFlag = True Then
            Fields("SKUBN4").Value = Format(Row("SKUBN4"), "#0")
        End If
        If gudt項目情報(39).blnFlag = True Then
            Fields("SKUBN5").Value = Format(Row("SKUBN5"), "#0")
        End If
        If gudt項目情報(40).blnFlag = True Then
            Fields("SKUBN6").Value = Format(Row("SKUBN6"), "#0")
        End If

        ' Moving past the row just printed makes the next call start its scan at the following
        ' row. EOF False tells the engine that a record was supplied.
        mintI = mintI + 1
        eArgs.EOF = False

    End Sub
#End Region

#Region " ページフッターイベント "
    ''' <summary>
    ''' Empty handler, so the page footer prints only what the layout defines.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format


    End Sub

#End Region

#Region " Detail_Format イベント "

    ''' <summary>
    ''' Runs for each detail record after its fields are bound, so txtCD.Text already holds the
    ''' value that FetchData wrote.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' Each printed row gets a bookmark built from the customer code text, read as a number
        ' (empty reads as 0) and formatted with "0000000000000".
        Detail.AddBookmark("(顧客コード:" & Format(Val(txtCD.Text), "0000000000000") & ")")

        ' i starts at 1, so the first row gets Color.Empty, which leaves no fill. Every second row
        ' is Gainsboro.
        If i Mod 2 = 0 Then
            Detail.BackColor = Color.Gainsboro
        Else
            Detail.BackColor = Color.Empty
        End If
        i = i + 1

        mintGyo = mintGyo + 1

        ' Rows 1 to 7 print with no break. The eighth row sees 8, restarts the count at 1 and gets
        ' a page break before it, which gives 7 rows per page; the fifteenth row breaks again, and
        ' so on.
        If mintGyo > 7 Then
            mintGyo = 1
            Detail.NewPage = NewPage.Before
        Else
            Detail.NewPage = NewPage.None
        End If


    End Sub
#End Region

#Region " ヘッダー項目設定処理 "
    ''' <summary>
    ''' Sets the title and store labels. Then, for each optional column, it either sets the header
    ''' label from mudt項目情報 or hides both the header label and its detail box. Names have every "*"
    ''' removed and are then trimmed, so "*Name " becomes "Name". When a flag is on, only the text
    ''' changes and visibility stays as the layout sets it.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()

        txtHead.Text = gHeaderTitle
        lblTENPOCD.Text = Format(gintTenpo, "#0")
        lblTENPONM.Text = gstrTenpoNm

        ' The store code and store name labels receive text above but are always hidden here,
        ' together with Label19.
        Label19.Visible = False
        lblTENPOCD.Visible = False
        lblTENPONM.Visible = False

        ' For the first columns, the flag index and the name index are the same: 1 for the code, 3
        ' for the kana, 2 for the name, and so on up to 16.
        If gudt項目情報(1).blnFlag Then
            lblCD.Text = Replace(mudt項目情報(1).strName, "*", "").Trim
        Else
            lblCD.Visible = False
            txtCD.Visible = False
        End If

        If gudt項目情報(3).blnFlag Then
            lblKANA.Text = Replace(mudt項目情報(3).strName, "*", "").Trim
        Else
            lblKANA.Visible = False
            txtKANA.Visible = False
        End If

        If gudt項目情報(2).blnFlag Then
            lblNM.Text = Replace(mudt項目情報(2).strName, "*", "").Trim
        Else
            lblNM.Visible = False
            txtNM.Visible = False
        End If

        If gudt項目情報(4).blnFlag Then
            lblZIPCD.Text = Replace(mudt項目情報(4).strName, "*", "").Trim
        Else
            lblZIPCD.Visible = False
            txtZIPCD.Visible = False
        End If

        If gudt項目情報(5).blnFlag Then
            lblADDR1.Text = Replace(mudt項目情報(5).strName, "*", "").Trim
        Else
            lblADDR1.Visible = False
            txtADDR1.Visible = False
        End If

        If gudt項目情報(6).blnFlag Then
            lblADDR2.Text = Replace(mudt項目情報(6).strName, "*", "").Trim
        Else
            lblADDR2.Visible = False
            txtADDR2.Visible = False
        End If

        If gudt項目情報(7).blnFlag Then
            lblADDR3.Text = Replace(mudt項目情報(7).strName, "*", "").Trim
        Else
            lblADDR3.Visible = False
            txtADDR3.Visible = False
        End If

        If gudt項目情報(8).blnFlag Then
            lblMAIL.Text = Replace(mudt項目情報(8).strName, "*", "").Trim
        Else
            lblMAIL.Visible = False
            txtMAIL.Visible = False
        End If

        If gudt項目情報(9).blnFlag Then
            lblTEL.Text = Replace(mudt項目情報(9).strName, "*", "").Trim
        Else
            lblTEL.Visible = False
            txtTEL.Visible = False
        End If

        If gudt項目情報(10).blnFlag Then
            lblKEITAI.Text = Replace(mudt項目情報(10).strName, "*", "").Trim
        Else
            lblKEITAI.Visible = False
            txtKEITAI.Visible = False
        End If

        If gudt項目情報(11).blnFlag Then
            lblMEMO.Text = Replace(mudt項目情報(11).strName, "*", "").Trim
        Else
            lblMEMO.Visible = False
            txtMEMO.Visible = False
        End If

        If gudt項目情報(12).blnFlag Then
            lblCHIKU.Text = Replace(mudt項目情報(12).strName, "*", "").Trim
        Else
            lblCHIKU.Visible = False
            txtCHIKU.Visible = False
        End If

        If gudt項目情報(13).blnFlag Then
            lblTENPO.Text = Replace(mudt項目情報(13).strName, "*", "").Trim
        Else
            lblTENPO.Visible = False
            txtTENPO.Visible = False
        End If

        If gudt項目情報(14).blnFlag Then
            lblTANTO.Text = Replace(mudt項目情報(14).strName, "*", "").Trim
        Else
            lblTANTO.Visible = False
            txtTANTO.Visible = False
        End If

        If gudt項目情報(15).blnFlag Then
            lblSYKGYO.Text = Replace(mudt項目情報(15).strName, "*", "").Trim
        Else
            lblSYKGYO.Visible = False
            txtSYKGYO.Visible = False
        End If

        If gudt項目情報(16).blnFlag Then
            lblNYUKAI.Text = Replace(mudt項目情報(16).strName, "*", "").Trim
        Else
            lblNYUKAI.Visible = False
            txtNYUKAI.Visible = False
        End If

        ' From this column on, the heading text is read from mudt項目情報 one index past the flag's
        ' index. Flag 17 uses name 18 and flag 22 uses name 23, while the data fields in FetchData
        ' still use the flag indexes.
        If gudt項目情報(17).blnFlag Then
            lblDMFLG.Text = Replace(mudt項目情報(18).strName, "*", "").Trim
        Else
            lblDMFLG.Visible = False
            txtDMFLG.Visible = False
        End If

        If gudt項目情報(18).blnFlag Then
            lblMAILFLG.Text = Replace(mudt項目情報(19).strName, "*", "").Trim
        Else
            lblMAILFLG.Visible = False
            txtMAILFLG.Visible = False
        End If

        If gudt項目情報(19).blnFlag Then
            lblMEIFLG.Text = Replace(mudt項目情報(20).strName, "*", "").Trim
        Else
            lblMEIFLG.Visible = False
            txtMEIFLG.Visible = False
        End If

        If gudt項目情報(20).blnFlag Then
            lblKAKFLG.Text = Replace(mudt項目情報(21).strName, "*", "").Trim
        Else
            lblKAKFLG.Visible = False
            txtKAKFLG.Visible = False
        End If

        If gudt項目情報(21).blnFlag Then
            lblRANK.Text = Replace(mudt項目情報(22).strName, "*", "").Trim
        Else
            lblRANK.Visible = False
            txtRANK.Visible = False
        End If

        If gudt項目情報(22).blnFlag Then
            lblSIME.Text = Replace(mudt項目情報(23).strName, "*", "").Trim
        Else
            lblSIME.Visible = False
            txtSIME.Visible = False
        End If

        ' SKUBN headings: flags 35 to 40 take their names from indexes 36 to 41.
        If gudt項目情報(35).blnFlag Then
            lblSKUBN1.Text = Replace(mudt項目情報(36).strName, "*", "").Trim
        Else
            lblSKUBN1.Visible = False
            txtSKUBN1.Visible = False
        End If

        If gudt項目情報(36).blnFlag Then
            lblSKUBN2.Text = Replace(mudt項目情報(37).strName, "*", "").Trim
        Else
            lblSKUBN2.Visible = False
            txtSKUBN2.Visible = False
        End If

        If gudt項目情報(37).blnFlag Then
            lblSKUBN3.Text = Replace(mudt項目情報(38).strName, "*", "").Trim
        Else
            lblSKUBN3.Visible = False
            txtSKUBN3.Visible = False
        End If

        If gudt項目情報(38).blnFlag Then
            lblSKUBN4.Text = Replace(mudt項目情報(39).strName, "*", "").Trim
        Else
            lblSKUBN4.Visible = False
            txtSKUBN4.Visible = False
        End If

        If gudt項目情報(39).blnFlag Then
            lblSKUBN5.Text = Replace(mudt項目情報(40).strName, "*", "").Trim
        Else
            lblSKUBN5.Visible = False
            txtSKUBN5.Visible = False
        End If

        If gudt項目情報(40).blnFlag Then
            lblSKUBN6.Text = Replace(mudt項目情報(41).strName, "*", "").Trim
        Else
            lblSKUBN6.Visible = False
            txtSKUBN6.Visible = False
        End If

        ' The update-date heading follows the same offset, with flag 32 and name 33. It is set
        ' last, after the SKUBN columns.
        If gudt項目情報(32).blnFlag Then
            lblUDATE.Text = Replace(mudt項目情報(33).strName, "*", "").Trim
        Else
            lblUDATE.Visible = False
            txtUDATE.Visible = False
        End If


    End Sub
#End Region


End Class
