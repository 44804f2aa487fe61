' Builds the loan schedule in grid fg from the form's settings and input grids. Row 1 holds the
' starting interest rate, then the disbursements; payments, interest and repayment dates, special
' repayments, fees and rate changes are appended by helper routines, each starting at the current
' end of the grid held in startzeile. After a sort by date and row type,
' Tilgungsplan_negativeTilgung computes the plan. The last row's difference to RSchuld is kept in
' DeltaletzteRAte, which the next run adds to the last rate row when RadioButton6 and
' iterationsende are set. Any exception shows fehlertext in TTs.
Imports C1.C1Excel
Imports C1.C1Pdf
Imports C1.C1Zip

Partial Public Class Form1
    Inherits Form

    Sub rechnenHaupt()
        Try
            fg.Clear()
            ' Gives 50 working rows, so the direct writes below have rows to land on before the
            ' helpers append more.
            fg.Rows.Count = 50
            fgKZ.Clear()
            ' The input grids go through sortiergrid first because every loop below stops at the
            ' first row without a date or amount, so row order decides what is read.
            sortiergrid(fgzins, 1)
            sortiergrid(fgstilg, 1)
            sortiergrid(fggebühr, 1)
            sortiergrid(fgrate, 1)
            sortiergrid(fgAusz, 1)
            ergebnisanzeige()
            ' Column 3 is the row type that the sort at the end uses: 0 for a rate change, 1 for a
            ' disbursement and 2 for a rate.
            fg(1, 2) = Kreditdatum.Value
            fg(1, 4) = "Zinsänderung"
            fg(1, 3) = 0
            fg(1, 9) = zins.Value
            'Auszahlungen hinzufügen
            If Len(fgAusz(1, 1)) > 0 And Len(fgAusz(1, 2)) > 0 Then
                ' With j = 1, disbursement row i goes to grid row i + 1, directly below the
                ' starting rate in row 1.
                j = 1
                For i = 1 To fgAusz.Rows.Count - 1
                    If Len(fgAusz(i, 2)) > 0 And IsDate(fgAusz(i, 1)) Then
                        fg(j + i, 2) = CDate(fgAusz(i, 1))
                        fg(j + i, 3) = 1
                        fg(j + i, 4) = "Auszahlung"
                        If check1.Checked Then
                            ' The discount is grossed up from the net payout. For example, 9800
                            ' paid out at a Disagio of 2 gives 9800 * 2 / 98 = 200, so the gross
                            ' amount is 10000.
                            fg(j + i, 7) = fgAusz(i, 2) * (Disagio.Value / (100 - Disagio.Value))
                            fg(j + i, 6) = CDbl(fgAusz(i, 2))
                        Else
                            If i = 1 Then
                                ' Without check1, only the first disbursement carries the
                                ' discount, and it is based on the full Anfangsschuld.
                                fg(j + i, 7) = Anfangsschuld * Disagio.Value / 100
                                fg(j + i, 6) = CDbl(fgAusz(i, 2))
                            Else
                                fg(j + i, 7) = 0
                                fg(j + i, 6) = CDbl(fgAusz(i, 2))
                            End If
                        End If
                    Else
                        ' The first row without a date or amount ends the list, and the row it
                        ' would have filled becomes the first free row for the payments.
                        startzeile = j + i
                        Exit For
                    End If
                Next
            Else
                ' With no disbursement table, one payout on the loan date is written. For example,
                ' 100000 at a Disagio of 2 gives a discount of 2000 and a net payout of 98000.
                fg(2, 2) = Kreditdatum.Value
                fg(2, 4) = "Auszahlung"
                fg(2, 3) = 1
                fg(2, 7) = Anfangsschuld * Disagio.Value / 100
                fg(2, 6) = Anfangsschuld - fg(2, 7)
                startzeile = 3
            End If

            ' The list index is mapped to a payment interval in months: 1, 3, 6 or 12.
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

            If RadioButton1.Checked Then
                If combo1.SelectedIndex = 0 Then
                    ' This is the first period's payment as a yearly percentage scaled to the
                    ' interval. For example, 100000 with zins 3, Tzins 2 and Abstand 3 gives
                    ' 100000 * 5 / (1200 / 3) = 1250. Other combo1 choices use only Tzins.
                    Betrag = ((Anfangsschuld * (zins.Value + Tzins.Value))) / (1200 / Abstand)
                    runden(Betrag, 2)
                Else
                    Betrag = (Anfangsschuld * (Tzins.Value)) / (1200 / Abstand)
                    runden(Betrag, 2)
                End If
            ElseIf RadioButton2.Checked Then
                'Rate 
                Betrag = Rate.Value
            ElseIf RadioButton6.Checked Then

            End If
            Datum = CDate(Zahlungsdatum.Value)
            Beschreibung = "Rate"
            If RadioButton3.Checked Then
                ' 900 months, or 75 years, acts as an open end when the plan runs to full
                ' repayment.
                enddatum = DateAdd(DateInterval.Month, 900, CDate(Kreditdatum.Value))
            ElseIf RadioButton4.Checked Then
                enddatum = DateAdd(DateInterval.Month, Zinsbindung.Value, CDate(Kreditdatum.Value))
            ElseIf RadioButton5.Checked Then
                enddatum = Zinsbindungsdatum.Value
            End If
            ultimo = 1
            ' If rate changes are listed, the first payment run ends the day before the first
            ' change. For example, a change on 1 July ends the run on 30 June, unless enddatum
            ' comes earlier.
            If Len(fgrate(1, 2)) > 0 And IsDate(fgrate(1, 1)) And Not RadioButton6.Checked Then
                If CDate(fgrate(1, 1)) < CDate(enddatum) Then
                    rechendatum = CDate(fgrate(1, 1))
                    rechendatum = DateAdd(DateInterval.Day, -1, CDate(fgrate(1, 1)))
                Else
                    rechendatum = CDate(enddatum)
                End If
            Else
                rechendatum = CDate(enddatum)
            End If
            KreditZahlungsreihe(fg, Datum, Betrag, Beschreibung, anzahl, Abstand, Einheit, Stufen, Dynbetrag, Dynprozent, Maxbetrag, Minbetrag, rechendatum,
                   ultimo, False, startzeile, 2)
            ' For combo1 index 2, a type-2 row with amount 0 closes the plan on rechendatum unless
            ' the last row already falls on that date.
            If combo1.SelectedIndex = 2 And fg(fg.Rows.Count - 1, 2) <> rechendatum Then
                fg.Rows.Count = fg.Rows.Count + 1
                fg(fg.Rows.Count - 1, 0) = False
                fg(fg.Rows.Count - 1, 2) = rechendatum
                fg(fg.Rows.Count - 1, 4) = Beschreibung
                fg(fg.Rows.Count - 1, 3) = 2
                fg(fg.Rows.Count - 1, 5) = 0
            End If
            'Rate wird berechnet
            If RadioButton6.Checked And iterationsende = True Then 'letzte Zahlung auf die letzte tilgung verrechnen
                ' The search runs backwards so that only the latest rate row (type 2) gets the
                ' difference.
                For i = (fg.Rows.Count - 1) To 1 Step -1
                    If fg(i, 3) = 2 Then
                        fg(i, 5) = fg(i, 5) + DeltaletzteRAte
                        runden(fg(i, 5), 2)
                        Exit For
                    End If
                Next
            End If
            Dim rech As Object
            If Not RadioButton6.Checked And combo1.SelectedIndex <> 2 Then
                ' The loop stops one row short so that row i + 1 can always be read. Each change
                ' runs until the day before the next one, and the last runs to enddatum. The first
                ' two characters of column 3 give the interval, and an empty value means 1.
                For i = 1 To fgrate.Rows.Count - 2
                    If Len(fgrate(i, 2)) > 0 And IsDate(fgrate(i, 1)) Then
                        rech = Trim(Mid(CStr(fgrate(i, 3)), 1, 2))

                        If Len(fgrate(i + 1, 2)) > 0 And IsDate(fgrate(i + 1, 1)) Then
                            rechendatum = DateAdd(DateInterval.Day, -1, CDate(fgrate(i + 1, 1)))
                            Betrag = CSng(fgrate(i, 2))
                        Else
                            rechendatum = CDate(enddatum)
                            Betrag = CSng(fgrate(i, 2))
                        End If
                        startzeile = fg.Rows.Count

                        If rech = "" Then
                            rech = 1
                        End If
                        KreditZahlungsreihe(fg, CDate(fgrate(i, 1)), Betrag, Beschreibung, anzahl, rech, 1, 0, 0, 0, 0, 0, rechendatum,
                     1, CBool(fgrate(i, 4)), startzeile, 2)

                    Else
                        Exit For
                    End If

                Next
            End If
            'Zinsen setzen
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
            ' From here on, rechendatum is whatever the last payment segment set, and it limits
            ' every later schedule.
            startzeile = fg.Rows.Count
            ' Interest posting dates run from Zinsdatum at the abstand2 interval up to
            ' rechendatum.
            Kreditzinsverrechnungstermine(fg, Zinsdatum.Value, "Zinsen", 0, abstand2, Einheit, rechendatum, 1, startzeile)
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
            ' Repayment posting dates are built the same way, from Tilgungsdatum at the abstand3
            ' interval.
            KreditTilgungsverrechnungstermine(fg, Tilgungsdatum.Value, "Tilgung", 0, abstand3, Einheit, rechendatum, 1, startzeile)
            'die Sondertilgungen 
            For i = 1 To fgstilg.Rows.Count - 1
                If Len(fgstilg(i, 2)) > 0 And IsDate(fgstilg(i, 1)) Then

                    If CDate(fgstilg(i, 1)) <= rechendatum Then
                        ' An interval text starting with "Ei" or left empty is a single payment.
                        ' Otherwise its first two characters are read as the interval in months.
                        rech = Trim(Mid(CStr(fgstilg(i, 3)), 1, 2))
                        If rech = "Ei" Or rech = "" Then
                            startzeile = fg.Rows.Count
                            Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), CBool(fgstilg(i, 5)), 1, 1, 1, "", 1, startzeile)
                        Else
                            startzeile = fg.Rows.Count
                            abst = CInt(Trim(Mid(CStr(fgstilg(i, 3)), 1, 2)))
                            ' An empty or "0" column 4 passes 0 to the helper. Otherwise its
                            ' integer value is passed.
                            If fgstilg(i, 4) = "" Or fgstilg(i, 4) = "0" Then
                                Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), CBool(fgstilg(i, 5)), 0, abst, 1, rechendatum, 1, startzeile)
                            Else
                                Sondertilgungstermine(fg, CDate(fgstilg(i, 1)), "Sondertilgung", CDbl(fgstilg(i, 2)), CBool(fgstilg(i, 5)), CInt(fgstilg(i, 4)), abst, 1, rechendatum, 1, startzeile)
                            End If

                        End If
                    End If
                Else
                    Exit For
                End If
            Next
            'Zusatzgebühren
            For i = 1 To fggebühr.Rows.Count - 1
                If Len(fggebühr(i, 3)) > 0 And IsDate(fggebühr(i, 1)) Then
                    ' Unlike special repayments, which skip late rows and continue, the first fee
                    ' dated after rechendatum ends the fee loop.
                    If CDate(fggebühr(i, 1)) <= rechendatum Then
                        rech = Trim(Mid(CStr(fggebühr(i, 4)), 1, 2))
                        If rech = "Ei" Or rech = "" Then
                            startzeile = fg.Rows.Count
                            Gebührentermine(fg, CDate(fggebühr(i, 1)), CStr(fggebühr(i, 2)), CDbl(fggebühr(i, 3)), CBool(fggebühr(i, 5)), 1, 1, 1, "", 1, startzeile)
                        Else
                            startzeile = fg.Rows.Count
                            abst = CInt(Trim(Mid(CStr(fggebühr(i, 4)), 1, 2)))
                            Gebührentermine(fg, CDate(fggebühr(i, 1)), CStr(fggebühr(i, 2)), CDbl(fggebühr(i, 3)), CBool(fggebühr(i, 5)), 0, abst, 1, rechendatum, 1, startzeile)
                        End If
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next

            ' Rate changes are written in place after the last row. The grid grows by 600 rows
            ' whenever it is nearly full.
            startzeile = fg.Rows.Count - 1
            For i = 1 To fgzins.Rows.Count - 1
                If Len(fgzins(i, 2)) > 0 And IsDate(fgzins(i, 1)) Then
                    If CDate(fgzins(i, 1)) <= rechendatum Then
                        If fg.Rows.Count - 2 <= startzeile Then fg.Rows.Count = startzeile + 600
                        fg(i + startzeile, 2) = CDate(fgzins(i, 1))
                        fg(i + startzeile, 3) = 0
                        fg(i + startzeile, 4) = "Zinsänderung"
                        fg(i + startzeile, 9) = fgzins(i, 2)
                        Maxbetrag = fgzins(i, 2)
                    Else
                        ' Cutting Rows.Count here drops the unused rows from the current index on,
                        ' so empty rows do not take part in the sort.
                        fg.Rows.Count = i + startzeile
                        Exit For
                    End If
                Else
                    fg.Rows.Count = i + startzeile
                    Exit For
                End If
            Next

            startzeile = fg.Rows.Count
            ' The sort orders rows by date and then by type, so on the same day a rate change (0)
            ' comes before a disbursement (1) and a rate (2).
            fg.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 2, 3)
            Tilgungsplan_negativeTilgung(fg, Zahlungsdatum.Value, combo1.SelectedIndex, combo5.SelectedIndex, Tilgungsdatum.Value, Abb, fgVW(22, 1))
            fg(fg.Rows.Count - 1, 20) = fg(fg.Rows.Count - 1, 19)
            ' The value saved here is the one the next call's RadioButton6 step adds to the last
            ' rate row.
            DeltaletzteRAte = fg(fg.Rows.Count - 1, 19) - RSchuld.Value

        Catch ex As Exception
            TTs.Text = fehlertext
        End Try
    End Sub

End Class
