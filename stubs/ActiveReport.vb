' Stand-in for the DataDynamics ActiveReports report engine, which no registry serves. It is not
' that engine: it reads this project's own plain XML layout, runs the report's events in order and
' renders each printed section as one tab-separated line of text on its page.

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Enum SummaryType
        None
        PageCount
    End Enum

    Public Enum NewPage
        None
        Before
        After
        BeforeAfter
    End Enum

#Region " 印字項目 "
    Public Class ARControl
        Public Name As String
        Public Text As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public DataField As String = ""
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryType As SummaryType
        Public SummaryRunning As SummaryRunning
    End Class
#End Region

#Region " セクション "
    Public Class Section
        Public Name As String
        Public Controls As New List(Of ARControl)
        Public BackColor As Color
        Public NewPage As NewPage
        Friend mlstBookmark As New List(Of String)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        ' 配置されたページの番号で Document.Bookmarks に載る
        Public Sub AddBookmark(ByVal strText As String)
            mlstBookmark.Add(strText)
        End Sub

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class
#End Region

#Region " フィールド "
    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)

        Public Overloads Sub Add(ByVal strName As String)
            Add(strName, New Field)
        End Sub
    End Class
#End Region

    Public Class ActiveReport
        Public Sections As New Dictionary(Of String, Section)
        Public Fields As New FieldCollection
        Public Document As Document.Document
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        ''' <summary>
        ''' Builds the sections and their controls, in file order, from the layout embedded in the
        ''' assembly of typ. An element's name is its type and its attributes set its fields.
        ''' </summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
            Dim stm = typ.Assembly.GetManifestResourceStream(strResource)
            If stm Is Nothing Then Throw New IO.FileNotFoundException("Layout resource not found: " & strResource, strResource)
            For Each xSec In XElement.Load(stm).Elements
                Dim sec As Section = Build(xSec)
                For Each xCtl In xSec.Elements
                    sec.Controls.Add(Build(xCtl))
                Next
                Sections.Add(sec.Name, sec)
            Next
        End Sub

        Private Function Build(ByVal x As XElement) As Object
            Dim obj = Activator.CreateInstance(GetType(Section).Assembly.GetType(GetType(Section).Namespace & "." & x.Name.LocalName, True))
            For Each xAtt In x.Attributes
                Dim fld = obj.GetType.GetField(xAtt.Name.LocalName)
                fld.SetValue(obj, If(fld.FieldType.IsEnum, [Enum].Parse(fld.FieldType, xAtt.Value), xAtt.Value))
            Next
            Return obj
        End Function

        ''' <summary>
        ''' DataInitialize once, then FetchData until EOF with one Detail a record; the total page
        ''' count is filled in when the run ends.
        ''' </summary>
        Public Sub Run()
            Dim e As New FetchEventArgs
            Document = New Document.Document
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Place(SectionOf(Of ReportHeader)())
            Do
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Place(SectionOf(Of Detail)())
            Loop
            Place(SectionOf(Of ReportFooter)())
            Print(Prepare(SectionOf(Of PageFooter)()))
            For Each pag In Document.Pages
                pag.Lines = pag.mlstParts.Select(Function(a) String.Join(vbTab, a.Select(Function(s) If(s, CStr(Document.Pages.Count))))).ToList
            Next
        End Sub

        Private Function SectionOf(Of T As Section)() As T
            ' First throws InvalidOperationException when the layout lacks that section type.
            ' ActiveReports lets the page and report header/footer pairs be removed, but every
            ' layout here needs all five sections.
            Return Sections.Values.OfType(Of T).First
        End Function

        ' Fields の値を DataField の項目へ写し、Format を起こす
        Private Function Prepare(ByVal sec As Section) As Section
            For Each ctl In sec.Controls.Where(Function(c) c.DataField <> "")
                ctl.Text = Convert.ToString(Fields(ctl.DataField).Value)
            Next
            sec.OnFormat()
            Return sec
        End Function

        ' ページが無いとき、または NewPage.Before でページに Detail があるときは改ページする
        Private Sub Place(ByVal sec As Section)
            Prepare(sec)
            Dim pag = Document.Pages.LastOrDefault
            ' Pages break only here. The stub has no section heights, so unlike ActiveReports it
            ' never starts a page because the current one is full. It also ignores NewPage.After
            ' and BeforeAfter, which the real engine honours.
            If pag Is Nothing OrElse (sec.NewPage = NewPage.Before AndAlso pag.mblnDetail) Then
                If pag IsNot Nothing Then Print(Prepare(SectionOf(Of PageFooter)()))
                Document.Pages.Add(New Document.Page)
                Print(Prepare(SectionOf(Of PageHeader)()))
            End If
            Print(sec)
        End Sub

        ' 名前、背景色、表示中で文字のある項目を一行に印字する。総ページ数は Nothing で残す
        Private Sub Print(ByVal sec As Section)
            Dim pag = Document.Pages.Last
            Dim lst As New List(Of String) From {sec.Name}
            If Not sec.BackColor.IsEmpty Then lst.Add(sec.BackColor.Name)
            For Each ctl In sec.Controls.Where(Function(c) c.Visible)
                Dim txt = TryCast(ctl, TextBox)
                If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.PageCount Then
                    lst.Add(If(txt.SummaryRunning = SummaryRunning.None, Nothing, CStr(Document.Pages.Count)))
                ElseIf ctl.Text <> "" Then
                    lst.Add(ctl.Text)
                End If
            Next
            pag.mlstParts.Add(lst.ToArray)
            pag.mblnDetail = pag.mblnDetail OrElse TypeOf sec Is Detail
            For Each strText In sec.mlstBookmark
                Document.Bookmarks.Add(New Document.Bookmark With {.Text = strText, .PageNumber = Document.Pages.Count})
            Next
            sec.mlstBookmark.Clear()
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Public Pages As New List(Of Page)
        Public Bookmarks As New List(Of Bookmark)
    End Class

    Public Class Page
        Public Lines As New List(Of String)
        Friend mlstParts As New List(Of String())
        Friend mblnDetail As Boolean
    End Class

    Public Class Bookmark
        Public Text As String
        Public PageNumber As Integer
    End Class

End Namespace
