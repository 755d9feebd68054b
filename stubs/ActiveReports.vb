' Stand-in for the DataDynamics ActiveReports report engine: loads an embedded .rpx layout, runs the
' report (fields, group breaks, sub-totals, page numbers), draws its pages with System.Drawing and
' shows (Viewer), prints (System.Drawing.Printing) or writes them to PDF (PDFsharp).
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>
    ''' Only None, SubTotal and PageCount exist in this stub; ActiveReports' SummaryType also has
    ''' GrandTotal and PageTotal.
    ''' </summary>
    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    ''' <summary>A control of a section; sizes in inches, font size in points.</summary>
    Public MustInherit Class ARControl
        Public Name, DataField, Text, OutputFormat As String
        Public Left, Top, Width, Height As Single
        Public Visible As Boolean = True
        Public FontName As String = "IPAGothic"
        Public FontSize As Single = 8
        Public Bold As Boolean
        Public Alignment As StringAlignment
        Friend Function Copy() As ARControl
            Return CType(MemberwiseClone(), ARControl)
        End Function
    End Class

    Public Class Label : Inherits ARControl
    End Class

    Public Class TextBox : Inherits ARControl
        Public SummaryRunning As SummaryRunning
        Public SummaryType As SummaryType
    End Class

    Public Class Line : Inherits ARControl
    End Class

    Public Class Section
        Public Name As String
        Public Controls As New List(Of ARControl)
        Public Visible As Boolean = True
        Public BackColor As Color = Color.Transparent
        Public Height As Single
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader : Inherits Section : End Class
    Public Class PageFooter : Inherits Section : End Class
    Public Class GroupHeader : Inherits Section
        Public DataField As String
        ''' <summary>Each group starts on a new page.</summary>
        Public NewPage As Boolean
    End Class
    Public Class GroupFooter : Inherits Section : End Class
    Public Class Detail : Inherits Section
        ''' <summary>The viewer shows no bookmark tree, so bookmarks are not kept.</summary>
        Public Sub AddBookmark(ByVal strText As String)
        End Sub
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field With {.Name = strName}
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
        Friend Function Contains(ByVal strName As String) As Boolean
            Return strName <> "" AndAlso mdic.ContainsKey(strName)
        End Function
    End Class

    ''' <summary>One drawn page: its controls at page positions and its shaded bands.</summary>
    Public Class Page
        Public Controls As New List(Of ARControl)
        Public Backs As New List(Of KeyValuePair(Of RectangleF, Color))
    End Class

    ''' <summary>The pages of a run report.</summary>
    Public Class Document
        Public Pages As New List(Of Page)
        Public PageWidth As Single = 11.69F, PageHeight As Single = 8.27F

        Public Function PageImage(ByVal intPage As Integer, ByVal intDpi As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(PageWidth * intDpi), CInt(PageHeight * intDpi))
            bmp.SetResolution(intDpi, intDpi)
            Using g As Graphics = Graphics.FromImage(bmp), pen As New Pen(Color.Black, Math.Max(1, intDpi \ 100))
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                For Each kv As KeyValuePair(Of RectangleF, Color) In Pages(intPage).Backs
                    Using br As New SolidBrush(kv.Value)
                        g.FillRectangle(br, kv.Key.X * intDpi, kv.Key.Y * intDpi, kv.Key.Width * intDpi, kv.Key.Height * intDpi)
                    End Using
                Next
                For Each c As ARControl In Pages(intPage).Controls
                    If Not c.Visible Then Continue For
                    If TypeOf c Is Line Then
                        g.DrawLine(pen, c.Left * intDpi, c.Top * intDpi, (c.Left + c.Width) * intDpi, (c.Top + c.Height) * intDpi)
                        Continue For
                    End If
                    Using fnt As New Font(c.FontName, c.FontSize * intDpi / 72, If(c.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                          sf As New StringFormat With {.Alignment = c.Alignment, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                        g.DrawString(c.Text, fnt, Brushes.Black, New RectangleF(c.Left * intDpi, c.Top * intDpi, c.Width * intDpi, c.Height * intDpi), sf)
                    End Using
                Next
            End Using
            Return bmp
        End Function

        ''' <summary>Prints the pages (A4, a landscape page turned) to the named printer, or the default one.</summary>
        Public Sub Print(ByVal strPrinterName As String)
            Dim intPage As Integer = 0
            Using pd As New Printing.PrintDocument
                If strPrinterName <> "" Then pd.PrinterSettings.PrinterName = strPrinterName
                pd.PrintController = New Printing.StandardPrintController
                pd.DocumentName = "MT2116"
                For Each ps As Printing.PaperSize In pd.PrinterSettings.PaperSizes
                    If ps.Kind = Printing.PaperKind.A4 Then pd.DefaultPageSettings.PaperSize = ps
                Next
                ' Mono's CUPS printing turns only the first page of a landscape job, so the pages stay
                ' portrait and a landscape page image is turned here.
                AddHandler pd.PrintPage,
                    Sub(sender, e)
                        Using bmp As Bitmap = PageImage(intPage, 150)
                            If bmp.Width > bmp.Height Then bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                            e.Graphics.DrawImage(bmp, e.PageBounds)
                        End Using
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub
    End Class

    ''' <summary>Writes a document to PDF, one page image per page.</summary>
    Public Class PdfExport
        ''' <summary>
        ''' Pages go into the PDF as 150 dpi bitmaps, so their text cannot be selected or searched,
        ''' unlike ActiveReports' PdfExport, which writes text and lines as PDF content.
        ''' </summary>
        Public Sub Export(ByVal objDocument As Document, ByVal strFile As String)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For i As Integer = 0 To objDocument.Pages.Count - 1
                    Dim pg As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    pg.Width = PdfSharp.Drawing.XUnit.FromInch(objDocument.PageWidth)
                    pg.Height = PdfSharp.Drawing.XUnit.FromInch(objDocument.PageHeight)
                    Using bmp As Bitmap = objDocument.PageImage(i, 150), ms As New IO.MemoryStream,
                          gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg)
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        gfx.DrawImage(PdfSharp.Drawing.XImage.FromStream(ms), 0, 0, pg.Width.Point, pg.Height.Point)
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    ''' <summary>Shows a document's pages, one at a time, with page buttons (PageUp/PageDown).</summary>
    Public Class Viewer : Inherits UserControl
        Private mdoc As Document
        Private mintPage As Integer
        Private mpic As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize}
        Private mlbl As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(8)}

        ''' <summary>
        ''' Only previous/next buttons and PageUp/PageDown are offered here, whereas the
        ''' ActiveReports viewer has a full toolbar with zoom, print and search.
        ''' </summary>
        Public Sub New()
            Dim pnl As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
            Dim btnPrev As New Button With {.Text = "前頁"}, btnNext As New Button With {.Text = "次頁"}
            AddHandler btnPrev.Click, Sub() ShowPage(mintPage - 1)
            AddHandler btnNext.Click, Sub() ShowPage(mintPage + 1)
            pnl.Controls.Add(mpic)
            bar.Controls.AddRange(New Control() {btnPrev, btnNext, mlbl})
            Controls.Add(pnl)
            Controls.Add(bar)
        End Sub

        Public Property Document As Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Document)
                mdoc = value
                ShowPage(0)
            End Set
        End Property

        Public Sub ShowPage(ByVal intPage As Integer)
            If mdoc Is Nothing OrElse intPage < 0 OrElse intPage >= mdoc.Pages.Count Then Exit Sub
            mintPage = intPage
            If mpic.Image IsNot Nothing Then mpic.Image.Dispose()
            mpic.Image = mdoc.PageImage(intPage, 96)
            mlbl.Text = (intPage + 1) & " / " & mdoc.Pages.Count
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.PageDown OrElse keyData = Keys.PageUp Then
                ShowPage(mintPage + If(keyData = Keys.PageDown, 1, -1))
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs : Inherits EventArgs
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Fields As New FieldCollection
        Public Document As New Document
        Private mlstSections As New List(Of Section)
        Private msngLeft, msngTop, msngRight, msngBottom As Single
        Private mpage As Page
        Private msngY As Single
        Private mdicSum As New Dictionary(Of ARControl, Decimal)

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mlstSections.Find(Function(s) s.Name = strName)
            End Get
        End Property

        ''' <summary>
        ''' Reads the layout resource of objType's assembly: &lt;Report PageWidth PageHeight Left Top
        ''' Right Bottom&gt; holding &lt;Section Type Name Height [DataField NewPage]&gt; elements, each holding
        ''' its controls in order (&lt;Label|TextBox|Line Name Left Top Width Height ...&gt;).
        ''' </summary>
        Public Sub LoadLayout(ByVal objType As Type, ByVal strResource As String)
            Dim xml As New Xml.XmlDocument
            Using st As IO.Stream = objType.Assembly.GetManifestResourceStream(strResource)
                xml.Load(st)
            End Using
            Dim root As Xml.XmlElement = xml.DocumentElement
            Document.PageWidth = Num(root, "PageWidth", Document.PageWidth) : Document.PageHeight = Num(root, "PageHeight", Document.PageHeight)
            msngLeft = Num(root, "Left", 0) : msngTop = Num(root, "Top", 0)
            msngRight = Num(root, "Right", 0) : msngBottom = Num(root, "Bottom", 0)
            For Each xs As Xml.XmlElement In root.SelectNodes("Section")
                Dim sec As Section = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xs.GetAttribute("Type"))), Section)
                sec.Name = xs.GetAttribute("Name")
                sec.Height = Num(xs, "Height", 0)
                If TypeOf sec Is GroupHeader Then
                    CType(sec, GroupHeader).DataField = xs.GetAttribute("DataField")
                    CType(sec, GroupHeader).NewPage = xs.GetAttribute("NewPage") = "Before"
                End If
                For Each xc As Xml.XmlElement In xs.SelectNodes("*")
                    Dim c As ARControl = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xc.Name)), ARControl)
                    c.Name = xc.GetAttribute("Name") : c.DataField = xc.GetAttribute("DataField")
                    c.Text = xc.GetAttribute("Text") : c.OutputFormat = xc.GetAttribute("OutputFormat")
                    c.Left = Num(xc, "Left", 0) : c.Top = Num(xc, "Top", 0)
                    c.Width = Num(xc, "Width", 0) : c.Height = Num(xc, "Height", 0)
                    c.Visible = xc.GetAttribute("Visible") <> "False"
                    c.FontSize = Num(xc, "FontSize", Num(root, "FontSize", 8))
                    If root.HasAttribute("FontName") Then c.FontName = root.GetAttribute("FontName")
                    c.Bold = xc.GetAttribute("Bold") = "True"
                    c.Alignment = CType(If(xc.GetAttribute("Align") = "Right", 2, If(xc.GetAttribute("Align") = "Center", 1, 0)), StringAlignment)
                    If TypeOf c Is TextBox AndAlso xc.HasAttribute("SummaryType") Then
                        CType(c, TextBox).SummaryType = CType([Enum].Parse(GetType(SummaryType), xc.GetAttribute("SummaryType")), SummaryType)
                        CType(c, TextBox).SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), xc.GetAttribute("SummaryRunning")), SummaryRunning)
                    End If
                    sec.Controls.Add(c)
                Next
                mlstSections.Add(sec)
            Next
        End Sub

        Private Shared Function Num(ByVal el As Xml.XmlElement, ByVal strName As String, ByVal sngDefault As Single) As Single
            Return If(el.HasAttribute(strName), Single.Parse(el.GetAttribute(strName), Globalization.CultureInfo.InvariantCulture), sngDefault)
        End Function

        ''' <summary>
        ''' Runs the report: DataInitialize, then FetchData until EOF; a group header whenever the group
        ''' field changes, its footer (with the sub-totals) before the next header and at the end.
        ''' </summary>
        Public Sub Run()
            Dim gh As GroupHeader = CType(mlstSections.Find(Function(s) TypeOf s Is GroupHeader), GroupHeader)
            Dim gf As Section = mlstSections.Find(Function(s) TypeOf s Is GroupFooter)
            Dim dt As Section = mlstSections.Find(Function(s) TypeOf s Is Detail)
            Dim strKey As String = Nothing
            Document.Pages.Clear()
            mpage = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim ea As New FetchEventArgs
                RaiseEvent FetchData(Me, ea)
                If ea.EOF Then Exit Do
                If gh IsNot Nothing Then
                    Dim strNew As String = CStr(If(Fields.Contains(gh.DataField), Fields(gh.DataField).Value, ""))
                    If strKey Is Nothing OrElse strNew <> strKey Then
                        If strKey IsNot Nothing AndAlso gf IsNot Nothing Then Put(gf)
                        strKey = strNew
                        If gh.NewPage AndAlso mpage IsNot Nothing Then EndPage()
                        Put(gh)
                    End If
                End If
                Put(dt)
                If gf IsNot Nothing Then
                    For Each c As ARControl In gf.Controls
                        If TypeOf c Is TextBox AndAlso CType(c, TextBox).SummaryType = SummaryType.SubTotal AndAlso Fields.Contains(c.DataField) Then
                            Dim v As Object = Fields(c.DataField).Value
                            If Not mdicSum.ContainsKey(c) Then mdicSum(c) = 0
                            If IsNumeric(v) Then mdicSum(c) += CDec(v)
                        End If
                    Next
                End If
            Loop
            If strKey IsNot Nothing AndAlso gf IsNot Nothing Then Put(gf)
            If mpage IsNot Nothing Then EndPage()
            For i As Integer = 0 To Document.Pages.Count - 1
                For Each txt As TextBox In Document.Pages(i).Controls.OfType(Of TextBox)()
                    ' Group and All both give the page's number within the whole document in this
                    ' stub, whereas ActiveReports restarts a Group-running page count at each new
                    ' group.
                    If txt.SummaryType = SummaryType.PageCount Then txt.Text = CStr(If(txt.SummaryRunning = SummaryRunning.None, Document.Pages.Count, i + 1))
                Next
            Next
        End Sub

        ''' <summary>Binds a section's controls, raises its Format and places a copy of it on the page.</summary>
        Private Sub Put(ByVal sec As Section, Optional ByVal sngY As Single = -1)
            If Not sec.Visible Then Exit Sub
            For Each c As ARControl In sec.Controls
                Dim txt As TextBox = TryCast(c, TextBox)
                If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.SubTotal Then
                    Dim dec As Decimal = 0
                    mdicSum.TryGetValue(c, dec)
                    txt.Text = Format(dec, If(txt.OutputFormat, ""))
                    mdicSum.Remove(c)
                ElseIf Fields.Contains(c.DataField) Then
                    c.Text = CStr(Fields(c.DataField).Value)
                End If
            Next
            sec.OnFormat()
            If Not sec.Visible Then Exit Sub
            If sngY < 0 Then
                Dim pf As Section = mlstSections.Find(Function(s) TypeOf s Is PageFooter)
                Dim sngBottom As Single = Document.PageHeight - msngBottom - If(pf Is Nothing, 0, pf.Height)
                If mpage IsNot Nothing AndAlso msngY + sec.Height > sngBottom Then EndPage()
                If mpage Is Nothing Then
                    mpage = New Page
                    Document.Pages.Add(mpage)
                    msngY = msngTop
                    Dim ph As Section = mlstSections.Find(Function(s) TypeOf s Is PageHeader)
                    If ph IsNot Nothing AndAlso ph.Visible Then Put(ph, msngY) : msngY += ph.Height
                End If
                sngY = msngY
                msngY += sec.Height
            End If
            If sec.BackColor <> Color.Transparent Then
                mpage.Backs.Add(New KeyValuePair(Of RectangleF, Color)(New RectangleF(msngLeft, sngY, Document.PageWidth - msngLeft - msngRight, sec.Height), sec.BackColor))
            End If
            For Each c As ARControl In sec.Controls
                Dim cp As ARControl = c.Copy()
                cp.Left += msngLeft
                cp.Top += sngY
                mpage.Controls.Add(cp)
            Next
        End Sub

        Private Sub EndPage()
            Dim pf As Section = mlstSections.Find(Function(s) TypeOf s Is PageFooter)
            If pf IsNot Nothing Then Put(pf, Document.PageHeight - msngBottom - pf.Height)
            mpage = Nothing
        End Sub
    End Class

End Namespace
