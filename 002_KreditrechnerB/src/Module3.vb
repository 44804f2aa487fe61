''' <summary>
''' Builds dated schedules in a C1FlexGrid: payment series, installment-loan series, interest-date
''' series and interest-condition rows. Each row holds its date in column 1, amounts in columns 2 to
''' 4, a kind code in column 5, the description in columns 7 and 8 and, for condition rows, rates
''' and limits in columns 9 to 15. Every series step reads the date of the row just above it, so the
''' rows of one series must stay contiguous from their start row. The three open-ended series grow
''' the grid in blocks of 600 and cut it back to the last written row when they finish.
''' Zinstilgungsverteilung combines them: it appends interest dates and one condition row to the
''' payments, sorts the grid, then reruns Zinsstaffelrechnen with a new rate in row 1, using secant
''' steps to bring column 21 of the last row toward zero.
''' </summary>
Module Module3

    ''' <summary>
    ''' Writes a payment series whose first row lands at grid row startzeile (0 is treated as 1),
    ''' with each later row one date step after the last. ant is the number of rows per amount level
    ''' and Stufen is the number of levels. Between levels the amount grows by Dynprozent percent
    ''' plus Dynbetrag and is held between minbetrag and maxbetrag. Ausgabeaufschlag splits each
    ''' amount: for 1000 at 5, column 2 gets 50, column 3 gets 950 and column 4 gets 1000.
    ''' </summary>
    Public Sub Zahlungsreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal Betrag As Single, ByVal Beschreibung As String, ByVal ant As String, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Stufen As Integer, ByVal Dynbetrag As Single, ByVal Dynprozent As Single, ByVal maxbetrag As Single, ByVal minbetrag As Single, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal Tilgungsaussetzung As Boolean, ByVal startzeile As Integer, ByVal Kennung As Integer, ByVal Vorzeichen As Integer, ByVal Ausgabeaufschlag As Double)
        ' Both the base amount and the fixed step take the sign, so the min/max limits below are
        ' compared against the signed amount.
        Betrag = Betrag * Vorzeichen
        Dynbetrag = Dynbetrag * Vorzeichen

        Dim intAnt As Long
        Dim n As Integer
        ' An empty or zero ant makes the level length 99999999, so only Enddatum ends the series
        ' unless Stufen is below 1. A text such as "00" converts to 0 and is caught on the next
        ' line.
        If ant = "" Or ant = "0" Then intAnt = 99999999 Else intAnt = CInt(ant)
        If intAnt = 0 Then intAnt = 99999999
        ' Taking one off makes Zeile + startzeile, with Zeile starting at 1, point at the caller's
        ' row; negative values are clamped to 0.
        startzeile = startzeile - 1
        If startzeile < 0 Then startzeile = 0
        ' Keeps at least two spare rows past the write position; the loop repeats this check
        ' before writing each row.
        If fg.Rows.Count - 2 <= startzeile Then fg.Rows.Count = startzeile + 600

        Dim Zeile As Integer = 1
        If IsDate(DAtum1) Then
            fg(Zeile + startzeile, 1) = DAtum1
            fg(Zeile + startzeile, 2) = Betrag * Ausgabeaufschlag / 100
            fg(Zeile + startzeile, 3) = Betrag * (1 - Ausgabeaufschlag / 100)
            fg(Zeile + startzeile, 4) = Betrag
            fg(Zeile + startzeile, 5) = Kennung
            fg(Zeile + startzeile, 7) = Beschreibung
            fg(Zeile + startzeile, 8) = Beschreibung
            ' A single-row series ends here when the level length is 1 and there is at most one
            ' level. The row count is cut to end just after this row, which drops whatever lay
            ' below it.
            If intAnt = 1 And (Stufen = 1 Or Stufen = 0) Or intAnt = 0 And Len(Enddatum) < 5 Then
                fg.Rows.Count = Zeile + startzeile + 1
                Exit Sub
            End If
        End If

        ' With the dd.MM.yyyy date text that this module's own literals use, these two characters
        ' are the start day, which the month step below reattaches to every generated date.
        Dim jahr As String = Trim(DAtum1)
        jahr = Left(jahr, 2)

        Dim tmpstufen As Integer
        Dim temp As Date
        Dim temp1, schreib As Date
        Dim ultimobool As Boolean
        ' ultimo takes effect only when the start date is itself the last day of its month, found
        ' by checking whether the next day falls in another month. For example, 30.04 qualifies
        ' and 29.04 does not.
        If ultimo = 1 Then
            temp = DAtum1

            temp1 = DateAdd(DateInterval.Day, 1, temp)
            If Month(temp) <> Month(temp1) Then
                ultimobool = True
            Else
                ultimobool = False
            End If
        Else
            ultimobool = False
        End If

        Zeile = 1

        n = 0
        ' Each pass writes one row: n counts rows since the last level change and tmpstufen counts
        ' level changes.
        Do
            Zeile = Zeile + 1
            n = n + 1

            ' A level change comes every intAnt rows, and the loop stops after intAnt * Stufen
            ' rows, so Stufen amount levels are written. With intAnt 12, Stufen 3, Betrag 100,
            ' Dynprozent 3 and Dynbetrag 0, rows 1-12 hold 100, rows 13-24 hold 103 and rows 25-36
            ' hold 106.09.
            If n = intAnt Then
                tmpstufen = tmpstufen + 1
                If tmpstufen <= Stufen Then
                    Betrag = Betrag * (1 + Dynprozent / 100) + Dynbetrag 'dynprozent neu Nov 2015
                    Betrag = Betrag
                    runden(Betrag, 2)
                    ' The limits are tested only after an increase, so a starting amount outside
                    ' them is first pulled inside at the first level change.
                    If Betrag > maxbetrag Then
                        Betrag = maxbetrag
                    ElseIf Betrag < minbetrag Then
                        Betrag = minbetrag
                    End If
                End If
                n = 0
            End If
            If fg.Rows.Count - 2 <= Zeile + startzeile Then fg.Rows.Count = Zeile + startzeile + 600
            ' einheit picks months (1), years (2) or days (3), stepping abstand units from the
            ' previous row's date in column 1. Any other value leaves schreib unchanged.
            Select Case einheit
                Case 1 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Month, abstand, fg(Zeile + startzeile - 1, 1))
                    ' Month steps put the start day back. From 31.01.2024, one month gives
                    ' 29.02.2024; "31.02.2024" and "30.02.2024" fail IsDate, so the day counts
                    ' down to 29. The next step gives 29.03.2024, which becomes 31.03.2024 instead
                    ' of staying on the 29th.
                    Dim hilf As String = jahr & Right(schreib, 8)
                    Dim hilfsjahr As Integer = jahr
                    Do Until IsDate(hilf)
                        hilfsjahr = hilfsjahr - 1
                        hilf = CStr(hilfsjahr) & Right(schreib, 8)
                    Loop
                    schreib = CDate(hilf)
                Case 2 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Year, abstand, fg(Zeile + startzeile - 1, 1))
                Case 3 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Day, abstand, fg(Zeile + startzeile - 1, 1))
            End Select
            ' Month-end snapping runs after the day fix, so a month-end series lands on the 30th,
            ' the 31st or February's last day as each month requires.
            If ultimobool = True Then ultimodatum(schreib)
            ' A date past Enddatum is not written, and the grid is cut to end at the previous row.
            ' A text that is not a date disables this check.
            If IsDate(Enddatum) Then
                If schreib > Enddatum Then
                    fg.Rows.Count = Zeile + startzeile
                    Exit Sub
                End If
            End If

            fg(Zeile + startzeile, 1) = schreib
            fg(Zeile + startzeile, 2) = Betrag * Ausgabeaufschlag / 100
            fg(Zeile + startzeile, 3) = Betrag * (1 - Ausgabeaufschlag / 100)
            fg(Zeile + startzeile, 4) = Betrag
            fg(Zeile + startzeile, 5) = Kennung
            fg(Zeile + startzeile, 7) = Beschreibung
            fg(Zeile + startzeile, 8) = Beschreibung

            ' Zeile counts the first row too, so intAnt * Stufen is the total number of rows in
            ' the series.
            If Zeile >= intAnt * Stufen Then
                fg.Rows.Count = Zeile + startzeile + 1
                Exit Sub
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Writes interest-condition rows: Gutzins1, gutzins2, Guthabenlinie, Kreditzins1, Kreditzins2,
    ''' Kreditlinie and Limitindex go into columns 9 to 15 in that order. Columns 3 to 5 are set to
    ''' 0, so these rows carry no amount and have kind 0. Row placement, date stepping, ultimo and
    ''' Enddatum work as in Zahlungsreihe, and anzahl is the total row count.
    ''' </summary>
    Public Sub Zinskonditionenreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal anzahl As Integer, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Gutzins1 As Single, ByVal gutzins2 As Single, ByVal Guthabenlinie As Double, ByVal Kreditzins1 As Single, ByVal Kreditzins2 As Single, ByVal Kreditlinie As Double, ByVal Limitindex As Byte, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer)
        startzeile = startzeile - 1
        ' The module reads column 21 of the grid, so the grid is widened to 22 columns.
        If fg.Cols.Count < 22 Then fg.Cols.Count = 22
        If startzeile < 0 Then startzeile = 0
        If fg.Rows.Count - 2 <= startzeile Then fg.Rows.Count = startzeile + 600

        Dim Zeile As Integer = 1
        If IsDate(Datum1) Then
            fg(Zeile + startzeile, 1) = Datum1
            fg(Zeile + startzeile, 3) = 0
            fg(Zeile + startzeile, 4) = 0
            fg(Zeile + startzeile, 5) = 0
            fg(Zeile + startzeile, 7) = Beschreibung
            fg(Zeile + startzeile, 8) = Beschreibung
            'zinskonditionen
            fg(Zeile + startzeile, 9) = Gutzins1
            fg(Zeile + startzeile, 10) = gutzins2
            fg(Zeile + startzeile, 11) = Guthabenlinie
            fg(Zeile + startzeile, 12) = Kreditzins1
            fg(Zeile + startzeile, 13) = Kreditzins2
            fg(Zeile + startzeile, 14) = Kreditlinie
            fg(Zeile + startzeile, 15) = Limitindex
            ' An anzahl of 0 or 1 gives only this row.
            If anzahl = 1 Or anzahl = 0 Then
                fg.Rows.Count = Zeile + startzeile + 1
                Exit Sub
            End If
        End If

        Dim jahr As String = Trim(Datum1)
        jahr = Left(jahr, 2)

        'ultimo abfragen
        Dim temp As Date
        Dim temp1, schreib As Date
        Dim ultimobool As Boolean
        If ultimo = 1 Then
            temp = Datum1

            temp1 = DateAdd(DateInterval.Day, 1, temp)
            If Month(temp) <> Month(temp1) Then
                ultimobool = True
            Else
                ultimobool = False
            End If
        Else
            ultimobool = False
        End If
        Zeile = 1
        Do
            Zeile = Zeile + 1

            If fg.Rows.Count - 2 <= Zeile + startzeile Then fg.Rows.Count = Zeile + startzeile + 600
            Select Case einheit
                Case 1 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Month, abstand, fg(Zeile + startzeile - 1, 1))
                    Dim hilf As String = jahr & Right(schreib, 8)
                    Dim hilfsjahr As Integer = jahr
                    Do Until IsDate(hilf)
                        hilfsjahr = hilfsjahr - 1
                        hilf = CStr(hilfsjahr) & Right(schreib, 8)
                    Loop
                    schreib = CDate(hilf)
                Case 2 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Year, abstand, fg(Zeile + startzeile - 1, 1))
                Case 3 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Day, abstand, fg(Zeile + startzeile - 1, 1))
            End Select
            If ultimobool = True Then ultimodatum(schreib)
            ' With a valid Enddatum, the row limit below is skipped. The Loop Until test on anzahl
            ' still ends the series if it comes before the end date.
            If IsDate(Enddatum) Then
                If schreib > Enddatum Then
                    fg.Rows.Count = Zeile + startzeile
                    Exit Sub
                Else
                    fg(Zeile + startzeile, 1) = schreib
                    fg(Zeile + startzeile, 3) = 0
                    fg(Zeile + startzeile, 4) = 0
                    fg(Zeile + startzeile, 5) = 0
                    fg(Zeile + startzeile, 7) = Beschreibung
                    fg(Zeile + startzeile, 8) = Beschreibung
                    fg(Zeile + startzeile, 9) = Gutzins1
                    fg(Zeile + startzeile, 10) = gutzins2
                    fg(Zeile + startzeile, 11) = Guthabenlinie
                    fg(Zeile + startzeile, 12) = Kreditzins1
                    fg(Zeile + startzeile, 13) = Kreditzins2
                    fg(Zeile + startzeile, 14) = Kreditlinie
                    fg(Zeile + startzeile, 15) = Limitindex
                End If

            Else
                fg(Zeile + startzeile, 1) = schreib
                fg(Zeile + startzeile, 3) = 0
                fg(Zeile + startzeile, 4) = 0
                fg(Zeile + startzeile, 5) = 0
                fg(Zeile + startzeile, 7) = Beschreibung
                fg(Zeile + startzeile, 8) = Beschreibung
                fg(Zeile + startzeile, 9) = Gutzins1
                fg(Zeile + startzeile, 10) = gutzins2
                fg(Zeile + startzeile, 11) = Guthabenlinie
                fg(Zeile + startzeile, 12) = Kreditzins1
                fg(Zeile + startzeile, 13) = Kreditzins2
                fg(Zeile + startzeile, 14) = Kreditlinie
                fg(Zeile + startzeile, 15) = Limitindex
                If Zeile >= anzahl Then
                    fg.Rows.Count = Zeile + startzeile + 1
                    Exit Sub
                End If
            End If

        Loop Until Zeile = anzahl
        ' This line is reached only when a valid Enddatum was given and anzahl rows were written
        ' before passing it.
        fg.Rows.Count = Zeile + startzeile + 1
    End Sub

    ''' <summary>
    ''' Writes interest-date rows with zero amounts and the given Kennung in column 5. ant is the
    ''' total row count, with empty or 0 meaning no count, and dates step as in Zahlungsreihe.
    ''' Unlike the other series, passing Enddatum closes this series with a row dated on Enddatum
    ''' itself.
    ''' </summary>
    Public Sub Zinsterminreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal Beschreibung As String, ByVal ant As String, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As String, ByVal ultimo As Byte, ByVal startzeile As Integer, ByVal Kennung As Integer)
        Dim intAnt As Long
        Dim n As Integer
        If ant = "" Or ant = "0" Then intAnt = 99999999 Else intAnt = CInt(ant)
        If intAnt = 0 Then intAnt = 99999999
        startzeile = startzeile - 1
        If startzeile < 0 Then startzeile = 0
        If fg.Rows.Count - 2 <= startzeile Then fg.Rows.Count = startzeile + 600

        Dim Zeile As Integer = 1
        If IsDate(DAtum1) Then
            fg(Zeile + startzeile, 1) = DAtum1
            fg(Zeile + startzeile, 3) = 0
            fg(Zeile + startzeile, 4) = 0
            fg(Zeile + startzeile, 5) = Kennung
            fg(Zeile + startzeile, 7) = Beschreibung
            fg(Zeile + startzeile, 8) = Beschreibung
            If intAnt = 1 Or intAnt = 0 And Len(Enddatum) < 5 Then
                fg.Rows.Count = Zeile + startzeile + 1
                Exit Sub
            End If
        End If

        Dim jahr As String = Trim(DAtum1)
        jahr = Left(jahr, 2)

        'ultimo abfragen
        Dim temp As Date
        Dim temp1, schreib As Date
        Dim ultimobool As Boolean
        If ultimo = 1 Then
            temp = DAtum1

            temp1 = DateAdd(DateInterval.Day, 1, temp)
            If Month(temp) <> Month(temp1) Then
                ultimobool = True
            Else
                ultimobool = False
            End If
        Else
            ultimobool = False
        End If
        Zeile = 1

        n = 0
        Do
            Zeile = Zeile + 1


            If fg.Rows.Count - 2 <= Zeile + startzeile Then fg.Rows.Count = Zeile + startzeile + 600
            Select Case einheit
                Case 1 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Month, abstand, fg(Zeile + startzeile - 1, 1))
                    Dim hilf As String = jahr & Right(schreib, 8)
                    Dim hilfsjahr As Integer = jahr
                    Do Until IsDate(hilf)
                        hilfsjahr = hilfsjahr - 1
                        hilf = CStr(hilfsjahr) & Right(schreib, 8)
                    Loop
                    schreib = CDate(hilf)
                Case 2 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Year, abstand, fg(Zeile + startzeile - 1, 1))
                Case 3 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Day, abstand, fg(Zeile + startzeile - 1, 1))
            End Select
            If ultimobool = True Then ultimodatum(schreib)
            If IsDate(Enddatum) Then
                If schreib > Enddatum Then

                    ' If the last written date already equals Enddatum, the overshooting row is
                    ' dropped; otherwise it is replaced by Enddatum. Quarterly from 31.03.2024
                    ' with Enddatum 15.08.2024, 30.06.2024 is written, 30.09.2024 overshoots, and
                    ' 15.08.2024 is written in its place.
                    If fg(Zeile + startzeile - 1, 1) <> CDate(Enddatum) Then

                        fg(Zeile + startzeile, 1) = CDate(Enddatum)
                        fg(Zeile + startzeile, 3) = 0
                        fg(Zeile + startzeile, 4) = 0
                        fg(Zeile + startzeile, 5) = Kennung
                        fg(Zeile + startzeile, 7) = Beschreibung
                        fg(Zeile + startzeile, 8) = Beschreibung
                        fg.Rows.Count = Zeile + startzeile + 1
                        Exit Sub
                    Else
                        fg.Rows.Count = Zeile + startzeile
                        Exit Sub
                    End If
                End If
            End If

            fg(Zeile + startzeile, 1) = schreib
            fg(Zeile + startzeile, 3) = 0
            fg(Zeile + startzeile, 4) = 0
            fg(Zeile + startzeile, 5) = Kennung
            fg(Zeile + startzeile, 7) = Beschreibung
            fg(Zeile + startzeile, 8) = Beschreibung

            ' Here intAnt is a total row count, not a level length as in Zahlungsreihe.
            If Zeile >= intAnt Then
                fg.Rows.Count = Zeile + startzeile + 1
                Exit Sub
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Moves hidat in place to the last day of its month. It steps forward a day at a time until
    ''' the month changes, then takes the day before. For example, 14.02.2024 becomes 29.02.2024,
    ''' and a date already at month end stays as it is.
    ''' </summary>
    Public Sub ultimodatum(ByRef hidat As Date)
        Dim temp As Date
        Dim temp1 As Date
        temp = hidat
        Do
            temp1 = DateAdd(DateInterval.Day, 1, temp)
            If Month(temp1) <> Month(hidat) Then
                hidat = DateAdd(DateInterval.Day, -1, temp1)
                Exit Sub
            Else
                temp = temp1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Returns through Datum a dd.MM.yyyy-style text. A one-character day or month gets a leading 0
    ''' and a two-character year gets "20" in front, so "5", "3", "24" gives "05.03.2024". Other
    ''' lengths pass through trimmed, and the result is not checked to be a real date.
    ''' </summary>
    Public Sub Datumwandler(ByVal Tag As String, ByVal Monat As String, ByVal Jahr As String, ByRef Datum As String)

        Dim Tag1, Monat1, Jahr1 As String
        If Len(Trim(Tag)) = 1 Then
            Tag1 = "0" & Trim(Tag)
        Else
            Tag1 = Trim(Tag)
        End If
        If Len(Trim(Monat)) = 1 Then
            Monat1 = "0" & Trim(Monat)
        Else
            Monat1 = Trim(Monat)
        End If
        If Len(Trim(Jahr)) = 2 Then
            Jahr1 = Trim("20" & Trim(Jahr))
        Else
            Jahr1 = Trim(Jahr)
        End If
        Datum = Tag1 & "." & Monat1 & "." & Jahr1

    End Sub

    ''' <summary>
    ''' Writes an installment-loan schedule of ratenanzahl rows starting at row startzeile + 1;
    ''' unlike the other series, startzeile is used as given and not reduced by one. The first row
    ''' holds erstrate, the last holds schlussrate and the rows between hold Folgeraten. Each row
    ''' has its fee in column 2, the net remainder in column 3 and Kennung 1.
    ''' </summary>
    Public Sub RatenkreditZahlungsreihe(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal DAtum1 As Date, ByVal erstrate As Double, ByVal Folgeraten As Double, ByVal schlussrate As Double, ByVal Gebührenerstrate As Double, ByVal Gebührenfolgeraten As Double, ByVal Gebührenschlussrate As Double, ByVal Beschreibung As String, ByVal ratenanzahl As Long, ByVal abstand As Integer, ByVal einheit As Integer, ByVal ultimo As Byte, ByVal startzeile As Integer)
        ' The row count is set outright, so anything below the schedule is cut off.
        fg.Rows.Count = ratenanzahl + 1 + startzeile

        fg(1 + startzeile, 1) = DAtum1
        fg(1 + startzeile, 2) = Gebührenerstrate
        fg(1 + startzeile, 3) = erstrate - Gebührenerstrate
        fg(1 + startzeile, 4) = erstrate
        fg(1 + startzeile, 5) = 1
        fg(1 + startzeile, 7) = Beschreibung
        fg(1 + startzeile, 8) = Beschreibung

        Dim I As Integer

        Dim jahr As String = Trim(DAtum1)
        jahr = Left(jahr, 2)

        'ultimo abfragen
        Dim temp As Date
        Dim temp1, schreib As Date
        Dim ultimobool As Boolean
        If ultimo = 1 Then
            temp = DAtum1

            temp1 = DateAdd(DateInterval.Day, 1, temp)
            If Month(temp) <> Month(temp1) Then
                ultimobool = True
            Else
                ultimobool = False
            End If
        Else
            ultimobool = False
        End If

        ' With ratenanzahl 1 the loop is skipped, leaving one row priced with erstrate rather than
        ' schlussrate.
        For I = 2 To ratenanzahl
            Select Case einheit
                Case 1 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Month, abstand, fg(I + startzeile - 1, 1))
                    Dim hilf As String = jahr & Right(schreib, 8)
                    Dim hilfsjahr As Integer = jahr
                    Do Until IsDate(hilf)
                        hilfsjahr = hilfsjahr - 1
                        hilf = CStr(hilfsjahr) & Right(schreib, 8)
                    Loop
                    schreib = CDate(hilf)
                Case 2 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Year, abstand, fg(I + startzeile - 1, 1))
                Case 3 'Datenmodul.einheit
                    schreib = DateAdd(DateInterval.Day, abstand, fg(I + startzeile - 1, 1))
            End Select
            If ultimobool = True Then ultimodatum(schreib)
            fg(I + startzeile, 1) = schreib
            If I < ratenanzahl Then
                fg(I + startzeile, 2) = Gebührenfolgeraten
                fg(I + startzeile, 3) = Folgeraten - Gebührenfolgeraten
                fg(I + startzeile, 4) = Folgeraten
            Else
                fg(I + startzeile, 2) = Gebührenschlussrate
                fg(I + startzeile, 3) = schlussrate - Gebührenschlussrate
                fg(I + startzeile, 4) = schlussrate
            End If
            fg(I + startzeile, 5) = 1
            fg(I + startzeile, 7) = Beschreibung
            fg(I + startzeile, 8) = Beschreibung
        Next
    End Sub

    ''' <summary>
    ''' Searches for the rate that drives column 21 of the last row toward zero. It first has
    ''' effzinsglobal fill effzins, then adds interest-date rows (Kennung 2) and one condition row
    ''' to the payments in fg, sorts them, and reruns Zinsstaffelrechnen. Both zins and effzins are
    ''' returned ByRef.
    ''' </summary>
    Public Sub Zinstilgungsverteilung(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Zinsart As Byte, ByVal Zinstermine As Byte, ByRef effzins As Double, ByRef zins As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim letzterTag As Date
        Dim m As Integer
        'effzins wird ausgerechnet
        effzinsglobal(fg, fgVW(1, 1), fg2, effzins)

        ' Zinstermine values 1 to 4 choose monthly, quarterly, half-yearly or yearly interest
        ' dates, each anchored on the first period end in the first row's year. A value of 0
        ' instead copies the date of each row with Kennung 1.
        Select Case Zinstermine
            Case 1
                m = 1
                letzterTag = CDate("31.01." & Str(Year(CDate(fg(1, 1)))))
            Case 2
                m = 3
                letzterTag = CDate("31.03." & Str(Year(CDate(fg(1, 1)))))
            Case 3
                m = 6
                letzterTag = CDate("30.06." & Str(Year(CDate(fg(1, 1)))))
            Case 4
                m = 12
                letzterTag = CDate("31.12." & Str(Year(CDate(fg(1, 1)))))
            Case 0
                GoTo keintermin
        End Select
        Dim letzterTag2 As Date
        ' This moves the anchor forward in m-month steps, each to its month's last day, until it
        ' lies after the first row's date.
        If fg(1, 1) >= letzterTag Then
            ' With a first row of 15.05.2024 and quarterly dates, 31.03.2024 is not after it, so
            ' one step gives 30.06.2024 and the loop stops. A first row of 10.02.2024 would keep
            ' 31.03.2024. The day walk is what turns 30.12, which is 30.09 plus three months, into
            ' 31.12.
            Do
                letzterTag = DateAdd(DateInterval.Month, m, letzterTag)
                letzterTag2 = letzterTag

                Do
                    letzterTag = DateAdd(DateInterval.Day, 1, letzterTag)
                Loop While DatePart(DateInterval.Month, letzterTag2) = DatePart(DateInterval.Month, letzterTag)
                letzterTag = DateAdd(DateInterval.Day, -1, letzterTag)
            Loop While (fg(1, 1) >= letzterTag)
        End If
        ' Interest dates are appended just past the current last row, stepping m months with
        ' month-end snapping and capped at 50000 rows. The series closes on the date in the grid's
        ' current last row by Zinsterminreihe's Enddatum rule.
        Zinsterminreihe(fg, letzterTag, "Zinsen", 50000, m, 1, fg(fg.Rows.Count - 1, 1), 1, fg.Rows.Count, 2)
        GoTo überspringen
keintermin:
        Dim I As Integer
        Dim anzzinszeilen As Integer = 0
        Dim anzfgzeilen As Integer = fg.Rows.Count - 1

        ' Doubling leaves room for one interest row per existing row, which is the most this loop
        ' can add.
        fg.Rows.Count = fg.Rows.Count * 2
        For I = 1 To anzfgzeilen
            If IsDate(fg(1, 1)) Then 'Der fall ist hier immer erfüllt, wahrscheinlich veraltet
                ' Each row with Kennung 1 gets a zero-amount interest row of kind 2 on the same
                ' date, appended after the original rows. For example, 5 rows of which 3 are
                ' payments end with Rows.Count 9.
                If fg(I, 5) = 1 Then
                    anzzinszeilen = anzzinszeilen + 1
                    fg(anzzinszeilen + anzfgzeilen, 1) = fg(I, 1)
                    fg(anzzinszeilen + anzfgzeilen, 3) = 0
                    fg(anzzinszeilen + anzfgzeilen, 4) = 0
                    fg(anzzinszeilen + anzfgzeilen, 5) = 2
                    fg(anzzinszeilen + anzfgzeilen, 7) = "Zinsen"
                    fg(anzzinszeilen + anzfgzeilen, 8) = "Zinsen"
                End If
            End If
        Next
        fg.Rows.Count = anzzinszeilen + anzfgzeilen + 1


überspringen:

        ' One condition row dated like the first row is written at index Rows.Count, one past the
        ' last row. Every rate in it is set to effzins and both limits to 0.
        Zinskonditionenreihe(fg, fg(1, 1), "Zinskondition", 1, 1, 1, effzins, effzins, 0, effzins, effzins, _
        0, 0, "", 1, fg.Rows.Count)
        ' Ascending order is set on columns 1 and 5 and the grid is sorted over columns 1 to 5, so
        ' the ordering keys include the date and the kind code.
        fg.Cols(1).Sort = C1.Win.C1FlexGrid.SortFlags.Ascending
        fg.Cols(5).Sort = C1.Win.C1FlexGrid.SortFlags.Ascending
        fg.Sort(C1.Win.C1FlexGrid.SortFlags.UseColSort, 1, 5)
        ' The first run uses effzins everywhere; column 21 of the last row is the value the search
        ' drives to zero.
        Zinsstaffelrechnen(fg, 0)

        ' This is a secant search on the rate: x2/z1 and x1/z2 are the last two trial rates and
        ' their column-21 results, starting from effzins and effzins - 0.05.
        Dim z1, z2, x1, x2 As Double
        x2 = effzins
        z1 = fg(fg.Rows.Count - 1, 21)
        x1 = effzins - 0.05
        ' Only row 1 gets the trial rate. Later rows have their rates and columns 17 to 21
        ' cleared, so row 1 carries the only nonzero rate in the next run.
        fg(1, 9) = x1 'zinssatz
        fg(1, 10) = x1
        fg(1, 12) = x1
        fg(1, 13) = x1
        For I = 2 To fg.Rows.Count - 1
            fg(I, 9) = 0 'zinssatz
            fg(I, 10) = 0
            fg(I, 12) = 0
            fg(I, 13) = 0
            fg(I, 17) = 0
            fg(I, 18) = 0
            fg(I, 19) = 0
            fg(I, 20) = 0
            fg(I, 21) = 0
        Next
        Zinsstaffelrechnen(fg, 0)
        z2 = fg(fg.Rows.Count - 1, 21)
        Do
            If z2 = z1 Then Exit Sub 'division durch 0 verhindern
            ' The new rate is where the line through (x2, z1) and (x1, z2) crosses zero. For x2 5,
            ' z1 10, x1 4.95 and z2 -5, the slope is 300 per point, giving 5 - 10/300 ≈ 4.9667.
            zins = x2 - (z1 * (x1 - x2) / (z2 - z1))
            fg(1, 9) = zins
            fg(1, 10) = zins
            fg(1, 12) = zins
            fg(1, 13) = zins
            For I = 2 To fg.Rows.Count - 1
                fg(I, 9) = 0
                fg(I, 10) = 0
                fg(I, 12) = 0
                fg(I, 13) = 0
                fg(I, 17) = 0
                fg(I, 18) = 0
                fg(I, 19) = 0
                fg(I, 20) = 0
                fg(I, 21) = 0
            Next
            Zinsstaffelrechnen(fg, 0)
            ' The pair shifts so the newest two trials feed the next step. The loop ends when the
            ' result is within 0.001 of zero or moves by less than 0.0001, leaving zins both in
            ' row 1 and in the ByRef argument.
            x2 = x1
            z1 = z2
            x1 = zins
            z2 = fg(fg.Rows.Count - 1, 21)
        Loop Until Math.Abs(z2) < 0.001 Or Math.Abs(z2 - z1) < 0.0001
    End Sub

End Module
