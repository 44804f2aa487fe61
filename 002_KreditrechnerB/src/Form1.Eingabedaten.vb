' Copies the current form inputs into EG, using KNr as the base row of a record so that each value
' lands at a fixed offset below it. The range of KNr chooses one of four layouts. Below 1400 it
' writes a credit record with five 49-row grid blocks, from 1400 to 2520 twenty fields and one
' scenario grid, from 2800 to 3400 a fund-savings record with two grids, and from 3550 upwards
' thirty-one fields and one credit-plan grid. Whatever the range, the check states of the tree's
' second-level nodes are then written from row 4401 on. Success clears datenänderung, while any
' exception puts fehlertext into TTs and leaves the writes made so far in place.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.C1Excel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '#########################################################################################################
    '#  Dateneingabe in Excel-Liste, Export der Datensätze an vorgesehene Stellen der Excel-Liste #
    '#########################################################################################################

    Private Sub Eingabedaten()

        Try

            ' Kopieren der Formulardaten in die Datenzeile, KNr markiert den Datensatzanfang
            ' j markiert die Anfangszeile des zu exportierenden Bereiches, i zählt mit
            ' Kredite
            '********
            If KNr < 1400 Then
                EG(KNr + 1, 1) = "Darlehensart"
                EG(KNr + 1, 2) = combo1.SelectedIndex
                EG(KNr + 2, 1) = "Darlehensbetrag"
                EG(KNr + 2, 2) = Darlehensbetrag.Value
                EG(KNr + 3, 1) = "Disagio"
                EG(KNr + 3, 2) = Disagio.Value
                EG(KNr + 4, 1) = "Zinssatz"
                EG(KNr + 4, 2) = zins.Value
                EG(KNr + 5, 1) = "Zinsbindung"
                EG(KNr + 5, 2) = Zinsbindung.Value
                EG(KNr + 6, 1) = "Tilgungssatz in %"
                ' The three choices are stored one-hot: the selected one gets the string "1" and
                ' the other two get "", in rows 6, 7 and 268. If none is checked, no branch runs
                ' and all three cells keep whatever they held before. Row 268 lies past the grid
                ' blocks, beside the Restschuld label written further down.
                If RadioButton1.Checked Then
                    EG(KNr + 6, 2) = "1"
                    EG(KNr + 7, 2) = ""
                    EG(KNr + 268, 2) = ""
                ElseIf RadioButton2.Checked Then
                    EG(KNr + 6, 2) = ""
                    EG(KNr + 7, 2) = "1"
                    EG(KNr + 268, 2) = ""
                ElseIf RadioButton6.Checked Then
                    EG(KNr + 6, 2) = ""
                    EG(KNr + 7, 2) = ""
                    EG(KNr + 268, 2) = "1"
                End If

                ' The radio block above only touches column 2, so writing row 7's label afterwards
                ' does not clash with it. Rows 8 and 9 get an empty label and carry the values of
                ' Tzins and Rate.
                EG(KNr + 7, 1) = "Rate je Zahlungstermin  "
                EG(KNr + 8, 1) = ""
                EG(KNr + 8, 2) = Tzins.Value
                EG(KNr + 9, 1) = ""
                EG(KNr + 9, 2) = Rate.Value
                EG(KNr + 10, 1) = "Zahlungsweise"
                EG(KNr + 10, 2) = Combo2.SelectedIndex
                EG(KNr + 11, 1) = "Tilgungsverrechnung"
                EG(KNr + 11, 2) = Combo3.SelectedIndex
                EG(KNr + 12, 1) = "Zinsverrechnung"
                EG(KNr + 12, 2) = Combo4.SelectedIndex
                EG(KNr + 13, 1) = "Kreditauszahlungsdatum"
                EG(KNr + 13, 2) = Kreditdatum.Value
                EG(KNr + 14, 1) = "1. Zahlungsrate"
                EG(KNr + 14, 2) = Zahlungsdatum.Value
                EG(KNr + 15, 1) = "1. Tilgungsverrechnung"
                EG(KNr + 15, 2) = Tilgungsdatum.Value
                EG(KNr + 16, 1) = "1. Zinsverrechnung"
                EG(KNr + 16, 2) = Zinsdatum.Value
                EG(KNr + 17, 1) = "Zinsen bis Tilgungsbeginn"
                EG(KNr + 17, 2) = combo5.SelectedIndex

                ' Same one-hot pattern for rows 18 to 20, with their labels written after the
                ' values.
                If RadioButton3.Checked Then
                    EG(KNr + 18, 2) = "1"
                    EG(KNr + 19, 2) = ""
                    EG(KNr + 20, 2) = ""
                ElseIf RadioButton4.Checked Then
                    EG(KNr + 18, 2) = ""
                    EG(KNr + 19, 2) = "1"
                    EG(KNr + 20, 2) = ""
                ElseIf RadioButton5.Checked Then
                    EG(KNr + 18, 2) = ""
                    EG(KNr + 19, 2) = ""
                    EG(KNr + 20, 2) = "1"
                End If

                EG(KNr + 18, 1) = "Bis vollständige Tilgung"
                EG(KNr + 19, 1) = "Monate"
                EG(KNr + 20, 1) = "Enddatum"
                EG(KNr + 21, 1) = "Datum"
                EG(KNr + 21, 2) = Zinsbindungsdatum.Value

                'Tilgungsplan

                j = 21
                ' Each grid block copies grid rows 1 to 49, skipping row 0 and column 0, to EG
                ' rows KNr+j+1 to KNr+j+49. With j = 21 this fills KNr+22 to KNr+70, and the next
                ' block uses j = 70, so it starts at KNr+71 directly after it. The blocks stay
                ' contiguous only while each j rises by exactly 49.
                fgzins.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgzins(i, 1)
                    EG(KNr + (i + j), 2) = fgzins(i, 2)
                Next

                'Tilgungsverrechnungsplan

                j = 70
                ' Five columns are copied per row here, while fgzins and fgAusz give two and
                ' fgrate gives four.
                fgstilg.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgstilg(i, 1)
                    EG(KNr + (i + j), 2) = fgstilg(i, 2)
                    EG(KNr + (i + j), 3) = fgstilg(i, 3)
                    EG(KNr + (i + j), 4) = fgstilg(i, 4)
                    EG(KNr + (i + j), 5) = fgstilg(i, 5)
                Next

                'Kreditkostenplan

                j = 119
                fggebühr.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fggebühr(i, 1)
                    EG(KNr + (i + j), 2) = fggebühr(i, 2)
                    EG(KNr + (i + j), 3) = fggebühr(i, 3)
                    EG(KNr + (i + j), 4) = fggebühr(i, 4)
                    EG(KNr + (i + j), 5) = fggebühr(i, 5)
                Next

                ' Raten

                j = 168
                fgrate.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgrate(i, 1)
                    EG(KNr + (i + j), 2) = fgrate(i, 2)
                    EG(KNr + (i + j), 3) = fgrate(i, 3)
                    EG(KNr + (i + j), 4) = fgrate(i, 4)
                Next

                ' Auszahlungssplan

                fgAusz.Select(0, 0, 0, 0)
                ' This last block ends at KNr+266 (217+49), so the trailing fields start at
                ' KNr+267 and the whole credit record spans KNr+1 to KNr+271.
                j = 217
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgAusz(i, 1)
                    EG(KNr + (i + j), 2) = fgAusz(i, 2)
                Next

                ' Checkboxes store the number 1 or an empty string, unlike the radio groups'
                ' string "1". This one goes into column 1, not column 2.
                If check1.Checked = True Then
                    EG(KNr + 267, 1) = 1
                Else
                    EG(KNr + 267, 1) = ""
                End If

                EG(KNr + 268, 1) = "Restschuld  "
                EG(KNr + 269, 1) = ""
                EG(KNr + 269, 2) = RSchuld.Value
                If CheckBox1.Checked = True Then
                    EG(KNr + 270, 2) = 1
                Else
                    EG(KNr + 270, 2) = ""
                End If
                EG(KNr + 271, 2) = Bezeichnung.Text

                '*********
            ElseIf KNr >= 1400 And KNr <= 2520 Then
                ' This branch writes column 2 only, with no labels, for rows KNr+1 to KNr+20.
                EG(KNr + 1, 2) = LVName.Text
                EG(KNr + 2, 2) = Ablaufleistung.Value
                EG(KNr + 3, 2) = Ablaufdatum.Value
                EG(KNr + 4, 2) = LVDatum.Value
                EG(KNr + 5, 2) = LVRate.Value

                EG(KNr + 6, 2) = Combo8.SelectedIndex
                If RadioButton7.Checked = True Then
                    EG(KNr + 7, 2) = "1"
                    EG(KNr + 8, 2) = ""
                    EG(KNr + 9, 2) = ""
                ElseIf RadioButton8.Checked = True Then
                    EG(KNr + 7, 2) = ""
                    EG(KNr + 8, 2) = "1"
                    EG(KNr + 9, 2) = ""
                ElseIf RadioButton9.Checked = True Then
                    EG(KNr + 7, 2) = ""
                    EG(KNr + 8, 2) = ""
                    EG(KNr + 9, 2) = "1"
                End If

                If check2.Checked = True Then
                    EG(KNr + 10, 2) = 1
                Else
                    EG(KNr + 10, 2) = ""
                End If

                EG(KNr + 11, 2) = DynEuro.Value

                EG(KNr + 12, 2) = Dynproz.Value

                EG(KNr + 13, 2) = DynAnzahl.Value

                ' Two-way groups follow the same one-hot pattern over two rows. With neither
                ' button checked, both cells stay untouched.
                If RadioButton10.Checked = True Then
                    EG(KNr + 14, 2) = "1"
                    EG(KNr + 15, 2) = ""
                ElseIf RadioButton11.Checked = True Then
                    EG(KNr + 14, 2) = ""
                    EG(KNr + 15, 2) = "1"
                End If
                EG(KNr + 16, 2) = Ratenddatum.Value

                EG(KNr + 17, 2) = AnzMon.Value

                If RadioButton12.Checked = True Then
                    EG(KNr + 18, 2) = "1"
                    EG(KNr + 19, 2) = ""
                ElseIf RadioButton13.Checked = True Then
                    EG(KNr + 18, 2) = ""
                    EG(KNr + 19, 2) = "1"
                End If

                EG(KNr + 20, 2) = LVRendite.Value

                'Szenarien

                j = 20
                ' With j = 20 the scenario rows land at KNr+21 to KNr+69, with four columns each.
                fgLVSz.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgLVSz(i, 1)
                    EG(KNr + (i + j), 2) = fgLVSz(i, 2)
                    EG(KNr + (i + j), 3) = fgLVSz(i, 3)
                    EG(KNr + (i + j), 4) = fgLVSz(i, 4)
                Next

                '*******************
                '* Fondssparen
            ElseIf KNr >= 2800 And KNr <= 3400 Then
                ' Four fields come first, then fgInvZ at KNr+5 to KNr+53 and fgInvE at KNr+54 to
                ' KNr+102, contiguous by the same j+49 rule.
                EG(KNr + 1, 2) = Fondsbezeichnung.Text
                EG(KNr + 2, 2) = Ausgabeaufschlag.Value
                EG(KNr + 3, 2) = Kursgewinn.Value
                EG(KNr + 4, 2) = InvAuszDatum.Value

                ' Zuzahlungsplan

                j = 4
                fgInvZ.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgInvZ(i, 1)
                    EG(KNr + (i + j), 2) = fgInvZ(i, 2)
                    EG(KNr + (i + j), 3) = fgInvZ(i, 3)
                    EG(KNr + (i + j), 4) = fgInvZ(i, 4)
                Next

                '  Entnahmeplan (Entnehmen)

                j = 53
                fgInvE.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgInvE(i, 1)
                    EG(KNr + (i + j), 2) = fgInvE(i, 2)
                Next

                'RRSV

            ElseIf KNr >= 3550 Then
                ' This branch has no upper bound on KNr. Values from 2521 to 2799 and from 3401 to
                ' 3549 match no branch at all, so for them only the tree section below runs. Here
                ' the fields cover KNr+1 to KNr+31, and with j = 31 fgRKredit fills KNr+32 to
                ' KNr+80.
                EG(KNr + 1, 2) = RDarlehensbetrag.Value
                EG(KNr + 2, 2) = Combo9.SelectedIndex
                EG(KNr + 3, 2) = RZins.Value
                EG(KNr + 4, 2) = RAnzahl.Value
                EG(KNr + 5, 2) = combo10.SelectedIndex
                EG(KNr + 6, 2) = RBebkost.Value
                EG(KNr + 7, 2) = RCourtage.Value
                EG(KNr + 8, 2) = RKost.Value
                EG(KNr + 9, 2) = RAuszDatum.Value
                EG(KNr + 10, 2) = RRatbeginndatum.Value
                If RadioButton14.Checked = True Then
                    EG(KNr + 11, 2) = "1"
                    EG(KNr + 12, 2) = ""
                    EG(KNr + 13, 2) = ""
                ElseIf RadioButton15.Checked = True Then
                    EG(KNr + 11, 2) = ""
                    EG(KNr + 12, 2) = "1"
                    EG(KNr + 13, 2) = ""
                ElseIf RadioButton16.Checked = True Then
                    EG(KNr + 11, 2) = ""
                    EG(KNr + 12, 2) = ""
                    EG(KNr + 13, 2) = "1"
                End If

                EG(KNr + 14, 2) = RSVMonatsrate.Value
                EG(KNr + 15, 2) = RSVGesamtsumme.Value
                EG(KNr + 16, 2) = RKreditbezeichnung.Text
                EG(KNr + 17, 2) = Combo11.SelectedIndex
                EG(KNr + 18, 2) = Combo12.SelectedIndex
                EG(KNr + 19, 2) = Combo14.SelectedIndex

                EG(KNr + 20, 2) = Combo15.SelectedIndex

                ' Like check1 in the credit record, Check3 writes into column 1.
                If Check3.Checked = True Then
                    EG(KNr + 21, 1) = 1
                Else
                    EG(KNr + 21, 1) = ""
                End If

                EG(KNr + 22, 2) = Combo16.SelectedIndex
                EG(KNr + 23, 2) = DBetrag.Value
                EG(KNr + 24, 2) = KAuszDatum.Value
                EG(KNr + 25, 2) = BKosten.Value
                EG(KNr + 26, 2) = SOkosten.Value
                EG(KNr + 27, 2) = RVersicherung.Value
                EG(KNr + 28, 2) = Combo17.SelectedIndex
                EG(KNr + 29, 2) = combo18.SelectedIndex

                EG(KNr + 30, 2) = combo19.SelectedIndex
                EG(KNr + 31, 2) = Combo13.SelectedIndex

                'Kreditplan 

                j = 31
                fgRKredit.Select(0, 0, 0, 0)
                For i = 1 To 49
                    EG(KNr + (i + j), 1) = fgRKredit(i, 1)
                    EG(KNr + (i + j), 2) = fgRKredit(i, 2)
                    EG(KNr + (i + j), 3) = fgRKredit(i, 3)
                    EG(KNr + (i + j), 4) = fgRKredit(i, 4)
                    EG(KNr + (i + j), 5) = fgRKredit(i, 5)
                Next

            End If

            '  Überschriftsstrukturen

            ' Häkchen der Unterknoten ab Zeile 4401 fortlaufend in die Tabelle eintragen

            Dim zeile As Integer = 4400
            ' zeile is raised before each write, so the first child lands on row 4401. Only
            ' second-level nodes are written, one top node after another. With two top nodes of 3
            ' and 2 children, they fill rows 4401-4403 and 4404-4405. Adding or reordering nodes
            ' shifts every later row. Unchecked nodes store 0 rather than an empty string. i and j
            ' are reused as loop counters, replacing the block offset.
            For i = 0 To Tree.Nodes.Count - 1
                For j = 0 To Tree.Nodes(i).Nodes.Count - 1
                    zeile = zeile + 1
                    If Tree.Nodes(i).Nodes(j).Checked Then
                        EG(zeile, 2) = 1
                    Else
                        EG(zeile, 2) = 0
                    End If
                Next
            Next

            ' This runs only after every write has succeeded. On an exception the Catch skips it,
            ' so datenänderung keeps its earlier value.
            datenänderung = False


        Catch
            ' The Catch takes every exception without rethrowing it. Writes already made stay in
            ' EG, so a failure can leave a record partly updated.
            TTs.Text = fehlertext
        End Try

    End Sub

End Class
