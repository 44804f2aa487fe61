' Stand-in for the third-party grid control C1FlexGrid (namespace C1.Win.C1FlexGrid), written for
' this project from what its callers in 002 and 003 use. This file: saving and loading the grid
' (SaveGrid/LoadGrid, SaveExcel/LoadExcel). The file layouts are this project's own: CSV (RFC 4180)
' for TextComma, a plain XML for XmlSchema, a plain BinaryWriter layout for Binary, and .xls
' through NPOI for Excel.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.Win.C1FlexGrid

    Public Enum FileFormatEnum
        Binary = 0
        TextComma = 1
        XmlSchema = 2
        Excel = 3
    End Enum

    <Flags()> Public Enum FileFlags
        None = 0
        AsDisplayed = 1
        IncludeFixedCells = 2
        ''' <summary>
        ''' No code in this file reads SaveMergedRanges, so passing it changes nothing in this stub,
        ''' whereas C1FlexGrid uses it to write the grid's merged ranges into the saved file.
        ''' </summary>
        SaveMergedRanges = 4
    End Enum

    Partial Public Class C1FlexGrid

        Private Const BinaryTag As String = "C1FlexGrid stand-in binary grid"

        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags)
            SaveGrid(fileName, format, flags, Encoding.Default)
        End Sub

        ''' <summary>
        ''' Writes the data cells (with IncludeFixedCells also the fixed ones) to a file: as shown
        ''' (AsDisplayed) or as the values' own text. Empty cells are written as empty.
        ''' </summary>
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags, ByVal encoding As Encoding)
            CommitEdit()
            If format = FileFormatEnum.Excel Then
                SaveExcel(fileName, flags)
                Return
            End If
            Dim r0 As Integer = FirstRow(flags), c0 As Integer = FirstCol(flags)
            Dim asShown As Boolean = (flags And FileFlags.AsDisplayed) <> 0
            Select Case format
                Case FileFormatEnum.TextComma
                    Using w As New StreamWriter(fileName, False, encoding)
                        For r As Integer = r0 To Rows.Count - 1
                            Dim fields As New List(Of String)
                            For c As Integer = c0 To Cols.Count - 1
                                fields.Add(CsvField(CellText(r, c, asShown)))
                            Next
                            w.Write(String.Join(",", fields) & vbCrLf)
                        Next
                    End Using
                Case FileFormatEnum.XmlSchema
                    Dim settings As New XmlWriterSettings()
                    settings.Indent = True
                    settings.NewLineHandling = NewLineHandling.Entitize
                    Using sw As New StreamWriter(fileName, False, encoding), w As XmlWriter = XmlWriter.Create(sw, settings)
                        w.WriteStartElement("Grid")
                        w.WriteAttributeString("Rows", CStr(Rows.Count - r0))
                        w.WriteAttributeString("Cols", CStr(Cols.Count - c0))
                        For r As Integer = r0 To Rows.Count - 1
                            Dim rowOpen As Boolean = False
                            For c As Integer = c0 To Cols.Count - 1
                                Dim text As String = CellText(r, c, asShown)
                                If text Is Nothing Then Continue For
                                If Not rowOpen Then
                                    w.WriteStartElement("Row")
                                    w.WriteAttributeString("Index", CStr(r - r0))
                                    rowOpen = True
                                End If
                                w.WriteStartElement("Cell")
                                w.WriteAttributeString("Col", CStr(c - c0))
                                w.WriteString(text)
                                w.WriteEndElement()
                            Next
                            If rowOpen Then w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                    End Using
                Case Else
                    Using w As New BinaryWriter(File.Create(fileName), Encoding.UTF8)
                        ' This stub's Binary layout is a leading tag string, then the row and
                        ' column counts, then a flag and the text for each cell. A binary file
                        ' saved by C1FlexGrid itself does not follow this layout, so LoadGrid here
                        ' rejects it at the tag check.
                        w.Write(BinaryTag)
                        w.Write(Rows.Count - r0)
                        w.Write(Cols.Count - c0)
                        For r As Integer = r0 To Rows.Count - 1
                            For c As Integer = c0 To Cols.Count - 1
                                Dim text As String = CellText(r, c, asShown)
                                w.Write(text IsNot Nothing)
                                If text IsNot Nothing Then w.Write(text)
                            Next
                        Next
                    End Using
            End Select
        End Sub

        Public Sub LoadGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags)
            LoadGrid(fileName, format, flags, Encoding.Default)
        End Sub

        ''' <summary>
        ''' Reads a file written by SaveGrid with the same format and flags: the grid takes the file's
        ''' size, and its cells the file's text (empty cells are Nothing). Fixed cells stay as they
        ''' are unless IncludeFixedCells is given. No CellChanged is raised.
        ''' </summary>
        Public Sub LoadGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags, ByVal encoding As Encoding)
            If format = FileFormatEnum.Excel Then
                ReadExcel(fileName, flags)
                Return
            End If
            Dim cells As New List(Of String())
            Dim nCols As Integer = 0
            Select Case format
                Case FileFormatEnum.TextComma
                    Using rd As New StreamReader(fileName, encoding)
                        cells = ParseCsv(rd.ReadToEnd())
                    End Using
                    For Each fields As String() In cells
                        nCols = Math.Max(nCols, fields.Length)
                    Next
                Case FileFormatEnum.XmlSchema
                    Dim doc As New XmlDocument()
                    doc.PreserveWhitespace = True
                    Using rd As New StreamReader(fileName, encoding)
                        doc.Load(rd)
                    End Using
                    Dim root As XmlElement = doc.DocumentElement
                    If root Is Nothing OrElse root.Name <> "Grid" Then Throw New InvalidDataException(fileName & " is no grid file.")
                    Dim nRows As Integer = CInt(root.GetAttribute("Rows"))
                    nCols = CInt(root.GetAttribute("Cols"))
                    For r As Integer = 0 To nRows - 1
                        cells.Add(New String(nCols - 1) {})
                    Next
                    For Each rowNode As XmlElement In root.GetElementsByTagName("Row")
                        Dim fields As String() = cells(CInt(rowNode.GetAttribute("Index")))
                        For Each cellNode As XmlNode In rowNode.ChildNodes
                            If cellNode.NodeType = XmlNodeType.Element Then
                                fields(CInt(DirectCast(cellNode, XmlElement).GetAttribute("Col"))) = cellNode.InnerText
                            End If
                        Next
                    Next
                Case Else
                    Using rd As New BinaryReader(File.OpenRead(fileName), Encoding.UTF8)
                        If rd.ReadString() <> BinaryTag Then Throw New InvalidDataException(fileName & " is no grid file.")
                        Dim nRows As Integer = rd.ReadInt32()
                        nCols = rd.ReadInt32()
                        For r As Integer = 0 To nRows - 1
                            Dim fields(nCols - 1) As String
                            For c As Integer = 0 To nCols - 1
                                If rd.ReadBoolean() Then fields(c) = rd.ReadString()
                            Next
                            cells.Add(fields)
                        Next
                    End Using
            End Select
            FillFromFile(cells, nCols, flags)
        End Sub

        ''' <summary>Writes the data cells (with IncludeFixedCells also the fixed ones) as the first
        ''' sheet of an .xls file: numbers and dates as such (in the column's format), text as text,
        ''' hidden columns hidden. With AsDisplayed every cell is written as the text it shows.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FileFlags)
            CommitEdit()
            Dim r0 As Integer = FirstRow(flags), c0 As Integer = FirstCol(flags)
            Dim asShown As Boolean = (flags And FileFlags.AsDisplayed) <> 0
            Dim book As New HSSFWorkbook()
            Dim sheet As ISheet = book.CreateSheet(If(Name <> "", Name, "Sheet1"))
            Dim formats As New Dictionary(Of String, ICellStyle)
            For c As Integer = c0 To Cols.Count - 1
                If ColWidth(c) <= 0 Then
                    sheet.SetColumnHidden(c - c0, True)
                Else
                    sheet.SetColumnWidth(c - c0, Math.Min(255 * 256, ColWidth(c) * 256 \ 7))
                End If
            Next
            For r As Integer = r0 To Rows.Count - 1
                Dim xlRow As IRow = sheet.CreateRow(r - r0)
                For c As Integer = c0 To Cols.Count - 1
                    Dim v As Object = Me(r, c)
                    If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
                    Dim cell As ICell = xlRow.CreateCell(c - c0)
                    Dim fmt As String = ""
                    If asShown Then
                        cell.SetCellValue(GetDataDisplay(r, c))
                    ElseIf TypeOf v Is Date Then
                        cell.SetCellValue(CDate(v))
                        fmt = "dd.mm.yyyy"
                    ElseIf IsNumber(v) Then
                        cell.SetCellValue(CDbl(v))
                        fmt = Cols(c).Format
                    ElseIf TypeOf v Is Boolean Then
                        cell.SetCellValue(CBool(v))
                    Else
                        cell.SetCellValue(CStr(v))
                    End If
                    If fmt <> "" Then
                        Dim st As ICellStyle = Nothing
                        If Not formats.TryGetValue(fmt, st) Then
                            st = book.CreateCellStyle()
                            st.DataFormat = book.CreateDataFormat().GetFormat(fmt)
                            formats.Add(fmt, st)
                        End If
                        cell.CellStyle = st
                    End If
                Next
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                book.Write(fs)
            End Using
            book.Close()
        End Sub

        ''' <summary>Reads the first sheet of an Excel file into the data cells: the grid takes the
        ''' sheet's size; numbers come as Double, dates as Date, text as String.</summary>
        Public Sub LoadExcel(ByVal fileName As String)
            ReadExcel(fileName, FileFlags.None)
        End Sub

        Private Sub ReadExcel(ByVal fileName As String, ByVal flags As FileFlags)
            Dim values As New List(Of Object())
            Dim nCols As Integer = 0
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Dim book As IWorkbook = WorkbookFactory.Create(fs)
                Dim sheet As ISheet = book.GetSheetAt(0)
                For r As Integer = 0 To sheet.LastRowNum
                    Dim xlRow As IRow = sheet.GetRow(r)
                    If xlRow Is Nothing OrElse xlRow.LastCellNum <= 0 Then
                        values.Add(New Object() {})
                        Continue For
                    End If
                    Dim fields(xlRow.LastCellNum - 1) As Object
                    For c As Integer = 0 To xlRow.LastCellNum - 1
                        Dim cell As ICell = xlRow.GetCell(c)
                        If cell IsNot Nothing Then fields(c) = ExcelValue(cell)
                    Next
                    nCols = Math.Max(nCols, fields.Length)
                    values.Add(fields)
                Next
                book.Close()
            End Using
            FillFromFile(values, nCols, flags)
        End Sub

        Private Shared Function ExcelValue(ByVal cell As ICell) As Object
            Dim kind As CellType = cell.CellType
            If kind = CellType.Formula Then kind = cell.CachedFormulaResultType
            Select Case kind
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                    Return cell.NumericCellValue
                Case CellType.String
                    Return cell.StringCellValue
                Case CellType.Boolean
                    Return cell.BooleanCellValue
            End Select
            Return Nothing
        End Function

        ''' <summary>Sizes the grid to the rows read (after the fixed ones, unless IncludeFixedCells)
        ''' and writes them in, without raising CellChanged.</summary>
        Private Sub FillFromFile(Of T)(ByVal rowsRead As List(Of T()), ByVal nCols As Integer, ByVal flags As FileFlags)
            CancelEdit()
            Dim r0 As Integer = FirstRow(flags), c0 As Integer = FirstCol(flags)
            Cols.Count = c0 + nCols
            Rows.Count = r0 + rowsRead.Count
            For r As Integer = 0 To rowsRead.Count - 1
                Dim fields As T() = rowsRead(r)
                For c As Integer = 0 To nCols - 1
                    Dim v As Object = Nothing
                    If c < fields.Length Then v = fields(c)
                    If TypeOf v Is String AndAlso CStr(v) = "" Then v = Nothing
                    SetData(r0 + r, c0 + c, v, False)
                Next
            Next
            Invalidate()
        End Sub

        Private Function FirstRow(ByVal flags As FileFlags) As Integer
            Return If((flags And FileFlags.IncludeFixedCells) <> 0, 0, Math.Min(Rows.Fixed, Rows.Count))
        End Function

        Private Function FirstCol(ByVal flags As FileFlags) As Integer
            Return If((flags And FileFlags.IncludeFixedCells) <> 0, 0, Math.Min(Cols.Fixed, Cols.Count))
        End Function

        ''' <summary>The text a cell is saved as; Nothing for an empty cell.</summary>
        Private Function CellText(ByVal r As Integer, ByVal c As Integer, ByVal asShown As Boolean) As String
            Dim v As Object = Me(r, c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            If asShown Then Return GetDataDisplay(r, c)
            Return CStr(v)
        End Function

        ''' <summary>A CSV field: quoted when it holds a comma, quote or line break.</summary>
        Private Shared Function CsvField(ByVal text As String) As String
            If text Is Nothing Then Return ""
            If text.IndexOfAny(New Char() {","c, """"c, ChrW(13), ChrW(10)}) < 0 Then Return text
            Return """" & text.Replace("""", """""") & """"
        End Function

        ''' <summary>Splits CSV text (RFC 4180) into records of fields.</summary>
        Private Shared Function ParseCsv(ByVal text As String) As List(Of String())
            Dim records As New List(Of String())
            Dim fields As New List(Of String)
            Dim field As New StringBuilder()
            Dim quoted As Boolean = False
            Dim started As Boolean = False
            Dim i As Integer = 0
            While i < text.Length
                Dim ch As Char = text(i)
                If quoted Then
                    If ch = """"c Then
                        If i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                            field.Append(""""c)
                            i += 1
                        Else
                            quoted = False
                        End If
                    Else
                        field.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                    started = True
                ElseIf ch = ","c Then
                    fields.Add(field.ToString())
                    field.Clear()
                    started = True
                ElseIf ch = ChrW(13) OrElse ch = ChrW(10) Then
                    If ch = ChrW(13) AndAlso i + 1 < text.Length AndAlso text(i + 1) = ChrW(10) Then i += 1
                    fields.Add(field.ToString())
                    records.Add(fields.ToArray())
                    fields.Clear()
                    field.Clear()
                    started = False
                Else
                    field.Append(ch)
                    started = True
                End If
                i += 1
            End While
            If started OrElse field.Length > 0 Then
                fields.Add(field.ToString())
                records.Add(fields.ToArray())
            End If
            Return records
        End Function

    End Class

End Namespace
