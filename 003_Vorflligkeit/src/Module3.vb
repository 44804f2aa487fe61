Module Module3

    ''' <summary>
    ''' Like sortiergrid in Module2, but on the number in column spalte, ascending. Cells that are
    ''' not numbers sort last.
    ''' </summary>
    Public Sub sortiergrid_Zahl(ByRef fgsort As C1.Win.C1FlexGrid.C1FlexGrid, ByVal spalte As Integer)
        Dim sortierstil As C1.Win.C1FlexGrid.CellStyle = fgsort.Styles.Add("white")
        sortierstil.BackColor = Drawing.Color.White
        EditorAn = False

        Dim h, z, k, sd As Integer
        Dim wert, kleinster As Double
        Dim test

        For h = 1 To fgsort.Rows.Count - 1
            kleinster = Double.MaxValue
            sd = h
            For z = h To fgsort.Rows.Count - 1
                If IsNumeric(fgsort.Item(z, spalte)) Then wert = CDbl(fgsort.Item(z, spalte)) Else wert = Double.MaxValue
                If wert < kleinster Then
                    kleinster = wert
                    sd = z
                End If
            Next z
            For k = 1 To fgsort.Cols.Count - 1
                test = fgsort.Item(h, k)
                fgsort.Item(h, k) = fgsort.Item(sd, k)
                fgsort.Item(sd, k) = test
            Next k
        Next h

        EditorAn = True
        fgsort.GetCellRange(1, 1, fgsort.Rows.Count - 1, fgsort.Cols.Count - 1).Style = fgsort.Styles("white")
    End Sub

    ''' <summary>
    ''' Appends a cost row to fg from row startzeile on (column 1 date, 2 text, 3 amount) every
    ''' abstand units (einheit 1 months, 2 years, 3 days) from Datum1 up to Enddatum. With ultimo 1
    ''' a month-end start keeps every date at month end.
    ''' </summary>
    Public Sub Verwaltungskosten_Termine(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Datum1 As Date, ByVal Beschreibung As String, ByVal Betrag As Double, ByVal abstand As Integer, ByVal einheit As Integer, ByVal Enddatum As Date, ByVal ultimo As Byte, ByVal startzeile As Integer)
        Dim rucksprung As Boolean = ultimo = 1 AndAlso Month(DateAdd(DateInterval.Day, 1, Datum1)) <> Month(Datum1)
        Dim FA As Date = Datum1

        Do While FA <= Enddatum
            fg.Rows.Count = startzeile + 1
            fg.Item(startzeile, 1) = FA
            fg.Item(startzeile, 2) = Beschreibung
            fg.Item(startzeile, 3) = Betrag
            startzeile += 1
            FA = DateAdd(Choose(einheit, DateInterval.Month, DateInterval.Year, DateInterval.Day), abstand, FA)
            If rucksprung Then ultimodatum(FA)
        Loop
    End Sub

End Module
