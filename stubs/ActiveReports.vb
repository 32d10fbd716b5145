' Stand-in for the report engine (GrapeCity.ActiveReports), a renderer that is not rebuilt here:
' a plain SectionReport base. The report draws each page with System.Drawing into a page image
' (A4, 100 dpi, so one unit is 1/100 inch); the base shows the images for preview, prints them
' through a PrintDocument, and PdfExport writes them to a PDF file with PDFsharp.
Imports System.Drawing.Printing

Namespace GrapeCity.ActiveReports

    Public MustInherit Class SectionReport
        Public Const C_DPI As Integer = 100

        ''' <summary>横向き（True）か縦向きか</summary>
        Public Landscape As Boolean
        Public ReadOnly Document As New List(Of Bitmap)

        ''' <summary>１ページを描く。次のページがあれば True</summary>
        Protected MustOverride Function fncPage_Draw(ByVal g As Graphics, ByVal intPage As Integer) As Boolean

        Public ReadOnly Property PageSize As Size
            Get
                Return If(Landscape, New Size(1169, 827), New Size(827, 1169))
            End Get
        End Property

        ''' <summary>文字の描画（intAlign：0 左 1 中央 2 右寄せ、幅 intW の中に）</summary>
        Protected Shared Sub subText(ByVal g As Graphics, ByVal strText As String, ByVal fnt As Font,
                                     ByVal intX As Integer, ByVal intY As Integer, ByVal intW As Integer, Optional ByVal intAlign As Integer = 0)
            Using fmt As New StringFormat()
                fmt.Alignment = CType(intAlign, StringAlignment)
                fmt.Trimming = StringTrimming.Character
                fmt.FormatFlags = StringFormatFlags.NoWrap
                g.DrawString(strText, fnt, Brushes.Black, New RectangleF(intX, intY, intW, fnt.GetHeight(g) + 2), fmt)
            End Using
        End Sub

        ''' <summary>全ページを描画する</summary>
        Public Sub Run()
            Dim intPage As Integer = 0
            Dim blnNext As Boolean = True
            Document.Clear()
            Do While blnNext
                intPage += 1
                Dim bmp As New Bitmap(PageSize.Width, PageSize.Height)
                bmp.SetResolution(C_DPI, C_DPI)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.PageUnit = GraphicsUnit.Pixel
                    g.Clear(Color.White)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    blnNext = fncPage_Draw(g, intPage)
                End Using
                Document.Add(bmp)
            Loop
        End Sub

        ''' <summary>プレビュー（ページ画像を画面に並べる。閉じるまで待つ）</summary>
        Public Sub ShowPreview(ByVal owner As IWin32Window)
            Using frm As New Form()
                frm.Text = "プレビュー"
                frm.ClientSize = New Size(Math.Min(PageSize.Width + 40, 1000), 680)
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.KeyPreview = True
                AddHandler frm.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.F1 Then frm.Close()
                Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown,
                                                     .WrapContents = False, .BackColor = Color.DimGray}
                For Each bmp As Bitmap In Document
                    pnl.Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .Margin = New Padding(8)})
                Next
                frm.Controls.Add(pnl)
                frm.ShowDialog(owner)
            End Using
        End Sub

        ''' <summary>印刷（プリンター名が空なら既定のプリンター）</summary>
        Public Sub Print(ByVal strPrinter As String)
            Dim intPage As Integer = 0
            Using doc As New PrintDocument()
                If Trim(strPrinter) <> "" Then doc.PrinterSettings.PrinterName = strPrinter
                doc.DefaultPageSettings.Landscape = Landscape
                doc.PrintController = New StandardPrintController()
                AddHandler doc.PrintPage,
                    Sub(s, e)
                        ' 横向きでも縦の大きさを返す環境があるので、向きに合わせて描く
                        Dim intL As Integer = Math.Max(e.PageBounds.Width, e.PageBounds.Height)
                        Dim intS As Integer = Math.Min(e.PageBounds.Width, e.PageBounds.Height)
                        e.Graphics.DrawImage(Document(intPage), If(Landscape, New Rectangle(0, 0, intL, intS), New Rectangle(0, 0, intS, intL)))
                        intPage += 1
                        e.HasMorePages = intPage < Document.Count
                    End Sub
                doc.Print()
            End Using
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section

    ''' <summary>ページ画像を１ページ１枚で PDF へ書き出す</summary>
    Public Class PdfExport
        ''' <summary>
        ''' Each page goes into the PDF only as a PNG picture, so its text cannot be selected or
        ''' searched. ActiveReports' PdfExport writes the text as text.
        ''' </summary>
        Public Sub Export(ByVal report As SectionReport, ByVal strFile As String)
            Using pdf As New PdfSharp.Pdf.PdfDocument()
                For Each bmp As Bitmap In report.Document
                    Dim page As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    page.Width = PdfSharp.Drawing.XUnit.FromPoint(bmp.Width * 72.0 / SectionReport.C_DPI)
                    page.Height = PdfSharp.Drawing.XUnit.FromPoint(bmp.Height * 72.0 / SectionReport.C_DPI)
                    Using ms As New System.IO.MemoryStream()
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page),
                              img As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(ms)
                            gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                        End Using
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

End Namespace
