' Works out how a loan's Disagio is refunded on early termination and how it is spread over
' accounting periods, both from the repayment schedule in the grid fg, whose data rows start at 1.
' Both routines total the interest in column 15 and the Disagio in column 7 over all rows, then
' walk the rows by their dates in column 2. Where a cut-off date falls inside a row's period, that
' period's interest is pro-rated by day counts from ZinstagePANGV. Disagio_Erstattung writes a
' refund summary into fgDis. Disagio_Abgrenzung builds a period table in fgRAP from the period
' length, first accrual date and allocation method set on BerechnenButton.
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The refund is the Disagio times the share of total interest not yet earned at the
    ''' termination date; the result goes into Disagioerstattung and the summary rows of fgDis.
    ''' </summary>
    Private Sub Disagio_Erstattung()

        Dim d1, d2 As Date
        Dim Tage1, Tage2 As Integer
        Dim ZinsenBisKündigung As Double
        Dim Zinsen, Kumulativ, Zinstage2, rest As Double
        Dim Disagio As Object

        ' CDate raises an error for text it cannot read as a date, and this routine has no Try
        ' block of its own.
        Dim Kündigung As Date =
        CDate(Ablösetermin.Text)

        If Kündigung > CDate(Kreditdatum.Text) Then
            Kumulativ = 0
            rest = 0
            For i = 1 To fg.Rows.Count - 1
                Kumulativ = Kumulativ + fg.Item(i, 15)
                ' The first row dated after the termination date marks the period from row i-1 to
                ' row i, which holds the termination date.
                If CDate(fg.Item(i, 2)) > Kündigung Then
                    d1 = CDate(fg.Item(i - 1, 2))
                    Zinstage2 = fg.Item(i - 1, 19) + fg.Item(i - 1, 18) - fg.Item(i - 1, 17) - fg.Item(i - 1, 12)
                    ' Tage1 counts the days from the period start to termination and Tage2 the
                    ' whole period, so Tage1 / Tage2 is the elapsed share.
                    Call ZinstagePANGV(d1, Kündigung, Tage1)
                    d2 = CDate(fg.Item(i, 2))
                    Call ZinstagePANGV(d1, d2, Tage2)
                    ' Adds the interest accrued before the previous row and the share of its
                    ' column 17 for the days up to termination. For example, with 15 of 30 days
                    ' and 200, the share is 100. Interest this row settles after termination is
                    ' taken out of Kumulativ again.
                    ZinsenBisKündigung = Kumulativ - fg.Item(i, 15) + (Tage1 / Tage2) * (fg.Item(i - 1, 17)) + fg.Item(i - 1, 18) - fg.Item(i - 1, 17)
                    Exit For
                End If
                ' With no row date after the termination date, all interest is used up.
                ZinsenBisKündigung = Kumulativ
            Next
        Else
            ' If the termination date is not after the credit date, ZinsenBisKündigung stays 0 and
            ' the whole Disagio is refunded.
            ZinsenBisKündigung = 0
        End If

        ' These totals are the denominator of the refund ratio.
        Zinsen = 0
        Disagio = 0
        For i = 1 To fg.Rows.Count - 1
            Zinsen = Zinsen + fg.Item(i, 15)
            Disagio = Disagio + fg.Item(i, 7)
        Next
        ' For example, Disagio 1200, Zinsen 10000 and ZinsenBisKündigung 4000 give 1200 * 6000 /
        ' 10000 = 720.
        Disagioerstattung = Disagio * ((Zinsen - ZinsenBisKündigung) / Zinsen)
        runden(Disagioerstattung, 2)

        ' Column 2 holds amounts and column 3 their share of total interest, so row 5 is always 1.
        fgDis(5, 1) = "Zinsen bis Ende Laufzeit  " & enddatum
        fgDis(5, 2) = Zinsen
        fgDis(5, 3) = 1
        fgDis(6, 1) = "Zinsen bis zur Kündigung " & Ablösetermin.Text
        fgDis(6, 2) = ZinsenBisKündigung
        fgDis(6, 3) = (ZinsenBisKündigung / Zinsen)
        fgDis(7, 1) = "unverbrauchtes Disagio"
        ' The unused share is the complement of the used share, and row 10 reuses it as the refund
        ' ratio (0.6 in the example above).
        fgDis(7, 3) = 1 - fgDis(6, 3)
        fgDis(9, 1) = "Disagio"
        fgDis(9, 2) = Disagio
        fgDis(10, 1) = "Disagioerstattung"
        fgDis(10, 2) = Disagioerstattung
        fgDis(10, 3) = fgDis(7, 3)

    End Sub

    ''' <summary>
    ''' Each table row shows cumulated interest up to an accrual date and how much Disagio is used
    ''' by then, either in proportion to interest or linearly by days.
    ''' </summary>
    Private Sub Disagio_Abgrenzung()
        Try
            ' Clearing first keeps rows from an earlier run out of the table.
            fgRAP.Clear()
            Dim d1, d2 As Date
            Dim Tage1, Tage2, Tage As Integer
            Dim abgegrenzteZinsen As Double
            Dim i1 As Integer
            Dim Kumulativ, Zinsen, Abgrenzung, Zinstage2, rest As Double
            Dim Zinstage As Integer
            Dim Disagio As Object
            Dim Abgrenzdatum, datum2, datum3, Periodenende, Periodenbeginn, mystart As Date
            Dim myStep As Integer
            Dim myDate As Date
            Dim range As CellRange

            Zinsen = 0
            Disagio = 0
            For i = 1 To fg.Rows.Count - 1
                Zinsen = Zinsen + fg.Item(i, 15)
                Disagio = Disagio + fg.Item(i, 7)
            Next
            ' Zinstage, the days from credit date to end date, is the divisor of the linear
            ' method.
            Call ZinstagePANGV(Kreditdatum.Value, enddatum, Zinstage) ' Zinstage

            ' Indexes 0 to 3 choose periods of 1, 3, 6 or 12 months, each starting from that
            ' period's first end in the year of the first accrual date.
            Select Case BerechnenButton.Combo2.SelectedIndex

                Case 0
                    myStep = 1
                    ' The string is turned into a Date implicitly, so this relies on the current
                    ' culture reading day before month.
                    mystart = "31.01." & Str(Year(CDate(BerechnenButton.FirstAbgrenz_Datum.Value)))
                Case 1
                    myStep = 3
                    mystart = "31.03." & Str(Year(CDate(BerechnenButton.FirstAbgrenz_Datum.Value)))
                Case 2
                    myStep = 6
                    mystart = "30.06." & Str(Year(CDate(BerechnenButton.FirstAbgrenz_Datum.Value)))
                Case 3
                    myStep = 12
                    mystart = "31.12." & Str(Year(CDate(BerechnenButton.FirstAbgrenz_Datum.Value)))
            End Select
            myDate = mystart

            datum3 = CDate(BerechnenButton.FirstAbgrenz_Datum.Value)
            ' Moves myDate to the first period end after the first accrual date. For example,
            ' quarterly with 15.05 gives 31.03, then 30.06, where it stops.
            Do Until datum3 < myDate
                myDate = DateAdd(DateInterval.Month, myStep, myDate)
                datum2 = myDate
                Do
                    datum2 = DateAdd(DateInterval.Day, 1, datum2)
                Loop While Month(datum2) = Month(myDate)
                myDate = DateAdd(DateInterval.Day, -1, datum2)
            Loop

            ' j is the last written table row; rows 0 and 1 hold headers, so the first entry lands
            ' in row 2.
            j = 1
            Abgrenzdatum = CDate(BerechnenButton.FirstAbgrenz_Datum.Value)

            ' With a first accrual date not after the credit date, no entries are made and only
            ' the headers remain.
            If Abgrenzdatum > CDate(Kreditdatum.Text) Then


                Kumulativ = 0
                rest = 0

                ' i1 holds the last row whose interest was added, so that a row visited again
                ' after the step-back below is not counted twice.
                i1 = 0
                Periodenbeginn = CDate(Kreditdatum.Value)
                For i = 1 To fg.Rows.Count - 1
                    If i <> i1 Then
                        Kumulativ = Kumulativ + fg.Item(i, 15)
                    End If
                    i1 = i

                    ' An entry is written when this row's period holds the accrual date, or when
                    ' the last row is reached.
                    If CDate(fg.Item(i, 2)) > Abgrenzdatum Or (i = fg.Rows.Count - 1) Then

                        ' Index 0 uses Disagio in proportion to earned interest; any other index
                        ' spreads it linearly by days.
                        If BerechnenButton.Combo3.SelectedIndex = 0 Then

                            j = j + 1
                            ' The table grows in blocks of 100 rows and is trimmed to j + 1 rows
                            ' at the end.
                            If j >= fgRAP.Rows.Count - 3 Then fgRAP.Rows.Count = j + 100

                            d1 = CDate(fg.Item(i - 1, 2))
                            Zinstage2 = fg.Item(i - 1, 19) + fg.Item(i - 1, 18) - fg.Item(i - 1, 17) - fg.Item(i - 1, 12)
                            Call ZinstagePANGV(d1, Abgrenzdatum, Tage1)
                            d2 = CDate(fg.Item(i, 2))
                            Call ZinstagePANGV(d1, d2, Tage2)

                            ' A last row on or before the accrual date leaves nothing accrued.
                            If Tage2 <> 0 And d2 > Abgrenzdatum Then
                                abgegrenzteZinsen = (Tage1 / Tage2) * (fg.Item(i - 1, 17)) + (fg.Item(i - 1, 18)) - (fg.Item(i - 1, 17))
                            Else
                                abgegrenzteZinsen = 0
                            End If

                            ' Kumulativ includes this row; interest it settles after the accrual date
                            ' belongs to the next period.
                            If d2 > Abgrenzdatum Then Abgrenzung = Kumulativ - fg.Item(i, 15) + abgegrenzteZinsen Else Abgrenzung = Kumulativ + abgegrenzteZinsen

                            fgRAP(j, 1) = Abgrenzdatum
                            fgRAP(j, 2) = Abgrenzung
                            fgRAP(j, 3) = abgegrenzteZinsen
                            If j > 1 Then fgRAP(j, 4) = fgRAP(j, 2) - fgRAP(j - 1, 2) Else fgRAP(j, 4) = fgRAP(j, 2)
                            ' Remaining Disagio is the Disagio times the share of interest still
                            ' to come after the accrual date.
                            fgRAP(j, 5) = Disagio * ((Zinsen - Abgrenzung) / Zinsen)
                            runden(fgRAP(j, 5), 2)
                            ' Use in the period is the fall in remaining Disagio, taken from the
                            ' full Disagio for the first entry.
                            If j > 2 Then fgRAP(j, 6) = fgRAP(j - 1, 5) - fgRAP(j, 5) Else fgRAP(j, 6) = Disagio - fgRAP(j, 5)
                            fgRAP(j, 7) = fgRAP(j, 4) + fgRAP(j, 6)

                            ' The first entry uses the first accrual date itself, the second
                            ' myDate, and each later one adds myStep months and moves to the
                            ' month's last day. This is needed because DateAdd keeps the day, so
                            ' 30.04 plus one month gives 30.05 and then 31.05.
                            If j = 2 Then
                                Abgrenzdatum = myDate
                            Else
                                Abgrenzdatum = DateAdd(DateInterval.Month, myStep, Abgrenzdatum)
                                datum2 = Abgrenzdatum
                                Do
                                    datum2 = DateAdd(DateInterval.Day, 1, datum2)
                                Loop While Month(datum2) = Month(Abgrenzdatum)
                                Abgrenzdatum = DateAdd(DateInterval.Day, -1, datum2)

                            End If
                            ' Stepping back makes Next return to the same row, since its period
                            ' can hold several accrual dates.
                            If Abgrenzdatum <= fg.Item(i, 2) Then i = i - 1

                        Else

                            j = j + 1
                            If j >= fgRAP.Rows.Count - 3 Then fgRAP.Rows.Count = j + 100

                            d1 = CDate(fg.Item(i - 1, 2))
                            Zinstage2 = fg.Item(i - 1, 19) + fg.Item(i - 1, 18) - fg.Item(i - 1, 17) - fg.Item(i - 1, 12)
                            Call ZinstagePANGV(d1, Abgrenzdatum, Tage1)
                            d2 = CDate(fg.Item(i, 2))
                            Call ZinstagePANGV(d1, d2, Tage2)

                            ' Interest is accrued as in the branch above.
                            If Tage2 <> 0 And d2 > Abgrenzdatum Then
                                abgegrenzteZinsen = (Tage1 / Tage2) * (fg.Item(i - 1, 17)) + (fg.Item(i - 1, 18)) - (fg.Item(i - 1, 17))
                            Else
                                abgegrenzteZinsen = 0
                            End If


                            If d2 > Abgrenzdatum Then Abgrenzung = Kumulativ - fg.Item(i, 15) + abgegrenzteZinsen Else Abgrenzung = Kumulativ + abgegrenzteZinsen

                            ' The period runs from the previous accrual date, or the credit date
                            ' for the first entry, to this accrual date, but not past enddatum.
                            Periodenende = Abgrenzdatum
                            If Periodenende > enddatum Then Periodenende = enddatum
                            Call ZinstagePANGV(Periodenbeginn, Periodenende, Tage)

                            fgRAP(j, 1) = Abgrenzdatum
                            fgRAP(j, 2) = Abgrenzung
                            fgRAP(j, 3) = abgegrenzteZinsen
                            If j > 1 Then fgRAP(j, 4) = fgRAP(j, 2) - fgRAP(j - 1, 2) Else fgRAP(j, 4) = fgRAP(j, 2)
                            ' For example, Disagio 1000, Zinstage 3600 and Tage 90 give 25 for
                            ' this period.
                            fgRAP(j, 6) = Disagio * Tage / Zinstage
                            runden(fgRAP(j, 6), 2)
                            ' Here use is computed first and remaining Disagio follows, the
                            ' reverse of the proportional branch.
                            If j > 2 Then fgRAP(j, 5) = fgRAP(j - 1, 5) - fgRAP(j, 6) Else fgRAP(j, 5) = Disagio - fgRAP(j, 6)
                            fgRAP(j, 7) = fgRAP(j, 4) + fgRAP(j, 6)

                            ' The next period starts where this one ends.
                            Periodenbeginn = Abgrenzdatum
                            If j = 2 Then
                                Abgrenzdatum = myDate
                            Else
                                Abgrenzdatum = DateAdd(DateInterval.Month, myStep, Abgrenzdatum)
                                datum2 = Abgrenzdatum
                                Do
                                    datum2 = DateAdd(DateInterval.Day, 1, datum2)
                                Loop While Month(datum2) = Month(Abgrenzdatum)
                                Abgrenzdatum = DateAdd(DateInterval.Day, -1, datum2)

                            End If
                            ' Same step-back as in the branch above.
                            If Abgrenzdatum <= fg.Item(i, 2) Then i = i - 1

                        End If
                    End If
                Next
            End If

            ' Cuts off the spare rows added while growing.
            fgRAP.Rows.Count = j + 1
            For i = 2 To fgRAP.Cols.Count - 1
                fgRAP.Cols(i).Width = 120
            Next
            ' Width 0 hides column 0 and the cumulated interest in column 2.
            fgRAP.Cols(0).Width = 0
            fgRAP.Cols(1).Width = 70
            fgRAP.Cols(2).Width = 0

            fgRAP.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            ' The style "Ausrichtung" is applied to both header rows, 0 and 1.
            range = fgRAP.GetCellRange(0, 0, 1, fgRAP.Cols.Count - 1)
            range.Style = fgRAP.Styles("Ausrichtung")

            fgRAP.Width = 695
            fgRAP(0, 1) = "Datum"
            fgRAP(0, 2) = "kumulierte Zinsen"
            fgRAP(0, 3) = "abgegrenzte Zinsen"
            fgRAP(1, 3) = "A"
            fgRAP(0, 4) = "Zinsaufwand"
            fgRAP(1, 4) = "B (incl. A)"
            fgRAP(0, 5) = "Rest-Disagio"
            fgRAP(1, 5) = "C"
            fgRAP(0, 6) = "Verbrauch Disagio"
            fgRAP(1, 6) = "D"
            fgRAP(0, 7) = "Zinsen incl. Disagio"
            fgRAP(1, 7) = "E = B + D"
            For i = 2 To fgRAP.Cols.Count - 1
                fgRAP.Cols(i).Format = "##,##0.00"
            Next
            fgRAP.Select(0, 0, 0, 0)

        Catch ex As Exception
            ' Any error ends the run with a message box and leaves the table as far as it was
            ' filled.
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

End Class
