' Builds a yearly tax table in grid fgSt from the repayment rows in grid fg. When combo10 has
' index 1, each line is a year end, with interest accrued pro rata, the disagio used and the fees;
' otherwise the rows are summed per calendar year. The table is then trimmed to its filled lines.
' Each line then gets its deductible share, a tax rate looked up by year in fgSteu, the tax, and
' that tax discounted to the loan date, with the present values summed into Barwert. A Summe line,
' whose tax total goes to Steuerersparnis, and the layout follow.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports C1.C1Pdf
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row 0 of fgSt holds the headers and row 1 is hidden, so result lines start at row 2 and
    ''' every later loop over fgSt begins there.
    ''' </summary>
    Private Sub Steuern()
        Dim jd As Integer

        Try

            Dim sd As Date
            Dim tage, tg, ja, gesTage, tageBis, tagePeriode As Integer
            Dim tgg, jr As Double
            Dim Dat, Dat1, Dat2, Jahresende, GrenzDat, FolgeDat, KDat As Date
            Dim SDW As Double
            Dim Vor, Soll, neustbetrag, Stkorz As Double
            Dim neusteuer As Double
            Dim gsaldo, geb As Double
            Dim Kzsumm As Double
            Dim kw As Object
            fgSt.Clear()
            If combo10.SelectedIndex = 1 Then

                gsaldo = 0
                geb = 0
                kw = 0

                For i = 1 To fg.Rows.Count - 1
                    geb = geb + fg(i, 15)
                    kw = kw + fg(i, 7)
                Next
                ZinstagePANGV(Kreditdatum.Value, enddatum, gesTage)
                ja = 12

                Jahresende = "31.12." & Str(Year(Kreditdatum.Value))
                FolgeDat = Jahresende
                GrenzDat = Jahresende

                ' The loop body runs once. Adding 12 months to the year end and walking to the
                ' last day of that month gives the next year end, e.g. 31.12.2020 becomes
                ' 31.12.2021, which ends the loop.
                Do While FolgeDat <= GrenzDat

                    FolgeDat = DateAdd(DateInterval.Month, ja, FolgeDat)

                    sd = FolgeDat

                    Do


                        sd = DateAdd(DateInterval.Day, 1, sd)

                    Loop Until Month(sd) <> Month(FolgeDat)

                    FolgeDat = DateAdd(DateInterval.Day, -1, sd)

                Loop
                ' j is raised before each write, so the first line lands in row 2.
                j = 1
                Dat1 = Jahresende
                If Dat1 > Kreditdatum.Text Then
                    Vor = 0
                    Kzsumm = 0
                    gsaldo = 0
                    jd = 0
                    KDat = Kreditdatum.Value
                    For i = 1 To fg.Rows.Count - 1
                        If i <> jd Then
                            Kzsumm = Kzsumm + fg(i, 15)
                            gsaldo = gsaldo + fg(i, 8)
                        End If
                        jd = i

                        ' A line is written when a row lies past the current year end Dat1, or at
                        ' the last row.
                        If CDate(fg(i, 2)) > Dat1 Or i = fg.Rows.Count - 1 Then
                            j = j + 1

                            ' Keeps at least three spare rows, growing the grid by 100 rows at a
                            ' time.
                            If j >= fgSt.Rows.Count - 3 Then fgSt.Rows.Count = j + 100
                            Dat = fg(i - 1, 2)

                            Soll = fg(i - 1, 19) + fg(i - 1, 18) - fg(i - 1, 17) - fg(i - 1, 12)

                            ' tageBis and tagePeriode receive the day counts from the previous
                            ' row's date to the year end and to this row's date.
                            ZinstagePANGV(Dat, Dat1, tageBis)

                            Dat2 = fg(i, 2)

                            ZinstagePANGV(Dat, Dat2, tagePeriode)
                            If tagePeriode <> 0 And Dat2 > Dat1 Then
                                ' Accrued share of the previous row's column 17 up to the year
                                ' end, pro rata by days, e.g. 30 of 90 days takes a third. A
                                ' zero-length period, or a last row on or before the year end,
                                ' leaves nothing accrued.
                                neustbetrag = (tageBis / tagePeriode) * fg(i - 1, 17) + fg(i - 1, 18) - fg(i - 1, 17)
                            Else
                                neustbetrag = 0
                            End If

                            ' Kzsumm already includes this row; interest it settles after the year
                            ' end belongs to the next year.
                            If Dat2 > Dat1 Then neusteuer = Kzsumm - fg(i, 15) + neustbetrag Else neusteuer = Kzsumm + neustbetrag
                            fgSt(j, 1) = Dat1
                            fgSt(j, 2) = neusteuer
                            fgSt(j, 3) = neustbetrag

                            If j > 1 Then
                                ' The year's interest expense is the rise in cumulative interest
                                ' since the previous line.
                                fgSt(j, 4) = fgSt(j, 2) - fgSt(j - 1, 2)
                            Else
                                fgSt(j, 4) = fgSt(j, 2)
                            End If

                            ' The remaining disagio falls in step with the share of total interest
                            ' still to come. For example, kw 1000, geb 10000 and neusteuer 2500
                            ' give 1000 × 7500 / 10000 = 750.
                            fgSt(j, 5) = kw * ((geb - neusteuer) / geb)

                            With fgSt
                                runden(.Item(j, 5), 2)

                            End With

                            ' The first line takes kw less the remaining disagio as disagio used.
                            ' Later lines take the drop in the remaining disagio since the
                            ' previous line.
                            If j > 2 Then
                                fgSt(j, 6) = fgSt(j - 1, 5) - fgSt(j, 5)
                            Else
                                fgSt(j, 6) = kw - fgSt(j, 5)
                            End If

                            fgSt(j, 7) = fgSt(j, 4) + fgSt(j, 6)

                            ' gsaldo already includes this row. When it lies after the year end, a
                            ' nonzero fee on it is carried into the next year instead of this one.
                            If fg(i, 8) = 0 Or Dat2 <= Dat1 Then
                                fgSt(j, 8) = gsaldo
                                gsaldo = 0
                            Else
                                fgSt(j, 8) = gsaldo - fg(i, 8)
                                gsaldo = fg(i, 8)
                            End If

                            ' After the first line, the next year end is FolgeDat. Later year ends
                            ' add 12 months and walk to the month's last day.
                            If j = 2 Then
                                Dat1 = FolgeDat
                            Else
                                Dat1 = DateAdd(DateInterval.Month, ja, Dat1)
                                sd = Dat1

                                Do
                                    sd = DateAdd(DateInterval.Day, 1, sd)
                                Loop Until Month(sd) <> Month(Dat1)

                                Dat1 = DateAdd(DateInterval.Day, -1, sd)

                            End If
                            ' If the new year end is still on or before this row's date, i is
                            ' stepped back. The loop then revisits the same row against that year
                            ' end, giving a line for each year end a long gap spans.
                            If Dat1 <= fg(i, 2) Then i = i - 1

                        End If
                    Next
                End If
            Else
                j = 2
                ' Rows of the same calendar year are summed into one line; a change of year opens
                ' a new line. The first line is the year of the first row.
                fgSt(j, 1) = "31.12." & Year(fg(1, 2))
                For i = 2 To fg.Rows.Count - 1
                    If Year(fg(i, 2)) = Year(fg(i - 1, 2)) Then
                        fgSt(j, 1) = "31.12." & Year(fg(i, 2))
                        ' Column 6 sums fg column 7, column 8 sums fg column 8 and column 4 sums
                        ' fg column 15, the same sources the other branch uses for disagio, fees
                        ' and interest.
                        fgSt(j, 6) = fgSt(j, 6) + fg(i, 7)
                        fgSt(j, 8) = fgSt(j, 8) + fg(i, 8)
                        fgSt(j, 4) = fgSt(j, 4) + fg(i, 15)
                    Else
                        j = j + 1
                        If j >= fgSt.Rows.Count - 3 Then fgSt.Rows.Count = j + 100
                        fgSt(j, 1) = "31.12." & Year(fg(i, 2))
                        fgSt(j, 6) = fg(i, 7)
                        fgSt(j, 8) = fg(i, 8)
                        fgSt(j, 4) = fg(i, 15)
                    End If
                Next
            End If

            fgSt.Rows.Count = j + 1


            For tage = 1 To fgSteu.Rows.Count - 1

                If fgSteu(tage, 1) = "" Then
                    tage -= 1

                    Exit For
                End If
            Next
            If tage = fgSteu.Rows.Count Then tage -= 1

            For i = 2 To fgSt.Rows.Count - 1

                ' Interest, disagio and fees are added up, and column 10 keeps KProz percent of
                ' that sum.
                fgSt(i, 9) = fgSt(i, 4) + fgSt(i, 6) + fgSt(i, 8)
                fgSt(i, 10) = fgSt(i, 9) * KProz.Value / 100
                ' Scanning upward from the last filled row picks the first year not after the
                ' line's year. With ascending years, that is the latest rate in force. If no year
                ' matches, column 11 is left unset.
                For tg = tage To 1 Step -1
                    If Year(fgSt(i, 1)) >= CInt(fgSteu(tg, 1)) Then
                        fgSt(i, 11) = CDbl(fgSteu(tg, 2))
                        Exit For
                    End If
                Next

                fgSt(i, 12) = (fgSt(i, 10) * fgSt(i, 11) / 100)

            Next

            Barwert = 0
            Stkorz = My.Forms.BerechnenButton.AbzinsSt.Value
            For i = 2 To fgSt.Rows.Count - 1
                ZinstagePANGV(Kreditdatum.Value, fgSt(i, 1), tgg)
                ' Whole 360-day years compound at Stkorz percent, and the remaining days add
                ' simple interest. For example, 5 % and 540 days give 1.05 × 1.025 = 1.07625.
                jr = Fix(tgg / 360)
                tgg = tgg - jr * 360

                SDW = (1 + (Stkorz / 100)) ^ jr * (1 + tgg * (Stkorz / 100) / 360)
                fgSt(i, 13) = (fgSt(i, 12) * 1) / SDW
                Barwert = Barwert + fgSt(i, 13)

            Next
            ' The Summe line totals columns 4, 6, 8, 9, 10, 12 and 13 over every line above it.
            ' The rate column 11 is not summed.
            fgSt.Rows.Count += 1
            fgSt(fgSt.Rows.Count - 1, 1) = "Summe"
            For i = 2 To fgSt.Rows.Count - 2
                fgSt(fgSt.Rows.Count - 1, 4) = fgSt(fgSt.Rows.Count - 1, 4) + fgSt(i, 4)
                fgSt(fgSt.Rows.Count - 1, 6) = fgSt(fgSt.Rows.Count - 1, 6) + fgSt(i, 6)
                fgSt(fgSt.Rows.Count - 1, 8) = fgSt(fgSt.Rows.Count - 1, 8) + fgSt(i, 8)
                fgSt(fgSt.Rows.Count - 1, 9) = fgSt(fgSt.Rows.Count - 1, 9) + fgSt(i, 9)
                fgSt(fgSt.Rows.Count - 1, 10) = fgSt(fgSt.Rows.Count - 1, 10) + fgSt(i, 10)
                fgSt(fgSt.Rows.Count - 1, 12) = fgSt(fgSt.Rows.Count - 1, 12) + fgSt(i, 12)
                fgSt(fgSt.Rows.Count - 1, 13) = fgSt(fgSt.Rows.Count - 1, 13) + fgSt(i, 13)
            Next
            ' Steuerersparnis receives the total tax as text with two decimals.
            Steuerersparnis = Format(fgSt(fgSt.Rows.Count - 1, 12), "###,#0.00")


            For i = 2 To fgSt.Cols.Count - 1
                fgSt.Cols(i).Width = 120
            Next
            ' The intermediate columns 2, 3, 5 and 7 keep their values but are hidden by zero
            ' width.
            fgSt.Cols(0).Width = 0
            fgSt.Cols(1).Width = 70
            fgSt.Cols(2).Width = 0
            fgSt.Cols(3).Width = 0
            fgSt.Cols(4).Width = 100
            fgSt.Cols(5).Width = 0
            fgSt.Cols(6).Width = 100
            fgSt.Cols(7).Width = 0
            fgSt.Cols(8).Width = 100
            fgSt.Cols(9).Width = 100
            fgSt.Cols(10).Width = 100
            fgSt.Cols(11).Width = 80
            fgSt.Cols(12).Width = 100
            fgSt.Cols(13).Width = 100
            fgSt.Font = New System.Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' The style named Ausrichtung covers the header row and the hidden row 1.
            Dim rng As C1.Win.C1FlexGrid.CellRange = fgSt.GetCellRange(0, 0, 1, fgSt.Cols.Count - 1)
            rng.Style = fgSt.Styles("Ausrichtung")
            fgSt.Rows(1).Height = 0
            fgSt.Width = 875

            fgSt(0, 1) = "Datum"
            fgSt(0, 2) = "kumulierte Zinsen"
            fgSt(0, 3) = "abgegrenzte Zinsen"
            fgSt(0, 4) = "Zinsaufwand"
            fgSt(0, 5) = "Rest-Disagio"
            fgSt(0, 6) = "Disagio"
            fgSt(0, 7) = "Zinsen incl. Disagio"
            fgSt(0, 8) = "Gebühren"
            fgSt(0, 9) = "Summe"
            fgSt(0, 10) = "abzug " + KProz.Text + " %"
            fgSt(0, 11) = "Steuersatz"
            fgSt(0, 12) = "Steuern"
            fgSt(0, 13) = "Barwert " & Stkorz & " %"

            For i = 2 To fgSt.Cols.Count - 1
                fgSt.Cols(i).Format = "##,##0.00"
            Next
            fgSt.Select(0, 0, 0, 0)
        Catch ex As System.Exception
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub


End Class
