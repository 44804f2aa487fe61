' Fills the form's grid fg with a cash-flow table, either for an LV savings plan or for an
' investment plan, reading its settings from form controls and leaving row generation to shared
' series routines. rechnenLV writes regular rates and special rates into fg, appends a payout row
' and can solve for the payout that meets a target yield. rechnenInvest gathers payments,
' withdrawals and year-end interest dates in a temporary grid, computes an interest ledger there
' and transfers it into fg. Both methods keep form-level state such as startzeile between helper
' calls, and both report a failure only by putting fehlertext into TTs.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds fg from scratch in this order: regular LV rates, special rates, payout row, then an
    ''' optional payout solve and a final sort.
    ''' </summary>
    Private Sub rechnenLV()
        Dim LVGrund As Double
        Dim Zkm As Double
        Dim Zkm2 As Integer
        Dim Dynanpassung As Single
        Dim Dynanpassungproz As Single
        Dim z1 As Double
        Dim mindestlaufzeit As Date
        Dim LVcap As Integer
        Dim Effzins As Double

        Try
            fg.Clear()
            fg.Rows.Count = 50

            ' Zkm is the number of months between rates and Zkm2 the number of rates per year,
            ' e.g. index 1 gives 3 and 4; any other index leaves both at 0.
            Select Case Combo8.SelectedIndex
                Case 0
                    Zkm = 1
                    Zkm2 = 12

                Case 1
                    Zkm = 3
                    Zkm2 = 4

                Case 2
                    Zkm = 6
                    Zkm2 = 2

                Case 3
                    Zkm = 12
                    Zkm2 = 1

            End Select

            ' At most one option sets a non-zero adjustment, either a fixed euro step or a
            ' percentage step; if no option is checked, both stay 0.
            If RadioButton7.Checked Then

                Dynanpassung = 0
                Dynanpassungproz = 0

            ElseIf RadioButton8.Checked Then

                Dynanpassung = CSng(DynEuro.Value)
                Dynanpassungproz = 0

            ElseIf RadioButton9.Checked Then

                Dynanpassung = 0
                Dynanpassungproz = CSng(Dynproz.Value)

            End If

            ' When no limit is ticked, a very large count is passed so that the count does not end
            ' the adjustments.
            If check2.Checked Then
                z1 = CDbl(DynAnzahl.Value)
            Else
                z1 = 999990000.0#
            End If

            ' The minimum term ends either a set number of months after the start date or at the
            ' entered end date, and it caps both regular and special payments.
            If RadioButton10.Checked Then
                mindestlaufzeit = DateAdd(DateInterval.Month, CDbl(AnzMon.Value), CDate(LVDatum.Value))
            Else
                mindestlaufzeit = CDate(Ratenddatum.Value)
            End If

            LVZahlungsreihe(fg, CDate(LVDatum.Value), CSng(LVRate.Value), "LV - Rate", CStr(Zkm2), CInt(Zkm), 1, CInt(z1), Dynanpassung, Dynanpassungproz, 9999999999999.0!, 0, CStr(mindestlaufzeit), ultimo, False, 1, 8)

            ' Special rows are read in order, and reading stops at the first row with no amount,
            ' no valid date or a date after the minimum term.
            For i = 1 To fgLVSz.Rows.Count - 1
                If Len(fgLVSz.Item(i, 2)) > 0 And IsDate(fgLVSz.Item(i, 1)) Then
                    If CDate(fgLVSz.Item(i, 1)) <= mindestlaufzeit Then
                        Dim Monate As Object
                        Monate = Trim(Mid(CStr(fgLVSz.Item(i, 3)), 1, 2))

                        ' The first two characters of column 3 give the cycle in months: 'Ei' or
                        ' blank means a single payment, and e.g. '12' repeats the amount every 12
                        ' months with column 4 as the count argument.
                        If Monate = "Ei" Or Monate = "" Then
                            'Sonderzahlung
                            startzeile = fg.Rows.Count
                            LVSonderZahlungsreihe(fg, CDate(fgLVSz.Item(i, 1)), CSng(fgLVSz.Item(i, 2)), "LV-Sonderrate", "1", CInt(Zkm), 1, 1, 0.0!, 0.0!, 9999999999999.0!, 0.0!, CStr(mindestlaufzeit), ultimo, False, startzeile, 8)
                        Else
                            'Sonderzyklus
                            startzeile = fg.Rows.Count
                            ' Zkm keeps this cycle afterwards, so single payments read later in
                            ' this loop are passed this value instead of the Combo8 one.
                            Zkm = CInt(Trim(Mid(CStr(fgLVSz.Item(i, 3)), 1, 2)))
                            LVSonderZahlungsreihe(fg, CDate(fgLVSz.Item(i, 1)), CSng(fgLVSz.Item(i, 2)), "LV-Sonderrate", CStr(fgLVSz.Item(i, 4)), CInt(Zkm), 1, 1, 0.0!, 0.0!, 9999999999999.0!, 0.0!, CStr(mindestlaufzeit), ultimo, False, startzeile, 8)

                        End If
                    Else
                        Exit For

                    End If
                Else
                    Exit For
                End If

            Next

            'Auszahlung
            startzeile = fg.Rows.Count

            ' The payout is either entered directly or estimated as the column 5 total of all rows
            ' so far times 1.2, e.g. 30,000 paid in gives 36,000.
            If RadioButton12.Checked Then
                LVGrund = CDbl(Ablaufleistung.Value)
            Else
                LVGrund = 0
                For i = 1 To fg.Rows.Count - 1
                    LVGrund = LVGrund + fg.Item(i, 5)
                Next
                LVGrund = LVGrund * 1.2 'ca. Wert für Gewinn/Zinsen

            End If
            ' The payout becomes one extra row with its date in column 2, type 8 in column 3 and
            ' the amount in column 6.
            startzeile = fg.Rows.Count
            fg.Rows.Count = startzeile + 1

            fg.Item(startzeile, 2) = Ablaufdatum.Value
            fg.Item(startzeile, 3) = 8
            fg.Item(startzeile, 4) = "Auszahlung LV"
            fg.Item(startzeile, 6) = LVGrund

            ' With this option the payout is solved with the secant method so that the effective
            ' rate of all flows equals LVRendite.
            If RadioButton13.Checked Then

                fgeffzins.Clear()
                fgefftableau.Clear()
                ' The payout row is LVcap - 1 because it was appended last; each fgeffzins row
                ' gets the date and column 5 minus column 6, so payments and the payout carry
                ' opposite signs.
                LVcap = fg.Rows.Count

                fgeffzins.Rows.Count = LVcap
                fgeffzins.Cols.Count = 10

                fgefftableau.Rows.Count = LVcap
                fgefftableau.Cols.Count = 10

                For i = 1 To LVcap - 1
                    fgeffzins.Item(i, 1) = fg.Item(i, 2)
                    fgeffzins.Item(i, 4) = -fg.Item(i, 6) + fg.Item(i, 5)

                Next

                effzinsglobal(fgeffzins, CByte(fgVW.Item(1, 1)), fgefftableau, Effzins)

                ' Ko1 is the achieved rate minus the target rate for the first guess B1; the
                ' second guess B2 is 10% higher and gives Ko2.
                Ko1 = Effzins - LVRendite.Value

                B1 = LVGrund
                LVGrund = LVGrund * 1.1
                fg.Item(LVcap - 1, 6) = LVGrund
                fgeffzins.Item(LVcap - 1, 4) = -fg.Item(LVcap - 1, 6) + fg.Item(LVcap - 1, 5)

                effzinsglobal(fgeffzins, CByte(fgVW.Item(1, 1)), fgefftableau, Effzins)
                Ko2 = Effzins - LVRendite.Value

                B2 = LVGrund

                Do
                    ' Secant step: with B1 10,000, Ko1 -0.5, B2 11,000 and Ko2 0.3 it gives 10,000
                    ' + 0.5 × 1,000 / 0.8 = 10,625, after which the last two guesses shift along.
                    LVGrund = B1 - Ko1 * (B2 - B1) / (Ko2 - Ko1)

                    fg.Item(LVcap - 1, 6) = LVGrund
                    fgeffzins.Item(LVcap - 1, 4) = -fg.Item(LVcap - 1, 6) + fg.Item(LVcap - 1, 5)

                    effzinsglobal(fgeffzins, CByte(fgVW.Item(1, 1)), fgefftableau, Effzins)
                    ' The loop ends once two successive gaps differ by less than 0.01.
                    B1 = B2
                    Ko1 = Ko2
                    B2 = LVGrund
                    Ko2 = Effzins - LVRendite.Value

                Loop Until Math.Abs(Ko1 - Ko2) < 0.01

            End If

            ' Sorting on columns 2 to 3 interleaves all series by date, with rows on the same day
            ' ordered by type.
            fg.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 2, 3)


        Catch
            ' Any error ends the calculation and only shows fehlertext, leaving fg as far as it
            ' got.
            TTs.Text = fehlertext

        End Try

    End Sub

    Private Sub rechnenInvest()
        ' ZkmZins stays Nothing until a cycle row is read, so CInt turns it into 0 for any earlier
        ' single payments; later calls get the last cycle read.
        Dim ZkmZins As Object

        Try
            fg.Clear()
            fg.Rows.Count = 50

            Dim fgtotal1 As New C1.Win.C1FlexGrid.C1FlexGrid
            fgtotal1.Clear()

            Dim Monate As Object
            Dim aufint As Object = True

            ' Starting at row 1 puts the Kursgewinn condition row, dated at the first invest row,
            ' at the top of fgtotal1 before any payments.
            startzeile = 1

            'Erste Zeile der Invest-Zahlungsreihe muss mit den ursprünglichen Konditionen eingegeben werden
            Zinskonditionenreihe(fgtotal1, CDate(fgInvZ.Item(1, 1)), "Kursgewinn %", 1, 1, 1, CSng(Kursgewinn.Value), CSng(Kursgewinn.Value), 0.0#, CSng(Kursgewinn.Value), CSng(Kursgewinn.Value), 0.0#, 0, CStr(fgInvZ.Item(1, 1)), 1, startzeile)

            For i = 1 To fgInvZ.Rows.Count - 1
                ' Rows with no amount or no valid date are skipped, but the first rate dated after
                ' InvAuszDatum ends the loop; each rate is passed with Ausgabeaufschlag.
                If Len(fgInvZ.Item(i, 2)) > 0 And IsDate(fgInvZ.Item(i, 1)) Then
                    If CDate(fgInvZ.Item(i, 1)) <= InvAuszDatum.Value Then
                        Monate = Trim(Mid(CStr(fgInvZ.Item(i, 3)), 1, 2))

                        If Monate = "Ei" Or Monate = "" Then
                            startzeile = fgtotal1.Rows.Count
                            Zahlungsreihe(fgtotal1, CDate(fgInvZ.Item(i, 1)), CSng(fgInvZ.Item(i, 2)), "Invest-Rate", "1", CInt(ZkmZins), 1, 1, 0.0!, 0.0!, 99999999999.0#, 0, CStr(InvAuszDatum.Value), 1, False, fgtotal1.Rows.Count, 1, 1, CDbl(Ausgabeaufschlag.Value))
                        Else
                            ZkmZins = CInt(Trim(Mid(CStr(fgInvZ.Item(i, 3)), 1, 2)))
                            Zahlungsreihe(fgtotal1, CDate(fgInvZ.Item(i, 1)), CSng(fgInvZ.Item(i, 2)), "Invest-Rate", CStr(fgInvZ.Item(i, 4)), CInt(ZkmZins), 1, 1, 0.0!, 0.0!, 99999999999.0#, 0, CStr(InvAuszDatum.Value), 1, False, fgtotal1.Rows.Count, 1, 1, CDbl(Ausgabeaufschlag.Value))
                        End If
                    Else
                        Exit For
                    End If
                End If
            Next

            For i = 1 To fgInvE.Rows.Count - 1
                If Len(fgInvE.Item(i, 2)) > 0 And IsDate(fgInvE.Item(i, 1)) Then
                    startzeile = fgtotal1.Rows.Count
                    ' Withdrawals stop at the first incomplete row and are passed with sign -1 and
                    ' no surcharge.
                    Zahlungsreihe(fgtotal1, CDate(fgInvE.Item(i, 1)), CSng(fgInvE.Item(i, 2)), "Entnahme", "1", CInt(ZkmZins), 1, 1, 0.0!, 0.0!, 99999999999.0#, -999999999.0#, CStr(InvAuszDatum.Value), 1, False, fgtotal1.Rows.Count, 1, -1, 0.0#)
                Else
                    Exit For
                End If
            Next

            fgtotal1.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1, 1)

            ' After the sort by date, the last row holds the latest payment date.
            letzteRateInvDatum = CDate(fgtotal1.Item(fgtotal1.Rows.Count - 1, 1))

            Dim Jahresende As Date

            ' Interest dates start on 31 December of the first invest year and repeat every 12
            ' months up to InvAuszDatum.
            Jahresende = CDate("31.12." & CStr(Year(CDate(fgInvZ.Item(1, 1)))))
            Zinsterminreihe(fgtotal1, Jahresende, "Zinstermin", "999999999", 12, 1, CStr(InvAuszDatum.Value), 1, fgtotal1.Rows.Count, 2)

            ' The interest rows were appended at the end, so a second sort puts them in date order
            ' before the ledger is computed.
            fgtotal1.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1, 1)

            zinsstaffelrechnen(fgtotal1, 0)

            ' The computed ledger in fgtotal1 is transferred into fg, with aufint set to True.
            ZinsstaffelKreditübertragung(fgtotal1, fg, aufint)

        Catch
            TTs.Text = fehlertext

        End Try

    End Sub

End Class
