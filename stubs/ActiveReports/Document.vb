' DataDynamics.ActiveReports 帳票エンジンの代替(スタンドイン)。出来上がった頁(画像)と、
' その印刷(スプールへPNG)・ＰＤＦ出力・プレビュー表示
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace Global.DataDynamics.ActiveReports
    Public Class Document
        Public ReadOnly Pages As New List(Of Bitmap)
        'しおり(文字と頁番号)
        Public ReadOnly Bookmarks As New List(Of KeyValuePair(Of String, Integer))

        ''' <summary>
        ''' プリンターは装置なので、スプール(環境変数 MT2361_SPOOL、無ければ一時フォルダーの spool)の
        ''' プリンター名のフォルダーへ頁毎に PNG を書く
        ''' </summary>
        Public Sub Print(ByVal strPrinterName As String)
            ' In this stub, Print saves each page as a PNG file in a folder named after the
            ' printer. ActiveReports instead sends the pages to the printer device.
            Dim strDir As String = Environment.GetEnvironmentVariable("MT2361_SPOOL")
            If strDir = "" Then strDir = Path.Combine(Path.GetTempPath(), "spool")
            If strPrinterName = "" Then strPrinterName = "default"
            For Each chr As Char In Path.GetInvalidFileNameChars() & "\"
                strPrinterName = strPrinterName.Replace(chr, "_"c)
            Next
            strDir = Path.Combine(strDir, strPrinterName)
            Directory.CreateDirectory(strDir)
            Dim strJob As String = Now.ToString("yyyyMMddHHmmssfff")
            For intP As Integer = 1 To Pages.Count
                Pages(intP - 1).Save(Path.Combine(strDir, strJob & "_" & intP.ToString("000") & ".png"), ImageFormat.Png)
            Next
        End Sub

        ''' <summary>
        ''' 1頁1画像の ＰＤＦ を書く
        ''' </summary>
        Public Sub ExportPdf(ByVal strFile As String)
            Using pdf As New PdfDocument
                For Each bmp As Bitmap In Pages
                    Dim pdfPage As PdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromInch(bmp.Width / bmp.HorizontalResolution)
                    pdfPage.Height = XUnit.FromInch(bmp.Height / bmp.VerticalResolution)
                    Using stm As New MemoryStream, gx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        bmp.Save(stm, ImageFormat.Png)
                        stm.Position = 0
                        Using img As XImage = XImage.FromStream(stm)
                            gx.DrawImage(img, 0, 0, pdfPage.Width.Point, pdfPage.Height.Point)
                        End Using
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' プレビュー。頁を縦に並べてスクロール表示する
    ''' </summary>
    Public Class Viewer
        Inherits ScrollableControl
        Private mdoc As Document
        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.Gray
        End Sub
        Public WriteOnly Property Document As Document
            Set(ByVal value As Document)
                mdoc = value
                AutoScrollMinSize = New Size(value.Pages.Max(Function(bmp) bmp.Width) + 20, value.Pages.Sum(Function(bmp) bmp.Height + 10) + 10)
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mdoc Is Nothing Then Exit Sub
            Dim intY As Integer = 10 + AutoScrollPosition.Y
            For Each bmp As Bitmap In mdoc.Pages
                e.Graphics.DrawImage(bmp, 10 + AutoScrollPosition.X, intY, bmp.Width, bmp.Height)
                intY += bmp.Height + 10
            Next
        End Sub
        Protected Overrides Sub OnScroll(ByVal se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Invalidate()
        End Sub
    End Class
End Namespace
