' Builds the repayment schedule of an instalment loan from the form's inputs and writes its totals
' and key dates into the summary grid fgErgebnisKurz. rechnenRKredit reads the interval, rounding
' step and insurance share from the controls, then takes one of two paths chosen by Combo13: one
' derives the total owed and splits it into equal instalments plus one leftover instalment, the
' other takes its instalments row by row from fgRKredit. Both paths hand their amounts to
' RatenkreditZahlungsreihe to fill fgR, then run Zinstilgungsverteilung and
' ZinsstaffelRatenkreditKreditübertragung_NegativeTilgung on it in that order. The form-level
' fields abst, hi3, datenok and startzeile are written here and keep their values after the call.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub rechnenRKredit()
        'Berechnung der Ratenhöhe
        Dim senden As Object
        Dim avsumme As Double
        Dim raterf As Integer
        Dim zinsabzug As Double
        Dim sonzinsanteil As Double
        Dim Laufrate As Double
        Dim letzrate As Double
        Dim ausdatum As Object
        Dim dt As Date
        Dim nt24 As Integer
        Dim unterschreitung As Double
        Dim zins30 As Double
        Dim gewunender As Double
        Dim neuMonatsrate As Double
        Dim AR As Double
        Dim TR As Double
        Dim LR As Double
        Dim az As Integer
        Dim zaehlzins1 As Double
        Dim nennzins1 As Integer
        Dim zinsebinsg1 As Double
        Dim isumme1 As Double
        Dim tilrest1 As Double
        Dim ti1 As Double
        Dim K2 As Double
        Try

            ' All three output grids are emptied before anything else, so a failure caught at the
            ' end leaves only what was written up to that point.
            fgefftableau.Clear()
            Dim rewanteil As Double = 0
            Dim rundbetrag As Double = 0
            Dim erfa, ausw As Object


            fgR.Clear()
            fg.Clear()
            fg.Rows.Count = 50

            ' abst is the number of months between instalments: 1, 3, 6 or 12 for the four
            ' entries; with no selection it keeps its earlier value.
            Select Case Combo16.SelectedIndex
                Case 0
                    abst = 1
                Case 1
                    abst = 3
                Case 2
                    abst = 6
                Case 3
                    abst = 12
            End Select


            ' Rounding step for the instalment; it stays 0 when nothing is selected.
            Select Case combo10.SelectedIndex
                Case 0 : rundbetrag = 1
                Case 1 : rundbetrag = 10
                Case 2 : rundbetrag = 100
            End Select

            ' Insurance share: the monthly premium times the instalment count, or a lump sum; it
            ' stays 0 if neither button is checked.
            If RadioButton15.Checked = True Then
                rewanteil = RSVMonatsrate.Value * RAnzahl.Value
            ElseIf RadioButton16.Checked = True Then
                rewanteil = RSVGesamtsumme.Value
            End If


            If Combo13.SelectedIndex = 0 Then
                'Kreditübertragung
                senden = RDarlehensbetrag.Value
                ' Example: 10,000 at 2 % gives avsumme 200; with a 300 insurance share hi3 is
                ' 10,500, and 3 % on that gives zinsabzug 315.
                avsumme = (RDarlehensbetrag.Value * (RCourtage.Value / 100))
                hi3 = senden + avsumme + rewanteil
                zinsabzug = (hi3 * RBebkost.Value / 100)

                ' Ausgabe kurz
                fgErgebnisKurz(16, 2) = Format(RDarlehensbetrag.Value, "###,#0.00 €")
                fgErgebnisKurz(17, 2) = Format(rewanteil, "###,#0.00 €")
                fgErgebnisKurz(18, 2) = Format(avsumme, "###,#0.00 €")
                fgErgebnisKurz(19, 2) = Format(hi3, "###,#0.00 €")
                fgErgebnisKurz(20, 2) = Format(zinsabzug, "###,#0.00 €")

                fgErgebnisKurz(22, 2) = Format(RKost.Value, "###,#0.00 €")
                fgErgebnisKurz(16, 4) = "Auszahlung"
                fgErgebnisKurz(16, 5) = RAuszDatum.Value
                fgErgebnisKurz(17, 4) = "1. Ratenzahlung"
                fgErgebnisKurz(17, 5) = RRatbeginndatum.Value
                fgErgebnisKurz(18, 4) = "1. Tilgungsverrechnung"
                fgErgebnisKurz(18, 5) = RRatbeginndatum.Value
                fgErgebnisKurz(19, 4) = "1. Zinsverrechnung"
                fgErgebnisKurz(19, 5) = RRatbeginndatum.Value
                fgErgebnisKurz(20, 4) = "Zahlungsweise"
                fgErgebnisKurz(20, 5) = Combo16.Text
                fgErgebnisKurz(21, 4) = "Tilgungsverrechnung"
                fgErgebnisKurz(21, 5) = Combo16.Text
                fgErgebnisKurz(22, 4) = "Zinsverrechnung"
                fgErgebnisKurz(22, 5) = Combo16.Text

                ' effektiven Zinssatz berechnen
                If Combo9.SelectedIndex = 0 Then
                    zaehlzins1 = RZins.Value
                Else
                    zaehlzins1 = RZins.Value / 12
                End If

                Select Case Combo16.SelectedIndex
                    Case 0
                        nennzins1 = 30
                        nt24 = 1
                    Case 1
                        nennzins1 = 90
                        nt24 = 3
                    Case 2
                        nennzins1 = 180
                        nt24 = 6
                    Case 3
                        nennzins1 = 360
                        nt24 = 12
                End Select

                ' RAnzahl cancels out and nennzins1 is always 30 × nt24, so this is hi3 × rate /
                ' 100 / 30, the interest per day on a 30-day month; 10,500 at 0.5 gives 10,500 ×
                ' 0.005 / 30 = 1.75.
                zinsebinsg1 = ((hi3 * nt24 * RAnzahl.Value * (zaehlzins1 / 100)) / (RAnzahl.Value * nennzins1))

                If Check3.Checked = True Then
                    ' dt is the due date of the last instalment: the first date plus nt24 ×
                    ' (RAnzahl − 1) months, e.g. 35 months on for 36 monthly instalments.
                    dt = (DateAdd(DateInterval.Month, nt24 * (RAnzahl.Value - 1), RRatbeginndatum.Value))
                    ausdatum = RAuszDatum.Value

                    ' zins30 gets no value anywhere else in this method, so sonzinsanteil rests
                    ' entirely on what this call leaves in it.
                    ZinstagePANGV(ausdatum, dt, zins30)

                    sonzinsanteil = zinsebinsg1 * zins30
                Else
                    ' Without the checkbox every period counts as 30 × nt24 days: 1.75 × 36 × 30 =
                    ' 1,890 in the running example.
                    sonzinsanteil = zinsebinsg1 * RAnzahl.Value * nennzins1

                End If

                runden(sonzinsanteil, 2)

                fgErgebnisKurz(21, 2) = Format(sonzinsanteil, "###,#0.00 €")
                ' Total owed: 10,500 + 315 + costs 0 + 1,890 = 12,705 in the running example.
                letzrate = hi3 + zinsabzug + RKost.Value + sonzinsanteil
                fgErgebnisKurz(23, 2) = Format(letzrate, "###,#0.00 €")

                Laufrate = letzrate / RAnzahl.Value
                runden(Laufrate, 2)

                gewunender = Laufrate
                neuMonatsrate = Laufrate

                ' The last instalment takes what the equal ones leave over: 12,705 / 36 ≈
                ' 352.9167; with Laufrate at 352.92 it is 12,705 − 35 × 352.92 = 352.80.
                unterschreitung = letzrate - ((RAnzahl.Value - 1) * Laufrate)
                runden(unterschreitung, 2)


                ' gewunender, neuMonatsrate and unterschreitung are passed to
                ' RatenkreditZahlungsreihe as the first, the regular and the last instalment.
                ' Cases 1 and 2 put the leftover into the first instalment, cases 3 and 4 into the
                ' last; cases 1 and 3 round up, 2 and 4 round down to a multiple of rundbetrag.
                Select Case Combo12.SelectedIndex
                    Case 0 'Ohne Rundung
                        gewunender = Laufrate
                        neuMonatsrate = Laufrate
                        unterschreitung = letzrate - ((RAnzahl.Value - 1) * Laufrate)
                        runden(unterschreitung, 2)
                        'Fall oR
                    Case 1 ' Aufrunden vom Benutzer eingestellte Größe
                        ' Skipped only when Laufrate is already whole and the step is 1, which
                        ' keeps the unrounded values set above. With step 10, 352.92 becomes 360
                        ' and the first instalment 12,705 − 35 × 360 = 105.
                        If Laufrate <> Fix(Laufrate) Or combo10.SelectedIndex <> 0 Then
                            senden = rundbetrag * Math.Ceiling(Laufrate / rundbetrag)
                            neuMonatsrate = senden
                            unterschreitung = senden
                            gewunender = letzrate - ((RAnzahl.Value - 1) * senden)
                            runden(gewunender, 2)
                            ' A negative leftover only clears datenok and colours the status line;
                            ' the schedule below is still built with it.
                            If gewunender < 0 Then
                                datenok = False
                                TTs.BackColor = System.Drawing.Color.FromArgb(255, 160, 122)
                                TTs.Text = "Keine zulässige Rundung der Raten. Mindestens eine Rate wird dabei negativ."
                            End If
                        End If
                        'Fall aR
                    Case 2 ' Abrunden vom Benutzer eingestellte Größe
                        If Laufrate <> Fix(Laufrate) Or combo10.SelectedIndex <> 0 Then
                            ' Fix truncates toward zero: 352.92 with step 10 gives 350, leaving
                            ' 12,705 − 35 × 350 = 455 for the first instalment.
                            senden = rundbetrag * Fix(Laufrate / rundbetrag)
                            neuMonatsrate = senden
                            unterschreitung = senden
                            gewunender = letzrate - ((RAnzahl.Value - 1) * senden)
                            runden(gewunender, 2)
                            If gewunender < 0 Then
                                datenok = False
                                TTs.BackColor = System.Drawing.Color.FromArgb(255, 160, 122)
                                TTs.Text = "Keine zulässige Rundung der Raten. Mindestens eine Rate wird dabei negativ."
                            End If

                        End If
                        'Fall RA+1
                    Case 3
                        ' Same rounding as case 1, but the leftover goes to the last instalment,
                        ' so the negative check is on unterschreitung.
                        If Laufrate <> Fix(Laufrate) Or combo10.SelectedIndex <> 0 Then
                            senden = rundbetrag * Math.Ceiling(Laufrate / rundbetrag)
                            gewunender = senden
                            neuMonatsrate = senden
                            unterschreitung = letzrate - ((RAnzahl.Value - 1) * senden)
                            runden(unterschreitung, 2)
                            If unterschreitung < 0 Then
                                datenok = False
                                TTs.BackColor = System.Drawing.Color.FromArgb(255, 160, 122)
                                TTs.Text = "Keine zulässige Rundung der Raten. Mindestens eine Rate wird dabei negativ."
                            End If
                        End If
                        'Fall RA
                    Case 4
                        If Laufrate <> Fix(Laufrate) Or combo10.SelectedIndex <> 0 Then
                            senden = rundbetrag * Fix(Laufrate / rundbetrag)
                            gewunender = senden
                            neuMonatsrate = senden
                            unterschreitung = letzrate - ((RAnzahl.Value - 1) * senden)
                            runden(unterschreitung, 2)
                            If unterschreitung < 0 Then
                                datenok = False
                                TTs.BackColor = System.Drawing.Color.FromArgb(255, 160, 122)
                                TTs.Text = "Keine zulässige Rundung der Raten. Mindestens eine Rate wird dabei negativ."
                            End If
                        End If
                End Select

                ' K2 collects charges booked in the payout row and ti1 those spread over the
                ' instalments; combo index 1 chooses K2, index 2 chooses ti1, any other index
                ' leaves the amount out. Combo15 can only add the insurance share to K2.
                K2 = avsumme
                ti1 = 0

                Select Case Combo11.SelectedIndex
                    Case 1
                        K2 = K2 + zinsabzug
                    Case 2
                        ti1 = ti1 + zinsabzug
                End Select

                Select Case Combo14.SelectedIndex
                    Case 1
                        K2 = K2 + RKost.Value
                    Case 2
                        ti1 = ti1 + RKost.Value
                End Select
                Select Case Combo15.SelectedIndex
                    Case 1
                        K2 = K2 + rewanteil
                End Select

                ' ti1 is split like the instalments: taking shares at cents, 415 over 36 gives
                ' 11.53 each and 415 − 35 × 11.53 = 11.45 for the one instalment that takes the
                ' remainder.
                tilrest1 = ti1 / RAnzahl.Value
                runden(tilrest1, 2)
                isumme1 = ti1 - ((RAnzahl.Value - 1) * tilrest1)
                runden(isumme1, 2)

                ' The remainder share isumme1 goes to the same position as the leftover instalment
                ' chosen above: first for indices 1 and 2, last for 0, 3 and 4.
                Select Case Combo12.SelectedIndex
                    Case 0 'Ohne Rundung
                        AR = tilrest1
                        TR = tilrest1
                        LR = isumme1
                    Case 1 '+1
                        AR = isumme1
                        TR = tilrest1
                        LR = tilrest1
                    Case 2 ' oR
                        AR = isumme1
                        TR = tilrest1
                        LR = tilrest1
                    Case 3 ' rA
                        AR = tilrest1
                        TR = tilrest1
                        LR = isumme1
                    Case 4 ' RA
                        AR = tilrest1
                        TR = tilrest1
                        LR = isumme1
                End Select


                ' The payout is entered as a negative amount on the payout date, with K2 in the
                ' position that the instalment call fills with AR; the instalment call then adds
                ' RAnzahl instalments abst months apart.
                RatenkreditZahlungsreihe(fgR, RAuszDatum.Value, -RDarlehensbetrag.Value, 0, 0, K2, 0, 0, "Auszahlung", 1, 1, 1, 1, 0)
                RatenkreditZahlungsreihe(fgR, RRatbeginndatum.Value, gewunender, neuMonatsrate, unterschreitung, AR, TR, LR, "Rate", RAnzahl.Value, abst, 1, 1, 1)
                Zinstilgungsverteilung(fgR, 0, 0, 0, 0, fgefftableau)

                ' After the three calls above, whatever is left in column 4 of the last row is
                ' moved into columns 20 and 21, so column 4 ends at zero.
                If fgR.Item(fgR.Rows.Count - 1, 4) <> 0 Then
                    runden(fgR(fgR.Rows.Count - 1, 4), 2)
                    fgR(fgR.Rows.Count - 1, 20) += fgR(fgR.Rows.Count - 1, 4)
                    fgR(fgR.Rows.Count - 1, 21) += fgR(fgR.Rows.Count - 1, 4)
                    fgR(fgR.Rows.Count - 1, 4) = 0
                End If

                Call ZinsstaffelRatenkreditKreditübertragung_NegativeTilgung(fgR, fg)

            Else
                'direkt mit KREDITABLÖSUNG

                K2 = 0
                ti1 = 0

                Select Case Combo17.SelectedIndex
                    Case 1
                        K2 = K2 + BKosten.Value
                    Case 2
                        ti1 = ti1 + BKosten.Value
                End Select
                Select Case combo18.SelectedIndex
                    Case 1
                        K2 = K2 + SOkosten.Value
                    Case 2
                        ti1 = ti1 + SOkosten.Value
                End Select
                Select Case combo19.SelectedIndex
                    Case 1
                        K2 = K2 + RVersicherung.Value
                End Select

                raterf = 0
                ' Each row the schedule below takes adds its number of instalments: 1 for "Ei" or
                ' a blank type, else column 4.
                For i = 1 To fgRKredit.Rows.Count - 1
                    ' Only rows with an amount in column 2 and a date in column 1 count; the same
                    ' test in the loop below keeps this count and the written instalments in step.
                    If Len(fgRKredit(i, 2)) > 0 And IsDate(fgRKredit(i, 1)) Then
                        erfa = Trim(Mid(CStr(fgRKredit(i, 3)), 1, 2))
                        If erfa = "Ei" Or erfa = "" Then
                            ausw = 1
                        Else
                            ' A count that is not numeric makes CInt throw, which ends in the
                            ' Catch below.
                            ausw = CInt(fgRKredit(i, 4))
                        End If
                        raterf = raterf + ausw
                    End If
                Next i

                ' raterf is an Integer and ti1 a Double, so with no counted rows this divides by
                ' zero and yields NaN or infinity instead of throwing.
                tilrest1 = ti1 / raterf
                runden(tilrest1, 2)
                isumme1 = ti1 - (raterf - 1) * tilrest1
                runden(isumme1, 2)

                AR = tilrest1
                TR = tilrest1
                LR = isumme1

                RatenkreditZahlungsreihe(fgR, KAuszDatum.Text, -DBetrag.Value, 0, 0, K2, 0, 0, "Auszahlung", 1, 1, 1, 1, 0)

                For i = 1 To fgRKredit.Rows.Count - 1
                    If Len(fgRKredit(i, 2)) > 0 And IsDate(fgRKredit(i, 1)) Then
                        erfa = Trim(Mid(CStr(fgRKredit(i, 3)), 1, 2))
                        If erfa = "Ei" Or erfa = "" Then
                            ' startzeile is the index of the last fgR row before this entry is
                            ' added and is handed along with it.
                            startzeile = fgR.Rows.Count - 1
                            RatenkreditZahlungsreihe(fgR, fgRKredit(i, 1), fgRKredit(i, 2), fgRKredit(i, 2), fgRKredit(i, 2), AR, AR, AR, "Rate", 1, 1, 1, 1, startzeile)
                            az = i
                        Else
                            startzeile = fgR.Rows.Count - 1
                            ' abst is overwritten with the interval from the first two characters
                            ' of column 3, so "12" gives 12; it keeps the last such row's value
                            ' after the loop.
                            abst = CInt(Trim(Mid(CStr(fgRKredit(i, 3)), 1, 2)))
                            ' Every instalment here carries the even share AR in all three
                            ' positions; the remainder share is set afterwards on the final row.
                            RatenkreditZahlungsreihe(fgR, fgRKredit(i, 1), fgRKredit(i, 2), fgRKredit(i, 2), fgRKredit(i, 2), AR, AR, AR, "Rate", fgRKredit(i, 4), abst, 1, 1, startzeile)
                            az = i
                        End If
                    End If
                Next i
                ' az is the last counted row, so the final schedule row gets the remainder share
                ' LR in column 2 and that row's amount minus LR in column 3.
                fgR(fgR.Rows.Count - 1, 2) = LR
                fgR(fgR.Rows.Count - 1, 3) = fgRKredit(az, 2) - LR
                Zinstilgungsverteilung(fgR, 0, 0, 0, 0, fgefftableau)

                Call ZinsstaffelRatenkreditKreditübertragung_NegativeTilgung(fgR, fg)

            End If

            ' Both paths end here; the payoff entry shows column 1 of the last fgR row.
            fgErgebnisKurz(23, 4) = "Kreditablösung"
            fgErgebnisKurz(23, 5) = fgR(fgR.Rows.Count - 1, 1)

        Catch
            ' Any exception in either path replaces the status text with fehlertext and leaves the
            ' grids as far as they were filled.
            TTs.Text = fehlertext
        End Try

    End Sub

End Class
