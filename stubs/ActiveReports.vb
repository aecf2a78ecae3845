' Stand-in for DataDynamics.ActiveReports, a commercial report engine that no registry serves.
' It loads a layout of its own plain XML format (sections of labels, text boxes and lines placed in
' inches), runs the report's DataInitialize and FetchData events, formats a Detail band per fetched
' row, splits the bands into pages that repeat the page header, and hands the pages to a viewer
' control, a PDF export through PDFsharp with the IPA Gothic font, and a printer stand-in.
Imports System.IO
Imports System.Xml
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public MustInherit Class ARControl
        Public Name As String
        Public Text As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public DataField As String = ""
        Public FontSize As Single = 8
        Public Bold As Boolean
        Public Alignment As String = "Left"
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    ''' <summary>A box bound to a field, or showing the page number ("Number") or the page count ("Count").</summary>
    Public Class TextBox
        Inherits ARControl
        ''' <summary>
        ''' Kept but never read by Run or fncBand, so a box shows only its field's current value,
        ''' unlike ActiveReports, which keeps running summaries over the group or report for such
        ''' boxes.
        ''' </summary>
        Public SummaryRunning As SummaryRunning = SummaryRunning.None
        Public PageValue As String = ""
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String
        Public Height As Single
        Public Visible As Boolean = True
        Public BackColor As Color = Color.Transparent
        Public Controls As New List(Of ARControl)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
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

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mFields As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal strName As String)
            mFields(strName) = New Field With {.Name = strName}
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mFields(strName)
            End Get
        End Property
    End Class

    ''' <summary>One thing drawn on a page, in inches from the page's top left corner.</summary>
    Public Class DrawItem
        Public IsLine As Boolean
        Public X, Y, W, H As Single
        Public Text As String
        Public FontSize As Single
        Public Bold As Boolean
        Public Alignment As String
        Public BackColor As Color = Color.Transparent

        Public Function Moved(ByVal sngDown As Single) As DrawItem
            Dim item As DrawItem = DirectCast(MemberwiseClone(), DrawItem)
            item.Y += sngDown
            Return item
        End Function
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New Dictionary(Of String, Section)
        Public PageWidth As Single = 11.69
        Public PageHeight As Single = 8.27
        Public Margin As Single = 0.4
        Public ReadOnly Document As New Document

        ''' <summary>Reads the layout embedded in the report's assembly under the given name.</summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal strResource As String)
            Dim xml As New XmlDocument
            Using s As Stream = t.Assembly.GetManifestResourceStream(strResource)
                xml.Load(s)
            End Using
            Dim root As XmlElement = xml.DocumentElement
            PageWidth = CSng(Val(root.GetAttribute("PageWidth")))
            PageHeight = CSng(Val(root.GetAttribute("PageHeight")))
            Margin = CSng(Val(root.GetAttribute("Margin")))
            For Each xs As XmlElement In root.SelectNodes("Section")
                Dim sec As Section
                Select Case xs.GetAttribute("Name")
                    Case "PageHeader" : sec = New PageHeader
                    Case "Detail" : sec = New Detail
                    Case Else : sec = New PageFooter
                End Select
                sec.Name = xs.GetAttribute("Name")
                sec.Height = CSng(Val(xs.GetAttribute("Height")))
                For Each xc As XmlElement In xs.ChildNodes.OfType(Of XmlElement)()
                    Dim c As ARControl
                    Select Case xc.Name
                        Case "Label" : c = New Label
                        Case "TextBox" : c = New TextBox With {.PageValue = xc.GetAttribute("Page")}
                        Case Else : c = New Line
                    End Select
                    c.Name = xc.GetAttribute("Name")
                    c.Text = xc.GetAttribute("Text")
                    c.DataField = xc.GetAttribute("DataField")
                    c.Left = CSng(Val(xc.GetAttribute("Left")))
                    c.Top = CSng(Val(xc.GetAttribute("Top")))
                    c.Width = CSng(Val(xc.GetAttribute("Width")))
                    c.Height = CSng(Val(xc.GetAttribute("Height")))
                    c.Visible = xc.GetAttribute("Visible") <> "False"
                    c.Bold = xc.GetAttribute("Bold") = "True"
                    If xc.HasAttribute("FontSize") Then c.FontSize = CSng(Val(xc.GetAttribute("FontSize")))
                    If xc.HasAttribute("Align") Then c.Alignment = xc.GetAttribute("Align")
                    sec.Controls.Add(c)
                Next
                Sections(sec.Name) = sec
            Next
        End Sub

        ''' <summary>Runs the report: fetches the rows, formats a Detail band for each and lays out the pages.</summary>
        Public Sub Run()
            Dim header As Section = Sections("PageHeader")
            Dim detail As Section = Sections("Detail")
            Dim footer As Section = Sections("PageFooter")
            Dim bands As New List(Of List(Of DrawItem))
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim ea As New FetchEventArgs
                RaiseEvent FetchData(Me, ea)
                If ea.EOF Then Exit Do
                ' Only the Detail section's Format event is raised, once per fetched row. The page
                ' header and footer get none, unlike ActiveReports, which raises Format for those
                ' sections as well.
                detail.OnFormat()
                If detail.Visible Then
                    bands.Add(fncBand(detail, 0, 0, 0))
                End If
            Loop
            Dim intPerPage As Integer = Math.Max(1, CInt(Math.Floor((PageHeight - 2 * Margin - header.Height - footer.Height) / detail.Height)))
            Dim intPages As Integer = Math.Max(1, CInt(Math.Ceiling(bands.Count / intPerPage)))
            Document.Pages.Clear()
            Document.PageWidth = PageWidth
            Document.PageHeight = PageHeight
            For p As Integer = 1 To intPages
                Dim page As New List(Of DrawItem)
                page.AddRange(fncBand(header, Margin, p, intPages))
                Dim y As Single = Margin + header.Height
                For b As Integer = (p - 1) * intPerPage To Math.Min(bands.Count, p * intPerPage) - 1
                    For Each item As DrawItem In bands(b)
                        page.Add(item.Moved(y))
                    Next
                    y += detail.Height
                Next
                page.AddRange(fncBand(footer, PageHeight - Margin - footer.Height, p, intPages))
                Document.Pages.Add(page)
            Next
        End Sub

        Private Function fncBand(ByVal sec As Section, ByVal sngTop As Single, ByVal intPage As Integer, ByVal intPages As Integer) As List(Of DrawItem)
            Dim items As New List(Of DrawItem)
            If sec.BackColor <> Color.Transparent Then
                items.Add(New DrawItem With {.X = Margin, .Y = sngTop, .W = PageWidth - 2 * Margin, .H = sec.Height, .Text = "", .BackColor = sec.BackColor})
            End If
            For Each c As ARControl In sec.Controls
                If Not c.Visible Then Continue For
                Dim strText As String = c.Text
                If c.DataField <> "" AndAlso Fields(c.DataField).Value IsNot Nothing Then
                    strText = Fields(c.DataField).Value.ToString
                End If
                If TypeOf c Is TextBox Then
                    Select Case DirectCast(c, TextBox).PageValue
                        Case "Number" : strText = CStr(intPage)
                        Case "Count" : strText = CStr(intPages)
                    End Select
                End If
                items.Add(New DrawItem With {.IsLine = TypeOf c Is Line, .X = Margin + c.Left, .Y = sngTop + c.Top, .W = c.Width, .H = c.Height,
                                             .Text = strText, .FontSize = c.FontSize, .Bold = c.Bold, .Alignment = c.Alignment})
            Next
            Return items
        End Function
    End Class

    ''' <summary>The pages a run produced, in inches.</summary>
    Public Class Document
        Public Const FONT_FAMILY As String = "IPAGothic"
        Public ReadOnly Pages As New List(Of List(Of DrawItem))
        Public PageWidth As Single
        Public PageHeight As Single

        Shared Sub New()
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then
                PdfSharp.Fonts.GlobalFontSettings.FontResolver = New IpaFontResolver
            End If
        End Sub

        ''' <summary>Draws one page at (x0, y0) pixels, sngScale pixels to the inch.</summary>
        Public Sub DrawPage(ByVal g As Graphics, ByVal intPage As Integer, ByVal x0 As Single, ByVal y0 As Single, ByVal sngScale As Single)
            g.FillRectangle(Brushes.White, x0, y0, PageWidth * sngScale, PageHeight * sngScale)
            For Each item As DrawItem In Pages(intPage)
                Dim rect As New RectangleF(x0 + item.X * sngScale, y0 + item.Y * sngScale, item.W * sngScale, item.H * sngScale)
                If item.IsLine Then
                    g.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Right, rect.Bottom)
                    Continue For
                End If
                If item.BackColor <> Color.Transparent Then
                    Using br As New SolidBrush(item.BackColor)
                        g.FillRectangle(br, rect)
                    End Using
                End If
                If item.Text = "" Then Continue For
                Using f As New Font(FONT_FAMILY, item.FontSize * sngScale / 72, If(item.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                    Using sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                        sf.Alignment = If(item.Alignment = "Right", StringAlignment.Far, If(item.Alignment = "Center", StringAlignment.Center, StringAlignment.Near))
                        g.DrawString(item.Text, f, Brushes.Black, rect, sf)
                    End Using
                End Using
            Next
        End Sub

        ''' <summary>Writes the pages to a PDF file.</summary>
        Public Sub ExportPdf(ByVal strFile As String)
            Using pdf As New PdfDocument
                For Each items As List(Of DrawItem) In Pages
                    Dim pg As PdfPage = pdf.AddPage()
                    pg.Width = XUnit.FromInch(PageWidth)
                    pg.Height = XUnit.FromInch(PageHeight)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(pg)
                        For Each item As DrawItem In items
                            Dim rect As New XRect(item.X * 72, item.Y * 72, item.W * 72, item.H * 72)
                            If item.IsLine Then
                                gfx.DrawLine(New XPen(XColors.Black, 0.7), rect.Left, rect.Top, rect.Right, rect.Bottom)
                                Continue For
                            End If
                            If item.BackColor <> Color.Transparent Then
                                gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(item.BackColor.ToArgb)), rect)
                            End If
                            If item.Text = "" Then Continue For
                            Dim font As New XFont(FONT_FAMILY, item.FontSize, If(item.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
                            Dim fmt As XStringFormat = If(item.Alignment = "Right", XStringFormats.CenterRight, If(item.Alignment = "Center", XStringFormats.Center, XStringFormats.CenterLeft))
                            gfx.DrawString(item.Text, font, XBrushes.Black, rect, fmt)
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub

        ''' <summary>
        ''' Printer stand-in: no printer can be had, so the printed pages go as a PDF file named by the
        ''' printer and the time into the folder that the environment setting ACTIVEREPORTS_PRINT_DIR
        ''' names (the temporary folder where it is not set). Returns the file written.
        ''' </summary>
        Public Function Print(ByVal strPrinter As String) As String
            Dim strDir As String = Environment.GetEnvironmentVariable("ACTIVEREPORTS_PRINT_DIR")
            If String.IsNullOrEmpty(strDir) Then strDir = Path.Combine(Path.GetTempPath(), "ActiveReportsPrint")
            Directory.CreateDirectory(strDir)
            Dim strName As String = String.Join("_", strPrinter.Split(Path.GetInvalidFileNameChars()))
            Dim strFile As String = Path.Combine(strDir, strName & "_" & Now.ToString("yyyyMMddHHmmssfff") & ".pdf")
            ExportPdf(strFile)
            Return strFile
        End Function
    End Class

    ''' <summary>Gives PDFsharp the IPA Gothic font of Debian's fonts-ipafont.</summary>
    Public Class IpaFontResolver
        Implements PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Return New PdfSharp.Fonts.FontResolverInfo("IPAGothic", bold, False)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

    ''' <summary>Shows the pages of a document one under the other.</summary>
    Public Class ReportViewer
        Inherits ScrollableControl

        Private mDocument As Document
        Private Const ZOOM As Single = 0.9F

        Public Sub New()
            Me.DoubleBuffered = True
            Me.AutoScroll = True
            Me.BackColor = Color.Gray
        End Sub

        Public Property Document As Document
            Get
                Return mDocument
            End Get
            Set(ByVal value As Document)
                mDocument = value
                Me.AutoScrollMinSize = New Size(CInt(value.PageWidth * 96 * ZOOM) + 20, CInt((value.PageHeight * 96 * ZOOM + 10) * value.Pages.Count) + 10)
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDocument Is Nothing Then Return
            For p As Integer = 0 To mDocument.Pages.Count - 1
                mDocument.DrawPage(e.Graphics, p, 10 + Me.AutoScrollPosition.X, 10 + Me.AutoScrollPosition.Y + p * (mDocument.PageHeight * 96 * ZOOM + 10), 96 * ZOOM)
            Next
        End Sub
    End Class

End Namespace
