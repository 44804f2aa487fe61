''' <summary>
''' Builds and evaluates loan schedules held in C1FlexGrid grids. Each grid row is one dated event,
''' with a kind code in column 3, a description in column 4 and an amount in column 5. The series
''' routines write dated rows from a start row, a step unit and either a count or an end date, and
''' sortiergrid orders rows by a date column. Tilgungsplan and Tilgungsplan_negativeTilgung then
''' walk the rows top to bottom, taking balance, rate and accrued interest from the row above. They
''' also use ZinstagePANGV for the 30/360 days from each row's date to the next, so rows are
''' expected in date order before a plan is computed. The Zinsstaffel routines copy rows from a
''' second grid into this column layout.
''' </summary>
Module Module2
    Dim test
    ''' <summary>
    ''' Message text and MsgBox result shared by the Catch blocks of both Tilgungsplan routines.
    ''' </summary>
    Dim prompt As String
    Dim reply

    ''' <summary>
    ''' Selection sort of the data rows by the date in column spalte, earliest first. For each
    ''' position h it scans rows h to the end for the smallest date and swaps that row into place,
    ''' column 1 onward; column 0 is not swapped and stays with the row position. Cells that are not
    ''' dates count as 31.12.9999 and so collect at the bottom. Example: rows holding 05.03, 01.02
    ''' and a text end up as 01.02, 05.03, text.
    ''' </summary>
    Public Sub sortiergrid(ByRef fgsort As C1.Win.C1FlexGrid.C1FlexGrid, ByVal spalte As Integer)
        ' Adds a style named white; it is applied to the whole data range at the end, giving every
        ' data cell a white background after the sort.
        Dim sortierstil As C1.Win.C1FlexGrid.CellStyle = fgsort.Styles.Add("white")
        sortierstil.BackColor = Drawing.Color.White
        EditorAn = False

        Dim dat2 As Date
        Dim z As Integer

        Dim dd As Date
        Dim sd As Integer

        Dim k As Integer
        Dim test

        Dim schreibbereich As C1.Win.C1FlexGrid.CellRange

        ' h runs from 1 to Rows.Count - 1, so the header row 0 is never moved.
        Dim h = 0
        Do
            h += 1
            If IsDate(fgsort.Item(h, spalte)) = False Then
                ' The string is converted to Date with the current culture, which has to read it
                ' as day.month.year.
                dat2 = "31.12.9999"
            Else
                dat2 = CDate(fgsort.Item(h, spalte))
            End If

            dd = dat2
            sd = h
            For z = h To fgsort.Rows.Count - 1
                If IsDate(fgsort.Item(z, spalte)) = True Then
                    dat2 = CDate(fgsort.Item(z, spalte))
                Else
                    dat2 = "31.12.9999"
                End If
                ' Strict comparison: among equal smallest dates the one nearest to h is chosen.
                If dat2 < dd Then
                    dd = dat2
                    sd = z
                End If
            Next z
            ' Swaps every cell from column 1 to the last column between rows h and sd; when sd
            ' equals h the row stays as it is.
            For k = 1 To fgsort.Cols.Count - 1
                test = fgsort.Item(h, k)
                fgsort.Item(h, k) = fgsort.Item(sd, k)
                fgsort.Item(sd, k) = test
            Next k
        Loop Until h = fgsort.Rows.Count - 1

        EditorAn = True
        schreibbereich = fgsort.GetCellRange(1, 1, fgsort.Rows.Count - 1, fgsort.Cols.Count - 1)
        schreibbereich.Style = fgsort.Styles("white")
    End Sub

    ''' <summary>
    ''' Writes a dated payment series into fg from grid row startzeile (1-based). Each row gets
    ''' Tilgungsaussetzung in column 0, the date in 2, Kennung in 3, Beschreibung in 4 and the
    ''' amount in 5. Every anzahl rows form a step after which the amount grows by Dynprozent
    ''' percent plus Dynbetrag, for at most Stufen steps, within minbetrag to maxbetrag. With a
    ''' valid Enddatum the series ends at the last date not after it, otherwise after anzahl*Stufen
    ''' rows. In both cases the grid is trimmed so the series fills it to the end.
    ''' </summary>
    Public Sub KreditZahlungsreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal Betrag As Single, ByVal Beschreibung As String, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Stufen As Integer, ByVal Dynbetrag As Single, ByVal Dynprozent As Single, ByVal maxbetrag As Single, ByVal minbetrag As Single, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal Tilgungsaussetzung As Boolean, ByVal startzeile As Integer, ByVal Kennung As Integer)
        ' Turns the 1-based start row into an offset, so that the first entry (zeile = 1) lands on
        ' grid row startzeile; values below 1 fall back to row 1.
        startzeile = startzeile - 1
        If startzeile < 0 Then
            startzeile = 0
        End If

        ' Keeps at least two spare rows beyond the write position by adding 600 rows of headroom
        ' at a time; the final Rows.Count assignment removes the surplus.
        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String
        Dim ende As Integer
        Dim tagnr As Integer


        zeile = 1
        ' DAtum1 is typed Date, so this test passes and the first row is written with the
        ' unchanged starting amount.
        If IsDate(DAtum1) Then
            fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
            fg.Item(zeile + startzeile, 2) = DAtum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = Kennung
            fg.Item(zeile + startzeile, 5) = Betrag
            ' One entry is enough for one payment with at most one step, or for no count with an
            ' Enddatum too short to hold a date (under 5 characters); the grid then ends right
            ' after this row.
            If ((anzahl = 1) And (Stufen = 1 Or Stufen = 0)) Or ((anzahl = 0) And Len(Enddatum) < 5) Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        ' feld keeps the first two characters of the start date's string form, the day of month
        ' under a dd.mm.yyyy culture; monthly steps use it to restore the original day.
        feld = Trim(DAtum1)
        feld = Left(feld, 2)

        ' With ultimo = 1 and a start date on the last day of its month (the next day falls in
        ' another month), rucksprung moves every generated date to its month's last day. Example
        ' with monthly steps from 30.04: the series continues 31.05, 30.06, 31.07.
        If ultimo = 1 Then
            FA = DAtum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        ' zeile counts rows of the series (row 1 is already written), z counts rows inside the
        ' current step and ende counts completed steps.
        zeile = 1
        z = 0
        Do
            zeile = zeile + 1
            z = z + 1

            ' When z reaches anzahl, the row being built starts a new step; only the first Stufen
            ' step changes alter the amount, later ones just reset z. Example: Betrag 100,
            ' Dynprozent 2, Dynbetrag 5, anzahl 12 keep rows 1 to 12 at 100 and give row 13 the
            ' amount 100*1.02+5 = 107.
            If z = anzahl Then
                ende = ende + 1
                If ende <= Stufen Then
                    Betrag = Betrag * (1 + (Dynprozent / 100)) + Dynbetrag
                    ' Betrag is Single and runden takes a Double by reference, so VB converts the
                    ' value and copies the rounded result back into Betrag.
                    runden(Betrag, 2)
                    ' The limits apply after rounding, so a stepped amount above maxbetrag becomes
                    ' exactly maxbetrag.
                    If Betrag > maxbetrag Then
                        Betrag = maxbetrag
                    ElseIf Betrag < minbetrag Then
                        Betrag = minbetrag
                    End If
                End If
                z = 0
            End If

            ' Same headroom rule as at the start, checked before each row is written.
            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            ' einheit selects the step unit: 1 months, 2 years, 3 days. Each step counts from the
            ' date in the previous grid row, so the grid itself carries the running date.
            Select Case einheit
                Case 1
                    ' Monthly step: DateAdd clamps to the length of the target month, then the
                    ' original day feld is put back and lowered until the string is a valid date.
                    ' Example from 31.01.2024: DateAdd gives 29.02.2024, 31.02 and 30.02 are
                    ' rejected, 29.02.2024 is kept; the next step gives 31.03.2024 again because
                    ' feld is still 31.
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    tagnr = feld

                    Do While IsDate(neufeld) = False
                        tagnr = tagnr - 1
                        neufeld = CStr(tagnr) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            ' Applied after the unit step, so the month-end date overrides the day restored from
            ' feld.
            If rucksprung = True Then ultimodatum(FA)

            ' With a valid Enddatum the first date after it is not written, and Rows.Count =
            ' zeile+startzeile removes the current row. Without one the series stops once
            ' anzahl*Stufen rows exist: anzahl 12 and Stufen 3 give 36 rows.
            If IsDate(Enddatum) Then
                If FA > CDate(Enddatum) Then
                    fg.Rows.Count = zeile + startzeile
                    Exit Sub
                Else
                    fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = Kennung
                    fg.Item(zeile + startzeile, 5) = Betrag
                End If
            Else
                fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
                fg.Item(zeile + startzeile, 2) = FA
                fg.Item(zeile + startzeile, 4) = Beschreibung
                fg.Item(zeile + startzeile, 3) = Kennung
                fg.Item(zeile + startzeile, 5) = Betrag
                If zeile >= anzahl * Stufen Then
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Same series logic as KreditZahlungsreihe, but the step length comes from the text ant, and
    ''' the end tests run before a row is written. An empty or "0" ant becomes 99999999 rows per
    ''' step, so the amount stays constant and Enddatum sets the length. A non-numeric ant makes
    ''' CInt raise an error.
    ''' </summary>
    Public Sub LVZahlungsreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal Betrag As Single, ByVal Beschreibung As String, ByVal ant As String, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Stufen As Integer, ByVal Dynbetrag As Single, ByVal Dynprozent As Single, ByVal maxbetrag As Single, ByVal minbetrag As Single, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal Tilgungsaussetzung As Boolean, ByVal startzeile As Integer, ByVal Kennung As Integer)

        Dim ana As Long
        If ant = "" Or ant = "0" Then
            ana = 99999999
        Else
            ana = CInt(ant)
        End If

        If ana = 0 Then ana = 99999999

        startzeile = startzeile - 1
        If startzeile < 0 Then
            startzeile = 0
        End If

        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String
        Dim ende As Integer
        Dim tagnr As Integer


        zeile = 1
        If IsDate(DAtum1) Then
            fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
            fg.Item(zeile + startzeile, 2) = DAtum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = Kennung
            fg.Item(zeile + startzeile, 5) = Betrag
            ' Same early exit for a single payment as in KreditZahlungsreihe, with ana as the
            ' count.
            If ((ana = 1) And (Stufen = 1 Or Stufen = 0)) Or ((ana = 0) And Len(Enddatum) < 5) Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(DAtum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = DAtum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        z = 0
        Do
            zeile = zeile + 1
            z = z + 1

            ' Same stepping as KreditZahlungsreihe: with ana 6, rows 1 to 6 keep the starting
            ' amount and row 7 gets the first stepped amount.
            If z = ana Then
                ende = ende + 1
                If ende <= Stufen Then
                    Betrag = Betrag * (1 + (Dynprozent / 100)) + Dynbetrag
                    runden(Betrag, 2)
                    If Betrag > maxbetrag Then
                        Betrag = maxbetrag
                    ElseIf Betrag < minbetrag Then
                        Betrag = minbetrag
                    End If
                End If
                z = 0
            End If

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    ' Monthly step with the original day restored and lowered to fit the month, as
                    ' in KreditZahlungsreihe.
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    tagnr = feld

                    Do While IsDate(neufeld) = False
                        tagnr = tagnr - 1
                        neufeld = CStr(tagnr) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' With an end date the series ends when a generated date passes it; without one, after
            ' ana times Stufen rows, as in KreditZahlungsreihe.
            If IsDate(Enddatum) Then
                If FA > CDate(Enddatum) Then
                    ' Setting Rows.Count to zeile+startzeile removes the row that would have been
                    ' written, so the series ends on the previous row.
                    fg.Rows.Count = zeile + startzeile
                    Exit Sub
                End If
            ElseIf zeile > ana * Stufen Then
                fg.Rows.Count = zeile + startzeile
                Exit Sub
            End If

            fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
            fg.Item(zeile + startzeile, 2) = FA
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = Kennung
            fg.Item(zeile + startzeile, 5) = Betrag

        Loop
    End Sub
    ''' <summary>
    ''' Variant of LVZahlungsreihe in which both limits act together. A date past Enddatum is
    ''' dropped; otherwise the row is written and the series ends once ana*Stufen rows exist,
    ''' whichever comes first. Start row, headroom, stepping, month-end and day handling match the
    ''' other payment series.
    ''' </summary>
    Public Sub LVSonderZahlungsreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal Betrag As Single, ByVal Beschreibung As String, ByVal ant As String, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Stufen As Integer, ByVal Dynbetrag As Single, ByVal Dynprozent As Single, ByVal maxbetrag As Single, ByVal minbetrag As Single, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal Tilgungsaussetzung As Boolean, ByVal startzeile As Integer, ByVal Kennung As Integer)

        Dim ana As Long
        If ant = "" Or ant = "0" Then
            ana = 99999999
        Else
            ana = CInt(ant)
        End If

        If ana = 0 Then ana = 99999999

        startzeile = startzeile - 1
        If startzeile < 0 Then
            startzeile = 0
        End If

        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String
        Dim ende As Integer
        Dim tagnr As Integer


        zeile = 1
        If IsDate(DAtum1) Then
            fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
            fg.Item(zeile + startzeile, 2) = DAtum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = Kennung
            fg.Item(zeile + startzeile, 5) = Betrag
            If ((ana = 1) And (Stufen = 1 Or Stufen = 0)) Or ((ana = 0) And Len(Enddatum) < 5) Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(DAtum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = DAtum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        z = 0
        Do
            zeile = zeile + 1
            z = z + 1

            If z = ana Then
                ende = ende + 1
                If ende <= Stufen Then
                    Betrag = Betrag * (1 + (Dynprozent / 100)) + Dynbetrag
                    runden(Betrag, 2)
                    If Betrag > maxbetrag Then
                        Betrag = maxbetrag
                    ElseIf Betrag < minbetrag Then
                        Betrag = minbetrag
                    End If
                End If
                z = 0
            End If

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    tagnr = feld

                    Do While IsDate(neufeld) = False
                        tagnr = tagnr - 1
                        neufeld = CStr(tagnr) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' Unlike LVZahlungsreihe, the count check below also runs when an end date is given.
            If IsDate(Enddatum) Then
                If FA > CDate(Enddatum) Then
                    fg.Rows.Count = zeile + startzeile
                    Exit Sub
                End If
            End If

            fg.Item(zeile + startzeile, 0) = Tilgungsaussetzung
            fg.Item(zeile + startzeile, 2) = FA
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = Kennung
            fg.Item(zeile + startzeile, 5) = Betrag

            ' Inclusive limit: with ana 4 and Stufen 2 the eighth row is the last, and the grid is
            ' cut right after it.
            If zeile >= ana * Stufen Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Writes a date series of kind-5 rows with the description and no amount; Tilgungsplan books
    ''' the collected payments against the balance at these rows. Dates step as in the payment
    ''' series. With a valid Enddatum, a date on or after it is replaced by Enddatum itself, so the
    ''' series closes exactly on Enddatum. The count anzahl also ends it, whichever comes first.
    ''' </summary>
    Public Sub KreditTilgungsverrechnungstermine(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer)
        startzeile = startzeile - 1
        ' Ensures at least 20 columns before any cell is written.
        If fg.Cols.Count < 20 Then fg.Cols.Count = 20

        If startzeile < 0 Then
            startzeile = 0
        End If
        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String


        zeile = 1
        If IsDate(Datum1) Then
            fg.Item(zeile + startzeile, 2) = Datum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = 5
            ' One date suffices when anzahl is 0 or 1 and there is no end date. With an end date
            ' the series runs on to that date even for anzahl 0 or 1, because the loop's count
            ' test can then never hold.
            If (anzahl = 1 Or anzahl = 0) And Len(Enddatum) < 5 Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(Datum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = Datum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        Do
            zeile = zeile + 1

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    z = feld

                    Do While IsDate(neufeld) = False
                        z = z - 1
                        neufeld = CStr(z) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' Example: monthly from 15.01 with Enddatum 10.04 writes 15.01, 15.02, 15.03 and then
            ' 10.04 in place of 15.04.
            If IsDate(Enddatum) Then
                If FA >= CDate(Enddatum) Then
                    FA = CDate(Enddatum)
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 5
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                Else
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 5
                End If
            Else
                fg.Item(zeile + startzeile, 2) = FA
                fg.Item(zeile + startzeile, 4) = Beschreibung
                fg.Item(zeile + startzeile, 3) = 5
                If zeile >= anzahl Then
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                End If
            End If

        Loop Until zeile = anzahl
        ' Reached when the loop stops at anzahl rows with an end date still ahead; removes the
        ' headroom rows.
        fg.Rows.Count = zeile + startzeile + 1
    End Sub
    ''' <summary>
    ''' Same as KreditTilgungsverrechnungstermine, but marks rows with kind code 6. At kind 6 rows
    ''' Tilgungsplan settles the accrued interest, either paying it or adding it to the balance.
    ''' </summary>
    Public Sub Kreditzinsverrechnungstermine(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer)
        startzeile = startzeile - 1
        If fg.Cols.Count < 20 Then fg.Cols.Count = 20

        If startzeile < 0 Then
            startzeile = 0
        End If
        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String


        zeile = 1
        If IsDate(Datum1) Then
            fg.Item(zeile + startzeile, 2) = Datum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = 6
            ' One date suffices when anzahl is 0 or 1 and Enddatum is shorter than 5 characters;
            ' otherwise the series continues.
            If (anzahl = 1 Or anzahl = 0) And Len(Enddatum) < 5 Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(Datum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = Datum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        Do
            zeile = zeile + 1

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    z = feld

                    Do While IsDate(neufeld) = False
                        z = z - 1
                        neufeld = CStr(z) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' A date on or after Enddatum is replaced by Enddatum and ends the series, so the last
            ' settlement falls exactly on the end date.
            If IsDate(Enddatum) Then
                If FA >= CDate(Enddatum) Then
                    FA = CDate(Enddatum)
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 6
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                Else
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 6
                End If
            Else
                fg.Item(zeile + startzeile, 2) = FA
                fg.Item(zeile + startzeile, 4) = Beschreibung
                fg.Item(zeile + startzeile, 3) = 6
                If zeile >= anzahl Then
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                End If
            End If

        Loop Until zeile = anzahl
        fg.Rows.Count = zeile + startzeile + 1
    End Sub
    ''' <summary>
    ''' Writes kind-3 rows carrying SBetrag in columns 5 and 10; column 11 gets SBetrag when
    ''' Tilgmodus is True, else 0. Tilgungsplan takes column 11 off the balance at once and adds the
    ''' rest of column 10 to the payments booked at the next kind-5 row. Tilgmodus therefore chooses
    ''' immediate or deferred booking. A date after Enddatum is dropped, and the count anzahl also
    ''' limits the series.
    ''' </summary>
    Public Sub Sondertilgungstermine(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal SBetrag As Double, ByVal Tilgmodus As Boolean, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer)
        startzeile = startzeile - 1
        If fg.Cols.Count < 20 Then fg.Cols.Count = 20

        If startzeile < 0 Then
            startzeile = 0
        End If
        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String


        zeile = 1
        If IsDate(Datum1) Then
            fg.Item(zeile + startzeile, 2) = Datum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = 3
            fg.Item(zeile + startzeile, 5) = SBetrag
            fg.Item(zeile + startzeile, 10) = SBetrag
            If Tilgmodus = True Then
                fg.Item(zeile + startzeile, 11) = SBetrag
            Else
                fg.Item(zeile + startzeile, 11) = 0
            End If
            ' Uses Not IsDate(Enddatum) instead of a length check, so a non-date Enddatum of any
            ' length counts as no end date here.
            If (anzahl = 1 Or anzahl = 0) AndAlso Not IsDate(Enddatum) Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(Datum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = Datum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        Do
            zeile = zeile + 1

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    z = feld

                    Do While IsDate(neufeld) = False
                        z = z - 1
                        neufeld = CStr(z) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' Unlike the settlement series, a date after Enddatum is dropped, not moved onto
            ' Enddatum.
            If IsDate(Enddatum) Then
                If FA > CDate(Enddatum) Then
                    fg.Rows.Count = zeile + startzeile
                    Exit Sub
                Else
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 3
                    fg.Item(zeile + startzeile, 5) = SBetrag
                    fg.Item(zeile + startzeile, 10) = SBetrag
                    If Tilgmodus = True Then
                        fg.Item(zeile + startzeile, 11) = SBetrag
                    Else
                        fg.Item(zeile + startzeile, 11) = 0
                    End If
                End If
            Else
                fg.Item(zeile + startzeile, 2) = FA
                fg.Item(zeile + startzeile, 4) = Beschreibung
                fg.Item(zeile + startzeile, 3) = 3
                fg.Item(zeile + startzeile, 5) = SBetrag
                fg.Item(zeile + startzeile, 10) = SBetrag
                If Tilgmodus = True Then
                    fg.Item(zeile + startzeile, 11) = SBetrag
                Else
                    fg.Item(zeile + startzeile, 11) = 0
                End If
                If zeile >= anzahl Then
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                End If
            End If

        Loop Until zeile = anzahl
        fg.Rows.Count = zeile + startzeile + 1
    End Sub
    ''' <summary>
    ''' Writes kind-4 fee rows: the fee goes to column 8, and column 5 holds it too when
    ''' Gebührenmodus is True, else 0. Tilgungsplan adds column 8 minus column 5 to the balance.
    ''' Example: a fee of 50 on a balance of 10000 leaves 10000 with mode True and gives 10050 with
    ''' mode False.
    ''' </summary>
    Public Sub Gebührentermine(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal Gebühr As Double, ByVal Gebührenmodus As Boolean, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer)
        startzeile = startzeile - 1
        If fg.Cols.Count < 20 Then fg.Cols.Count = 20

        If startzeile < 0 Then
            startzeile = 0
        End If
        If fg.Rows.Count - 2 <= startzeile Then
            fg.Rows.Count = startzeile + 600
        End If


        Dim zeile As Integer
        Dim z As Integer

        Dim FA As Date
        Dim sprung As Date
        Dim rucksprung As Boolean
        Dim feld As String
        Dim neufeld As String

        zeile = 1
        If IsDate(Datum1) Then
            fg.Item(zeile + startzeile, 2) = Datum1
            fg.Item(zeile + startzeile, 4) = Beschreibung
            fg.Item(zeile + startzeile, 3) = 4
            fg.Item(zeile + startzeile, 8) = Gebühr
            If Gebührenmodus = True Then
                fg.Item(zeile + startzeile, 5) = Gebühr
            Else
                fg.Item(zeile + startzeile, 5) = 0
            End If
            If (anzahl = 1 Or anzahl = 0) And Len(Enddatum) < 5 Then
                fg.Rows.Count = zeile + startzeile + 1
                Exit Sub
            End If
        End If

        feld = Trim(Datum1)
        feld = Left(feld, 2)

        If ultimo = 1 Then
            FA = Datum1
            sprung = DateAdd(DateInterval.Day, 1, FA)
            If Month(FA) <> Month(sprung) Then
                rucksprung = True
            Else
                rucksprung = False
            End If
        Else
            rucksprung = False
        End If

        zeile = 1
        Do
            zeile = zeile + 1

            If fg.Rows.Count - 2 <= zeile + startzeile Then
                fg.Rows.Count = zeile + startzeile + 600
            End If

            Select Case einheit
                Case 1
                    FA = DateAdd(DateInterval.Month, abstand, fg(zeile - 1 + startzeile, 2))
                    neufeld = feld & Right(FA, 8)
                    z = feld

                    Do While IsDate(neufeld) = False
                        z = z - 1
                        neufeld = CStr(z) & Right(FA, 8)
                    Loop
                    FA = CDate(neufeld)

                Case 2
                    FA = DateAdd(DateInterval.Year, abstand, fg(zeile - 1 + startzeile, 2))
                Case 3
                    FA = DateAdd(DateInterval.Day, abstand, fg(zeile - 1 + startzeile, 2))
            End Select

            If rucksprung = True Then ultimodatum(FA)

            ' A date after Enddatum is dropped and ends the series; the count anzahl ends it as
            ' well.
            If IsDate(Enddatum) Then
                If FA > CDate(Enddatum) Then
                    fg.Rows.Count = zeile + startzeile
                    Exit Sub
                Else
                    fg.Item(zeile + startzeile, 2) = FA
                    fg.Item(zeile + startzeile, 4) = Beschreibung
                    fg.Item(zeile + startzeile, 3) = 4
                    fg.Item(zeile + startzeile, 8) = Gebühr
                    If Gebührenmodus = True Then
                        fg.Item(zeile + startzeile, 5) = Gebühr
                    Else
                        fg.Item(zeile + startzeile, 5) = 0
                    End If
                End If
            Else
                fg.Item(zeile + startzeile, 2) = FA
                fg.Item(zeile + startzeile, 4) = Beschreibung
                fg.Item(zeile + startzeile, 3) = 4
                fg.Item(zeile + startzeile, 8) = Gebühr
                If Gebührenmodus = True Then
                    fg.Item(zeile + startzeile, 5) = Gebühr
                Else
                    fg.Item(zeile + startzeile, 5) = 0
                End If
                If zeile >= anzahl Then
                    fg.Rows.Count = zeile + startzeile + 1
                    Exit Sub
                End If
            End If

        Loop Until zeile = anzahl
        fg.Rows.Count = zeile + startzeile + 1
    End Sub
    ''' <summary>
    ''' Rounds zahl in place to Kommastellen decimals, halves upward: multiply by 10^Kommastellen,
    ''' add 0.5, floor with Int, divide back. Example at 2 places: 1.125 gives 112.5+0.5 = 113, so
    ''' 1.13; -1.125 gives -112.5+0.5 = -112, so -1.12, since Int floors toward minus infinity.
    ''' Callers also pass grid cells such as .Item(i, 19); VB passes the property through a
    ''' temporary and writes the rounded value back into the cell.
    ''' </summary>
    Public Sub runden(ByRef zahl As Double, ByVal Kommastellen As Integer)

        Dim rundeNeu As Single
        rundeNeu = 10 ^ Kommastellen
        zahl = zahl * rundeNeu
        zahl = zahl + 0.5
        zahl = Int(zahl)
        zahl = zahl / rundeNeu
    End Sub

    ''' <summary>
    ''' Moves hidat to the last day of its month by stepping forward one day at a time until the
    ''' month changes, then one day back. Example: 15.02.2024 reaches 01.03.2024 and becomes
    ''' 29.02.2024.
    ''' </summary>
    Public Sub ultimodatum(ByRef hidat As Date)
        Dim FR As Date
        FR = hidat
        Do
            FR = DateAdd(DateInterval.Day, 1, FR)
        Loop Until Month(FR) <> Month(hidat)
        hidat = DateAdd(DateInterval.Day, -1, FR)
    End Sub

    ''' <summary>
    ''' Counts the days from dat1 to dat2 on a 360-day year with 30-day months and writes them to
    ''' Tage. Callers pass a grid cell there, so the result lands in column 14. Day 31 counts as 30,
    ''' and so does the last day of February. Example: 31.01.2023 to 28.02.2023 gives 0*360 + 1*30 +
    ''' 30 - 30 = 30.
    ''' </summary>
    Public Sub ZinstagePANGV(ByVal dat1, ByVal dat2, ByRef Tage)
        ' Any failure, such as a value that cannot become a Date, jumps to sprung2, which shows a
        ' message and stops the whole program.
        On Error GoTo sprung2
        Dim f1st As Date, f2st As Date
        Dim l1 As String, l2 As String
        f1st = dat1
        f2st = dat2

        l1 = Trim(dat1)
        l2 = Trim(dat2)

        Dim monat1 As String, monat2 As String, tag1 As String, tag2 As String, jahr1 As String, jahr2 As String
        Dim tEndMonat11 As Object, tEndMonat21 As Object
        Dim mEndMonat11 As Object, mEndMonat21 As Object
        Dim sEndMonat11 As Object, sEndMonat21 As Object

        tag1 = DatePart("d", f1st)
        tEndMonat11 = tag1
        tag1 = Str(tag1)
        monat1 = DatePart("m", f1st)
        mEndMonat11 = monat1
        monat1 = Str(monat1)
        jahr1 = DatePart("yyyy", f1st)
        sEndMonat11 = jahr1
        jahr1 = Str(jahr1)
        ' Datumwandler turns the parts into a dd.mm.yyyy string, so characters 7 to 10 hold the
        ' year used by the leap-year test.
        Call Datumwandler(tag1, monat1, jahr1, l1)
        dat1 = l1

        tag2 = DatePart("d", f2st)
        tEndMonat21 = tag2
        tag2 = Str(tag2)
        monat2 = DatePart("m", f2st)
        mEndMonat21 = monat2
        monat2 = Str(monat2)
        jahr2 = DatePart("yyyy", f2st)
        sEndMonat21 = jahr2
        jahr2 = Str(jahr2)
        Call Datumwandler(tag2, monat2, jahr2, l2)
        dat2 = l2

        Dim Lenf1 As Integer, Lenf2 As Integer
        Dim f1 As String
        Dim f2 As String
        ' The year is taken as a leap year when 29.02. of it passes IsDate under a culture that
        ' reads day.month.year.
        f1 = "29.02." & Trim(Mid(dat1, 7, 4))
        If IsDate(f1) = True Then
            Lenf1 = 1
        Else
            Lenf1 = 0
        End If
        f2 = "29.02." & Trim(Mid(dat2, 7, 4))
        If IsDate(f2) = True Then
            Lenf2 = 1
        Else
            Lenf2 = 0
        End If

        ' Sonderregel f. 31-igsten und 30-igsten
        If mEndMonat11 = 2 Then
            ' In a common year day 28 becomes 30; in a leap year only day 29 does, so 28.02.2024
            ' keeps 28.
            If tEndMonat11 >= 28 And Lenf1 = 0 Then
                tEndMonat11 = 30
            End If
            If tEndMonat11 >= 29 And Lenf1 = 1 Then
                tEndMonat11 = 30
            End If
        End If

        If mEndMonat21 = 2 Then
            If tEndMonat21 >= 28 And Lenf2 = 0 Then
                tEndMonat21 = 30
            End If
            If tEndMonat21 >= 29 And Lenf2 = 1 Then
                tEndMonat21 = 30
            End If
        End If
        If tEndMonat11 = 31 Then tEndMonat11 = 30
        If tEndMonat21 = 31 Then tEndMonat21 = 30
        ' Years weigh 360 days and months 30, and the result is negative when dat2 precedes dat1.
        ' Example: 30.12.2023 to 31.01.2024 gives 360 - 11*30 + 30 - 30 = 30.
        Tage = ((sEndMonat21 - sEndMonat11) * 360) + ((mEndMonat21 - mEndMonat11) * 30) + tEndMonat21 - tEndMonat11


        dat1 = l1
        dat2 = l2

        Exit Sub
sprung2:
        Dim PROMPT12 As String, RESPONCE12 As Object
        PROMPT12 = "Ein Fehler ist aufgetreten. Prüfen Sie bitte die Einstellung der Systemzeit auf Ihrem PC (Systemsteuerung/Ländereinstellungen/Datum). Zulässig sind nur die Formate tt.mm.jj oder tt.mm.jjjj  bzw.  t.m.jj  und  t.m.jjjj. Achten Sie auch bitte darauf, dass der ´.´ als Trennzeichenvorgabe beim Datum eingestellt ist.  Das Programm wird an dieser Stelle beendet."

        ' After the user confirms, End stops the application, so the caller never regains control.
        RESPONCE12 = MsgBox(PROMPT12, vbOKOnly, "OK")
        End

    End Sub
    ''' <summary>
    ''' Assembles dd.mm.yyyy from separate parts. It trims them, pads a one-digit day or month with
    ''' 0 and turns a two-digit year into 20yy. Example: " 5", " 3", " 24" give 05.03.2024. Other
    ''' lengths pass through unchanged.
    ''' </summary>
    Public Sub Datumwandler(ByVal Tag As String, ByVal Monat As String, ByVal Jahr As String, ByRef Datum As String)
        Dim tagl As String
        If Len(Trim(Tag)) = 1 Then
            tagl = "0" & Trim(Tag)
        Else
            tagl = Trim(Tag)
        End If

        Dim monatl As String
        If Len(Trim(Monat)) = 1 Then
            monatl = "0" & Trim(Monat)
        Else
            monatl = Trim(Monat)
        End If

        Dim jahrl As String
        If Len(Trim(Jahr)) = 2 Then
            jahrl = Trim("20" & Trim(Jahr))
        Else
            jahrl = Trim(Jahr)
        End If
        Datum = tagl & "." & monatl & "." & jahrl
    End Sub
    ''' <summary>
    ''' Computes the plan row by row from each row's kind code in column 3 and the values of the row
    ''' above; row 1 uses row 0 as its predecessor. Columns: 1 opening balance, 9 rate in percent,
    ''' 12 payments collected but not yet booked, 13 balance after this row's booking, 14 days to
    ''' the next row, 16 interest-bearing balance, 17 interest for those days, 18 accrued interest,
    ''' 19 closing balance in cents. Unlike Tilgungsplan, column 11 also records balance changes on
    ''' settlement and payoff rows, and the settlement rule tests ErstesZahlungsdatum.
    ''' </summary>
    Public Sub Tilgungsplan_negativeTilgung(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal ErstesZahlungsdatum As Date, ByVal Darlehensart As Byte, ByVal Tilgungsaussetzung As Byte, ByVal Tilgungsdatum As Date, ByVal abbruch As Integer, ByVal DeltaletzteRate_Proz As Single)

        Try
            Dim tilg_neg

            Dim i As Integer
            With fg
                ' Rows of kinds not handled below, such as kind 9, and a kind-0 row in row 1 get
                ' only column 29 written.
                For i = 1 To .Rows.Count - 1
                    .Item(i, 29) = Darlehensart

                    ' Kind 2 is the only handled kind that keeps its own column 0; all others copy
                    ' it from the row above, so a kind-2 row's flag governs the rows that follow.
                    If .Item(i, 3) = 2 Then ' Kreditübertragung
                        ' Remaining claim after this rate: previous closing balance plus accrued
                        ' interest minus payments still collected in column 12, minus the rate
                        ' enlarged by DeltaletzteRate_Proz percent. A negative value means this
                        ' rate, margin included, settles the loan.
                        tilg_neg = .Item(i - 1, 19) + .Item(i - 1, 18) - .Item(i - 1, 12) - .Item(i, 5) - (.Item(i, 5) * (DeltaletzteRate_Proz / 100))

                        ' With abbruch = 1 the rate is set to exactly the remaining claim
                        ' (previous 19 + previous 18 - previous 12), balances are zeroed and the
                        ' grid ends at this row. Example with DeltaletzteRate_Proz 10: rate 500
                        ' and claim 540 give 540 - 550 = -10, so the final rate becomes 540.
                        If tilg_neg < 0 And abbruch = 1 Then
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 5) = .Item(i, 5) + tilg_neg + (.Item(i, 5) * (DeltaletzteRate_Proz / 100))
                            runden(.Item(i, 5), 2)
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 11) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            ' Column 15 keeps the interest accrued up to payoff while the day
                            ' count, balances and interest are zeroed.
                            .Item(i, 14) = 0
                            .Item(i, 15) = .Item(i - 1, 18)
                            .Item(i, 16) = 0
                            .Item(i, 17) = 0
                            .Item(i, 18) = 0
                            .Item(i, 19) = 0
                            ' Column 11 ends as the previous closing balance, since column 19 is
                            ' now 0.
                            .Item(i, 11) = .Item(i - 1, 19) - .Item(i, 19)
                            .Rows.Count = i + 1
                            Exit Sub
                        Else
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 9) = .Item(i - 1, 9)
                            ' Otherwise the rate joins the collected payments in column 12, and
                            ' the balance stays unchanged until a kind-5 row books it.
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 13) = .Item(i, 1)

                            ' The last row gets 0 days and therefore no interest; every other row
                            ' counts the days to the next row's date.
                            If i < .Rows.Count - 1 Then
                                ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                            Else
                                .Item(i, 14) = 0
                            End If

                            .Item(i, 16) = .Item(i, 13)
                            ' Interest for the period: rate/100 * days/360 * balance. Example: 3
                            ' percent, 30 days and 10000 give 0.03*30/360*10000 = 25.
                            .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                            .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                            .Item(i, 19) = .Item(i, 16)
                            runden(.Item(i, 19), 2)

                            ' Darlehensart 2 replaces the rate by the accrued interest, rounded to
                            ' cents, and recomputes column 12 with it.
                            If Darlehensart = 2 Then
                                .Item(i, 5) = .Item(i, 18)
                                runden(.Item(i, 5), 2)
                                .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            End If

                        End If

                    ' Kind 5 books the collected payments: column 11 takes the previous column 12,
                    ' and the balance drops by that sum. Column 12 restarts at this row's own
                    ' amount. Example: a balance of 10000 with 1500 collected gives 8500.
                    ElseIf .Item(i, 3) = 5 Then ' Negativzinsen
                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 11) = .Item(i - 1, 12)
                        .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5) - .Item(i, 11)

                        .Item(i, 13) = .Item(i, 1) - .Item(i, 11)
                        runden(.Item(i, 13), 2)

                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ' Kind 6 settles the accrued interest held in column 15. It is either paid
                    ' through column 5, leaving the balance unchanged, or added to the
                    ' interest-bearing balance. Column 18 then restarts with this row's own
                    ' interest instead of adding to the previous total.
                    ElseIf .Item(i, 3) = 6 Then ' Änderungstermin

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1)
                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If
                        .Item(i, 15) = .Item(i - 1, 18)
                        runden(.Item(i, 15), 2)
                        ' Interest is paid for Darlehensart 2 before ErstesZahlungsdatum, when
                        ' column 0 is set, when Tilgungsaussetzung is 0 before
                        ' ErstesZahlungsdatum, or for Darlehensart 1 from Tilgungsdatum on;
                        ' otherwise it is capitalised.
                        If Darlehensart = 2 And CDate(.Item(i, 2)) < ErstesZahlungsdatum Then
                            .Item(i, 5) = .Item(i, 15)
                            .Item(i, 16) = .Item(i, 13)
                        ElseIf .Item(i, 0) Or (Tilgungsaussetzung = 0 And CDate(.Item(i, 2)) < ErstesZahlungsdatum) Then
                            .Item(i, 5) = .Item(i, 15)
                            .Item(i, 16) = .Item(i, 13)
                        ElseIf Darlehensart = 1 And CDate(.Item(i, 2)) >= Tilgungsdatum Then
                            .Item(i, 5) = .Item(i, 15)
                            .Item(i, 16) = .Item(i, 13)
                        Else
                            .Item(i, 16) = .Item(i, 13) + .Item(i, 15)
                        End If

                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                        ' Column 11 records this row's balance change, negative when interest was
                        ' capitalised.
                        .Item(i, 11) = .Item(i - 1, 19) - .Item(i, 19)

                    ' Kind 3: column 11 leaves the balance at once, and the rest of column 10
                    ' joins the collected payments. The payoff test here uses column 10 without
                    ' the DeltaletzteRate_Proz margin.
                    ElseIf .Item(i, 3) = 3 Then ' Tilgung oder Sondertilgung
                        .Item(i, 0) = .Item(i - 1, 0)

                        tilg_neg = .Item(i - 1, 19) + .Item(i - 1, 18) - .Item(i - 1, 12) - .Item(i, 10)
                        If tilg_neg < 0 And abbruch = 1 Then
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 5) = .Item(i, 10) + tilg_neg
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 10) = .Item(i, 10) + tilg_neg
                            .Item(i, 11) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 14) = 0
                            .Item(i, 15) = .Item(i - 1, 18)
                            .Item(i, 16) = 0
                            .Item(i, 17) = 0
                            ' Evaluates to 0, because column 15 was just set to the previous
                            ' accrued interest and column 17 to 0.
                            .Item(i, 18) = .Item(i - 1, 18) - .Item(i, 15) + .Item(i, 17)
                            .Item(i, 19) = 0
                            .Item(i, 11) = .Item(i - 1, 19) - .Item(i, 19)
                            .Rows.Count = i + 1
                            Exit Sub
                        Else
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 10) - .Item(i, 11)
                            .Item(i, 13) = .Item(i, 1) - .Item(i, 11)

                            If i < .Rows.Count - 1 Then
                                ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                            Else
                                .Item(i, 14) = 0
                            End If

                            .Item(i, 16) = .Item(i, 13)
                            .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                            .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                            .Item(i, 19) = .Item(i, 16)
                            runden(.Item(i, 19), 2)

                        End If
                    ' Kind 4: column 13 adds column 8 minus column 5 to the balance, and column 11
                    ' keeps the paid part in column 5.
                    ElseIf .Item(i, 3) = 4 Then ' Gebühr
                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 11) = .Item(i, 5)
                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1) + .Item(i, 8) - .Item(i, 5)

                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ' Rate rows keep their own column 9 rate and leave column 12 as it was; they
                    ' carry the balance forward and accrue interest.
                    ElseIf .Item(i, 3) = 0 And i > 1 Then 'Rate

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1)
                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If
                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ' Payout row: the balance grows by columns 6, 7 and 8, and column 5 is
                    ' cleared. Days are always counted to row i+1, so a payout row must not be the
                    ' last row.
                    ElseIf .Item(i, 3) = 1 Then ' Auszahlungszeile 1

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 5) = 0
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1) + .Item(i, 6) + .Item(i, 7) + .Item(i, 8)
                        ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)
                    End If
                Next i
            End With

        Catch ex As Exception
            ' An exception stops the walk at the failing row; rows already computed keep their
            ' values.
            prompt = "Ein Rechenfehler ist aufgetreten. Prüfen Sie bitte die Eingabedaten."

            reply = MsgBox(prompt, vbOKOnly, "OK")
        End Try
    End Sub

    ''' <summary>
    ''' Same row-by-row plan as Tilgungsplan_negativeTilgung, with the same column layout. Column 11
    ''' is not rewritten as a balance change on settlement and payoff rows, and the kind-6
    ''' settlement rule depends on Tilgungsdatum alone.
    ''' </summary>
    Public Sub Tilgungsplan(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Darlehensart As Byte, ByVal Tilgungsaussetzung As Byte, ByVal Tilgungsdatum As Date, ByVal abbruch As Integer, ByVal DeltaletzteRate_Proz As Single)
        Try
            Dim tilg_neg

            Dim i As Integer
            With fg
                For i = 1 To .Rows.Count - 1
                    .Item(i, 29) = Darlehensart

                    ' Payoff test as in Tilgungsplan_negativeTilgung: a negative claim with
                    ' abbruch = 1 makes this the final rate and cuts the grid here.
                    If .Item(i, 3) = 2 Then ' Kreditübertragung
                        tilg_neg = .Item(i - 1, 19) + .Item(i - 1, 18) - .Item(i - 1, 12) - .Item(i, 5) - (.Item(i, 5) * (DeltaletzteRate_Proz / 100))

                        If tilg_neg < 0 And abbruch = 1 Then
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 5) = .Item(i, 5) + tilg_neg + (.Item(i, 5) * (DeltaletzteRate_Proz / 100))
                            runden(.Item(i, 5), 2)
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 11) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 14) = 0
                            .Item(i, 15) = .Item(i - 1, 18)
                            .Item(i, 16) = 0
                            .Item(i, 17) = 0
                            .Item(i, 18) = 0
                            .Item(i, 19) = 0
                            .Rows.Count = i + 1
                            Exit Sub
                        Else
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 13) = .Item(i, 1)

                            If i < .Rows.Count - 1 Then
                                ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                            Else
                                .Item(i, 14) = 0
                            End If

                            .Item(i, 16) = .Item(i, 13)
                            .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                            .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                            .Item(i, 19) = .Item(i, 16)
                            runden(.Item(i, 19), 2)

                            If Darlehensart = 2 Then
                                .Item(i, 5) = .Item(i, 18)
                                runden(.Item(i, 5), 2)
                                .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            End If
                        End If
                    ' Books the payments collected in column 12 against the balance, as in
                    ' Tilgungsplan_negativeTilgung.
                    ElseIf .Item(i, 3) = 5 Then ' Negativzinsen
                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 11) = .Item(i - 1, 12)
                        .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5) - .Item(i, 11)

                        .Item(i, 13) = .Item(i, 1) - .Item(i, 11)
                        runden(.Item(i, 13), 2)

                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ElseIf .Item(i, 3) = 6 Then ' Änderungstermin

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1)
                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If

                        .Item(i, 15) = .Item(i - 1, 18)
                        runden(.Item(i, 15), 2)
                        ' Interest is paid when column 0 is set, when Tilgungsaussetzung is 0 and
                        ' the row lies before Tilgungsdatum, or for Darlehensart 1 from
                        ' Tilgungsdatum on; otherwise it is added to the balance.
                        If .Item(i, 0) Or (Tilgungsaussetzung = 0 And CDate(.Item(i, 2)) < Tilgungsdatum) Then
                            .Item(i, 5) = .Item(i, 15)
                            .Item(i, 16) = .Item(i, 13)
                        ElseIf Darlehensart = 1 And CDate(.Item(i, 2)) >= Tilgungsdatum Then
                            .Item(i, 5) = .Item(i, 15)
                            .Item(i, 16) = .Item(i, 13)
                        Else
                            .Item(i, 16) = .Item(i, 13) + .Item(i, 15)
                        End If

                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ' Kind 3 handling, payoff test without the DeltaletzteRate_Proz margin, as in
                    ' Tilgungsplan_negativeTilgung.
                    ElseIf .Item(i, 3) = 3 Then ' Tilgung oder Sondertilgung
                        .Item(i, 0) = .Item(i - 1, 0)

                        tilg_neg = .Item(i - 1, 19) + .Item(i - 1, 18) - .Item(i - 1, 12) - .Item(i, 10)
                        If tilg_neg < 0 And abbruch = 1 Then
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 5) = .Item(i, 10) + tilg_neg
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 10) = .Item(i, 10) + tilg_neg
                            .Item(i, 11) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 5)
                            .Item(i, 14) = 0
                            .Item(i, 15) = .Item(i - 1, 18)
                            .Item(i, 16) = 0
                            .Item(i, 17) = 0
                            .Item(i, 18) = .Item(i - 1, 18) - .Item(i, 15) + .Item(i, 17)
                            .Item(i, 19) = 0
                            .Rows.Count = i + 1
                            Exit Sub
                        Else
                            .Item(i, 1) = .Item(i - 1, 19)
                            .Item(i, 9) = .Item(i - 1, 9)
                            .Item(i, 12) = .Item(i - 1, 12) + .Item(i, 10) - .Item(i, 11)
                            .Item(i, 13) = .Item(i, 1) - .Item(i, 11)

                            If i < .Rows.Count - 1 Then
                                ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                            Else
                                .Item(i, 14) = 0
                            End If

                            .Item(i, 16) = .Item(i, 13)
                            .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                            .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                            .Item(i, 19) = .Item(i, 16)
                            runden(.Item(i, 19), 2)
                        End If
                    ElseIf .Item(i, 3) = 4 Then ' Gebühr
                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 11) = .Item(i, 5)
                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1) + .Item(i, 8) - .Item(i, 5)

                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ElseIf .Item(i, 3) = 0 And i > 1 Then 'Rate

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1)
                        If i < .Rows.Count - 1 Then
                            ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))
                        Else
                            .Item(i, 14) = 0
                        End If
                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)

                    ' A payout row counts days to row i+1 unconditionally and so must not be the
                    ' last row.
                    ElseIf .Item(i, 3) = 1 Then ' Auszahlungszeile 1

                        .Item(i, 0) = .Item(i - 1, 0)
                        .Item(i, 1) = .Item(i - 1, 19)
                        .Item(i, 5) = 0
                        .Item(i, 9) = .Item(i - 1, 9)

                        .Item(i, 12) = .Item(i - 1, 12)
                        .Item(i, 13) = .Item(i, 1) + .Item(i, 6) + .Item(i, 7) + .Item(i, 8)
                        ZinstagePANGV(.Item(i, 2), .Item(i + 1, 2), .Item(i, 14))

                        .Item(i, 16) = .Item(i, 13)
                        .Item(i, 17) = ((.Item(i, 9) / 100) * .Item(i, 14)) / 360 * .Item(i, 16)
                        .Item(i, 18) = .Item(i - 1, 18) + .Item(i, 17)
                        .Item(i, 19) = .Item(i, 16)
                        runden(.Item(i, 19), 2)
                    End If

                Next i
            End With
        Catch ex As Exception
            prompt = "Ein Rechenfehler ist aufgetreten. Prüfen Sie bitte die Eingabedaten."

            reply = MsgBox(prompt, vbOKOnly, "OK")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the rows of fgZ into fg, matching its row count. The date comes from fgZ column 1 and
    ''' the description from column 7. A positive fgZ column 4 becomes a kind-9 amount in column 5,
    ''' and a negative one its magnitude in column 6; a zero leaves column 3 as it was. Columns not
    ''' written here are not cleared.
    ''' </summary>
    Public Sub ZinsstaffelKreditübertragung(ByVal fgZ As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Wertzuwachs As Boolean)

        fg.Rows.Count = fgZ.Rows.Count
        Dim iz As Integer
        For iz = 1 To fgZ.Rows.Count - 1
            fg(iz, 2) = fgZ(iz, 1)
            fg(iz, 4) = fgZ(iz, 7)
            If (fgZ(iz, 4) > 0) Then
                fg(iz, 3) = 9
                fg(iz, 5) = fgZ(iz, 4)
            ElseIf fgZ(iz, 4) < 0 Then
                fg(iz, 3) = 9
                fg(iz, 6) = -fgZ(iz, 4)
            End If
            fg(iz, 25) = fgZ(iz, 2) 'Tagesldv
            ' Wertzuwachs decides whether the fgZ column 20 interest goes to column 26 or 27; the
            ' other column is not written.
            If Wertzuwachs Then
                fg(iz, 26) = fgZ(iz, 20) 'Zinsen
            Else
                fg(iz, 27) = fgZ(iz, 20) 'Zinsen
            End If

            fg(iz, 28) = fgZ(iz, 21)

        Next
        ' After the copy, column 28 of the last row is set to 0.
        fg(fg.Rows.Count - 1, 28) = 0

    End Sub

    ''' <summary>
    ''' Copies fgZ into fg for the plan routines. Each row starts as kind 6; a positive fgZ column 4
    ''' turns it into kind 2 with the amount in columns 5 and 11, and a negative one into kind 1
    ''' with the magnitude in column 6. Column 8 takes fgZ column 2, column 15 the negated fgZ
    ''' column 20 and column 19 the negated fgZ column 21.
    ''' </summary>
    Public Sub ZinsstaffelRatenkreditKreditübertragung(ByVal fgZ As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        'In dieser Routine wird die Zeile Tilgg+Zinsen nicht mehr aufgebaut uebernommen.
        'Vielmehr wird in den Spalten 5,6 der Kredit oder der Swapbetrag fest uebernommen. 
        fg.Rows.Count = fgZ.Rows.Count
        Dim iz As Integer


        For iz = 1 To fgZ.Rows.Count - 1
            fg(iz, 2) = fgZ(iz, 1)
            fg(iz, 4) = fgZ(iz, 7)
            fg(iz, 15) = -fgZ(iz, 20) 'Zinsen

            fg(iz, 3) = 6 'Zwischenzeile
            If (fgZ(iz, 4) > 0) Then
                fg(iz, 3) = 2
                fg(iz, 5) = fgZ(iz, 4)
                fg(iz, 11) = fgZ(iz, 4)
            ElseIf fgZ(iz, 4) < 0 Then
                fg(iz, 3) = 1
                fg(iz, 6) = -fgZ(iz, 4)
            End If

            fg(iz, 8) = fgZ(iz, 2) 'Tagesldv
            fg(iz, 15) = -fgZ(iz, 20) 'Zinsen

            fg(iz, 19) = -fgZ(iz, 21) 'NegativzinsenTilgung
        Next

    End Sub

    ''' <summary>
    ''' Like ZinsstaffelRatenkreditKreditübertragung, but a negative amount becomes a kind-1 payout
    ''' only when the just-copied description trims to "Auszahlung". Other negative rows stay kind 6
    ''' without an amount. Column 11 is derived from column 19 instead of being taken from the
    ''' amount.
    ''' </summary>
    Public Sub ZinsstaffelRatenkreditKreditübertragung_NegativeTilgung(ByVal fgZ As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        'In dieser Routine wird die Zeile Tilgg+Zinsen nicht mehr aufgebaut uebernommen.
        'Vielmehr wird in den Spalten 5,6 der Kredit oder der Swapbetrag fest uebernommen.
        'negative Tilgung wird nur im Zell(l,11) uebergeben, nicht im Festbetrag (5,6)
        fg.Rows.Count = fgZ.Rows.Count
        Dim iz As Integer


        For iz = 1 To fgZ.Rows.Count - 1
            fg(iz, 2) = fgZ(iz, 1)
            fg(iz, 4) = fgZ(iz, 7)
            fg(iz, 15) = -fgZ(iz, 20) 'Zinsen

            fg(iz, 3) = 6 'Zwischenzeile
            If (fgZ(iz, 4) > 0) Then
                fg(iz, 3) = 2
                fg(iz, 5) = fgZ(iz, 4) 'schreibt den Kreditbetrag
            ElseIf fgZ(iz, 4) < 0 And Trim(fg(iz, 4)) = "Auszahlung" Then
                fg(iz, 3) = 1 'Kreditauszahlungszeile
                fg(iz, 6) = -fgZ(iz, 4) 'schreibt den Swapauszahlungsbetrag
                fg(iz, 11) = 0
            End If

            fg(iz, 8) = fgZ(iz, 2) 'Tagesldv
            fg(iz, 15) = -fgZ(iz, 20) 'Zinsen

            fg(iz, 19) = -fgZ(iz, 21) 'NegativzinsenTilgung

            ' Every row except a payout gets column 11 as the drop in column 19 from the row
            ' above; for row 1 the row above is row 0.
            If fg(iz, 3) <> 1 Then
                fg(iz, 11) = fg(iz - 1, 19) - fg(iz, 19)
            End If
            ' The last row closes the account: column 11 takes the whole previous balance, column
            ' 15 its negative, and column 19 becomes 0.
            If iz = fgZ.Rows.Count - 1 Then
                fg(iz, 11) = fg(iz - 1, 19)
                fg(iz, 15) = -fg(iz - 1, 19)
                fg(iz, 19) = 0
            End If

        Next

    End Sub

End Module
