' Computes a per-period payment amount from the loan inputs, shows the repayment schedule in one
' of several grid views chosen by Combo6, and filters keyboard input in the fgzins grid.
' ergebnisanzeige starts from the detailed schedule already in fg. It either shows fg with columns
' picked by Knotenindex, builds a per-date summary in fgS from fg's rows, or shows fgD and calls
' Jahresweise. Only one grid is placed at (6, 45); the other two are parked at x 15000, outside
' the visible form area. The fgzins handlers share the inhalt field, which KeyPressEdit reads and
' passes to zahl and LeaveCell empties. The larger routines catch any failure and write fehlertext
' into TTs.
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Betrag from the term, the period length, the gross loan, rate and residual debt, then
    ''' passes it to runden with 2. Example: Anfangsschuld 100000, Disagio 0, zins 6, hi1 120,
    ''' RSchuld 0, hi2 1 gives 60000 interest, half 30000, plus 100000 is 130000, divided by 120
    ''' months is 1083.33 per month.
    ''' </summary>
    Private Sub Betragermitteln()
        Try

            ' hi1 is the term in months, either entered directly or counted as whole months
            ' between the two dates; with neither option checked it keeps its previous value.
            If RadioButton4.Checked = True Then
                hi1 = Zinsbindung.Value
            ElseIf RadioButton5.Checked = True Then
                hi1 = DateDiff(DateInterval.Month, CType(Zahlungsdatum.Value, Date), CType(Zinsbindungsdatum.Value, Date))
            End If
            ' hi2 is the number of months per payment period (monthly, quarterly, half-yearly,
            ' yearly); any other index leaves hi2 unchanged.
            Select Case Combo2.SelectedIndex
                Case 0
                    hi2 = 1
                Case 1
                    hi2 = 3
                Case 2
                    hi2 = 6
                Case 3
                    hi2 = 12
            End Select
            ' Dividing by 1 minus the Disagio share grosses the debt up so that the payout after
            ' Disagio equals Anfangsschuld.
            hi3 = (Anfangsschuld / (1 - Disagio.Value / 100)) * (zins.Value / 100) * hi1 / 12
            ' Half the total interest is added, then the residual debt RSchuld is subtracted,
            ' leaving the amount to spread over the term.
            hi3 = 0.5 * hi3 + (Anfangsschuld / (1 - (Disagio.Value / 100))) - RSchuld.Value
            ' Spreads the amount evenly per month over hi1, then scales to one payment period of
            ' hi2 months.
            hi3 = hi2 * (hi3 / hi1)
            Betrag = hi3
            runden(Betrag, 2)
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Public Sub ergebnisanzeige()
        Try

            ' For Knotenindex 5 to 14 the views at index 0 and 3 are switched to index 1; from 15
            ' on, index 3 is switched to 1.
            If Knotenindex >= 5 And Knotenindex < 15 And Combo6.SelectedIndex = 0 Then Combo6.SelectedIndex = 1
            If Knotenindex >= 5 And Combo6.SelectedIndex = 3 Then Combo6.SelectedIndex = 1

            ' Headers are rewritten on every call, which also restores the captions of columns 11
            ' and 15 that the index 3 view renames.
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

            If Combo6.SelectedIndex = 1 Then

                fg.Location = New Drawing.Point(6, 45)
                ' Moving the other grids to x 15000 hides them without changing their Visible
                ' state.
                fgD.Location = New Drawing.Point(15000, 0)
                fgS.Location = New Drawing.Point(15000, 0)
                fg.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' Every column is zeroed first so that only the columns widened below for the
                ' current Knotenindex range are shown.
                For i = 0 To fg.Cols.Count - 1
                    fg.Cols(i).Width = 0
                Next
                fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter

                If Knotenindex < 5 Or (Knotenindex >= 15 And Knotenindex <= 19) Then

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

                ElseIf Knotenindex >= 5 And Knotenindex <= 9 Then

                    fg.Cols(2).Width = 80
                    fg.Cols(4).Width = 80
                    fg.Cols(5).Width = 80
                    fg.Cols(6).Width = 80

                    fg.Width = 345

                ElseIf Knotenindex >= 10 And Knotenindex <= 14 Then

                    fg.Cols(2).Width = 80
                    fg.Cols(4).Width = 80
                    fg.Cols(5).Width = 80
                    fg.Cols(6).Width = 80
                    fg.Cols(25).Width = 80
                    fg.Cols(26).Width = 80
                    fg.Cols(28).Width = 80

                    fg.Width = 585

                End If

                ' Amount formatting starts at column 5, so the date and text columns stay
                ' unformatted.
                For i = 5 To fg.Cols.Count - 1
                    fg.Cols(i).Format = "##,##0.00"
                Next

            ElseIf Combo6.SelectedIndex = 0 Then
                fgS.Location = New Drawing.Point(6, 45)
                fgD.Location = New Drawing.Point(15000, 0)
                fg.Location = New Drawing.Point(15000, 0)
                fgS.Clear()
                ' fg's row count is an upper bound for the summary; the count is cut back to j + 1
                ' after the loop.
                fgS.Rows.Count = fg.Rows.Count
                fgS.Cols.Count = 10

                fgS.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
                fgS.Rows(0).TextAlign = TextAlignEnum.CenterCenter
                fgS(0, 1) = "Datum"
                fgS(0, 2) = "Beschreibung"
                fgS(0, 3) = "Zahlung"
                fgS(0, 4) = "Auszahlung"
                fgS(0, 5) = "Disagio"
                fgS(0, 6) = "Gebühren"
                fgS(0, 7) = "Tilgung"
                fgS(0, 8) = "Zinsen"
                fgS(0, 9) = "Restschuld"

                ' Rows of fg are merged when adjacent rows share a date in column 2. Example: rows
                ' 1 and 2 dated alike both go to j 1, and row 3 with a new date goes to j 2. Equal
                ' dates that are not adjacent give separate summary rows.
                j = 0
                For i = 1 To fg.Rows.Count - 1
                    If i > 1 Then
                        If fg(i - 1, 2) <> fg(i, 2) Then j += 1
                    Else
                        j += 1
                    End If
                    fgS(j, 1) = fg(i, 2)
                    ' Descriptions of merged rows are joined with spaces, so the text starts with
                    ' a leading space.
                    fgS(j, 2) = fgS(j, 2) + " " + fg(i, 4)
                    fgS(j, 3) += fg(i, 5)
                    fgS(j, 4) += fg(i, 6)
                    fgS(j, 5) += fg(i, 7)
                    fgS(j, 6) += fg(i, 8)
                    fgS(j, 7) += fg(i, 11)
                    fgS(j, 8) += fg(i, 15)
                    ' Restschuld is not summed but overwritten, so each summary row keeps the
                    ' value of the last fg row of its date.
                    fgS(j, 9) = fg(i, 19)
                Next
                fgS.Rows.Count = j + 1


                fgS.Cols(0).Width = 0
                fgS.Cols(1).Width = 70
                ' The joined description column is kept but hidden at width 0.
                fgS.Cols(2).Width = 0

                For i = 3 To fgS.Cols.Count - 1
                    fgS.Cols(i).Width = 100
                Next
                fgS.Width = 795
                For i = 3 To fgS.Cols.Count - 1
                    fgS.Cols(i).Format = "##,##0.00"
                Next
                ' Puts the selection on the top-left header cell.
                fgS.Select(0, 0, 0, 0)

            ElseIf Combo6.SelectedIndex = 3 Then

                fg.Location = New Drawing.Point(6, 45)
                fgD.Location = New Drawing.Point(15000, 0)
                fgS.Location = New Drawing.Point(15000, 0)

                fg.Font = New Font("Arial", 6.75, FontStyle.Regular, GraphicsUnit.Point, 0)

                For i = 0 To fg.Cols.Count - 1
                    fg.Cols(i).Width = fg.Cols(i).Width
                Next

                For i = 0 To fg.Rows.Count - 1
                    For j = 1 To fg.Cols.Count - 1
                        fg(i, j) = fg(i, j)
                    Next
                Next

                ' These captions apply only to this view and are reset to Tilgung and Zinsen by
                ' the header block on the next call.
                fg(0, 11) = "Tilgungs-Verr"
                fg(0, 15) = "Zins-Verr."

                If Knotenindex < 5 Or (Knotenindex >= 15 And Knotenindex <= 19) Then

                    For i = 3 To 19
                        fg.Cols(i).Width = 60
                    Next
                    fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter
                    fg.Cols(0).Width = 0
                    fg.Cols(2).Width = 55
                    fg.Cols(1).Width = 0
                    fg.Cols(3).Width = 0
                    fg.Cols(9).Width = 30
                    fg.Cols(12).Width = 70
                    fg.Cols(13).Width = 0
                    fg.Cols(16).Width = 0
                    For i = 20 To fg.Cols.Count - 1
                        fg.Cols(i).Width = 0
                    Next

                    fg.Width = 900

                ElseIf Knotenindex >= 10 And Knotenindex <= 14 Then
                    For i = 3 To fg.Cols.Count - 1
                        fg.Cols(i).Width = 0
                    Next
                    fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter

                    fg.Cols(2).Width = 80
                    fg.Cols(4).Width = 80
                    fg.Cols(5).Width = 80
                    fg.Cols(6).Width = 80
                    fg.Cols(25).Width = 80
                    fg.Cols(26).Width = 80
                    fg.Cols(27).Width = 80
                    fg.Cols(28).Width = 80

                    fg.Width = 665
                End If

                ' Only columns 5 to 19 are formatted here, unlike view 1, which formats every
                ' column from 5 on.
                For i = 5 To 19
                    fg.Cols(i).Format = "##,##0.00"
                Next

            ElseIf Combo6.SelectedIndex = 2 Then ' Jahresweise
                fgD.Location = New Drawing.Point(6, 45)
                fg.Location = New Drawing.Point(15000, 0)
                fgS.Location = New Drawing.Point(15000, 0)
                ' fgD is positioned before Jahresweise runs; its contents come from that call.
                Jahresweise()


            End If

        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Public Sub fgzins_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgzins.KeyDown
        ' Delete empties columns 1 and 2 of the current row, resets the whole row to the "white"
        ' style, then calls sortiergrid on the grid with column 1.
        If e.KeyCode = Keys.Delete Then
            For i = 1 To 2
                fgzins(fgzins.Row, i) = ""
            Next
            Dim zeile As CellRange = fgzins.GetCellRange(fgzins.Row, 1, fgzins.Row, fgzins.Cols.Count - 1)
            zeile.Style = fgzins.Styles("white")
            sortiergrid(fgzins, 1)
        End If
    End Sub

    Public Sub fgzins_KeyPressEdit(ByVal sender As Object, ByVal e As KeyPressEditEventArgs) Handles fgzins.KeyPressEdit
        Try
            Dim zz As Int32

            ' Column 1 accepts digits, '.', DEL (127) and Backspace (8); any other key is marked
            ' handled and its character blanked.
            If e.Col = 1 Then ' n3 Spalte mit Kommeingabe

                If e.KeyChar <> "." And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" _
                And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" _
                And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8) Then
                    e.Handled = True
                    e.KeyChar = ""
                End If

            ElseIf e.Col = 2 Then  ' n9 Spalte mit Eingabe einer Zahl

                ' Column 2 accepts digits, ',', DEL and Backspace in the same way.
                If e.KeyChar <> "," And e.KeyChar <> "0" And e.KeyChar <> "1" And e.KeyChar <> "2" And e.KeyChar <> "3" _
                And e.KeyChar <> "4" And e.KeyChar <> "5" And e.KeyChar <> "6" And e.KeyChar <> "7" And e.KeyChar <> "8" _
                And e.KeyChar <> "9" And e.KeyChar <> Chr(127) And e.KeyChar <> Chr(8) Then
                    e.Handled = True
                    e.KeyChar = ""

                ElseIf e.KeyChar = "," Then
                    If Len(inhalt) = 0 Then
                        e.Handled = True
                        e.KeyChar = ""
                        Exit Sub
                    End If
                    For zz = 0 To Len(inhalt) - 1
                        If inhalt.Substring(zz, 1) = "," Then
                            e.Handled = True
                            e.KeyChar = ""
                            Exit Sub
                        End If
                    Next zz
                End If
            End If

            ' Unless öffnenstart is set, a key press reaching this point calls ausblenden and sets
            ' datenänderung, even if the key was rejected above, though a refused comma returns
            ' earlier.
            If Not öffnenstart Then
                ausblenden()
                datenänderung = True

            End If

            ' zahl receives the current inhalt and the possibly blanked key character.
            zahl(inhalt, e.KeyChar)

        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub fgzins_cellleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgzins.LeaveCell

        ' Clearing inhalt on leaving a cell starts the comma check afresh for the next cell.
        inhalt = ""

    End Sub

End Class
