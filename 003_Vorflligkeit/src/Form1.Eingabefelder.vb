' Handles the entry fields of the loan form: grid cells and text boxes, combo boxes, radio buttons
' and the check box. Each grid's KeyPressEdit filters keystrokes per column and builds up the
' shared string inhalt through zahl. CellChanged then validates the finished cell and flags it in
' the TTs status box. Leaving a cell or grid clears inhalt, so the comma checks start fresh for
' each cell. Every other control saves its value on GotFocus and compares it on Leave or
' LostFocus. Any real change sets datenänderung and calls ausblenden, and TabC's Selecting handler
' moves focus into the grid of the tab being entered.
Imports System.Globalization
Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Checks a date typed into column 1 of the rate grid. Outside editor mode (EditorAn False)
    ''' nothing is checked. An empty cell is left alone, style included. Text that matches one of
    ''' the formats in zulässig is written back as CStr of the parsed date, so every accepted cell
    ''' carries the same text form. Text that does not match makes ParseExact throw; the Catch block
    ''' then empties the cell, turns the cell style and TTs red and shows the error text.
    ''' </summary>
    Private Sub fgrate_cellchanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgrate.CellChanged
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgrate(e.Row, e.Col)) > 0 Then
                    Prüfdatum = Date.ParseExact(fgrate(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fgrate(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = System.Drawing.Color.Empty
                    Dim s As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    s.Style = fgrate.Styles("white")
                Else
                End If
            Catch
                fgrate(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim s As C1.Win.C1FlexGrid.CellRange = fgrate.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                s.Style = fgrate.Styles("red")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs when the rate grid loses focus. It restores form-level key preview and clears inhalt.
    ''' It re-sorts the grid on column 1 and then marks tab page 4 with image 0 when the first data
    ''' row holds a date. With no date there, the image is removed (-1).
    ''' </summary>
    Private Sub fgrate_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgrate.LostFocus
        Me.KeyPreview = True
        inhalt = ""
        sortiergrid(fgrate, 1)
        If fgrate(1, 1) <> "" Then
            TabC.TabPages(4).ImageIndex = 0
        Else
            TabC.TabPages(4).ImageIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Turns KeyPreview off while a grid has focus, so the form does not get keystrokes before the
    ''' grid does. Each grid's LostFocus handler turns it back on.
    ''' </summary>
    Private Sub fgrate_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgrate.GotFocus
        Me.KeyPreview = False
    End Sub
    ''' <summary>
    ''' Delete empties both columns of the current statement row, not just the current cell, and
    ''' resets the whole row to the white style. That also clears any red error mark. The grid is
    ''' then re-sorted, so the emptied row does not stay in place among the filled ones.
    ''' </summary>
    Public Sub fgAusz_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles fgAusz.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 2
                fgAusz(fgAusz.Row, i) = ""
            Next
            Dim s As C1.Win.C1FlexGrid.CellRange = fgAusz.GetCellRange(fgAusz.Row, 1, fgAusz.Row, fgAusz.Cols.Count - 1)
            s.Style = fgAusz.Styles("white")
            sortiergrid(fgAusz, 1)
        End If
    End Sub
    ''' <summary>
    ''' Filters keys per column before the grid accepts them. Column 1 (dates) takes digits, '.',
    ''' Delete (127) and Backspace (8). Column 2 (amounts) takes digits, ',' and the same two
    ''' control keys. Keys in other columns are not filtered.
    ''' </summary>
    Public Sub fgAusz_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgAusz.KeyPressEdit
        Dim ret As Integer
        Try

            If e.Col = 1 Then
                If e.KeyChar = "." Or _
           e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or _
           e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or _
           e.KeyChar = Microsoft.VisualBasic.ChrW(127) Or e.KeyChar = Microsoft.VisualBasic.ChrW(8) Then
                Else
                    e.Handled = True
                    e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar = "," Or _
                   e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or _
                   e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or _
                   e.KeyChar = Microsoft.VisualBasic.ChrW(127) Or e.KeyChar = Microsoft.VisualBasic.ChrW(8) Then
                    ' A comma is refused as the first character and after an earlier comma. inhalt
                    ' holds what has been typed in this cell so far. Example: with inhalt "12" a
                    ' comma is accepted; with inhalt "12,5" a second comma is rejected.
                    If e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                            Exit Sub
                        End If
                        For ret = 0 To Len(inhalt) - 1 Step 1
                            If inhalt.Substring(ret, 1) = "," Then
                                e.Handled = True
                                e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                                Exit Sub
                            End If
                        Next
                    End If
                Else
                    e.Handled = True
                End If
            End If
            ' A refused key changes nothing. While öffnenstart is True, keystrokes do not count as
            ' changes and earlier results stay visible.
            If e.Handled Then Exit Sub
            If öffnenstart = False Then
                Call ausblenden()
                datenänderung = True
            End If
            ' zahl gets the accepted key together with inhalt. inhalt is the text the comma checks
            ' above look at, and the cell-leave and lost-focus handlers reset it.
            Call zahl(inhalt, e.KeyChar)

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Starts each cell with an empty inhalt, so a comma typed in one cell does not block a comma
    ''' in the next.
    ''' </summary>
    Private Sub fgAusz_cellleave(ByVal sender As Object, ByVal e As EventArgs) Handles fgAusz.LeaveCell
        inhalt = ""
    End Sub

    ''' <summary>
    ''' Same date check as the rate grid, applied to column 1 of the statement grid. An empty cell
    ''' is left unchanged, a valid date is rewritten with CStr, and an unparsable one is cleared and
    ''' marked red.
    ''' </summary>
    Private Sub fgAusz_cellchanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAusz.CellChanged
        If EditorAn = False Then Exit Sub
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgAusz(e.Row, e.Col)) > 0 Then
                    Prüfdatum = Date.ParseExact(fgAusz(e.Row, e.Col), zulässig, CultureInfo.CurrentCulture, DateTimeStyles.None)
                    fgAusz(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = System.Drawing.Color.Empty
                    Dim s As C1.Win.C1FlexGrid.CellRange = fgAusz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    s.Style = fgAusz.Styles("white")
                Else
                End If
            Catch
                'sicherstellen,dass Datum danach nicht doch gesperrt...
                fgAusz(e.Row, e.Col) = ""
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim s As C1.Win.C1FlexGrid.CellRange = fgAusz.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                s.Style = fgAusz.Styles("red")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Re-sorts the statement grid on column 1 and sets the image on tab page 5 from the first data
    ''' row, in the same way as the rate grid does for page 4.
    ''' </summary>
    Private Sub fgAusz_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgAusz.LostFocus
        Me.KeyPreview = True
        inhalt = ""
        sortiergrid(fgAusz, 1)
        If fgAusz(1, 1) <> "" Then
            TabC.TabPages(5).ImageIndex = 0
        Else
            TabC.TabPages(5).ImageIndex = -1
        End If
    End Sub
    Private Sub fgAusz_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgAusz.GotFocus
        Me.KeyPreview = False
    End Sub
    ''' <summary>
    ''' Delete clears only column 2 of the current row (the loop runs for i = 2 alone). Column 1
    ''' keeps its value; KeyPressEdit rejects every key there, so it cannot be typed into. The whole
    ''' row's style is still reset to white. This grid is not re-sorted.
    ''' </summary>
    Public Sub fgWZins_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles fgWZins.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 2 To 2
                fgWZins(fgWZins.Row, i) = ""
            Next
            Dim s As C1.Win.C1FlexGrid.CellRange = fgWZins.GetCellRange(fgWZins.Row, 1, fgWZins.Row, fgWZins.Cols.Count - 1)
            s.Style = fgWZins.Styles("white")
            'Tabimage Löschen, wenn alle Zeilen gelöscht sind. (Bei dieser Tabelle nicht vernünftig, daher Ausgabe in sub_Löschen)
        End If
    End Sub
    ''' <summary>
    ''' Column 1 is read-only for typing: every key is swallowed and replaced by ChrW(0). Column 2
    ''' uses the same amount filter as the other grids, including the comma rule, which checks
    ''' inhalt.
    ''' </summary>
    Public Sub fgWZins_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgWZins.KeyPressEdit
        Dim ret As Integer
        Try
            If e.Col = 1 Then
                e.Handled = True
                e.KeyChar = Microsoft.VisualBasic.ChrW(0)
            ElseIf e.Col = 2 Then
                If e.KeyChar = "," Or _
                   e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or _
                   e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or _
                   e.KeyChar = Microsoft.VisualBasic.ChrW(127) Or e.KeyChar = Microsoft.VisualBasic.ChrW(8) Then
                    If e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                            Exit Sub
                        End If
                        For ret = 0 To Len(inhalt) - 1 Step 1
                            If inhalt.Substring(ret, 1) = "," Then
                                e.Handled = True
                                e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                                Exit Sub
                            End If
                        Next
                    End If
                Else
                    e.Handled = True
                End If
            End If
            If e.Handled Then Exit Sub
            If öffnenstart = False Then
                Call ausblenden()
                datenänderung = True
            End If
            Call zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub fgWZins_cellleave(ByVal sender As Object, ByVal e As EventArgs) Handles fgWZins.LeaveCell
        inhalt = ""
    End Sub

    ''' <summary>
    ''' Updates the image on tab page 6 from the first data row's column 1. Unlike the other grids,
    ''' it does not sort first.
    ''' </summary>
    Private Sub fgWZins_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgWZins.LostFocus
        Me.KeyPreview = True
        inhalt = ""
        If fgWZins(1, 1) <> "" Then
            TabC.TabPages(6).ImageIndex = 0
        Else
            TabC.TabPages(6).ImageIndex = -1
        End If
    End Sub
    Private Sub fgWZins_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgWZins.GotFocus
        Me.KeyPreview = False
    End Sub
    ''' <summary>
    ''' Removes the images from tab pages 1 to 7. Page 0 is left as it is. This covers the pages
    ''' that the grid LostFocus handlers mark, 4 to 7.
    ''' </summary>
    Private Sub TabImage_Löschen()
        For i = 1 To 7 Step 1
            TabC.TabPages(i).ImageIndex = -1
        Next i
    End Sub

    ''' <summary>
    ''' Delete empties the year and the amount in the current tax row, whitens the row and re-sorts
    ''' it. The re-sort goes through sortiergrid, while this grid's LostFocus handler sorts with
    ''' sortiergrid_Zahl.
    ''' </summary>
    Public Sub fgSteu_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles fgSteu.KeyDown
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 2
                fgSteu(fgSteu.Row, i) = ""
            Next
            Dim s As C1.Win.C1FlexGrid.CellRange = fgSteu.GetCellRange(fgSteu.Row, 1, fgSteu.Row, fgSteu.Cols.Count - 1)
            s.Style = fgSteu.Styles("white")
            sortiergrid(fgSteu, 1)
        End If
    End Sub

    ''' <summary>
    ''' Column 1 holds a year, so it takes only digits and the two control keys; there is no
    ''' separator character. Column 2 accepts an amount with at most one comma, which cannot come
    ''' first.
    ''' </summary>
    Public Sub fgSteu_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgSteu.KeyPressEdit
        Dim ret As Integer
        Try
            If e.Col = 1 Then
                If e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or _
                   e.KeyChar = "4" Or e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or _
                   e.KeyChar = "9" Or e.KeyChar = Microsoft.VisualBasic.ChrW(127) Or e.KeyChar = Microsoft.VisualBasic.ChrW(8) Then
                Else
                    e.Handled = True
                    e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                End If
            ElseIf e.Col = 2 Then
                If e.KeyChar = "," Or e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or _
                   e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or _
                   e.KeyChar = Microsoft.VisualBasic.ChrW(127) Or e.KeyChar = Microsoft.VisualBasic.ChrW(8) Then
                    If e.KeyChar = "," Then
                        If Len(inhalt) = 0 Then
                            e.Handled = True
                            e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                            Exit Sub
                        End If
                        For ret = 0 To Len(inhalt) - 1 Step 1
                            If inhalt.Substring(ret, 1) = "," Then
                                e.Handled = True
                                e.KeyChar = Microsoft.VisualBasic.ChrW(0)
                                Exit Sub
                            End If
                        Next
                    End If
                Else
                    e.Handled = True
                End If
            End If
            If e.Handled Then Exit Sub
            If öffnenstart = False Then
                Call ausblenden()
                datenänderung = True
            End If
            Call zahl(inhalt, e.KeyChar)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub fgSteu_cellleave(ByVal sender As Object, ByVal e As EventArgs) Handles fgSteu.LeaveCell
        inhalt = ""
    End Sub

    ''' <summary>
    ''' This grid is sorted with sortiergrid_Zahl, not with sortiergrid as the date grids are. Tab
    ''' page 7's image then shows whether the first data row holds a year.
    ''' </summary>
    Private Sub fgSteu_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgSteu.LostFocus
        Me.KeyPreview = True
        inhalt = ""
        sortiergrid_Zahl(fgSteu, 1)
        If fgSteu(1, 1) <> "" Then
            TabC.TabPages(7).ImageIndex = 0
        Else
            TabC.TabPages(7).ImageIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Runs regardless of EditorAn, unlike the date checks. Example: "05" has length 2 and is
    ''' marked red with the four-digit hint. "2005" or an empty cell clears TTs and whitens the
    ''' cell.
    ''' </summary>
    Private Sub fgSteu_cellchanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgSteu.CellChanged
        Try
            ' Every row of the year column is checked. Column 1 takes digits only, so the length
            ' test is the whole year check: four digits or empty pass.
            If e.Col = 1 And e.Row >= 1 Then
                If Len(fgSteu(e.Row, e.Col)) <> 4 And Len(fgSteu(e.Row, e.Col)) <> 0 Then
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Geben Sie das Jahr vierstellig ein (z.B. 2005)"
                    Dim s As C1.Win.C1FlexGrid.CellRange = fgSteu.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    s.Style = fgSteu.Styles("red")
                Else
                    TTs.Text = ""
                    TTs.BackColor = System.Drawing.Color.Empty
                    Dim s As C1.Win.C1FlexGrid.CellRange = fgSteu.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    s.Style = fgSteu.Styles("white")
                End If
            End If
        Catch
            ' If an exception is thrown while checking, the cell is emptied and shown as invalid.
            fgSteu(e.Row, e.Col) = ""
            TTs.BackColor = Color.FromArgb(255, 160, 122)
            TTs.Text = "Geben Sie das Jahr vierstellig ein (z.B. 2005)"
            Dim s As C1.Win.C1FlexGrid.CellRange = fgSteu.GetCellRange(e.Row, e.Col, e.Row, e.Col)
            s.Style = fgSteu.Styles("red")
        End Try
    End Sub
    Private Sub fgSteu_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgSteu.GotFocus
        Me.KeyPreview = False
    End Sub

    ''' <summary>
    ''' One handler serves all listed text boxes. wertalt is the text saved by TextBox_gotfocus. Any
    ''' difference counts as a data change and ausblenden runs. LostFocus fires for most of these
    ''' boxes as well and repeats the comparison there.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Bezeichnung.Leave, Zinsdatum.Leave, Tilgungsdatum.Leave, Zahlungsdatum.Leave, Kreditdatum.Leave, Zinsbindungsdatum.Leave, Zinsbindung.Leave, RSchuld.Leave, Rate.Leave, Tzins.Leave, Darlehensbetrag.Leave, Disagio.Leave, zins.Leave, RZins.Leave, Ablösetermin.Leave, KProz.Leave, BebGeb.Leave, VerwKost.Leave
        Try
            tb = sender
            If wertalt <> tb.Text Then
                datenänderung = True
                ausblenden()
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    Private Sub TextBox_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zinsdatum.LostFocus, Tilgungsdatum.LostFocus, Zahlungsdatum.LostFocus, Kreditdatum.LostFocus, Zinsbindungsdatum.LostFocus, Zinsbindung.LostFocus, RSchuld.LostFocus, Rate.LostFocus, Tzins.LostFocus, Darlehensbetrag.LostFocus, Disagio.LostFocus, zins.LostFocus, RZins.LostFocus, Ablösetermin.LostFocus, BebGeb.LostFocus, VerwKost.LostFocus, KProz.LostFocus
        Try
            tb = sender
            ' An empty numeric box is filled with 0 before the comparison. So clearing a box whose
            ' earlier text was "0" is not reported as a change. Bezeichnung is not in this
            ' handler's list, so an empty name stays empty.
            If tb.Text = "" Then tb.Text = 0
            If wertalt <> tb.Text Then
                datenänderung = True
                ausblenden()
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The percentage boxes are also in TextBox_lostfocus's list, so both handlers run on their
    ''' LostFocus. This one adds an upper limit of 100. Example: "150" becomes "100" and then
    ''' differs from wertalt.
    ''' </summary>
    Private Sub TextBox_lostfocus_Prozente(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tzins.LostFocus, zins.LostFocus, Disagio.LostFocus, RZins.LostFocus, KProz.LostFocus
        Try
            tb = sender
            If tb.Text = "" Then tb.Text = 0
            ' CDbl throws on text that is not a number. The Catch below then shows the message and
            ' the box keeps its text.
            If Len(CDbl(tb.Text) > 0) Then If CDbl(tb.Text) > 100 Then tb.Text = 100
            If wertalt <> tb.Text Then
                datenänderung = True
                ausblenden()
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles the name box on its own, because it holds free text and must not be replaced with 0
    ''' or given a limit.
    ''' </summary>
    Private Sub Bezeichnung_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bezeichnung.LostFocus
        Try
            tb = sender
            If wertalt <> tb.Text Then
                datenänderung = True
                ausblenden()
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Saves each box's text when it gets focus. The Leave and LostFocus handlers compare against
    ''' this, so they only see the value from before editing when focus went here first.
    ''' </summary>
    Private Sub TextBox_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zinsdatum.GotFocus, Tilgungsdatum.GotFocus, Zahlungsdatum.GotFocus, Kreditdatum.GotFocus, Zinsbindungsdatum.GotFocus, Zinsbindung.GotFocus, RSchuld.GotFocus, Rate.GotFocus, Tzins.GotFocus, Darlehensbetrag.GotFocus, Disagio.GotFocus, zins.GotFocus, RZins.GotFocus, Ablösetermin.GotFocus, BebGeb.GotFocus, VerwKost.GotFocus, Bezeichnung.GotFocus, KProz.GotFocus
        tb = sender
        wertalt = tb.Text
    End Sub
    ''' <summary>
    ''' Saves the combo's selected index. combo_leave compares against it, so opening a list and
    ''' keeping the same entry does not count as a change.
    ''' </summary>
    Private Sub combo_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo9.GotFocus, combo1.GotFocus, Combo2.GotFocus, combo10.GotFocus, Combo3.GotFocus, Combo4.GotFocus, Combo8.GotFocus, combo5.GotFocus
        tk = sender
        comboindexalt = tk.SelectedIndex
    End Sub

    ''' <summary>
    ''' This check does not look at öffnenstart, unlike the grid and radio button handlers.
    ''' </summary>
    Private Sub combo_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo9.Leave, combo1.Leave, Combo2.Leave, combo10.Leave, Combo3.Leave, Combo4.Leave, Combo8.Leave, combo5.Leave
        tk = sender
        If tk.SelectedIndex <> comboindexalt Then
            datenänderung = True
            ausblenden()
        End If
    End Sub

    ''' <summary>
    ''' A click always counts as a change unless öffnenstart is True. There is no before/after
    ''' comparison, so clicking the option that is already checked also sets datenänderung.
    ''' </summary>
    Private Sub radiobutton_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.Click, RadioButton4.Click, RadioButton3.Click, RadioButton6.Click, RadioButton1.Click, RadioButton2.Click
        If öffnenstart = False Then
            datenänderung = True
            ausblenden()
        End If
    End Sub
    ''' <summary>
    ''' Saves the check state on focus, so checkbox_leave reports a change only if the box ends up
    ''' toggled.
    ''' </summary>
    Private Sub checkbox_gotfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.GotFocus
        tc = sender
        checkindexalt = tc.Checked
    End Sub

    Private Sub checkbox_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Leave
        tc = sender
        If tc.Checked <> checkindexalt Then
            datenänderung = True
            ausblenden()
        End If
    End Sub
    ''' <summary>
    ''' Each grid tab gets its grid focused with the selection set to cell (0, 0). The page indexes
    ''' match the ones the grid LostFocus handlers mark, for example 4 for the rate grid. Page 0 has
    ''' no branch.
    ''' </summary>
    Private Sub tabc_selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabC.Selecting
        TTs.BackColor = Color.Empty
        If TabC.SelectedIndex = 1 Then
            fgstilg.Select(0, 0, 0, 0)
            fgstilg.Focus()
        ElseIf TabC.SelectedIndex = 2 Then
            fgzins.Select(0, 0, 0, 0)
            fgzins.Focus()
        ElseIf TabC.SelectedIndex = 3 Then
            fggebühr.Select(0, 0, 0, 0)
            fggebühr.Focus()
        ElseIf TabC.SelectedIndex = 4 Then
            ' The rate tab is blocked when combo1 is at index 2 or RadioButton6 is checked.
            ' e.Cancel stops the tab switch, and TTs shows the hint in red. TTs was reset to its
            ' default color at the start of this handler.
            If combo1.SelectedIndex = 2 Or RadioButton6.Checked = True Then
                e.Cancel = True
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Hinweis: Bei Festdarlehen oder 'vorgegebener Restschuld' sind keine Ratenänderungen möglich."
            Else
                fgrate.Select(0, 0, 0, 0)
                fgrate.Focus()
            End If
        ElseIf TabC.SelectedIndex = 5 Then
            fgAusz.Select(0, 0, 0, 0)
            fgAusz.Focus()
        ElseIf TabC.SelectedIndex = 6 Then
            fgWZins.Select(0, 0, 0, 0)
            fgWZins.Focus()
        ElseIf TabC.SelectedIndex = 7 Then
            fgSteu.Select(0, 0, 0, 0)
            fgSteu.Focus()
        End If
    End Sub

End Class
