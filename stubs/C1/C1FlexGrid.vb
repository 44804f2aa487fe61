' Stand-in for the third-party grid control C1FlexGrid (namespace C1.Win.C1FlexGrid), written for
' this project from what its callers in 002 and 003 use. This file: the table of values (cells,
' rows, columns, styles, ranges, sorting, events). GridView.vb draws and edits it on screen;
' GridFiles.vb and GridPrinting.vb hold saving, loading, images and printing.

Namespace C1.Win.C1FlexGrid

    Public Enum TextAlignEnum
        GeneralCenter = 0
        LeftCenter = 1
        CenterCenter = 2
        RightCenter = 3
    End Enum

    <Flags()> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
        UseColSort = 4
    End Enum

    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    Public Enum AllowMergingEnum
        None = 0
        Free = 1
    End Enum

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub KeyPressEditEventHandler(ByVal sender As Object, ByVal e As KeyPressEditEventArgs)

    Public Class RowColEventArgs
        Inherits EventArgs
        Private ReadOnly _row, _col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            _row = row
            _col = col
        End Sub
        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property
        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property
    End Class

    Public Class KeyPressEditEventArgs
        Inherits RowColEventArgs
        Public KeyChar As Char
        Public Handled As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal keyChar As Char)
            MyBase.New(row, col)
            Me.KeyChar = keyChar
        End Sub
    End Class

    ''' <summary>A named look for cells. Color.Empty means "as the grid draws it".</summary>
    Public Class CellStyle
        Private ReadOnly _name As String
        Friend Grid As C1FlexGrid
        Private _back As Color = Color.Empty
        Private _align As TextAlignEnum = TextAlignEnum.GeneralCenter
        Private _wrap As Boolean
        Friend AlignSet As Boolean

        Friend Sub New(ByVal name As String, ByVal grid As C1FlexGrid)
            _name = name
            Me.Grid = grid
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
        Public Property BackColor() As Color
            Get
                Return _back
            End Get
            Set(ByVal value As Color)
                _back = value
                Changed()
            End Set
        End Property
        Public Property TextAlign() As TextAlignEnum
            Get
                Return _align
            End Get
            Set(ByVal value As TextAlignEnum)
                _align = value
                AlignSet = True
                Changed()
            End Set
        End Property
        Public Property WordWrap() As Boolean
            Get
                Return _wrap
            End Get
            Set(ByVal value As Boolean)
                _wrap = value
                Changed()
            End Set
        End Property
        Private Sub Changed()
            If Grid IsNot Nothing Then Grid.Invalidate()
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _normal As CellStyle

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
            _normal = Add("Normal")
        End Sub
        ''' <summary>Adds a style, or returns the one already there under that name.</summary>
        Public Function Add(ByVal name As String) As CellStyle
            Dim st As CellStyle = Nothing
            If Not _styles.TryGetValue(name, st) Then
                st = New CellStyle(name, _grid)
                _styles.Add(name, st)
            End If
            Return st
        End Function
        ''' <summary>The style of that name, whatever its case; Nothing if there is none.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim st As CellStyle = Nothing
                _styles.TryGetValue(name, st)
                Return st
            End Get
        End Property
        Public ReadOnly Property Normal() As CellStyle
            Get
                Return _normal
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return _styles.Count
            End Get
        End Property
    End Class

    ''' <summary>What rows and columns share.</summary>
    Public MustInherit Class RowCol
        Friend Grid As C1FlexGrid
        Private _userData As Object
        Private _align As TextAlignEnum = TextAlignEnum.GeneralCenter
        Friend AlignSet As Boolean

        Public Property UserData() As Object
            Get
                Return _userData
            End Get
            Set(ByVal value As Object)
                _userData = value
            End Set
        End Property
        Public Property TextAlign() As TextAlignEnum
            Get
                Return _align
            End Get
            Set(ByVal value As TextAlignEnum)
                _align = value
                AlignSet = True
                Grid.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>A row holds its own cell values and per-cell styles, so sorting moves them whole.</summary>
    Public Class Row
        Inherits RowCol
        Friend Values As Object()
        Friend Styles As CellStyle()
        Private _height As Integer = -1
        Private _merge As Boolean

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal cols As Integer)
            Me.Grid = grid
            ReDim Values(cols - 1)
        End Sub
        ''' <summary>Height in pixels; -1 sets the grid's default height (what Get then gives).</summary>
        Public Property Height() As Integer
            Get
                Return If(_height < 0, Grid.DefaultRowHeight, _height)
            End Get
            Set(ByVal value As Integer)
                _height = value
                Grid.LayoutChanged()
            End Set
        End Property
        Public Property AllowMerging() As Boolean
            Get
                Return _merge
            End Get
            Set(ByVal value As Boolean)
                _merge = value
                Grid.Invalidate()
            End Set
        End Property
        Public ReadOnly Property Index() As Integer
            Get
                Return Grid.Rows.IndexOf(Me)
            End Get
        End Property
        Friend Sub Resize(ByVal cols As Integer)
            ReDim Preserve Values(cols - 1)
            If Styles IsNot Nothing Then ReDim Preserve Styles(cols - 1)
        End Sub
    End Class

    Public Class Column
        Inherits RowCol
        Private _width As Integer = -1
        Private _format As String = ""
        Private _dataType As Type
        Private _sort As SortFlags = SortFlags.None
        Private _comboList As String = ""

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub
        ''' <summary>Width in pixels; 0 hides the column, -1 sets the grid's default width.</summary>
        Public Property Width() As Integer
            Get
                Return If(_width < 0, C1FlexGrid.DefaultColWidth, _width)
            End Get
            Set(ByVal value As Integer)
                _width = value
                Grid.LayoutChanged()
            End Set
        End Property
        ''' <summary>A .NET format string applied to numbers when they are shown.</summary>
        Public Property Format() As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = If(value, "")
                Grid.Invalidate()
            End Set
        End Property
        ''' <summary>Values written to the column's data cells are converted to this type; setting
        ''' it converts the cells already there (those that cannot be converted keep their value).</summary>
        Public Property DataType() As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                _dataType = value
                Grid.ConvertColumn(Me)
            End Set
        End Property
        ''' <summary>The sort direction this column takes as a key of Sort(UseColSort, ...).</summary>
        Public Property Sort() As SortFlags
            Get
                Return _sort
            End Get
            Set(ByVal value As SortFlags)
                _sort = value
            End Set
        End Property
        ''' <summary>Items separated by "|": the column's cells are edited with a drop-down list of them.</summary>
        Public Property ComboList() As String
            Get
                Return _comboList
            End Get
            Set(ByVal value As String)
                _comboList = If(value, "")
            End Set
        End Property
        Public ReadOnly Property Index() As Integer
            Get
                Return Grid.Cols.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Private _fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub
        ''' <summary>Growing or shrinking keeps the values of the rows that stay.</summary>
        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value < List.Count Then
                    List.RemoveRange(value, List.Count - value)
                Else
                    Dim cols As Integer = _grid.Cols.Count
                    While List.Count < value
                        List.Add(New Row(_grid, cols))
                    End While
                End If
                _grid.LayoutChanged()
            End Set
        End Property
        ''' <summary>Number of header rows at the top.</summary>
        Public Property Fixed() As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = Math.Max(0, value)
                _grid.LayoutChanged()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property
        Friend Function IndexOf(ByVal r As Row) As Integer
            Return List.IndexOf(r)
        End Function
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)
        Private _fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub
        ''' <summary>Growing or shrinking keeps the values of the columns that stay.</summary>
        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value < List.Count Then
                    List.RemoveRange(value, List.Count - value)
                Else
                    While List.Count < value
                        List.Add(New Column(_grid))
                    End While
                End If
                For Each r As Row In _grid.Rows.List
                    r.Resize(value)
                Next
                _grid.LayoutChanged()
            End Set
        End Property
        ''' <summary>Number of header columns at the left.</summary>
        Public Property Fixed() As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = Math.Max(0, value)
                _grid.LayoutChanged()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property
        Friend Function IndexOf(ByVal c As Column) As Integer
            Return List.IndexOf(c)
        End Function
    End Class

    ''' <summary>A block of cells. A class, as callers set .Style inside With blocks.</summary>
    Public Class CellRange
        Private ReadOnly _grid As C1FlexGrid
        Public ReadOnly r1, c1, r2, c2 As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            _grid = grid
            r1 = Math.Min(row1, row2) : r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2) : c2 = Math.Max(col1, col2)
        End Sub
        ''' <summary>The style of the top-left cell; setting gives every cell of the range the style
        ''' (Nothing removes the cells' own style).</summary>
        Public Property Style() As CellStyle
            Get
                Return _grid.GetCellStyle(r1, c1)
            End Get
            Set(ByVal value As CellStyle)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        _grid.SetCellStyle(r, c, value)
                    Next
                Next
                _grid.Invalidate()
            End Set
        End Property
        ''' <summary>The value of the top-left cell; setting writes the value into every cell.</summary>
        Public Property Data() As Object
            Get
                Return _grid(r1, c1)
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        _grid(r, c) = value
                    Next
                Next
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A grid of values that works with no form (as a table) and as a control on a form.
    ''' New grids have 50 rows, 10 columns, 1 fixed row and 1 fixed column.
    ''' </summary>
    Partial Public Class C1FlexGrid
        Inherits Control

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private _row As Integer = 1
        Private _col As Integer = 1
        Private _allowResizing As AllowResizingEnum = AllowResizingEnum.None
        Private _allowMerging As AllowMergingEnum = AllowMergingEnum.None

        Public Event CellChanged As RowColEventHandler
        Public Event KeyPressEdit As KeyPressEditEventHandler
        Public Event LeaveCell As EventHandler

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            _cols.Count = 10
            _rows.Count = 50
            InitView()
        End Sub

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property
        Public Property AllowResizing() As AllowResizingEnum
            Get
                Return _allowResizing
            End Get
            Set(ByVal value As AllowResizingEnum)
                _allowResizing = value
            End Set
        End Property
        ''' <summary>With Free, equal neighbouring cells of rows whose AllowMerging is set show as one.</summary>
        Public Property AllowMerging() As AllowMergingEnum
            Get
                Return _allowMerging
            End Get
            Set(ByVal value As AllowMergingEnum)
                _allowMerging = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The value of a cell; Nothing if none was written (DBNull is stored as Nothing). Writing
        ''' converts the value to the column's DataType (in data rows) and raises CellChanged when the value
        ''' really changes.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                CheckCell(row, col)
                Return _rows.List(row).Values(col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value, True)
            End Set
        End Property

        Friend Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object, ByVal raiseChanged As Boolean) As Boolean
            CheckCell(row, col)
            ' DBNull (an empty input box's Value) is stored as no value.
            If TypeOf value Is DBNull Then value = Nothing
            If row >= _rows.Fixed Then value = Coerce(value, _cols.List(col).DataType)
            Dim cells As Object() = _rows.List(row).Values
            Dim old As Object = cells(col)
            If Object.Equals(old, value) Then Return False
            cells(col) = value
            InvalidateCell(row, col)
            If raiseChanged Then OnCellChanged(New RowColEventArgs(row, col))
            Return True
        End Function

        Protected Overridable Sub OnCellChanged(ByVal e As RowColEventArgs)
            RaiseEvent CellChanged(Me, e)
        End Sub
        Protected Overridable Sub OnKeyPressEdit(ByVal e As KeyPressEditEventArgs)
            RaiseEvent KeyPressEdit(Me, e)
        End Sub
        Protected Overridable Sub OnLeaveCell(ByVal e As EventArgs)
            RaiseEvent LeaveCell(Me, e)
        End Sub

        Private Sub CheckCell(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= _rows.List.Count OrElse col < 0 OrElse col >= _cols.List.Count Then
                Throw New IndexOutOfRangeException("Cell (" & row & ", " & col & ") is outside the grid (" & _rows.List.Count & " rows, " & _cols.List.Count & " columns).")
            End If
        End Sub

        ''' <summary>Converts to the column type in the current culture; "" is no value; what does not
        ''' convert stays as it was given.</summary>
        Friend Shared Function Coerce(ByVal value As Object, ByVal type As Type) As Object
            If type Is Nothing OrElse value Is Nothing OrElse TypeOf value Is DBNull Then Return value
            If value.GetType() Is type Then Return value
            If TypeOf value Is String AndAlso CStr(value) = "" Then
                If type Is GetType(String) Then Return value
                Return Nothing
            End If
            Try
                Return Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(value, type)
            Catch ex As Exception
                Return value
            End Try
        End Function

        Friend Sub ConvertColumn(ByVal column As Column)
            Dim c As Integer = column.Index
            For r As Integer = _rows.Fixed To _rows.List.Count - 1
                Dim cells As Object() = _rows.List(r).Values
                cells(c) = Coerce(cells(c), column.DataType)
            Next
            Invalidate()
        End Sub

        ''' <summary>The cell's own style, or Nothing.</summary>
        Friend Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            CheckCell(row, col)
            Dim st As CellStyle() = _rows.List(row).Styles
            If st Is Nothing Then Return Nothing
            Return st(col)
        End Function

        Friend Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            CheckCell(row, col)
            Dim r As Row = _rows.List(row)
            If r.Styles Is Nothing Then
                If style Is Nothing Then Return
                ReDim r.Styles(_cols.List.Count - 1)
            End If
            r.Styles(col) = style
        End Sub

        ''' <summary>The text a cell shows: numbers in the column's Format, dates without a zero time,
        ''' everything else as VB converts it to a string in the current culture.</summary>
        Friend Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = Me(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Dim fmt As String = _cols.List(col).Format
            If fmt <> "" AndAlso row >= _rows.Fixed AndAlso IsNumber(v) Then
                Return DirectCast(v, IFormattable).ToString(fmt, Globalization.CultureInfo.CurrentCulture)
            End If
            Return CStr(v)
        End Function

        Friend Shared Function IsNumber(ByVal v As Object) As Boolean
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>The cursor row; moving it commits an open edit and raises LeaveCell first.</summary>
        Public Property Row() As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                MoveCursor(value, _col)
            End Set
        End Property
        ''' <summary>The cursor column.</summary>
        Public Property Col() As Integer
            Get
                Return _col
            End Get
            Set(ByVal value As Integer)
                MoveCursor(_row, value)
            End Set
        End Property

        ''' <summary>Moves the cursor to (r1, c1) and selects the range.</summary>
        Public Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            MoveCursor(row1, col1)
            SetSelection(row1, col1, row2, col2)
        End Sub

        Friend Sub MoveCursor(ByVal row As Integer, ByVal col As Integer)
            If row = _row AndAlso col = _col Then Return
            CommitEdit()
            OnLeaveCell(EventArgs.Empty)
            _row = row
            _col = col
            SetSelection(row, col, row, col)
            ShowCursorCell()
        End Sub

        ''' <summary>Erases every value and cell style; sizes, formats, types and named styles stay.</summary>
        Public Sub Clear()
            CancelEdit()
            For Each r As Row In _rows.List
                Array.Clear(r.Values, 0, r.Values.Length)
                r.Styles = Nothing
            Next
            Invalidate()
        End Sub

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            CheckCell(row1, col1)
            CheckCell(row2, col2)
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        ''' <summary>Sorts the data rows by columns col1 to col2, left to right, comparing dates as dates
        ''' and numbers as numbers; empty cells come first. With UseColSort only columns whose Sort is
        ''' set are keys, each in its own direction. The sort is stable.</summary>
        Public Sub Sort(ByVal flags As SortFlags, ByVal col1 As Integer, ByVal col2 As Integer)
            CommitEdit()
            Dim keys As New List(Of Integer)
            Dim desc As New List(Of Boolean)
            For c As Integer = Math.Min(col1, col2) To Math.Max(col1, col2)
                Dim f As SortFlags = flags
                If (flags And SortFlags.UseColSort) <> 0 Then f = _cols.List(c).Sort
                If (f And (SortFlags.Ascending Or SortFlags.Descending)) <> 0 Then
                    keys.Add(c)
                    desc.Add((f And SortFlags.Descending) <> 0)
                End If
            Next
            Dim first As Integer = _rows.Fixed
            If keys.Count = 0 OrElse _rows.List.Count - first < 2 Then Return
            Dim data As List(Of Row) = _rows.List.GetRange(first, _rows.List.Count - first)
            Dim order As Integer() = Enumerable.Range(0, data.Count).ToArray()
            Dim cmp As Comparison(Of Integer) = _
                Function(a As Integer, b As Integer) As Integer
                    For k As Integer = 0 To keys.Count - 1
                        Dim n As Integer = CompareValues(data(a).Values(keys(k)), data(b).Values(keys(k)))
                        If n <> 0 Then Return If(desc(k), -n, n)
                    Next
                    Return a.CompareTo(b)
                End Function
            Array.Sort(order, cmp)
            For i As Integer = 0 To order.Length - 1
                _rows.List(first + i) = data(order(i))
            Next
            Invalidate()
        End Sub

        ''' <summary>Orders two cell values: empty first, then numbers, dates, other text.</summary>
        Friend Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            Dim ka As Integer, kb As Integer
            Dim va As Object = SortKey(a, ka), vb As Object = SortKey(b, kb)
            If ka <> kb Then Return ka.CompareTo(kb)
            Select Case ka
                Case 0 : Return 0
                Case 1 : Return CDbl(va).CompareTo(CDbl(vb))
                Case 2 : Return CDate(va).CompareTo(CDate(vb))
                Case Else : Return String.Compare(CStr(va), CStr(vb), StringComparison.CurrentCulture)
            End Select
        End Function

        Private Shared Function SortKey(ByVal v As Object, ByRef kind As Integer) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso Trim(CStr(v)) = "") Then
                kind = 0 : Return Nothing
            End If
            If IsNumber(v) Then kind = 1 : Return CDbl(v)
            If TypeOf v Is Date Then kind = 2 : Return v
            If TypeOf v Is String Then
                If IsDate(v) Then kind = 2 : Return CDate(v)
                If IsNumeric(v) Then kind = 1 : Return CDbl(v)
            End If
            kind = 3
            Return CStr(v)
        End Function

    End Class

End Namespace
