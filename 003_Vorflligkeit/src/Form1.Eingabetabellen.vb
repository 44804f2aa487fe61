' Checks and tidies keyboard input in four C1FlexGrid input tables (fgzins, fgstilg, fggebühr,
' fgrate), each handled by the same set of event handlers. KeyPressEdit filters each typed key by
' column and passes accepted keys to zahl, which keeps the shared field inhalt in step with what
' was typed into the current cell. The comma check relies on that buffer, so LeaveCell and
' LostFocus clear it. CellChanged parses column 1 as a date against zulässig, rewrites it or
' clears it and marks it red, and reports the result in TTs. LostFocus re-sorts the grid by column
' 1 and shows or hides an icon on that grid's tab page.
Imports C1.C1Excel
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Deklaration"

#End Region

#Region "Zinssatz"
    ''' <summary>
    ''' Delete empties the value cells of the current row rather than removing the row, so the grid
    ''' keeps its row count.
    ''' </summary>
    Public Sub fgzins_Keydown(sender As Object, e As KeyEventArgs) Handles fgzins.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' fgzins has two input columns, so only columns 1 and 2 are blanked.
            For i = 1 To 2
                fgzins(fgzins.Row, i) = ""
            Next
            ' The style is reset from column 1 to the last column, which also removes a red mark
            ' left by a rejected date.
            Dim r As C1.Win.C1FlexGrid.CellRange = fgzins.GetCellRange(fgzins.Row, 1, fgzins.Row, fgzins.Cols.Count - 1)
            r.Style = fgzins.Styles("white")
            ' Re-sorts the grid by column 1, the date column, the same way as on focus loss.
            sortiergrid(fgzins, 1)
        End If
    End Sub
    ''' <summary>
    ''' Refuses keys by column before they reach the cell editor; accepted keys also mark the data
    ''' as changed and are recorded in inhalt.
    ''' </summary>
    Public Sub fgzins_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgzins.KeyPressEdit
        Try
            Dim ax As Integer
            If e.Col = 1 Then
                ' Column 1 takes only digits, '.', DEL (127) and backspace (8), which is enough to
                ' type a dotted date for the CellChanged check.
                If (e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                        And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If
            ElseIf e.Col = 2 Then
                ' Column 2 takes digits and one decimal comma; a refused key here only sets
                ' Handled and leaves KeyChar as it is.
                If (e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                    And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                ElseIf e.KeyChar.ToString = "," Then
                    ' The comma test looks at inhalt, the keys typed since the cell was entered,
                    ' not at the cell text. A comma is refused as the first key: with inhalt "" it
                    ' is rejected, with inhalt "12" it is accepted and inhalt becomes "12,".
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = ""
                        Exit Sub
                    End If
                    ' Scans the buffer for an earlier comma, so "12," followed by another "," is
                    ' refused and only one decimal separator can be typed.
                    For ax = 0 To Len(inhalt) - 1
                        If inhalt.Substring(ax, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = ""
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' A refused key changes nothing. Keystrokes while öffnenstart is set neither call
            ' ausblenden nor mark the data as changed.
            If e.Handled Then Exit Sub
            If Not öffnenstart Then
                ausblenden()
                datenänderung = True
            End If
            ' Passes the field inhalt ByRef, so zahl updates the shared buffer that the next comma
            ' check reads.
            zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            ' Any exception in the filter is shown in a message box, and the key is not recorded.
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub fgzins_cellleave(sender As Object, e As EventArgs) Handles fgzins.LeaveCell
        ' Clears the buffer so the comma rule starts fresh in the next cell.
        inhalt = ""
    End Sub
    Private Sub fgzins_lostfocus(sender As Object, e As EventArgs) Handles fgzins.LostFocus
        ' Gives key handling back to the form, undoing what GotFocus turned off.
        KeyPreview = True
        inhalt = ""
        ' Sorting happens before the check below, so row 1 holds the first row in sort order.
        sortiergrid(fgzins, 1)
        ' A value in row 1, column 1 means the table has at least one entry, and tab page 2 gets
        ' image 0; otherwise ImageIndex -1 shows no image.
        If fgzins.Item(1, 1) <> "" Then
            TabC.TabPages(2).ImageIndex = 0
        Else
            TabC.TabPages(2).ImageIndex = -1
        End If
    End Sub
    Private Sub fgzins_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgzins.CellChanged
        ' Changes are only checked while EditorAn is True; with it False, cell values are kept as
        ' they are.
        If EditorAn = False Then Exit Sub
        ' The changed cell is checked, wherever the cursor is; row 0 holds the headers.
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgzins.Item(e.Row, e.Col)) > 0 Then
                    ' The text must match a format in zulässig exactly under the current culture;
                    ' CStr then writes the parsed date back in the current short date form.
                    Prüfdatum = Date.ParseExact(fgzins.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture(), DateTimeStyles.None)
                    fgzins.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim r As C1.Win.C1FlexGrid.CellRange = fgzins.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    r.Style = fgzins.Styles("white")
                End If
            Catch
                fgzins.Item(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim r As C1.Win.C1FlexGrid.CellRange = fgzins.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                r.Style = fgzins.Styles("red")
            End Try
        End If
    End Sub
    Private Sub fgzins_gotfocus(sender As Object, e As EventArgs) Handles fgzins.GotFocus
        ' While the grid has focus, keys go straight to it instead of passing through the form
        ' first.
        KeyPreview = False
    End Sub
#End Region

#Region "Stilgungen"
    ''' <summary>
    ''' Clears the four value columns and sets column 5 back to False, resetting the row's Boolean
    ''' cell as well.
    ''' </summary>
    Public Sub fgstilg_Keydown(sender As Object, e As KeyEventArgs) Handles fgstilg.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 4
                fgstilg(fgstilg.Row, i) = ""
            Next
            fgstilg(fgstilg.Row, 5) = False
            ' Resets the style across the whole row, including a red date cell.
            Dim r As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(fgstilg.Row, 1, fgstilg.Row, fgstilg.Cols.Count - 1)
            r.Style = fgstilg.Styles("white")
            ' Re-sorts the grid by column 1 after the row has been blanked.
            sortiergrid(fgstilg, 1)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same column 1 and column 2 filters as fgzins; column 4 takes a whole number and
    ''' depends on the value in column 3.
    ''' </summary>
    Public Sub fgstilg_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgstilg.KeyPressEdit
        Try
            Dim ax As Integer
            ' Column 1 accepts digits, '.', DEL (127) and backspace (8) only.
            If e.Col = 1 Then
                If (e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                        And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If
            ElseIf e.Col = 2 Then
                ' Column 2 accepts digits and at most one comma, which may not be the first typed
                ' key.
                If (e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                    And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                ElseIf e.KeyChar.ToString = "," Then
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = ""
                        Exit Sub
                    End If
                    For ax = 0 To Len(inhalt) - 1
                        If inhalt.Substring(ax, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = ""
                            Exit Sub
                        End If
                    Next
                End If
            ElseIf e.Col = 4 Then
                ' When column 3 reads "Einmalig", column 4 refuses every key, because CellChanged
                ' fixes it at "1"; otherwise it takes digits only, with no separator.
                If fgstilg.Item(e.Row, 3) = "Einmalig" Then
                    e.Handled = True
                    e.KeyChar = ""
                ElseIf (e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                        And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If
            End If
            ' Refused keys neither mark the data as changed nor reach the buffer.
            If e.Handled Then Exit Sub
            If Not öffnenstart Then
                ausblenden()
                datenänderung = True
            End If
            ' Records the accepted key in the shared inhalt buffer.
            zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub fgstilg_cellleave(sender As Object, e As EventArgs) Handles fgstilg.LeaveCell
        inhalt = ""
    End Sub
    ''' <summary>
    ''' Validates column 1 as a date and keeps column 4 consistent with the choice in column 3.
    ''' </summary>
    Private Sub fgstilg_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgstilg.CellChanged
        If EditorAn Then
            If e.Col = 1 And e.Row > 0 Then
                Try
                    If Len(fgstilg.Item(e.Row, e.Col)) > 0 Then
                        ' Same exact parse against zulässig as for fgzins; CStr writes the parsed
                        ' date back.
                        Prüfdatum = Date.ParseExact(fgstilg.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture(), DateTimeStyles.None)
                        fgstilg.Item(e.Row, e.Col) = CStr(Prüfdatum)
                        TTs.Text = ""
                        TTs.BackColor = Color.Empty
                        Dim r As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                        r.Style = fgstilg.Styles("white")
                    End If
                Catch
                    ' A failed parse clears the cell, shows the error text in TTs and styles the
                    ' cell red.
                    fgstilg.Item(e.Row, e.Col) = ""
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das eingegebene Datum war fehlerhaft"
                    Dim r As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    r.Style = fgstilg.Styles("red")
                End Try
            ElseIf e.Col = 3 Then
                ' Choosing "Einmalig" forces column 4 to "1". Switching to another value clears
                ' column 4 only if it still holds "1", so "12" stays but a forced "1" becomes "".
                If fgstilg.Item(e.Row, 3) = "Einmalig" Then
                    fgstilg.Item(e.Row, 4) = "1"
                ElseIf fgstilg.Item(e.Row, 4) = "1" Then
                    fgstilg.Item(e.Row, 4) = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores form key handling, clears the buffer and re-sorts before setting the tab icon.
    ''' </summary>
    Private Sub fgstilg_lostfocus(sender As Object, e As EventArgs) Handles fgstilg.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fgstilg, 1)
        ' An entry in row 1, column 1 sets image 0 on tab page 1; an empty first row removes the
        ' image.
        If fgstilg.Item(1, 1) <> "" Then
            TabC.TabPages(1).ImageIndex = 0
        Else
            TabC.TabPages(1).ImageIndex = -1
        End If
    End Sub
    Private Sub fgstilg_gotfocus(sender As Object, e As EventArgs) Handles fgstilg.GotFocus
        KeyPreview = False
    End Sub
#End Region

#Region "Gebühren"
    ''' <summary>
    ''' Clears columns 1 to 4 of the current row, resets column 5 to False and restyles the whole
    ''' row white.
    ''' </summary>
    Public Sub fggebühr_Keydown(sender As Object, e As KeyEventArgs) Handles fggebühr.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 4
                fggebühr(fggebühr.Row, i) = ""
            Next
            fggebühr(fggebühr.Row, 5) = False
            Dim r As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(fggebühr.Row, 1, fggebühr.Row, fggebühr.Cols.Count - 1)
            r.Style = fggebühr.Styles("white")
            ' Re-sorts the cleared grid by column 1.
            sortiergrid(fggebühr, 1)
        End If
    End Sub
    ''' <summary>
    ''' Column 1 is filtered as a dotted date; here the comma column is column 3, and column 2 has
    ''' no filter.
    ''' </summary>
    Public Sub fggebühr_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fggebühr.KeyPressEdit
        Try
            Dim ax As Integer
            If e.Col = 1 Then
                If (e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                        And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If
            ElseIf e.Col = 3 Then
                ' Column 3 takes digits and a single comma that cannot come first.
                If (e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                    And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                ElseIf e.KeyChar.ToString = "," Then
                    ' Checks the typed buffer, not the cell text, so a leading comma is refused
                    ' and a second comma is refused.
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = ""
                        Exit Sub
                    End If
                    For ax = 0 To Len(inhalt) - 1
                        If inhalt.Substring(ax, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = ""
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' Refused keys stop here and do not mark the data as changed.
            If e.Handled Then Exit Sub
            If Not öffnenstart Then
                ausblenden()
                datenänderung = True
            End If

            ' Adds the accepted key to inhalt, or removes the last character on backspace.
            zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub fggebühr_cellleave(sender As Object, e As EventArgs) Handles fggebühr.LeaveCell
        inhalt = ""
    End Sub
    Private Sub fggebühr_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fggebühr.CellChanged
        ' Only checks column 1 while EditorAn is True; the other columns are not checked here.
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fggebühr.Item(e.Row, e.Col)) > 0 Then
                    Prüfdatum = Date.ParseExact(fggebühr.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture(), DateTimeStyles.None)
                    fggebühr.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim r As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    r.Style = fggebühr.Styles("white")
                End If
            Catch
                ' An unparsable date is cleared and marked red, with the message shown in TTs.
                fggebühr.Item(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim r As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                r.Style = fggebühr.Styles("red")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Tab page 3 shows image 0 while row 1, column 1 of the sorted grid is filled.
    ''' </summary>
    Private Sub fggebühr_lostfocus(sender As Object, e As EventArgs) Handles fggebühr.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fggebühr, 1)
        If fggebühr.Item(1, 1) <> "" Then
            TabC.TabPages(3).ImageIndex = 0
        Else
            TabC.TabPages(3).ImageIndex = -1
        End If
    End Sub
    Private Sub fggebühr_gotfocus(sender As Object, e As EventArgs) Handles fggebühr.GotFocus
        ' Stops the form from seeing keys first while this grid has focus.
        KeyPreview = False
    End Sub
#End Region

#Region "Ratenänderung"
    ''' <summary>
    ''' The rate table has three value columns; column 4 is reset to False.
    ''' </summary>
    Public Sub fgrate_Keydown(sender As Object, e As KeyEventArgs) Handles fgrate.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 3
                fgrate(fgrate.Row, i) = ""
            Next
            fgrate(fgrate.Row, 4) = False
            Dim r As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(fgrate.Row, 1, fgrate.Row, fgrate.Cols.Count - 1)
            r.Style = fgrate.Styles("white")
            ' Re-sorts by column 1 after the row is blanked and restyled.
            sortiergrid(fgrate, 1)
        End If
    End Sub
    ''' <summary>
    ''' Applies the same column 1 and column 2 rules as fgzins.
    ''' </summary>
    Public Sub fgrate_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgrate.KeyPressEdit
        Try
            Dim ax As Integer
            If e.Col = 1 Then
                If (e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                        And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If
            ElseIf e.Col = 2 Then
                If (e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" _
                    And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8)) Then
                    e.Handled = True
                ElseIf e.KeyChar.ToString = "," Then
                    ' An empty buffer means nothing has been typed in this cell yet, so a comma
                    ' would be the first key and is refused.
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = ""
                        Exit Sub
                    End If
                    For ax = 0 To Len(inhalt) - 1
                        If inhalt.Substring(ax, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = ""
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' Refused keys end here without marking the data as changed.
            If e.Handled Then Exit Sub
            If Not öffnenstart Then
                ausblenden()
                datenänderung = True
            End If
            zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the buffer in step with the keys typed into the current cell. Only backspace (8)
    ''' removes the last character, and only if the buffer is not empty. Every other key, DEL (127)
    ''' included, is appended: "12," then backspace gives "12", and DEL gives "12," plus Chr(127).
    ''' </summary>
    Private Sub zahl(ByRef inhalt As String, e As String)
        If Asc(e) = 8 Then
            If Len(inhalt) > 0 Then
                inhalt = inhalt.Substring(0, Len(inhalt) - 1)
            End If
        Else
            inhalt = inhalt & e
        End If
    End Sub
    Private Sub fgrate_cellleave(sender As Object, e As EventArgs) Handles fgrate.LeaveCell
        ' Empties the buffer when the cursor leaves a cell, so the next cell's comma check starts
        ' from nothing.
        inhalt = ""
    End Sub
#End Region

End Class
