' Resets, captures and calculates the inputs of a loan calculator form. neu returns every input
' control and input grid to its defaults and clears the result grids fg and fgV. Eingabedaten
' copies the current inputs into the shared array EG at fixed rows, with each input grid occupying
' its own block of rows, and then clears datenänderung. rechnen sets Anfangsschuld and runs
' rechnenHaupt once, or, when RadioButton6 is selected, runs it repeatedly in a secant search on
' Betrag until the last row of fg matches RSchuld. VorschauTilgungsplan chooses fg, fgD or fgV by
' Combo6 and opens that grid's print preview.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Ablauf"

    ''' <summary>
    ''' Numeric inputs go back to 0, dates to today and combos to their first entry, but RZins,
    ''' BebGeb and VerwKost get fixed non-zero defaults; errors are shown in a message box rather
    ''' than raised.
    ''' </summary>
    Private Sub neu()
        Try
            Text = "Kredite - Vorfälligkeitsentschädigungen und mehr " & Programmname

            combo1.SelectedIndex = 0
            Darlehensbetrag.Value = 0
            Disagio.Value = 0
            zins.Value = 0
            Zinsbindung.Value = 0
            RadioButton1.Checked = True
            Tzins.Value = 0
            Rate.Value = 0
            RSchuld.Value = 0
            RadioButton3.Checked = True
            Combo2.SelectedIndex = 0
            Combo3.SelectedIndex = 0
            Combo4.SelectedIndex = 0
            Kreditdatum.Value = Today
            Zahlungsdatum.Value = Today
            Tilgungsdatum.Value = Today
            Zinsdatum.Value = Today
            Zinsbindungsdatum.Value = Today
            combo5.SelectedIndex = 0
            Bezeichnung.Value = ""
            QE.Text = ""
            Combo8.SelectedIndex = 0
            Combo9.SelectedIndex = 0
            Ablösetermin.Value = Today
            RZins.Value = 0.06
            BebGeb.Value = 204.52
            VerwKost.Value = 20.44

            ' Only rows 1 to 49 and columns from 1 upward are cleared, so row 0 and column 0 of
            ' each grid keep their contents.
            For i = 1 To 49
                For j = 1 To 2
                    fgzins(i, j) = ""
                Next
            Next
            fgzins.Select(0, 0, 0, 0)

            For i = 1 To 49
                For j = 1 To 4
                    fgstilg(i, j) = ""
                Next
                ' The last column of fgstilg, fggebühr and fgrate is reset to False rather than to
                ' an empty string.
                fgstilg(i, 5) = False
            Next
            fgstilg.Select(0, 0, 0, 0)

            For i = 1 To 49
                For j = 1 To 4
                    fggebühr(i, j) = ""
                Next
                fggebühr(i, 5) = False
            Next
            fggebühr.Select(0, 0, 0, 0)


            For i = 1 To 49
                For j = 1 To 3
                    fgrate(i, j) = ""
                Next
                fgrate(i, 4) = False
            Next
            fgrate.Select(0, 0, 0, 0)


            For i = 1 To 49
                For j = 1 To 2
                    fgAusz(i, j) = ""
                Next
            Next
            fgAusz.Select(0, 0, 0, 0)


            ' In fgWZins only column 2 of rows 1 to 12 is cleared; column 1 is left as it is.
            For i = 1 To 12
                fgWZins(i, 2) = ""
            Next
            fgWZins.Select(0, 0, 0, 0)


            check1.Checked = True
            CheckBox1.Checked = False
            combo10.SelectedIndex = 0
            KProz.Value = 100

            For i = 1 To 10
                For j = 1 To 2
                    fgSteu(i, j) = ""
                Next
            Next

            fgSteu.Select(0, 0, 0, 0)
            ' After the inputs, the result side is reset: tab images, the TTs text and the grids
            ' fg and fgV are cleared, then tab 1 is shown and the first tab page selected.
            TabImage_Löschen()
            TTs.Text = ""
            fg.Clear()
            fgV.Clear()
            GroupBox1.Focus()
            Tabzeigen(1)
            TabC.SelectedIndex = 0
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Hauptmasken"
    ''' <summary>
    ''' Column 1 of EG holds a label and column 2 the value, except for the grid blocks, which use
    ''' up to five columns, and a few flags that sit in column 1.
    ''' </summary>
    Private Sub Eingabedaten()
        Try
            EG(1, 1) = "Darlehensart"
            EG(1, 2) = combo1.SelectedIndex
            EG(2, 1) = "Darlehensbetrag"
            EG(2, 2) = Darlehensbetrag.Value
            EG(3, 1) = "Disagio"
            EG(3, 2) = Disagio.Value
            EG(4, 1) = "Zinssatz"
            EG(4, 2) = zins.Value
            EG(5, 1) = "Zinsbindung"
            EG(5, 2) = Zinsbindung.Value
            EG(6, 1) = "Tilgungssatz in %"

            ' Exactly one of the three slots EG(6,2), EG(7,2) and EG(268,2) gets "1" to record the
            ' chosen radio button; if none is checked, all three keep their earlier values.
            If RadioButton1.Checked = True Then
                EG(6, 2) = "1" 'radiobutton
                EG(7, 2) = "" 'Textbox
                EG(268, 2) = ""
            ElseIf RadioButton2.Checked = True Then
                EG(6, 2) = ""
                EG(7, 2) = "1"
                EG(268, 2) = ""
            ElseIf RadioButton6.Checked = True Then
                EG(6, 2) = ""
                EG(7, 2) = ""
                EG(268, 2) = "1"
            End If
            EG(7, 1) = "Rate je Zahlungstermin  "

            EG(8, 1) = ""
            EG(8, 2) = Tzins.Value
            EG(9, 1) = ""
            EG(9, 2) = Rate.Value
            EG(10, 1) = "Zahlungsweise"
            EG(10, 2) = Combo2.SelectedIndex
            EG(11, 1) = "Tilgungsverrechnung"
            EG(11, 2) = Combo3.SelectedIndex
            EG(12, 1) = "Zinsverrechnung"
            EG(12, 2) = Combo4.SelectedIndex
            EG(13, 1) = "Kreditauszahlungsdatum"
            EG(13, 2) = Kreditdatum.Value
            EG(14, 1) = "1. Zahlungsrate"
            EG(14, 2) = Zahlungsdatum.Value
            EG(15, 1) = "1. Tilgungsverrechnung"
            EG(15, 2) = Tilgungsdatum.Value
            EG(16, 1) = "1. Zinsverrechnung"
            EG(16, 2) = Zinsdatum.Value
            EG(17, 1) = "Zinsen bis Tilgungsbeginn"
            EG(17, 2) = combo5.SelectedIndex

            ' Same encoding for the term choice: "1" in one of EG(18,2), EG(19,2) or EG(20,2) and
            ' "" in the others.
            If RadioButton3.Checked = True Then
                EG(18, 2) = "1"
                EG(19, 2) = ""
                EG(20, 2) = ""
            ElseIf RadioButton4.Checked = True Then
                EG(18, 2) = ""
                EG(19, 2) = "1"
                EG(20, 2) = ""
            ElseIf RadioButton5.Checked = True Then
                EG(18, 2) = ""
                EG(19, 2) = ""
                EG(20, 2) = "1"
            End If
            EG(18, 1) = "Bis vollständige Tilgung"
            EG(19, 1) = "Monate"
            EG(20, 1) = "Enddatum"
            EG(21, 1) = "Datum"
            EG(21, 2) = Zinsbindungsdatum.Value

            ' The grid blocks are contiguous: fgzins rows 1 to 49 go to EG rows 22 to 70, fgstilg
            ' to 71 to 119, fggebühr to 120 to 168, fgrate to 169 to 217 and fgAusz to 218 to 266.
            ' Changing the row count of 49 would shift them onto the fixed slots that follow.
            j = 21
            fgzins.Select(0, 0, 0, 0)
            For i = 1 To 49
                EG(i + j, 1) = fgzins(i, 1)
                EG(i + j, 2) = fgzins(i, 2)
            Next i

            j = 70
            fgstilg.Select(0, 0, 0, 0)
            For i = 1 To 49
                EG(i + j, 1) = fgstilg(i, 1)
                EG(i + j, 2) = fgstilg(i, 2)
                EG(i + j, 3) = fgstilg(i, 3)
                EG(i + j, 4) = fgstilg(i, 4)
                EG(i + j, 5) = fgstilg(i, 5)
            Next i

            j = 119
            fggebühr.Select(0, 0, 0, 0)
            For i = 1 To 49
                EG(i + j, 1) = fggebühr(i, 1)
                EG(i + j, 2) = fggebühr(i, 2)
                EG(i + j, 3) = fggebühr(i, 3)
                EG(i + j, 4) = fggebühr(i, 4)
                EG(i + j, 5) = fggebühr(i, 5)
            Next i

            j = 168
            fgrate.Select(0, 0, 0, 0)
            For i = 1 To 49
                EG(i + j, 1) = fgrate(i, 1)
                EG(i + j, 2) = fgrate(i, 2)
                EG(i + j, 3) = fgrate(i, 3)
                EG(i + j, 4) = fgrate(i, 4)
            Next i

            fgAusz.Select(0, 0, 0, 0)
            j = 217
            For i = 1 To 49
                EG(i + j, 1) = fgAusz(i, 1)
                EG(i + j, 2) = fgAusz(i, 2)
            Next i


            ' The check1 flag is stored in column 1 of row 267, while CheckBox1 is stored in
            ' column 2 of row 270.
            If check1.Checked Then
                EG(267, 1) = 1
            Else
                EG(267, 1) = ""
            End If

            EG(268, 1) = "Restschuld  "
            EG(269, 1) = ""
            EG(269, 2) = RSchuld.Value ' Textbox

            If CheckBox1.Checked Then
                EG(270, 2) = 1
            Else
                EG(270, 2) = ""
            End If

            EG(271, 2) = Bezeichnung.Text
            EG(272, 2) = Ablösetermin.Value
            EG(273, 2) = RZins.Value
            EG(274, 2) = BebGeb.Value
            EG(275, 2) = VerwKost.Value

            ' fgWZins rows 1 to 12 fill EG rows 276 to 287, and the value comes from grid column 2
            ' but is stored in EG column 1.
            j = 275
            fgWZins.Select(0, 0, 0, 0)
            For i = 1 To 12
                EG(i + j, 1) = fgWZins(i, 2)
            Next i

            EG(298, 2) = Combo8.SelectedIndex
            EG(299, 2) = Combo9.SelectedIndex
            EG(300, 2) = combo10.SelectedIndex
            EG(301, 2) = KProz.Value

            ' fgSteu rows 1 to 10 fill EG rows 302 to 311, leaving rows 312 to 319 unwritten
            ' before QE at row 320.
            j = 301
            For i = 1 To 10
                EG(i + j, 1) = fgSteu(i, 1)
                EG(i + j, 2) = fgSteu(i, 2)
            Next

            EG(320, 2) = QE.Text

            ' Cleared only after every value has been copied, so an exception partway through
            ' leaves datenänderung unchanged.
            datenänderung = False
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripButtonNeu_Click(sender As Object, e As EventArgs) Handles ToolStripButtonNeu.Click

        neueDatei()
    End Sub


    ''' <summary>
    ''' Combo6 index 0 or 2 selects fg, 1 selects fgD and 3 selects fgV. Any other index leaves pd
    ''' as Nothing, so the page settings step raises and the catch shows the message.
    ''' </summary>
    Private Sub VorschauTilgungsplan()
        Try
            Druckformatierung()
            Dim pd As Printing.PrintDocument

            If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then
                pd = fg.PrintParameters.PrintDocument
            ElseIf Combo6.SelectedIndex = 1 Then
                pd = fgD.PrintParameters.PrintDocument
            ElseIf Combo6.SelectedIndex = 3 Then
                pd = fgV.PrintParameters.PrintDocument
            End If

            With pd.DefaultPageSettings
                .Margins.Left = 50
                .Margins.Bottom = 180
                .Landscape = True
            End With


            ' A preview is opened only when Tableauart is 0. Otherwise the page settings are
            ' changed but no dialog appears.
            If Tableauart = 0 Then

                If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then


                    With fg.PrintParameters.PrintPreviewDialog

                        .Text = docname

                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized

                        fg.Select(0, 0, 0, 0)
                        fg.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        fg.PrintGrid(docname, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    End With

                ElseIf Combo6.SelectedIndex = 1 Then
                    With fgD.PrintParameters.PrintPreviewDialog
                        .Text = docname


                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized
                        fgD.Select(0, 0, 0, 0)
                        fgD.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        fgD.PrintGrid(docname, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    End With

                ElseIf Combo6.SelectedIndex = 3 Then

                    With fgV.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized
                        fgV.Select(0, 0, 0, 0)
                        fgV.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        fgV.PrintGrid(docname, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    End With

                End If
            End If

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

#End Region
#Region "Hauptrechnungen"
    Sub rechnen()

        Try
            ' With CheckBox1 checked, the loan is grossed up so that the amount after the disagio
            ' equals Darlehensbetrag. For example, 100000 with a 5 percent disagio gives 100000 /
            ' 0.95 ≈ 105263.16 after runden.
            If CheckBox1.Checked = True Then
                Anfangsschuld = (Darlehensbetrag.Value * 1) / (1 - (Disagio.Value / 100))
                runden(Anfangsschuld, 2)
            Else
                Anfangsschuld = Darlehensbetrag.Value
            End If

            ' In RadioButton6 mode, Betragermitteln supplies the starting Betrag, and Abb and
            ' iterationsende are set to 0 and False for the trial passes; in the other modes they
            ' are set to 1 and True and a single rechnenHaupt pass is made.
            If RadioButton6.Checked = True Then

                Betragermitteln()
                Abb = 0 'Abbruchkrit für Iteration
                iterationsende = False

            Else
                Abb = 1
                iterationsende = True
            End If

            rechnenHaupt()


            If RadioButton6.Checked = True Then

                ' The deviation is the value in the last row, column 19 of fg minus the target
                ' RSchuld. The first two trial points are the starting Betrag and half of it.
                Ko1 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                B1 = Betrag
                Betrag = 0.5 * Betrag
                rechnenHaupt()
                Ko2 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                B2 = Betrag

                Do

                    ' This is a secant step: Betrag becomes where the line through (B1, Ko1) and
                    ' (B2, Ko2) crosses zero. For example, B1=1000, Ko1=500, B2=500 and Ko2=-200
                    ' give 1000 - 500*(-500)/(-700) ≈ 642.86.
                    Betrag = B1 - Ko1 * (B2 - B1) / (Ko2 - Ko1)

                    runden(Betrag, 2)
                    rechnenHaupt()
                    ' The oldest point is dropped and the new Betrag with its fresh deviation
                    ' becomes the second point. The loop ends once two consecutive amounts differ
                    ' by at most 0.01.
                    B1 = B2
                    Ko1 = Ko2
                    B2 = Betrag
                    Ko2 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                Loop Until Math.Abs(B2 - B1) <= 0.01

                ' A final pass with iterationsende True recomputes fg using the converged Betrag.
                iterationsende = True
                rechnenHaupt()

            End If


        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

#End Region


End Class
