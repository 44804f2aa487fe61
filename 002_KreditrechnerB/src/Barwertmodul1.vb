''' <summary>
''' Computes, for a payment series held in a C1FlexGrid (dates in column 1 and amounts in column 4,
''' from row 1 on), either the summed end value at the last payment date or the summed present value
''' at a start date, using several day-count and compounding rules. On request it also writes a
''' per-payment breakdown into a second grid. Each valuation routine first resets its ByRef total.
''' When the passed date string is not a date, it falls back to the first row's date, or to the last
''' row's date for KlassikVendwert. It formats and fills fg2 only when rech is 1. effzinsglobal ties
''' them together: it picks one rule by effzart, values the series at trial rates given in percent,
''' and repeats a secant step, guarded by a bracket, until the signed total is near zero.
''' </summary>
Module Barwertmodul1
    ''' <summary>
    ''' Sums each payment's grown value at the last row date into Vendwert. z is the day count from
    ''' the payment's date to the last date. Zins is a day count between the payment's day and month
    ''' moved into the start year and the start date, reduced to 0..359. When z exceeds Zins, the
    ''' Zins days earn simple interest on the amount first and the remaining days compound;
    ''' otherwise all z days compound on the bare amount.
    ''' </summary>
    Public Sub VendwertPAngVAlt(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Vendwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid) 'Prozentrechnung
        'hier Vorfälliger Vermögensendwert  mit Zinseszins-Formel  nach Prozentrechnung
        Dim faktor1 As Double, datsta As String
        Dim faktor As Double, jahre, tage As Integer
        Dim faktor1alt As Double
        Dim n As Integer
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            ' The breakdown grid first gets one row per source row; after the loop it is cut to
            ' the rows actually written.
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            n = 0
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Faktor " & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Endwert"
            fg2(0, 8) = "kum. Endwert"
            ' Width 0 hides column 0 and the years and days columns 4 and 5, which are still
            ' filled.
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 0
            fg2.Cols(5).Width = 0
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 602
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If

        Vendwert = 0
        Dim piszahls11 As Double = 0
        ' An unparsable start date falls back to the first payment's date, so callers may pass an
        ' empty or unset string.
        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim z As Single, Zins As Integer
        Dim i As Integer
        Dim faktor2, piszahls12 As Double
        Dim datumstart As Date = CDate(startdatum)
        Dim tvita As Integer 'virtuelles Datum
        Dim datumend As Date
        For i = 1 To fg.Rows.Count - 1
            ' z is the span over which this payment grows, from its own date to the last row's
            ' date.
            ZinstagePANGV(fg(i, 1), fg(fg.Rows.Count - 1, 1), z)
            datumend = CDate(fg(i, 1)) 'datumend
            tvita = 0
            ' Moves the payment's day and month into the start year. If that is no valid date (29
            ' February in a non-leap year), the loop steps the day back until it is, so 29.2
            ' becomes 28.2.
            datsta = Trim(datumend.Day - tvita & "." & datumend.Month & "." & datumstart.Year)
            Do Until IsDate(datsta)
                tvita = tvita + 1
                datsta = Trim(datumend.Day - tvita & "." & datumend.Month & "." & datumstart.Year)
            Loop
            datumend = datsta
            ZinstagePANGV(datumend, datumstart, Zins)
            ' Keeps the remainder after whole 360-day blocks. Fix truncates toward zero, so a
            ' negative count stays negative and the next line lifts it into range, e.g. -30
            ' becomes 330 and -400 becomes 320.
            Zins = (Zins - Fix(Zins / 360) * 360)
            If Zins < 0 Then Zins = 360 + Zins
            ' tage is the part of z left after the Zins days; zero or less means the payment lies
            ' within that first stretch.
            tage = z - Zins
            If tage > 0 Then
                ' Example at Abzins 6 with amount 1000, z 400 and Zins 100: tage is 300, faktor2
                ' is 100/360 × 0.06 × 1000 = 16.67, and piszahls12 is 1016.67. Then 0 years and
                ' 300 days give faktor 1.05 and faktor1 1067.50.
                faktor2 = (CDbl(Zins) / 360 * (Abzins / 100)) * fg(i, 4)
                piszahls12 = fg(i, 4) + faktor2
                jahre = Fix(tage / 360)
                z = tage - jahre * 360
                ' Whole 360-day years compound; the leftover days add simple interest for the part
                ' year.
                faktor = ((1 + Abzins / 100) ^ jahre) * (1 + ((Abzins / 100) * z / 360))
                faktor1 = piszahls12 * faktor
                Vendwert = Vendwert + faktor1
                faktor1alt = faktor * (1 + ((Zins / 360) * (Abzins / 100)))
            Else
                ' Here all z days act on the bare amount, e.g. z 50 at 6% gives faktor 1 + 0.06 ×
                ' 50/360 = 1.00833.
                jahre = Fix(z / 360)
                z = z - jahre * 360
                faktor = ((1 + Abzins / 100) ^ jahre) * (1 + ((Abzins / 100) * z / 360))
                faktor1 = fg(i, 4) * faktor
                Vendwert = Vendwert + faktor1
                faktor1alt = faktor
            End If
            ' Running total of raw amounts for column 3. It counts every row, including zero rows
            ' that get no table line.
            piszahls11 = piszahls11 + fg(i, 4)
            ' Only non-zero payments get a table row, so n can stay below the source row count.
            If rech = 1 And fg(i, 4) <> 0 Then
                n = n + 1
                fg2(n, 1) = fg(i, 1)
                fg2(n, 2) = fg(i, 4)
                fg2(n, 3) = piszahls11
                fg2(n, 4) = jahre
                fg2(n, 5) = z
                fg2(n, 6) = faktor
                fg2(n, 7) = faktor1
                fg2(n, 8) = Vendwert
            End If
        Next
        ' When rech is not 1, n stays 0 and fg2 is cut to its header row.
        fg2.Rows.Count = n + 1
    End Sub
    ''' <summary>
    ''' Short form: it forwards a literal for Barwert, so the present value is dropped and the
    ''' caller gets only Vendwert and the table.
    ''' </summary>
    Public Sub BarwertPangVAlt(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Vendwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid) 'Prozentrechnung
        BarwertPangVAlt(fg, Abzins, startdatum, rech, Vendwert, 0, fg2)
    End Sub
    ''' <summary>003 also takes the present value (summed only when rech is 1) in Barwert.</summary>
    Public Sub BarwertPangVAlt(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Vendwert As Double, ByRef Barwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        'hier Gegenwarts-Barwert  mit Zinseszins-Formel  nach Prozentrechnung Alte Variante
        Dim jahre1 As Integer
        ' Builds Vendwert exactly as VendwertPAngVAlt does. For the table, it turns each payment's
        ' growth factor into a discount factor against faktor1, the growth over the whole span
        ' from the start date to the last date.
        Dim faktor1, faktor11, faktor12 As Double
        Dim faktor1alt, BW, piszahls11 As Double
        Dim faktor2 As Double
        Dim piszahls11alt As Double
        Dim tage As Integer
        Dim n As Integer
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            n = 0
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Divisor " & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Barwert"
            fg2(0, 8) = "kum. Barwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 0
            fg2.Cols(5).Width = 0
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 602
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If
        Vendwert = 0
        Dim piszahls12 As Double = 0

        Dim i As Integer
        Dim z As Single, Zins As Integer
        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim VWBW As Double = 0

        ' faktor1 compounds whole 360-day years and adds simple interest for the rest, from the
        ' start date to the last row's date; every payment's ratio below divides by it.
        ZinstagePANGV(CDate(startdatum), fg(fg.Rows.Count - 1, 1), z)
        jahre1 = Fix(z / 360)
        z = z - jahre1 * 360
        faktor1 = (1 + Abzins / 100) ^ jahre1 * (1 + ((Abzins / 100) * z / 360))

        Dim datsta As String, datumend As Date
        Dim datumstart As Date = CDate(startdatum)
        For i = 1 To fg.Rows.Count - 1
            ZinstagePANGV(fg(i, 1), fg(fg.Rows.Count - 1, 1), z)
            datumend = CDate(fg(i, 1))
            datsta = Trim(datumend.Day & "." & datumend.Month & "." & datumstart.Year)
            ' 29.2 in a non-leap start year becomes 28.2, as in VendwertPAngVAlt.
            If Not IsDate(datsta) Then datsta = "28.2." & datumstart.Year
            datumend = CDate(datsta)
            ZinstagePANGV(datumend, datumstart, Zins)
            Zins = (Zins - Fix(Zins / 360) * 360)
            If Zins < 0 Then Zins = 360 + Zins
            tage = z - Zins
            If tage > 0 Then
                faktor2 = (CDbl(Zins) / 360 * (Abzins / 100)) * fg(i, 4)
                piszahls12 = fg(i, 4) + faktor2
                jahre1 = Fix(tage / 360)
                z = tage - jahre1 * 360
                faktor12 = ((1 + Abzins / 100) ^ jahre1) * (1 + ((Abzins / 100) * z / 360))
                faktor11 = piszahls12 * faktor12
                ' Vendwert sums the end values. The present value is summed in VWBW, and only
                ' when rech is 1.
                Vendwert = Vendwert + faktor11
                ' faktor1alt is this payment's full growth to the last date: the compounded part
                ' times the simple-interest share for its Zins days.
                faktor1alt = faktor12 * (1 + ((Zins / 360) * (Abzins / 100)))
            Else
                jahre1 = Fix(z / 360)
                z = z - jahre1 * 360
                faktor12 = ((1 + Abzins / 100) ^ jahre1) * (1 + ((Abzins / 100) * z / 360))
                faktor11 = fg(i, 4) * faktor12
                Vendwert = Vendwert + faktor11
                faktor1alt = faktor12
            End If
            piszahls11 = piszahls11 + fg(i, 4)
            If rech = 1 And fg(i, 4) <> 0 Then
                ' The ratio discounts the payment to the start date. With faktor1 1.12 and
                ' faktor1alt 1.05, BW is 0.9375, 1000 becomes 937.50, and column 6 shows the
                ' divisor 1/BW = 1.0667.
                BW = Math.Abs(faktor1alt / faktor1) 'hier Probe mit Zinseszins 
                ' A zero ratio is replaced by 1, so 1/BW in column 6 never divides by zero.
                If BW = 0 Then BW = 1
                piszahls11alt = fg(i, 4) * BW
                VWBW = VWBW + piszahls11alt
                n = n + 1
                fg2(n, 1) = fg(i, 1)
                fg2(n, 2) = fg(i, 4)
                fg2(n, 3) = piszahls11
                fg2(n, 4) = jahre1
                fg2(n, 5) = z
                fg2(n, 6) = 1 / BW
                fg2(n, 7) = piszahls11alt
                fg2(n, 8) = VWBW
            End If
        Next
        fg2.Rows.Count = n + 1
        Barwert = VWBW
    End Sub
    ''' <summary>
    ''' Discounts each payment from the start date with a fractional-year exponent. The day count is
    ''' split into 360-day years, 30-day months and days, then rebuilt with 365-day years and
    ''' 30.4166666-day months and divided by 365.
    ''' </summary>
    Public Sub BarwertPAngVNeuBar(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Barwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        'hier Gegenwarts-Barwert  mit Grobberechnung neue Variante berechnung nach Barwert-Summierung
        'Barwert neue Variante nach neuen berechnungen
        Dim faktor12 As Double
        Dim monate As Integer
        Dim n As Integer
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            n = 0
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Divisor " & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Barwert"
            fg2(0, 8) = "kum. Barwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 0
            fg2.Cols(5).Width = 0
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 602
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If
        Barwert = 0
        Dim piszahls12 As Double = 0
        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim i, jahre As Integer
        Dim z As Single


        For i = 1 To fg.Rows.Count - 1
            ' The day count runs from the start date to the payment date, the reverse order of the
            ' end-value routines.
            ZinstagePANGV(startdatum, fg(i, 1), z)
            jahre = Fix(z / 360)
            z = z - jahre * 360
            monate = Fix(z / 30)
            z = z - monate * 30
            ' Example: z 400 splits into 1 year, 1 month and 10 days and is rebuilt as 365 +
            ' 30.4167 + 10 = 405.4167. At 6%, faktor12 is 1.06 ^ 1.11073 ≈ 1.0669.
            z = z + jahre * 365 + monate * 30.4166666
            faktor12 = (1 + Abzins / 100) ^ (z / 365)
            Barwert = Barwert + fg(i, 4) * 1 / faktor12
            piszahls12 = piszahls12 + fg(i, 4)
            If rech = 1 And fg(i, 4) <> 0 Then
                n = n + 1
                fg2(n, 1) = fg(i, 1)
                fg2(n, 2) = fg(i, 4)
                fg2(n, 3) = piszahls12
                fg2(n, 4) = jahre
                ' Column 5 receives the rebuilt, fractional day count rather than the leftover
                ' days.
                fg2(n, 5) = z
                fg2(n, 6) = faktor12
                fg2(n, 7) = fg(i, 4) * 1 / faktor12
                fg2(n, 8) = Barwert
            End If
        Next
        fg2.Rows.Count = n + 1

    End Sub
    ''' <summary>
    ''' Discounts each payment over the calendar days between the start date and its date,
    ''' compounding over a 365-day year throughout.
    ''' </summary>
    Public Sub BarwertISMABar(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Barwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        'hier Gegenwarts-Barwert  mit Grobberechnung neue Variante berechnung nach Barwert-Summierung
        'Barwert neue Variante nach neuen berechnungen
        Dim jahre As Integer
        Dim n As Integer
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            n = 0
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Divisor" & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Barwert"
            fg2(0, 8) = "kum. Barwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 0
            fg2.Cols(5).Width = 0
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 602
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If
        Barwert = 0
        Dim piszahls12 As Double = 0
        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim i As Integer


        For i = 1 To fg.Rows.Count - 1
            Dim divtage As Double
            ' DateDiff is signed, so a payment before the start date gets a negative exponent and
            ' grows instead of being discounted.
            divtage = DateDiff(DateInterval.Day, CDate(startdatum), CDate(fg(i, 1)))
            ' Example: 730 days at 5% divide by 1.05² = 1.1025, so 1000 becomes 907.03.
            Barwert = Barwert + fg(i, 4) / ((1 + Abzins / 100) ^ (divtage / 365))
            piszahls12 = piszahls12 + fg(i, 4)
            If rech = 1 And fg(i, 4) <> 0 Then
                n = n + 1
                fg2(n, 1) = fg(i, 1)
                fg2(n, 2) = fg(i, 4)
                fg2(n, 3) = piszahls12
                fg2(n, 4) = jahre
                fg2(n, 5) = divtage
                fg2(n, 6) = (1 + Abzins / 100) ^ (divtage / 365)
                fg2(n, 7) = (fg(i, 4) * 1 / ((1 + Abzins / 100) ^ (divtage / 365)))
                fg2(n, 8) = Barwert
            End If
        Next
        fg2.Rows.Count = n + 1

    End Sub
    ''' <summary>
    ''' Works like BarwertISMABar, but takes its day count from ZinstagePANGV and uses a 360-day
    ''' year in the exponent.
    ''' </summary>
    Public Sub BarwertAIDBBAR(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Double, ByVal startdatum As String, ByVal rech As Byte, ByRef Barwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        'hier Barwert  mit Grobberechnung neue Variante berechnung nach Barwert-Summierung
        'Barwert neue Variante nach neuen berechnungen
        Dim faktor12 As Double
        Dim divtage As Double
        Dim jahre As Integer
        Dim n As Integer
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            n = 0
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Divisor" & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Barwert"
            fg2(0, 8) = "kum. Barwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 0
            fg2.Cols(5).Width = 0
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 602
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If
        Barwert = 0
        Dim piszahls12 As Double = 0
        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim i As Integer

        For i = 1 To fg.Rows.Count - 1
            ZinstagePANGV(startdatum, fg(i, 1), divtage)
            ' Example: 360 days at 4% give faktor12 1.04, so 1000 becomes 961.54.
            faktor12 = (1 + Abzins / 100) ^ (divtage / 360)
            Barwert = Barwert + fg(i, 4) / faktor12
            piszahls12 = piszahls12 + fg(i, 4)
            If rech = 1 And fg(i, 4) <> 0 Then
                n = n + 1
                fg2(n, 1) = fg(i, 1)
                fg2(n, 2) = fg(i, 4)
                fg2(n, 3) = piszahls12
                fg2(n, 4) = jahre
                fg2(n, 5) = divtage
                fg2(n, 6) = faktor12
                fg2(n, 7) = fg(i, 4) * 1 / faktor12
                fg2(n, 8) = Barwert
            End If
        Next
        fg2.Rows.Count = n + 1
    End Sub
    ''' <summary>
    ''' Discounts a payment only when its day count from the start date exceeds RLZ. Whole 360-day
    ''' years compound and the rest earns simple interest; payments within RLZ days count at face
    ''' value.
    ''' </summary>
    Public Sub KlassikBarwert(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Single, ByVal RLZ As Single, ByVal startdatum As String, ByVal rech As Byte, ByRef Barwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        'hier Barwert  mit Grobberechnung neue Variante berechnung nach Barwert-Summierung
        'Barwert neue Variante nach neuen berechnungen
        Dim faktor12 As Double

        ' The table here is indexed by source row, so zero payments appear, fg2 keeps fg's row
        ' count, and columns 4 and 5 are visible.
        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Divisor" & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Barwert"
            fg2(0, 8) = "kum. Barwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 90
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 30
            fg2.Cols(5).Width = 40
            fg2.Cols(6).Width = 100
            fg2.Cols(7).Width = 90
            fg2.Cols(8).Width = 100
            fg2.Width = 602 + 40
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If

        Barwert = 0
        Dim i As Integer

        If Not IsDate(startdatum) Then
            startdatum = CDate(fg(1, 1))
        End If
        Dim z As Integer, ab As Double = 0
        For i = 1 To fg.Rows.Count - 1
            ZinstagePANGV(startdatum, fg(i, 1), z)
            ' t keeps the full day count for the RLZ test, because z is reduced to the leftover
            ' days next.
            Dim t As Integer = z
            Dim j As Integer = Fix(z / 360)
            z = z - j * 360
            If t > RLZ Then
                ' Example: t 540 at 5% gives j 1, z 180 and faktor12 1.05 × 1.025 = 1.07625, so
                ' 1000 becomes 929.15.
                faktor12 = (1 + Abzins / 100) ^ j * (1 + (z * (Abzins / 100)) / 360)
            Else
                faktor12 = 1
            End If
            Barwert = Barwert + fg(i, 4) * 1 / faktor12
            ab = ab + fg(i, 4)
            If rech = 1 Then
                fg2(i, 1) = fg(i, 1)
                fg2(i, 2) = fg(i, 4)
                fg2(i, 3) = ab
                fg2(i, 4) = j
                fg2(i, 5) = z
                fg2(i, 6) = faktor12
                fg2(i, 7) = fg(i, 4) * 1 / faktor12
                fg2(i, 8) = Barwert
            End If
        Next
    End Sub
    ''' <summary>
    ''' Grows every payment to enddatum, which falls back to the last row's date. Whole 360-day
    ''' years compound and leftover days earn simple interest; the grown amounts are summed into
    ''' Vendwert.
    ''' </summary>
    Public Sub KlassikVendwert(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Abzins As Single, ByVal enddatum As String, ByVal rech As Byte, ByRef Vendwert As Double, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim z As Integer
        Dim faktor12 As Double
        Dim ab As Double = 0

        If rech = 1 Then
            fg2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            fg2.Rows.Count = fg.Rows.Count
            fg2.Cols.Count = 9
            fg2(0, 1) = "Datum"
            fg2(0, 2) = "Betrag"
            fg2(0, 3) = "kum. Zahlungen"
            fg2(0, 4) = "Jahre"
            fg2(0, 5) = "Tage"
            fg2(0, 6) = "Faktor" & Format(Abzins, "##,##0.00000") & "%"
            fg2(0, 7) = "Vermögensendwert"
            fg2(0, 8) = "kum. Vendwert"
            fg2.Cols(0).Width = 0
            fg2.Cols(1).Width = 70
            fg2.Cols(2).Width = 100
            fg2.Cols(3).Width = 100
            fg2.Cols(4).Width = 40
            fg2.Cols(5).Width = 40
            fg2.Cols(6).Width = 110
            fg2.Cols(7).Width = 100
            fg2.Cols(8).Width = 100
            fg2.Width = 682
            fg2.Cols(2).Format = "##,##0.00"
            fg2.Cols(3).Format = "##,##0.00"
            fg2.Cols(6).Format = "##,##0.00000"
            fg2.Cols(7).Format = "##,##0.00"
            fg2.Cols(8).Format = "##,##0.00"
            fg2.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            fg2.Select(0, 0, 0, 0)
        End If
        Vendwert = 0
        Dim i As Integer

        If Not IsDate(enddatum) Then
            enddatum = CDate(fg(fg.Rows.Count - 1, 1))
        End If
        For i = 1 To fg.Rows.Count - 1
            ZinstagePANGV(fg(i, 1), enddatum, z)
            Dim j As Integer = Fix(z / 360)
            z = z - j * 360
            ' Example: 540 days at 5% give faktor12 1.07625, so 1000 grows to 1076.25.
            faktor12 = (1 + Abzins / 100) ^ j * (1 + (z * (Abzins / 100)) / 360)
            Vendwert = Vendwert + (fg(i, 4) * faktor12)
            ab = ab + fg(i, 4)
            ' Table rows follow source rows one to one, zero payments included, and fg2 is not
            ' trimmed afterwards.
            If rech = 1 Then
                fg2(i, 1) = fg(i, 1)
                fg2(i, 2) = fg(i, 4)
                fg2(i, 3) = ab
                fg2(i, 4) = j
                fg2(i, 5) = z
                fg2(i, 6) = faktor12
                fg2(i, 7) = fg(i, 4) * faktor12
                fg2(i, 8) = Vendwert
            End If


        Next

    End Sub
    ''' <summary>
    ''' Searches for the rate, in percent, at which the valuation chosen by effzart (0 to 3) is
    ''' zero, and returns it in effzins1, or 0 when none is found. Each trial calls a valuation with
    ''' rech 1, so fg2 ends up holding the table for the last rate tried.
    ''' </summary>
    Public Sub effzinsglobal(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal effzart As Byte, ByRef fg2 As C1.Win.C1FlexGrid.C1FlexGrid, ByRef effzins1 As Double)
        'hier Effektivverzinsung der Zahlunsströme mit Grobberechnung neue Variante berechnung nach Barwert-Summierung
        'Effektivverzinsung neue Variante nach neuen berechnungen
        Dim faktor12, j As Double
        Dim i As Integer
        Dim Barwert As Double
        Dim tage, jahre As Integer
        Dim m, m1 As String
        Dim EinausZ As Integer = 0
        Dim letztez As Integer = 0
        Dim ez As Integer = 1
        ' Counts sign changes between consecutive non-zero amounts. A zero amount leaves letztez
        ' as it was, so it does not break a run. And binds tighter than Or, so the test reads as
        ' two pairs.
        For i = ez To fg.Rows.Count - 1

            If fg(i, 4) < 0 And letztez > 0 Or fg(i, 4) > 0 And letztez < 0 Then
                EinausZ = EinausZ + 1
            End If
            If fg(i, 4) < 0 Then
                letztez = -1
            ElseIf fg(i, 4) > 0 Then
                letztez = 1
            End If

        Next

        ' Without a change of sign the valued total cannot cross zero, so the search is not
        ' started.
        If EinausZ < 1 Then
            m = "Es gibt nur " & "Ein- bzw. nur Auszahlungen. Ein Effektivzinssatz existiert nicht !"
            m1 = MsgBox(m, , "Zahlungsreihe")
            effzins1 = 0
            Exit Sub
        End If

        Dim ln As Integer = 0
        Dim i0s, i0b, barwA, barwA1, Fehler, Z8 As Double
        Dim i1s, i1b, barwB, barwB1 As Double
        ' i0s und i1s als Grenzen des Suchintervalls für den Internen Zinsfuss
        ' barwA1 als Barwert zum i-Wert=i0s, barwB1 als Barwert zum i-Wert=i1s
        ' i0b und i1b als die beiden letzten i-Werte der Iteration
        ' barwA als Barwert zum i-Wert=i0b, barwB als Barwert zum i-Wert=i1b
        Dim s As Integer = 0
        ' The first trial rate is 10% and the second is 1%; together they form the starting
        ' bracket i0s and i1s.
        j = 10
        i0b = 0
        i1b = 0
        i0s = 0
        i1s = 0
        barwA = 0
        barwA1 = 0
        barwB = 0
        barwB1 = 0
        Select Case effzart
            Case 0
                ' m is still unset, so the valuation falls back to the first payment date. Case 0
                ' sums end values at the last date, then divides by the growth over the
                ' first-to-last span to bring the total back to the first date.
                VendwertPAngVAlt(fg, j, m, 1, Barwert, fg2)
                ZinstagePANGV(fg(1, 1), fg(fg.Rows.Count - 1, 1), tage)
                jahre = Fix(tage / 360)
                tage = tage - jahre * 360
                faktor12 = (1 + j / 100) ^ jahre * (1 + (j / 100) * tage / 360)
                Barwert = Barwert * 1 / faktor12
            Case 1
                BarwertAIDBBAR(fg, j, m, 1, Barwert, fg2)
            Case 2
                BarwertISMABar(fg, j, m, 1, Barwert, fg2)
            Case 3
                BarwertPAngVNeuBar(fg, j, m, 1, Barwert, fg2)
        End Select
        i0b = j
        barwA = Barwert
        i0s = i0b
        barwA1 = barwA
        j = 1
        Select Case effzart
            Case 0
                VendwertPAngVAlt(fg, j, m, 1, Barwert, fg2)
                ZinstagePANGV(fg(1, 1), fg(fg.Rows.Count - 1, 1), tage)
                jahre = Fix(tage / 360)
                tage = tage - jahre * 360
                faktor12 = (1 + j / 100) ^ jahre * (1 + (j / 100) * tage / 360)
                Barwert = Barwert * 1 / faktor12
            Case 1
                BarwertAIDBBAR(fg, j, m, 1, Barwert, fg2)
            Case 2
                BarwertISMABar(fg, j, m, 1, Barwert, fg2)
            Case 3
                BarwertPAngVNeuBar(fg, j, m, 1, Barwert, fg2)
        End Select

        i1b = j
        barwB = Barwert
        i1s = i1b
        barwB1 = barwB
        ' s becomes 1 only when the values at 10% and 1% differ in sign or one is zero. Otherwise
        ' no bracket applies and the loop takes plain secant steps.
        If s = 0 And (barwA1 >= 0 And barwB1 <= 0 Or barwA1 <= 0 And barwB1 >= 0) Then s = 1 'Überprüfung vorzeichenwechsel festellen
        If Math.Abs(barwA) < Math.Abs(barwB) Then
            Z8 = Math.Abs(barwA)
        Else
            Z8 = Math.Abs(barwB)
        End If
        Do
            ln = ln + 1 'hierin wird die Anzahl Iterationen gezählt, um bei einer nicht lösbaren Zinsreihe ausscheiden zu können
            If barwB = barwA Then Exit Do 'hier für den fall das barwB gleich barwA ist, denn dazwischen ist die Steigungsfunktion 0. Dann Do Schleife verlassen
            ' Secant step, in fractions. Example: barwA -50 at 10% and barwB 40 at 1% give 0.10 -
            ' (-50 × -0.09 / 90) = 0.05, i.e. 5%.
            Fehler = i0b / 100 - (barwA * (i1b / 100 - i0b / 100) / (barwB - barwA))
            If s = 1 Then
                ' With a bracket, a step landing on or outside the open interval between i1s and
                ' i0s (1% to 10% at first) is replaced by the bracket's midpoint. The /200 turns
                ' that midpoint into a fraction.
                If Fehler >= i0s / 100 Or Fehler <= i1s / 100 Then
                    Fehler = (i0s + i1s) / 200
                End If
            End If
            ' Back to percent, the unit every valuation routine expects for Abzins.
            j = Fehler * 100
            ' The newest point becomes the older one before the new rate is valued.
            i0b = i1b
            barwA = barwB
            Select Case effzart
                Case 0
                    VendwertPAngVAlt(fg, j, m, 1, Barwert, fg2)
                    ZinstagePANGV(fg(1, 1), fg(fg.Rows.Count - 1, 1), tage)
                    jahre = Fix(tage / 360)
                    tage = tage - jahre * 360
                    faktor12 = (1 + j / 100) ^ jahre * (1 + (j / 100) * tage / 360)
                    Barwert = Barwert * 1 / faktor12
                Case 1
                    BarwertAIDBBAR(fg, j, m, 1, Barwert, fg2)
                Case 2
                    BarwertISMABar(fg, j, m, 1, Barwert, fg2)
                Case 3
                    BarwertPAngVNeuBar(fg, j, m, 1, Barwert, fg2)
            End Select

            i1b = j
            barwB = Barwert
            If s = 1 Then
                ' Only a rate strictly inside the bracket may tighten it. It replaces the end
                ' whose value has the same sign, so the two ends keep opposite signs; a value of
                ' exactly zero changes neither end.
                If i1b >= i0s Or i1b <= i1s Then
                Else
                    If barwB > 0 And barwA1 > 0 Or barwB < 0 And barwA1 < 0 Then
                        i0s = i1b
                        barwA1 = barwB
                    Else
                        If (barwB < 0 And barwB1 < 0) Or (barwB > 0 And barwB1 > 0) Then
                            i1s = i1b
                            barwB1 = barwB
                        End If
                    End If
                End If
            End If
        Loop Until Math.Abs(barwB) < 0.00001 Or ln = 50
        ' The loop also stops after 50 iterations, so a residual up to 1 is still accepted. Only a
        ' larger residual brings the message and a rate of 0.
        If Math.Abs(barwB) > 1 Then
            m = "Es konnte kein eindeutiger Effektivzinssatz ermittelt werden"
            m1 = MsgBox(m, , "Zahlungsreihe")
            j = 0
        End If
        ' Rounds j to five decimals through Format before it is stored as a Double.
        effzins1 = Format(j, "###,##.00000")


    End Sub
End Module
