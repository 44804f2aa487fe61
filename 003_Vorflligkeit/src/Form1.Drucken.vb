' Builds the page header and footer text for printed tables and sends one of several FlexGrid
' tables to a print preview or to a page-setup-then-print run. Combo6 picks which grid is printed,
' and Druckart picks between preview and page setup, and also whether the short result grid
' fgErgebnisKurz is printed in portrait instead. drucken calls Druckformatierung first to fill the
' shared Fußzeile and FußzeileB. It then builds Kopfzeile from an optional custom headline plus a
' line naming the current item. pdf_Überschrift builds the same Kopfzeile without printing, so
' both header builders must be kept in step when a table is added. The Combo6 handler keeps index
' 3 from being chosen unless the matching calculation mode is active.
Imports System.Object
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Tabzeigen(ByVal index As Integer)
        Try
            Select Case index
                Case 1          'Tab Parameter
            End Select
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

    Private Sub Combo6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo6.SelectedIndexChanged

        ' Index 3 is allowed only when BerechnenAktion = 2 and Combo9.SelectedIndex is at most 1.
        ' For example, BerechnenAktion = 2 with Combo9 at index 2 makes the condition true, so the
        ' choice is rejected. The non-short-circuit Or/And are harmless here because every operand
        ' is a plain property read.
        If (BerechnenAktion <> 2 Or (BerechnenAktion = 2 And Combo9.SelectedIndex > 1)) And Combo6.SelectedIndex = 3 Then
            MsgBox("Sie müssen zuvor den Button ´Berechnen´ anklicken und die Option ´Vorfälligkeitsentschädigung´ auswählen")
            ' Setting SelectedIndex here raises this handler again with index 0. That nested call
            ' skips the check and may already run ergebnisanzeige, before this call also reaches
            ' it.
            Combo6.SelectedIndex = 0
        End If
        ' The result display is refreshed only while GroupBox2 is shown, so a hidden result panel
        ' is not rebuilt on every selection change.
        If GroupBox2.Visible Then ergebnisanzeige()
    End Sub

    ''' <summary>
    ''' Fills Kopfzeile the same way drucken does, but without printing anything. The text after the
    ''' headline depends on pdf_Tabelle and Combo6, and its per-index suffixes must match the
    ''' branches in drucken.
    ''' </summary>
    Private Sub pdf_Überschrift()
        Me.Cursor = Cursors.WaitCursor ' Spinner
        ' Both fields are shared with drucken, so they are reset on each run to keep an earlier
        ' headline from leaking in.
        Kopfzeile = ""
        Extra_Headline = ""
        ' The settings grid cell is compared with the string "1". When it matches, the modal
        ' headline dialog blocks until the user closes it.
        If fgVW(23, 1) = "1" Then                ' Überschrift anpassen 
            ÜbSchrift.ShowDialog()               ' Eingabe individueller Überschrift
            If ÜbSchrift.Plus_Headline.Text <> "" Then
                Extra_Headline = ÜbSchrift.Plus_Headline.Text
            End If

            ' Whitespace-only input is still copied into Extra_Headline but is not used. Kopfzeile
            ' then stays empty and starts with vbLf, so the printed header's first line is blank.
            If Trim(Extra_Headline) <> "" Then
                Kopfzeile = Extra_Headline
            End If
        End If
        Try
            ' Only pdf_Tabelle = 1 adds a per-table suffix. Any other value gets just the combo1
            ' and Bezeichnung line.
            If pdf_Tabelle = 1 Then
                If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                ElseIf Combo6.SelectedIndex = 3 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                ElseIf Combo6.SelectedIndex = 4 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                ElseIf Combo6.SelectedIndex = 5 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Disagioabgrenzung"
                ElseIf Combo6.SelectedIndex = 6 Then
                    ' effzi and effmethode are joined as they stand, with no formatting, so their
                    ' text form decides what appears.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Effektivzinssatz : " & effzi & " % / " & effmethode
                ElseIf Combo6.SelectedIndex = 7 Then
                    ' The comma in "###,#0.00" adds digit grouping with the current culture's
                    ' separators. For example, 12345.6 becomes 12.345,60 under German settings,
                    ' and BWzi is shown with five decimals.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Barwert : " & Format(Barwert, "###,#0.00") & " € / " & Format(BWzi, "###,#0.00000") & "% /" & BerechnenButton.Combo5.Text
                ElseIf Combo6.SelectedIndex = 8 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                ElseIf Combo6.SelectedIndex = 9 Then
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Steuerersparnis : " & Format(Steuerersparnis, "###,#0.00 €")
                Else
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                End If
            Else
                Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
            End If
            ' On success the status field's error colour is cleared. The Catch below colours it
            ' and shows fehlertext instead.
            TTs.BackColor = Color.Empty
        Catch
            Me.Cursor = Cursors.Default ' Spinner
            TTs.BackColor = Color.FromArgb(255, 160, 122)
            TTs.Text = fehlertext
        End Try
        ' Runs on both the success and the error path, so the wait cursor is never left showing.
        Me.Cursor = Cursors.Default ' Spinner
    End Sub

    ''' <summary>
    ''' Prints the grid chosen by Combo6 when Druckart is below 3, and fgErgebnisKurz in portrait
    ''' otherwise. Each branch sets up the grid's preview form and page settings, then passes
    ''' Kopfzeile and Fußzeile to PrintGrid.
    ''' </summary>
    Private Sub drucken()
        Me.Cursor = Cursors.WaitCursor ' Spinner
        ' Must run before PrintGrid so that Fußzeile holds the current settings, the date and the
        ' page placeholders.
        Druckformatierung()
        Kopfzeile = ""
        Extra_Headline = ""
        If fgVW(23, 1) = "1" Then                ' Überschrift anpassen 
            ÜbSchrift.ShowDialog()               ' Eingabe individueller Überschrift
            If ÜbSchrift.Plus_Headline.Text <> "" Then
                Extra_Headline = ÜbSchrift.Plus_Headline.Text
            End If

            If Trim(Extra_Headline) <> "" Then
                Kopfzeile = Extra_Headline
            End If
        End If

        Try
            Dim Doc As System.Drawing.Printing.PrintDocument
            ' Druckart 1 and 2 print the table chosen by Combo6, while 3 and above print the short
            ' result grid. The preview flag is tied to a different Druckart value in each half.
            If Druckart < 3 Then
                ' Indexes 0 and 2 share fg. Index 1, no selection (-1) and anything above 9 fall
                ' through to fgD in the final Else.
                If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then
                    ' The page settings changed below belong to this grid's own PrintDocument, so
                    ' they stay in effect for later prints of the same grid.
                    Doc = fg.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ' The preview form is set up before PrintGrid opens it, so it appears
                    ' maximized and titled with docname.
                    ppvd = fg.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    ' Reduces the selection to the single top-left cell before printing.
                    fg.Select(0, 0, 0, 0)
                    fg.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        ' PrintDocument margins are in hundredths of an inch, so this gives 0.5
                        ' inch on the left. The bottom gets 1.8 inches, leaving room for the
                        ' footer of up to five lines that Druckformatierung builds.
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    ' Appended after any custom headline, so the item line is always the last
                    ' header line. When there is no headline, it follows an empty first line.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                    ' Only Druckart 1 passes ShowPreviewDialog, Druckart 2 ShowPageSetupDialog. The
                    ' preview dialog is set up above in both cases.
                    If Druckart = 1 Then
                        fg.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fg.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 3 Then
                    Doc = fgV.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgV.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgV.Select(0, 0, 0, 0)
                    fgV.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    ' Indexes 3 and 4 both add Combo9.Text, the same text that pdf_Überschrift
                    ' uses for them.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                    If Druckart = 1 Then
                        fgV.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgV.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 4 Then
                    Doc = fgDis.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgDis.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgDis.Select(0, 0, 0, 0)
                    fgDis.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                    If Druckart = 1 Then
                        fgDis.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgDis.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 5 Then
                    Doc = fgRAP.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgRAP.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgRAP.Select(0, 0, 0, 0)
                    fgRAP.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Disagioabgrenzung"
                    If Druckart = 1 Then
                        fgRAP.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgRAP.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 6 Then
                    Doc = fgEfftableau.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgEfftableau.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgEfftableau.Select(0, 0, 0, 0)
                    fgEfftableau.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Effektivzinssatz : " & effzi & " % / " & effmethode
                    If Druckart = 1 Then
                        fgEfftableau.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgEfftableau.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 7 Then
                    Doc = fgBarwerttableau.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgBarwerttableau.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgBarwerttableau.Select(0, 0, 0, 0)
                    fgBarwerttableau.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    ' Uses the same formats as pdf_Überschrift, so the printed and PDF headers
                    ' show Barwert and BWzi identically.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Barwert : " & Format(Barwert, "###,#0.00") & " € / " & Format(BWzi, "###,#0.00000") & "% /" & BerechnenButton.Combo5.Text
                    If Druckart = 1 Then
                        fgBarwerttableau.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgBarwerttableau.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 8 Then
                    Doc = fgS.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgS.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgS.Select(0, 0, 0, 0)
                    fgS.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                    If Druckart = 1 Then
                        fgS.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgS.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                ElseIf Combo6.SelectedIndex = 9 Then
                    Doc = fgSt.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgSt.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgSt.Select(0, 0, 0, 0)
                    fgSt.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    ' The € sign is a literal inside the format string, so it follows the number
                    ' with a space.
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text & " : Steuerersparnis : " & Format(Steuerersparnis, "###,#0.00 €")
                    If Druckart = 1 Then
                        fgSt.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgSt.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                Else
                    Doc = fgD.PrintParameters.PrintDocument
                    Dim ppvd As Form
                    ppvd = fgD.PrintParameters.PrintPreviewDialog
                    ppvd.Text = docname
                    ppvd.StartPosition = FormStartPosition.Manual
                    ppvd.WindowState = FormWindowState.Maximized
                    fgD.Select(0, 0, 0, 0)
                    fgD.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                    With Doc.DefaultPageSettings
                        .Margins.Left = 50
                        .Margins.Bottom = 180
                        .Landscape = True
                    End With
                    Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                    If Druckart = 1 Then
                        fgD.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                    Else
                        fgD.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                    End If
                End If
            Else
                ' Druckart 3 or higher ignores Combo6 and always prints fgErgebnisKurz.
                Doc = fgErgebnisKurz.PrintParameters.PrintDocument
                Dim ppvd As Form
                ppvd = fgErgebnisKurz.PrintParameters.PrintPreviewDialog
                ppvd.Text = docname
                ppvd.StartPosition = FormStartPosition.Manual
                ppvd.WindowState = FormWindowState.Maximized
                fgErgebnisKurz.Select(0, 0, 0, 0)
                fgErgebnisKurz.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)
                With Doc.DefaultPageSettings
                    .Margins.Left = 50
                    .Margins.Bottom = 180
                    ' Unlike every Combo6 branch, this summary grid is printed in portrait.
                    .Landscape = False
                End With
                Kopfzeile = Kopfzeile & vbLf & combo1.Text & " " & Bezeichnung.Text
                ' In this branch ShowPreviewDialog belongs to Druckart 3 rather than 1.
                If Druckart = 3 Then
                    fgErgebnisKurz.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, Kopfzeile, Fußzeile)
                Else
                    fgErgebnisKurz.PrintGrid(docname, PrintGridFlags.ShowPageSetupDialog, Kopfzeile, Fußzeile) ' Tabelle ohne Vorschau drucken
                End If
            End If
            ' Reached only when PrintGrid returns without an exception. Any failure above skips it
            ' and goes to the Catch.
            TTs.BackColor = Color.Empty

        Catch
            Me.Cursor = Cursors.Default ' Spinner
            TTs.BackColor = Color.FromArgb(255, 160, 122)
            TTs.Text = fehlertext
        End Try
        Me.Cursor = Cursors.Default ' Spinner
    End Sub

    ''' <summary>
    ''' Builds Fußzeile from the settings grid fgVW, using column 1. Rows 14, 15 and 13 are
    ''' checkboxes for the optional parts, row 16 is the settings' extra footer text, and Firmenname
    ''' is always added. Errors are reported in a message box and the footer is left as it stood.
    ''' </summary>
    Private Sub Druckformatierung()
        ' Dat is a local copy of Dateiname that is only used for the file-name footer line.
        Dim Dat As String
        Try
            Dat = Dateiname                                   ' Dateinamen aus Variable Dateiname lesen
            ' Cleared before the optional parts are added. If a later step throws, Fußzeile keeps
            ' whatever was built up to that point.
            Fußzeile = ""
            ' CStr turns an empty cell (Nothing) into "", which skips the part. Any other cell
            ' value adds it.
            If CStr(fgVW(14, 1)) <> "" Then
                ' Each part starts with vbLf, so the footer begins with an empty line. With rows
                ' 14, 15 and 13 set and row 16 empty, the lines are blank, Dat, then the row 2
                ' text - the row 11 text, then Firmenname, then the date line.
                Fußzeile = Fußzeile & vbLf & Dat                               ' Falls Haken für Dateiname gesetzt, 1. Zeile der Fußzeile mit Filename füllen
            End If
            If CStr(fgVW(15, 1)) <> "" Then                                                ' Falls Haken für Name Mandant gesetzt
                Fußzeile = Fußzeile + vbLf + fgVW(2, 1)
            End If
            If CStr(fgVW(13, 1)) <> "" Then                                          ' Falls Haken Kontaktinfo gesetzt, diese anfügen
                ' The contact text has no line break before it, so it joins the previous line with
                ' " - ". That is the row 2 line, or the file-name line when row 15 is empty.
                Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            End If
            If CStr(fgVW(16, 1)) <> "" Then                                     ' Falls Haken für Text2 gesetzt, diesen anfügen
                Fußzeile = Fußzeile + vbLf + fgVW(16, 1)
            End If
            Fußzeile = Fußzeile & vbLf & Firmenname
            ' FußzeileB keeps the footer without the date and page line.
            FußzeileB = Fußzeile
            ' Format "d" gives the short date in the current culture. The two tabs push the page
            ' text into a separate footer section, and PrintGrid replaces {0} and {1} with the
            ' page number and the page count.
            Fußzeile = Fußzeile & vbLf & Format(Date.Now, "d") & vbTab & vbTab & "Seite {0} / {1}"
        Catch ex As Exception
            ' Errors are only shown in a message box and are not passed on, so drucken still goes
            ' on to print with the footer as it stands.
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

End Class
