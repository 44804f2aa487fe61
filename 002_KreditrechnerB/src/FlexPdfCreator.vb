Imports C1.C1Pdf
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms

''' <summary>
''' Cuts a FlexGrid into section images and writes them to a PDF, one section per page, all at one
''' shared zoom.
''' </summary>
Public Class FlexPdfCreator

    Private dateiname As String = ""
    Private _images As New ArrayList
    Private _zoom As Single = 1
    Private _kopfzeile As String = ""
    Private _fußzeile As String = ""

#Region "Konstruktor"
    Public Sub New(ByVal flex As C1FlexGrid)

        ' vollen Bereich für den Druck berechnen
        Dim c0 As Integer = flex.Cols.Fixed
        Dim c1 As Integer = flex.Cols.Fixed
        For c = flex.Cols.Fixed To flex.Cols.Count - 1
            ' get next section
            If c = flex.Cols.Count - 1 OrElse (Not flex.Cols(c).UserData Is Nothing AndAlso flex.Cols(c).UserData.ToString = "*") Then
                c1 = c
                Dim r0, r1 As Integer
                r0 = flex.Rows.Fixed
                r1 = flex.Rows.Fixed
                For r = flex.Rows.Fixed To flex.Rows.Count - 1
                    ' get next section
                    If r = flex.Rows.Count - 1 OrElse (Not flex.Rows(r).UserData Is Nothing AndAlso flex.Rows(r).UserData.ToString = "*") Then
                        r1 = r
                        ' get section image
                        ' and save for later
                        _images.Add(flex.CreateImage(r0, c0, r1, c1))
                        r0 = r + 1
                    End If

                Next
                c0 = c + 1

            End If
        Next c
    End Sub

    ''' <summary>
    ''' 003: every page gets the header and footer. Without page breaks (False) the "*" marks are
    ''' passed over and the whole grid is one section.
    ''' </summary>
    Public Sub New(ByVal flex As C1FlexGrid, ByVal Kopfzeile As String, ByVal Fußzeile As String, Optional ByVal Seitenumbruch As Boolean = True)
        Me.New(flex)
        _kopfzeile = Kopfzeile
        _fußzeile = Fußzeile
        If Not Seitenumbruch Then
            _images.Clear()
            _images.Add(flex.CreateImage(flex.Rows.Fixed, flex.Cols.Fixed, flex.Rows.Count - 1, flex.Cols.Count - 1))
        End If
    End Sub
#End Region

    Dim y As New SaveFileDialog
    Public Sub Save(ByVal art As Integer)

        Dim Fehler As Boolean
        Dim i As Integer = 0
        Dim Speicherort As String = Excel_Speicherort

        Try
            Dim pdf As New C1PdfDocument

            If art = 0 Then
                pdf.Landscape = False
            Else
                pdf.Landscape = True
            End If

            ' add images one per page
            Dim n As Integer
            For n = 0 To _images.Count - 1
                DrawPageImage(pdf, n)
            Next n
            ' A save that fails on a file already there (e.g. open in a viewer) retries with
            ' numbered names, as in the Excel export; any other failure goes to the Catch below.
            ' The saved file is then opened.
            Do
                Try
                    Fehler = False
                    pdf.Save(Speicherort & ".pdf")
                Catch ex As Exception
                    If Not IO.File.Exists(Speicherort & ".pdf") Then Throw
                    Fehler = True
                    i += 1
                    Speicherort = Excel_Speicherort & "_" & i
                End Try
            Loop While Fehler
            Process.Start(Speicherort & ".pdf")

        Catch
            MsgBox("Es ist bereits eine Datei mit gleichem Namen geöffnet !")
        End Try
    End Sub

#Region "Helper"
    ' Draw whole page image (on page 1, zoom to fit whole page)
    Private Sub DrawPageImage(ByVal pdf As C1PdfDocument, ByVal index As Integer)
        ' get page and scale rectangles
        Dim rcPage As RectangleF = pdf.PageRectangle
        ' 72 points is one inch, so each side keeps a one-inch margin.
        rcPage.Inflate(-72, -72)

        ' first page, calculate zoom
        If index = 0 Then

            ' calculate largest width and height of all images
            Dim sz As New SizeF

            ' The zoom is taken from the largest width and height over all images, so every page
            ' uses the same scale.
            Dim img As Image
            For Each img In _images
                sz.Height = Math.Max(sz.Height, img.Height)
                sz.Width = Math.Max(sz.Width, img.Width)
            Next img

            ' calculate zoom to fit in width and/or height
            Dim szPage As SizeF = rcPage.Size

            _zoom = 1
            Dim zx, zy As Single
            zx = szPage.Width / sz.Width
            zy = szPage.Height / sz.Height

            ' Only shrinks: 468 printable width and a 936-wide widest image give zoom 0.5; images
            ' that fit stay at 1.
            If zx < 1 OrElse zy < 1 Then _zoom = Math.Min(zx, zy) * 1

        End If

        ' get image size and scale rectangle
        Dim rcImg As RectangleF = rcPage
        Dim imgS As Image
        imgS = _images(index)
        rcImg.Width = imgS.Width * _zoom
        rcImg.Height = imgS.Height * _zoom

        ' write single image on each page
        If index > 0 Then pdf.NewPage()

        ' draw image
        pdf.DrawImage(imgS, rcImg)

        ' header in the top margin, footer in the bottom margin
        Dim schrift As New Font("Arial", 7)
        pdf.DrawString(_kopfzeile, schrift, Brushes.Black, New RectangleF(rcPage.X, 18, rcPage.Width, rcPage.Y - 18))
        pdf.DrawString(_fußzeile, schrift, Brushes.Black, New RectangleF(rcPage.X, rcPage.Bottom + 4, rcPage.Width, rcPage.Y - 12))

    End Sub
#End Region
End Class
