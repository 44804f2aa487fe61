' Validates the loan inputs on the form before a calculation runs. First it sets empty numeric
' fields to zero. It then scans each input grid for half-filled rows and checks the loan amount,
' the disbursement total and the order of the key dates. For BerechnenAktion 2 or 20 it also
' checks the Pfandbrief yield table, the Ablösetermin or the tax-year table. On the first failure
' it selects the matching tab, colours TTs and usually the offending control, shows a German
' message and returns with datenok False. Only when every check passes is datenok set True, so
' callers must read datenok after calling datencheck.
Option Strict Off
Option Explicit On
Imports C1.C1Excel
Imports C1.C1Pdf
Imports C1.Util.Win
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Partial Public Class Form1
    Inherits Form

#Region "Funktionen"


    Private Sub datencheck()

        Try

            Cursor = Cursors.Default

            TTs.Text = ""
            TTs.BackColor = Color.Empty
            ' datenok is cleared before any check, so every early Exit Sub below leaves it False
            ' and the caller treats the data as invalid.
            datenok = False

            ' Empty numeric inputs are set to 0 so the Value comparisons further down work on a
            ' number and do not see an empty field.
            If Darlehensbetrag.Text = "" Then
                Darlehensbetrag.Value = 0
            End If
            If Disagio.Text = "" Then
                Disagio.Value = 0
            End If
            If zins.Text = "" Then
                zins.Value = 0
            End If

            If Tzins.Text = "" Then
                Tzins.Value = 0
            End If

            If Rate.Text = "" Then
                Rate.Value = 0
            End If

            If Zinsbindung.Text = "" Then
                Zinsbindung.Value = 0
            End If

            If KProz.Text = "" Then
                KProz.Value = 0
            End If


            ' hi8 counts the empty cells of the current row. It carries over to the next row only
            ' when it is 0, so it holds that row's count alone.
            hi8 = 0


            ' The scan below stops at the first row whose cells are all empty, so it depends on
            ' the row order left by this sort. Rows after that first empty row are not examined.
            sortiergrid(fgrate, 1)

            For i = 1 To 49
                If fgrate(i, 1) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgrate(i, 2) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgrate(i, 3) = "" Then
                    hi8 = hi8 + 1
                End If
                ' A completely empty row gives hi8 = 3 and ends the scan. A row with date and
                ' amount but no third value gives hi8 = 1, which is reported as incomplete on tab
                ' 4.
                If hi8 = 3 Then
                    ' On a clean end the whole checked block, rows 1 to 49 and columns 1 to 3,
                    ' gets the White style.
                    With fgrate.GetCellRange(1, 1, 49, 3)
                        .Style = fgrate.Styles("White")
                    End With
                    Exit For
                End If
                If hi8 < 3 And hi8 > 0 Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 4
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0

            ' Same scan for the two-column fgzins grid; an incomplete row is reported on tab 2.
            sortiergrid(fgzins, 1)
            For i = 1 To 49
                If fgzins(i, 1) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgzins(i, 2) = "" Then
                    hi8 = hi8 + 1
                End If
                If hi8 = 2 Then
                    With fgzins.GetCellRange(1, 1, 49, 2)
                        .Style = fgzins.Styles("White")
                    End With
                    Exit For
                End If
                If hi8 < 2 And hi8 > 0 Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 2
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            sortiergrid(fgstilg, 1)
            ' The fgstilg scan checks three columns like fgrate. In addition, a row whose first
            ' three cells are empty but whose column 4 is filled counts as incomplete (tab 1).
            For i = 1 To 49
                If fgstilg(i, 1) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgstilg(i, 2) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgstilg(i, 3) = "" Then
                    hi8 = hi8 + 1
                End If
                If hi8 = 3 Then
                    If fgstilg(i, 4) = "" Then
                        With fgstilg.GetCellRange(1, 1, 49, 3)
                            .Style = fgstilg.Styles("White")
                        End With
                        Exit For
                    Else
                        Tabzeigen(1)
                        TabC.SelectedIndex = 1
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                        Exit Sub
                    End If
                End If
                If hi8 < 3 And hi8 > 0 Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            ' The fggebühr scan needs all four columns filled or all four empty; a half-filled row
            ' is reported on tab 3.
            sortiergrid(fggebühr, 1)
            For i = 1 To 49
                If fggebühr(i, 1) = "" Then
                    hi8 = hi8 + 1
                End If
                If fggebühr(i, 2) = "" Then
                    hi8 = hi8 + 1
                End If
                If fggebühr(i, 3) = "" Then
                    hi8 = hi8 + 1
                End If
                If fggebühr(i, 4) = "" Then
                    hi8 = hi8 + 1
                End If

                If hi8 = 4 Then
                    With fggebühr.GetCellRange(1, 1, 49, 4)
                        .Style = fggebühr.Styles("White")
                    End With
                    Exit For
                End If
                If hi8 < 4 And hi8 > 0 Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 3
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            hi8 = 0
            ' The fgAusz disbursement grid has two columns per row, date and amount; an incomplete
            ' row is reported on tab 5.
            sortiergrid(fgAusz, 1)
            For i = 1 To 49
                If fgAusz(i, 1) = "" Then
                    hi8 = hi8 + 1
                End If
                If fgAusz(i, 2) = "" Then
                    hi8 = hi8 + 1
                End If
                If hi8 = 2 Then
                    With fgAusz.GetCellRange(1, 1, 49, 2)
                        .Style = fgAusz.Styles("White")
                    End With
                    Exit For
                End If
                If hi8 < 2 And hi8 > 0 Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 5
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            ' After the zero fill above, an empty loan amount arrives here as 0 and is rejected
            ' like an explicit 0.
            If Darlehensbetrag.Value = 0 Then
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

            If Disagio.Text = "" Then
                Disagio.Text = 0
            End If
            If zins.Text = "" Then
                zins.Text = 0
            End If

            ' RadioButton4 selects a binding period in months (Zinsbindung) and RadioButton5 a
            ' fixed end date (Zinsbindungsdatum). Each mode requires its own field.
            If RadioButton4.Checked And Zinsbindung.Text = "" Then
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Zinsbindungsdauer ein."
                Zinsbindung.BackColor = Color.FromArgb(255, 160, 122)
                Zinsbindung.Focus()
                Exit Sub
            Else
                Zinsbindung.BackColor = Color.Empty
            End If

            If RadioButton5.Checked And Zinsbindungsdatum.Text = "" Then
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

            If RadioButton1.Checked And Tzins.Text = "" Then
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


            If RSchuld.Text = "" Then
                RSchuld.Value = 0
            End If

            ' RadioButton6, the remaining-debt variant checked against RSchuld below, is refused
            ' when combo1 is at index 2 or RadioButton3 is checked, as the message text states.
            If RadioButton6.Checked And (combo1.SelectedIndex = 2 Or RadioButton3.Checked) Then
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

            ' If the first disbursement row has a date earlier than Kreditdatum, Kreditdatum is
            ' moved back to it. All later checks against Kreditdatum then use the earliest
            ' disbursement date.
            If fgAusz(1, 2) <> "" And fgAusz(1, 1) <> "" Then
                If CDate(fgAusz(1, 1)) < CDate(Kreditdatum.Text) Then
                    Kreditdatum.Value = fgAusz(1, 1)
                End If
            End If

            ' TAuszSumme is the total the partial disbursements must reach. Without CheckBox1 the
            ' Disagio is deducted, e.g. 100000 at 2 % gives 98000. With CheckBox1 the full loan
            ' amount is expected.
            If CheckBox1.Checked = False Then
                TAuszSumme = (1 - Disagio.Value / 100) * Darlehensbetrag.Value
                runden(TAuszSumme, 2)

            Else
                TAuszSumme = Darlehensbetrag.Value
            End If

            ' hi4 sums the disbursement amounts down to the first row without a date, and dat1
            ' ends as that last row's date. Without a valid first date, hi4 stays 0 and dat1 falls
            ' back to Kreditdatum.
            hi4 = 0
            If IsDate(fgAusz(1, 1)) Then
                For i = 1 To fgAusz.Rows.Count - 1
                    If fgAusz(i, 1) = "" Then
                        Exit For
                    End If
                    ' The amount cell is non-empty here because the fgAusz scan above already
                    ' rejected rows with a date but no amount.
                    hi4 = hi4 + CDbl(fgAusz(i, 2))
                    dat1 = fgAusz(i, 1)
                Next
                runden(hi4, 2)

            Else
                dat1 = Kreditdatum.Value
            End If

            ' dat2 is the end of the calculation horizon. In RadioButton4 mode it is Kreditdatum
            ' plus Zinsbindung months; in RadioButton5 mode it is Zinsbindungsdatum. Otherwise it
            ' is a far-future date that the check below cannot fail.
            If RadioButton4.Checked Then
                dat2 = DateAdd(DateInterval.Month, Zinsbindung.Value, Kreditdatum.Value)
            Else
                If RadioButton5.Checked Then
                    dat2 = Zinsbindungsdatum.Value
                Else
                    dat2 = "31.12.9999"
                End If
            End If

            ' Example: Kreditdatum 01.01.2020 and 12 months give dat2 01.01.2021. A last
            ' disbursement on 01.03.2021 then fails this check, and the field of the active mode
            ' is highlighted.
            If dat2 <= dat1 Then
                Tabzeigen(1)
                TabC.SelectedIndex = 0
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das Berechnungsdatum muss nach dem Datum liegen, an dem der Kredit voll ausbezahlt worden ist."
                If RadioButton4.Checked = True Then
                    Zinsbindung.BackColor = Color.FromArgb(255, 160, 122)
                    Zinsbindung.Focus()
                Else
                    If RadioButton5.Checked = True Then
                        Zinsbindungsdatum.BackColor = Color.FromArgb(255, 160, 122)
                        Zinsbindungsdatum.Focus()
                    End If
                End If
                Exit Sub
            Else
                Zinsbindung.BackColor = Color.Empty
                Zinsbindungsdatum.BackColor = Color.Empty
            End If

            ' The sum check applies only when disbursement rows exist (hi4 > 0). Example: expected
            ' 98000 but rows 50000 + 40000 = 90000 gives the message with 98000.
            If TAuszSumme <> hi4 And hi4 > 0 Then
                Tabzeigen(1)
                TabC.SelectedIndex = 5
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Die Summe aller Teilauszahlungen muss " & TAuszSumme & " € ergeben !."
                Exit Sub
            End If


            ' The first payment, interest and repayment dates are each compared with Kreditdatum,
            ' which may have been moved back above; equal dates are allowed.
            If CDate(Zahlungsdatum.Value) < CDate(Kreditdatum.Value) Then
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

            If CDate(Zinsdatum.Value) < CDate(Kreditdatum.Value) Then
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



            If CDate(Tilgungsdatum.Value) < CDate(Kreditdatum.Value) Then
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

            ' For combo1 index 2 the first interest settlement must also not lie before the first
            ' payment date.
            If combo1.SelectedIndex = 2 Then
                If CDate(Zinsdatum.Value) < CDate(Zahlungsdatum.Value) Then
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

            ' This check catches a Zinsbindung of 0 months, including one set to 0 by the
            ' empty-field fill at the top. A Kreditdatum plus 0 months would give no calculation
            ' period.
            If RadioButton4.Checked And Zinsbindung.Value = 0 Then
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


            ' The end date in RadioButton5 mode may equal Kreditdatum; only an earlier date is
            ' refused.
            If RadioButton5.Checked And CDate(Zinsbindungsdatum.Value) < CDate(Kreditdatum.Value) Then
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


            ' The remaining debt must be strictly below the loan amount. Example: loan 100000 with
            ' RSchuld 100000 is rejected.
            If RadioButton6.Checked And RSchuld.Value >= Darlehensbetrag.Value Then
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


            ' Only row 1 of each change table is compared. The first rate change must lie strictly
            ' after Zahlungsdatum, so the same day is also rejected.
            If fgrate(1, 1) <> "" And fgrate(1, 2) <> "" Then
                If CDate(fgrate(1, 1)) <= CDate(Zahlungsdatum.Text) Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 4
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Ratenänderung muss nach dem Datum des 1.Zahlungsdatums ('Grunddaten)' liegen."
                    ' Setting Row and Col moves the grid's current cell to the date being
                    ' reported.
                    fgrate.Row = 1
                    fgrate.Col = 1
                    Exit Sub
                End If
            End If

            ' Special repayments and fees, unlike rate changes, may fall on the disbursement day
            ' itself; only earlier dates fail.
            If fgstilg(1, 1) <> "" And fgstilg(1, 2) <> "" Then
                If CDate(fgstilg(1, 1)) < CDate(Kreditdatum.Text) Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Sondertilgung darf nicht vor dem Datum der Kreditauszahlung liegen."
                    fgstilg.Row = 1
                    fgstilg.Col = 1
                    Exit Sub
                End If
            End If

            If fggebühr(1, 1) <> "" And fggebühr(1, 2) <> "" Then
                If CDate(fggebühr(1, 1)) < CDate(Kreditdatum.Text) Then
                    Tabzeigen(1)
                    TabC.SelectedIndex = 3
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Datum der 1.Gebührenzahlung darf nicht vor dem Datum der Kreditauszahlung liegen."
                    fggebühr.Row = 1
                    fggebühr.Col = 1
                    Exit Sub
                End If
            End If

            ' Laufzeitanpassen is cleared on every run and is set True only when the user answers
            ' Yes to the shortening question below.
            Laufzeitanpassen = False

            If BerechnenAktion = 2 And Combo9.SelectedIndex <> 2 Then                   'Zinssätze des Pfandbriefs müssen vorhanden sein

                ' enddatum is the loan end used for the Pfandbrief check. RadioButton3 uses 900
                ' months after Kreditdatum, RadioButton4 adds Zinsbindung months and RadioButton5
                ' takes Zinsbindungsdatum.
                If RadioButton3.Checked Then
                    enddatum = DateAdd(DateInterval.Month, 900, Kreditdatum.Value)
                Else
                    If RadioButton4.Checked Then
                        enddatum = DateAdd(DateInterval.Month, CInt(Zinsbindung.Text), Kreditdatum.Value)
                    Else
                        If RadioButton5.Checked Then
                            enddatum = Zinsbindungsdatum.Value
                        End If
                    End If
                End If

                ' tage is compared right after this call, so ZinstagePANGV is expected to fill it
                ' with the day count from Kreditdatum to enddatum. 3780 equals 10.5 × 360, the
                ' 10.5 years named in the message.
                ZinstagePANGV(Kreditdatum.Value, enddatum, tage)
                If tage > 3780 Then
                    reply = MsgBox("Laut BGB § 609a ist ein Darlehen nach 10 Jahren kündbar. Die Zinsbindungsdauer/Disagioverteilungsdauer wird für die Berechnung auf 10,5 Jahre (6 Monate Karenzzeit) verkürzt. " &
                                   "Soll entsprechend dieser gültigen Gesetzeslage gerechnet werden.", MsgBoxStyle.YesNo)
                    If reply = MsgBoxResult.Yes Then
                        ' On Yes the end is cut to 126 months, which is 10.5 years after
                        ' Kreditdatum. On No enddatum stays unchanged and Laufzeitanpassen stays
                        ' False.
                        Laufzeitanpassen = True
                        enddatum = DateAdd(DateInterval.Month, 126, Kreditdatum.Value)
                    End If

                End If

                ' Every row of fgWZins needs a value in column 2. Filled cells are reset to White,
                ' and the first empty one is marked red and made the current cell on tab 6 before
                ' returning.
                For i = 1 To fgWZins.Rows.Count - 1
                    If Len(fgWZins(i, 2)) > 0 Then
                        With fgWZins.GetCellRange(i, 2, i, 2)
                            .Style = fggebühr.Styles("White")
                        End With
                    Else
                        TabC.SelectedIndex = 6
                        With fgWZins.GetCellRange(i, 2, i, 2)
                            .Style = fggebühr.Styles("red")
                        End With
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Geben Sie bitte die Renditen für Pfandbriefe ein."
                        fgWZins.Focus()
                        fgWZins.Row = i
                        fgWZins.Col = 2
                        Exit Sub
                    End If
                Next


                ' The repayment date must lie strictly before enddatum. Example: enddatum
                ' 01.07.2030 with Ablösetermin 01.07.2030 is rejected.
                dat2 = Ablösetermin.Value
                If enddatum <= dat2 Then
                    TabC.SelectedIndex = 6
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Ablösdatum darf nicht nach dem Laufzeitende des Darlehens " & enddatum & " liegen."
                    Ablösetermin.BackColor = Color.FromArgb(255, 160, 122)
                    Ablösetermin.Focus()
                    Exit Sub
                Else
                    Ablösetermin.BackColor = Color.Empty
                End If

                Ablösetermin.BackColor = Color.Empty

                ' The repayment date may equal Kreditdatum but not precede it; dat1 and dat2 are
                ' reused here and hold new values.
                dat1 = Kreditdatum.Value
                dat2 = Ablösetermin.Value
                If dat2 < dat1 Then
                    TabC.SelectedIndex = 6
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Das Ablösdatum darf nicht vor dem Kreditauszahlungsdatum " & Kreditdatum.Text & " liegen."
                    Ablösetermin.BackColor = Color.FromArgb(255, 160, 122)
                    Ablösetermin.Focus()
                    Exit Sub
                Else
                    Ablösetermin.BackColor = Color.Empty

                End If


            End If


            ' For BerechnenAktion 20 the tax table is checked. All highlights are cleared first,
            ' then duplicate years, then the first year against the disbursement year, and finally
            ' whether any rate is present.
            If BerechnenAktion = 20 Then

                'Steuern prüfen
                With fgSteu.GetCellRange(1, 1, fgSteu.Rows.Count - 1, 2)       'Hintergrundfarbe löschen
                    .Style = fgSteu.Styles("White")
                End With

                ' The outer loop stops at the first empty year, so empty rows never match each
                ' other. Each year is compared with all later rows, and the later duplicate is
                ' marked: 2020, 2021, 2020 marks row 3.
                For i = 1 To fgSteu.Rows.Count - 2
                    If fgSteu(i, 1) = "" Then
                        Exit For
                    End If

                    For j = i + 1 To fgSteu.Rows.Count - 1
                        If fgSteu(i, 1) = fgSteu(j, 1) Then
                            TabC.SelectedIndex = 7
                            TTs.BackColor = Color.FromArgb(255, 160, 122)
                            TTs.Text = "Das Jahr ist in der Tabelle doppelt aufgeführt"
                            With fgSteu.GetCellRange(j, 1, j, 1)    ' Zellenfarbe ändern
                                .Style = fgzins.Styles("red")
                            End With
                            fgSteu.Select(0, 0, 0, 0)
                            Exit Sub
                        End If
                    Next
                Next

                ' With Option Strict Off the cell text is compared numerically with the year.
                ' Example: first year 2021 and Kreditdatum in 2020 fails; 2020 or earlier passes.
                If fgSteu(1, 1) <> "" Then
                    If fgSteu(1, 1) > Year(Kreditdatum.Value) Then
                        TabC.SelectedIndex = 7
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Das erste Jahr darf nicht größer als das Jahr der Kreditauszahlung sein !"
                        With fgSteu.GetCellRange(1, 1, 1, 1)    ' Zellenfarbe ändern
                            .Style = fgzins.Styles("red")
                        End With
                        fgSteu.Select(1, 1, 1, 1)               'Fokus
                        Exit Sub
                    Else
                        With fgSteu.GetCellRange(1, 1, 1, 1)    ' Zellenfarbe ändern
                            .Style = fgzins.Styles("white")
                        End With
                    End If

                Else
                    ' An empty first tax row means the table has no entries at all, which blocks
                    ' BerechnenAktion 20.
                    TabC.SelectedIndex = 7
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Es fehlen Steuersätze !"
                    With fgSteu.GetCellRange(1, 1, 1, 1)    ' Zellenfarbe ändern
                        .Style = fgzins.Styles("red")
                    End With
                    fgSteu.Select(0, 0, 0, 0)
                    Exit Sub
                End If
            End If


            ' This is the only place where datenok becomes True, reached only after every check
            ' above has passed, so a successful run also clears the status field.
            datenok = True
            TTs.Text = ""
            TTs.BackColor = Color.Empty

        Catch ex As Exception
            ' Conversion errors, such as CDate on an unparsable grid date, end here. The message
            ' is shown and datenok keeps the False set at the start.
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

#End Region

End Class
