' Computes an early-repayment settlement for a loan. The schedule in fg is copied into fgV from
' the payoff date in Ablösetermin onward, and optional administration-cost dates are merged in.
' Each row is then discounted with zero-bond factors bootstrapped from the reinvestment rates in
' fgWZins. A second pass prices the risk saving on the outstanding balance at RZins, and the
' totals, the residual debt and BebGeb give the payoff amount written below the table. State
' passes through form-level fields such as j, tage, reschuld, abzinsraten and Risikoersparnis, and
' each pass reads the columns filled by the one before, so the order of steps matters.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Vorfälligkeit_berechnen()
        Try
            Dim startdatum, enddatum As Date
            Dim Restschuld_abgezinst As Double
            Dim datedata As Date
            Dim intervallaenge As Integer
            Dim zaehlmonate As Integer
            Dim abloesedatum As Date
            Dim vt, wt As Integer
            Dim relation As Date
            Dim z As Integer
            Dim zinssatz_alt, zinssatz_neu As Double
            ' Scratch grid for the zero-bond factors: column 0 holds each year's factor and column
            ' 1 the running sum of the factors up to that year.
            Dim fgZerobond As New C1.Win.C1FlexGrid.C1FlexGrid
            Dim cre As C1.Win.C1FlexGrid.CellRange

            With fgZerobond
                .Cols.Count = 2
            End With

            ' Sized with spare rows so schedule rows can be written by index without growing the
            ' grid; the surplus is trimmed once the schedule is copied.
            fgV.Rows.Count = fg.Rows.Count + 650
            fgV.Cols(0).Width = 0
            fgV.Cols(1).Width = 70
            fgV.Cols(2).Width = 140
            fgV.Cols(3).Width = 90
            fgV.Cols(4).Width = 90
            fgV.Cols(5).Width = 80
            fgV.Cols(6).Width = 45
            fgV.Cols(7).Width = 100
            fgV.Cols(8).Width = 90
            fgV.Cols(9).Width = 90
            fgV.Cols(10).Width = 100

            fgV.Width = 920
            ' j counts the rows written into fgV and carries on from the residual-debt row into
            ' the schedule loop below.
            j = 0
            reschuld = 0
            abloesedatum = Ablösetermin.Text
            ' Row 1 gets the residual debt only when payoff lies after the loan date; otherwise
            ' the schedule rows start at row 1.
            If abloesedatum > Kreditdatum.Text Then

                For i = 1 To fg.Rows.Count - 1
                    ' The first schedule date after payoff closes the period containing the payoff
                    ' date, and the preceding row i-1 supplies the balance at the start of that
                    ' period.
                    If CDate(fg(i, 2)) > abloesedatum Then
                        j = j + 1
                        startdatum = fg(i - 1, 2)
                        Restschuld_abgezinst = fg(i - 1, 19) + fg(i - 1, 18) - fg(i - 1, 17) - fg(i - 1, 12)
                        Call ZinstagePANGV(startdatum, abloesedatum, vt)
                        enddatum = fg(i, 2)
                        Call ZinstagePANGV(startdatum, enddatum, wt)
                        ' Adds back the share vt/wt of column 17 of the previous row, where vt is
                        ' the days from period start to payoff and wt is the period length; vt 15
                        ' and wt 30 add half of it.
                        Restschuld_abgezinst = Restschuld_abgezinst + (vt / wt) * fg(i - 1, 17)
                        reschuld = Restschuld_abgezinst
                        fgV(1, 1) = abloesedatum
                        fgV(1, 2) = "Restschuld"
                        fgV(1, 3) = -Restschuld_abgezinst

                        fgV(1, 7) = 1
                        fgV(1, 9) = Restschuld_abgezinst
                        Exit For
                    End If
                Next i
            End If

            ' Copies every schedule row after the payoff date, continuing after the residual row
            ' if one was written.
            For i = 1 To fg.Rows.Count - 1
                If CDate(fg(i, 2)) > CDate(Ablösetermin.Value) Then
                    j = j + 1
                    fgV(j, 1) = fg(i, 2)
                    fgV(j, 2) = fg(i, 4)
                    ' Ordinary rows carry column 5 minus columns 6 and 7 as the amount. The final
                    ' row adds the remaining balance from column 19 to its payment, so the whole
                    ' debt is settled there and its balance column becomes 0.
                    If i <> fg.Rows.Count - 1 Then
                        fgV(j, 3) = fg(i, 5) - fg(i, 6) - fg(i, 7)
                        fgV(j, 4) = fg(i, 19)  'Valuta
                    Else
                        fgV(j, 2) = CStr(fgV(j, 2)) & " /+ Restschuld"
                        fgV(j, 3) = fg(i, 5) + fg(i, 19)
                        fgV(j, 4) = 0
                    End If

                    fgV(j, 9) = fg(i, 19) + fg(i, 18) - fg(i, 17) - fg(i, 12)  'Valuta Ablösefall + Valuta Regelfall - Tilg.Ablösung - Tilg.Regelfall
                End If
            Next i
            ' Drops the spare rows so the cost rows added below start directly after the schedule.
            fgV.Rows.Count = j + 1

            If VerwKost.Value <> 0 Then ' Verwaltungskosten einfügen
                ' Picks the cost interval in months and the month-end in the payoff year from
                ' which cost dates are counted.
                Select Case Combo8.SelectedIndex
                    Case 0
                        zaehlmonate = 1
                        relation = CDate("31.01." & Str(Year(Ablösetermin.Value)))
                    Case 1
                        zaehlmonate = 3
                        relation = CDate("31.03." & Str(Year(Ablösetermin.Value)))
                    Case 2
                        zaehlmonate = 6
                        relation = CDate("30.06." & Str(Year(Ablösetermin.Value)))
                    Case 3
                        zaehlmonate = 12
                        relation = CDate("31.12." & Str(Year(Ablösetermin.Value)))
                End Select
                datedata = relation
                If abloesedatum > datedata Then
                    ' Steps the cost date forward by the interval until it reaches the payoff
                    ' date. Each step is snapped to the month end because DateAdd keeps the day
                    ' number: 31.03. plus 3 months gives 30.06., then 30.09., then 30.12., which
                    ' the inner loop moves to 31.12.
                    Do
                        datedata = DateAdd(DateInterval.Month, zaehlmonate, datedata)
                        Dim secondDate As Date
                        secondDate = datedata
                        Do
                            secondDate = DateAdd(DateInterval.Day, 1, secondDate)
                        Loop While Month(secondDate) = Month(datedata)
                        datedata = DateAdd(DateInterval.Day, -1, secondDate)
                    Loop While abloesedatum > datedata
                End If
                ' Cost rows start at the first row after the trimmed schedule and run up to the
                ' last schedule date.
                startzeile = fgV.Rows.Count
                enddatum = fg(fg.Rows.Count - 1, 2)
                Call Verwaltungskosten_Termine(fgV, datedata, "Verwaltungskosten", -VerwKost.Value, zaehlmonate, 1, enddatum, 1, startzeile)
            End If

            ' Sorts by the date in column 1 so cost rows fall between schedule rows in date order
            ' before days and rates are derived.
            fgV.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1, 1)

            ' Column 6 gets the days from payoff to the row date. Column 5 gets the rate from
            ' fgWZins column 2, where row n+1 serves n full 360-day years, capped at row 12.
            For i = 1 To fgV.Rows.Count - 1
                Call ZinstagePANGV(abloesedatum, fgV(i, 1), tage)
                fgV(i, 6) = tage
                If tage <= 30 Then
                    fgV(i, 5) = CDbl(fgWZins(1, 2)) 'Wert aus der 1.ten Zeile
                ElseIf tage > 30 And (Fix(tage / 360) <> tage / 360) Then   ' Prüfung auf ganze Jahre

                    intervallaenge = CInt(Fix(tage / 360))
                    vt = tage - intervallaenge * 360
                    If intervallaenge > 11 Then intervallaenge = 11
                    z = intervallaenge + 1
                    If z > 11 Then z = 11
                    wt = 360 - vt
                    zinssatz_alt = CDbl(fgWZins(intervallaenge + 1, 2))
                    zinssatz_neu = CDbl(fgWZins(z + 1, 2))
                    fgV(i, 5) = ((zinssatz_alt * wt + zinssatz_neu * vt) / 360)
                Else
                    intervallaenge = CInt((Fix(tage / 360)))
                    If intervallaenge > 11 Then intervallaenge = 11
                    fgV(i, 5) = fgWZins(intervallaenge + 1, 2)
                End If

            Next i

            ' Number of yearly zero-bond factors needed: the calendar years from payoff to the
            ' last row date, plus one.
            intervallaenge = DateDiff(DateInterval.Year, abloesedatum, fgV(fgV.Rows.Count - 1, 1)) + 1

            With fgZerobond
                .Rows.Count = intervallaenge + 1

                zinssatz_alt = 0
                ' Bootstraps the factors as d_i = (1 - r_i × sum of earlier d) / (1 + r_i),
                ' reusing the last fgWZins rate beyond the table. With 3% then 4%, d1 ≈ 0.9709 and
                ' d2 ≈ (1 - 0.04 × 0.9709) / 1.04 ≈ 0.9242.
                For i = 1 To intervallaenge  '= in Jahren
                    If i <= fgWZins.Rows.Count - 2 Then
                        zinssatz_neu = fgWZins(i + 1, 2) / 100
                    Else
                        zinssatz_neu = fgWZins(fgWZins.Rows.Count - 1, 2) / 100
                    End If
                    .Item(i, 0) = 1 / (1 + zinssatz_neu)
                    .Item(i, 0) = .Item(i, 0) * (1 - zinssatz_neu * zinssatz_alt)
                    zinssatz_alt = .Item(i, 0) + zinssatz_alt
                    .Item(i, 1) = zinssatz_alt
                Next
            End With

            'Interpolieren auf tage: 
            For i = 1 To fgV.Rows.Count - 1  'Zinssätze Zerobond interpolieren
                ' The factor in column 7 discounts the broken part of a year simply over vt/360
                ' and the full years through the cumulative sum for n years. Column 8 is the
                ' amount in column 3 times that factor; 540 days at 3% gives (1 - 0.03 × sum for
                ' year 1) / (1 + 0.03 × 180/360).
                intervallaenge = Fix(fgV(i, 6) / 360)
                vt = fgV(i, 6) - intervallaenge * 360
                fgV(i, 7) = 1 / (1 + ((((fgV(i, 5) / 100) * (vt)) / 360)))
                fgV(i, 7) = fgV(i, 7) * (1 - (fgV(i, 5) / 100) * fgZerobond(intervallaenge, 1))
                fgV(i, 8) = fgV(i, 3) * fgV(i, 7)
                runden(fgV(i, 8), 2)
            Next i

            'Aktiv-Passiv-Vergleich

            startdatum = fgV(1, 1)
            ' Starts from the balance and date of row 1. A new balance period opens at each later
            ' row whose column 9 is non-zero and differs from the running balance.
            Restschuld_abgezinst = fgV(1, 9)
            j = 1
            For i = 2 To fgV.Rows.Count - 1
                If fgV(i, 9) <> 0 AndAlso fgV(i, 9) <> Restschuld_abgezinst Then 'Prüft, ob Valuta Ablösefall sich ändert
                    enddatum = fgV(i, 1)
                    Call ZinstagePANGV(enddatum, startdatum, tage)

                    ' Interest at RZins on the previous balance over the days since the last
                    ' change, discounted by this row's factor: 100000 at 2% over 90 days with
                    ' factor 0.99 gives 495.
                    fgV(i, 10) = (Restschuld_abgezinst * (RZins.Value / 100) * (tage)) / 360 * (fgV(i, 7))
                    runden(fgV(i, 10), 2)

                    Restschuld_abgezinst = fgV(i, 9)
                    startdatum = fgV(i, 1)
                End If
            Next i

            ' Totals of the discounted amounts and the risk savings, kept in form-level fields and
            ' shown in an added Summe row.
            abzinsraten = 0
            Risikoersparnis = 0
            For i = 1 To fgV.Rows.Count - 1
                abzinsraten = abzinsraten + fgV(i, 8)
                Risikoersparnis = Risikoersparnis + fgV(i, 10)
            Next i

            fgV.Rows.Count = fgV.Rows.Count + 1
            fgV(fgV.Rows.Count - 1, 2) = "Summe"
            fgV(fgV.Rows.Count - 1, 8) = abzinsraten
            fgV(fgV.Rows.Count - 1, 10) = Risikoersparnis

            ' leere Zeile einfügen vor Kreditablöse berechnung
            j = fgV.Rows.Count - 1
            ' Adds room for the settlement block, which starts at j+3, and for the explanatory
            ' text from j+10 on.
            fgV.Rows.Count = fgV.Rows.Count + 20
            fgV(j + 3, 2) = "Saldo per " & Ablösetermin.Text
            fgV(j + 3, 4) = reschuld

            fgV(j + 4, 2) = "+ abgezinste Beträge"
            fgV(j + 4, 3) = abzinsraten

            fgV(j + 5, 2) = "- Risiko-Ersparnis"
            fgV(j + 5, 3) = Risikoersparnis

            fgV(j + 6, 2) = "+ Bearbeitungskosten"
            fgV(j + 6, 3) = BebGeb.Value

            fgV(j + 7, 2) = "Summe Kosten"
            fgV(j + 7, 4) = abzinsraten + Risikoersparnis + BebGeb.Value

            fgV(j + 8, 2) = "= Kreditablösungsbetrag"
            ' The payoff amount is the balance at payoff plus both totals and the handling fee
            ' BebGeb.
            Ablösungsbetrag = reschuld + (abzinsraten + Risikoersparnis + BebGeb.Value)
            fgV(j + 8, 4) = Ablösungsbetrag
            fgV.Styles.Normal.WordWrap = True
            ' Free merging on the rows from j+10 lets each sentence written to a range from column
            ' 1 to the last column show as one wide cell.
            fgV.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            For i = j + 10 To fgV.Rows.Count - 1
                fgV.Rows(i).AllowMerging = True
            Next i
            cre = fgV.GetCellRange((j + 10), 1, (j + 10), fgV.Cols.Count - 1)
            cre.Data = "Im Kreditablösungsbetrag ist eine Disagiorückerstattung in Höhe von € " & Disagioerstattung & " zu Gunsten des Kreditnehmers berücksichtigt."
            cre = fgV.GetCellRange((j + 12), 1, (j + 12), fgV.Cols.Count - 1)
            cre.Data = "Aktiv-Passiv - Vergleich:"
            cre = fgV.GetCellRange((j + 13), 1, (j + 13), fgV.Cols.Count - 1)
            cre.Data = "Die Abzinsungstabelle gibt den planmäßigen Verlauf des Restdarlehens wieder."
            cre = fgV.GetCellRange((j + 14), 1, (j + 14), fgV.Cols.Count - 1)
            cre.Data = "Die einzelnen Beträge (Spalte Beschreibung) werden mit den entsprechenden Zerobondabzinsungsfaktoren abgezinst"
            cre = fgV.GetCellRange((j + 15), 1, (j + 15), fgV.Cols.Count - 1)
            cre.Data = "Als Wiederanlagezinssätze wurden die Renditen von Pfandbriefen mit entsprechenden Restlaufzeiten ab Ablösedatum herangezogen."
            cre = fgV.GetCellRange((j + 16), 1, (j + 16), fgV.Cols.Count - 1)
            cre.Data = "Zwischenwerte wurden durch Interpolation ermittelt."
            cre = fgV.GetCellRange((j + 17), 1, (j + 17), fgV.Cols.Count - 1)
            cre.Data = "Diese mathematische Vorgehensweise entspricht der Forderung des BGH."
            fgErgebnisKurz(13, 1) = "Saldo per " & Ablösetermin.Text
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
End Class
