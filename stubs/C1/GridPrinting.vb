' Stand-in for the third-party grid control C1FlexGrid (namespace C1.Win.C1FlexGrid), written for
' this project from what its callers in 002 and 003 use. This file: printing (PrintParameters,
' PrintGrid) and CreateImage.

Namespace C1.Win.C1FlexGrid

    <Flags()> Public Enum PrintGridFlags
        None = 0
        ShowPageSetupDialog = 8
        ShowPreviewDialog = 16
    End Enum

    ''' <summary>
    ''' The print objects callers set up before PrintGrid, and the printing itself: each page shows
    ''' the grid's fixed rows and columns and the data rows and columns that fit, down first, then
    ''' across; the header sits in the top margin and the footer in the bottom margin.
    ''' </summary>
    Public Class GridPrinter
        Private Const Gap As Integer = 8
        Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
        Private ReadOnly _grid As C1FlexGrid
        Private _doc As PrintDocument
        Private _preview As PrintPreviewDialog
        Private _headerFont As Font
        Friend Header As String = ""
        Friend Footer As String = ""
        ' The pages of the running print job: data rows and columns of each, and the next one.
        Private _pages As List(Of Integer()())
        Private _pageIndex As Integer

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property PrintDocument() As PrintDocument
            Get
                If _doc Is Nothing Then
                    _doc = New PrintDocument()
                    AddHandler _doc.BeginPrint, AddressOf BeginPrint
                    AddHandler _doc.PrintPage, AddressOf PrintPage
                End If
                Return _doc
            End Get
        End Property
        Public ReadOnly Property PrintPreviewDialog() As PrintPreviewDialog
            Get
                If _preview Is Nothing OrElse _preview.IsDisposed Then _preview = New PrintPreviewDialog()
                Return _preview
            End Get
        End Property
        ''' <summary>Font of the header; the footer takes the grid's font.</summary>
        Public Property HeaderFont() As Font
            Get
                Return _headerFont
            End Get
            Set(ByVal value As Font)
                _headerFont = value
            End Set
        End Property

        Private Sub BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
            _grid.CommitEdit()
            _pages = Nothing
            _pageIndex = 0
        End Sub

        ''' <summary>Mono leaves a landscape page portrait-shaped (page bounds and preview image) while it
        ''' turns the margins, and hands the page to the print system once per job: under Mono such a
        ''' page is described to the whole job (print or preview) as a portrait page of landscape
        ''' shape, and the caller's page settings come back after it.</summary>
        Friend Sub Upright(ByVal job As Action)
            Dim ps As PageSettings = PrintDocument.DefaultPageSettings
            If OnMono AndAlso ps.Landscape AndAlso ps.PaperSize.Width < ps.PaperSize.Height Then
                Dim paper As PaperSize = ps.PaperSize
                PrintDocument.DefaultPageSettings = CType(ps.Clone(), PageSettings)
                PrintDocument.DefaultPageSettings.Landscape = False
                PrintDocument.DefaultPageSettings.PaperSize = New PaperSize(paper.PaperName, paper.Height, paper.Width)
            End If
            Try
                job()
            Finally
                PrintDocument.DefaultPageSettings = ps
            End Try
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            If OnMono Then
                ' Mono's printer surface drops or moves text drawn into rectangles: the page is drawn
                ' into a bitmap (200 dpi) and printed as an image.
                Using bmp As New Bitmap(e.PageBounds.Width * 2, e.PageBounds.Height * 2)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        g.ScaleTransform(2, 2)
                        DrawPage(g, e.PageBounds, e.MarginBounds)
                    End Using
                    e.Graphics.DrawImage(bmp, e.PageBounds)
                End Using
            Else
                DrawPage(e.Graphics, e.PageBounds, e.MarginBounds)
            End If
            _pageIndex += 1
            e.HasMorePages = _pageIndex < _pages.Count
            If Not e.HasMorePages Then _pageIndex = 0
        End Sub

        ''' <summary>Draws page _pageIndex (in hundredths of an inch), laying out all pages first.</summary>
        Private Sub DrawPage(ByVal g As Graphics, ByVal page As Rectangle, ByVal margins As Rectangle)
            Dim headFont As Font = If(_headerFont, _grid.Font)
            ' Header above the margin, footer below it; where a margin is too small for them, the
            ' grid gives way.
            Dim headH As Integer = PartsHeight(g, Header, headFont, margins.Width)
            Dim footH As Integer = PartsHeight(g, Footer, _grid.Font, margins.Width)
            Dim headTop As Integer = Math.Max(page.Top + Gap, margins.Top - Gap - headH)
            Dim footTop As Integer = Math.Min(page.Bottom - Gap - footH, margins.Bottom + Gap)
            Dim area As Rectangle = Rectangle.FromLTRB(margins.Left, Math.Max(margins.Top, If(headH > 0, headTop + headH + Gap, 0)), _
                                                       margins.Right, Math.Min(margins.Bottom, If(footH > 0, footTop - Gap, page.Bottom)))
            ' The grid is laid out in screen pixels; the page counts in hundredths of an inch.
            Dim scale As Single = 100.0F / 96.0F
            If _pages Is Nothing Then _pages = Paginate(CInt(area.Width / scale), CInt(area.Height / scale))
            Dim number As String = CStr(_pageIndex + 1), count As String = CStr(_pages.Count)
            DrawParts(g, Header, headFont, New Rectangle(margins.Left, headTop, margins.Width, headH), number, count)
            DrawParts(g, Footer, _grid.Font, New Rectangle(margins.Left, footTop, margins.Width, footH), number, count)
            If _pages.Count > 0 Then
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(area.Left, area.Top)
                g.ScaleTransform(scale, scale)
                _grid.DrawCells(g, _pages(_pageIndex)(0), _pages(_pageIndex)(1), 0, 0, False)
                g.Restore(state)
            End If
        End Sub

        ''' <summary>Splits the shown rows and columns into pages of the given size (in pixels); the
        ''' fixed ones go on every page, and every page takes at least one row and one column.</summary>
        Private Function Paginate(ByVal width As Integer, ByVal height As Integer) As List(Of Integer()())
            Dim fixedRows As New List(Of Integer), fixedCols As New List(Of Integer)
            Dim fixedH As Integer = 0, fixedW As Integer = 0
            For r As Integer = 0 To Math.Min(_grid.Rows.Fixed, _grid.Rows.Count) - 1
                If _grid.RowHeight(r) > 0 Then fixedRows.Add(r) : fixedH += _grid.RowHeight(r)
            Next
            For c As Integer = 0 To Math.Min(_grid.Cols.Fixed, _grid.Cols.Count) - 1
                If _grid.ColWidth(c) > 0 Then fixedCols.Add(c) : fixedW += _grid.ColWidth(c)
            Next
            Dim rowBlocks As List(Of List(Of Integer)) = Blocks(fixedRows, fixedH, height, _grid.Rows.Fixed, _grid.Rows.Count, AddressOf _grid.RowHeight)
            Dim colBlocks As List(Of List(Of Integer)) = Blocks(fixedCols, fixedW, width, _grid.Cols.Fixed, _grid.Cols.Count, AddressOf _grid.ColWidth)
            Dim pages As New List(Of Integer()())
            For Each cols As List(Of Integer) In colBlocks
                For Each rows As List(Of Integer) In rowBlocks
                    pages.Add(New Integer()() {rows.ToArray(), cols.ToArray()})
                Next
            Next
            Return pages
        End Function

        Private Shared Function Blocks(ByVal fixedItems As List(Of Integer), ByVal fixedSize As Integer, ByVal room As Integer, ByVal first As Integer, _
                                       ByVal count As Integer, ByVal size As Func(Of Integer, Integer)) As List(Of List(Of Integer))
            Dim result As New List(Of List(Of Integer))
            Dim block As List(Of Integer) = Nothing
            Dim used As Integer = 0
            For i As Integer = first To count - 1
                Dim s As Integer = size(i)
                If s <= 0 Then Continue For
                If block Is Nothing OrElse (used + s > room AndAlso block.Count > fixedItems.Count) Then
                    block = New List(Of Integer)(fixedItems)
                    result.Add(block)
                    used = fixedSize
                End If
                block.Add(i)
                used += s
            Next
            If result.Count = 0 AndAlso fixedItems.Count > 0 Then result.Add(New List(Of Integer)(fixedItems))
            Return result
        End Function

        ''' <summary>Header or footer text: left, centre and right part split by tabs, line breaks kept.</summary>
        Private Shared Function Parts(ByVal text As String) As String()
            Dim s As String = If(text, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            Dim p As String() = s.Split(New Char() {ControlChars.Tab}, 3)
            ReDim Preserve p(2)
            Return p
        End Function

        Private Shared Function PartsHeight(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal width As Integer) As Integer
            Dim h As Single = 0
            For Each p As String In Parts(text)
                If p <> "" Then h = Math.Max(h, g.MeasureString(p, font, width).Height)
            Next
            Return CInt(Math.Ceiling(h))
        End Function

        ''' <summary>Draws the three parts left, centred and right, their last lines on one line;
        ''' {0} is the page number and {1} the page count.</summary>
        Private Shared Sub DrawParts(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal rc As Rectangle, ByVal number As String, ByVal count As String)
            If rc.Height <= 0 Then Return
            Dim p As String() = Parts(text)
            Dim aligns As StringAlignment() = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}
            For i As Integer = 0 To 2
                If p(i) = "" Then Continue For
                Using sf As New StringFormat()
                    sf.Alignment = aligns(i)
                    sf.LineAlignment = StringAlignment.Far
                    g.DrawString(p(i).Replace("{0}", number).Replace("{1}", count), font, Brushes.Black, rc, sf)
                End Using
            Next
        End Sub
    End Class

    Partial Public Class C1FlexGrid

        Private _printer As GridPrinter

        Public ReadOnly Property PrintParameters() As GridPrinter
            Get
                If _printer Is Nothing Then _printer = New GridPrinter(Me)
                Return _printer
            End Get
        End Property

        ''' <summary>
        ''' Prints the grid through PrintParameters.PrintDocument with the header and footer (parts
        ''' split by tabs; {0} page number, {1} page count): ShowPageSetupDialog first asks for the
        ''' page setup (Cancel prints nothing), ShowPreviewDialog shows the PrintPreviewDialog instead
        ''' of printing at once.
        ''' </summary>
        Public Sub PrintGrid(ByVal docName As String, ByVal flags As PrintGridFlags, ByVal header As String, ByVal footer As String)
            CommitEdit()
            Dim p As GridPrinter = PrintParameters
            p.Header = header
            p.Footer = footer
            Dim doc As PrintDocument = p.PrintDocument
            doc.DocumentName = docName
            ' A preview leaves its own print controller on the document; Mono cannot use it again.
            doc.PrintController = New StandardPrintController()
            If (flags And PrintGridFlags.ShowPageSetupDialog) <> 0 Then
                Using dlg As New PageSetupDialog()
                    dlg.Document = doc
                    If dlg.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            p.Upright(Sub()
                          If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                              p.PrintPreviewDialog.Document = doc
                              p.PrintPreviewDialog.ShowDialog()
                          Else
                              doc.Print()
                          End If
                      End Sub)
        End Sub

        ''' <summary>The cells row1..row2, col1..col2 with the fixed rows and columns before them,
        ''' drawn as the grid shows them (hidden rows and columns left out) into a bitmap.</summary>
        Public Function CreateImage(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Image
            CommitEdit()
            Dim rowList As New List(Of Integer), colList As New List(Of Integer)
            Dim w As Integer = 0, h As Integer = 0
            For r As Integer = 0 To Math.Max(row1, row2)
                If (r < Rows.Fixed OrElse r >= Math.Min(row1, row2)) AndAlso RowHeight(r) > 0 Then rowList.Add(r) : h += RowHeight(r)
            Next
            For c As Integer = 0 To Math.Max(col1, col2)
                If (c < Cols.Fixed OrElse c >= Math.Min(col1, col2)) AndAlso ColWidth(c) > 0 Then colList.Add(c) : w += ColWidth(c)
            Next
            Dim bmp As New Bitmap(Math.Max(1, w), Math.Max(1, h))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                DrawCells(g, rowList, colList, 0, 0, False)
            End Using
            Return bmp
        End Function

    End Class

End Namespace
