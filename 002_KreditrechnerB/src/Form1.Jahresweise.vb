' Jahresweise condenses the detailed schedule in grid fg into one row per calendar year in grid
' fgD. It writes header labels, seeds row 1 from fg's first data row, then walks fg in order: it
' adds up the flow columns while the year repeats and opens a new fgD row when the year changes.
' Balance columns 19 and 28 keep the value from the year's last row. Column widths then depend on
' Knotenindex, so only the relevant columns show, and fgD is cut down to the rows it used.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.C1Pdf

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "fg"

#End Region

#Region "Jahresweise"

    Public Sub Jahresweise()
        Try
            fgD.Clear()

            ' fgD gets fg's row count as an upper bound, because there can never be more years
            ' than detail rows; the surplus is removed at the end.
            fgD.Rows.Count = fg.Rows.Count
            fgD.Cols.Count = fg.Cols.Count

            fgD.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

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


            ' j is the current year row in fgD; it starts at 1 because row 0 holds the headers.
            j = 1

            fgD(j, 2) = DateAndTime.Year(fg(1, 2))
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


            ' The year is compared only with the preceding fg row, so rows must be in date order;
            ' a year that reappears after another year gets a separate row.
            For i = 2 To fg.Rows.Count - 1
                'Jedes neue Jahr legt automatisch eine neue Zeile an
                If DateAndTime.Year(fg(i, 2)) = DateAndTime.Year(fg(i - 1, 2)) Then
                    fgD(j, 2) = DateAndTime.Year(fg(i, 2))
                    fgD(j, 5) = fgD(j, 5) + fg(i, 5)
                    fgD(j, 6) = fgD(j, 6) + fg(i, 6)
                    fgD(j, 7) = fgD(j, 7) + fg(i, 7)
                    fgD(j, 8) = fgD(j, 8) + fg(i, 8)
                    fgD(j, 10) = fgD(j, 10) + fg(i, 10)
                    fgD(j, 11) = fgD(j, 11) + fg(i, 11)
                    fgD(j, 15) = fgD(j, 15) + fg(i, 15)
                    ' Restschuld is a balance, not a flow, so it is overwritten rather than
                    ' summed. For example, 2024 rows ending at 10,000 and then 9,500 leave 9,500
                    ' as the year-end value.
                    fgD(j, 19) = fg(i, 19)


                    fgD(j, 25) = fgD(j, 25) + fg(i, 25)
                    fgD(j, 26) = fgD(j, 26) + fg(i, 26)
                    fgD(j, 27) = fgD(j, 27) + fg(i, 27)
                    fgD(j, 28) = fg(i, 28)


                Else
                    ' The year has changed, so the next row is seeded with this row's values
                    ' instead of being added to.
                    j = j + 1
                    fgD(j, 2) = DateAndTime.Year(fg(i, 2))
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

            fgD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

            ' Every column is hidden first; the branches below reveal only the columns that belong
            ' to the current Knotenindex.
            For i = 0 To fgD.Cols.Count - 1
                fgD.Cols(i).Width = 0
            Next

            fg.Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter


            ' Values below 5 or from 15 to 19 show the loan columns, with column 10 kept hidden.
            ' Values from 5 to 9 show only year, payment and payout. Any other value shows the
            ' savings columns.
            If Knotenindex < 5 Or (Knotenindex >= 15 And Knotenindex <= 19) Then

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

            ElseIf Knotenindex >= 5 And Knotenindex <= 9 Then

                fgD.Cols(2).Width = 80
                fgD.Cols(5).Width = 80
                fgD.Cols(6).Width = 80

                fgD.Width = 265
            Else

                fgD.Cols(2).Width = 80
                fgD.Cols(5).Width = 80
                fgD.Cols(6).Width = 80
                fgD.Cols(25).Width = 80
                fgD.Cols(26).Width = 80
                fgD.Cols(28).Width = 80

                fgD.Width = 505
            End If

            ' Columns from 5 onward get thousands separators and two decimals, while the year in
            ' column 2 stays unformatted.
            For i = 5 To fgD.Cols.Count - 1
                fgD.Cols(i).Format = "##,##0.00"
            Next

            ' This keeps j year rows plus the header. For example, 24 monthly rows spread over two
            ' years give j = 2 and 3 rows.
            fgD.Rows.Count = j + 1

        Catch ex As Exception
            ' On any exception the grid is left as it is and only the error text is shown.
            TTs.Text = fehlertext
        End Try


    End Sub

#End Region


End Class
