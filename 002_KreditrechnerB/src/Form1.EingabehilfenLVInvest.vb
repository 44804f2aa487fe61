' Filters keystrokes and checks values in four editable grids on the form: a date in column 1, a
' decimal in column 2 and, in two of the grids, a count in column 4 that depends on the interval
' in column 3. The KeyPressEdit handlers refuse unwanted characters, flag the data as changed and
' pass each key to zahl together with the shared field inhalt, which the LeaveCell and LostFocus
' handlers empty again. The CellChanged handlers run only while EditorAn is True; they parse
' column 1 as a date and colour both the cell and the status label TTs. Key preview is switched
' off while a grid has focus and back on when it loses focus, at which point the grid is also
' resorted and its tab icon updated.
Imports System
Imports Microsoft
Imports System.Globalization
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 1 accepts digits, dots, the DEL character (127) and Backspace; column 2 accepts
    ''' digits, a comma, DEL and Backspace; other columns are not filtered here. A refused key is
    ''' marked Handled and replaced by Chr(0), so the grid editor inserts nothing.
    ''' </summary>
    Public Sub fgAusz_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgAusz.KeyPressEdit
        Try
            Dim aktuell As Integer

            If e.Col = 1 Then
                If e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    ElseIf e.KeyChar = "," Then
                        ' A comma is refused as the first character or when inhalt already holds
                        ' one, so column 2 keeps at most one decimal comma. With inhalt "12" the
                        ' comma passes; with "" or "12,5" it is refused and the handler returns
                        ' before the change flag is set and before zahl is called.
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    ' The scan stops at the first comma it finds; an inhalt without a comma lets
                    ' the key fall through to the code below.
                    For aktuell = 0 To Len(inhalt) - 1
                        If inhalt.Substring(aktuell, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ' Every key that gets this far flags the data as changed, including keys refused above
            ' in columns 1 and 2; only the comma checks leave early. While öffnenstart is True,
            ' nothing is flagged.
            If öffnenstart = False Then
                ausblenden()
                datenänderung = True
            End If
            ' zahl also receives keys that were refused above, which by then have become Chr(0).
            ' inhalt is one field shared by all four grids, so it has to be emptied whenever
            ' editing moves to another cell.
            zahl(inhalt, e.KeyChar)
        Catch
            ' An exception here only writes fehlertext into TTs; the key keeps whatever Handled
            ' and KeyChar values it had reached.
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub fgAusz_cellleave(sender As Object, e As EventArgs) Handles fgAusz.LeaveCell
        ' Emptying inhalt on every cell change stops the comma check from seeing text typed into
        ' the previous cell.
        inhalt = ""

    End Sub

    Private Sub fgAusz_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAusz.CellChanged
        If EditorAn = False Then Exit Sub
        ' Row 0 is skipped, and an empty cell is neither parsed nor restyled.
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgAusz(e.Row, e.Col)) > 0 Then


                    ' ParseExact requires the text to match zulässig exactly under the current
                    ' culture. The parsed date is then written back through CStr, which formats it
                    ' in the current culture, so every accepted entry ends up in the same form.
                    ' Text that does not match throws and is handled in the Catch block.
                    Prüfdatum = DateTime.ParseExact(fgAusz(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fgAusz(e.Row, e.Col) = CStr(Prüfdatum)

                    ' A valid date clears any earlier error text and colour in TTs and resets the
                    ' cell to the white style.
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim rg = fgAusz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    rg.Style = fgAusz.Styles("white")
                End If
            Catch
                ' On a bad date the cell is emptied instead of keeping the wrong text, TTs turns
                ' salmon and shows an error message, and the cell gets the red style. Because an
                ' empty cell is never restyled, the red style remains until a later valid date
                ' replaces it.
                fgAusz(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim rg = fgAusz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                rg.Style = fgAusz.Styles("red")

            End Try

        End If
    End Sub

    Private Sub fgAusz_lostfocus(sender As Object, e As EventArgs) Handles fgAusz.LostFocus
        ' Losing focus hands key preview back to the form, empties inhalt and calls sortiergrid on
        ' column 1 before the icon check below.
        Me.KeyPreview = True
        inhalt = ""

        sortiergrid(fgAusz, 1)


        ' After sorting, the text in row 1, column 1 decides the icon: any text shows image 0 on
        ' tab page 5 of TabC, and an empty cell removes the image (-1).
        If fgAusz(1, 1) <> "" Then
            TabC.TabPages(5).ImageIndex = 0
        Else
            TabC.TabPages(5).ImageIndex = -1
        End If
    End Sub
    Private Sub fgAusz_gotfocus(sender As Object, e As EventArgs) Handles fgAusz.GotFocus
        ' While the grid has focus the form stops previewing keys, so form-level key handling does
        ' not act on keys meant for the grid editor.
        Me.KeyPreview = False
    End Sub
    Public Sub fgLVSzKeydown(sender As Object, e As KeyEventArgs) Handles fgLVSz.KeyDown
        ' Delete clears columns 1 to 4 of the current row but leaves the row in place. The whole
        ' row, up to the last column, is reset to the white style, which also removes a red date
        ' mark, and the grid is then resorted.
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 4

                fgLVSz(fgLVSz.Row, i) = ""
            Next
            Dim rg = fgLVSz.GetCellRange(fgLVSz.Row, 1, fgLVSz.Row, fgLVSz.Cols.Count - 1)
            rg.Style = fgLVSz.Styles("white")
            sortiergrid(fgLVSz, 1)
        End If

    End Sub

    ''' <summary>
    ''' Columns 1 and 2 follow the same key rules as fgAusz_KeyPressEdit; column 4 adds its own rule
    ''' below.
    ''' </summary>
    Public Sub fgLVSzKeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgLVSz.KeyPressEdit
        Try
            Dim aktuell As Integer


            If e.Col = 1 Then
                If e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    ElseIf e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    For aktuell = 0 To Len(inhalt) - 1
                        If inhalt.Substring(aktuell, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    Next
                End If
            ElseIf e.Col = 4 Then
                ' Column 4 accepts digits, DEL and Backspace only. While column 3 reads "Einmalig"
                ' it accepts no key at all, so the 1 that fgLVSzcellchanged writes there cannot be
                ' changed.
                If fgLVSz(e.Row, 3) = "Einmalig" Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                Else
                    If e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    End If
                End If
            End If
            If öffnenstart = False Then
                ausblenden()
                datenänderung = True
            End If
            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub fgLVSzcellleave(sender As Object, e As EventArgs) Handles fgLVSz.LeaveCell
        inhalt = ""
    End Sub
    Private Sub fgLVSzcellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLVSz.CellChanged
        ' The date check is the same as in fgAusz_cellchanged, nested here instead of leaving
        ' early.
        If EditorAn = True Then
            If e.Col = 1 And e.Row > 0 Then
                Try
                    If Len(fgLVSz(e.Row, e.Col)) > 0 Then

                        Prüfdatum = DateTime.ParseExact(fgLVSz(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                        fgLVSz(e.Row, e.Col) = CStr(Prüfdatum)

                        TTs.Text = ""
                        TTs.BackColor = Color.Empty
                        Dim rg = fgLVSz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                        rg.Style = fgLVSz.Styles("white")
                    End If
                Catch
                    fgLVSz(e.Row, e.Col) = ""
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das eingegebene Datum war fehlerhaft"
                    Dim rg = fgLVSz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    rg.Style = fgLVSz.Styles("red")

                End Try
            ElseIf e.Col = 3 Then
                ' Choosing "Einmalig" in column 3 sets column 4 to 1. Choosing any other value
                ' clears column 4 only if it still holds 1: a row with column 4 at 12 keeps 12,
                ' while a row switched away from "Einmalig" is left with an empty column 4 ready
                ' for a new count.
                If fgLVSz(e.Row, 3) = "Einmalig" Then
                    fgLVSz(e.Row, 4) = "1"
                ElseIf fgLVSz(e.Row, 4) = "1" Then
                    fgLVSz(e.Row, 4) = ""
                End If
            End If
        End If
    End Sub
    Private Sub fgLVSzlostfocus(sender As Object, e As EventArgs) Handles fgLVSz.LostFocus
        ' Works like fgAusz_lostfocus, except that the icon goes on tab page 1 of TabD.
        Me.KeyPreview = True
        inhalt = ""
        sortiergrid(fgLVSz, 1)


        If fgLVSz(1, 1) <> "" Then
            TabD.TabPages(1).ImageIndex = 0
        Else
            TabD.TabPages(1).ImageIndex = -1
        End If
    End Sub
    Private Sub fgLVSzgotfocus(sender As Object, e As EventArgs) Handles fgLVSz.GotFocus
        Me.KeyPreview = False
    End Sub
    Public Sub fgInvZKeydown(sender As Object, e As KeyEventArgs) Handles fgInvZ.KeyDown
        ' Delete handling is the same as in fgLVSzKeydown, applied to fgInvZ.
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 4

                fgInvZ(fgInvZ.Row, i) = ""
            Next
            Dim rg = fgInvZ.GetCellRange(fgInvZ.Row, 1, fgInvZ.Row, fgInvZ.Cols.Count - 1)
            rg.Style = fgInvZ.Styles("white")
            sortiergrid(fgInvZ, 1)
        End If

    End Sub

    ''' <summary>
    ''' The key rules match fgLVSzKeyPressEdit, including the lock on column 4 while column 3 reads
    ''' "Einmalig".
    ''' </summary>
    Public Sub fgInvZKeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgInvZ.KeyPressEdit
        Try
            Dim aktuell As Integer


            If e.Col = 1 Then
                If e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    ElseIf e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    For aktuell = 0 To Len(inhalt) - 1
                        If inhalt.Substring(aktuell, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    Next
                End If
            ElseIf e.Col = 4 Then
                If fgInvZ(e.Row, 3) = "Einmalig" Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                Else
                    If e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    End If
                End If
            End If
            If öffnenstart = False Then
                ausblenden()
                datenänderung = True
            End If

            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub fgInvZcellleave(sender As Object, e As EventArgs) Handles fgInvZ.LeaveCell
        ' Emptying inhalt here keeps the comma check in fgInvZKeyPressEdit limited to the current
        ' cell.
        inhalt = ""
    End Sub
    Private Sub fgInvZcellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgInvZ.CellChanged
        ' Date parsing and the "Einmalig" handling of column 4 are the same as in
        ' fgLVSzcellchanged.
        If EditorAn = True Then
            If e.Col = 1 And e.Row > 0 Then
                Try
                    If Len(fgInvZ(e.Row, e.Col)) > 0 Then

                        Prüfdatum = DateTime.ParseExact(fgInvZ(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                        fgInvZ(e.Row, e.Col) = CStr(Prüfdatum)

                        TTs.Text = ""
                        TTs.BackColor = Color.Empty
                        Dim rg = fgInvZ.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                        rg.Style = fgInvZ.Styles("white")
                    End If
                Catch
                    fgInvZ(e.Row, e.Col) = ""
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das eingegebene Datum war fehlerhaft"
                    Dim rg = fgInvZ.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    rg.Style = fgInvZ.Styles("red")

                End Try
            ElseIf e.Col = 3 Then
                If fgInvZ(e.Row, 3) = "Einmalig" Then
                    fgInvZ(e.Row, 4) = "1"
                ElseIf fgInvZ(e.Row, 4) = "1" Then
                    fgInvZ(e.Row, 4) = ""
                End If
            End If
        End If
    End Sub
    Private Sub fgInvZlostfocus(sender As Object, e As EventArgs) Handles fgInvZ.LostFocus
        ' Works like the other LostFocus handlers; the icon goes on tab page 1 of TabInvest.
        Me.KeyPreview = True
        inhalt = ""
        sortiergrid(fgInvZ, 1)


        If fgInvZ(1, 1) <> "" Then
            TabInvest.TabPages(1).ImageIndex = 0
        Else
            TabInvest.TabPages(1).ImageIndex = -1
        End If
    End Sub

    Private Sub fgInvZgotfocus(sender As Object, e As EventArgs) Handles fgInvZ.GotFocus
        Me.KeyPreview = False
    End Sub
    Public Sub fgInvEKeydown(sender As Object, e As KeyEventArgs) Handles fgInvE.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Only columns 1 and 2 are cleared here, but the white style is still reset across
            ' every column of the row.
            For i = 1 To 2

                fgInvE(fgInvE.Row, i) = ""
            Next
            Dim rg = fgInvE.GetCellRange(fgInvE.Row, 1, fgInvE.Row, fgInvE.Cols.Count - 1)
            rg.Style = fgInvE.Styles("white")
            sortiergrid(fgInvE, 1)
        End If

    End Sub

    ''' <summary>
    ''' Only the date column and the decimal column are filtered; there is no column 4 rule in this
    ''' grid.
    ''' </summary>
    Public Sub fgInvEKeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgInvE.KeyPressEdit
        Try
            Dim aktuell As Integer


            If e.Col = 1 Then
                If e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(Keys.Back) Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                    ElseIf e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    For aktuell = 0 To Len(inhalt) - 1
                        If inhalt.Substring(aktuell, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    Next
                End If
            End If
            If öffnenstart = False Then
                ausblenden()
                datenänderung = True
            End If
            ' As in the other grids, zahl receives the key even when it was replaced by Chr(0).
            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub fgInvEcellleave(sender As Object, e As EventArgs) Handles fgInvE.LeaveCell
        ' Emptying inhalt on each cell change limits the comma check in fgInvEKeyPressEdit to the
        ' current cell.
        inhalt = ""


    End Sub


End Class
