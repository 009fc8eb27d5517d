' STAND-IN: a plain replacement for the ActiveReports report engine (commercial, not served by any
' package registry), written for MT2701 from the members its report files call. It is not the
' product: it loads the program's own layout (.rpx, this stand-in's XML form), raises
' DataInitialize, then FetchData until EOF, formats each section, opens a store group on a change
' of the group header's DataField (its footer is formatted after the next record was fetched),
' fills bound controls from Fields, sums footer TextBoxes marked SubTotal, numbers pages and lays
' the sections out into pages. Document.Page.Draw is the one routine that draws a page for the
' viewer, the PDF file and the printer stand-in (Document.vb).
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>
    ''' This stub has only None, SubTotal and PageCount, and it sums only SubTotal. ActiveReports'
    ''' SummaryType also has GrandTotal and PageTotal.
    ''' </summary>
    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property Font As Font = New Font("IPAGothic", 7.0F)
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        Public Property SummaryType As SummaryType = SummaryType.None
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
        Friend Total As Decimal
    End Class

    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public ReadOnly Property Controls As New List(Of ARControl)
        Public Event Format As EventHandler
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
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        ''' <summary>
        ''' This is a Boolean here, True only for the layout value Before. In ActiveReports,
        ''' GroupHeader.NewPage takes a NewPage value (None, Before, After, BeforeAfter), so After
        ''' is not honoured in this stub.
        ''' </summary>
        Public Property NewPage As Boolean
    End Class

    Public Class Detail
        Inherits Section
        Friend Report As ActiveReport
        Public Sub AddBookmark(ByVal text As String)
            Report.Document.Bookmarks.Add(New Document.Bookmark(text, Report.Document.Pages.Count))
        End Sub
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mItems As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(ByVal name As String)
            If Not mItems.ContainsKey(name) Then mItems.Add(name, New Field With {.Name = name})
        End Sub
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return mItems(name)
            End Get
        End Property
        Public Function Contains(ByVal name As String) As Boolean
            Return mItems.ContainsKey(name)
        End Function
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Section
            Get
                Return Find(Function(s) s.Name = name)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Document.Document
        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class
        Public Delegate Sub FetchEventHandler(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Private mPage As Document.Page
        Private mY As Single
        Private mGroupNo As Integer

        ''' <summary>Builds the sections and their controls from the layout embedded in t's assembly.</summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal resourceName As String)
            Dim xml As New XmlDocument
            Using s = t.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then Throw New FileNotFoundException(resourceName)
                xml.Load(s)
            End Using
            Dim root = xml.DocumentElement
            Document.PageWidth = Num(root, "PageWidth", 11.69F)
            Document.PageHeight = Num(root, "PageHeight", 8.27F)
            Document.Margin = Num(root, "Margin", 0.25F)
            For Each sx As XmlElement In root.SelectNodes("Section")
                Dim sec As Section
                Select Case sx.GetAttribute("Type")
                    Case "ReportHeader" : sec = New ReportHeader
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader" : sec = New GroupHeader With {.DataField = sx.GetAttribute("DataField"), .NewPage = sx.GetAttribute("NewPage") = "Before"}
                    Case "Detail" : sec = New Detail With {.Report = Me}
                    Case "GroupFooter" : sec = New GroupFooter
                    Case "PageFooter" : sec = New PageFooter
                    Case Else : sec = New ReportFooter
                End Select
                sec.Name = sx.GetAttribute("Name")
                sec.Height = Num(sx, "Height", 0)
                For Each cx As XmlElement In sx.SelectNodes("*")
                    sec.Controls.Add(NewControl(cx))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function Num(ByVal x As XmlElement, ByVal name As String, ByVal dflt As Single) As Single
            Dim s = x.GetAttribute(name)
            Return If(s = "", dflt, Single.Parse(s, Globalization.CultureInfo.InvariantCulture))
        End Function

        Private Shared Function NewControl(ByVal cx As XmlElement) As ARControl
            Dim c As ARControl
            Select Case cx.Name
                Case "Line" : c = New Line
                Case "Label" : c = New Label
                Case Else : c = New TextBox With {
                    .SummaryType = If(cx.GetAttribute("SummaryType") = "", SummaryType.None, [Enum].Parse(GetType(SummaryType), cx.GetAttribute("SummaryType"))),
                    .SummaryRunning = If(cx.GetAttribute("SummaryRunning") = "", SummaryRunning.None, [Enum].Parse(GetType(SummaryRunning), cx.GetAttribute("SummaryRunning")))}
            End Select
            c.Name = cx.GetAttribute("Name")
            c.Left = Num(cx, "Left", 0) : c.Top = Num(cx, "Top", 0)
            c.Width = Num(cx, "Width", 0) : c.Height = Num(cx, "Height", 0)
            c.Visible = cx.GetAttribute("Visible") <> "False"
            If TypeOf c Is TextControl Then
                With DirectCast(c, TextControl)
                    .Text = cx.GetAttribute("Text")
                    .DataField = cx.GetAttribute("DataField")
                    .OutputFormat = cx.GetAttribute("OutputFormat")
                    .Font = New Font("IPAGothic", Num(cx, "FontSize", 7.0F), If(cx.GetAttribute("Bold") = "True", FontStyle.Bold, FontStyle.Regular))
                    .Alignment = If(cx.GetAttribute("Align") = "Right", StringAlignment.Far, If(cx.GetAttribute("Align") = "Center", StringAlignment.Center, StringAlignment.Near))
                End With
            End If
            Return c
        End Function

        Private Function SectionOf(Of TS As Section)() As TS
            Return CType(Sections.Find(Function(s) TypeOf s Is TS), TS)
        End Function

        ''' <summary>Runs the report into Document.Pages.</summary>
        Public Sub Run()
            Document.Pages.Clear()
            Document.Bookmarks.Clear()
            mPage = Nothing
            mGroupNo = 0
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim grpH = SectionOf(Of GroupHeader)()
            Dim grpF = SectionOf(Of GroupFooter)()
            Dim det = SectionOf(Of Detail)()
            Dim e = Fetch()
            Place(SectionOf(Of ReportHeader)(), False)
            Dim lastKey As Object = Nothing
            Dim first = True
            Do While Not e.EOF
                If grpH IsNot Nothing Then
                    Dim key = FieldValue(grpH.DataField)
                    If first OrElse Not Object.Equals(key, lastKey) Then
                        If Not first Then Place(grpF, False)
                        mGroupNo += 1
                        If grpF IsNot Nothing Then
                            ' Every footer TextBox total is zeroed at each group change, whatever
                            ' its SummaryRunning. In ActiveReports, a SummaryRunning.All total
                            ' keeps accumulating across groups.
                            For Each t In grpF.Controls.OfType(Of TextBox)()
                                t.Total = 0
                            Next
                        End If
                        If grpH.NewPage AndAlso Not first Then mPage = Nothing
                        Place(grpH, True)
                        lastKey = key
                    End If
                End If
                first = False
                If grpF IsNot Nothing Then Accumulate(grpF)
                Place(det, True)
                e = Fetch()
            Loop
            If Not first Then Place(grpF, False)
            Place(SectionOf(Of ReportFooter)(), True)
            Document.NumberPages()
        End Sub

        Private Function Fetch() As FetchEventArgs
            Dim e As New FetchEventArgs
            RaiseEvent FetchData(Me, e)
            Return e
        End Function

        Private Function FieldValue(ByVal name As String) As Object
            If name = "" OrElse Not Fields.Contains(name) Then Return Nothing
            Return Fields(name).Value
        End Function

        Private Sub Accumulate(ByVal footer As Section)
            For Each t In footer.Controls.OfType(Of TextBox)()
                If t.SummaryType = SummaryType.SubTotal Then
                    Dim d As Decimal
                    Decimal.TryParse(Convert.ToString(FieldValue(t.DataField)), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d)
                    t.Total += d
                End If
            Next
        End Sub

        ''' <summary>Fills the section's bound controls, raises Format and lays it out on the page.</summary>
        Private Sub Place(ByVal sec As Section, ByVal bindFields As Boolean)
            If sec Is Nothing Then Exit Sub
            For Each t In sec.Controls.OfType(Of TextControl)()
                Dim tb = TryCast(t, TextBox)
                If tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.SubTotal Then
                    tb.Text = tb.Total.ToString(If(tb.OutputFormat = "", "#,##0", tb.OutputFormat))
                ElseIf bindFields AndAlso t.DataField <> "" AndAlso Fields.Contains(t.DataField) Then
                    t.Text = Convert.ToString(Fields(t.DataField).Value)
                End If
            Next
            sec.OnFormat()
            If Not sec.Visible OrElse sec.Height <= 0 Then Exit Sub
            Dim pf = SectionOf(Of PageFooter)()
            Dim bottom = Document.PageHeight - Document.Margin - If(pf Is Nothing, 0, pf.Height)
            If mPage Is Nothing OrElse mY + sec.Height > bottom Then NewPage(pf)
            mPage.Add(sec, mY)
            mY += sec.Height
        End Sub

        Private Sub NewPage(ByVal pf As PageFooter)
            mPage = New Document.Page(mGroupNo)
            Document.Pages.Add(mPage)
            mY = Document.Margin
            Dim ph = SectionOf(Of PageHeader)()
            If ph IsNot Nothing Then
                For Each t In ph.Controls.OfType(Of TextControl)()
                    If t.DataField <> "" AndAlso Fields.Contains(t.DataField) Then t.Text = Convert.ToString(Fields(t.DataField).Value)
                Next
                ph.OnFormat()
                mPage.Add(ph, mY)
                mY += ph.Height
            End If
            If pf IsNot Nothing Then
                pf.OnFormat()
                mPage.Add(pf, Document.PageHeight - Document.Margin - pf.Height)
            End If
        End Sub
    End Class

End Namespace
