' Fills the summary grid fgErgebnisKurz from a result grid, handles the save prompt when the form
' closes, and runs the calculation for the active loan. ergebniskurz hides rows according to
' BerechnenAktion and totals the result grid's columns by the row type in column 3. It then writes
' the formatted totals and the loan inputs, and builds the cash-flow grid fgeffzins. The effective
' rate is computed from fgeffzins only while hiSt is True. AktivenKreditberechnen checks the
' inputs, calls rechnen and picks the table view in Combo6. It then calls ergebniskurz twice:
' first with hiSt False, then, after einblenden and ergebnisanzeige, with hiSt True so the
' effective rate is added.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Variablen für Prozedur Module Vergleichrechnung und Ergebnisanzeige

    Rem#################################################################
    Rem Ergebnisse für die Vergleichsrechnung

    Rem#################################################################
    Rem #################################################################
    Rem #################################################################
    Private Sub ergebniskurz(ByVal fgergebnis As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Any exception is shown as a message box and the method returns, so the summary grid can
        ' be left partly filled.
        Try
            Dim Saz As String
            ' Slots 1 to 6 hold totals of ordinary rows, 8 and 9 hold totals of type 8 rows, 12
            ' and 13 hold totals of type 9 rows, and 7 holds the final residual debt.
            Dim summe1(14) As Double

            ' Column 2 of the last row of fg becomes part of the label "Restschuld " further down.
            Saz = fg.Item(fg.Rows.Count - 1, 2)
            TabC.SelectedIndex = 0
            ' Every row is first reset to height 20, so rows hidden by an earlier call show again
            ' before this call's hiding rules apply.
            For i = 1 To fgErgebnisKurz.Rows.Count - 1
                fgErgebnisKurz.Rows(i).Height = 20
            Next
            fgErgebnisKurz.Cols(1).Width = 130
            fgErgebnisKurz.Cols(3).Width = 0
            fgErgebnisKurz.Cols(4).Width = 0
            fgErgebnisKurz.Width = 265
            'Barwert/Steuerersparnis
            If BerechnenAktion = 2 And Combo9.SelectedIndex < 2 Then
                For i = 18 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next
            Else
                For i = 11 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next
            End If
            For i = 25 To fgErgebnisKurz.Rows.Count - 1
                fgErgebnisKurz.Rows(i).Height = 0
            Next
            For i = 1 To 13
                summe1(i) = 0
            Next
            For i = 1 To fgergebnis.Rows.Count - 1
                ' Column 3 classifies each row: types 8 and 9 get their own totals of columns 5
                ' and 6, and every other type feeds the main totals.
                If fgergebnis.Item(i, 3) <> 8 And fgergebnis.Item(i, 3) <> 9 Then
                    summe1(1) = summe1(1) + fgergebnis.Item(i, 6)
                    summe1(2) = summe1(2) + fgergebnis.Item(i, 5)
                    summe1(3) = summe1(3) + fgergebnis.Item(i, 7)
                    summe1(4) = summe1(4) + fgergebnis.Item(i, 8)
                    summe1(5) = summe1(5) + fgergebnis.Item(i, 15)
                    ' This is recomputed from the running totals on each ordinary row, so after
                    ' the loop it equals the column 5 total minus the column 15 and column 8
                    ' totals, for example 1000 - 200 - 300 = 500.
                    summe1(6) = summe1(2) - summe1(5) - summe1(4)
                ElseIf fgergebnis.Item(i, 3) = 8 Then
                    summe1(8) = summe1(8) + fgergebnis.Item(i, 5)
                    summe1(9) = summe1(9) + fgergebnis.Item(i, 6)
                ElseIf fgergebnis.Item(i, 3) = 9 Then
                    summe1(12) = summe1(12) + fgergebnis.Item(i, 5)
                    summe1(13) = summe1(13) + fgergebnis.Item(i, 6)
                End If
            Next
            ' This is a single value from column 19 of the last row, not a sum.
            summe1(7) = fgergebnis.Item(fgergebnis.Rows.Count - 1, 19)

            ' Row 1 shows the column 6 and column 7 totals added together. Under a German culture
            ' the format gives 1234.5 as "1.234,50 €".
            fgErgebnisKurz.Item(1, 2) = Format(summe1(1) + summe1(3), "###,#0.00 €")
            fgErgebnisKurz.Item(2, 2) = Format(summe1(1), "###,#0.00 €")
            fgErgebnisKurz.Item(3, 2) = Format(summe1(2), "###,#0.00 €")
            fgErgebnisKurz.Item(4, 2) = Format(summe1(5), "###,#0.00 €")
            fgErgebnisKurz.Item(5, 2) = Format(summe1(6), "###,#0.00 €")
            fgErgebnisKurz.Item(6, 2) = Format(summe1(3), "###,#0.00 €")
            fgErgebnisKurz.Item(7, 2) = Format(summe1(4), "###,#0.00 €")
            fgErgebnisKurz.Item(8, 1) = "Restschuld " & Saz
            fgErgebnisKurz.Item(8, 2) = Format(summe1(7), "###,#0.00 €")
            Dim celle1 As C1.Win.C1FlexGrid.CellRange
            ' The style of the cell in row 10, column 2 depends on the action: yellow when a value
            ' is shown, white when the row is cleared.
            celle1 = fgErgebnisKurz.GetCellRange(10, 2, 10, 2)
            ' Action 20 shows the tax saving and action 5 shows the present value with its rate
            ' BWzi. Any other action clears row 10.
            If BerechnenAktion = 20 Then
                fgErgebnisKurz.Item(10, 1) = "Steuerersparnis"
                fgErgebnisKurz.Item(10, 2) = Format(Steuerersparnis, "###,#0.00 €")
                celle1.Style = Me.fgErgebnisKurz.Styles("yellow")

            ElseIf BerechnenAktion = 5 Then
                fgErgebnisKurz.Item(10, 1) = "Barwert " & CStr(BWzi) & " %"
                fgErgebnisKurz.Item(10, 2) = Format(Barwert, "###,#0.00 €")
                celle1.Style = Me.fgErgebnisKurz.Styles("yellow")
            Else
                fgErgebnisKurz.Item(10, 1) = ""
                fgErgebnisKurz.Item(10, 2) = ""
                celle1.Style = Me.fgErgebnisKurz.Styles("white")
            End If
            ' The row 9 value cell is always marked yellow, but its value is written only in the
            ' effective-rate pass below.
            celle1 = fgErgebnisKurz.GetCellRange(9, 2, 9, 2)
            celle1.Style = Me.fgErgebnisKurz.Styles("yellow")
            ' Rows 13 to 17 show form-level results and are only visible in the case where
            ' BerechnenAktion is 2.
            fgErgebnisKurz.Item(13, 2) = Format(reschuld, "###,#0.00 €")
            fgErgebnisKurz.Item(14, 2) = Format(abzinsraten, "###,#0.00 €")
            fgErgebnisKurz.Item(15, 2) = Format(Risikoersparnis, "###,#0.00 €")
            fgErgebnisKurz.Item(16, 2) = Format(BebGeb.Value, "###,#0.00 €")
            fgErgebnisKurz.Item(17, 2) = Format(Ablösungsbetrag, "###,#0.00 €")

            'Kreditdaten
            fgErgebnisKurz.Item(20, 1) = "Kreditbezeichnung"
            fgErgebnisKurz.Item(20, 2) = Bezeichnung.Text
            fgErgebnisKurz.Item(21, 1) = "Darlehensart"
            fgErgebnisKurz.Item(21, 2) = combo1.Text
            fgErgebnisKurz.Item(22, 1) = "Disagio"
            fgErgebnisKurz.Item(22, 2) = Disagio.Text & " %"
            fgErgebnisKurz.Item(23, 1) = "Zins"
            fgErgebnisKurz.Item(23, 2) = zins.Text & " %"
            If RadioButton1.Checked Then
                fgErgebnisKurz.Item(24, 1) = "Tilgung"
                fgErgebnisKurz.Item(24, 2) = Tzins.Text & " %"
            ElseIf RadioButton2.Checked Then
                fgErgebnisKurz.Item(24, 1) = "Rate"
                fgErgebnisKurz.Item(24, 2) = Rate.Text & " €"
            ElseIf RadioButton6.Checked Then
                fgErgebnisKurz.Item(24, 1) = "Restschuld"
                fgErgebnisKurz.Item(24, 2) = RSchuld.Text & " €"
            End If
            If RadioButton3.Checked Then
                fgErgebnisKurz.Item(25, 1) = "Zinsbindung"
                fgErgebnisKurz.Item(25, 2) = "Bis Tilgungsende"
            ElseIf RadioButton4.Checked Then
                fgErgebnisKurz.Item(25, 1) = "Zinsbindung"
                fgErgebnisKurz.Item(25, 2) = Zinsbindung.Text & " Monate"
            ElseIf RadioButton5.Checked Then
                fgErgebnisKurz.Item(25, 1) = "Zinsbindung"
                fgErgebnisKurz.Item(25, 2) = Zinsbindungsdatum.Text
            End If
            fgErgebnisKurz.Item(26, 1) = "Zahlungsweise"
            fgErgebnisKurz.Item(26, 2) = Combo2.Text
            fgErgebnisKurz.Item(27, 1) = "Tilgungsverrechnung"
            fgErgebnisKurz.Item(27, 2) = Combo3.Text
            fgErgebnisKurz.Item(28, 1) = "Zinsverrechnung"
            fgErgebnisKurz.Item(28, 2) = Combo4.Text
            fgErgebnisKurz.Item(29, 1) = "Kreditauszahlungsdatum"
            fgErgebnisKurz.Item(29, 2) = Kreditdatum.Text
            fgErgebnisKurz.Item(30, 1) = "1. Zahlungsrate"
            fgErgebnisKurz.Item(30, 2) = Zahlungsdatum.Text
            fgErgebnisKurz.Item(31, 1) = "1. Tilgungsverrechnung"
            fgErgebnisKurz.Item(31, 2) = Tilgungsdatum.Text
            fgErgebnisKurz.Item(32, 1) = "1. Zinsverrechnung"
            fgErgebnisKurz.Item(32, 2) = Zinsdatum.Text
            fgErgebnisKurz.Item(33, 1) = "Zinsen bis Tilgungsbeginn"
            fgErgebnisKurz.Item(33, 2) = combo5.Text


            ' fgeffzins is rebuilt with the row count of the result grid. Column 1 takes column 2,
            ' and column 4 holds column 5 minus column 6 plus column 20, for example 500 - 100 +
            ' 10 = 410.
            fgeffzins.Clear()
            fgEfftableau.Clear()
            Dim zzahl As Integer
            zzahl = fgergebnis.Rows.Count
            fgeffzins.Rows.Count = zzahl
            fgeffzins.Cols.Count = 10
            fgEfftableau.Rows.Count = zzahl
            fgEfftableau.Cols.Count = 10
            For i = 1 To zzahl - 1
                fgeffzins.Item(i, 1) = fgergebnis.Item(i, 2)
                fgeffzins.Item(i, 4) = -fgergebnis.Item(i, 6) + fgergebnis.Item(i, 5) + fgergebnis.Item(i, 20)

            Next

            ' The first call from AktivenKreditberechnen runs with hiSt False and skips this
            ' block, so the effective rate is computed only in the second pass.
            If hiSt Then
                effzinsglobal(fgeffzins, BerechnenButton.Combo4.SelectedIndex, fgEfftableau, effzi)
                'der effektivzins liegt nun in effzi
                Select Case BerechnenButton.Combo4.SelectedIndex
                    Case 0
                        effmethode = "PAngV - alt"
                    Case 1
                        effmethode = "AIDB 360"
                    Case 2
                        effmethode = "AIDB ISMA"
                    Case 3
                        effmethode = "PAngV 2000"
                End Select
                fgErgebnisKurz.Item(9, 1) = "Effektivzins " & effmethode
                ' effzi comes back in percent and the percent format multiplies by 100, so it is
                ' divided first: 4.5 is shown as "4,50000 %".
                fgErgebnisKurz.Item(9, 2) = Format(effzi / 100, "###,#0.00000 %")

                ' Moves the selection to the top-left cell.
                fgErgebnisKurz.Select(0, 0, 0, 0)
            End If


        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)

        End Try

    End Sub

    Rem **************************************************************************************
    Private Sub Form1_formclosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' The prompt appears only when datenänderung is set. Cancel keeps the form open through
        ' e.Cancel, No ends the program at once with End, and Yes calls speichern before closing
        ' goes on.
        If datenänderung Then
            Dim nachricht As String
            nachricht = "Nicht gespeicherte Daten gehen beim Beenden oder Wechsel innerhalb des Programms verloren." & vbCr & _
            "Wir empfehlen Ihnen Ihre Eingaben zu speichern." & vbCr & vbCr & _
            "Möchten Sie nun speichern ?"

            Dim antwort
            antwort = MsgBox(nachricht, vbYesNoCancel, "Speichern")
            If antwort = vbCancel Then
                e.Cancel = True
            ElseIf antwort = vbNo Then
                End
            ElseIf antwort = vbYes Then
                speichern()
            End If

        End If
    End Sub
    Private Sub AktivenKreditberechnen()
        Try
            Cursor = Cursors.WaitCursor
            ' Moves focus off the input controls before datencheck reads their values.
            ToolStrip1.Focus()
            datencheck()
            Kopfzeile = combo1.Text + " " + Bezeichnung.Text
            Rechenart = 1
            ' datenok is read right after datencheck. On failure the wait cursor is reset,
            ' because the exit skips the reset at the end.
            If datenok = False Then
                Cursor = Cursors.Default
                Exit Sub
            End If

            ' Setting x to 15000 moves fggestilgplan out of view, while fg is placed under Combo6.
            Combo6.Location = New Point(8, 19)
            Tableauart = 0
            fggestilgplan.Location = New Point(15000, 0)
            fg.Location = New Point(6, 20)        'damit waren fggebühr, fgzinsen, fgstilgung sichtbar
            Combo6.Select()
            fgstilg.Select(0, 0, 0, 0)
            fgzins.Select(0, 0, 0, 0)
            fggebühr.Select(0, 0, 0, 0)
            fgrate.Select(0, 0, 0, 0)
            ' rechnen runs only after the data check has passed and the grids have been prepared.
            rechnen()

            ' BerechnenAktion chooses the table view in Combo6. Action 2 is split on whether
            ' Combo9 has index 2, and any other action falls back to index 0.
            If BerechnenAktion = 1 Then
                Combo6.SelectedIndex = 0
            ElseIf BerechnenAktion = 10 Then
                Combo6.SelectedIndex = 1
            ElseIf BerechnenAktion = 11 Then
                Combo6.SelectedIndex = 2
            ElseIf BerechnenAktion = 12 Then
                Combo6.SelectedIndex = 8
            ElseIf BerechnenAktion = 2 And Combo9.SelectedIndex <> 2 Then
                Combo6.SelectedIndex = 3
            ElseIf BerechnenAktion = 2 And Combo9.SelectedIndex = 2 Then
                Combo6.SelectedIndex = 4
            ElseIf BerechnenAktion = 3 Then
                Combo6.SelectedIndex = 5
            ElseIf BerechnenAktion = 4 Then
                Combo6.SelectedIndex = 6
            ElseIf BerechnenAktion = 5 Then
                Combo6.SelectedIndex = 7
            ElseIf BerechnenAktion = 20 Then
                Combo6.SelectedIndex = 9
            Else
                If Combo6.SelectedIndex <> 0 Then Combo6.SelectedIndex = 0
            End If

            ' ergebniskurz runs twice on fg: first without the effective rate, then again after
            ' ergebnisanzeige with hiSt True so the rate is computed and written.
            hiSt = False
            ergebniskurz(fg)                                        'Ergebniswerte ohne Effektivzins
            hiSt = True 'für Effektivzinsberechnung gem. Vergleich
            einblenden()
            ergebnisanzeige()                       'Anzeige Ergebniswerte
            ergebniskurz(fg)                                        'effizinsberechnung gem. Vergleich
            Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

End Class
