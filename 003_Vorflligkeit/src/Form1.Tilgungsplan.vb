' Builds the full repayment schedule of a loan in the grid fg and then runs one follow-up
' calculation. It clears the result grids and sorts the input grids. It writes a start-rate row
' and the disbursement rows, then appends rate series, interest and repayment settlement dates,
' special repayments, fees and interest changes through helper routines. Each helper receives
' startzeile, the next free row. The rows are sorted by date and type and handed to
' Tilgungsplan_negativeTilgung. Depending on BerechnenAktion, it then computes the prepayment
' penalty, the disagio accrual or taxes. Form-level fields such as Betrag, rechendatum, startzeile
' and DeltaletzteRAte carry values between the steps and between runs.
Imports C1.C1Excel
Imports C1.C1Pdf
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The columns of fg used here are 2 date, 3 row type (0 interest change, 1 disbursement, 2
    ''' rate), 4 description, 6 amount, 7 disagio and 9 interest rate.
    ''' </summary>
    Sub rechnenHaupt()
        Dim Auswahl As Object

        Try
            ' Clearing and resetting to 50 rows gives each run a fresh schedule; fgKZ is cleared
            ' but keeps its row count.
            fg.Clear()
            fg.Rows.Count = 50
            fgV.Clear()
            fgV.Rows.Count = 50
            fgKZ.Clear()

            ' The input loops below stop at the first row lacking a date or amount, so entries in
            ' these grids must be contiguous from row 1.
            Call sortiergrid(fgzins, 1)
            Call sortiergrid(fgstilg, 1)
            Call sortiergrid(fggebühr, 1)
            Call sortiergrid(fgrate, 1)
            Call sortiergrid(fgAusz, 1)

            ' Anzeige

            Call ergebnisanzeige()

            'kredit auszahlung
            ' erste zeile initialisieren
            'Auszahlungszeile einfügen
            fg(1, 2) = Kreditdatum.Value
            ' Row 1 is a type 0 row carrying the starting rate in column 9. After the final sort
            ' by date and type, it comes before a disbursement on the same date.
            fg(1, 4) = "Zinsänderung"
            fg(1, 3) = 0                    ' zinssatzänderung
            fg(1, 9) = zins.Value

            'ausgezahltes Darlehen einsammeln
            'Auszahlungen
            If Len(fgAusz(1, 1)) > 0 And Len(fgAusz(1, 2)) > 0 Then
                ' With j = 1, input row i lands in fg row i + 1, keeping row 1 for the start rate;
                ' for example, fgAusz row 1 goes to fg row 2.
                j = 1

                For i = 1 To fgAusz.Rows.Count - 1
                    ' The first input row without an amount or a valid date ends the loop and sets
                    ' startzeile to the fg row it would have used.
                    If Len(fgAusz(i, 2)) > 0 And IsDate(fgAusz(i, 1)) Then


                        ' reihenfolge in der Kreditliste
                        '(0) Datum   (1) Betrag           (2) BEschreibung
                        fg(j + i, 2) = CDate(fgAusz(i, 1)) '(1) datum
                        fg(j + i, 3) = 1                           'typ = auszahlung
                        fg(j + i, 4) = "Auszahlung"            '(2) beschreibung
                        If check1.Checked = True Then
                            ' When check1 is ticked, the entered amount is treated as the net
                            ' payout and the disagio is grossed up. For example, 95,000 at 5 %
                            ' gives 95,000 × 5 / 95 = 5,000.
                            fg(j + i, 7) = fgAusz(i, 2) * (Disagio.Value / (100 - Disagio.Value))    '(9) Disagio 
                            fg(j + i, 6) = CDbl(fgAusz(i, 2))     '(5) summe
                        Else
                            ' Otherwise the whole disagio on Anfangsschuld is charged on the first
                            ' disbursement only, and later ones carry 0.
                            If i = 1 Then
                                fg(j + i, 7) = (Anfangsschuld * Disagio.Value) / 100    '(9) Disagio 
                                fg(j + i, 6) = CDbl(fgAusz(i, 2))     '(5) summe
                            Else
                                fg(j + i, 7) = 0    '(9) Disagio 
                                fg(j + i, 6) = CDbl(fgAusz(i, 2))     '(5) summe
                            End If
                        End If
                    Else
                        startzeile = j + i
                        Exit For
                    End If

                Next
            Else
                ' Without a disbursement table, one disbursement on Kreditdatum pays out the debt
                ' less disagio. For example, 100,000 at 2 % gives a disagio of 2,000 and an amount
                ' of 98,000. The next free row is 3.
                fg(2, 2) = Kreditdatum.Value
                fg(2, 4) = "Auszahlung"                         '(2) beschreibung
                fg(2, 3) = 1                                       'typ = auszahlung

                fg(2, 7) = (Anfangsschuld * Disagio.Value) / 100    '(9) Disagio 
                fg(2, 6) = Anfangsschuld - fg(2, 7)     '(5) summe
                startzeile = 3
            End If


            ' Combo indices 0 to 3 map to payment intervals of 1, 3, 6 and 12 months.
            Select Case Combo2.SelectedIndex
                Case 0
                    Abstand = 1
                Case 1
                    Abstand = 3
                Case 2
                    Abstand = 6
                Case 3
                    Abstand = 12
            End Select
            Einheit = 1

            If RadioButton1.Checked = True Then ' wie ist die monatsrate fest
                If combo1.SelectedIndex = 0 Then 'annuitätdarlehen
                    ' The annuity rate is debt × (interest % + repayment %) / (1200 / months per
                    ' period). For example, 200,000 at 3 % + 2 % quarterly gives 200,000 × 5 / 400
                    ' = 2,500. The other branch uses only the repayment percentage.
                    Betrag = (Anfangsschuld * (zins.Value + Tzins.Value)) / (1200 / Abstand)
                    runden(Betrag, 2)
                Else
                    Betrag = (Anfangsschuld * Tzins.Value) / (1200 / Abstand)
                    runden(Betrag, 2)
                End If

            ElseIf (RadioButton2.Checked = True) Then ' ratenhöhe
                ' RadioButton2 takes the rate as entered; with RadioButton6, Betrag keeps the
                ' value from the previous run.
                Betrag = CSng(Rate.Value)
            ElseIf (RadioButton6.Checked = True) Then

            End If

            Datum = Zahlungsdatum.Value
            Beschreibung = "Rate"

            ' The end date is 900 months after Kreditdatum, the interest-fixing months after it,
            ' or an explicit date. When Laufzeitanpassen is set, it is 126 months after
            ' Kreditdatum.
            If Laufzeitanpassen = False Then
                If RadioButton3.Checked = True Then ' laufdatum Datum der Letzten Rate eingetagen
                    enddatum = DateAdd(DateInterval.Month, 900, Kreditdatum.Value)
                ElseIf (RadioButton4.Checked = True) Then ' zinsbindung
                    enddatum = DateAdd(DateInterval.Month, Zinsbindung.Value, Kreditdatum.Value)
                ElseIf (RadioButton5.Checked = True) Then ' laufdatum bei Ad - Adisagio Datum der Letzten Rate
                    enddatum = Zinsbindungsdatum.Value
                End If
            Else
                enddatum = DateAdd(DateInterval.Month, 126, Kreditdatum.Value)

            End If

            ultimo = 1

            ' If the first rate change falls before the end date, the base series stops the day
            ' before it, so the new rate starts exactly on its own date.
            If Len(fgrate(1, 2)) > 0 And IsDate(fgrate(1, 1)) And RadioButton6.Checked = False Then   ' wenn ratennderungen eingegeben sind  
                If CDate(fgrate(1, 1)) < CDate(enddatum) Then
                    rechendatum = fgrate(1, 1) ' Nächste ratenanpassung
                    rechendatum = DateAdd(DateInterval.Day, -1, fgrate(1, 1))
                Else
                    rechendatum = enddatum
                End If
            Else
                rechendatum = enddatum
            End If

            'Zahlungsreihe
            Call KreditZahlungsreihe(fg, Datum, Betrag, Beschreibung, anzahl, Abstand, Einheit, Stufen, Dynbetrag, Dynprozent, Maxbetrag, Minbetrag, rechendatum, ultimo, False, startzeile, 2)

            ' For loan type index 2, a closing type 2 row with amount 0 is appended at rechendatum
            ' unless the last row already has that date.
            If combo1.SelectedIndex = 2 And fg(fg.Rows.Count - 1, 2) <> rechendatum Then
                fg.Rows.Count = fg.Rows.Count + 1
                fg(fg.Rows.Count - 1, 0) = False
                fg(fg.Rows.Count - 1, 2) = rechendatum '(1) datum
                fg(fg.Rows.Count - 1, 4) = Beschreibung     ' beschreibung
                fg(fg.Rows.Count - 1, 3) = 2
                fg(fg.Rows.Count - 1, 5) = 0
            End If


            ' On an iteration run, the difference from the previous run is added to the last type
            ' 2 row, found by scanning upward, and then rounded.
            If RadioButton6.Checked = True And iterationsende = True Then ' und die Anpassungszeile muss geupdated werden
                For i = fg.Rows.Count - 1 To 1 Step -1
                    If fg(i, 3) = 2 Then
                        fg(i, 5) = fg(i, 5) + DeltaletzteRAte
                        runden(fg(i, 5), 2)
                        Exit For
                    End If
                Next
            End If

            ' Each rate change produces a series from its date to the day before the next change,
            ' or to enddatum for the last one. The loop ends at Rows.Count - 2 because it reads
            ' row i + 1. The interval comes from the first two characters of column 3, with 1 when
            ' empty.
            If RadioButton6.Checked = False And combo1.SelectedIndex <> 2 Then
                For i = 1 To fgrate.Rows.Count - 2
                    If Len(fgrate(i, 2)) > 0 And IsDate(fgrate(i, 1)) Then
                    Else
                        Exit For
                    End If

                    Auswahl = Trim(Mid(fgrate(i, 3), 1, 2))

                    If Len(fgrate(i + 1, 2)) > 0 And IsDate(fgrate(i + 1, 1)) Then
                        rechendatum = DateAdd(DateInterval.Day, -1, fgrate(i + 1, 1)) ' Nächste ratenanpassung
                        Betrag = fgrate(i, 2)
                    Else
                        rechendatum = enddatum
                        Betrag = fgrate(i, 2)
                    End If

                    startzeile = fg.Rows.Count
                    If Auswahl = "" Then
                        Auswahl = 1
                    End If

                    Call KreditZahlungsreihe(fg, fgrate(i, 1), Betrag, Beschreibung, anzahl, Auswahl, 1, 0, 0, 0, 0, 0, rechendatum, 1, fgrate(i, 4), startzeile, 2)
                Next
            End If

            ' Zinsverrechnungstermine
            Select Case Combo4.SelectedIndex
                Case 0
                    abstand2 = 1
                Case 1
                    abstand2 = 3
                Case 2
                    abstand2 = 6
                Case 3
                    abstand2 = 12
            End Select
            ' Each helper appends after the rows already present, so startzeile is refreshed
            ' before every call.
            startzeile = fg.Rows.Count
            Call Kreditzinsverrechnungstermine(fg, Zinsdatum.Value, "Zinsen", 0, abstand2, Einheit, rechendatum, 1, startzeile)

            ' Tilgungsverrechnungstermine
            Select Case Combo3.SelectedIndex
                Case 0
                    abstand3 = 1
                Case 1
                    abstand3 = 3
                Case 2
                    abstand3 = 6
                Case 3
                    abstand3 = 12
            End Select
            startzeile = fg.Rows.Count
            Call KreditTilgungsverrechnungstermine(fg, Tilgungsdatum.Value, "Tilgung", 0, abstand3, Einheit, rechendatum, 1, startzeile)


            'Sondertilgungen
            For i = 1 To fgstilg.Rows.Count - 1
                If Len(fgstilg(i, 2)) > 0 And IsDate(fgstilg(i, 1)) Then
                Else
                    Exit For
                End If
                ' Special repayments after rechendatum are skipped. "Ei" or an empty column 3
                ' gives a single payment. Otherwise those two characters give the interval, and
                ' column 4 is passed on, with an empty value or "0" passed as 0.
                If CDate(fgstilg(i, 1)) <= rechendatum Then
                    Auswahl = Trim(Mid(fgstilg(i, 3), 1, 2))
                    If Auswahl = "Ei" Or Auswahl = "" Then

                        startzeile = fg.Rows.Count
                        Call Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), fgstilg(i, 5), 1, 1, 1, "", 1, startzeile)
                    Else
                        startzeile = fg.Rows.Count
                        abst = Trim(Mid(fgstilg(i, 3), 1, 2))
                        If fgstilg(i, 4) = "" Or fgstilg(i, 4) = "0" Then
                            Call Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), fgstilg(i, 5), 0, abst, 1, rechendatum, 1, startzeile)
                        Else
                            Call Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), fgstilg(i, 5), fgstilg(i, 4), abst, 1, rechendatum, 1, startzeile)
                        End If

                    End If
                End If
            Next

            'Gebühren
            For i = 1 To fggebühr.Rows.Count - 1
                If Len(fggebühr(i, 3)) > 0 And IsDate(fggebühr(i, 1)) Then
                Else
                    Exit For
                End If
                ' Unlike special repayments, the fee loop stops at the first fee dated after
                ' rechendatum.
                If CDate(fggebühr(i, 1)) > rechendatum Then
                    Exit For
                Else
                    Auswahl = Trim(Mid(fggebühr(i, 4), 1, 2))
                    If Auswahl = "Ei" Or Auswahl = "" Then

                        startzeile = fg.Rows.Count
                        Call Gebührentermine(fg, CDate(fggebühr(i, 1)), CStr(fggebühr(i, 2)), CDbl(fggebühr(i, 3)), CBool(fggebühr(i, 5)), 1, 1, 1, "", 1, startzeile)
                    Else
                        startzeile = fg.Rows.Count
                        abst = Trim(Mid(fggebühr(i, 4), 1, 2))
                        Call Gebührentermine(fg, CDate(fggebühr(i, 1)), CStr(fggebühr(i, 2)), CDbl(fggebühr(i, 3)), CBool(fggebühr(i, 5)), 0, abst, 1, rechendatum, 1, startzeile)
                    End If

                End If
            Next

            'Zins- Tilgungsänderungen
            startzeile = fg.Rows.Count - 1
            ' Interest changes are written directly below the last row. The first pass grows the
            ' grid by 600 rows, and the exit branches cut it back. For example, with startzeile 40
            ' and two valid changes, rows 41 and 42 are kept and Rows.Count becomes 43.
            For i = 1 To fgzins.Rows.Count - 1
                If Len(fgzins(i, 2)) > 0 And IsDate(fgzins(i, 1)) Then
                    If CDate(fgzins(i, 1)) <= rechendatum Then
                        If fg.Rows.Count - 2 <= startzeile Then
                            fg.Rows.Count = startzeile + 600
                        End If
                        fg(i + startzeile, 2) = CDate(fgzins(i, 1)) '(1) datum
                        fg(i + startzeile, 3) = 0            '
                        fg(i + startzeile, 4) = "Zinsänderung" '

                        fg(i + startzeile, 9) = fgzins(i, 2)  'neuer Zinssatz
                        Maxbetrag = CSng(fgzins(i, 2))
                    Else
                        fg.Rows.Count = i + startzeile
                        Exit For
                    End If
                Else
                    fg.Rows.Count = i + startzeile
                    Exit For
                End If
            Next

            'Sortieren
            startzeile = fg.Rows.Count
            ' The sort on date, then type, orders same-day rows as interest change, disbursement,
            ' rate.
            fg.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 2, 3)

            ' The helper computes the schedule figures on the sorted rows; afterwards the last
            ' row's column 19 is copied into column 20.
            Call Tilgungsplan_negativeTilgung(fg, Zahlungsdatum.Value, combo1.SelectedIndex, combo5.SelectedIndex, Tilgungsdatum.Value, Abb, fgVW(22, 1))

            'Vorderen wert übetragen
            fg(fg.Rows.Count - 1, 20) = fg(fg.Rows.Count - 1, 19)

            ' The gap between the final balance and RSchuld is kept for the next iteration run,
            ' which adds it to the last rate.
            DeltaletzteRAte = fg(fg.Rows.Count - 1, 19) - RSchuld.Value

            ' Disagio Kosten
            If BerechnenAktion = 2 Then         ' Vorfälligkeitsentschädigung

                ' For the prepayment penalty, the disagio refund is computed only when there is a
                ' disagio, otherwise it is set to 0. The penalty itself runs only for Combo9
                ' indices below 2.
                If Disagio.Value > 0 Then

                    Disagio_Erstattung()

                Else
                    Disagioerstattung = 0
                End If

                If Combo9.SelectedIndex < 2 Then '2 verteilung etc
                    Call Vorfälligkeit_berechnen()
                End If

            ElseIf BerechnenAktion = 3 Then     ' Disagio Abgrenzung
                ' Action 3 spreads the disagio over the schedule, and action 20 computes taxes.
                Call Disagio_Abgrenzung()       ' gesamt disagio verteilen

            ElseIf BerechnenAktion = 20 Then    'Steuerberechnung
                Call Steuern()
            End If

        Catch ex As Exception
            ' Any error aborts the remaining steps and leaves fg partly filled; only the message
            ' is shown.
            MsgBox("Fehler: " & ex.Message)

        End Try

    End Sub

End Class
