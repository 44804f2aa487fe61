''' <summary>
''' A dialog for choosing which loan calculation to run next. Each radio button, together with the
''' combo box beside it, becomes a numeric code in the shared BerechnenAktion. Load fills the
''' controls from fgVW cells and Form1, applies defaults and sets tooltip timing. Every radio or
''' linked-combo change runs Aktion, which sets the code, enables the matching option group and, for
''' accruals, checks the first accrual date. OK, Button1 and Button2 close with that code, -1 or -2.
''' Any other close becomes 0 in FormClosing, and the shared mistake flag carries a rejected date
''' into the next Load.
''' </summary>
Public Class BerechnenButton

    ''' <summary>
    ''' Aktion sets this False on entry and True only when it runs to its end, and OK_Button_Click
    ''' closes the dialog only while it is True, so a rejected accrual date keeps the dialog open.
    ''' </summary>
    Private datok As Boolean = False

    Private Sub Berechnen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.Default
        ' Clears the highlight and message that a rejected date in Aktion may have left from an
        ' earlier opening.
        FirstAbgrenz_Datum.BackColor = Color.Empty
        TTs.BackColor = Color.Empty
        TTs.Text = ""
        ' Setting an index that differs from the current one raises the combo's
        ' SelectedIndexChanged handler, which checks rb1, rb4 or rb2 and so runs Aktion;
        ' rb1.Checked is set further down, after these setters, so rb1 is selected when the
        ' defaults apply.
        Combo1.SelectedIndex = 0
        Combo4.SelectedIndex = fgVW(1, 1)
        Combo5.SelectedIndex = fgVW(20, 1)
        ' Combo6 starts from Form1.Combo9, and Aktion copies it back there when rb2 is chosen, so
        ' the two stay in step.
        Combo6.SelectedIndex = Form1.Combo9.SelectedIndex

        ' Both discount rates start from the same fgVW cell.
        Diszins.Value = fgVW(21, 1)
        AbzinsSt.Value = fgVW(21, 1)

        ' Aktion sets mistake only after rejecting an accrual date; while it stays True, the
        ' default date, interval, resolution and rb1 selection are skipped, so the previous
        ' entries remain and the selected radio is whichever the combo setters above last checked.
        If mistake = False Then
            ' Builds the last day of the loan date's year as day.month text plus year; the
            ' conversion to Date expects a culture that reads this day-first form.
            FirstAbgrenz_Datum.Value = "31.12." & Year(Form1.Kreditdatum.Value)
            Combo2.SelectedIndex = 3
            Combo3.SelectedIndex = 0
            rb1.Checked = True
        End If
        ' The empty check comes first so the numeric comparisons only see a filled cell: empty or
        ' 0 keeps tooltips up for 32000 ms, 1 for 5000 ms with a shorter initial delay, and 2
        ' switches them off; any other value leaves ToolTip1 as it is.
        If CStr(fgVW(12, 1)) = "" Then
            With ToolTip1
                .Active = True
                .AutomaticDelay = 0
                .AutoPopDelay = 32000
                .InitialDelay = 100
                .ReshowDelay = 100
            End With
        ElseIf fgVW(12, 1) = 0 Then
            With ToolTip1
                .Active = True
                .AutomaticDelay = 0
                .AutoPopDelay = 32000
                .InitialDelay = 100
                .ReshowDelay = 100
            End With
        ElseIf fgVW(12, 1) = 1 Then
            With ToolTip1
                .Active = True
                .AutomaticDelay = 0
                .AutoPopDelay = 5000
                .InitialDelay = 50
                .ReshowDelay = 100
            End With
        ElseIf fgVW(12, 1) = 2 Then
            With ToolTip1
                .Active = False
                .AutomaticDelay = 0
                .AutoPopDelay = 0
                .InitialDelay = 0
                .ReshowDelay = 0
            End With
        End If

        ' Combo1 and rb1 get the same text because choosing a Combo1 entry checks rb1; Combo6 with
        ' rb2 and Combo4 with rb4 are paired the same way below.
        ToolTip1.SetToolTip(Me.Combo1, "Standard:" & vbCr & "Alle Zahlungen, Verrechnungen etc., die am selben Tag stattfinden, werden zusammengefasst." & _
                            vbCr & vbCr & "Erweitert:" & vbCr & "Alle Zahlungen, Verrechnungen etc. die am selben Datum stattfinden, werden jeweils einzeln dargestellt." & _
            vbCr & "Dabei wird eine Zinsverrechnung als negative Tilgung dargestellt." & vbCr & vbCr & "Jahresweise:" & vbCr & "Der Tilgunsplan wird Jahresweise dargestellt." & _
            vbCr & vbCr & "Detail:" & vbCr & "Alle Zahlungen, Verrechnungen, die am selben Tag stattfinden, werden einzeln dargestellt." & _
            vbCr & "Darüber hinaus werden zahlreiche Daten dargestellt, die es ermöglichen, den Rechenweg zu kontrollieren.")

        ToolTip1.SetToolTip(Me.rb1, "Standard:" & vbCr & "Alle Zahlungen, Verrechnungen etc., die am selben Tag stattfinden, werden zusammengefasst." & _
                            vbCr & vbCr & "Erweitert:" & vbCr & "Alle Zahlungen, Verrechnungen etc. die am selben Datum stattfinden, werden jeweils einzeln dargestellt." & _
            vbCr & "Dabei wird eine Zinsverrechnung als negative Tilgung dargestellt." & vbCr & vbCr & "Jahresweise:" & vbCr & "Der Tilgunsplan wird Jahresweise dargestellt." & _
            vbCr & vbCr & "Detail:" & vbCr & "Alle Zahlungen, Verrechnungen, die am selben Tag stattfinden, werden einzeln dargestellt." & _
            vbCr & "Darüber hinaus werden zahlreiche Daten dargestellt, die es ermöglichen, den Rechenweg zu kontrollieren.")

        ToolTip1.SetToolTip(Me.Combo6, "Vorzeitige Ablösung eines Darlehens oder Nichtabnahme eines Darlehens:" & vbCr & _
                            "Es wird finanzmathematsich genau der Betrag berechnet, der an die Bank zurückgezahlt werden muss, um das Darlehen abzulösen." & _
                            vbCr & "Die Berechnungen berücksichtigen die Rechtsprechung des BGH." & vbCr & vbCr & "Disagioerstattung:" & _
                            vbCr & "Der Betrag, den die Bank bei vorzeitiger Ablösung eines Darlehens dem Kreditnehmer erstattet.")
        ToolTip1.SetToolTip(Me.rb2, "Vorzeitige Ablösung eines Darlehens oder Nichtabnahme eines Darlehens:" & vbCr & _
                            "Es wird finanzmathematsich genau der Betrag berechnet, der an die Bank zurückgezahlt werden muss, um das Darlehen abzulösen." & _
                            vbCr & "Die Berechnungen berücksichtigen die Rechtsprechung des BGH." & vbCr & vbCr & "Disagioerstattung:" & _
                            vbCr & "Der Betrag, den die Bank bei vorzeitiger Ablösung eines Darlehens dem Kreditnehmer erstattet.")

        ToolTip1.SetToolTip(Me.rb6, "Steuerersparnis:" & vbCr & vbCr & "Berechnet die Steuerersparnis aus Zinsen, Disagio, Gebühren für jedes Jahr." & vbCr & _
                            "Desweiteren wird der Barwert der Steuerersparnis mit dem von Ihnen gewählten Diskontierungszins berechnet.")

        ToolTip1.SetToolTip(Me.rb3, "Zinsabgrenzung und Disagioabgrenzung:" & vbCr & "Das Disagio und die Zinsen werden abgegrenzt." & vbCr & _
                            "Die Ergebnisse können von ´Bilanzierern´ direkt verwendet werden.")
        ToolTip1.SetToolTip(Me.GroupBox2, "1. Abgrenzungsdatum:" & vbCr & "Das erste Datum in der Tabelle, für das die Abgrenzung berechnet wird." & vbCr & vbCr & _
                            "Abgrenzungsintervall:" & vbCr & "Monatliche bis Jährliche Darstellung ist möglich." & vbCr & vbCr & "Disagioauflösung:" & _
                            vbCr & "Proportional zur Zinszahlung: = Standard: Das Disagio wird proportional zum Zinsaufwand aufgelöst" & vbCr & "linear: Das Disagio wird über die Zinsbindungsdauer gleichmäßig aufgelöst.")

        ToolTip1.SetToolTip(Me.Combo2, "Abgrenzungsintervall:" & vbCr & "Monatliche bis Jährliche Darstellung ist möglich.")
        ToolTip1.SetToolTip(Me.Combo3, "Disagioauflösung:" & vbCr & "Proportional zur Zinszahlung: = Standard: Das Disagio wird proportional zum Zinsaufwand aufgelöst" & vbCr & "linear: Das Disagio wird über die Zinsbindungsdauer gleichmäßig aufgelöst.")

        ToolTip1.SetToolTip(Me.FirstAbgrenz_Datum, "1. Abgrenzungsdatum:" & vbCr & "Das erste Datum in der Tabelle, für das die Abgrenzung berechnet wird.")

        ToolTip1.SetToolTip(Me.rb4, "Berechnet wird der Effektivzinssatz des Kredites unter Berücksichtigung aller Daten:" & vbCr & "u.a. Disagio, Gebühren, Zinsänderungen, Sondertilgungen, Ratenänderungen etc." & _
                                                                        vbCr & "Die Standardberechnungsmethode = PAngV-2000 (aktuell gültige Preisangabenverordnung)" & vbCr & "Die unterschiedlichen Berechnungsmethoden führen zu geringfügig unterschiedlichen Ergebnissen.")
        ToolTip1.SetToolTip(Me.Combo4, "Berechnet wird der Effektivzinssatz des Kredites unter Berücksichtigung aller Daten:" & vbCr & "u.a. Disagio, Gebühren, Zinsänderungen, Sondertilgungen, Ratenänderungen etc." & _
                            vbCr & "Die Standardberechnungsmethode = PAngV-2000 (aktuell gültige Preisangabenverordnung)" & vbCr & "Die unterschiedlichen Berechnungsmethoden führen zu geringfügig unterschiedlichen Ergebnissen.")


        ToolTip1.SetToolTip(Me.rb5, "Berechnet wird der Barwert bezogen auf das Kreditaufnahmedatum mit dem von Ihnen eingegebenen Zinssatz.")
        ToolTip1.SetToolTip(Me.Combo5, "Die Berechnungsmethoden führen zu geringfügig unterschiedlichen Ergebnissen." & vbCr & "Standard = Barwert-Klassik oder PAngV 2000.")
        ToolTip1.SetToolTip(Me.Diszins, "Der Zinssatz mit dem die einzelnen Zahlungen auf das Datum der Kreditaufnahme abdiskontiert werden.")
        ToolTip1.SetToolTip(Me.GroupBox4, "Der Barwert der Steuerersparnis wird mit dem von Ihnen gewählten Diskontierungszins berechnet.")
        ToolTip1.SetToolTip(Me.AbzinsSt, "Der Barwert der Steuerersparnis wird mit dem von Ihnen gewählten Diskontierungszins berechnet.")

    End Sub

    ''' <summary>
    ''' Selecting an option runs Aktion, which enables the group that belongs to it.
    ''' </summary>
    Private Sub rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1.CheckedChanged, rb2.CheckedChanged, rb3.CheckedChanged _
        , rb4.CheckedChanged, rb5.CheckedChanged, rb6.CheckedChanged
        Aktion()

    End Sub
    ''' <summary>
    ''' Maps the checked radio button to BerechnenAktion and enables only its option group.
    ''' CheckedChanged fires for the button losing its check as well as the one gaining it, so a
    ''' switch runs this twice; both runs read the same final state and give the same result.
    ''' </summary>
    Private Sub Aktion()
        datok = False

        If rb1.Checked = True Then
            ' Combo1 picks the table layout for rb1: index 0 gives 12, 1 gives 1, 2 gives 10, 3
            ' gives 11; any other index leaves the previous code unchanged.
            If Combo1.SelectedIndex = 0 Then BerechnenAktion = 12
            If Combo1.SelectedIndex = 1 Then BerechnenAktion = 1
            If Combo1.SelectedIndex = 2 Then BerechnenAktion = 10
            If Combo1.SelectedIndex = 3 Then BerechnenAktion = 11
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
        ElseIf rb2.Checked = True Then
            BerechnenAktion = 2
            ' Writes the choice back to the main form, the reverse of the copy made in Load.
            Form1.Combo9.SelectedIndex = Combo6.SelectedIndex
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
        ElseIf rb3.Checked = True Then
            BerechnenAktion = 3
            GroupBox2.Enabled = True
            mistake = False
            dat1 = Form1.Kreditdatum.Value
            dat2 = FirstAbgrenz_Datum.Value
            ' The first accrual date must lie strictly after the loan date; a date equal to it is
            ' rejected as well.
            If dat2 <= dat1 Then
                mistake = True

                Me.Cursor = Cursors.Default
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das erste Abgrenzungsdatum muss nach dem Kreditauszahlungsdatum " & Form1.Kreditdatum.Text & " liegen."

                FirstAbgrenz_Datum.BackColor = Color.FromArgb(255, 160, 122)
                FirstAbgrenz_Datum.Focus()
                ' Leaving here skips datok = True, so OK does not close; GroupBox2 stays enabled
                ' and GroupBox3 and GroupBox4 keep their previous state.
                Exit Sub
            Else
                FirstAbgrenz_Datum.BackColor = Color.Empty
                TTs.BackColor = Color.Empty
            End If
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
        ElseIf rb4.Checked = True Then
            BerechnenAktion = 4
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
        ElseIf rb5.Checked = True Then
            BerechnenAktion = 5
            GroupBox2.Enabled = False
            GroupBox3.Enabled = True
            GroupBox4.Enabled = False
            ' An emptied rate box is set to 0 before the calculation reads it; rb6 below does the
            ' same for AbzinsSt.
            If Diszins.Text = "" Then Diszins.Value = 0
        ElseIf rb6.Checked = True Then
            BerechnenAktion = 20
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = True
            If AbzinsSt.Text = "" Then AbzinsSt.Value = 0
        End If
        ' Also reached when no radio is checked, which leaves BerechnenAktion as it was.
        datok = True
    End Sub

    Private Sub Abbrechen_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbrechen_Button.Click
        ' perKnopf stays False here, so FormClosing sets 0 again; both paths give the same cancel
        ' result.
        BerechnenAktion = 0
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        ' Aktion runs again because the accrual date may have been edited since the last check.
        Aktion()
        ' datok is False only after a rejected accrual date; in that case Aktion has already reset
        ' the cursor.
        If datok = True Then
            perKnopf = True
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The -1 code and -2 in Button2_Click are set with perKnopf True so FormClosing does not
        ' turn them into 0.
        BerechnenAktion = -1
        perKnopf = True
        Me.Close()
    End Sub
    Private Sub Combo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' Choosing a table layout selects its radio, and through CheckedChanged runs Aktion; the
        ' two handlers below do the same for rb2 and rb4.
        rb1.Checked = True
    End Sub
    Private Sub Combo6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo6.SelectedIndexChanged
        rb2.Checked = True
    End Sub
    Private Sub Combo4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo4.SelectedIndexChanged
        rb4.Checked = True
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        BerechnenAktion = -2
        perKnopf = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' True while one of the dialog's own buttons closes it. Closing it any other way (e.g. its
    ''' title-bar button) cancels like Abbrechen.
    ''' </summary>
    Private perKnopf As Boolean

    Private Sub Berechnen_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs for every close, including those from the buttons above.
        If Not perKnopf Then BerechnenAktion = 0
        ' Cleared so that the next opening starts out treating a close as a cancel.
        perKnopf = False
    End Sub
End Class
