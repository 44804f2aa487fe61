' Switches the result panel between several grids according to the entry chosen in Combo6. Exactly
' one grid is placed at (6,20) inside the group box, and the others are pushed to x=15000, outside
' the visible area. Before the switch, the header texts of the main grid fg are written on every
' call. Some views then reformat column widths, fonts and number formats. The summary view
' rebuilds fgS from fg by merging rows that share a date, and the present-value view rebuilds its
' table with one of five methods chosen by Combo5. Option Strict Off lets the late-bound cell
' arithmetic in the summary view compile.
Option Strict Off
Option Explicit On
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.C1Pdf
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub ergebnisanzeige()

        Try


            ' These headers are written into row 0 of fg whichever view is selected, so the later
            ' views that read fg by column index rely on this column layout: 2 date, 4
            ' description, 5 to 8 flows, 11 repayment, 15 interest, 19 remaining debt.
            fg(0, 2) = "Datum"
            fg(0, 3) = "Kennung"
            fg(0, 4) = "Beschreibung"
            fg(0, 5) = "Zahlung"
            fg(0, 6) = "Auszahlung"
            fg(0, 7) = "Disagio"
            fg(0, 8) = "Gebühren"
            fg(0, 9) = "Zins"
            fg(0, 10) = "S-Tilgung"
            fg(0, 11) = "Tilgung"
            fg(0, 12) = "kum.Zahlungen"
            fg(0, 13) = "Restschuld 1"
            fg(0, 14) = "Tage bis t+1"
            fg(0, 15) = "Zinsen"
            fg(0, 16) = "Restschuld 2"
            fg(0, 17) = "Zinsen t+1"
            fg(0, 18) = "kum. Zinsen"
            fg(0, 19) = "Restschuld"

            fg(0, 25) = "Gebühren"
            fg(0, 26) = "Wertzuwachs"
            fg(0, 27) = "Zinsen"
            fg(0, 28) = "Kontostand"
            fg(0, 29) = "Darlehensart"

            ' Entry 3 titles the group box with the text of the combo on BerechnenButton, not with
            ' the local Combo6 text.
            Select Case Combo6.SelectedIndex

                Case 3
                    GroupBox2.Text = "Tabelle - Vorfälligkeitsentschädigung - " & BerechnenButton.Combo6.Text
                Case Else
                    GroupBox2.Text = "Tabelle - " & Combo6.Text
            End Select

            ' Entry 0 is the detailed payment plan shown directly in fg.
            If Combo6.SelectedIndex = 0 Then

                fg.Location = New Point(6, 20)


                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)

                fg.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Every column is first collapsed to width 0, so only the columns widened below
                ' stay visible: 2, 4 to 8, 11, 15 and 19. Column 3 stays hidden.
                For i = 0 To fg.Cols.Count - 1
                    fg.Cols(i).Width = 0

                Next

                fg.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                fg.Cols(2).Width = 80
                fg.Cols(4).Width = 80
                fg.Cols(5).Width = 80
                fg.Cols(6).Width = 80
                fg.Cols(7).Width = 80
                fg.Cols(8).Width = 80
                fg.Cols(11).Width = 80
                fg.Cols(15).Width = 80
                fg.Cols(19).Width = 80

                fg.Width = 745

                ' The thousands format is applied from column 5 to the last column, which also
                ' covers the hidden columns.
                For i = 5 To fg.Cols.Count - 1
                    fg.Cols(i).Format = "##,##0.00"
                Next
                fg.Select(0, 0, 0, 0)


            ElseIf Combo6.SelectedIndex = 8 Then


                fg.Location = New Point(15000, 0)



                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(6, 20)
                fgSt.Location = New Point(15000, 0)


                fgS.Clear()

                ' The row count is first made as large as fg's, so that j can never point past the
                ' end while aggregating. The grid is then cut back to j+1 once the loop has run.
                fgS.Rows.Count = fg.Rows.Count
                fgS.Cols.Count = 10


                fgS.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                fgS.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                fgS(0, 1) = "Datum"
                fgS(0, 2) = "Beschreibung"
                fgS(0, 3) = "Zahlung"
                fgS(0, 4) = "Auszahlung"
                fgS(0, 5) = "Disagio"
                fgS(0, 6) = "Gebühren"
                fgS(0, 7) = "Tilgung"
                fgS(0, 8) = "Zinsen"
                fgS(0, 9) = "Restschuld"


                ' j is the target row in fgS. It moves forward on the first data row and each time
                ' the date in column 2 differs from the row above. Only adjacent equal dates
                ' merge, so fg must be ordered by date for each date to end up in a single row.
                j = 0
                For i = 1 To fg.Rows.Count - 1


                    If i > 1 Then


                        ' Example: fg rows 1 to 3 with dates A, A, B give j = 1, 1, 2. fgS row 1
                        ' then sums rows 1 and 2, and fgS row 2 takes row 3 alone.
                        If fg(i - 1, 2) <> fg(i, 2) Then

                            j = j + 1


                        End If

                    Else

                        j = j + 1

                    End If


                    fgS(j, 1) = fg(i, 2)

                    ' The descriptions of merged rows are joined with a space in front of each
                    ' one. Column 2 is later set to width 0, so this text stays hidden.
                    fgS(j, 2) = fgS(j, 2) + " " + fg(i, 4)


                    ' The amount columns accumulate over the merged rows through late-bound +.
                    ' Payment, disbursement, discount, fees, repayment (fg column 11) and interest
                    ' (fg column 15) are carried into fgS columns 3 to 8.
                    fgS(j, 3) = fgS(j, 3) + fg(i, 5)
                    fgS(j, 4) = fgS(j, 4) + fg(i, 6)
                    fgS(j, 5) = fgS(j, 5) + fg(i, 7)
                    fgS(j, 6) = fgS(j, 6) + fg(i, 8)
                    fgS(j, 7) = fgS(j, 7) + fg(i, 11)
                    fgS(j, 8) = fgS(j, 8) + fg(i, 15)
                    ' The remaining debt is overwritten rather than summed, so the merged row
                    ' shows the value of the last fg row with that date.
                    fgS(j, 9) = fg(i, 19)

                Next

                fgS.Rows.Count = j + 1


                fgS.Cols(0).Width = 0
                fgS.Cols(1).Width = 70
                fgS.Cols(2).Width = 0


                ' Columns 3 to 9 each get 100, and together with column 1 at 70 this fits the grid
                ' width of 795 set below.
                For i = 3 To fgS.Cols.Count - 1

                    fgS.Cols(i).Width = 100

                Next

                fgS.Width = 795


                For i = 3 To fgS.Cols.Count - 1
                    fgS.Cols(i).Format = "##,##0.00"
                Next
                fgS.Select(0, 0, 0, 0)


            ElseIf Combo6.SelectedIndex = 2 Then

                fg.Location = New Point(6, 20)

                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)

                fg.Font = New Font("Arial", 6.75, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                For i = 0 To fg.Cols.Count - 1

                    fg.Cols(i).Width = fg.Cols(i).Width


                Next


                For i = 0 To fg.Rows.Count - 1

                    For j = 1 To fg.Cols.Count - 1

                        fg(i, j) = fg(i, j)

                    Next

                Next
                fg(0, 11) = "Tilgungs-Verr"
                fg(0, 15) = "Zins-Verr."
                ' Columns 3 to 19 are first set to 60. The assignments that follow override single
                ' columns: 0, 1, 3, 13 and 16 are hidden, 9 is narrowed and 12 is widened.
                For i = 3 To 19
                    fg.Cols(i).Width = 60
                Next

                fg.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                fg.Cols(0).Width = 0
                fg.Cols(2).Width = 55
                fg.Cols(1).Width = 0
                fg.Cols(3).Width = 0
                fg.Cols(9).Width = 30
                fg.Cols(12).Width = 70
                fg.Cols(13).Width = 0
                fg.Cols(16).Width = 0
                ' Every column from 20 on is hidden, so the columns 25 to 29 that got headers at
                ' the top are not visible in this view.
                For i = 20 To fg.Cols.Count - 1
                    fg.Cols(i).Width = 0
                Next
                fg.Width = 900

                ' Unlike view 0, the number format here is limited to columns 5 to 19.
                For i = 5 To 19
                    fg.Cols(i).Format = "##,##0.00"
                Next
                fg.Select(0, 0, 0, 0)

            ElseIf Combo6.SelectedIndex = 1 Then

                ' Entry 1 shows the yearly view in fgD, and Jahresweise fills that grid.
                fgD.Location = New Point(6, 20)

                ' Jahresweise
                fg.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)

                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)

                Jahresweise()

            ElseIf Combo6.SelectedIndex = 3 Then

                ' Entry 3 shows the prepayment-penalty table in fgV. Only the headers and formats
                ' are set here; the rows are not filled in this method.
                With fgV
                    .Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .Cols(0).Width = 0
                    fgV(0, 1) = "Datum"
                    fgV(0, 2) = "Beschreibung"
                    fgV(0, 3) = "Bewegung"
                    fgV(0, 4) = "Restschuld"
                    fgV(0, 5) = "Zins"
                    fgV(0, 6) = "Tage"
                    fgV(0, 7) = "Zerobond-Faktor"
                    fgV(0, 8) = "abgez. Betrag"
                    fgV(0, 9) = "Kapitalrest"
                    fgV(0, 10) = "abgez.R-Ersparnis"

                End With


                fgD.Location = New Point(15000, 0)
                fg.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)

                fgV.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                fgV.Location = New Point(6, 20)


                fgV.Cols(3).Format = "##,##0.00"
                fgV.Cols(4).Format = "##,##0.00"
                ' The rate column and the zero-bond factor column get eight decimals, while the
                ' money columns keep two.
                fgV.Cols(5).Format = "##,##0.00000000"
                fgV.Cols(7).Format = "##,##0.00000000"
                fgV.Cols(8).Format = "##,##0.00"
                fgV.Cols(9).Format = "##,##0.00"
                fgV.Cols(10).Format = "##,##0.00"

                fgV.Select(0, 0, 0, 0)


            ElseIf Combo6.SelectedIndex = 4 Then

                ' The first five rows of fgDis get height 0, which hides them from view without
                ' removing them.
                For i = 0 To 4
                    fgDis.Rows(i).Height = 0
                Next

                fgDis.Cols(0).Width = 0
                fgDis.Cols(1).Width = 200
                fgDis.Cols(2).Width = 100
                fgDis.Cols(3).Width = 100
                fgDis.Width = 425
                fgD.Location = New Point(15000, 0)
                fg.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(6, 20)
                fgRAP.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)

                fgDis.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                fgDis.Location = New Point(6, 20)

                fgSt.Location = New Point(15000, 0)

                ' The amounts are formatted with a euro sign, and column 3 is shown as a
                ' percentage with five decimals.
                fgDis.Cols(2).Format = "##,##0.00 €"
                fgDis.Cols(3).Format = "##,##0.00000 %"

                fgDis.Select(0, 0, 0, 0)

            ElseIf Combo6.SelectedIndex = 5 Then
                'RAP

                fg.Location = New Point(15000, 0)
                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)

                ' Entry 5 only brings fgRAP to the front and moves the selection to its top-left
                ' cell, with no reformatting.
                fgRAP.Location = New Point(6, 20)

                fgSt.Location = New Point(15000, 0)

                fgRAP.Select(0, 0, 0, 0)

            ElseIf Combo6.SelectedIndex = 6 Then
                'Effektivtableau
                fg.Location = New Point(15000, 0)
                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                ' Entry 6 shows the effective-rate table in fgEfftableau and only changes its
                ' font.
                fgEfftableau.Location = New Point(6, 20)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)


                fgEfftableau.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                fgEfftableau.Select(0, 0, 0, 0)

            ElseIf Combo6.SelectedIndex = 7 Then
                'Barwerttableau
                fgBarwerttableau.Clear()

                ' Entry 7 rebuilds the present-value table. BWzi takes the discount rate from the
                ' Diszins control on BerechnenButton.
                BWzi = BerechnenButton.Diszins.Value


                ' Combo5 picks the calculation method. Each call gets the effective-rate grid, the
                ' rate, an empty string, 1, Barwert and the target grid. The old PAngV variant
                ' also gets vendwert, and the classic variant gets an extra 0. If the index is
                ' outside 0 to 4, no method runs and the table stays cleared.
                Select Case BerechnenButton.Combo5.SelectedIndex

                    Case Is = 0
                        Barwertmodul1.BarwertPangVAlt(fgeffzins, BWzi, "", 1, vendwert, Barwert, fgBarwerttableau)
                    Case Is = 1
                        BarwertAIDBBAR(fgeffzins, BWzi, "", 1, Barwert, fgBarwerttableau)
                    Case Is = 2
                        BarwertISMABar(fgeffzins, BWzi, "", 1, Barwert, fgBarwerttableau)
                    Case Is = 3
                        BarwertPAngVNeuBar(fgeffzins, BWzi, "", 1, Barwert, fgBarwerttableau)
                    Case Is = 4
                        KlassikBarwert(fgeffzins, BWzi, 0, "", 1, Barwert, fgBarwerttableau)
                End Select

                ' Barwert is rounded to two places after whichever method ran.
                runden(Barwert, 2)
                fgBarwerttableau.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                fg.Location = New Point(15000, 0)
                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(6, 20)
                fgRAP.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(15000, 0)

                fgBarwerttableau.Select(0, 0, 0, 0)
                Dim ra As CellRange


                ' The current row is moved to the last row, which takes the grid's row cursor to
                ' the bottom of the table.
                fgBarwerttableau.Row = fgBarwerttableau.Rows.Count - 1


                ' Column 8 of the last row is given the grid's "yellow" style to highlight it.
                ra = fgBarwerttableau.GetCellRange(fgBarwerttableau.Rows.Count - 1, 8, fgBarwerttableau.Rows.Count - 1, 8)

                ra.Style = fgBarwerttableau.Styles("yellow")

            ElseIf Combo6.SelectedIndex = 9 Then
                fg.Location = New Point(15000, 20)
                fgD.Location = New Point(15000, 0)
                fgV.Location = New Point(15000, 0)
                fgDis.Location = New Point(15000, 0)
                fgEfftableau.Location = New Point(15000, 0)
                fgBarwerttableau.Location = New Point(15000, 0)
                fgRAP.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fgSt.Location = New Point(6, 20)

                fgSt.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                fgSt.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                fgSt.Select(0, 0, 0, 0)

                fgSt.Row = fgSt.Rows.Count - 1

                Dim ra As CellRange


                ra = fgSt.GetCellRange(fgSt.Rows.Count - 1, 12, fgSt.Rows.Count - 1, 12)

                ra.Style = fgSt.Styles("yellow")

            End If

        Catch ex As Exception

            ' Any exception stops the rest of the branch and is only shown in a message box. Grids
            ' already moved or reformatted before the failure stay as they are.
            MsgBox("Fehler: " & ex.Message)

        End Try

    End Sub

End Class
