' Exports, turns into PDF, or prints one of the form's grids, picked by Tableauart and by Combo6
' (four cases) or Combo7 (two cases): fgS, fg, fgD or fggestilgplan. Exceltabelle_erstellen writes
' header and footer text in Excel codes and passes the grid to Excel_Export. Export_Click sets
' UserData marks on the grid's rows and columns and saves it through FlexPdfCreator. drucken calls
' Druckformatierung first, then sets page and preview settings and calls PrintGrid. The methods
' share Kopfzeile, Fußzeile, FußzeileB and the switch cells in column 1 of fgVW. Fußzeile is left
' in Excel format after an export, which is why drucken rebuilds it before printing.
Imports C1.C1Excel
Imports System.Runtime.Serialization.Formatters.Binary
Imports C1.Win.C1FlexGrid
Imports System.Security.Cryptography
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds Excel header and footer strings, then exports the grid that matches the current
    ''' Tableauart and combo selection to Excel_Speicherort.
    ''' </summary>
    Private Sub Exceltabelle_erstellen()
        ' The print headers take Kopfzeile again once the Excel codes are written.
        Dim Druckkopf As String = Kopfzeile
        Try
            ' Fußzeile uses Excel header/footer codes: &L starts the left section, &R the right
            ' section, &D is the date, &P the page number and &N the page count.
            Fußzeile = ""
            ' Column 1 of fgVW holds switches. A non-empty cell 14 adds Dateiname, 15 adds a line
            ' with cell 2, 13 appends cell 11, and 16 adds a line with cell 16's own text.
            If Convert.ToString(fgVW(14, 1)) <> "" Then
                Fußzeile = "&L" & Dateiname
            End If
            ' vbCr starts a new line inside the current footer section.
            If Convert.ToString(fgVW(15, 1)) <> "" Then
                Fußzeile = Fußzeile + vbCr + fgVW(2, 1)
            End If
            ' " - " and cell 11 go on the end of whatever line is last, even when cell 15 was
            ' empty.
            If Convert.ToString(fgVW(13, 1)) <> "" Then
                Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            End If
            If Convert.ToString(fgVW(16, 1)) <> "" Then
                Fußzeile = Fußzeile + vbCr + fgVW(16, 1)
            End If
            ' Example: only cells 14 and 15 set gives "&L" + Dateiname + vbCr + cell 2 + vbCr +
            ' "&D&RSeite: &P/&N". Without cell 14 the footer has no leading &L.
            Fußzeile &= vbCr & "&D" & "&R" & "Seite: &P/&N"
            ' Emptied so the "&L" & Kopfzeile joins below add nothing. The earlier header stays in
            ' Druckkopf.
            Kopfzeile = ""
            ' Tableauart 0 selects by Combo6: 0 fgS, 1 and 3 fg, 2 fgD. Any other value selects by
            ' Combo7: 0 fggestilgplan, 1 fgD. Other indexes export nothing.
            If Tableauart = 0 Then
                If Combo6.SelectedIndex = 0 Then

                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text
                    ' The date column is typed as DateTime before export: column 1 on fgS, column
                    ' 2 on fg and fggestilgplan. fgD keeps its column types.
                    fgS.Cols(1).DataType = GetType(DateTime)
                    Excel_Export(fgS, Excel_Speicherort, True)

                ElseIf Combo6.SelectedIndex = 1 Then

                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                    fg.Cols(2).DataType = GetType(DateTime)
                    Excel_Export(fg, Excel_Speicherort, True)
                ElseIf Combo6.SelectedIndex = 2 Then
                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                    Excel_Export(fgD, Excel_Speicherort, True)
                ElseIf Combo6.SelectedIndex = 3 Then
                    ' Shares grid fg with index 1 and differs only in the header suffix.
                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " : Disagioabgrenzung"
                    fg.Cols(2).DataType = GetType(DateTime)
                    Excel_Export(fg, Excel_Speicherort, True)
                End If
            Else 'tilgungsplan
                If Combo7.SelectedIndex = 0 Then
                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text
                    fggestilgplan.Cols(2).DataType = GetType(DateTime)
                    Excel_Export(fggestilgplan, Excel_Speicherort, True)
                ElseIf Combo7.SelectedIndex = 1 Then
                    Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                    Excel_Export(fgD, Excel_Speicherort, True)
                End If
            End If
        Catch ex As Exception
            ' After an error Kopfzeile is still restored in Finally, but Fußzeile keeps whatever
            ' part was built.
            MsgBox("Fehler: " & ex.Message)
        Finally
            Kopfzeile = Druckkopf
        End Try
    End Sub

    ''' <summary>
    ''' Saves the selected grid as PDF, using the same grid choice as Exceltabelle_erstellen. Errors
    ''' are reported in TTs rather than thrown.
    ''' </summary>
    Private Sub Export_Click(sender As Object, e As EventArgs) Handles Export.Click
        Try
            ' Clears the colour a failed earlier run left on TTs.
            TTs.BackColor = Nothing

            Try
                If Tableauart = 0 Then
                    If Combo6.SelectedIndex = 0 Then

                        ' Collapses the selection to cell 0,0 so no highlighted range stays on the
                        ' grid.
                        fgS.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40

                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fgS.Cols.Count

                        ' Every scrollable row whose index is a multiple of inc gets "*", and all
                        ' others are cleared. Example: Rows.Fixed 1 and Rows.Count 100 mark rows
                        ' 40 and 80.
                        For Zaehler = fgS.Rows.Fixed To fgS.Rows.Count - 1
                            fgS.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        ' Zaehler never reaches ZaehlerC, so the Mod is zero only for column 0.
                        ' That column is marked only when the grid has no fixed columns, and every
                        ' other column's UserData is cleared.
                        For Zaehler = fgS.Cols.Fixed To fgS.Cols.Count - 1
                            fgS.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler

                        ' The creator is built only after the row and column marks are set.
                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fgS)


                        pdf.Save(1)
                        ' On success the cursor is reset here. On failure the inner Catch resets
                        ' it.
                        Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 1 Then
                        fg.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40
                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fg.Cols.Count

                        For Zaehler = fg.Rows.Fixed To fg.Rows.Count - 1
                            fg.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        For Zaehler = fg.Cols.Fixed To fg.Cols.Count - 1
                            fg.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler
                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fg)
                        pdf.Save(1)
                        Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 2 Then
                        fgD.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40

                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fgD.Cols.Count

                        For Zaehler = fgD.Rows.Fixed To fgD.Rows.Count - 1
                            fgD.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        For Zaehler = fgD.Cols.Fixed To fgD.Cols.Count - 1
                            fgD.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler
                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fgD)
                        pdf.Save(1)
                        Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 3 Then
                        fg.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40
                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fg.Cols.Count

                        For Zaehler = fg.Rows.Fixed To fg.Rows.Count - 1
                            fg.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        For Zaehler = fg.Cols.Fixed To fg.Cols.Count - 1
                            fg.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler

                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fg)
                        pdf.Save(1)
                        Cursor = Cursors.Default
                    End If

                Else 'if tableauart=1
                    ' Any Combo7 index other than 0, including no selection, uses fgD.
                    If Combo7.SelectedIndex = 0 Then
                        fggestilgplan.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40

                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fggestilgplan.Cols.Count


                        For Zaehler = fggestilgplan.Rows.Fixed To fggestilgplan.Rows.Count - 1
                            fggestilgplan.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        For Zaehler = fggestilgplan.Cols.Fixed To fggestilgplan.Cols.Count - 1
                            fggestilgplan.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler

                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fggestilgplan)
                        pdf.Save(1)
                        Cursor = Cursors.Default
                    Else
                        fgD.Select(0, 0, 0, 0)
                        Cursor = Cursors.WaitCursor
                        Dim inc As Integer = 40

                        Dim Zaehler, ZaehlerC As Integer
                        ZaehlerC = fgD.Cols.Count

                        For Zaehler = fgD.Rows.Fixed To fgD.Rows.Count - 1
                            fgD.Rows(Zaehler).UserData = IIf(Zaehler Mod inc = 0, "*", Nothing)
                        Next Zaehler
                        For Zaehler = fgD.Cols.Fixed To fgD.Cols.Count - 1
                            fgD.Cols(Zaehler).UserData = IIf(Zaehler Mod ZaehlerC = 0, "*", Nothing)
                        Next Zaehler

                        Dim pdf As FlexPdfCreator
                        pdf = New FlexPdfCreator(fgD)
                        pdf.Save(1)
                        Cursor = Cursors.Default

                    End If

                End If

            Catch
                ' Colours TTs and shows fehlertext for any failure while marking or saving, and
                ' restores the cursor left as WaitCursor.
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = fehlertext
                Cursor = Cursors.Default
            End Try

        Catch
            ' Only the text is set here, without the warning colour.
            TTs.Text = fehlertext
        End Try
    End Sub
    ''' <summary>
    ''' Shows the print preview or page setup dialog for the grid chosen by the same Tableauart and
    ''' combo rules as the export methods.
    ''' </summary>
    Private Sub drucken()
        Try

            ' Rebuilds Fußzeile in the PrintGrid format. A footer left by Exceltabelle_erstellen is in Excel code
            ' format, so this must run before PrintGrid.
            Druckformatierung() 'Aktualisierung für das Drucken 2014 03 03
            ' Stays Nothing when Combo6 has an index outside 0 to 3. The With below then throws,
            ' and the Catch reports fehlertext.
            Dim pbei As System.Drawing.Printing.PrintDocument
            If Tableauart = 0 Then
                If Combo6.SelectedIndex = 0 Then
                    pbei = fgS.PrintParameters.PrintDocument
                ElseIf Combo6.SelectedIndex = 1 Then
                    pbei = fg.PrintParameters.PrintDocument
                ElseIf Combo6.SelectedIndex = 2 Then
                    pbei = fgD.PrintParameters.PrintDocument
                ElseIf Combo6.SelectedIndex = 3 Then
                    pbei = fg.PrintParameters.PrintDocument
                End If

            Else
                If Combo7.SelectedIndex = 0 Then
                    pbei = fggestilgplan.PrintParameters.PrintDocument
                Else
                    pbei = fgD.PrintParameters.PrintDocument
                End If
            End If

            ' PrintDocument margins are in hundredths of an inch: 0.5 inch left and 1.8 inch
            ' bottom, in landscape.
            With pbei.DefaultPageSettings
                .Margins.Left = 50
                .Margins.Bottom = 180
                .Landscape = True
            End With

            ' The second selection repeats the first, because dialog, font and PrintGrid call are
            ' set on the grid itself.
            If Tableauart = 0 Then
                If Combo6.SelectedIndex = 0 Then
                    With fgS.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        ' A manual start position together with Maximized opens the preview dialog
                        ' full screen.
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized


                        fgS.Select(0, 0, 0, 0)
                        fgS.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        ' DruckenAktion 1 opens the preview and 2 opens page setup. Any other
                        ' value prints nothing, although the page settings above are already
                        ' changed.
                        If DruckenAktion = 1 Then
                            ' Kopfzeile is the value Exceltabelle_erstellen restored, and Fußzeile
                            ' is the one Druckformatierung built just before.
                            fgS.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fgS.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                ElseIf Combo6.SelectedIndex = 1 Then
                    With fg.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized

                        fg.Select(0, 0, 0, 0)
                        fg.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        If DruckenAktion = 1 Then
                            fg.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fg.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                ElseIf Combo6.SelectedIndex = 2 Then
                    With fgD.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized

                        fgD.Select(0, 0, 0, 0)
                        fgD.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        If DruckenAktion = 1 Then
                            fgD.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fgD.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                ElseIf Combo6.SelectedIndex = 3 Then
                    With fg.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized

                        fg.Select(0, 0, 0, 0)
                        fg.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        If DruckenAktion = 1 Then
                            fg.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fg.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                End If
            Else
                If Combo7.SelectedIndex = 0 Then
                    With fggestilgplan.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized


                        fggestilgplan.Select(0, 0, 0, 0)
                        fggestilgplan.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        If DruckenAktion = 1 Then
                            fggestilgplan.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fggestilgplan.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                Else
                    With fgD.PrintParameters.PrintPreviewDialog
                        .Text = docname
                        .StartPosition = FormStartPosition.Manual
                        .WindowState = FormWindowState.Maximized


                        fgD.Select(0, 0, 0, 0)
                        fgD.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                        If DruckenAktion = 1 Then
                            fgD.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                        ElseIf DruckenAktion = 2 Then
                            fgD.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile)
                        End If
                    End With
                End If

            End If
        Catch
            ' Errors in Druckformatierung are caught there, so this Catch covers grid selection,
            ' page settings and PrintGrid.
            TTs.Text = fehlertext

        End Try
    End Sub

    ''' <summary>
    ''' Builds Fußzeile for PrintGrid from the same fgVW switches as Exceltabelle_erstellen, and keeps a copy without
    ''' date and page in FußzeileB.
    ''' </summary>
    Private Sub Druckformatierung()
        Try

            ' Rebuilt from empty each time, so footer text from an earlier export or print never
            ' piles up.
            Fußzeile = ""
            If CStr(fgVW(14, 1)) <> "" Then
                ' Unlike Exceltabelle_erstellen, lines are joined with vbLf and carry no section code. When cell 14
                ' is set, the footer therefore starts with an empty line.
                Fußzeile = Fußzeile & vbLf & Dateiname
            End If
            If CStr(fgVW(15, 1)) <> "" Then
                ' vbLf starts a new footer line in the PrintGrid format, where
                ' Exceltabelle_erstellen uses vbCr.
                Fußzeile = Fußzeile + vbLf + fgVW(2, 1)
            End If
            If CStr(fgVW(13, 1)) <> "" Then
                ' As in the export, " - " and cell 11 go on the end of the last line.
                Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            End If
            If CStr(fgVW(16, 1)) <> "" Then
                Fußzeile = Fußzeile + vbLf + fgVW(16, 1)
            End If
            FußzeileB = Fußzeile
            ' Format "d" gives the short date of the current culture. The two tabs move the page
            ' text into a further footer section, and PrintGrid fills {0} with the page number and
            ' {1} with the page count. Example: footer "x" becomes "x", vbLf, the date, two tabs,
            ' "Seite {0} / {1}".
            Fußzeile &= vbLf & Format(Date.Now, "d") & vbTab & vbTab & "Seite {0} / {1}"

        Catch
            ' A failed fgVW read leaves Fußzeile only partly built, and drucken still prints with
            ' it.
            TTs.Text = fehlertext
        End Try
    End Sub

End Class
