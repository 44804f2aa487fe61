' Stand-in for the third-party grid control C1FlexGrid (namespace C1.Win.C1FlexGrid), written for
' this project from what its callers in 002 and 003 use. This file: drawing, scrolling, the
' cursor and selection, and editing cells with mouse and keyboard.

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid

        Friend Const DefaultColWidth As Integer = 75
        Private WithEvents _vScroll As VScrollBar
        Private WithEvents _hScroll As HScrollBar

        ' Scroll bars that never take the focus, so that scrolling is no LostFocus of the grid.
        Private Class GridVScrollBar
            Inherits VScrollBar
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class
        Private Class GridHScrollBar
            Inherits HScrollBar
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class
        Private _selR1, _selC1, _selR2, _selC2 As Integer
        ' The cell editor (a TextBox, or a ComboBox for columns with a ComboList) and its cell.
        Private WithEvents _textEditor As TextBox
        Private WithEvents _comboEditor As ComboBox
        Private _editor As Control
        Private _editRow, _editCol As Integer
        Private _editStart As String
        ' Focus moving between the grid and its own editor is no focus change for the callers.
        Private _innerFocusMove As Boolean
        Private _focusFromEditor As Boolean
        ' Resizing a column (or row) by dragging its border in the fixed area.
        Private _sizingCol As Integer = -1
        Private _sizingRow As Integer = -1
        Private _sizingStart As Integer

        Private Sub InitView()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer _
                     Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            _vScroll = New GridVScrollBar()
            _hScroll = New GridHScrollBar()
            _vScroll.Visible = False
            _hScroll.Visible = False
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
            _selR1 = 1 : _selC1 = 1 : _selR2 = 1 : _selC2 = 1
            Size = New Size(240, 150)
        End Sub

#Region "Geometry"
        Friend ReadOnly Property DefaultRowHeight() As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Friend Function ColWidth(ByVal c As Integer) As Integer
            Return Cols.List(c).Width
        End Function

        Friend Function RowHeight(ByVal r As Integer) As Integer
            Return Rows.List(r).Height
        End Function

        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To Math.Min(Cols.Fixed, Cols.Count) - 1
                w += ColWidth(c)
            Next
            Return w
        End Function

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To Math.Min(Rows.Fixed, Rows.Count) - 1
                h += RowHeight(r)
            Next
            Return h
        End Function

        ''' <summary>Left edge of column c on screen (scrolled).</summary>
        Private Function ColLeft(ByVal c As Integer) As Integer
            Dim x As Integer = 0
            Dim fixedCols As Integer = Math.Min(Cols.Fixed, Cols.Count)
            For i As Integer = 0 To c - 1
                x += ColWidth(i)
            Next
            If c >= fixedCols Then x -= _hScroll.Value
            Return x
        End Function

        Private Function RowTop(ByVal r As Integer) As Integer
            Dim y As Integer = 0
            Dim fixedRows As Integer = Math.Min(Rows.Fixed, Rows.Count)
            For i As Integer = 0 To r - 1
                y += RowHeight(i)
            Next
            If r >= fixedRows Then y -= _vScroll.Value
            Return y
        End Function

        Private Function CellRect(ByVal r As Integer, ByVal c As Integer) As Rectangle
            Return New Rectangle(ColLeft(c), RowTop(r), ColWidth(c), RowHeight(r))
        End Function

        ''' <summary>The area the cells may use (without the scroll bars).</summary>
        Private Function CellArea() As Rectangle
            Dim w As Integer = ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            Dim h As Integer = ClientSize.Height - If(_hScroll.Visible, _hScroll.Height, 0)
            Return New Rectangle(0, 0, Math.Max(0, w), Math.Max(0, h))
        End Function

        ''' <summary>Row and column under a point; -1 where there is none.</summary>
        Private Sub HitTest(ByVal p As Point, ByRef row As Integer, ByRef col As Integer)
            row = -1 : col = -1
            If Not CellArea().Contains(p) Then Return
            Dim fixedCols As Integer = Math.Min(Cols.Fixed, Cols.Count)
            Dim fixedRows As Integer = Math.Min(Rows.Fixed, Rows.Count)
            Dim fw As Integer = FixedWidth(), fh As Integer = FixedHeight()
            Dim x As Integer = 0
            For c As Integer = 0 To Cols.Count - 1
                If c = fixedCols Then x = fw - _hScroll.Value
                Dim w As Integer = ColWidth(c)
                If w > 0 AndAlso p.X >= x AndAlso p.X < x + w AndAlso (c < fixedCols OrElse p.X >= fw) Then col = c : Exit For
                x += w
            Next
            Dim y As Integer = 0
            For r As Integer = 0 To Rows.Count - 1
                If r = fixedRows Then y = fh - _vScroll.Value
                Dim h As Integer = RowHeight(r)
                If h > 0 AndAlso p.Y >= y AndAlso p.Y < y + h AndAlso (r < fixedRows OrElse p.Y >= fh) Then row = r : Exit For
                y += h
            Next
        End Sub

        Friend Sub LayoutChanged()
            ' A cursor left outside by shrinking moves to the last row or column, without events.
            If Rows.Count > 0 AndAlso _row >= Rows.Count Then _row = Rows.Count - 1
            If Cols.Count > 0 AndAlso _col >= Cols.Count Then _col = Cols.Count - 1
            If _vScroll Is Nothing Then Return
            If IsHandleCreated Then UpdateScrollBars()
            Invalidate()
        End Sub

        Private Sub UpdateScrollBars()
            Dim totalW As Integer = 0, totalH As Integer = 0
            For c As Integer = Math.Min(Cols.Fixed, Cols.Count) To Cols.Count - 1
                totalW += ColWidth(c)
            Next
            For r As Integer = Math.Min(Rows.Fixed, Rows.Count) To Rows.Count - 1
                totalH += RowHeight(r)
            Next
            Dim fw As Integer = FixedWidth(), fh As Integer = FixedHeight()
            Dim needH As Boolean = fw + totalW > ClientSize.Width
            Dim needV As Boolean = fh + totalH > ClientSize.Height - If(needH, _hScroll.Height, 0)
            If needV AndAlso Not needH Then needH = fw + totalW > ClientSize.Width - _vScroll.Width
            Dim viewW As Integer = Math.Max(1, ClientSize.Width - If(needV, _vScroll.Width, 0) - fw)
            Dim viewH As Integer = Math.Max(1, ClientSize.Height - If(needH, _hScroll.Height, 0) - fh)
            SetBar(_vScroll, needV, totalH, viewH, RowHeight(Math.Max(0, Math.Min(Rows.Fixed, Rows.Count - 1))))
            SetBar(_hScroll, needH, totalW, viewW, DefaultColWidth \ 3)
            _vScroll.SetBounds(ClientSize.Width - _vScroll.Width, 0, _vScroll.Width, ClientSize.Height - If(needH, _hScroll.Height, 0))
            _hScroll.SetBounds(0, ClientSize.Height - _hScroll.Height, ClientSize.Width - If(needV, _vScroll.Width, 0), _hScroll.Height)
        End Sub

        Private Shared Sub SetBar(ByVal bar As ScrollBar, ByVal needed As Boolean, ByVal total As Integer, ByVal view As Integer, ByVal small As Integer)
            If Not needed Then
                bar.Value = 0
                bar.Visible = False
                Return
            End If
            bar.Minimum = 0
            bar.Maximum = Math.Max(0, total - 1)
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = Math.Max(1, small)
            If bar.Value > Math.Max(0, total - view) Then bar.Value = Math.Max(0, total - view)
            bar.Visible = True
        End Sub

        Private Sub ScrollTo(ByVal bar As ScrollBar, ByVal value As Integer)
            If Not bar.Visible Then Return
            value = Math.Max(0, Math.Min(value, bar.Maximum - bar.LargeChange + 1))
            If bar.Value <> value Then bar.Value = value
        End Sub

        Private Sub Scrolled(ByVal sender As Object, ByVal e As EventArgs) Handles _vScroll.ValueChanged, _hScroll.ValueChanged
            PlaceEditor()
            Invalidate()
        End Sub

        ''' <summary>Scrolls so that the cursor cell is in view.</summary>
        Private Sub ShowCursorCell()
            Invalidate()
            If Not IsHandleCreated OrElse _row < 0 OrElse _col < 0 OrElse _row >= Rows.Count OrElse _col >= Cols.Count Then Return
            Dim area As Rectangle = CellArea()
            Dim rc As Rectangle = CellRect(_row, _col)
            If _row >= Rows.Fixed Then
                Dim fh As Integer = FixedHeight()
                If rc.Top < fh Then
                    ScrollTo(_vScroll, _vScroll.Value - (fh - rc.Top))
                ElseIf rc.Bottom > area.Bottom Then
                    ScrollTo(_vScroll, _vScroll.Value + (rc.Bottom - area.Bottom))
                End If
            End If
            If _col >= Cols.Fixed Then
                Dim fw As Integer = FixedWidth()
                If rc.Left < fw Then
                    ScrollTo(_hScroll, _hScroll.Value - (fw - rc.Left))
                ElseIf rc.Right > area.Right Then
                    ScrollTo(_hScroll, _hScroll.Value + Math.Min(rc.Right - area.Right, rc.Left - fw))
                End If
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            UpdateScrollBars()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutChanged()
        End Sub
#End Region

#Region "Drawing"
        Friend Sub InvalidateCell(ByVal row As Integer, ByVal col As Integer)
            If IsHandleCreated Then Invalidate()
        End Sub

        Friend Sub SetSelection(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            _selR1 = Math.Min(row1, row2) : _selR2 = Math.Max(row1, row2)
            _selC1 = Math.Min(col1, col2) : _selC2 = Math.Max(col1, col2)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = CellArea()
            g.Clear(BackColor)
            Dim fixedRows As Integer = Math.Min(Rows.Fixed, Rows.Count)
            Dim fixedCols As Integer = Math.Min(Cols.Fixed, Cols.Count)
            Dim fw As Integer = FixedWidth(), fh As Integer = FixedHeight()
            ' Visible scrollable rows and columns, then the four panes: the fixed corner, the fixed
            ' rows, the fixed columns and the cells, each clipped to its place.
            Dim visRows As New List(Of Integer), visCols As New List(Of Integer)
            Dim y As Integer = fh - _vScroll.Value
            Dim firstY As Integer = Integer.MinValue
            For r As Integer = fixedRows To Rows.Count - 1
                Dim h As Integer = RowHeight(r)
                If y + h > fh AndAlso y < area.Bottom AndAlso h > 0 Then
                    If firstY = Integer.MinValue Then firstY = y
                    visRows.Add(r)
                End If
                y += h
                If y >= area.Bottom Then Exit For
            Next
            Dim x As Integer = fw - _hScroll.Value
            Dim firstX As Integer = Integer.MinValue
            For c As Integer = fixedCols To Cols.Count - 1
                Dim w As Integer = ColWidth(c)
                If x + w > fw AndAlso x < area.Right AndAlso w > 0 Then
                    If firstX = Integer.MinValue Then firstX = x
                    visCols.Add(c)
                End If
                x += w
                If x >= area.Right Then Exit For
            Next
            Dim fRows As List(Of Integer) = Enumerable.Range(0, fixedRows).ToList()
            Dim fCols As List(Of Integer) = Enumerable.Range(0, fixedCols).ToList()
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(Rectangle.Intersect(area, New Rectangle(0, 0, fw, fh)))
            DrawCells(g, fRows, fCols, 0, 0, False)
            g.Restore(state) : state = g.Save()
            g.SetClip(Rectangle.Intersect(area, New Rectangle(fw, 0, area.Width, fh)))
            If visCols.Count > 0 Then DrawCells(g, fRows, visCols, firstX, 0, True)
            g.Restore(state) : state = g.Save()
            g.SetClip(Rectangle.Intersect(area, New Rectangle(0, fh, fw, area.Height)))
            If visRows.Count > 0 Then DrawCells(g, visRows, fCols, 0, firstY, True)
            g.Restore(state) : state = g.Save()
            g.SetClip(Rectangle.Intersect(area, New Rectangle(fw, fh, area.Width, area.Height)))
            If visRows.Count > 0 AndAlso visCols.Count > 0 Then DrawCells(g, visRows, visCols, firstX, firstY, True)
            g.Restore(state)
            If _vScroll.Visible AndAlso _hScroll.Visible Then
                g.FillRectangle(SystemBrushes.Control, area.Right, area.Bottom, ClientSize.Width - area.Right, ClientSize.Height - area.Bottom)
            End If
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' Draws the cells of the given rows and columns next to each other, starting at (x0, y0):
        ''' back colour (fixed cells grey, else the cell's style, the Normal style or white), text as
        ''' shown (GetDataDisplay), check boxes for Boolean columns, grid lines, merged cells of rows
        ''' that allow merging, and (if showCursor) the selection and the cursor cell. Columns of
        ''' width 0 and rows of height 0 are left out. Used for the screen and for images.
        ''' </summary>
        Friend Sub DrawCells(ByVal g As Graphics, ByVal rowList As IList(Of Integer), ByVal colList As IList(Of Integer), ByVal x0 As Integer, ByVal y0 As Integer, ByVal showCursor As Boolean)
            Dim linePen As New Pen(Color.FromArgb(208, 208, 208))
            Dim fixedPen As New Pen(SystemColors.ControlDark)
            Dim y As Integer = y0
            For Each r As Integer In rowList
                Dim h As Integer = RowHeight(r)
                If h <= 0 Then Continue For
                ' Only horizontal merging of equal neighbours in rows that allow it, under
                ' AllowMergingEnum.Free, is drawn here. C1FlexGrid also merges down columns whose
                ' AllowMerging is set, and it supports the other AllowMergingEnum modes.
                Dim merge As Boolean = _allowMerging = AllowMergingEnum.Free AndAlso Rows.List(r).AllowMerging
                Dim x As Integer = x0
                Dim i As Integer = 0
                While i < colList.Count
                    Dim c As Integer = colList(i)
                    Dim w As Integer = ColWidth(c)
                    Dim text As String = GetDataDisplay(r, c)
                    i += 1
                    If w <= 0 Then Continue While
                    ' Equal neighbours (not empty) of a merging row form one cell.
                    If merge AndAlso text <> "" Then
                        While i < colList.Count AndAlso (ColWidth(colList(i)) <= 0 OrElse GetDataDisplay(r, colList(i)) = text)
                            w += Math.Max(0, ColWidth(colList(i)))
                            i += 1
                        End While
                    End If
                    Dim rc As New Rectangle(x, y, w, h)
                    DrawCell(g, r, c, rc, text, showCursor, If(r < Rows.Fixed OrElse c < Cols.Fixed, fixedPen, linePen))
                    x += w
                End While
                y += h
            Next
            linePen.Dispose()
            fixedPen.Dispose()
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal text As String, ByVal showCursor As Boolean, ByVal pen As Pen)
            Dim isFixed As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            ' Fixed cells always get the system control colour below and ignore every style, while
            ' C1FlexGrid paints them with its Fixed style (Styles.Fixed).
            Dim own As CellStyle = GetCellStyle(r, c)
            Dim back As Color = SystemColors.Window
            If isFixed Then
                back = SystemColors.Control
            ElseIf own IsNot Nothing AndAlso Not own.BackColor.IsEmpty Then
                back = own.BackColor
            ElseIf Not Styles.Normal.BackColor.IsEmpty Then
                back = Styles.Normal.BackColor
            End If
            ' The text colour is always the system window text or highlight text, so a ForeColor
            ' set on a cell, row, column or the Normal style is ignored here, unlike C1FlexGrid,
            ' which draws text in the style's ForeColor.
            Dim fore As Color = SystemColors.WindowText
            Dim isCursor As Boolean = showCursor AndAlso Not isFixed AndAlso r = _row AndAlso c = _col
            Dim selected As Boolean = showCursor AndAlso Not isFixed AndAlso r >= _selR1 AndAlso r <= _selR2 AndAlso c >= _selC1 AndAlso c <= _selC2 _
                AndAlso (_selR1 <> _selR2 OrElse _selC1 <> _selC2) AndAlso Not isCursor
            If selected Then
                back = SystemColors.Highlight
                fore = SystemColors.HighlightText
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            g.DrawLine(pen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
            g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            Dim textRc As New Rectangle(rc.X + 2, rc.Y + 1, rc.Width - 5, rc.Height - 2)
            If Not isFixed AndAlso Cols.List(c).DataType Is GetType(Boolean) Then
                Dim box As Integer = Math.Min(13, Math.Min(rc.Width, rc.Height) - 2)
                If box > 0 Then
                    Dim checkedValue As Boolean = False
                    Dim v As Object = Me(r, c)
                    If TypeOf v Is Boolean Then checkedValue = CBool(v)
                    ControlPaint.DrawCheckBox(g, New Rectangle(rc.X + (rc.Width - box) \ 2, rc.Y + (rc.Height - box) \ 2, box, box), _
                                              If(checkedValue, ButtonState.Checked Or ButtonState.Flat, ButtonState.Normal Or ButtonState.Flat))
                End If
            ElseIf text <> "" AndAlso textRc.Width > 0 Then
                Using sf As New StringFormat()
                    Dim wrap As Boolean = Styles.Normal.WordWrap OrElse (own IsNot Nothing AndAlso own.WordWrap)
                    If Not wrap Then sf.FormatFlags = StringFormatFlags.NoWrap
                    sf.Trimming = StringTrimming.None
                    sf.LineAlignment = StringAlignment.Center
                    Select Case CellAlign(r, c, own)
                        Case TextAlignEnum.LeftCenter : sf.Alignment = StringAlignment.Near
                        Case TextAlignEnum.CenterCenter : sf.Alignment = StringAlignment.Center
                        Case TextAlignEnum.RightCenter : sf.Alignment = StringAlignment.Far
                        Case Else
                            Dim v As Object = Me(r, c)
                            sf.Alignment = If(Not isFixed AndAlso v IsNot Nothing AndAlso (IsNumber(v) OrElse TypeOf v Is Date), StringAlignment.Far, StringAlignment.Near)
                    End Select
                    Using b As New SolidBrush(fore)
                        g.DrawString(text, Font, b, textRc, sf)
                    End Using
                End Using
            End If
            If isCursor Then
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, rc.X + 1, rc.Y + 1, rc.Width - 3, rc.Height - 3)
                End Using
            End If
        End Sub

        ''' <summary>Alignment: the cell's style, else the row's, else the column's, else general.</summary>
        Private Function CellAlign(ByVal r As Integer, ByVal c As Integer, ByVal own As CellStyle) As TextAlignEnum
            If own IsNot Nothing AndAlso own.AlignSet Then Return own.TextAlign
            If Rows.List(r).AlignSet Then Return Rows.List(r).TextAlign
            If Cols.List(c).AlignSet Then Return Cols.List(c).TextAlign
            If Styles.Normal.AlignSet Then Return Styles.Normal.TextAlign
            Return TextAlignEnum.GeneralCenter
        End Function
#End Region

#Region "Mouse and keyboard"
        Private Function IsEditable(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= Rows.Fixed AndAlso c >= Cols.Fixed AndAlso r < Rows.Count AndAlso c < Cols.Count _
                AndAlso ColWidth(c) > 0 AndAlso RowHeight(r) > 0
        End Function

        Private Function IsCheckColumn(ByVal c As Integer) As Boolean
            Return c >= 0 AndAlso c < Cols.Count AndAlso Cols.List(c).DataType Is GetType(Boolean)
        End Function

        Private Sub ToggleCheck(ByVal r As Integer, ByVal c As Integer)
            Dim v As Object = Me(r, c)
            Me(r, c) = Not (TypeOf v Is Boolean AndAlso CBool(v))
        End Sub

        ''' <summary>The column whose right border (or row whose bottom border) is under the mouse in
        ''' the fixed area, when resizing is allowed; -1 if none.</summary>
        Private Function SizingTarget(ByVal p As Point, ByVal columns As Boolean) As Integer
            If columns Then
                If (_allowResizing And AllowResizingEnum.Columns) = 0 OrElse p.Y >= FixedHeight() Then Return -1
                For c As Integer = 0 To Cols.Count - 1
                    If ColWidth(c) <= 0 Then Continue For
                    Dim right As Integer = ColLeft(c) + ColWidth(c)
                    If Math.Abs(p.X - right) <= 3 AndAlso (c < Cols.Fixed OrElse right > FixedWidth()) Then Return c
                Next
            Else
                If (_allowResizing And AllowResizingEnum.Rows) = 0 OrElse p.X >= FixedWidth() Then Return -1
                For r As Integer = 0 To Rows.Count - 1
                    If RowHeight(r) <= 0 Then Continue For
                    Dim bottom As Integer = RowTop(r) + RowHeight(r)
                    If Math.Abs(p.Y - bottom) <= 3 AndAlso (r < Rows.Fixed OrElse bottom > FixedHeight()) Then Return r
                    If bottom > ClientSize.Height Then Exit For
                Next
            End If
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            CommitEdit()
            If Not Focused Then Focus()
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            _sizingCol = SizingTarget(e.Location, True)
            If _sizingCol >= 0 Then _sizingStart = e.X - ColWidth(_sizingCol) : Return
            _sizingRow = SizingTarget(e.Location, False)
            If _sizingRow >= 0 Then _sizingStart = e.Y - RowHeight(_sizingRow) : Return
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            ' A click on a fixed cell ends here and does nothing, whereas C1FlexGrid by default
            ' sorts the column when its header is clicked.
            If r < 0 OrElse c < 0 OrElse Not IsEditable(r, c) Then Return
            MoveCursor(r, c)
            If _row <> r OrElse _col <> c Then Return
            If IsCheckColumn(c) Then
                ToggleCheck(r, c)
            ElseIf Cols.List(c).ComboList <> "" Then
                StartEdit(Nothing)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _sizingCol >= 0 Then
                Cols.List(_sizingCol).Width = Math.Max(1, e.X - _sizingStart)
            ElseIf _sizingRow >= 0 Then
                Rows.List(_sizingRow).Height = Math.Max(1, e.Y - _sizingStart)
            ElseIf e.Button = MouseButtons.None Then
                If SizingTarget(e.Location, True) >= 0 Then
                    Cursor = Cursors.VSplit
                ElseIf SizingTarget(e.Location, False) >= 0 Then
                    Cursor = Cursors.HSplit
                Else
                    Cursor = Cursors.Default
                End If
            ElseIf e.Button = MouseButtons.Left Then
                Dim r, c As Integer
                HitTest(e.Location, r, c)
                If r >= Rows.Fixed AndAlso c >= Cols.Fixed Then SetSelection(_row, _col, r, c)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            _sizingCol = -1
            _sizingRow = -1
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If _sizingCol < 0 AndAlso IsEditable(_row, _col) AndAlso Not IsCheckColumn(_col) Then StartEdit(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ScrollTo(_vScroll, _vScroll.Value - Math.Sign(e.Delta) * 3 * DefaultRowHeight)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>The next visible, scrollable row or column from i in steps of d.</summary>
        Private Function NextIndex(ByVal i As Integer, ByVal d As Integer, ByVal columns As Boolean) As Integer
            Dim first As Integer = If(columns, Cols.Fixed, Rows.Fixed)
            Dim count As Integer = If(columns, Cols.Count, Rows.Count)
            Dim j As Integer = i
            Dim result As Integer = i
            Do
                j += d
                If j < first OrElse j >= count Then Exit Do
                If If(columns, ColWidth(j), RowHeight(j)) > 0 Then
                    result = j
                    If Math.Abs(j - i) >= Math.Abs(d) Then Exit Do
                End If
            Loop
            Return result
        End Function

        Private Function PageRows() As Integer
            Return Math.Max(1, (CellArea().Height - FixedHeight()) \ Math.Max(1, DefaultRowHeight) - 1)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim r As Integer = _row, c As Integer = _col
            Select Case e.KeyCode
                Case Keys.Up : r = NextIndex(_row, -1, False)
                Case Keys.Down, Keys.Enter : r = NextIndex(_row, 1, False)
                Case Keys.Left : c = NextIndex(_col, -1, True)
                Case Keys.Right : c = NextIndex(_col, 1, True)
                Case Keys.PageUp : r = NextIndex(_row, -PageRows(), False)
                Case Keys.PageDown : r = NextIndex(_row, PageRows(), False)
                Case Keys.Home : c = NextIndex(Cols.Fixed - 1, 1, True)
                Case Keys.End : c = NextIndex(Cols.Count, -1, True)
                Case Keys.F2
                    If IsEditable(_row, _col) AndAlso Not IsCheckColumn(_col) Then StartEdit(Nothing)
                    e.Handled = True
                    Return
                Case Else
                    Return
            End Select
            e.Handled = True
            ' From a fixed cell (after Select(0, 0, 0, 0)) the keys lead into the data cells.
            If r < Rows.Fixed Then r = NextIndex(Rows.Fixed - 1, 1, False)
            If c < Cols.Fixed Then c = NextIndex(Cols.Fixed - 1, 1, True)
            MoveCursor(r, c)
        End Sub

        ''' <summary>A typed character starts the editor on the cursor cell (space toggles a check box).</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Not IsEditable(_row, _col) Then Return
            If IsCheckColumn(_col) Then
                If e.KeyChar = " "c Then ToggleCheck(_row, _col) : e.Handled = True
                Return
            End If
            If AscW(e.KeyChar) < 32 AndAlso e.KeyChar <> ChrW(8) Then Return
            e.Handled = True
            StartEdit(e.KeyChar)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            If _innerFocusMove Then Return
            If _focusFromEditor Then _focusFromEditor = False : Return
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            If _innerFocusMove OrElse (_editor IsNot Nothing AndAlso _editor.Visible) Then Return
            MyBase.OnLostFocus(e)
        End Sub
#End Region

#Region "Editor"
        ''' <summary>
        ''' Opens the editor on the cursor cell: a drop-down list for columns with a ComboList, else a
        ''' text box. A first character (typed on the grid) replaces the text and goes through
        ''' KeyPressEdit like every later one.
        ''' </summary>
        Private Sub StartEdit(ByVal firstChar As Char?)
            ' The editor opens without raising BeforeEdit or StartEdit, unlike C1FlexGrid, which
            ' raises both before editing and lets a BeforeEdit handler cancel the edit.
            If _editor IsNot Nothing OrElse Not IsEditable(_row, _col) Then Return
            ShowCursorCell()
            _editRow = _row
            _editCol = _col
            Dim v As Object = Me(_row, _col)
            _editStart = If(v Is Nothing OrElse TypeOf v Is DBNull, "", CStr(v))
            Dim items As String = Cols.List(_col).ComboList
            If items <> "" Then
                If _comboEditor Is Nothing Then
                    _comboEditor = New ComboBox()
                    _comboEditor.DropDownStyle = ComboBoxStyle.DropDownList
                    _comboEditor.Visible = False
                    Controls.Add(_comboEditor)
                End If
                _comboEditor.Items.Clear()
                ' Every part of the list between bars becomes one fixed drop-down item. In
                ' C1FlexGrid a ComboList that starts with a bar makes the list editable rather
                ' than adding an empty first item, so that form yields an empty item and no typing
                ' here.
                _comboEditor.Items.AddRange(items.Split("|"c))
                _comboEditor.SelectedIndex = _comboEditor.Items.IndexOf(_editStart)
                _comboEditor.Font = Font
                _editor = _comboEditor
            Else
                If _textEditor Is Nothing Then
                    _textEditor = New TextBox()
                    _textEditor.BorderStyle = BorderStyle.None
                    _textEditor.Visible = False
                    Controls.Add(_textEditor)
                End If
                _textEditor.Font = Font
                _textEditor.Text = _editStart
                _editor = _textEditor
            End If
            PlaceEditor()
            _innerFocusMove = True
            Try
                _editor.Visible = True
                _editor.BringToFront()
                _editor.Focus()
            Finally
                _innerFocusMove = False
            End Try
            If _editor Is _comboEditor Then
                _comboEditor.DroppedDown = True
            ElseIf firstChar.HasValue Then
                _textEditor.Text = ""
                Dim ch As Char = EditKey(firstChar.Value)
                If ch <> ChrW(0) AndAlso ch <> ChrW(8) Then _textEditor.Text = ch
                _textEditor.SelectionStart = _textEditor.TextLength
            Else
                _textEditor.SelectAll()
            End If
        End Sub

        Private Sub PlaceEditor()
            If _editor Is Nothing Then Return
            Dim rc As Rectangle = CellRect(_editRow, _editCol)
            If _editor Is _textEditor Then
                Dim h As Integer = _textEditor.PreferredHeight
                _editor.SetBounds(rc.X + 2, rc.Y + Math.Max(0, (rc.Height - h) \ 2), Math.Max(10, rc.Width - 4), Math.Min(h, rc.Height))
            Else
                _editor.SetBounds(rc.X, rc.Y, Math.Max(40, rc.Width), rc.Height)
            End If
        End Sub

        ''' <summary>Raises KeyPressEdit for a key typed in the editor; Chr(0) means "dropped".</summary>
        Private Function EditKey(ByVal ch As Char) As Char
            Dim args As New KeyPressEditEventArgs(_editRow, _editCol, ch)
            OnKeyPressEdit(args)
            If args.Handled Then Return ChrW(0)
            Return args.KeyChar
        End Function

        Private Sub TextEditor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _textEditor.KeyPress
            If _editor Is Nothing OrElse e.KeyChar = ChrW(13) OrElse e.KeyChar = ChrW(27) OrElse e.KeyChar = ChrW(9) Then
                e.Handled = True
                Return
            End If
            Dim ch As Char = EditKey(e.KeyChar)
            If ch = ChrW(0) Then
                e.Handled = True
            ElseIf ch <> e.KeyChar Then
                e.Handled = True
                _textEditor.SelectedText = ch
            End If
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _textEditor.KeyDown, _comboEditor.KeyDown
            Select Case e.KeyCode
                Case Keys.Escape
                    CancelEdit()
                Case Keys.Enter
                    CommitEdit()
                Case Keys.Tab
                    CommitEdit()
                    MoveCursor(_row, NextIndex(_col, If(e.Shift, -1, 1), True))
                Case Keys.Up, Keys.Down
                    If sender Is _comboEditor Then Return
                    CommitEdit()
                    MoveCursor(NextIndex(_row, If(e.KeyCode = Keys.Up, -1, 1), False), _col)
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub Editor_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles _textEditor.PreviewKeyDown, _comboEditor.PreviewKeyDown
            If e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then e.IsInputKey = True
        End Sub

        Private Sub ComboEditor_Chosen(ByVal sender As Object, ByVal e As EventArgs) Handles _comboEditor.SelectionChangeCommitted
            If _editor Is _comboEditor AndAlso Not _comboEditor.DroppedDown Then CommitEdit()
        End Sub

        Private Sub ComboEditor_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles _comboEditor.DropDownClosed
            If _editor Is _comboEditor Then BeginInvoke(New MethodInvoker(AddressOf CommitEdit))
        End Sub

        Private Sub Editor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _textEditor.LostFocus, _comboEditor.LostFocus
            If _innerFocusMove OrElse _editor Is Nothing OrElse sender IsNot _editor Then Return
            If _editor Is _comboEditor AndAlso _comboEditor.DroppedDown Then Return
            ' Focus left the editor for the grid or another control: commit now, and once the focus
            ' has settled tell the callers that the grid lost it, unless it went to the grid.
            _focusFromEditor = True
            CommitEdit()
            BeginInvoke(New MethodInvoker(AddressOf EditorFocusSettled))
        End Sub

        Private Sub EditorFocusSettled()
            If Not _focusFromEditor Then Return
            _focusFromEditor = False
            If Not ContainsFocus Then MyBase.OnLostFocus(EventArgs.Empty)
        End Sub

        ''' <summary>Closes the editor and writes its text into the cell if it changed (raising
        ''' CellChanged through the write).</summary>
        Friend Sub CommitEdit()
            If _editor Is Nothing Then Return
            Dim text As String
            If _editor Is _comboEditor Then
                text = If(_comboEditor.SelectedItem Is Nothing, _editStart, CStr(_comboEditor.SelectedItem))
            Else
                text = _textEditor.Text
            End If
            Dim r As Integer = _editRow, c As Integer = _editCol
            CloseEditor()
            ' The cell is written without raising ValidateEdit or AfterEdit. C1FlexGrid raises
            ' both when an edit ends, and a ValidateEdit handler can reject the value there.
            If text <> _editStart AndAlso r < Rows.Count AndAlso c < Cols.Count Then Me(r, c) = text
        End Sub

        Friend Sub CancelEdit()
            If _editor Is Nothing Then Return
            CloseEditor()
        End Sub

        Private Sub CloseEditor()
            Dim ed As Control = _editor
            _editor = Nothing
            Dim hadFocus As Boolean = ed.ContainsFocus
            _innerFocusMove = True
            Try
                If hadFocus Then Focus()
                ed.Visible = False
            Finally
                _innerFocusMove = False
            End Try
            Invalidate()
        End Sub
#End Region

    End Class

End Namespace
