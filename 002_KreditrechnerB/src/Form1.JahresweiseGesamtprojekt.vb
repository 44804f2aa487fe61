' Builds a per-year summary of the repayment plan in fggestilgplan and writes it into fgD. Plan
' rows that share a calendar year in column 1 are merged: flow columns 4 to 9 are summed and the
' last Restschuld is kept. Any exception stops the method and shows fehlertext in TTs.
Option Explicit On

Imports System.Math
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub JahresweiseGesamtprojekt()
        Try
            fgD.Clear()
            ' Each plan row yields at most one year row, so copying its row count always leaves
            ' enough room; the surplus is trimmed at the end.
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
            ' All columns start hidden, so columns 0, 2 and 3 stay invisible once the year and
            ' value columns are sized.
            For i = 0 To fgD.Cols.Count - 1
                fgD.Cols(i).Width = 0
            Next
            fg.Rows(0).TextAlign = TextAlignEnum.CenterCenter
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
            For i = 4 To 10
                fgD.Cols(i).Format = "##,##0.00"
            Next
            ' Row 1 is seeded from the first plan row, so the loop can compare each row with the
            ' one before it from row 2 on.
            j = 1
            fgD(j, 1) = Year(CDate(fggestilgplan(1, 1)))
            fgD(j, 4) = fggestilgplan(1, 4)
            fgD(j, 5) = fggestilgplan(1, 5)
            fgD(j, 6) = fggestilgplan(1, 6)
            fgD(j, 7) = fggestilgplan(1, 7)
            fgD(j, 8) = fggestilgplan(1, 8)
            fgD(j, 9) = fggestilgplan(1, 9)
            fgD(j, 10) = fggestilgplan(1, 10)
            For i = 2 To fggestilgplan.Rows.Count - 1
                ' Only the previous row is compared, so the plan must be in date order. Dates in
                ' 2023, 2023, 2024 give two rows, the first summing two rows' amounts.
                If Year(CDate(fggestilgplan(i, 1))) = Year(CDate(fggestilgplan(i - 1, 1))) Then
                    fgD(j, 1) = Year(CDate(fggestilgplan(i, 1)))
                    fgD(j, 4) += fggestilgplan(i, 4)
                    fgD(j, 5) += fggestilgplan(i, 5)
                    fgD(j, 6) += fggestilgplan(i, 6)
                    fgD(j, 7) += fggestilgplan(i, 7)
                    fgD(j, 8) += fggestilgplan(i, 8)
                    fgD(j, 9) += fggestilgplan(i, 9)
                    ' Restschuld is a balance, so it is overwritten, leaving the year's final
                    ' value.
                    fgD(j, 10) = fggestilgplan(i, 10)
                Else
                    j += 1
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
            fgD.Rows.Count = j + 1
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
End Class
