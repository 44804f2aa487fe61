' Builds the short result summary for the credit calculator. ergebniskurz shows only the rows of
' fgErgebnisKurz that belong to the current Rechenart, sums the amount columns of the detailed
' result grid it is given, and writes those totals as euro amounts. It then adds the dates and
' settings for the chosen mode, and fills fgeffzins from the same grid so that
' Barwertmodul1.effzinsglobal can compute the effective rate shown in row 25. The tree's LostFocus
' handler calls treefarbe, which repaints the 4×5 child nodes and highlights the one matching KNr.
' Both routines read form-level state (Rechenart, Combo13, BerechnenAktion, KNr) that is set
' elsewhere in Form1.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.Windows.Forms
Imports System
Imports System.Drawing.Printing
Imports C1.C1Pdf

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expects fgergebnis to have a header at row 0 and at least 21 columns, since column 20 is
    ''' read; column 3 holds a row type, and types 8 and 9 are booked into separate totals.
    ''' </summary>
    Private Sub ergebniskurz(ByVal fgergebnis As C1FlexGrid)
        Try
            Dim Ergebnis(14) As Double
            TabC.SelectedIndex = 0
            ' Every row is reset to height 20 first; without this, rows hidden by an earlier call
            ' with another Rechenart would stay at height 0.
            For i = 1 To fgErgebnisKurz.Rows.Count - 1
                fgErgebnisKurz.Rows(i).Height = 20
            Next i
            fgErgebnisKurz.Cols(1).Width = 130
            fgErgebnisKurz.Cols(3).Width = 0
            fgErgebnisKurz.Cols(4).Width = 0
            fgErgebnisKurz.Width = 265
            ' Height 0 hides a row. Rechenart 0 keeps rows 1–15 and 25 onward; 1, and 4 with
            ' Combo13 index 1, keep 1–8 and 25; 2 keeps 10–12 and 25; 3 keeps 13–15 and 25; 4 with
            ' index 0 keeps 16–25. Row 25 stays visible in each of these modes, and any other
            ' combination hides nothing.
            If Rechenart = 0 Then     'Ausblenden der Reihen je nach Rechenart
                For i = 16 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
            ElseIf Rechenart = 1 Or (Rechenart = 4 And Combo13.SelectedIndex = 1) Then
                For i = 9 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 26 To fgErgebnisKurz.Rows.Count - 1
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
            ElseIf Rechenart = 2 Then
                For i = 1 To 9
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 13 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 26 To fgErgebnisKurz.Rows.Count - 1
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
            ElseIf Rechenart = 3 Then
                For i = 1 To 12
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 16 To 24
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 26 To fgErgebnisKurz.Rows.Count - 1
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
            ElseIf Rechenart = 4 And Combo13.SelectedIndex = 0 Then
                For i = 1 To 15
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
                For i = 26 To fgErgebnisKurz.Rows.Count - 1
                    fgErgebnisKurz.Rows(i).Height = 0
                Next i
            End If
            For i = 1 To 13
                Ergebnis(i) = 0
            Next i
            ' A row of type 8 feeds totals 8 and 9, type 9 feeds 12 and 13, and every other type
            ' feeds 1–6. Example: a type 8 row with column 5 = 200 and column 6 = 50 adds 200 to
            ' Ergebnis(8) and 50 to Ergebnis(9), which are shown in rows 10 and 11.
            For i = 1 To fgergebnis.Rows.Count - 1
                If fgergebnis(i, 3) <> 8 And fgergebnis(i, 3) <> 9 Then
                    Ergebnis(1) = Ergebnis(1) + fgergebnis(i, 6)
                    Ergebnis(2) = Ergebnis(2) + fgergebnis(i, 5)
                    Ergebnis(3) = Ergebnis(3) + fgergebnis(i, 7)
                    Ergebnis(4) = Ergebnis(4) + fgergebnis(i, 8)
                    Ergebnis(5) = Ergebnis(5) + fgergebnis(i, 15)
                    ' With BerechnenAktion 2, the column 20 amount also counts toward total 6, so
                    ' 40 plus 5 adds 45 instead of 40.
                    If BerechnenAktion = 2 Then
                        Ergebnis(6) = Ergebnis(6) + fgergebnis(i, 11) + fgergebnis(i, 20)
                    Else
                        Ergebnis(6) = Ergebnis(6) + fgergebnis(i, 11)
                    End If

                ElseIf fgergebnis(i, 3) = 8 Then
                    Ergebnis(8) = Ergebnis(8) + fgergebnis(i, 5)
                    Ergebnis(9) = Ergebnis(9) + fgergebnis(i, 6)
                ElseIf fgergebnis(i, 3) = 9 Then
                    Ergebnis(12) = Ergebnis(12) + fgergebnis(i, 5)
                    Ergebnis(13) = Ergebnis(13) + fgergebnis(i, 6)
                End If
            Next i
            ' This value is not a sum; it is taken only from column 19 of the last row.
            Ergebnis(7) = fgergebnis(fgergebnis.Rows.Count - 1, 19)
            ' Row 1 combines two totals: Ergebnis(1) = 10000 plus Ergebnis(3) = 1500 shows 11500
            ' with two decimals and a euro sign. Rows 9 and 12 get no amount.
            fgErgebnisKurz(1, 2) = Format((Ergebnis(1) + Ergebnis(3)), "###,#0.00 €")
            fgErgebnisKurz(2, 2) = Format((Ergebnis(1)), "###,#0.00 €")
            fgErgebnisKurz(3, 2) = Format((Ergebnis(2)), "###,#0.00 €")
            fgErgebnisKurz(4, 2) = Format((Ergebnis(5)), "###,#0.00 €")
            fgErgebnisKurz(5, 2) = Format((Ergebnis(6)), "###,#0.00 €")
            fgErgebnisKurz(6, 2) = Format((Ergebnis(3)), "###,#0.00 €")
            fgErgebnisKurz(7, 2) = Format((Ergebnis(4)), "###,#0.00 €")
            fgErgebnisKurz(8, 2) = Format((Ergebnis(7)), "###,#0.00 €")
            fgErgebnisKurz(10, 2) = Format((Ergebnis(8)), "###,#0.00 €")
            fgErgebnisKurz(11, 2) = Format((Ergebnis(9)), "###,#0.00 €")
            fgErgebnisKurz(13, 2) = Format((Ergebnis(12)), "###,#0.00 €")
            fgErgebnisKurz(14, 2) = Format((Ergebnis(13)), "###,#0.00 €")
            ' The label and value pairs go into columns 4 and 5. Only Rechenart 1, 2, 3, and 4
            ' with Combo13 index 1 write them; Rechenart 0, and 4 with index 0, leave these cells
            ' as they were.
            If Rechenart = 1 Then
                fgErgebnisKurz(1, 4) = "Auszahlung"
                fgErgebnisKurz(1, 5) = Kreditdatum.Value
                fgErgebnisKurz(2, 4) = "1. Ratenzahlung"
                fgErgebnisKurz(2, 5) = Zahlungsdatum.Value
                fgErgebnisKurz(3, 4) = "1. Tilgungsverrechnung"
                fgErgebnisKurz(3, 5) = Tilgungsdatum.Value
                fgErgebnisKurz(4, 4) = "1. Zinsabrechnung"
                fgErgebnisKurz(4, 5) = Zinsdatum.Value
                fgErgebnisKurz(5, 4) = "Zahlungsweise"
                fgErgebnisKurz(5, 5) = Combo2.Text
                fgErgebnisKurz(6, 4) = "Tilgungsverrechnung"
                fgErgebnisKurz(6, 5) = Combo3.Text
                fgErgebnisKurz(7, 4) = "Zinsverrechnung"
                fgErgebnisKurz(7, 5) = Combo4.Text
                fgErgebnisKurz(8, 4) = "Kreditablösung"
                ' Shows column 2 of the last result row, the same column that is copied into
                ' column 1 of fgeffzins below.
                fgErgebnisKurz(8, 5) = fgergebnis(fgergebnis.Rows.Count - 1, 2)
            ElseIf Rechenart = 2 Then
                fgErgebnisKurz(10, 4) = "1. Rate"
                fgErgebnisKurz(10, 5) = LVDatum.Value
                fgErgebnisKurz(11, 4) = "letzte Rate"
                fgErgebnisKurz(11, 5) = Ratenddatum.Value
                fgErgebnisKurz(12, 4) = "Auszahlungsdatum"
                fgErgebnisKurz(12, 5) = Ablaufdatum.Value
            ElseIf Rechenart = 3 Then
                fgErgebnisKurz(13, 4) = "1. Rate"
                fgErgebnisKurz(13, 5) = fgInvZ(1, 1)
                fgErgebnisKurz(14, 4) = "letzte Rate"
                fgErgebnisKurz(14, 5) = letzteRateInvDatum
                fgErgebnisKurz(15, 4) = "Auszahlungsdatum"
                fgErgebnisKurz(15, 5) = InvAuszDatum.Value
            ElseIf Rechenart = 4 AndAlso Combo13.SelectedIndex = 1 Then
                fgErgebnisKurz(1, 4) = "Auszahlung"
                fgErgebnisKurz(1, 5) = KAuszDatum.Value
                fgErgebnisKurz(2, 4) = "1. Rate"
                fgErgebnisKurz(2, 5) = fgRKredit(1, 1)
                fgErgebnisKurz(3, 4) = "1. Tilgungsverrechnung"
                fgErgebnisKurz(3, 5) = fgRKredit(1, 1)
                fgErgebnisKurz(4, 4) = "1. Zinsverrechnung"
                fgErgebnisKurz(4, 5) = fgRKredit(1, 1)
                fgErgebnisKurz(5, 4) = "Zahlungsweise"
                fgErgebnisKurz(5, 5) = "->Tilgungsplan"
                fgErgebnisKurz(6, 4) = "Kreditablösung"
                fgErgebnisKurz(6, 5) = fgR(fgR.Rows.Count - 1, 1)
                ' Rows 7 and 8 are emptied so that labels left over from an earlier Rechenart 1
                ' run do not appear in this mode.
                fgErgebnisKurz(7, 4) = ""
                fgErgebnisKurz(7, 5) = ""
                fgErgebnisKurz(8, 4) = ""
                fgErgebnisKurz(8, 5) = ""
            End If

            ' Both helper grids are cleared and resized to the result grid's row count, so row i
            ' of fgeffzins lines up with row i of fgergebnis and row 0 is left out of the loop.
            fgeffzins.Clear()
            fgefftableau.Clear()


            Dim l As Integer = fgergebnis.Rows.Count
            fgeffzins.Rows.Count = l
            fgeffzins.Cols.Count = 10
            fgefftableau.Rows.Count = l
            fgefftableau.Cols.Count = 10
            For i = 1 To l - 1
                fgeffzins(i, 1) = fgergebnis(i, 2)
                ' The net flow per row goes into column 4 as minus column 6 plus columns 5 and 20.
                ' Example: column 6 = 10000 with the others 0 gives -10000; column 5 = 300 and
                ' column 20 = 5 give 305. Only columns 1 and 4 are filled.
                fgeffzins(i, 4) = -fgergebnis(i, 6) + fgergebnis(i, 5) + fgergebnis(i, 20)
            Next i
            ' effzinsglobal receives the flow grid, fgVW(1,1) and the tableau grid, and hands the
            ' rate back through effzi, which is read on the next line.
            Barwertmodul1.effzinsglobal(fgeffzins, fgVW(1, 1), fgefftableau, effzi)
            ' effzi is treated as a percent figure: 5.12345 becomes 0.0512345, which the percent
            ' format displays as 5.12345 % with five decimals.
            fgErgebnisKurz(25, 2) = Format(effzi / 100, "###,#0.00000 %")
        Catch ex As Exception
            TTs.Text = fehlertext
        End Try

    End Sub
    ''' <summary>
    ''' Reapplies the node colours whenever the tree loses focus, so the node for the current KNr
    ''' stays marked.
    ''' </summary>
    Private Sub Tree_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tree.LostFocus
        treefarbe()
    End Sub
    ''' <summary>
    ''' Assumes four top-level nodes with at least five children each; there is no error handling
    ''' here, so a smaller tree throws.
    ''' </summary>
    Private Sub treefarbe()
        For i = 0 To 3
            For j = 0 To 4
                Tree.Nodes(i).Nodes(j).BackColor = Drawing.Color.FromArgb(208, 223, 226)
            Next j
        Next i

        ' In groups 0 and 1, KNr rises by 280 per child (0 to 2520); in groups 2 and 3, it rises
        ' by 150 (2800 to 4150). Example: 1960 gives (1960−1400)/280 = 2, so group 1 child 2; 3250
        ' gives (3250−2800)/150 = 3, so group 2 child 3. Any value not listed leaves every node in
        ' the base colour.
        Select Case KNr
            Case Is = 0
                Tree.Nodes(0).Nodes(0).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 280
                Tree.Nodes(0).Nodes(1).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 560
                Tree.Nodes(0).Nodes(2).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 840
                Tree.Nodes(0).Nodes(3).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 1120
                Tree.Nodes(0).Nodes(4).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 1400
                Tree.Nodes(1).Nodes(0).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 1680
                Tree.Nodes(1).Nodes(1).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 1960
                Tree.Nodes(1).Nodes(2).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 2240
                Tree.Nodes(1).Nodes(3).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 2520
                Tree.Nodes(1).Nodes(4).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 2800
                Tree.Nodes(2).Nodes(0).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 2950
                Tree.Nodes(2).Nodes(1).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3100
                Tree.Nodes(2).Nodes(2).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3250
                Tree.Nodes(2).Nodes(3).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3400
                Tree.Nodes(2).Nodes(4).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3550
                Tree.Nodes(3).Nodes(0).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3700
                Tree.Nodes(3).Nodes(1).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 3850
                Tree.Nodes(3).Nodes(2).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 4000
                Tree.Nodes(3).Nodes(3).BackColor = Drawing.Color.BlanchedAlmond
            Case Is = 4150
                Tree.Nodes(3).Nodes(4).BackColor = Drawing.Color.BlanchedAlmond
        End Select

    End Sub


End Class
