' Checks and tidies what is typed into several C1FlexGrid tables on the form: date cells, number
' cells, whole-row deletion and tab markers. The KeyPressEdit handlers filter each key by column
' and pass the key to zahl, which keeps the shared buffer inhalt. LeaveCell and LostFocus empty
' that buffer again, so nothing carries over between cells or grids. The CellChanged handlers
' parse finished dates against zulässig and colour the cell and the TTs status box white or red.
' On leaving a grid, KeyPreview is restored, the grid goes through sortiergrid on column 1, and
' its TabC page gets an image once row 1 has a value in column 1.
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only while EditorAn is True. A non-empty column-1 cell must match zulässig exactly
    ''' under the current culture. The parsed value is then written back as the text CStr gives for
    ''' a Date, so every accepted date ends up in one form, whichever pattern matched. An empty cell
    ''' is skipped entirely and keeps whatever style it had.
    ''' </summary>
    Private Sub fgzins_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgzins.CellChanged
        If EditorAn = False Then Exit Sub
        ' The changed cell is checked, wherever the cursor is; row 0 holds the headers.
        If e.Col <> 1 Or e.Row = 0 Then Exit Sub
        Try
            If Len(fgzins.Item(e.Row, e.Col)) > 0 Then
                ' ParseExact throws when the text fits none of the patterns in zulässig, and that
                ' lands in the Catch below.
                Prüfdatum = DateTime.ParseExact(fgzins.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                fgzins.Item(e.Row, e.Col) = CStr(Prüfdatum)
                TTs.Text = ""
                TTs.BackColor = Color.Empty
                ' A one-cell range is what lets the style be set on just this cell. The white
                ' style also removes the red mark left by an earlier failed entry.
                Dim range As C1.Win.C1FlexGrid.CellRange = fgzins.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                range.Style = fgzins.Styles("white")
            End If
        Catch
            fgzins.Item(e.Row, e.Col) = ""
            TTs.BackColor = Color.FromArgb(255, 160, 122)
            TTs.Text = "Das eingegebene Datum war fehlerhaft"
            Dim rangexx As C1.Win.C1FlexGrid.CellRange = fgzins.GetCellRange(e.Row, e.Col, e.Row, e.Col)
            rangexx.Style = fgzins.Styles("red")
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the grid hands key previews back to the form, empties the keystroke buffer and runs
    ''' sortiergrid on column 1. The marker is decided after that call, from row 1, column 1: any
    ''' text there shows image 0 on TabC page 2, and an empty cell sets -1, which means no image.
    ''' </summary>
    Private Sub fgzins_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgzins.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fgzins, 1)
        If (fgzins.Item(1, 1) <> "") Then
            TabC.TabPages.Item(2).ImageIndex = 0
        Else
            TabC.TabPages.Item(2).ImageIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Removes the marker from TabC pages 1 to 5, page 1 of TabD and pages 1 and 2 of TabInvest by
    ''' setting ImageIndex to -1.
    ''' </summary>
    Private Sub TabImage_Löschen()
        For i = 1 To 5
            TabC.TabPages(i).ImageIndex = -1
        Next
        TabD.TabPages(1).ImageIndex = -1
        TabInvest.TabPages(1).ImageIndex = -1
        TabInvest.TabPages(2).ImageIndex = -1
    End Sub
    ''' <summary>
    ''' KeyPreview is off while the grid has focus, so the form does not get the keys meant for the
    ''' cells first. The matching LostFocus handler turns it back on.
    ''' </summary>
    Private Sub fgzins_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgzins.GotFocus
        KeyPreview = False
    End Sub
#Region "Stilgwerte"

    ''' <summary>
    ''' Delete clears the whole current row rather than one cell. Columns 1 to 4 become empty and
    ''' column 5 is set to False. The row, from column 1 to the last column, gets the white style so
    ''' a red date mark disappears, and then the grid goes to sortiergrid.
    ''' </summary>
    Public Sub fgstilg_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgstilg.KeyDown
        If e.KeyCode <> Keys.Delete Then Exit Sub
        For i = 1 To 4
            fgstilg.Item(fgstilg.Row, i) = ""
        Next
        fgstilg.Item(fgstilg.Row, 5) = False
        Dim range As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(fgstilg.Row, 1, fgstilg.Row, fgstilg.Cols.Count - 1)
        range.Style = fgstilg.Styles("white")
        sortiergrid(fgstilg, 1)
    End Sub
    ''' <summary>
    ''' Filters each key by the column being edited. Column 1 takes digits and dots, column 2 takes
    ''' digits and one comma, and column 4 takes digits only; all three also accept Backspace (8)
    ''' and Delete (127). A refused key is marked handled and blanked to Chr(0), so it never reaches
    ''' the editor. Any other column takes every key.
    ''' </summary>
    Public Sub fgstilg_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgstilg.KeyPressEdit

        Try
            Dim p, i As Integer
            ' Datum
            If e.Col = 1 Then
                If (e.KeyChar = "."c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing
                End If
                ' Faktor Zahl
            ElseIf e.Col = 2 Then
                If (e.KeyChar = ","c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing
                ElseIf e.KeyChar = ","c Then
                    p = Len(inhalt)  'Sonderzeichen
                    If p = 0 Then
                        e.Handled = True : e.KeyChar = Nothing
                        ' These early exits skip the change flag and the buffer update below, so a
                        ' refused comma neither sets datenänderung nor enters the buffer.
                        Exit Sub
                    End If
                    For i = 0 To Len(inhalt) - 1
                        Dim zahl1 As String
                        zahl1 = inhalt.Substring(i, 1)
                        If zahl1 = "," Then
                            e.Handled = True : e.KeyChar = Nothing
                            Exit Sub
                        End If
                    Next
                End If
                ' Periode Zahl   () bzw Einmalig
            ElseIf e.Col = 4 Then

                ' In a row whose column 3 reads Einmalig, every key is refused, Backspace
                ' included, so the period stays at the 1 that fgstilg_cellchanged puts there.
                If fgstilg.Item(e.Row, 3) = "Einmalig" Then
                    e.Handled = True : e.KeyChar = Nothing
                ElseIf (e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True : e.KeyChar = Nothing
                End If
            End If
            ' Only the refused-comma exits bypass this. Every other key, accepted or blanked,
            ' calls ausblenden and sets datenänderung unless öffnenstart is True.
            If öffnenstart <> True Then
                ausblenden()
                datenänderung = True
            End If
            ' Runs for every key, including ones already marked handled; the refused ones are
            ' blanked, so the buffer records only the keys that reach the cell.
            zahl(inhalt, e.KeyChar)
        Catch
            ' An exception anywhere above only shows fehlertext in TTs; it is not rethrown.
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub fgstilg_cellleave(sender As Object, e As EventArgs) Handles fgstilg.LeaveCell
        ' Each cell starts with an empty buffer, so the one-comma rule applies per cell.
        inhalt = ""
    End Sub
    Private Sub fgstilg_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgstilg.CellChanged
        ' Does nothing while EditorAn is False. Column 1 below the header row gets the same date
        ' check as fgzins_cellchanged.
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgstilg.Item(e.Row, e.Col)) > 0 Then
                    Prüfdatum = DateTime.ParseExact(fgstilg.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fgstilg.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim range As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    range.Style = fgstilg.Styles("white")
                End If
            Catch
                fgstilg.Item(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim rangexx As C1.Win.C1FlexGrid.CellRange = fgstilg.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                rangexx.Style = fgstilg.Styles("red")
            End Try
        ElseIf e.Col = 3 Then
            If fgstilg.Item(e.Row, 3) = "Einmalig" Then
                fgstilg.Item(e.Row, 4) = "1"
            ElseIf fgstilg.Item(e.Row, 4) = "1" Then
                fgstilg.Item(e.Row, 4) = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same ending as the other grids, here marking TabC page 1 from row 1, column 1 after
    ''' sortiergrid.
    ''' </summary>
    Private Sub fgstilg_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgstilg.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fgstilg, 1)
        If (fgstilg.Item(1, 1) <> "") Then
            TabC.TabPages.Item(1).ImageIndex = 0
        Else
            TabC.TabPages.Item(1).ImageIndex = -1
        End If
    End Sub
    Private Sub fgstilg_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgstilg.GotFocus
        KeyPreview = False
    End Sub
#End Region
#Region "Gebühren"
    ''' <summary>
    ''' Same row reset as for fgstilg: columns 1 to 4 are emptied, column 5 is set to False, the row
    ''' is styled white, and then it goes through sortiergrid.
    ''' </summary>
    Public Sub fggebühr_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fggebühr.KeyDown
        If e.KeyCode <> Keys.Delete Then Exit Sub
        For i = 1 To 4
            fggebühr.Item(fggebühr.Row, i) = ""
        Next
        fggebühr.Item(fggebühr.Row, 5) = False
        Dim range As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(fggebühr.Row, 1, fggebühr.Row, fggebühr.Cols.Count - 1)
        range.Style = fggebühr.Styles("white")
        sortiergrid(fggebühr, 1)
    End Sub
    ''' <summary>
    ''' Same filter as fgstilg_KeyPressEdit, but the one-comma number column is 3 here and there is
    ''' no Einmalig rule. Columns other than 1 and 3 take any key.
    ''' </summary>
    Public Sub fggebühr_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fggebühr.KeyPressEdit
        Try
            Dim p, i As Integer
            ' Datum
            If e.Col = 1 Then
                If (e.KeyChar = "."c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing
                End If
                ' Faktor Zahl
            ElseIf e.Col = 3 Then
                If (e.KeyChar = ","c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing

                ElseIf e.KeyChar = ","c Then
                    p = Len(inhalt)  'Sonderzeichen
                    If p = 0 Then
                        e.Handled = True : e.KeyChar = Nothing
                        Exit Sub
                    End If

                    For i = 0 To Len(inhalt) - 1
                        Dim zahl1 As String
                        zahl1 = inhalt.Substring(i, 1)
                        If zahl1 = "," Then
                            e.Handled = True : e.KeyChar = Nothing
                            Exit Sub
                        End If
                    Next
                End If
            End If
            If öffnenstart <> True Then
                ausblenden()
                datenänderung = True
            End If
            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub fggebühr_cellleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles fggebühr.LeaveCell
        inhalt = ""
    End Sub
    ''' <summary>
    ''' Only column 1 is checked in this grid; no other column has a follow-up rule.
    ''' </summary>
    Private Sub fggebühr_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fggebühr.CellChanged
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fggebühr.Item(e.Row, e.Col)) > 0 Then
                    Prüfdatum = DateTime.ParseExact(fggebühr.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fggebühr.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim range As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    range.Style = fggebühr.Styles("white")
                End If
            Catch
                fggebühr.Item(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim rangexx As C1.Win.C1FlexGrid.CellRange = fggebühr.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                rangexx.Style = fggebühr.Styles("red")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Marks TabC page 3 from row 1, column 1, read after sortiergrid has run.
    ''' </summary>
    Private Sub fggebühr_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fggebühr.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fggebühr, 1)
        If (fggebühr.Item(1, 1) <> "") Then
            TabC.TabPages.Item(3).ImageIndex = 0
        Else
            TabC.TabPages.Item(3).ImageIndex = -1
        End If
    End Sub
    Private Sub fggebühr_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fggebühr.GotFocus
        KeyPreview = False
    End Sub
#End Region

#Region "Raten"
    ''' <summary>
    ''' Row reset over three text columns with the False value in column 4, one column fewer than
    ''' fgstilg and fggebühr.
    ''' </summary>
    Public Sub fgrate_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgrate.KeyDown
        If e.KeyCode <> Keys.Delete Then Exit Sub
        For i = 1 To 3
            fgrate.Item(fgrate.Row, i) = ""
        Next
        fgrate.Item(fgrate.Row, 4) = False
        Dim range As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(fgrate.Row, 1, fgrate.Row, fgrate.Cols.Count - 1)
        range.Style = fgrate.Styles("white")
        sortiergrid(fgrate, 1)
    End Sub
    ''' <summary>
    ''' Dates in column 1 and the one-comma number rule in column 2; any other column takes any key.
    ''' </summary>
    Public Sub fgrate_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgrate.KeyPressEdit
        Try
            Dim p, i As Integer
            ' Datum
            If e.Col = 1 Then
                If (e.KeyChar = "."c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing
                End If
                ' Faktor Zahl
            ElseIf e.Col = 2 Then
                If (e.KeyChar = ","c Or e.KeyChar = "0"c Or e.KeyChar = "1"c Or e.KeyChar = "2"c Or e.KeyChar = "3"c Or e.KeyChar = "4"c Or e.KeyChar = "5"c Or e.KeyChar = "6"c Or e.KeyChar = "7"c Or e.KeyChar = "8"c Or e.KeyChar = "9"c Or e.KeyChar = ChrW(127) Or e.KeyChar = ChrW(8)) = False Then
                    e.Handled = True
                    e.KeyChar = Nothing
                ElseIf e.KeyChar = ","c Then
                    p = Len(inhalt)  'Sonderzeichen
                    If p = 0 Then
                        e.Handled = True : e.KeyChar = Nothing
                        Exit Sub
                    End If
                    For i = 0 To Len(inhalt) - 1
                        Dim zahl1 As String
                        zahl1 = inhalt.Substring(i, 1)
                        If zahl1 = "," Then
                            e.Handled = True : e.KeyChar = Nothing
                            Exit Sub
                        End If
                    Next
                End If
            End If
            If öffnenstart <> True Then
                ausblenden()
                datenänderung = True
            End If
            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    ''' <summary>
    ''' Keeps a shadow copy of what was typed into the current cell. Backspace (8) drops the last
    ''' character, a refused key (blanked to Chr(0)) is left out and any other key is appended. It
    ''' only sees keystrokes made since the buffer was last reset, never text already in the cell,
    ''' so the comma checks go by this buffer and not by the cell value.
    ''' </summary>
    Private Sub zahl(ByRef inhalt As String, e As String)
        ' wenn Backspace zurück Zeichen löschen sonst anhängen
        If Asc(e) = 8 Then
            ' The length check keeps Substring from getting a length of -1 when Backspace is
            ' pressed with an empty buffer, for example while deleting text that was in the cell
            ' before editing began.
            If Len(inhalt) > 0 Then
                inhalt = inhalt.Substring(0, Len(inhalt) - 1)
            End If
        ElseIf Asc(e) <> 0 Then
            inhalt = inhalt + e
        End If
    End Sub
    Private Sub fgrate_cellleave(sender As Object, e As EventArgs) Handles fgrate.LeaveCell
        inhalt = ""
    End Sub
    ''' <summary>
    ''' Date check for column 1 only, done as in the other grids and only while EditorAn is True.
    ''' </summary>
    Private Sub fgrate_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgrate.CellChanged
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgrate.Item(e.Row, e.Col)) > 0 Then
                    Prüfdatum = DateTime.ParseExact(fgrate.Item(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fgrate.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim range As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    range.Style = fgrate.Styles("white")
                End If
            Catch
                fgrate.Item(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim rangexx As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                rangexx.Style = fgrate.Styles("red")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Marks TabC page 4 from row 1, column 1 after sortiergrid.
    ''' </summary>
    Private Sub fgrate_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgrate.LostFocus
        KeyPreview = True
        inhalt = ""
        sortiergrid(fgrate, 1)
        If (fgrate.Item(1, 1) <> "") Then
            TabC.TabPages.Item(4).ImageIndex = 0
        Else
            TabC.TabPages.Item(4).ImageIndex = -1
        End If
    End Sub
    Private Sub fgrate_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgrate.GotFocus
        KeyPreview = False
    End Sub
#End Region
#Region "Ausz"
    ''' <summary>
    ''' Deleting a row in fgAusz empties only columns 1 and 2; no column is set to False. The row is
    ''' still styled white across all columns and passed to sortiergrid.
    ''' </summary>
    Public Sub fgAusz_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgAusz.KeyDown
        If e.KeyCode <> Keys.Delete Then Exit Sub
        For i = 1 To 2
            fgAusz.Item(fgAusz.Row, i) = ""
        Next
        Dim range As C1.Win.C1FlexGrid.CellRange = fgAusz.GetCellRange(fgAusz.Row, 1, fgAusz.Row, fgAusz.Cols.Count - 1)
        range.Style = fgAusz.Styles("white")
        sortiergrid(fgAusz, 1)
    End Sub
#End Region
End Class
