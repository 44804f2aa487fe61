' Handles the loan form's user interface. It builds PDF footer text from cells of the fgVW grid
' and switches input controls on and off to match the selected interest and repayment options. It
' also drives menu and toolbar actions and runs the calculate flow. Form-level fields carry state
' between steps: Fußzeile and FußzeileB hold the footer text, and BerechnenAktion holds the result
' of the calculate dialog. Some handlers copy one control's value into another only while a given
' combo index is selected, and they rely on the selection being set before the value changes.
Imports System.Globalization.CultureInfo
Imports System.Globalization.CultureTypes
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.C1Pdf
Imports C1.Win
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Fußzeile PDF"

    ''' <summary>
    ''' Builds the footer line by line in Fußzeile. Each part is appended only when its tested cell
    ''' in column 1 of fgVW is non-empty, and Firmenname is always appended.
    ''' </summary>
    Private Sub Druckformatierung_pdf()
        Try
            Dim Temp As String = Dateiname
            Fußzeile = ""
            'Kreditnehmer
            If CStr(fgVW(14, 1)) <> "" Then Fußzeile = Fußzeile + vbLf + Temp
            If CStr(fgVW(15, 1)) <> "" Then Fußzeile = Fußzeile + vbLf + fgVW(2, 1)
            If CStr(fgVW(13, 1)) <> "" Then Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            If CStr(fgVW(16, 1)) <> "" Then Fußzeile = Fußzeile + vbLf + fgVW(16, 1)
            Fußzeile = Fußzeile + vbLf + Firmenname
            ' FußzeileB keeps the footer without the date. Fußzeile then gets today's date in the
            ' current culture's short date format ("d").
            FußzeileB = Fußzeile
            Fußzeile = Fußzeile + vbLf + Microsoft.VisualBasic.Strings.Format(Date.Now, "d")
        Catch ex As Exception
            MsgBox("Fehler: " + ex.Message)
        End Try
    End Sub
#End Region

#Region "ComboBox Sollzinssätze"

    Private Sub combo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles combo1.SelectedIndexChanged
        Try
            'garantierte Festschreibung / Haltefrist
            Select Case combo1.SelectedIndex
                ' Indices 0 and 1 unlock every interest and repayment control. Case Else covers
                ' index 2 and any other index, including -1 when nothing is selected.
                Case 0, 1
                    GroupBox3.Enabled = True
                    RadioButton3.Enabled = True
                    Combo4.Enabled = True
                    Combo3.Enabled = True
                    Tilgungsdatum.Enabled = True
                    combo5.Enabled = True
                Case Else
                    'bis Ende LZ / ohne
                    RadioButton1.Checked = True ' feste Laufzeit
                    Tzins.Value = 0
                    GroupBox3.Enabled = False
                    ' RadioButton3 is unchecked before it is disabled, and checking RadioButton4
                    ' runs Zinsbindungsfelder_freigeben, which enables Zinsbindung.
                    If RadioButton3.Checked Then
                        RadioButton4.Checked = True
                        RadioButton3.Checked = False
                    End If
                    RadioButton3.Enabled = False
                    ' While locked, the repayment date and the Combo4/Combo3 choices mirror
                    ' Zinsdatum and Combo2. The two handlers below keep this mirroring going
                    ' afterwards, but only for index 2.
                    Tilgungsdatum.Value = Zinsdatum.Value
                    Tilgungsdatum.Enabled = False
                    Combo4.SelectedIndex = Combo2.SelectedIndex
                    Combo3.SelectedIndex = Combo2.SelectedIndex
                    Combo4.Enabled = False
                    Combo3.Enabled = False
                    ' Resets combo5 to its first entry before disabling it, so a hidden earlier
                    ' choice does not carry over.
                    combo5.SelectedIndex = 0
                    combo5.Enabled = False
            End Select
        Catch ex As Exception
            MsgBox("Fehler: " + ex.Message)
        End Try
    End Sub

    Private Sub Combo2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo2.SelectedIndexChanged
        ' Keeps Combo4 and Combo3 aligned with Combo2 only when combo1 index 2 locks them.
        If combo1.SelectedIndex = 2 Then
            Combo4.SelectedIndex = Combo2.SelectedIndex
            Combo3.SelectedIndex = Combo2.SelectedIndex
        End If
    End Sub

    Private Sub Zinsdatum_lostfocus(sender As Object, e As EventArgs) Handles Zinsdatum.LostFocus
        If combo1.SelectedIndex = 2 Then
            ' Copies the date on leaving the field, not on every value change.
            Tilgungsdatum.Value = Zinsdatum.Value
        End If
    End Sub
#End Region

#Region "Menüleiste"

    Private Sub DruckenToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DruckenToolStripMenuItem1.Click
        drucken()
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        ' RadioButton1, RadioButton2 and RadioButton6 all route here. CheckedChanged fires for the
        ' button being unchecked as well as the one being checked, so this runs twice per switch,
        ' and that is harmless because it only reads the current state.
        Tilgungsfelder_freigeben()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        Tilgungsfelder_freigeben()
    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        Tilgungsfelder_freigeben()
    End Sub

    Private Sub Tilgungsfelder_freigeben()
        Try
            ' Enables exactly one of Tzins, Rate and RSchuld, matching the checked option. If none
            ' is checked, the enabled states stay as they were.
            If RadioButton1.Checked Then
                Tzins.Enabled = True
                Rate.Enabled = False
                RSchuld.Enabled = False
            ElseIf RadioButton2.Checked Then
                Tzins.Enabled = False
                Rate.Enabled = True
                RSchuld.Enabled = False
            ElseIf RadioButton6.Checked Then
                Tzins.Enabled = False
                Rate.Enabled = False
                RSchuld.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("Fehler: " + ex.Message)
        End Try


    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    Private Sub Zinsbindungsfelder_freigeben()
        Try

            ' RadioButton3 locks both fields. RadioButton4 allows only Zinsbindung and
            ' RadioButton5 allows only Zinsbindungsdatum. With none checked, nothing changes.
            If RadioButton3.Checked Then
                Zinsbindung.Enabled = False
                Zinsbindungsdatum.Enabled = False
            ElseIf RadioButton4.Checked Then
                Zinsbindung.Enabled = True
                Zinsbindungsdatum.Enabled = False
            ElseIf RadioButton5.Checked Then
                Zinsbindung.Enabled = False
                Zinsbindungsdatum.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("Fehler: " + ex.Message)
        End Try
    End Sub

    Private Sub VerwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerwaltungToolStripMenuItem.Click
        ' Opens the default instance modally, so the form waits until it closes.
        Verwaltung.ShowDialog()
    End Sub

    Private Sub KalenderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KalenderToolStripMenuItem.Click
        Form3a.ShowDialog()
    End Sub

    Private Sub Effdarstellung()
        Try
            ' The preview dialog is fetched from the grid's print parameters so its title and
            ' maximized window can be set before PrintGrid shows it.
            Dim PrintPreviewDialog1 As Form = fgEfftableau.PrintParameters.PrintPreviewDialog
            ' Druckformatierung runs before docname, Kopfzeile and Fußzeile are read below.
            Druckformatierung()
            PrintPreviewDialog1.Text = docname
            PrintPreviewDialog1.StartPosition = FormStartPosition.Manual
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            fg.Select(0, 0, 0, 0)
            ' The header reads "Effektivzinssatz  " + Kopfzeile + " " + effzi + " %". CStr uses
            ' the current culture, so for example 5.25 appears as "5,25" under German settings.
            fgEfftableau.PrintParameters.HeaderFont = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold)
            'Always Call PrintGrid in a Try block. Disposing the print preview form
            'will throw an error which must be caught.
            fgEfftableau.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, _
                                         "Effektivzinssatz  " + Kopfzeile + " " + CStr(effzi) + " %", Fußzeile)
        Catch ex As Exception
            MsgBox("Fehler: " + ex.Message)
        End Try
    End Sub

#End Region

#Region "Toolbar"
    Private Sub RückgängigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RückgängigToolStripMenuItem.Click
        'Rückgängig
        SendKeys.Send("{end}")
        SendKeys.Send("{Backspace}")
    End Sub

    Private Sub AusschneidenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AusschneidenToolStripMenuItem.Click
        ' Ausschneiden
        SendKeys.Send("{home}")
        SendKeys.Send("+({end})")
        SendKeys.Send("^(X)")

    End Sub

    Private Sub KopierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KopierenToolStripMenuItem.Click
        ' Kopieren
        SendKeys.Send("{home}")
        SendKeys.Send("+({end})")
        SendKeys.Send("^(C)")
    End Sub

    Private Sub EinfügenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinfügenToolStripMenuItem.Click
        ' Einfügen 
        SendKeys.Send("{home}")
        SendKeys.Send("+({end})")
        SendKeys.Send("^(V)")

    End Sub
#End Region


#Region "Berechnen"
    Private Sub Berechnen_Click(sender As Object, e As EventArgs) Handles Berechnen.Click

        EG.Select(0, 0, 0, 0)
        EG.Focus()
        ' Cell (24,1) of fgVW picks how the dates are coupled. "1" makes interest follow the
        ' repayment settings. "2" makes both interest and repayment follow Combo2 and
        ' Zahlungsdatum. Any other value leaves the controls as entered.
        If CStr(fgVW(24, 1)) = "1" Then
            Combo4.SelectedIndex = Combo3.SelectedIndex
            Zinsdatum.Value = Tilgungsdatum.Value 'Zinsdatum
        ElseIf CStr(fgVW(24, 1)) = "2" Then
            Combo3.SelectedIndex = Combo2.SelectedIndex
            Combo4.SelectedIndex = Combo2.SelectedIndex
            Tilgungsdatum.Value = Zahlungsdatum.Value
            Zinsdatum.Value = Zahlungsdatum.Value
        End If

        ' The dialog's result comes back in BerechnenAktion. 0 cancels, -1 opens tab 6, -2 opens
        ' tab 7, and any other value runs the calculation. The cursor is reset to the default on
        ' every one of these paths.
        BerechnenButton.ShowDialog()
        Me.Cursor = Cursors.WaitCursor

        If BerechnenAktion = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        ElseIf BerechnenAktion = -1 Then
            Me.Cursor = Cursors.Default
            TabC.SelectedIndex = 6
            Exit Sub
        ElseIf BerechnenAktion = -2 Then
            Me.Cursor = Cursors.Default
            TabC.SelectedIndex = 7
            Exit Sub
        Else
            AktivenKreditberechnen()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TaschenrechnerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TaschenrechnerToolStripMenuItem.Click
        Try
            ' Any failure to start the calculator, not only a missing file, shows the not-found
            ' message.
            System.Diagnostics.Process.Start("calc.exe")

        Catch
            MsgBox("Der Windows-Taschnrechner wurde nicht gefunden")
        End Try
    End Sub

    Private Sub Combo9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo9.SelectedIndexChanged
        Select Case Combo9.SelectedIndex
            ' Index 0 shows the group with Ablösetermin editable. Index 1 shows it but pins
            ' Ablösetermin to Kreditdatum as read-only. Index 2 hides the group and its labels.
            ' Other indices change nothing.
            Case 0
                Ablösetermin.ReadOnly = False
                GroupBox9.Visible = True
                RZins.Visible = True
                BebGeb.Visible = True
                RZins.Visible = True
                Label15.Visible = True
                Label17.Visible = True
                Label19.Visible = True
                Label16.Visible = True
                Label18.Visible = True
                Label20.Visible = True
                VerwKost.Visible = True
                Combo8.Visible = True
            Case 1
                Ablösetermin.Value = Kreditdatum.Value
                Ablösetermin.ReadOnly = True
                GroupBox9.Visible = True
                RZins.Visible = True
                BebGeb.Visible = True
                RZins.Visible = True
                Label15.Visible = True
                Label17.Visible = True
                Label19.Visible = True
                Label16.Visible = True
                Label18.Visible = True
                Label20.Visible = True
                VerwKost.Visible = True
                Combo8.Visible = True
            Case 2
                Ablösetermin.ReadOnly = False
                GroupBox9.Visible = False
                RZins.Visible = False
                BebGeb.Visible = False
                RZins.Visible = False
                Label15.Visible = False
                Label17.Visible = False
                Label19.Visible = False
                Label16.Visible = False
                Label18.Visible = False
                Label20.Visible = False
                VerwKost.Visible = False
                Combo8.Visible = False
        End Select
    End Sub

    Private Sub Kreditdatum_valuechanged(sender As Object, e As EventArgs) Handles Kreditdatum.ValueChanged
        ' Keeps the pinned Ablösetermin in step with Kreditdatum only while Combo9 index 1 is
        ' selected.
        If Combo9.SelectedIndex = 1 Then
            Ablösetermin.Value = Kreditdatum.Value
        End If
    End Sub

#End Region

End Class
