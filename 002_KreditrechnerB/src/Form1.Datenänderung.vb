' Handles editing events for a credit calculation form and records when the user has changed data.
' Two C1FlexGrid tables, fgInvE and fgRKredit, get date normalisation, per-column keystroke
' filters and a derived end date in column 5 of fgRKredit. Text boxes, combo boxes and check boxes
' record their value on GotFocus in a shared field and compare it on Leave or LostFocus. Every
' detected change sets datenänderung and calls ausblenden; öffnenstart suppresses this for radio
' buttons and grid typing. The grids switch off the form's KeyPreview while they have focus and
' clear the inhalt typing buffer when focus leaves.
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text of the focused text box as it was on GotFocus. One field serves all boxes, since only
    ''' one control has focus at a time and each GotFocus overwrites it.
    ''' </summary>
    Private wertalt As Object
    ''' <summary>
    ''' SelectedIndex of the focused combo box, taken on GotFocus and compared in combo_leave.
    ''' </summary>
    Private comboindexalt As Object
    ''' <summary>
    ''' Checked state of the focused check box, taken on GotFocus and compared in checkbox_leave.
    ''' </summary>
    Private checkindexalt As Object


#Region "Investitionstabelle"

    ''' <summary>
    ''' Cell edits are only checked while EditorAn is True, so values written while it is False are
    ''' not reparsed.
    ''' </summary>
    Private Sub fgInvEcellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgInvE.CellChanged
        If EditorAn = False Then Exit Sub

        ' Column 1 holds dates. A non-empty entry must match the formats in zulässig and is
        ' written back in the standard CStr date form. An empty cell is skipped, so clearing a
        ' date raises no message.
        If e.Col = 1 And e.Row > 0 Then
            Try
                If Len(fgInvE.Item(e.Row, e.Col)) > 0 Then
                    Prüfdatum = DateTime.ParseExact(fgInvE.Item(e.Row, e.Col), _
                    zulässig, _
                    CultureInfo.CurrentCulture, _
                    DateTimeStyles.None)
                    fgInvE.Item(e.Row, e.Col) = CStr(Prüfdatum)
                    TTs.Text = ""
                    TTs.BackColor = Color.Empty
                    Dim c As C1.Win.C1FlexGrid.CellRange = fgInvE.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    c.Style = fgInvE.Styles("white")
                End If

            Catch
                ' A date that cannot be parsed is removed rather than kept. The status strip TTs
                ' and the cell turn red so the user sees which entry failed.
                fgInvE.Item(e.Row, e.Col) = ""

                TTs.BackColor = Color.FromArgb(255, 160, 122)

                TTs.Text = "Das eingegebene Datum war fehlerhaft"
                Dim c As C1.Win.C1FlexGrid.CellRange = fgInvE.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                c.Style = fgInvE.Styles("red")


            End Try

        ElseIf e.Col = 3 Then
            ' A one-off entry ("Einmalig") always has exactly one occurrence, so column 4 is
            ' forced to 1.
            If fgInvE.Item(e.Row, 3) = "Einmalig" Then
                fgInvE.Item(e.Row, 4) = "1"
            End If
        End If

    End Sub

    Private Sub fgInvElostfocus(sender As Object, e As EventArgs) Handles fgInvE.LostFocus
        KeyPreview = True
        inhalt = ""

        ' Re-sorts the table by the date column and then looks only at the first data row. A
        ' non-empty date there shows image 0 on the third investment tab page, and an empty one
        ' removes the image (-1).
        sortiergrid(fgInvE, 1)
        If fgInvE.Item(1, 1) <> "" Then
            TabInvest.TabPages(2).ImageIndex = 0
        Else
            TabInvest.TabPages(2).ImageIndex = -1
        End If
    End Sub

    Private Sub fgInvEgotfocus(sender As Object, e As EventArgs) Handles fgInvE.GotFocus
        ' Turns KeyPreview off while the grid has focus, so the form's own key handling does not
        ' act on keys typed into cells. LostFocus turns it back on.
        KeyPreview = False

    End Sub

#End Region


#Region "Restkredittabelle"

    Public Sub fgRKredit_Keydown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles fgRKredit.KeyDown
        ' Delete empties columns 1 to 5 of the current row and resets the style of every cell from
        ' that row to the end to white. This also clears red error marks. The table is then
        ' re-sorted by date, which moves the empty row.
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 5
                fgRKredit.Item(fgRKredit.Row, i) = ""
            Next
            Dim c As C1.Win.C1FlexGrid.CellRange = fgRKredit.GetCellRange(fgRKredit.Row, 1, fgRKredit.Rows.Count - 1, fgRKredit.Cols.Count - 1)
            c.Style = fgRKredit.Styles("white")
            sortiergrid(fgRKredit, 1)
        End If
    End Sub

    Public Sub fgRKredit_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgRKredit.KeyPressEdit
        Try
            If e.Col = 1 Then
                ' Column 1 (date) accepts digits and the dot separator. Every column that filters
                ' keys still lets Delete (127) and Backspace (8) through. Any other key is
                ' swallowed by setting Handled and replacing the character with Chr(0).
                If Not (e.KeyChar = "." Or e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or e.KeyChar = Chr(127) Or e.KeyChar = Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 2 Then
                ' Column 2 accepts digits and a single decimal comma.
                If Not (e.KeyChar = "," Or e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or e.KeyChar = Chr(127) Or e.KeyChar = Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                ElseIf e.KeyChar = "," Then
                    ' A comma is refused when nothing has been typed yet, so a value cannot start
                    ' with a comma. It is also refused when inhalt already holds one: with inhalt
                    ' "12,5", a second comma is dropped.
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = Chr(0)
                        Exit Sub
                    End If
                    Dim pos As Integer
                    For pos = 0 To Len(inhalt) - 1
                        If inhalt.Substring(pos, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = Chr(0)
                            Exit Sub
                        End If
                    Next
                End If
            ElseIf e.Col = 4 Then
                ' Column 4 (count) takes only digits. It is locked entirely for "Einmalig" rows,
                ' whose count cellchanged fixes at 1.
                If fgRKredit.Item(e.Row, 3) = "Einmalig" Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                ElseIf Not (e.KeyChar = "0" Or e.KeyChar = "1" Or e.KeyChar = "2" Or e.KeyChar = "3" Or e.KeyChar = "4" Or e.KeyChar = "5" Or e.KeyChar = "6" Or e.KeyChar = "7" Or e.KeyChar = "8" Or e.KeyChar = "9" Or e.KeyChar = Chr(127) Or e.KeyChar = Chr(8)) Then
                    e.Handled = True
                    e.KeyChar = Chr(0)
                End If
            ElseIf e.Col = 5 Then
                ' Column 5 is never typed into. fgRKreditcellleave computes it.
                e.Handled = True
                e.KeyChar = Chr(0)
            End If

            ' Any key press in edit mode counts as a data change unless the form is still being
            ' opened.
            If öffnenstart = False Then
                ausblenden()
                datenänderung = True
            End If

            ' zahl receives the typing buffer and the key after filtering; a rejected key arrives
            ' as Chr(0).
            zahl(inhalt, e.KeyChar)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub fgRKreditcellleave(sender As Object, e As EventArgs) Handles fgRKredit.LeaveCell
        ' Resets the typing buffer so the comma check in KeyPressEdit starts fresh in the next
        ' cell.
        inhalt = ""
        Dim faktor As Object = 0
        Dim art As Object
        If fgRKredit.Row > 0 Then
            ' The interval factor is read from the first two characters of column 3. "Ei"
            ' (Einmalig) or an empty entry gives 1, and a leading number such as "3" gives 3
            ' months per step.
            art = Trim(Mid(fgRKredit.Item(fgRKredit.Row, 3), 1, 2))
            If art = "Ei" Or art = "" Then
                faktor = 1
            Else
                faktor = CInt(Trim(Mid(fgRKredit.Item(fgRKredit.Row, 3), 1, 2)))
            End If
        End If

        Dim anzahl As Object = fgRKredit.Item(fgRKredit.Row, 4)
        ' With no count or a count of 0 the factor becomes 0, so the end date equals the start
        ' date.
        If anzahl = "" Or anzahl = "0" Then
            faktor = 0
        End If

        If fgRKredit.Row > 0 Then
            ' End date = start date + (count - 1) × factor months. For example, 4 payments every 3
            ' months end (4 - 1) × 3 = 9 months after the first one, and a one-off entry with
            ' count 1 ends on its start date. If a required column is missing, column 5 is cleared
            ' instead.
            If IsDate(fgRKredit.Item(fgRKredit.Row, 1)) And fgRKredit.Item(fgRKredit.Row, 2) <> "" And fgRKredit.Item(fgRKredit.Row, 3) <> "" And fgRKredit.Item(fgRKredit.Row, 4) <> "" Then
                fgRKredit.Item(fgRKredit.Row, 5) = DateAdd(DateInterval.Month, (-1 + fgRKredit.Item(fgRKredit.Row, 4)) * faktor, fgRKredit.Item(fgRKredit.Row, 1))
            Else
                fgRKredit.Item(fgRKredit.Row, 5) = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same date check and "Einmalig" rule as fgInvEcellchanged, applied to the residual-credit
    ''' table.
    ''' </summary>
    Private Sub fgRKredit_cellchanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgRKredit.CellChanged
        If EditorAn Then
            If e.Col = 1 And e.Row > 0 Then
                Try
                    If Len(fgRKredit.Item(e.Row, e.Col)) > 0 Then
                        Prüfdatum = DateTime.ParseExact(fgRKredit.Item(e.Row, e.Col), _
                        zulässig, _
                        CultureInfo.CurrentCulture, _
                        DateTimeStyles.None)
                        fgRKredit.Item(e.Row, e.Col) = CStr(Prüfdatum)
                        TTs.Text = ""
                        TTs.BackColor = Color.Empty
                        Dim c As C1.Win.C1FlexGrid.CellRange = fgRKredit.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                        c.Style = fgRKredit.Styles("white")
                    End If

                Catch
                    fgRKredit.Item(e.Row, e.Col) = ""

                    TTs.BackColor = Color.FromArgb(255, 160, 122)

                    TTs.Text = "Das eingegebene Datum war fehlerhaft"
                    Dim c As C1.Win.C1FlexGrid.CellRange = fgRKredit.GetCellRange(e.Row, e.Col, e.Row, e.Col)
                    c.Style = fgRKredit.Styles("red")
                End Try

            ElseIf e.Col = 3 Then
                If fgRKredit.Item(e.Row, 3) = "Einmalig" Then
                    fgRKredit.Item(e.Row, 4) = "1"
                End If
            End If
        End If
    End Sub

    Private Sub fgRKredit_lostfocus(sender As Object, e As EventArgs) Handles fgRKredit.LostFocus
        KeyPreview = True
        ' Leaving the grid restores form-level key handling and empties the typing buffer.
        inhalt = ""
    End Sub

    Private Sub fgRKredit_gotfocus(sender As Object, e As EventArgs) Handles fgRKredit.GotFocus
        KeyPreview = False
    End Sub

#End Region


    Private Sub TextBox_Leave(sender As Object, e As EventArgs) Handles _
        zins.Leave, Disagio.Leave, Darlehensbetrag.Leave, _
        Zinsdatum.Leave, Tilgungsdatum.Leave, _
        Zahlungsdatum.Leave, Kreditdatum.Leave, _
        Rate.Leave, RSchuld.Leave, _
        Zinsbindungsdatum.Leave, Zinsbindung.Leave, Bezeichnung.Leave, Fondsbezeichnung.Leave, _
        Kursgewinn.Leave, _
        Ausgabeaufschlag.Leave, InvAuszDatum.Leave, RKost.Leave, RCourtage.Leave, _
        RBebkost.Leave, RSVGesamtsumme.Leave, RSVMonatsrate.Leave, RKreditbezeichnung.Leave, _
        RRatbeginndatum.Leave, RAuszDatum.Leave, RAnzahl.Leave, RDarlehensbetrag.Leave, _
        RZins.Leave, RVersicherung.Leave, SOkosten.Leave, BKosten.Leave, DBetrag.Leave, _
        Tzins.Leave, KAuszDatum.Leave, _
        LVRate.Leave, LVDatum.Leave, LVRendite.Leave, Ablaufleistung.Leave, _
        Ablaufdatum.Leave, AnzMon.Leave, Ratenddatum.Leave, DynAnzahl.Leave, Dynproz.Leave, DynEuro.Leave, LVName.Leave


        Try
            tb = CType(sender, TextBox)

            ' Compares the raw text with the GotFocus snapshot. In WinForms focus changes Leave
            ' runs before LostFocus, so this comparison sees the text before TextBox_lostfocus
            ' fills in a zero.
            If wertalt <> tb.Text Then
                datenänderung = True

                ausblenden()
            End If


        Catch
            TTs.Text = fehlertext
        End Try

    End Sub

    Private Sub TextBox_lostfocus(sender As Object, e As EventArgs) Handles _
    zins.LostFocus, Disagio.LostFocus, Darlehensbetrag.LostFocus, _
        Zinsdatum.LostFocus, Tilgungsdatum.LostFocus, _
        Zahlungsdatum.LostFocus, Kreditdatum.LostFocus, Rate.LostFocus, _
          RSchuld.LostFocus, _
        Zinsbindungsdatum.LostFocus, Zinsbindung.LostFocus, Bezeichnung.LostFocus, Fondsbezeichnung.LostFocus, InvAuszDatum.LostFocus, _
        Kursgewinn.LostFocus, _
        Ausgabeaufschlag.LostFocus, RKost.LostFocus, RCourtage.LostFocus, _
        RBebkost.LostFocus, RSVGesamtsumme.LostFocus, RSVMonatsrate.LostFocus, _
        RKreditbezeichnung.LostFocus, RRatbeginndatum.LostFocus, RAuszDatum.LostFocus, RAnzahl.LostFocus, RDarlehensbetrag.LostFocus, RZins.LostFocus, _
        RVersicherung.LostFocus, SOkosten.LostFocus, BKosten.LostFocus, DBetrag.LostFocus, Tzins.LostFocus, KAuszDatum.LostFocus, _
         LVRate.LostFocus, LVDatum.LostFocus, LVRendite.LostFocus, Ablaufleistung.LostFocus, _
        Ablaufdatum.LostFocus, AnzMon.LostFocus, Ratenddatum.LostFocus, DynAnzahl.LostFocus, Dynproz.LostFocus, DynEuro.LostFocus

        Try
            tb = CType(sender, TextBox)

            ' An empty box is filled with 0 before the comparison. Clearing a box that held "0" is
            ' therefore not a change, while clearing any other value is. LVName is not wired to
            ' this handler, so it may stay empty.
            If tb.Text = "" Then
                tb.Text = 0
            End If

            If wertalt <> tb.Text Then
                datenänderung = True
                ausblenden()
            End If
        Catch
            TTs.Text = fehlertext
        End Try

    End Sub

    Private Sub TextBox_gotfocus(sender As Object, e As EventArgs) Handles _
zins.GotFocus, Disagio.GotFocus, Darlehensbetrag.GotFocus, _
    Zinsdatum.GotFocus, Tilgungsdatum.GotFocus, _
        Zahlungsdatum.GotFocus, Kreditdatum.GotFocus, Rate.GotFocus, _
        RSchuld.GotFocus, _
        Zinsbindungsdatum.GotFocus, Zinsbindung.GotFocus, Bezeichnung.GotFocus, Fondsbezeichnung.GotFocus, InvAuszDatum.GotFocus, _
        Kursgewinn.GotFocus, _
        Ausgabeaufschlag.GotFocus, RKost.GotFocus, RCourtage.GotFocus, _
        RBebkost.GotFocus, RSVGesamtsumme.GotFocus, RSVMonatsrate.GotFocus, _
        RKreditbezeichnung.GotFocus, RRatbeginndatum.GotFocus, RAuszDatum.GotFocus, RAnzahl.GotFocus, RDarlehensbetrag.GotFocus, RZins.GotFocus, _
        RVersicherung.GotFocus, SOkosten.GotFocus, BKosten.GotFocus, DBetrag.GotFocus, Tzins.GotFocus, KAuszDatum.GotFocus, _
          LVRate.GotFocus, LVDatum.GotFocus, LVRendite.GotFocus, Ablaufleistung.GotFocus, _
        Ablaufdatum.GotFocus, AnzMon.GotFocus, Ratenddatum.GotFocus, DynAnzahl.GotFocus, Dynproz.GotFocus, DynEuro.GotFocus, LVName.GotFocus

        tb = CType(sender, TextBox)

        ' Records the starting text for the Leave and LostFocus comparisons. Without this
        ' snapshot, wertalt would still hold the value of the previously focused box.
        wertalt = tb.Text


    End Sub


    Private Sub combo_gotfocus(sender As Object, e As EventArgs) Handles combo1.GotFocus, _
    Combo2.GotFocus, combo5.GotFocus, Combo4.GotFocus, Combo3.GotFocus, Combo13.GotFocus, Combo12.GotFocus, combo10.GotFocus, Combo9.GotFocus, Combo11.GotFocus, Combo14.GotFocus, Combo15.GotFocus, Combo16.GotFocus, combo19.GotFocus, combo18.GotFocus, Combo17.GotFocus, Combo8.GotFocus

        tk = CType(sender, ComboBox)
        ' Records the index so combo_leave reports only a real change of selection, not merely
        ' visiting the box.
        comboindexalt = tk.SelectedIndex

    End Sub


    Private Sub combo_leave(sender As Object, e As EventArgs) Handles combo1.Leave, _
        Combo2.Leave, combo5.Leave, Combo4.Leave, Combo3.Leave, Combo13.Leave, Combo12.Leave, combo10.Leave, Combo9.Leave, Combo11.Leave, Combo14.Leave, Combo15.Leave, Combo16.Leave, combo19.Leave, combo18.Leave, Combo17.Leave, Combo8.Leave
        tk = CType(sender, ComboBox)
        ' comboindexalt is an Object, so this is a late-bound comparison against the stored index.
        If tk.SelectedIndex <> comboindexalt Then
            datenänderung = True
            ausblenden()
        End If
    End Sub

    Private Sub radiobutton_click(sender As Object, e As EventArgs) Handles _
        RadioButton6.Click, RadioButton5.Click, RadioButton4.Click, RadioButton3.Click, _
        RadioButton16.Click, RadioButton15.Click, RadioButton14.Click, RadioButton12.Click, _
        RadioButton11.Click, RadioButton10.Click, RadioButton7.Click, RadioButton9.Click, _
        RadioButton8.Click, RadioButton2.Click, RadioButton1.Click, RadioButton13.Click
        ' No prior state is kept for radio buttons, so any click counts as a change, even on a
        ' button that is already checked. This is skipped while the form is opening.
        If öffnenstart = False Then
            datenänderung = True
            ausblenden()
        End If
    End Sub

    Private Sub checkbox_gotfocus(sender As Object, e As EventArgs) Handles CheckBox1.GotFocus, Check3.GotFocus, check2.GotFocus, check1.GotFocus
        tc = CType(sender, CheckBox)
        ' Records the checked state so a check box toggled twice before leaving is not counted as
        ' a change.
        checkindexalt = tc.Checked
    End Sub

    Private Sub checkbox_leave(sender As Object, e As EventArgs) Handles CheckBox1.Leave, Check3.Leave, check2.Leave, check1.Leave
        tc = CType(sender, CheckBox)
        If tc.Checked <> checkindexalt Then
            datenänderung = True
            ausblenden()
        End If
    End Sub


    Private Sub tabc_selecting(sender As Object, e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabC.Selecting
        ' Resets any red status colour left over from the previous tab, then moves focus to the
        ' grid of the tab being selected.
        TTs.BackColor = Color.Empty
        If Me.TabC.SelectedIndex = 1 Then
            Me.fgstilg.Focus()
        ElseIf Me.TabC.SelectedIndex = 2 Then
            Me.fgzins.Focus()
        ElseIf Me.TabC.SelectedIndex = 3 Then
            Me.fggebühr.Focus()
        ElseIf Me.TabC.SelectedIndex = 4 Then
            ' The rate tab is refused by setting e.Cancel when combo1 has index 2 or RadioButton6
            ' is checked. The notice text names these cases as a fixed-term loan (Festdarlehen)
            ' and a preset residual debt.
            If combo1.SelectedIndex = 2 Or RadioButton6.Checked Then
                e.Cancel = True
                TTs.BackColor = Color.FromArgb(255, 160, 122)

                TTs.Text = "Hinweis: Bei Festdarlehen oder 'vorgegebener Restschuld' sind keine Ratenänderungen möglich."
            Else
                Me.fgrate.Focus()
            End If

        ElseIf Me.TabC.SelectedIndex = 5 Then
            Me.fgAusz.Focus()
        End If
    End Sub

End Class
