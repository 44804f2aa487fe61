' Stand-in for the third-party PDF writer C1PdfDocument (namespace C1.C1Pdf), written for this
' project from what its callers in 002 and 003 use. It hands the work on to PDFsharp.
Imports System.Drawing.Imaging
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace C1.C1Pdf

    ''' <summary>A PDF of A4 pages; it starts with one page, NewPage adds the next.</summary>
    Public Class C1PdfDocument
        Private Const A4Width As Single = 595.28F
        Private Const A4Height As Single = 841.89F
        Private ReadOnly _doc As New PdfDocument()
        Private _page As PdfPage
        Private _gfx As XGraphics
        Private _landscape As Boolean
        Private _bytes As Byte()

        ''' <summary>Orientation of the current page (while nothing is drawn on it) and of the next ones.</summary>
        Public Property Landscape() As Boolean
            Get
                Return _landscape
            End Get
            Set(ByVal value As Boolean)
                _landscape = value
                If _page IsNot Nothing AndAlso _gfx Is Nothing Then SizePage(_page)
            End Set
        End Property

        ''' <summary>The page in points (72 per inch).</summary>
        Public ReadOnly Property PageRectangle() As RectangleF
            Get
                If _landscape Then Return New RectangleF(0, 0, A4Height, A4Width)
                Return New RectangleF(0, 0, A4Width, A4Height)
            End Get
        End Property

        Public Sub NewPage()
            PageGraphics()
            _gfx.Dispose()
            _gfx = Nothing
            _page = _doc.AddPage()
            SizePage(_page)
        End Sub

        ''' <summary>Draws the image into rc (points), scaled to fit with its aspect kept, centred.</summary>
        Public Sub DrawImage(ByVal img As Image, ByVal rc As RectangleF)
            If img.Width <= 0 OrElse img.Height <= 0 OrElse rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            Dim zoom As Single = Math.Min(rc.Width / img.Width, rc.Height / img.Height)
            Dim w As Single = img.Width * zoom, h As Single = img.Height * zoom
            Using ms As New MemoryStream()
                img.Save(ms, ImageFormat.Png)
                ms.Position = 0
                Using xi As XImage = XImage.FromStream(ms)
                    PageGraphics().DrawImage(xi, rc.X + (rc.Width - w) / 2, rc.Y + (rc.Height - h) / 2, w, h)
                End Using
            End Using
        End Sub

        ''' <summary>Draws the text (line breaks kept, wrapped at the right edge) into rc (points) from
        ''' its top left. It is drawn through System.Drawing at 288 dpi and placed as an image, so the
        ''' PDF needs no fonts of its own.</summary>
        Public Sub DrawString(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rc As RectangleF)
            If String.IsNullOrEmpty(text) OrElse rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            Const PixelsPerPoint As Integer = 4
            Using bmp As New Bitmap(CInt(Math.Ceiling(rc.Width * PixelsPerPoint)), CInt(Math.Ceiling(rc.Height * PixelsPerPoint)))
                ' One unit of the drawing is one point: the font is sized in those units and scaled up.
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp), _
                      f As New Font(font.FontFamily, font.SizeInPoints, font.Style, GraphicsUnit.Pixel)
                    g.ScaleTransform(PixelsPerPoint, PixelsPerPoint)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    g.DrawString(text, f, brush, New RectangleF(0, 0, rc.Width, rc.Height))
                End Using
                DrawImage(bmp, rc)
            End Using
        End Sub

        ''' <summary>Writes the PDF; it can be saved again (to another name), with nothing drawn in between.</summary>
        Public Sub Save(ByVal fileName As String)
            If _bytes Is Nothing Then
                PageGraphics()
                _gfx.Dispose()
                _gfx = Nothing
                Using ms As New MemoryStream()
                    _doc.Save(ms, False)
                    _bytes = ms.ToArray()
                End Using
            End If
            File.WriteAllBytes(fileName, _bytes)
        End Sub

        ''' <summary>The drawing surface of the current page (the first page is made here).</summary>
        Private Function PageGraphics() As XGraphics
            If _page Is Nothing Then
                _page = _doc.AddPage()
                SizePage(_page)
            End If
            If _gfx Is Nothing Then _gfx = XGraphics.FromPdfPage(_page, XGraphicsPdfPageOptions.Append)
            Return _gfx
        End Function

        Private Sub SizePage(ByVal page As PdfPage)
            Dim rc As RectangleF = PageRectangle
            page.Width = XUnit.FromPoint(rc.Width)
            page.Height = XUnit.FromPoint(rc.Height)
        End Sub
    End Class

End Namespace
