' Collapses a dated schedule into one row per calendar year in fgD. Jahresweise reads from fg with
' the date in column 2, and JahresweiseGesamtprojekt reads from fggestilgplan with the date in
' column 1. Both walk the source rows in order and merge each row into the current year row. Flow
' columns are summed, while balance columns take the value of the year's last row. Because only
' neighbouring rows are compared, the source must be sorted by date; a year that comes back after
' a different year starts a second row for that year.
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub Jahresweise()
        Try
            fgD.Clear()
            ' Sizing fgD to the source row count gives an upper bound, since there can never be
            ' more years than rows; the surplus rows are cut off once the real count in j is
            ' known.
            fgD.Rows.Count = fg.Rows.Count
            fgD.Cols.Count = fg.Cols.Count

            fgD.Rows(0).TextAlign = TextAlignEnum.CenterCenter

            fgD(0, 2) = "Jahr"
            fgD(0, 3) = "Kennung"
            fgD(0, 4) = "Beschreibung"
            fgD(0, 5) = "Zahlung"
            fgD(0, 6) = "Auszahlung"
            fgD(0, 7) = "Disagio"
            fgD(0, 8) = "Gebühren"
            fgD(0, 9) = "Zins"
            fgD(0, 10) = "S-Tilgung"
            fgD(0, 11) = "Tilgung"
            fgD(0, 12) = "kum.Zahlungen"
            fgD(0, 13) = "Restschuld 1"
            fgD(0, 14) = "Tage bis t+1"
            fgD(0, 15) = "Zinsen"
            fgD(0, 16) = "Restschuld 2"
            fgD(0, 17) = "Zinsen t+1"
            fgD(0, 18) = "kum. Zinsen"
            fgD(0, 19) = "Restschuld"
            fgD(0, 25) = "Gebühren"
            fgD(0, 26) = "Wertzuwachs"
            fgD(0, 27) = "Zinsen"
            fgD(0, 28) = "Guthaben"

            ' The first data row always opens year row 1, so the loop below can compare each row
            ' with the one before it, starting at the second row.
            j = 1
            fgD(j, 2) = Year(CDate(fg(1, 2)))
            fgD(j, 5) = fg(1, 5)
            fgD(j, 6) = fg(1, 6)
            fgD(j, 7) = fg(1, 7)
            fgD(j, 8) = fg(1, 8)
            fgD(j, 10) = fg(1, 10)
            fgD(j, 11) = fg(1, 11)
            fgD(j, 15) = fg(1, 15)
            fgD(j, 19) = fg(1, 19)
            fgD(j, 25) = fg(1, 25)
            fgD(j, 26) = fg(1, 26)
            fgD(j, 27) = fg(1, 27)
            fgD(j, 28) = fg(1, 28)

            ' For example, rows dated March 2020, September 2020 and March 2021 with Zahlung 100
            ' each give fgD row 1 as 2020 with 200 and row 2 as 2021 with 100, and j ends at 2.
            For i = 2 To fg.Rows.Count - 1 Step 1
                If Year(CDate(fg(i, 2))) = Year(CDate(fg(i - 1, 2))) Then
                    fgD(j, 2) = Year(CDate(fg(i, 2)))
                    fgD(j, 5) = fgD(j, 5) + fg(i, 5)
                    fgD(j, 6) = fgD(j, 6) + fg(i, 6)
                    fgD(j, 7) = fgD(j, 7) + fg(i, 7)
                    fgD(j, 8) = fgD(j, 8) + fg(i, 8)
                    fgD(j, 10) = fgD(j, 10) + fg(i, 10)
                    fgD(j, 11) = fgD(j, 11) + fg(i, 11)
                    fgD(j, 15) = fgD(j, 15) + fg(i, 15)
                    ' Columns 19 and 28 are overwritten rather than added, so the year keeps the
                    ' closing value from its last row.
                    fgD(j, 19) = fg(i, 19)
                    fgD(j, 25) = fgD(j, 25) + fg(i, 25)
                    fgD(j, 26) = fgD(j, 26) + fg(i, 26)
                    fgD(j, 27) = fgD(j, 27) + fg(i, 27)
                    fgD(j, 28) = fg(i, 28)
                Else
                    ' A change of year, compared with the previous source row only, moves to a new
                    ' fgD row and seeds it with this row's values.
                    j = j + 1
                    fgD(j, 2) = Year(CDate(fg(i, 2)))
                    fgD(j, 5) = fg(i, 5)
                    fgD(j, 6) = fg(i, 6)
                    fgD(j, 7) = fg(i, 7)
                    fgD(j, 8) = fg(i, 8)
                    fgD(j, 10) = fg(i, 10)
                    fgD(j, 11) = fg(i, 11)
                    fgD(j, 15) = fg(i, 15)
                    fgD(j, 19) = fg(i, 19)
                    fgD(j, 25) = fg(i, 25)
                    fgD(j, 26) = fg(i, 26)
                    fgD(j, 27) = fg(i, 27)
                    fgD(j, 28) = fg(i, 28)
                End If
            Next

            fgD.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' Every column is hidden first, so only the columns widened below are shown. If the
            ' Knotenindex test fails, all columns stay at width 0.
            For i = 0 To fgD.Cols.Count - 1 Step 1
                fgD.Cols(i).Width = 0
            Next i
            fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter
            If Knotenindex < 5 Or (15 <= Knotenindex And Knotenindex <= 19) Then
                fgD.Cols(2).Width = 80
                fgD.Cols(5).Width = 80
                fgD.Cols(6).Width = 80
                fgD.Cols(7).Width = 80
                fgD.Cols(8).Width = 80
                fgD.Cols(10).Width = 0
                fgD.Cols(11).Width = 80
                fgD.Cols(15).Width = 80
                fgD.Cols(19).Width = 80
                fgD.Width = 665
            End If

            ' The number format also covers columns 5 to the end that have no header and were left
            ' hidden.
            For i = 5 To fgD.Cols.Count - 1 Step 1
                fgD.Cols(i).Format = "##,##0.00"
            Next

            ' This trims the rows left over from the upper-bound sizing. One header row plus j
            ' year rows gives j + 1.
            fgD.Rows.Count = j + 1
            ' This moves the selection onto the top-left header cell, so no data cell shows as
            ' selected.
            fgD.Select(0, 0, 0, 0)

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same yearly merge for fggestilgplan, but the layout and formats are set before the
    ''' data is filled in.
    ''' </summary>
    Public Sub JahresweiseGesamtprojekt()
        Try
            fgD.Clear()
            fgD.Rows.Count = fggestilgplan.Rows.Count
            fgD.Cols.Count = fggestilgplan.Cols.Count

            fgD.Rows(0).TextAlign = TextAlignEnum.CenterCenter

            fgD(0, 1) = "Jahr"
            fgD(0, 4) = "Zahlung"
            fgD(0, 5) = "Auszahlung"
            fgD(0, 6) = "Disagio"
            fgD(0, 7) = "Gebühren"
            fgD(0, 8) = "Zinsen"
            fgD(0, 9) = "Tilgung"
            fgD(0, 10) = "Restschuld"

            fgD.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            For i = 0 To fgD.Cols.Count - 1 Step 1
                fgD.Cols(i).Width = 0
            Next i
            fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter
            ' Unlike Jahresweise, the visible columns here do not depend on Knotenindex. Columns 2
            ' and 3 stay hidden, and columns 1 and 4 to 10 are shown.
            fgD.Cols(1).Width = 80
            fgD.Cols(2).Width = 0
            fgD.Cols(3).Width = 0
            fgD.Cols(4).Width = 80
            fgD.Cols(5).Width = 80
            fgD.Cols(6).Width = 80
            fgD.Cols(7).Width = 80
            fgD.Cols(8).Width = 80
            fgD.Cols(9).Width = 80
            fgD.Cols(10).Width = 80
            fgD.Width = 665

            For i = 4 To 10 Step 1
                fgD.Cols(i).Format = "##,##0.00"
            Next

            j = 1
            fgD(j, 1) = Year(CDate(fggestilgplan(1, 1)))
            fgD(j, 4) = fggestilgplan(1, 4)
            fgD(j, 5) = fggestilgplan(1, 5)
            fgD(j, 6) = fggestilgplan(1, 6)
            fgD(j, 7) = fggestilgplan(1, 7)
            fgD(j, 8) = fggestilgplan(1, 8)
            fgD(j, 9) = fggestilgplan(1, 9)
            fgD(j, 10) = fggestilgplan(1, 10)

            For i = 2 To fggestilgplan.Rows.Count - 1 Step 1
                If Year(CDate(fggestilgplan(i, 1))) = Year(CDate(fggestilgplan(i - 1, 1))) Then
                    fgD(j, 1) = Year(CDate(fggestilgplan(i, 1)))
                    fgD(j, 4) = fgD(j, 4) + fggestilgplan(i, 4)
                    fgD(j, 5) = fgD(j, 5) + fggestilgplan(i, 5)
                    fgD(j, 6) = fgD(j, 6) + fggestilgplan(i, 6)
                    fgD(j, 7) = fgD(j, 7) + fggestilgplan(i, 7)
                    fgD(j, 8) = fgD(j, 8) + fggestilgplan(i, 8)
                    fgD(j, 9) = fgD(j, 9) + fggestilgplan(i, 9)
                    ' Column 10 is the only column that carries the year's last value forward, as
                    ' Restschuld. Columns 4 to 9 are summed.
                    fgD(j, 10) = fggestilgplan(i, 10)

                Else
                    j = j + 1
                    fgD(j, 1) = Year(CDate(fggestilgplan(i, 1)))
                    fgD(j, 4) = fggestilgplan(i, 4)
                    fgD(j, 5) = fggestilgplan(i, 5)
                    fgD(j, 6) = fggestilgplan(i, 6)
                    fgD(j, 7) = fggestilgplan(i, 7)
                    fgD(j, 8) = fggestilgplan(i, 8)
                    fgD(j, 9) = fggestilgplan(i, 9)
                    fgD(j, 10) = fggestilgplan(i, 10)

                End If
            Next

            ' This trims fgD to the header row plus the j year rows built above.
            fgD.Rows.Count = j + 1

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

End Class
