' Plain stand-in for the report engine DataDynamics.ActiveReports (not rebuilt): loads the .rpx
' layout, runs the report's events (DataInitialize, FetchData until EOF, Detail.Format), lays the
' detail rows out on pages under the page header and draws each page with System.Drawing. The
' Viewer shows the pages, Document.Print sends them through System.Drawing.Printing and PdfExport
' writes them through PDFsharp.
Imports System.Xml
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        All = 2
    End Enum

    ''' <summary>レイアウト上の部品（位置はインチ）</summary>
    Public MustInherit Class ARControl
        Public DataField As String = ""
        Public Property Left As Single
        Public Top, Width, Height As Single
        Public Property Visible As Boolean = True
        Public Property Text As String = ""
        Public FontSize As Single = 9
        Public Alignment As StringAlignment = StringAlignment.Near
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryType As String = ""
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
    End Class

    Public Class Line
        Inherits ARControl
        Public X1, Y1, X2, Y2 As Single
    End Class

    Public Class Section
        Public Name As String
        Public Height As Single
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Controls As New List(Of ARControl)
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Public Event Format(ByVal sender As Object, ByVal eArgs As EventArgs)
        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(strName As String)
            mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal eArgs As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document
        ''' <summary>
        ''' Page size and margins are fixed at A4 landscape with 0.4-inch margins in this stub,
        ''' unlike ActiveReports, which takes them from the report's page settings.
        ''' </summary>
        Private Const PageWidth As Single = 11.69F     'A4 横（インチ）
        Private Const PageHeight As Single = 8.27F
        Private Const Margin As Single = 0.4F
        Private mdicSection As New Dictionary(Of String, Section)

        Public ReadOnly Property Sections(strName As String) As Section
            Get
                Return mdicSection(strName)
            End Get
        End Property

        ''' <summary>埋込リソースの .rpx（位置は twip）を読込む。</summary>
        Public Sub LoadLayout(typ As Type, strResource As String)
            Dim xml As New XmlDocument
            Using st = typ.Assembly.GetManifestResourceStream(strResource)
                xml.Load(st)
            End Using
            For Each xSec As XmlElement In xml.SelectNodes("//Section")
                Dim sec As Section
                Select Case xSec.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "PageFooter" : sec = New PageFooter
                    ' Every section that is not a page header or footer, report and group headers
                    ' included, becomes a Detail here, and Run uses only the first; ActiveReports
                    ' prints each section type in its own place.
                    Case Else : sec = New Detail
                End Select
                sec.Name = xSec.GetAttribute("Name")
                sec.Height = fncInch(xSec, "Height")
                For Each xCtl As XmlElement In xSec.SelectNodes("Control")
                    Dim ctl As ARControl
                    Select Case xCtl.GetAttribute("Type")
                        Case "AR.Label" : ctl = New Label
                        Case "AR.Line"
                            Dim lin As New Line
                            lin.X1 = fncInch(xCtl, "X1") : lin.Y1 = fncInch(xCtl, "Y1")
                            lin.X2 = fncInch(xCtl, "X2") : lin.Y2 = fncInch(xCtl, "Y2")
                            ctl = lin
                        ' Any other control type is read as a TextBox in this stub, unlike
                        ' ActiveReports, which builds the control type the layout names.
                        Case Else
                            ctl = New TextBox With {.SummaryType = xCtl.GetAttribute("SummaryType"), _
                            .SummaryRunning = If(xCtl.GetAttribute("SummaryRunning") = "All", SummaryRunning.All, SummaryRunning.None)}
                    End Select
                    ctl.DataField = xCtl.GetAttribute("DataField")
                    ctl.Text = xCtl.GetAttribute("Text")
                    ctl.Left = fncInch(xCtl, "Left") : ctl.Top = fncInch(xCtl, "Top")
                    ctl.Width = fncInch(xCtl, "Width") : ctl.Height = fncInch(xCtl, "Height")
                    ctl.Visible = xCtl.GetAttribute("Visible") <> "0"
                    If xCtl.HasAttribute("FontSize") Then ctl.FontSize = CSng(xCtl.GetAttribute("FontSize"))
                    If xCtl.GetAttribute("Align") = "Right" Then ctl.Alignment = StringAlignment.Far
                    If xCtl.GetAttribute("Align") = "Center" Then ctl.Alignment = StringAlignment.Center
                    sec.Controls.Add(ctl)
                Next
                mdicSection(sec.Name) = sec
            Next
        End Sub

        Private Function fncInch(x As XmlElement, strName As String) As Single
            If Not x.HasAttribute(strName) Then Return 0
            Return CSng(x.GetAttribute(strName)) / 1440.0F
        End Function

        ''' <summary>DataInitialize → FetchData（EOFまで）→ Detail.Format、ページ割付と描画。</summary>
        Public Sub Run()
            Dim hdr As Section = mdicSection.Values.First(Function(s) TypeOf s Is PageHeader)
            Dim dtl As Detail = mdicSection.Values.First(Function(s) TypeOf s Is Detail)
            Dim lstRow As New List(Of List(Of String()))
            Dim lstColor As New List(Of Color)
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                subBind(dtl)
                dtl.subFormat()
                lstRow.Add(fnc描画内容(dtl))
                lstColor.Add(dtl.BackColor)
            Loop
            ' A PageFooter read by LoadLayout is never drawn in this stub, unlike ActiveReports,
            ' which prints it at the foot of each page.
            subBind(hdr)
            Dim intPerPage As Integer = Math.Max(1, CInt(Math.Floor((PageHeight - Margin * 2 - hdr.Height) / Math.Max(dtl.Height, 0.01F))))
            Dim intPages As Integer = Math.Max(1, CInt(Math.Ceiling(lstRow.Count / intPerPage)))
            Document.Pages.Clear()
            For intPage As Integer = 1 To intPages
                Dim bmp As New Bitmap(CInt(PageWidth * Document.Dpi), CInt(PageHeight * Document.Dpi))
                bmp.SetResolution(Document.Dpi, Document.Dpi)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    For Each ctl As ARControl In hdr.Controls
                        Dim tb As TextBox = TryCast(ctl, TextBox)
                        ' Only PageCount is filled here; other summary types keep their bound or
                        ' loaded text, unlike ActiveReports, which computes totals.
                        If tb IsNot Nothing AndAlso tb.SummaryType = "PageCount" Then
                            tb.Text = If(tb.SummaryRunning = SummaryRunning.All, intPage, intPages).ToString
                        End If
                    Next
                    sub描画(g, fnc描画内容(hdr), Margin, Margin)
                    For I As Integer = (intPage - 1) * intPerPage To Math.Min(intPage * intPerPage, lstRow.Count) - 1
                        Dim sngY As Single = Margin + hdr.Height + (I Mod intPerPage) * dtl.Height
                        g.FillRectangle(New SolidBrush(lstColor(I)), Margin * Document.Dpi, sngY * Document.Dpi, (PageWidth - Margin * 2) * Document.Dpi, dtl.Height * Document.Dpi)
                    Next
                    For I As Integer = (intPage - 1) * intPerPage To Math.Min(intPage * intPerPage, lstRow.Count) - 1
                        sub描画(g, lstRow(I), Margin, Margin + hdr.Height + (I Mod intPerPage) * dtl.Height)
                    Next
                End Using
                Document.Pages.Add(bmp)
            Next
        End Sub

        Private Sub subBind(sec As Section)
            For Each ctl As ARControl In sec.Controls
                If ctl.DataField <> "" Then ctl.Text = CStr(Fields(ctl.DataField).Value)
            Next
        End Sub

        ''' <summary>表示中の部品：種類, 左, 上, 幅, 高さ, 文字, 文字サイズ, 揃え（線は X1..Y2）</summary>
        Private Function fnc描画内容(sec As Section) As List(Of String())
            Dim lst As New List(Of String())
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim lin As Line = TryCast(ctl, Line)
                If lin IsNot Nothing Then
                    lst.Add({"L", lin.X1, lin.Y1, lin.X2, lin.Y2})
                Else
                    lst.Add({"T", ctl.Left, ctl.Top, ctl.Width, ctl.Height, ctl.Text, ctl.FontSize, CInt(ctl.Alignment)})
                End If
            Next
            Return lst
        End Function

        ''' <summary>位置（インチ）を Document.Dpi の画素に換算して描く。</summary>
        Private Sub sub描画(g As Graphics, lst As List(Of String()), sngX As Single, sngY As Single)
            Dim D As Single = Document.Dpi
            For Each str() As String In lst
                If str(0) = "L" Then
                    g.DrawLine(Pens.Black, (sngX + CSng(str(1))) * D, (sngY + CSng(str(2))) * D, (sngX + CSng(str(3))) * D, (sngY + CSng(str(4))) * D)
                Else
                    ' All text is drawn in IPAGothic and black whatever font and colours the
                    ' layout names, unlike ActiveReports, which uses each control's own.
                    Using fnt As New Font("IPAGothic", CSng(str(6)) * D / 72, GraphicsUnit.Pixel)
                        Dim fmt As New StringFormat With {.Alignment = CType(CInt(str(7)), StringAlignment), .LineAlignment = StringAlignment.Center}
                        g.DrawString(str(5), fnt, Brushes.Black, New RectangleF((sngX + CSng(str(1))) * D, (sngY + CSng(str(2))) * D, CSng(str(3)) * D, CSng(str(4)) * D), fmt)
                    End Using
                End If
            Next
        End Sub
    End Class

    ''' <summary>ページを縦に並べて表示する。</summary>
    Public Class Viewer
        Inherits FlowLayoutPanel

        Public Sub New()
            Me.AutoScroll = True
            Me.FlowDirection = FlowDirection.TopDown
            Me.WrapContents = False
            Me.BackColor = Color.Gray
        End Sub

        Public WriteOnly Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Set(doc As Global.DataDynamics.ActiveReports.Document.Document)
                Me.Controls.Clear()
                For Each bmp As Bitmap In doc.Pages
                    Me.Controls.Add(New PictureBox With {.Image = bmp, .SizeMode = PictureBoxSizeMode.Zoom, _
                        .Size = New Size(bmp.Width * 96 \ doc.Dpi, bmp.Height * 96 \ doc.Dpi)})
                Next
            End Set
        End Property
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Public ReadOnly Pages As New List(Of Bitmap)
        Public ReadOnly Dpi As Integer = 150

        ''' <summary>指定プリンター（空白：既定のプリンター）へ印刷する。</summary>
        Public Sub Print(strPrinterName As String)
            Dim intPage As Integer = 0
            Using pd As New PrintDocument
                If strPrinterName <> "" Then pd.PrinterSettings.PrinterName = strPrinterName
                ' Pages always print landscape, stretched to the page bounds, and the report's
                ' page settings are not consulted here, unlike ActiveReports, which prints with
                ' them.
                pd.DefaultPageSettings.Landscape = True
                AddHandler pd.PrintPage, Sub(s, e)
                                             Dim rct As Rectangle = e.PageBounds      '横向き（Mono は縦の寸法を返すことがある）
                                             e.Graphics.DrawImage(Pages(intPage), 0, 0, Math.Max(rct.Width, rct.Height), Math.Min(rct.Width, rct.Height))
                                             intPage += 1
                                             e.HasMorePages = intPage < Pages.Count
                                         End Sub
                pd.Print()
            End Using
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport
        ''' <summary>ページ画像を PDF に書出す（PDFsharp）。</summary>
        Public Sub Export(doc As DataDynamics.ActiveReports.Document.Document, strFile As String)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each bmp As Bitmap In doc.Pages
                    Dim page = pdf.AddPage()
                    page.Width = PdfSharp.Drawing.XUnit.FromInch(bmp.Width / doc.Dpi)
                    page.Height = PdfSharp.Drawing.XUnit.FromInch(bmp.Height / doc.Dpi)
                    Using ms As New IO.MemoryStream, gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                        ' Each page is embedded as a PNG image at Document.Dpi, unlike the
                        ' ActiveReports PDF export, which writes text as text.
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        gfx.DrawImage(PdfSharp.Drawing.XImage.FromStream(ms), 0, 0, page.Width.Point, page.Height.Point)
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class
End Namespace
