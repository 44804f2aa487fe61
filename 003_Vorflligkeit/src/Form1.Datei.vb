' Handles the form's file work for .PKR credit files, which are kept as an XML grid in EG and
' copied to or from the input controls. Opening goes through öffnenDialog to öffnen, which maps
' fixed EG rows onto the fields and tables. Saving goes through speichern or speichernunter, which
' run Eingabedaten before EG.SaveGrid writes the file. Dateiname and OpenFileDialog1.FileName
' together hold the current file, while öffnenOK, öffnenstart and datenänderung are flags shared
' with the rest of the form. After every load or new file, ausblenden hides the results and
' disables printing and export.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Imports C1.Win.C1Input
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Keydown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter moves focus to the next control as Tab would. This only reaches the form when
        ' KeyPreview is True, which öffnen sets.
        If e.KeyCode = Keys.Enter Then
            Me.ProcessTabKey(True)
            ' Marking the key handled stops the focused control from also acting on Enter.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' ausblenden and einblenden switch the same six controls. They hide the two group boxes and
    ''' turn off every print and export entry point, or show and enable them again.
    ''' </summary>
    Private Sub ausblenden()
        Try
            GroupBox2.Visible = False
            GroupBox6.Visible = False
            ToolStripDrucken.Enabled = False
            DruckenToolStripMenuItem1.Enabled = False
            Export.Enabled = False
            ToolStripExcel.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub einblenden()
        Try
            GroupBox2.Visible = True
            GroupBox6.Visible = True
            ToolStripDrucken.Enabled = True
            DruckenToolStripMenuItem1.Enabled = True
            Export.Enabled = True
            ToolStripExcel.Enabled = True
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub ÖffnenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ÖffnenToolStripMenuItem.Click
        öffnenDialog()
    End Sub
    Private Sub öffnenDialog()
        Try
            OpenFileDialog1.Filter = "Kreditdateien (*.PKR)|*.PKR"
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim s As String = OpenFileDialog1.FileName
                ' Takes the last four characters of the path. For "C:\k\a.pkr" (length 10) it
                ' starts at 7 and gives ".pkr", which UCase turns into ".PKR".
                s = Mid(s, Len(s) - 3, 4)
                If UCase(s) <> ".PKR" Then
                    TTs.Text = "Kein zulässiger Dateityp. Nur Dateien mit der Endung .PKR sind zulässig."
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    ' öffnenOK stays False when the file type is rejected or the dialog is
                    ' cancelled.
                    öffnenOK = False
                    Exit Sub
                End If
                TTs.BackColor = Color.Empty
                öffnenOK = True
                ' öffnen loads the file again from OpenFileDialog1.FileName, which is the same
                ' path at this point.
                EG.LoadGrid(OpenFileDialog1.FileName, FileFormatEnum.XmlSchema, FileFlags.IncludeFixedCells, System.Text.Encoding.Default)
                Dateiname = OpenFileDialog1.FileName
                öffnen()
                TabC.SelectedIndex = 0
            Else
                öffnenOK = False
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub SpeichernToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SpeichernToolStripMenuItem.Click
        ' Focusing EG takes focus from the control being edited, so its leave and validation logic
        ' runs before the save.
        EG.Focus()
        speichern()
    End Sub
    Private Sub SpeichernUnterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SpeichernUnterToolStripMenuItem.Click
        speichernunter()
    End Sub
    Private Sub ToolStripButtonSpeichern_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonSpeichern.Click
        EG.Focus()
        speichern()
    End Sub
    Private Sub NeuToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NeuToolStripMenuItem.Click
        neueDatei()
    End Sub
    Private Sub BeendenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        End
    End Sub
    Private Sub HilfeToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        ' Sends F1 and waits for it to be handled, so the help bound to F1 opens as if the key had
        ' been pressed.
        My.Computer.Keyboard.SendKeys("{F1}", True)
    End Sub
    Private Sub öffnen()

        Try
            Cursor = Cursors.WaitCursor
            ' speichernunter sets this name after a save, and neueDatei clears it. An empty name
            ' skips all field loading, but QE and the flag resets below still run.
            If OpenFileDialog1.FileName <> "" Then
                öffnenstart = True

                ' In EG, column 2 of rows 1–21 holds single values, and the table blocks follow
                ' from row 22 on. Each block is offset by j, so the block that starts after j
                ' spans rows j+1 to j+49.
                EG.LoadGrid(OpenFileDialog1.FileName, FileFormatEnum.XmlSchema, FileFlags.IncludeFixedCells, System.Text.Encoding.Default)
                Dateiname = OpenFileDialog1.FileName
                If GesRechnen = False Then
                    neu()
                End If
                Me.Text = "Kredite - Vorfälligkeitsentschädigungen und mehr " + Programmname + "     " + Dateiname
                TTs.Text = Dateiname
                TabC.SelectedIndex = 0
                ' Combo indexes are stored as text and converted with CByte. Text that is not
                ' numeric or is above 255 throws, which ends in the Catch and leaves the fields
                ' partly filled.
                If EG.Item(1, 2) <> "" Then
                    combo1.SelectedIndex = CByte(EG.Item(1, 2))
                End If
                Darlehensbetrag.Value = EG.Item(2, 2)
                Disagio.Value = EG.Item(3, 2)
                zins.Value = EG.Item(4, 2)
                Zinsbindung.Value = EG.Item(5, 2)
                If EG.Item(6, 2) <> "" Then
                    ' Any non-empty marker checks the button. An empty cell leaves the button as
                    ' it is, so radio states are set but never cleared here.
                    RadioButton1.Checked = True
                End If
                If EG.Item(7, 2) <> "" Then
                    RadioButton2.Checked = True
                End If
                If EG.Item(8, 2) <> "" Then
                    Tzins.Value = CDbl(EG.Item(8, 2))
                End If
                If EG.Item(9, 2) <> "" Then
                    Rate.Value = EG.Item(9, 2)
                End If
                If EG.Item(10, 2) <> "" Then
                    Combo2.SelectedIndex = CByte(EG.Item(10, 2))
                End If
                If EG.Item(11, 2) <> "" Then
                    Combo3.SelectedIndex = CByte(EG.Item(11, 2))
                End If
                If EG.Item(12, 2) <> "" Then
                    Combo4.SelectedIndex = CByte(EG.Item(12, 2))
                End If
                If EG.Item(13, 2) <> "" Then
                    Kreditdatum.Value = EG.Item(13, 2)
                End If
                If EG.Item(14, 2) <> "" Then
                    Zahlungsdatum.Value = EG.Item(14, 2)
                End If
                If EG.Item(15, 2) <> "" Then
                    Tilgungsdatum.Value = EG.Item(15, 2)
                End If
                If EG.Item(16, 2) <> "" Then
                    Zinsdatum.Value = EG.Item(16, 2)
                End If
                If EG.Item(17, 2) <> "" Then
                    combo5.SelectedIndex = CByte(EG.Item(17, 2))
                End If
                If EG.Item(18, 2) <> "" Then
                    RadioButton3.Checked = True
                End If
                If EG.Item(19, 2) <> "" Then
                    RadioButton4.Checked = True
                End If
                If EG.Item(20, 2) <> "" Then
                    RadioButton5.Checked = True
                End If
                If EG.Item(21, 2) <> "" Then
                    Zinsbindungsdatum.Value = EG.Item(21, 2)
                End If
                ' With j = 21, i = 1 reads row 22 and i = 49 reads row 70. The next block
                ' therefore starts at j = 70.
                j = 21
                For i = 1 To 49
                    fgzins.Item(i, 1) = EG.Item(i + j, 1)
                    fgzins.Item(i, 2) = EG.Item(i + j, 2)
                Next
                ' Tab image 0 marks a tab whose table has a first entry, and -1 removes the mark.
                ' The same test follows each table block.
                If fgzins.Item(1, 1) <> "" Then TabC.TabPages(2).ImageIndex = 0 Else TabC.TabPages(2).ImageIndex = -1
                j = 70
                For i = 1 To 49
                    fgstilg.Item(i, 1) = EG.Item(i + j, 1)
                    fgstilg.Item(i, 2) = EG.Item(i + j, 2)
                    fgstilg.Item(i, 3) = EG.Item(i + j, 3)
                    fgstilg.Item(i, 4) = EG.Item(i + j, 4)
                    fgstilg.Item(i, 5) = EG.Item(i + j, 5)
                Next
                If fgstilg.Item(1, 1) <> "" Then TabC.TabPages(1).ImageIndex = 0 Else TabC.TabPages(1).ImageIndex = -1
                j = 119
                For i = 1 To 49
                    fggebühr.Item(i, 1) = EG.Item(i + j, 1)
                    fggebühr.Item(i, 2) = EG.Item(i + j, 2)
                    fggebühr.Item(i, 3) = EG.Item(i + j, 3)
                    fggebühr.Item(i, 4) = EG.Item(i + j, 4)
                    fggebühr.Item(i, 5) = EG.Item(i + j, 5)
                Next
                If fggebühr.Item(1, 1) <> "" Then TabC.TabPages(3).ImageIndex = 0 Else TabC.TabPages(3).ImageIndex = -1
                j = 168
                For i = 1 To 49
                    fgrate.Item(i, 1) = EG.Item(i + j, 1)
                    fgrate.Item(i, 2) = EG.Item(i + j, 2)
                    fgrate.Item(i, 3) = EG.Item(i + j, 3)
                    fgrate.Item(i, 4) = EG.Item(i + j, 4)
                Next
                If fgrate.Item(1, 1) <> "" Then TabC.TabPages(4).ImageIndex = 0 Else TabC.TabPages(4).ImageIndex = -1
                j = 217
                For i = 1 To 49
                    fgAusz.Item(i, 1) = EG.Item(i + j, 1)
                    fgAusz.Item(i, 2) = EG.Item(i + j, 2)
                Next
                If fgAusz.Item(1, 1) <> "" Then TabC.TabPages(5).ImageIndex = 0 Else TabC.TabPages(5).ImageIndex = -1
                ' The flag for check1 is read from column 1, not column 2. Unlike the radio
                ' buttons, both check boxes are cleared explicitly when their cell is empty.
                If EG.Item(267, 1) <> "" Then
                    check1.Checked = True
                Else
                    check1.Checked = False
                End If
                If EG.Item(268, 2) <> "" Then
                    RadioButton6.Checked = True
                End If
                If EG.Item(269, 2) <> "" Then
                    RSchuld.Value = CDbl(EG.Item(269, 2))
                End If
                If EG.Item(270, 2) <> "" Then
                    CheckBox1.Checked = True
                Else
                    CheckBox1.Checked = False
                End If
                Bezeichnung.Text = EG.Item(271, 2)
                ' Rows 271–275 and 301 are assigned without an empty check, so their cells must
                ' hold values the controls accept.
                Ablösetermin.Value = EG.Item(272, 2)
                RZins.Value = CDbl(EG.Item(273, 2))
                BebGeb.Value = EG.Item(274, 2)
                VerwKost.Value = EG.Item(275, 2)
                j = 275
                For i = 1 To 12
                    ' Rows 276–287 are copied from EG column 1 into column 2 of fgWZins.
                    fgWZins.Item(i, 2) = EG.Item(i + j, 1)
                Next
                If fgWZins.Item(1, 2) <> "" Then TabC.TabPages(6).ImageIndex = 0 Else TabC.TabPages(6).ImageIndex = -1
                If EG.Item(298, 2) <> "" Then
                    Combo8.SelectedIndex = CByte(EG.Item(298, 2))
                End If
                If EG.Item(299, 2) <> "" Then
                    Combo9.SelectedIndex = CByte(EG.Item(299, 2))
                End If
                If EG.Item(300, 2) <> "" Then
                    combo10.SelectedIndex = CByte(EG.Item(300, 2))
                End If
                KProz.Value = CDbl(EG.Item(301, 2))
                j = 301
                For i = 1 To 10
                    fgSteu.Item(i, 1) = EG.Item(i + j, 1)
                    fgSteu.Item(i, 2) = EG.Item(i + j, 2)
                Next
                If fgSteu.Item(1, 1) <> "" Then TabC.TabPages(7).ImageIndex = 0 Else TabC.TabPages(7).ImageIndex = -1
            End If
            ' Runs even when no file name is set. It then reads whatever EG currently holds, which
            ' may be a grid emptied by neueDatei.
            If EG.Item(320, 2) <> "" Then
                QE.Text = EG.Item(320, 2)
            End If
        Catch ex As Exception
            ' Any failure while loading shows fehlertext in the status field instead of a message
            ' box.
            TTs.Text = fehlertext
        Finally
            ' Also after a cell that fails to convert and leaves the fields part-filled.
            öffnenstart = False
            öffnenOK = False
            ' The freshly loaded values count as unchanged.
            datenänderung = False
            ' Results from a previous calculation no longer match the loaded data, so they are
            ' hidden until einblenden runs.
            Call ausblenden()
            KeyPreview = True
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub speichernunter()
        Try
            ' Eingabedaten runs before the dialog opens, so it also runs when the user cancels.
            Eingabedaten()
            SaveFileDialog1.Filter = "(*.PKR)|*.PKR"
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Uses the same format, flags and encoding as LoadGrid, so the saved file can be
                ' opened again by öffnen.
                EG.SaveGrid(SaveFileDialog1.FileName, FileFormatEnum.XmlSchema, FileFlags.IncludeFixedCells, System.Text.Encoding.Default)
                Dateiname = SaveFileDialog1.FileName
                ' Keeps the dialog name in step with the saved file, so a later öffnen reads this
                ' file. If the dialog is cancelled, Dateiname and the title stay unchanged.
                OpenFileDialog1.FileName = Dateiname
                Me.Text = "Kredite - Vorfälligkeitsentschädigungen und mehr " + Programmname + "     " + Dateiname
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub speichern()
        Try
            ' With a current file name, the save goes straight to that path without a dialog.
            ' Without one, it falls through to Save As.
            If Dateiname <> "" Then
                Eingabedaten()
                SaveFileDialog1.FileName = Dateiname
                EG.SaveGrid(SaveFileDialog1.FileName, FileFormatEnum.XmlSchema, FileFlags.IncludeFixedCells, System.Text.Encoding.Default)
            Else
                SaveFileDialog1.FileName = ""
                speichernunter()
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
    Private Sub neueDatei()
        Try
            ' Clearing both names makes the next speichern ask for a path, and makes öffnen skip
            ' field loading.
            Dateiname = ""
            OpenFileDialog1.FileName = ""
            ' Empties EG, so grid cells read later, such as row 320 in öffnen, come back empty.
            EG.Clear()
            datenänderung = False
            Call ausblenden()
            neu()
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
End Class
