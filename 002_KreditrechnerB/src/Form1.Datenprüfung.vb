' Checks the loan form's inputs before a calculation and sets datenok to True only when every
' check passes. First it fills empty numeric fields with zero. It then scans the five schedule
' grids (rate changes, interest changes, special repayments, fees, partial disbursements) for
' half-filled rows. Next come the field, date and disbursement-sum checks. The first failure calls
' treefarbe and Tabzeigen(1), switches TabC to the page holding the fault, writes a message on a
' salmon background in TTs, often colours and focuses the offending control, and leaves the
' routine with datenok still False.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Data.OleDb
Imports System.Windows.Forms
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Prüfprozeduren"

    ' ********************** Prozeduren für die Datenprüfung *******************************

    Private Sub datencheck()
        ' Any exception, for example CDate on a grid cell that is not a date, ends in the Catch
        ' block, where TTs shows fehlertext and datenok keeps the False set below.
        Try
            Cursor = Cursors.Default
            ' Clears any message left from an earlier run, so a successful run ends with an empty,
            ' uncoloured status.
            TTs.Text = ""
            TTs.BackColor = Color.Empty
            ' Starts pessimistic: every Exit Sub below and the Catch path leave datenok False.
            ' Only the last lines of the Try block set it to True.
            datenok = False
            ' Empty inputs become zero so that the later comparisons on Value, such as
            ' Darlehensbetrag.Value = 0 or Rate.Value = 0, work on a number.
            If Darlehensbetrag.Text = "" Then Darlehensbetrag.Value = 0
            If Disagio.Text = "" Then Disagio.Value = 0
            If zins.Text = "" Then zins.Value = 0
            If Tzins.Text = "" Then Tzins.Value = 0
            If Rate.Text = "" Then Rate.Value = 0
            If Zinsbindung.Text = "" Then Zinsbindung.Value = 0
            ' hi8 counts the blank cells of the current row. It is reset only before the loop.
            ' That still works per row: a row with no blanks leaves it at 0, and any blank ends
            ' the loop either way.
            hi8 = 0
            ' The grid is passed through sortiergrid on column 1 before the scan, so the scan
            ' stops at the first all-blank row it reaches.
            sortiergrid(fgrate, 1)
            For i = 1 To 49
                If fgrate(i, 1) = "" Then hi8 += 1
                If fgrate(i, 2) = "" Then hi8 += 1
                If fgrate(i, 3) = "" Then hi8 += 1
                ' All three cells blank marks the end of the entries. The rest of the grid is
                ' restyled white, which clears any colouring left from an earlier check, and the
                ' scan stops.
                If hi8 = 3 Then
                    Dim rangeRate As CellRange = fgrate.GetCellRange(1, 1, 49, 3)
                    rangeRate.Style = fgrate.Styles("White")
                    Exit For
                ElseIf hi8 < 3 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 4
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            ' Same scan for the interest-change grid, which has two columns. The limit is 2 and
            ' errors go to page 2.
            sortiergrid(fgzins, 1)
            For i = 1 To 49
                If fgzins(i, 1) = "" Then hi8 += 1
                If fgzins(i, 2) = "" Then hi8 += 1
                If hi8 = 2 Then
                    Dim rangeZins As CellRange = fgzins.GetCellRange(1, 1, 49, 2)
                    rangeZins.Style = fgzins.Styles("White")
                    Exit For
                ElseIf hi8 < 2 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 2
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            ' The special-repayment grid is judged on columns 1 to 3. Column 4 is checked only
            ' when those three are blank.
            sortiergrid(fgstilg, 1)
            For i = 1 To 49
                If fgstilg(i, 1) = "" Then hi8 += 1
                If fgstilg(i, 2) = "" Then hi8 += 1
                If fgstilg(i, 3) = "" Then hi8 += 1
                If hi8 = 3 Then
                    ' A row whose first three cells are empty but whose column 4 is filled still
                    ' counts as incomplete. Only a row empty in all four columns ends the scan.
                    If fgstilg(i, 4) = "" Then
                        Dim rangeStilg As CellRange = fgstilg.GetCellRange(1, 1, 49, 3)
                        rangeStilg.Style = fgstilg.Styles("White")
                        Exit For
                    Else
                        treefarbe()
                        Tabzeigen(1)
                        TabC.SelectedIndex = 1
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                        Exit Sub
                    End If
                ElseIf hi8 < 3 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            ' The fee grid has four columns that must be either all filled or all blank. Errors go
            ' to page 3.
            sortiergrid(fggebühr, 1)
            For i = 1 To 49
                If fggebühr(i, 1) = "" Then hi8 += 1
                If fggebühr(i, 2) = "" Then hi8 += 1
                If fggebühr(i, 3) = "" Then hi8 += 1
                If fggebühr(i, 4) = "" Then hi8 += 1
                If hi8 = 4 Then
                    Dim rangeGebuehr As CellRange = fggebühr.GetCellRange(1, 1, 49, 4)
                    rangeGebuehr.Style = fggebühr.Styles("White")
                    Exit For
                ElseIf hi8 < 4 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 3
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next


            hi8 = 0
            ' The disbursement grid has a date in column 1 and an amount in column 2. It is read
            ' again further down to build the sum and the last disbursement date.
            sortiergrid(fgAusz, 1)

            For i = 1 To 49
                If fgAusz(i, 1) = "" Then hi8 += 1
                If fgAusz(i, 2) = "" Then hi8 += 1
                If hi8 = 2 Then
                    Dim rangeAusz As CellRange = fgAusz.GetCellRange(1, 1, 49, 2)
                    rangeAusz.Style = fgAusz.Styles("White")
                    Exit For
                ElseIf hi8 < 2 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 5
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next


            ' A zero loan amount is rejected. Because of the zero-filling above, this also covers
            ' an empty field.
            If Darlehensbetrag.Value = 0 Then
                treefarbe()
                Tabzeigen(1)

                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie den Darlehensbetrag ein."
                Darlehensbetrag.BackColor = Color.FromArgb(255, 160, 122)
                Darlehensbetrag.Focus()
                Exit Sub
            Else
                Darlehensbetrag.BackColor = Color.Empty
            End If

            If Disagio.Text = "" Then Disagio.Text = 0
            If zins.Text = "" Then zins.Text = 0

            ' Each of the following checks depends on which radio button picks the term or
            ' repayment mode.
            If RadioButton4.Checked = True And Zinsbindung.Text = "" Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Zinsbindungsdauer ein."
                Disagio.BackColor = Color.FromArgb(255, 160, 122)
                Disagio.Focus()
                Exit Sub
            Else
                Disagio.BackColor = Color.Empty
            End If
            If RadioButton5.Checked = True And Zinsbindungsdatum.Text = "" Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Zinsbindungsdauer ein."
                Zinsbindungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                Zinsbindungsdatum.Focus()
                Exit Sub
            Else
                Zinsbindungsdatum.BackColor = Color.Empty
            End If
            If RadioButton1.Checked = True And Tzins.Text = "" Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie den anfänglichen Tilgungssatz in % ein"
                Tzins.BackColor = Color.FromArgb(255, 160, 122)
                Tzins.Focus()
                Exit Sub
            Else
                Tzins.BackColor = Color.Empty
            End If

            If RadioButton2.Checked And Rate.Value = 0 Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Zahlungsrate ein"
                Rate.BackColor = Color.FromArgb(255, 160, 122)
                Rate.Focus()
                Exit Sub
            Else
                Rate.BackColor = Color.Empty
            End If
            If RSchuld.Text = "" Then RSchuld.Value = 0
            ' RadioButton6 is refused when combo1 is at index 2 or RadioButton3 is checked. The
            ' message names these two cases as a bullet loan and a fixed rate until the loan ends.
            If RadioButton6.Checked = True And (combo1.SelectedIndex = 2 Or RadioButton3.Checked = True) Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Diese Tilgungsvariante ist bei Festdarlehen oder Zinsbindung bis Darlehensende nicht zulässig."
                RadioButton6.BackColor = Color.FromArgb(255, 160, 122)
                RadioButton6.Focus()
                Exit Sub
            Else
                RadioButton6.BackColor = Color.Empty
            End If

            ' Datum 1.Auszahlung anpassen, wenn Kreditdatum vor dem ersten Teilauszahlungsdatum
            If fgAusz(1, 2) <> "" And fgAusz(1, 1) <> "" Then
                ' If the first disbursement comes before the loan date, the loan date is moved
                ' back to it. The date checks below then compare against that earlier date.
                If CDate(fgAusz(1, 1)) < CDate(Kreditdatum.Text) Then
                    Kreditdatum.Value = fgAusz(1, 1)
                End If
            End If

            ' Summe Teilauszahlungen errechnen  / Betrag ohne Disagio / Disagio
            If CheckBox1.Checked = False Then
                ' Without CheckBox1 the disbursements must add up to the amount net of the
                ' Disagio. For example, 100000 with a Disagio of 2 gives (1 - 0.02) * 100000 =
                ' 98000. With CheckBox1 checked the full loan amount is expected.
                TAuszSumme = (1 - (Disagio.Value / 100)) * Darlehensbetrag.Value
                runden(TAuszSumme, 2)
            Else
                TAuszSumme = Darlehensbetrag.Value
            End If
            ' hi4 collects the sum of the disbursement amounts. It stays 0 when the grid's first
            ' date cell is not a date, and that 0 turns off the sum comparison further down.
            hi4 = 0
            If IsDate(fgAusz(1, 1)) Then
                ' The loop reads rows until the first empty date. dat1 ends up as the date of the
                ' last disbursement, which is when the loan has been fully paid out.
                For i = 1 To fgAusz.Rows.Count - 1
                    If fgAusz(i, 1) = "" Then Exit For
                    hi4 += CDbl(fgAusz(i, 2))
                    dat1 = fgAusz(i, 1)
                Next
                runden(hi4, 2)
            Else
                ' Without disbursement rows, the loan counts as fully paid out on the loan date.
                dat1 = Kreditdatum.Value
            End If

            ' dat2 is the end of the calculation period: the loan date plus Zinsbindung months,
            ' the chosen end date, or a far-future date when neither mode is selected.
            If RadioButton4.Checked Then
                dat2 = DateAdd(DateInterval.Month, Zinsbindung.Value, Kreditdatum.Value)
            ElseIf RadioButton5.Checked = True Then
                dat2 = Zinsbindungsdatum.Value
            Else
                dat2 = "31.12.9999"
            End If

            ' The period must end after the full payout. For example, with Zinsbindung at 0 months
            ' and no disbursement rows, dat2 equals dat1 and the check fails here.
            If dat2 <= dat1 Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das Berechnungsdatum muss nach dem Datum liegen, an dem der Kredit voll ausbezahlt worden ist."
                If RadioButton4.Checked Then
                    Zinsbindung.BackColor = Color.FromArgb(255, 160, 122)
                    Zinsbindung.Focus()
                ElseIf RadioButton5.Checked Then
                    Zinsbindungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                    Zinsbindungsdatum.Focus()
                End If
                Exit Sub
            Else
                ' Both end-date fields are cleared together because only one of them was coloured
                ' on a failure.
                Zinsbindung.BackColor = Color.Empty
                Zinsbindungsdatum.BackColor = Color.Empty
            End If

            ' Summe Teilauszahlungen mit Betrag des Darlehens vergleichen
            If TAuszSumme <> hi4 And hi4 > 0 Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 5
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Die Summe aller Teilauszahlungen muss " & CStr(TAuszSumme) & " € ergeben !."
                Exit Sub
            End If

            ' Datum 1.Zahlung mit Kreditauszahlungsdatum überprüfen
            If CDate(Zahlungsdatum.Value) < CDate(Kreditdatum.Value) Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das 1. Zahlungsdatum darf nicht vor dem Kreditauszahlungsdatum liegen."
                Zahlungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                Zahlungsdatum.Focus()
                Exit Sub
            Else
                Zahlungsdatum.BackColor = Color.Empty
            End If

            ' Datum 1.Zinsvorrechnung mit Kreditauszahlungsdatum überprüfen
            If CDate(Zinsdatum.Value) < CDate(Kreditdatum.Value) Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das 1. Zinsverrechnungsdatum darf nicht vor dem Kreditauszahlungsdatum liegen."
                Zinsdatum.BackColor = Color.FromArgb(255, 160, 122)
                Zinsdatum.Focus()
                Exit Sub
            Else
                Zinsdatum.BackColor = Color.Empty
            End If

            ' Datum 1.Tilgungsverrechnung  mit Kreditauszahlungsdatum überprüfen
            If CDate(Tilgungsdatum.Value) < CDate(Kreditdatum.Value) Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das 1. Tilgungsverrechnungsdatum darf nicht vor dem Kreditauszahlungsdatum liegen."
                Tilgungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                Tilgungsdatum.Focus()
                Exit Sub
            Else
                Tilgungsdatum.BackColor = Color.Empty
            End If


            ' Datum 1.Zinsvorrechnung mit 1. Zahlungsdatum überprüfen
            If combo1.SelectedIndex = 2 Then
                If CDate(Zinsdatum.Value) < CDate(Zahlungsdatum.Value) Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 0
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das 1. Zinsverrechnungsdatum darf nicht vor dem 1. Zahlungsdatum liegen."
                    Zinsdatum.BackColor = Color.FromArgb(255, 160, 122)
                    Zinsdatum.Focus()
                    Exit Sub
                Else
                    Zinsdatum.BackColor = Color.Empty
                End If
            End If

            ' This catches a zero term in months. The earlier check on an empty Zinsbindung cannot
            ' catch it, because the field was zero-filled at the start.
            If RadioButton4.Checked And Zinsbindung.Value = 0 Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die die Laufzeit des Kredites bis zur Ablösung in Monaten ein."
                Zinsbindung.BackColor = Color.FromArgb(255, 160, 122)
                Zinsbindung.Focus()
                Exit Sub
            Else
                Zinsbindung.BackColor = Color.Empty
            End If

            ' An end date equal to the loan date passes here, because the comparison is strict.
            If RadioButton5.Checked And CDate(Zinsbindungsdatum.Value) < CDate(Kreditdatum.Value) Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das Kreditablösdatum muss nach dem Kreditauszahlungsdatum liegen"
                Zinsbindungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                Zinsbindungsdatum.Focus()
                Exit Sub
            Else
                Zinsbindungsdatum.BackColor = Color.Empty
            End If

            ' When RadioButton6 is chosen, the remaining debt must be strictly below the loan
            ' amount. For example, 100000 remaining on a 100000 loan fails.
            If RadioButton6.Checked And RSchuld.Value >= Darlehensbetrag.Value Then
                treefarbe()
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Die Restschuld muss kleiner als der Darlehensbetrag sein."
                RSchuld.BackColor = Color.FromArgb(255, 160, 122)
                RSchuld.Focus()
                Exit Sub
            Else
                RSchuld.BackColor = Color.Empty
            End If

            ' Ratenänderungsdaten kontrollieren
            If fgrate(1, 1) <> "" And fgrate(1, 2) <> "" Then
                If CDate(fgrate(1, 1)) <= CDate(Zahlungsdatum.Text) Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 4
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Ratenänderung muss nach dem Datum des 1.Zahlungsdatums ('Grunddaten)' liegen."
                    ' Places the grid's current cell on the offending date so the user lands on
                    ' it.
                    fgrate.Row = 1
                    fgrate.Col = 1
                    Exit Sub
                End If
            End If

            ' Sondertilgungsdaten kontrollieren
            If fgstilg(1, 1) <> "" And fgstilg(1, 2) <> "" Then
                ' The first special repayment may fall on the loan date but not before it.
                If CDate(fgstilg(1, 1)) < CDate(Kreditdatum.Text) Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Sondertilgung darf nicht vor dem Datum der Kreditauszahlung liegen."
                    fgstilg.Row = 1
                    fgstilg.Col = 1
                    Exit Sub
                End If
            End If

            ' Gebührendaten kontrollieren
            If fggebühr(1, 1) <> "" And fggebühr(1, 2) <> "" Then
                ' The first fee date follows the same rule: on or after the loan date.
                If CDate(fggebühr(1, 1)) < CDate(Kreditdatum.Text) Then
                    treefarbe()
                    Tabzeigen(1)
                    TabC.SelectedIndex = 3
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Gebührenzahlung darf nicht vor dem Datum der Kreditauszahlung liegen."
                    fggebühr.Row = 1
                    fggebühr.Col = 1
                    Exit Sub
                End If
            End If
            ' Reached only when no check has left the routine, so datenok = True means every rule
            ' above held.
            datenok = True
            TTs.Text = ""
            TTs.BackColor = Color.Empty
        Catch

            TTs.Text = fehlertext
        End Try

    End Sub

#End Region

End Class
