' Menu and toolbar handlers that send the form's grids to PDF, Excel and the printer. The PDF
' handlers store a table kind in pdf_Tabelle, prepare headings with pdf_Überschrift and
' Druckformatierung_pdf, then mark rows of the chosen grid and pass it with Kopfzeile and Fußzeile
' to FlexPdfCreator. The print handlers set Druckart and then call Druckformatierung and drucken
' in that order. The result Excel export and the result prints first give rows of fgErgebnisKurz a
' height with Ergebnis_Voreinstellung and hide them again afterwards with
' Ergebnis_Nacheinstellung. Failures while exporting to PDF turn the status label TTs reddish and
' show fehlertext; other failures go to a message box.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Imports C1.Framework
Imports C1.Win.C1Input

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Tabelle als PDF exportieren"

    ''' <summary>
    ''' Exports the schedule as PDF, but only while Tableauart is 0; for any other value the heading
    ''' setup still runs, nothing is exported and no message appears. pdf_Tabelle is 1 here and 2 in
    ''' the result export.
    ''' </summary>
    Private Sub TabelleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabelleToolStripMenuItem.Click

        Try
            ' Clears the reddish error color a previous failed export may have left on the status
            ' label.
            TTs.BackColor = Color.Empty
            pdf_Tabelle = 1
            pdf_Überschrift()
            Druckformatierung_pdf()
            Try
                If Tableauart = 0 Then
                    ' Combo6 picks the grid: 0 or 2 fg, 3 fgV, 5 fgRAP, 6 fgEfftableau, 7
                    ' fgBarwerttableau, 8 fgS, 9 fgSt, and any other index, such as 1 or 4, falls
                    ' through to fgD.
                    If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then
                        ' Moves the selection to the top-left cell before the grid is handed to
                        ' the exporter.
                        fg.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fg.Cols.Count
                        For i = fg.Rows.Fixed To fg.Rows.Count - 1
                            ' Each row whose index is a multiple of k gets "*" and all others get
                            ' Nothing; with k = 40 and one fixed row, rows 40, 80, 120 and so on
                            ' are marked.
                            fg.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fg.Cols.Fixed To fg.Cols.Count - 1
                            ' m equals the column count and j stays below it, so j Mod m equals j
                            ' and only a column with index 0 could get "*"; with at least one
                            ' fixed column none is marked.
                            fg.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        ' Most grids use True here and Save(1); fgEfftableau, fgBarwerttableau and
                        ' the result grid use False and Save(0).
                        Dim PdfExport As New FlexPdfCreator(fg, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 3 Then
                        fgV.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgV.Cols.Count
                        For i = fgV.Rows.Fixed To fgV.Rows.Count - 1
                            fgV.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgV.Cols.Fixed To fgV.Cols.Count - 1
                            fgV.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgV, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 5 Then
                        fgRAP.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgRAP.Cols.Count
                        For i = fgRAP.Rows.Fixed To fgRAP.Rows.Count - 1
                            fgRAP.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgRAP.Cols.Fixed To fgRAP.Cols.Count - 1
                            fgRAP.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgRAP, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 6 Then
                        fgEfftableau.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgEfftableau.Cols.Count
                        For i = fgEfftableau.Rows.Fixed To fgEfftableau.Rows.Count - 1
                            fgEfftableau.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgEfftableau.Cols.Fixed To fgEfftableau.Cols.Count - 1
                            fgEfftableau.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        ' Unlike the other schedule grids, this one is created with False and
                        ' saved with Save(0), the same as the result export.
                        Dim PdfExport As New FlexPdfCreator(fgEfftableau, Kopfzeile, Fußzeile, False)
                        'Ausdruck starten:
                        PdfExport.Save(0)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 7 Then
                        fgBarwerttableau.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgBarwerttableau.Cols.Count
                        For i = fgBarwerttableau.Rows.Fixed To fgBarwerttableau.Rows.Count - 1
                            fgBarwerttableau.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgBarwerttableau.Cols.Fixed To fgBarwerttableau.Cols.Count - 1
                            fgBarwerttableau.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgBarwerttableau, Kopfzeile, Fußzeile, False)
                        'Ausdruck starten:
                        PdfExport.Save(0)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 8 Then
                        fgS.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgS.Cols.Count
                        For i = fgS.Rows.Fixed To fgS.Rows.Count - 1
                            fgS.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgS.Cols.Fixed To fgS.Cols.Count - 1
                            fgS.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgS, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 9 Then
                        fgSt.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgSt.Cols.Count
                        For i = fgSt.Rows.Fixed To fgSt.Rows.Count - 1
                            fgSt.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgSt.Cols.Fixed To fgSt.Cols.Count - 1
                            fgSt.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgSt, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    Else
                        ' Fallback grid for every Combo6 index not listed above.
                        fgD.Select(0, 0, 0, 0)
                        'Cursor Icon ändern:
                        Me.Cursor = Cursors.WaitCursor
                        Dim i As Int32
                        Dim j As Int32
                        Dim k As Int32 = 40
                        Dim m As Int32 = fgD.Cols.Count
                        For i = fgD.Rows.Fixed To fgD.Rows.Count - 1
                            fgD.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                        Next
                        For j = fgD.Cols.Fixed To fgD.Cols.Count - 1
                            fgD.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                        Next
                        Dim PdfExport As New FlexPdfCreator(fgD, Kopfzeile, Fußzeile, True)
                        'Ausdruck starten:
                        PdfExport.Save(1)
                        'Cursor-Icon reaktivieren:
                        Me.Cursor = Cursors.Default
                    End If
                End If
            Catch
                ' Any failure while selecting, marking or saving lands here; the cursor is reset
                ' here because the reset after Save is skipped when Save throws.
                Me.Cursor = Cursors.Default
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = fehlertext
            End Try
        Catch ex As Exception
            ' Catches failures outside the inner block, such as in pdf_Überschrift or
            ' Druckformatierung_pdf, which run before any grid is touched.
            MsgBox($"Fehler: {ex.Message}")
        End Try

    End Sub

    ''' <summary>
    ''' Exports the result grid fgErgebnisKurz as PDF with the same 40-row marking; it does not call
    ''' Ergebnis_Voreinstellung, so rows keep their current heights.
    ''' </summary>
    Private Sub ErgebnisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErgebnisToolStripMenuItem.Click

        Try
            TTs.BackColor = Color.Empty
            pdf_Tabelle = 2
            pdf_Überschrift()
            Druckformatierung_pdf()
            Try
                fgErgebnisKurz.Select(0, 0, 0, 0)
                'Cursor Icon ändern:
                Me.Cursor = Cursors.WaitCursor
                Dim i As Int32
                Dim j As Int32
                Dim k As Int32 = 40
                Dim m As Int32 = fgErgebnisKurz.Cols.Count
                For i = fgErgebnisKurz.Rows.Fixed To fgErgebnisKurz.Rows.Count - 1
                    fgErgebnisKurz.Rows(i).UserData = IIf(CBool(i Mod k), Nothing, "*")
                Next
                For j = fgErgebnisKurz.Cols.Fixed To fgErgebnisKurz.Cols.Count - 1
                    fgErgebnisKurz.Cols(j).UserData = IIf(CBool(j Mod m), Nothing, "*")
                Next
                Dim PdfExport As New FlexPdfCreator(fgErgebnisKurz, Kopfzeile, Fußzeile, False)
                'Ausdruck starten:
                PdfExport.Save(0)
                'Cursor-Icon reaktivieren:
                Me.Cursor = Cursors.Default
            Catch
                Me.Cursor = Cursors.Default
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = fehlertext
            End Try
        Catch ex As Exception
            MsgBox($"Fehler: {ex.Message}")
        End Try

    End Sub

#End Region

#Region "Excel Export"

    ''' <summary>
    ''' The toolbar button and the schedule menu item both go through Exceltabelle_erstellen. Only
    ''' the result export builds its own header and footer.
    ''' </summary>
    Private Sub ToolStripExcel_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripExcel.ButtonClick


        Exceltabelle_erstellen()


    End Sub

    Private Sub TabelleToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TabelleToolStripMenuItem1.Click

        Exceltabelle_erstellen()

    End Sub

    ''' <summary>
    ''' Exports the result grid to Excel; Kopfzeile and Fußzeile are filled first, then the grid is
    ''' written to Excel_Speicherort.
    ''' </summary>
    Private Sub ErgebnisToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ErgebnisToolStripMenuItem1.Click


        Try
            ' Rows are given a height before export; Ergebnis_Nacheinstellung runs on both the
            ' success and the error path, so the grid is hidden again even if the export fails.
            Ergebnis_Voreinstellung()

            Dim Datei As String
            Datei = Dateiname
            'Zuerst die Variables Kopf- und Fußzeile füllen:
            'Fuß:
            Fußzeile = ""
            ' Each setting cell in column 1 of fgVW switches a footer part on when it is not
            ' empty: row 14 adds the file name, row 15 the value of row 2, row 13 " - " plus row
            ' 11, and row 16 its own text.
            If Convert.ToString(fgVW(14, 1)) <> "" Then
                ' If row 14 is empty, the footer does not start with the left-section code.
                Fußzeile = "&L" & Datei
            End If

            If Convert.ToString(fgVW(15, 1)) <> "" Then
                Fußzeile = Fußzeile + Chr(13) + fgVW(2, 1)
            End If

            If Convert.ToString(fgVW(13, 1)) <> "" Then
                Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            End If


            If Convert.ToString(fgVW(16, 1)) <> "" Then
                Fußzeile = Fußzeile + Chr(13) + fgVW(16, 1)
            End If

            ' These are Excel header and footer codes: &D prints the date, &R starts the right
            ' section, and &P/&N print page number and page count, for example "Seite: 2/5".
            Fußzeile = Fußzeile & Chr(13) & "&D&RSeite: &P/&N"

            'Kopfzeile:
            Extra_Headline = ""
            Kopfzeile = ""

            ' Only when the setting in row 23 is "1" is the heading dialog shown, modally; a text
            ' of blanks only sets Extra_Headline but does not change Kopfzeile.
            If fgVW(23, 1) = "1" Then
                ÜbSchrift.ShowDialog()
                If ÜbSchrift.Plus_Headline.Text <> "" Then Extra_Headline = ÜbSchrift.Plus_Headline.Text

                If Trim(Extra_Headline) <> "" Then
                    Kopfzeile = "&L" & Extra_Headline
                End If
            End If
            ' Without an extra headline, Kopfzeile becomes "&L", a carriage return, then
            ' combo1.Text and Bezeichnung.Text separated by a blank.
            Kopfzeile = "&L" & Kopfzeile & Chr(13) & combo1.Text & " " & Bezeichnung.Text

            ' Runs only after Kopfzeile and Fußzeile have been set, since both are form fields
            ' filled just above.
            ExcelExport1.Excel_Export(fgErgebnisKurz, Excel_Speicherort, False)

            Ergebnis_Nacheinstellung()

        Catch ex As Exception
            Ergebnis_Nacheinstellung()
            MsgBox($"Fehler: {ex.Message}")
        End Try

    End Sub

#End Region

#Region "Dateiname und Druck"


    Private Sub ToolStripDrucken_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripDrucken.ButtonClick
        ' Druckart must be set before Druckformatierung and drucken. 1 is the schedule preview, 2
        ' the schedule direct print, 3 the result preview and 4 the result direct print. The
        ' toolbar button ToolStripDrucken uses the preview.
        Druckart = 1
        Druckformatierung()
        drucken()
    End Sub

    ''' <summary>
    ''' Same steps as the toolbar print button: preview of the schedule.
    ''' </summary>
    Private Sub TabelleVorschauToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabelleVorschauToolStripMenuItem.Click
        Druckart = 1
        Druckformatierung()
        drucken()
    End Sub

    ''' <summary>
    ''' Direct print of the schedule; Druckart 2 must be set before Druckformatierung runs.
    ''' </summary>
    Private Sub TabelleDirektdruckToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabelleDirektdruckToolStripMenuItem.Click
        Druckart = 2
        Druckformatierung()
        drucken()
    End Sub

    ''' <summary>
    ''' Gives rows of fgErgebnisKurz a height of 20 so that they appear in print or export;
    ''' Ergebnis_Nacheinstellung sets them back to 0.
    ''' </summary>
    Private Sub Ergebnis_Voreinstellung()


        ' And evaluates both sides; an index of -1, when nothing is selected in Combo9, also
        ' counts as below 2.
        If BerechnenAktion = 2 And Combo9.SelectedIndex < 2 Then
            ' In this case every row from 1 to the end is shown, including the rows from 25
            ' onwards.
            For i = 1 To fgErgebnisKurz.Rows.Count - 1
                fgErgebnisKurz.Rows(i).Height = 20
            Next i
        Else
            ' Needs at least 11 rows. Rows 11 to 18 are left out and keep their current height,
            ' usually 0 after Ergebnis_Nacheinstellung, while rows 19 onwards are shown.
            For i = 1 To 10
                fgErgebnisKurz.Rows(i).Height = 20
            Next i
            For i = 19 To fgErgebnisKurz.Rows.Count - 1
                fgErgebnisKurz.Rows(i).Height = 20
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Needs at least 25 rows, because both branches index up to row 24 directly. In the first case
    ''' rows 1 to 17 stay at height 20; otherwise only rows 1 to 10 do.
    ''' </summary>
    Private Sub Ergebnis_Nacheinstellung()
        If BerechnenAktion = 2 And Combo9.SelectedIndex < 2 Then
            ' As in ergebniskurz, rows 18 to 24 are hidden again in the first case, otherwise 11 to 24.
            For i = 18 To 24
                fgErgebnisKurz.Rows(i).Height = 0
            Next i
        Else
            For i = 11 To 24
                fgErgebnisKurz.Rows(i).Height = 0
            Next i
        End If
        'Die Abrechungsdatumszeilen in ganz Ergebnis-Tabelle unsichtbar machen:
        For i = 25 To fgErgebnisKurz.Rows.Count - 1
            fgErgebnisKurz.Rows(i).Height = 0
        Next
    End Sub

    ''' <summary>
    ''' Result preview. Rows are shown before Druckformatierung and drucken and hidden again only
    ''' after drucken returns; an exception in between skips the reset.
    ''' </summary>
    Private Sub ErgebnisVorschauToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErgebnisVorschauToolStripMenuItem.Click
        Druckart = 3
        Ergebnis_Voreinstellung()

        Druckformatierung()

        drucken()

        Ergebnis_Nacheinstellung()
    End Sub

    ''' <summary>
    ''' Result direct print, in the same order as the preview with Druckart 4.
    ''' </summary>
    Private Sub ERgebnisDirektdruckToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ERgebnisDirektdruckToolStripMenuItem.Click
        Druckart = 4

        Ergebnis_Voreinstellung()

        Druckformatierung()

        drucken()

        Ergebnis_Nacheinstellung()
    End Sub

#End Region


End Class
