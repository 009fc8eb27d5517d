' STAND-IN (see ActiveReport.vb): the pages a report run produces, drawn by one routine
' (Page.Draw) for the viewer control, the PDF file (page images) and the printer. A printer is a
' device and is not driven here: Print writes the printed pages as a PDF file into the spool
' folder "spool\<printer name or DEFAULT>" beside the program.
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Windows.Forms

Namespace DataDynamics.ActiveReports.Document

    Public Class Bookmark
        Public ReadOnly Property Text As String
        Public ReadOnly Property PageNumber As Integer
        Public Sub New(ByVal text As String, ByVal pageNumber As Integer)
            Me.Text = text
            Me.PageNumber = pageNumber
        End Sub
    End Class

    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    Public Class Document
        Public Property PageWidth As Single = 11.69F
        Public Property PageHeight As Single = 8.27F
        Public Property Margin As Single = 0.25F
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)
        Public ReadOnly Property Printer As New Printer

        Friend Sub NumberPages()
            For i = 0 To Pages.Count - 1
                Dim p = Pages(i)
                Dim inGroup = Pages.FindAll(Function(x) x.GroupNo = p.GroupNo)
                p.PageNumber = i + 1
                p.GroupPageNumber = inGroup.IndexOf(p) + 1
                p.GroupPageCount = inGroup.Count
            Next
        End Sub

        ''' <summary>One page as a picture at dpi dots per inch.</summary>
        Public Function RenderPage(ByVal index As Integer, ByVal dpi As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(PageWidth * dpi), CInt(PageHeight * dpi))
            bmp.SetResolution(dpi, dpi)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Pages(index).Draw(g, dpi)
            End Using
            Return bmp
        End Function

        ''' <summary>Writes every page as an image into one PDF file.</summary>
        Public Sub SavePdf(ByVal fileName As String)
            Dim objs As New List(Of Byte())
            Dim kids As New StringBuilder
            For i = 0 To Pages.Count - 1
                Dim jpg As Byte()
                Using bmp = RenderPage(i, 150), ms As New MemoryStream
                    bmp.Save(ms, ImageFormat.Jpeg)
                    jpg = ms.ToArray()
                End Using
                Dim n = 3 + i * 3
                Dim w = PageWidth * 72, h = PageHeight * 72
                Dim wi = CInt(PageWidth * 150), hi = CInt(PageHeight * 150)
                Dim content = String.Format(Globalization.CultureInfo.InvariantCulture, "q {0:0.##} 0 0 {1:0.##} 0 0 cm /Im0 Do Q", w, h)
                objs.Add(Encoding.ASCII.GetBytes(String.Format(Globalization.CultureInfo.InvariantCulture,
                    "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0:0.##} {1:0.##}] /Resources << /XObject << /Im0 {2} 0 R >> >> /Contents {3} 0 R >>", w, h, n + 1, n + 2)))
                objs.Add(Join(Encoding.ASCII.GetBytes("<< /Type /XObject /Subtype /Image /Width " & wi & " /Height " & hi &
                    " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & jpg.Length & " >>" & vbLf & "stream" & vbLf), jpg, Encoding.ASCII.GetBytes(vbLf & "endstream")))
                objs.Add(Encoding.ASCII.GetBytes("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream"))
                kids.Append(n & " 0 R ")
            Next
            objs.Insert(0, Encoding.ASCII.GetBytes("<< /Type /Pages /Kids [" & kids.ToString() & "] /Count " & Pages.Count & " >>"))
            objs.Insert(0, Encoding.ASCII.GetBytes("<< /Type /Catalog /Pages 2 0 R >>"))
            Using fs As New FileStream(fileName, FileMode.Create)
                Dim offsets As New List(Of Long)
                Dim head = Encoding.ASCII.GetBytes("%PDF-1.4" & vbLf)
                fs.Write(head, 0, head.Length)
                For i = 0 To objs.Count - 1
                    offsets.Add(fs.Position)
                    Dim b = Join(Encoding.ASCII.GetBytes((i + 1) & " 0 obj" & vbLf), objs(i), Encoding.ASCII.GetBytes(vbLf & "endobj" & vbLf))
                    fs.Write(b, 0, b.Length)
                Next
                Dim xref As New StringBuilder
                Dim xrefPos = fs.Position
                xref.Append("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o In offsets
                    xref.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                xref.Append("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xrefPos & vbLf & "%%EOF" & vbLf)
                Dim tail = Encoding.ASCII.GetBytes(xref.ToString())
                fs.Write(tail, 0, tail.Length)
            End Using
        End Sub

        Private Shared Function Join(ByVal ParamArray parts As Byte()()) As Byte()
            Return parts.SelectMany(Function(p) p).ToArray()
        End Function

        ''' <summary>Printer stand-in: the pages go as a PDF file into the spool folder of Printer.PrinterName.</summary>
        Public Sub Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean)
            ' Both arguments are ignored in this stub, so neither a print dialog nor a progress
            ' dialog appears, unlike ActiveReports, where passing True shows them.
            Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "spool", If(Printer.PrinterName.Trim = "", "DEFAULT", Printer.PrinterName.Trim))
            Directory.CreateDirectory(folder)
            SavePdf(Path.Combine(folder, Format(Now, "yyyyMMddHHmmssfff") & ".pdf"))
        End Sub
    End Class

    Friend Class DrawItem
        Public Bounds As RectangleF
        Public IsLine As Boolean
        Public Text As String
        Public Font As Font
        Public Alignment As StringAlignment
        Public PageCount As Boolean
        Public Running As SummaryRunning
    End Class

    Public Class Page
        Friend ReadOnly GroupNo As Integer
        Friend PageNumber, GroupPageNumber, GroupPageCount As Integer
        Private ReadOnly mItems As New List(Of DrawItem)

        Friend Sub New(ByVal groupNo As Integer)
            Me.GroupNo = groupNo
        End Sub

        ''' <summary>Keeps what the section's visible controls show now, placed at top.</summary>
        Friend Sub Add(ByVal sec As Section, ByVal top As Single)
            For Each c In sec.Controls
                If Not c.Visible Then Continue For
                Dim d As New DrawItem With {.Bounds = New RectangleF(c.Left, top + c.Top, c.Width, c.Height), .IsLine = TypeOf c Is Line}
                Dim t = TryCast(c, TextControl)
                If t IsNot Nothing Then
                    d.Text = t.Text : d.Font = t.Font : d.Alignment = t.Alignment
                    Dim tb = TryCast(c, TextBox)
                    d.PageCount = tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.PageCount
                    If d.PageCount Then d.Running = tb.SummaryRunning
                End If
                mItems.Add(d)
            Next
        End Sub

        ''' <summary>Draws the page on g at dpi dots per inch.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal dpi As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Using pen As New Pen(Color.Black, 1.0F)
                For Each d In mItems
                    Dim r As New RectangleF(d.Bounds.X * dpi, d.Bounds.Y * dpi, d.Bounds.Width * dpi, d.Bounds.Height * dpi)
                    If d.IsLine Then
                        g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
                        Continue For
                    End If
                    Dim text = d.Text
                    If d.PageCount Then
                        text = CStr(If(d.Running = SummaryRunning.All, PageNumber, If(d.Running = SummaryRunning.Group, GroupPageNumber, GroupPageCount)))
                    End If
                    Using sf As New StringFormat With {.Alignment = d.Alignment, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                        Using fnt As New Font(d.Font.FontFamily, d.Font.SizeInPoints * dpi / 72, d.Font.Style, GraphicsUnit.Pixel)
                            g.DrawString(text, fnt, Brushes.Black, r, sf)
                        End Using
                    End Using
                Next
            End Using
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf
    Public Class PdfExport
        Public Sub Export(ByVal document As DataDynamics.ActiveReports.Document.Document, ByVal filePath As String)
            document.SavePdf(filePath)
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Viewer
    ''' <summary>Shows the pages of a document one at a time, with keys to turn them.</summary>
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl
        Private ReadOnly mPicture As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize}
        Private ReadOnly mPanel As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Private ReadOnly mBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30}
        Private ReadOnly mPageLabel As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
        Private mDocument As DataDynamics.ActiveReports.Document.Document
        Private mIndex As Integer

        Public Sub New()
            Dim prev As New Button With {.Text = "前頁", .Name = "btnPrev"}
            Dim nxt As New Button With {.Text = "次頁", .Name = "btnNext"}
            AddHandler prev.Click, Sub() ShowPage(mIndex - 1)
            AddHandler nxt.Click, Sub() ShowPage(mIndex + 1)
            mBar.Controls.AddRange(New Control() {prev, nxt, mPageLabel})
            mPanel.Controls.Add(mPicture)
            Controls.Add(mPanel)
            Controls.Add(mBar)
        End Sub

        Public Property Document As DataDynamics.ActiveReports.Document.Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.Document.Document)
                mDocument = value
                ShowPage(0)
            End Set
        End Property

        Public ReadOnly Property CurrentPage As Integer
            Get
                Return mIndex + 1
            End Get
        End Property

        Public Sub ShowPage(ByVal index As Integer)
            If mDocument Is Nothing OrElse index < 0 OrElse index >= mDocument.Pages.Count Then Exit Sub
            mIndex = index
            Dim old = mPicture.Image
            mPicture.Image = mDocument.RenderPage(index, 110)
            If old IsNot Nothing Then old.Dispose()
            mPageLabel.Text = (index + 1) & " / " & mDocument.Pages.Count
        End Sub
    End Class
End Namespace
