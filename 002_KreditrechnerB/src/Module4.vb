''' <summary>
''' Builds an interest statement in a C1FlexGrid, one row per booking date, with columns 1 to 21
''' holding the date, amounts, rate conditions, days, interest and balance. zinsstaffelrechnen walks
''' the rows from top to bottom and calls the helper subs in a fixed order chosen by the code in
''' column 5. The helpers take no row argument. They share the module-level row index i, the
''' neighbour index j and the figures Tage, Zins1/2 and Betrag1/2, so each helper depends on what
''' the one before it left there. The mode x (0 to 4) chooses how days and the year divisor are
''' counted, and gridanzeige separately sets the column widths for three display modes.
''' </summary>
Module Module4
    ''' <summary>
    ''' j is the neighbour row a helper reads from; a helper sets it only in some cases, so
    ''' otherwise it keeps the value the previous helper left.
    ''' </summary>
    Dim j As Integer
    ''' <summary>
    ''' i is the row being processed; every helper reads and writes this row.
    ''' </summary>
    Dim i As Integer

    Dim Tage, Jahrtage, JahrtageA, JahrtageB As Integer
    ''' <summary>
    ''' Zins1/Betrag1 and Zins2/Betrag2 form the two tranches (rate in percent, signed amount) that
    ''' gültigerZinssatz fills and Zinsenrechnen uses.
    ''' </summary>
    Dim Zins1, Zins2, Betrag1, Betrag2, L1, L2 As Single
    Dim ZiSu1, ZiSu2 As Single
    Dim H1 As String
    Dim Zwi1, Zwi2 As Object
    Dim E As Date
    Dim datu1, datu2 As Date
    Dim x As Byte

    ''' <summary>
    ''' Rows are processed strictly downward, because each row's balance and cumulated interest come
    ''' from the row above and its days come from the row below.
    ''' </summary>
    Sub zinsstaffelrechnen(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal x As Byte)
        With fg
            fg(0, 1) = "Datum"
            fg(0, 2) = "Gebühr"
            fg(0, 3) = "Anlagebetrag"
            fg(0, 4) = "Zahlbetrag"
            fg(0, 5) = "Kennung"
            fg(0, 7) = "Vorgang"
            fg(0, 8) = "Vorgang"
            fg(0, 9) = "Zins1(+)"
            fg(0, 10) = "Zins2(+)"
            fg(0, 11) = "Guthabenlinie"
            fg(0, 12) = "Zins1(-)"
            fg(0, 13) = "Zins2(-)"
            fg(0, 14) = "Kreditlinie"
            fg(0, 15) = "Limitindex"
            fg(0, 16) = "Berechnungszins"
            fg(0, 17) = "Tage"
            fg(0, 18) = "Zinsen"
            fg(0, 19) = "kumul. Zinsen"
            fg(0, 20) = "Zinsgutschrift"
            fg(0, 21) = "Kontostand"

            .Cols(1).DataType = GetType(String)
            .Cols(3).DataType = GetType(Double)
            .Cols(4).DataType = GetType(Double)
            .Cols(5).DataType = GetType(Byte)
            .Cols(7).DataType = GetType(String)
            .Cols(9).DataType = GetType(Single)
            .Cols(10).DataType = GetType(Single)
            .Cols(11).DataType = GetType(Double)
            .Cols(12).DataType = GetType(Single)
            .Cols(13).DataType = GetType(Single)
            .Cols(14).DataType = GetType(Double)
            .Cols(15).DataType = GetType(Byte)
            .Cols(16).DataType = GetType(Double)
            .Cols(17).DataType = GetType(Long)
            .Cols(18).DataType = GetType(Double)
            .Cols(19).DataType = GetType(Double)
            .Cols(20).DataType = GetType(Double)
            .Cols(21).DataType = GetType(Double)

            .Cols(4).Format = "##,##0.00"
            .Cols(11).Format = "##,##0.00"
            .Cols(14).Format = "##,##0.00"
            .Cols(18).Format = "##,##0.00"
            .Cols(19).Format = "##,##0.00"
            .Cols(20).Format = "##,##0.00"
            .Cols(21).Format = "##,##0.00"
            .Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Select(0, 0, 0, 0)
        End With

        i = 0
        ' Row 0 holds the headers; the loop ends once the row at index Rows.Count - 1 is done.
        Do

            i = i + 1

            ' Code 1 books column 3 using the rate data carried down from the row above. Code 0
            ' books column 3 using the row's own rate data and sets its payment to 0. Code 2 books
            ' accumulated interest. Rows with any other code are left unchanged.
            Select Case fg(i, 5)

                ' Order matters here: the balance must be booked before the rate is chosen, and
                ' Zinstagerechnen sets Tage and points j at the next row, which Zinsenrechnen then
                ' reads.
                Case 1
                    Übernahmezinsdaten(fg, x)
                    Zahlungbuchen(fg, x)
                    gültigerZinssatz(fg, x)
                    Zinstagerechnen(fg, x)
                    Zinsenrechnen(fg, x)
                    KumulierteZinsenrechnen(fg, x)
                    fg(i, 20) = 0 'Zinsgutschrift = 0 
                Case 0

                    fg(i, 4) = 0
                    ' The first row opens the account at a balance of 0, so its column 3 amount is
                    ' not booked.
                    If (i = 1) Then
                        fg(i, 21) = 0
                    Else
                        Zahlungbuchen(fg, x)

                    End If
                    gültigerZinssatz(fg, x)
                    Zinstagerechnen(fg, x)
                    Zinsenrechnen(fg, x)
                    KumulierteZinsenrechnen(fg, x)
                Case 2
                    Übernahmezinsdaten(fg, x)
                    ' The row above's cumulated interest is added to the balance first, so the
                    ' rate for this row is chosen on the capitalised balance.
                    Zinsenbuchen(fg, x)
                    gültigerZinssatz(fg, x)
                    Zinstagerechnen(fg, x)
                    Zinsenrechnen(fg, x)
                    fg(i, 19) = fg(i, 18)   '1-Wert 19. spalte =  kumulierte Zinsen 
                    zinsgutschrift(fg, x)
            End Select
        Loop Until i = fg.Rows.Count - 1

        ' The last row's payment closes the account with the opposite of its final balance; a
        ' balance of 1,234.56 gives -1,234.56.
        fg(fg.Rows.Count - 1, 4) = -fg(fg.Rows.Count - 1, 21)
    End Sub


    ''' <summary>
    ''' New balance = balance above + column 3 amount, e.g. 5,000.00 + (-1,200.00) = 3,800.00. On
    ''' row 1, j is not set here and keeps its earlier value.
    ''' </summary>
    Sub Zahlungbuchen(ByRef fg As Object, ByVal x As Object)
        If (i <> 1) Then
            j = i - 1
        End If
        fg(i, 21) = fg(j, 21) + fg(i, 3)

        runden(fg(i, 21), 2)

    End Sub
    ''' <summary>
    ''' Capitalises interest: balance above + cumulated interest above, e.g. 3,800.00 + 25.00 =
    ''' 3,825.00.
    ''' </summary>
    Sub Zinsenbuchen(ByRef fg As Object, ByVal x As Object)
        If (i <> 1) Then
            j = i - 1
        End If

        fg(i, 21) = fg(j, 21) + fg(j, 19)
    End Sub

    ''' <summary>
    ''' The period runs from this row's date to the next row's date. On the last row, j is clamped
    ''' to i, so in modes 1, 2 and 4 it gets 0 days.
    ''' </summary>
    Sub Zinstagerechnen(ByRef fg As Object, ByVal x As Object)
        j = i + 1
        If (j > fg.Rows.Count - 1) Then
            j = fg.Rows.Count - 1

        End If

        ' Modes 0 and 3 hand the two dates and Tage to ZinstagePANGV, then write Tage to column
        ' 17; modes 1, 2 and 4 take the actual calendar days.
        Select Case x

            Case 0 '30E/360
                ZinstagePANGV(fg(i, 1), fg(j, 1), Tage)
                fg(i, 17) = Tage
            Case 1
                Tage = DateDiff(DateInterval.Day, fg(i, 1), fg(j, 1))
                fg(i, 17) = Tage
            Case 2
                Tage = DateDiff(DateInterval.Day, fg(i, 1), fg(j, 1))
                fg(i, 17) = Tage
            Case 3 '30E/365/365
                ZinstagePANGV(fg(i, 1), fg(j, 1), Tage)
                fg(i, 17) = Tage
            Case 4
                Tage = DateDiff(DateInterval.Day, fg(i, 1), fg(j, 1))
                fg(i, 17) = Tage
        End Select

    End Sub
    Sub gültigerZinssatz(ByRef fg As Object, ByVal x As Object)
        ' A zero balance takes the credit branch. Zahlungbuchen or Zinsenbuchen must run first, since this
        ' reads the new balance in column 21.
        If fg(i, 21) < 0 Then
            ' A debit balance within the credit line in column 14 bears the column 12 rate in
            ' full. Beyond the line it is split: -1,500 with a line of 1,000 gives -1,000 at
            ' column 12 and -500 at column 13.
            If Math.Abs(fg(i, 21)) < fg(i, 14) Then
                Zins1 = fg(i, 12)
                Betrag1 = fg(i, 21)
                Zins2 = fg(i, 12)
                Betrag2 = 0
            Else
                ' A Limitindex of 1 puts the whole balance at the column 13 rate instead of
                ' splitting it.
                If fg(i, 15) = 1 Then
                    Zins1 = fg(i, 13)
                    Betrag1 = fg(i, 21)
                    Zins2 = fg(i, 13)
                    Betrag2 = 0
                Else
                    Zins1 = fg(i, 12)
                    Betrag1 = -fg(i, 14)
                    Zins2 = fg(i, 13)
                    Betrag2 = fg(i, 21) + fg(i, 14)
                End If
            End If

        Else
            ' A credit balance mirrors this, using the line in column 11 and the rates in columns
            ' 9 and 10. Amounts keep their sign, so debit interest comes out negative.
            If fg(i, 21) < fg(i, 11) Then
                Zins1 = fg(i, 9)
                Betrag1 = fg(i, 21)
                Zins2 = fg(i, 9)
                Betrag2 = 0
            Else
                If fg(i, 15) = 1 Then
                    Zins1 = fg(i, 10)
                    Betrag1 = fg(i, 21)
                    Zins2 = fg(i, 10)
                    Betrag2 = 0
                Else
                    Zins1 = fg(i, 9)
                    Betrag1 = fg(i, 11)
                    Zins2 = fg(i, 10)
                    Betrag2 = fg(i, 21) - fg(i, 11)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the rate conditions in columns 9 to 15 from the row above, so the row keeps the
    ''' previous row's rates, lines and Limitindex.
    ''' </summary>
    Sub Übernahmezinsdaten(ByRef fg As Object, ByVal x As Object)

        j = i - 1
        fg(i, 9) = fg(j, 9)
        fg(i, 10) = fg(j, 10)
        fg(i, 11) = fg(j, 11)
        fg(i, 12) = fg(j, 12)
        fg(i, 13) = fg(j, 13)
        fg(i, 14) = fg(j, 14)
        fg(i, 15) = fg(j, 15)

    End Sub

    ''' <summary>
    ''' Interest per tranche is amount × rate/100 × days / year basis, and the two tranches are
    ''' summed; 10,000 at 3 over 30 days on a 360 basis gives 25.00.
    ''' </summary>
    Sub Zinsenrechnen(ByRef fg As Object, ByVal x As Object)
        ' Modes 0 and 2 divide by 360, modes 3 and 4 by 365, and mode 1 by the actual length of
        ' the year.
        Select Case x

            Case 0
                fg(i, 18) = Betrag1 * (Zins1 / 100) * Tage / 360 + Betrag2 * (Zins2 / 100) * Tage / 360
            Case 1

                ' JahrtageA is the length of this row's year, 365 or 366, counted from its first
                ' to its last day inclusive. The dates are built as day.month.year text and
                ' converted implicitly, which relies on the current culture.
                Zwi1 = Year(fg(i, 1))

                datu1 = "01.01." & Zwi1
                Zwi2 = Year(fg(i, 1))
                datu2 = "31.12." & Zwi2
                JahrtageA = 1 + DateDiff(DateInterval.Day, datu1, datu2)

                ' Within one year the days are counted directly. Across a year end, the period is
                ' split at 31 December and each part is divided by its own year length.
                If Year(fg(i, 1)) = Year(fg(j, 1)) Then
                    Tage = DateDiff(DateInterval.Day, fg(i, 1), fg(j, 1))
                    fg(i, 18) = Betrag1 * (Zins1 / 100) * Tage / JahrtageA + Betrag2 * (Zins2 / 100) * Tage / JahrtageA
                Else
                    Zwi1 = Year(fg(j, 1))

                    datu1 = "01.01." & Zwi1
                    Zwi2 = Year(fg(j, 1))
                    datu2 = "31.12." & Zwi2
                    JahrtageB = 1 + DateDiff(DateInterval.Day, datu1, datu2)


                    E = Trim("31.12." & Str(Year(fg(i, 1))))
                    ' L1 + L2 equals the whole period. With r = rate/100, 16 days left in a
                    ' 365-day year plus 15 days into a 366-day year give B·r·16/365 + B·r·15/366.
                    L1 = DateDiff(DateInterval.Day, fg(i, 1), E)
                    L2 = DateDiff(DateInterval.Day, E, fg(j, 1))


                    ZiSu1 = Betrag1 * (Zins1 / 100) * L1 / JahrtageA + Betrag2 * (Zins2 / 100) * L1 / JahrtageA
                    ZiSu2 = Betrag1 * (Zins1 / 100) * L2 / JahrtageB + Betrag2 * (Zins2 / 100) * L2 / JahrtageB
                    fg(i, 18) = ZiSu1 + ZiSu2
                End If


            Case 2
                fg(i, 18) = Betrag1 * (Zins1 / 100) * Tage / 360 + Betrag2 * (Zins2 / 100) * Tage / 360

            Case 3
                fg(i, 18) = Betrag1 * (Zins1 / 100) * Tage / 365 + Betrag2 * (Zins2 / 100) * Tage / 365
            Case 4

                fg(i, 18) = Betrag1 * (Zins1 / 100) * Tage / 365 + Betrag2 * (Zins2 / 100) * Tage / 365

        End Select
        runden(fg(i, 18), 2)

    End Sub

    ''' <summary>
    ''' Keeps a running total of interest since the last interest booking: column 19 above plus this
    ''' row's interest. Code 2 rows afterwards overwrite it with their own interest, which restarts
    ''' the sum.
    ''' </summary>
    Sub KumulierteZinsenrechnen(ByRef fg As Object, ByVal x As Object)

        If (i <> 1) Then
            j = i - 1
        End If

        ' Row 1 has no row above, so its running total is its own interest; j there still points
        ' at the row Zinstagerechnen looked at.
        fg(i, 19) = If(i = 1, 0, fg(j, 19)) + fg(i, 18)

    End Sub

    ''' <summary>
    ''' Called only for rows coded 2; code 1 rows set column 20 to 0, and code 0 rows leave it as it
    ''' was.
    ''' </summary>
    Sub zinsgutschrift(ByRef fg As Object, ByVal x As Object)
        If (i <> 1) Then
            j = i - 1
        End If
        ' The credited amount is the same figure that Zinsenbuchen added to the balance.
        fg(i, 20) = fg(j, 19)

        runden(fg(i, 20), 2)

    End Sub

    ''' <summary>
    ''' A width of 0 hides a column. Mode 0 shows the date, column 3, column 8, credited interest
    ''' and balance; mode 1 adds interest and cumulated interest; mode 2 further adds the four rates
    ''' and the days. The grid width is set for each mode.
    ''' </summary>
    Sub gridanzeige(ByVal fg As Object, ByVal x As Object)
        Select Case x
            Case 0
                fg.Cols(0).Width = 0
                fg.Cols(1).Width = 70
                fg.cols(2).width = 0
                fg.cols(3).width = 90
                fg.Cols(4).Width = 0
                fg.Cols(5).Width = 0
                fg.Cols(6).Width = 0
                fg.Cols(7).Width = 0
                fg.Cols(8).Width = 80
                fg.Cols(9).Width = 0
                fg.Cols(10).Width = 0
                fg.Cols(11).Width = 0
                fg.Cols(12).Width = 0
                fg.Cols(13).Width = 0
                fg.Cols(14).Width = 0
                fg.Cols(15).Width = 0
                fg.Cols(16).Width = 0
                fg.Cols(17).Width = 0
                fg.Cols(18).Width = 0
                fg.Cols(19).Width = 0
                fg.Cols(20).Width = 90
                fg.Cols(21).Width = 100
                fg.Width = 452
            Case 1
                fg.Cols(0).Width = 0
                fg.Cols(1).Width = 70
                fg.cols(2).width = 0
                fg.cols(3).width = 90
                fg.Cols(4).Width = 0
                fg.Cols(5).Width = 0
                fg.Cols(6).Width = 0
                fg.Cols(7).Width = 0
                fg.Cols(8).Width = 80
                fg.Cols(9).Width = 0
                fg.Cols(10).Width = 0
                fg.Cols(11).Width = 0
                fg.Cols(12).Width = 0
                fg.Cols(13).Width = 0
                fg.Cols(14).Width = 0
                fg.Cols(15).Width = 0
                fg.Cols(16).Width = 0
                fg.Cols(17).Width = 0
                fg.Cols(18).Width = 90
                fg.Cols(19).Width = 90
                fg.Cols(20).Width = 90
                fg.Cols(21).Width = 100
                fg.Width = 632
            Case 2
                fg.Cols(0).Width = 0
                fg.Cols(1).Width = 70
                fg.cols(2).width = 0
                fg.cols(3).width = 90
                fg.Cols(4).Width = 0
                fg.Cols(5).Width = 0
                fg.Cols(6).Width = 0
                fg.Cols(7).Width = 0
                fg.Cols(8).Width = 80
                fg.Cols(9).Width = 50
                fg.Cols(10).Width = 50
                fg.Cols(11).Width = 0
                fg.Cols(12).Width = 50
                fg.Cols(13).Width = 50
                fg.Cols(14).Width = 0
                fg.Cols(15).Width = 0
                fg.Cols(16).Width = 0
                fg.Cols(17).Width = 40
                fg.Cols(18).Width = 90
                fg.Cols(19).Width = 90
                fg.Cols(20).Width = 90
                fg.Cols(21).Width = 100
                fg.Width = 682
        End Select
    End Sub

End Module
