' Reacts to the form's input controls and menus. Radio-button groups and combo boxes enable or
' disable the inputs that belong to the chosen mode. Some combo boxes swap which grid or group box
' is seen by moving the others to far-off coordinates instead of hiding them. Each radio group's
' handlers call one shared helper that reads every button of the group, so whichever button's
' CheckedChanged fires, the enabled fields end up matching the checked button. Most handlers catch
' any exception and only write fehlertext into TTs. Calculation and printing branch on action
' codes, BerechnenAktion read after a modal dialog closes and DruckenAktion set by the menu, and
' build print headers from the form-wide Kopfzeile, docname and Fußzeile.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.win.C1FlexGrid.Util

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variablen und Konstanten"
    '---------------------------------------------------------------------


#End Region

    ''' <summary>
    ''' Switches the settlement inputs by loan type. Indices 0 and 1 open all of them. Any
    ''' other index, including -1 with nothing selected, ties repayment settlement to interest
    ''' settlement and locks those inputs. Errors only set the status text.
    ''' </summary>
    Private Sub combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo1.SelectedIndexChanged

            Try

                Select Case combo1.SelectedIndex

                    Case 0, 1     'Annuitätendarlehen, Tilgungsdarlehen
                        GroupBox3.Enabled = True
                        RadioButton3.Enabled = True
                        Combo4.Enabled = True     'Zinsverrechnung
                        Combo3.Enabled = True     'Tilgungsverrechnung
                        Tilgungsdatum.Enabled = True  'tatsächliches Datum der ersten Rate
                        combo5.Enabled = True   'Zinsen bis Tilgungsbeginn

                    ' Leaves RadioButton1 checked and Tzins at 0, with the whole GroupBox3
                    ' disabled so neither can be changed until index 0 or 1 is chosen again.
                    Case Else   'Festdarlehen
                        ' Checking RadioButton1 runs Tilgungsfelder_freigeben through its CheckedChanged
                        ' handler, so the repayment field is enabled and then set to 0.
                        RadioButton1.Checked = True
                        Tzins.Value = 0
                        GroupBox3.Enabled = False
                        ' RadioButton3 is about to be disabled, so a checked RadioButton3 is first
                        ' moved to RadioButton4. Zinsbindungsfelder_freigeben then runs and enables the
                        ' month field for the fixed-interest period.
                        If RadioButton3.Checked = True Then
                            RadioButton4.Checked = True
                            RadioButton3.Checked = False
                        End If
                        RadioButton3.Enabled = False            'Ende Zinsbindung
                        ' Copying Zinsdatum makes the first repayment date equal to the interest
                        ' date. Zinsdatum_lostfocus keeps that link later, but only while combo1
                        ' is at index 2.
                        Tilgungsdatum.Value = Zinsdatum.Value   'erstes Datum der Tilgung 
                        Tilgungsdatum.Enabled = False   'Datum Erste Tilgung
                        ' Both settlement intervals take Combo2's index directly, so they rely on items
                        ' at the same positions.
                        Combo4.SelectedIndex = Combo2.SelectedIndex          'Zinsverrechnung
                        Combo3.SelectedIndex = Combo2.SelectedIndex       'Tilgungsverrechnung
                        Combo4.Enabled = False       'Zinsverrechnung
                        Combo3.Enabled = False      'Tilgungsverrechnung
                        ' combo5 is set to index 0 before it is locked, so the disabled box still
                        ' holds a known choice.
                        combo5.SelectedIndex = 0       'Zinsen bis Tilgungsbeginn
                        combo5.Enabled = False   'Zinsen bis Tilgungsbeginn


                End Select

            Catch
                ' Steps before a failing one stay applied, so the controls can be left partly
                ' switched.
                TTs.Text = fehlertext
            End Try
        End Sub

    ''' <summary>
    ''' The settlement intervals follow Combo2 only in mode 2 of combo1. In the other modes the user's own
    ''' choice stays.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged
        ' With combo1 at 2, Combo4 and Combo3 are disabled, so this copy is how they change. A
        ' Combo2 index that has no item at the same position in them raises
        ' ArgumentOutOfRangeException, which is not caught here.
        If combo1.SelectedIndex = 2 Then
            Combo4.SelectedIndex = Combo2.SelectedIndex          'Zinsverrechnung
            Combo3.SelectedIndex = Combo2.SelectedIndex       'Tilgungsverrechnung

        End If
    End Sub

    ''' <summary>
    ''' Runs when the date control loses focus, not on every value change, so a date set in code
    ''' without focus leaving is not copied.
    ''' </summary>
    Private Sub Zinsdatum_lostfocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zinsdatum.LostFocus
        If combo1.SelectedIndex = 2 Then
            Tilgungsdatum.Value = Zinsdatum.Value   'erstes Datum der Tilgung 
        End If
    End Sub

    Private Sub Combo7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo7.SelectedIndexChanged
            Try
                ' One of the chosen pair is placed at (6, 45) and the others at x 15000, far
                ' outside the visible area. A SelectedIndex of -1 matches no case and changes
                ' nothing.
                Select Case Combo7.SelectedIndex

                    Case 0     ' neue Berechnung
                    fggestilgplan.Location = New Point(6, 45)       'um nach links geschoben
                    fgD.Location = New Point(15000, 0)
                    fg.Location = New Point(15000, 0)  'um nach links geschoben
                    fggestilgplan.Select(0, 0, 0, 0)    ' Markierung aufheben

                Case 1     ' Jahresweise Gesamtprojekt

                    ' Runs before the grids move. If it throws, the Catch skips the moves and the
                    ' previous layout stays.
                    JahresweiseGesamtprojekt()
                        fggestilgplan.Location = New Point(15000, 0)       'um nach links geschoben
                        fgD.Location = New Point(6, 45)
                        fg.Location = New Point(15000, 0)  'um nach links geschoben
                        fgD.Select(0, 0, 0, 0)    ' Markierung aufheben


                End Select

            Catch
                TTs.Text = fehlertext
            End Try
        End Sub

    Private Sub DruckenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem1.Click
        ' The menu prints the plan shown, as the dialog's "Tilgungsplan" does.
        DruckenAktion = 2
        drucken()

    End Sub

    ''' <summary>
    ''' RadioButton1, 2 and 6 share Tilgungsfelder_freigeben. The unchecked button's event also
    ''' reaches it, and it reads the new state of all three buttons.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Tilgungsfelder_freigeben()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Tilgungsfelder_freigeben()
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        Tilgungsfelder_freigeben()
    End Sub

    ''' <summary>
    ''' Exactly one of Tzins, Rate and RSchuld ends up enabled, the one matching the checked button.
    ''' If none of the three is checked, the fields keep their state.
    ''' </summary>
    Private Sub Tilgungsfelder_freigeben()    '####################################NEU
        Try
            If RadioButton1.Checked = True Then ' Durchschnittliche Tilgung
                Tzins.Enabled = True       ' Tilgung eingeben
                Rate.Enabled = False
                RSchuld.Enabled = False


            ElseIf RadioButton2.Checked = True Then
                Tzins.Enabled = False      ' Rate eingeben
                Rate.Enabled = True
                RSchuld.Enabled = False


            ElseIf RadioButton6.Checked = True Then
                Tzins.Enabled = False      ' Rschuld eingeben
                Rate.Enabled = False
                RSchuld.Enabled = True
            End If
        Catch
            TTs.Text = fehlertext
        End Try


    End Sub

    ''' <summary>
    ''' RadioButton3, 4 and 5 share Zinsbindungsfelder_freigeben in the same way.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        Zinsbindungsfelder_freigeben()
    End Sub

    ''' <summary>
    ''' RadioButton3 disables both inputs, RadioButton4 enables only the month count and
    ''' RadioButton5 only the end date. With none checked, nothing changes.
    ''' </summary>
    Private Sub Zinsbindungsfelder_freigeben()    '####################################NEU
        Try
            If RadioButton3.Checked = True Then ' unverändert
                Zinsbindung.Enabled = False       ' Zinbindungsdauer eingeben
                Zinsbindungsdatum.Enabled = False

            ElseIf RadioButton4.Checked = True Then
                Zinsbindung.Enabled = True        ' Zinsbindungsfrist (Monate)
                Zinsbindungsdatum.Enabled = False


            ElseIf RadioButton5.Checked = True Then ' Zinsbindung endet am
                Zinsbindung.Enabled = False
                Zinsbindungsdatum.Enabled = True

            End If
        Catch
            TTs.Text = fehlertext
        End Try


    End Sub

    ''' <summary>
    ''' RadioButton7 clears check2 before disabling it, so no tick remains on a locked box. The two
    ''' amount modes re-enable check2 and DynAnzahl but keep check2's value.
    ''' </summary>
    Private Sub rbLV1()    '####################################NEU
        Try
            If RadioButton7.Checked = True Then 'unverändert
                DynEuro.Enabled = False
                Dynproz.Enabled = False
                check2.Checked = False
                check2.Enabled = False
                DynAnzahl.Enabled = False


            ElseIf RadioButton8.Checked = True Then ' Euro Betrag
                DynEuro.Enabled = True
                Dynproz.Enabled = False
                check2.Enabled = True
                DynAnzahl.Enabled = True


            ElseIf RadioButton9.Checked = True Then ' Prozentstz

                DynEuro.Enabled = False
                Dynproz.Enabled = True
                check2.Enabled = True
                DynAnzahl.Enabled = True


            End If
        Catch
            TTs.Text = fehlertext
        End Try


    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rbLV1()
    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rbLV1()
    End Sub

    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rbLV1()
    End Sub

    ''' <summary>
    ''' Only one of AnzMon and Ratenddatum is enabled, per RadioButton10 or RadioButton11. There is
    ''' no Try, so an exception goes back to the event that raised it.
    ''' </summary>
    Private Sub rbLV2() ' Laufzeitende
        If RadioButton10.Checked = True Then 'Anzahl der Monate AnzMon
            AnzMon.Enabled = True
            Ratenddatum.Enabled = False

        ElseIf RadioButton11.Checked = True Then 'Ratenddatum
            AnzMon.Enabled = False
            Ratenddatum.Enabled = True
        End If
    End Sub
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        rbLV2()
    End Sub

    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        rbLV2()
    End Sub

    ''' <summary>
    ''' Same enabling rule for Ablaufleistung and LVRendite as rbLV.
    ''' </summary>
    Private Sub rbLV3() ' Ablaufleistung - Laufzeit
        If RadioButton12.Checked = True Then 'Ablaufleistung
            Ablaufleistung.Enabled = True
            LVRendite.Enabled = False

        ElseIf RadioButton13.Checked = True Then 'LV-Rendite
            Ablaufleistung.Enabled = False
            LVRendite.Enabled = True
        End If
    End Sub


    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rbLV3()
    End Sub

    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rbLV3()
    End Sub

    ''' <summary>
    ''' Combo15 is enabled only together with RSVGesamtsumme.
    ''' </summary>
    Private Sub rbRK()    '####################################NEU
        Try
            ' RadioButton14 disables all three inputs. Each of the other two enables only its own
            ' field, and RSVGesamtsumme brings Combo15 with it.
            If RadioButton14.Checked = True Then 'Rate und Restschuld unverändert
                RSVMonatsrate.Enabled = False
                RSVGesamtsumme.Enabled = False
                Combo15.Enabled = False

            ElseIf RadioButton15.Checked = True Then ' Monatliche Rate
                RSVMonatsrate.Enabled = True
                RSVGesamtsumme.Enabled = False
                Combo15.Enabled = False

            ElseIf RadioButton16.Checked = True Then 'Restschuld (Sparverpflichtung)
                RSVMonatsrate.Enabled = False
                RSVGesamtsumme.Enabled = True
                Combo15.Enabled = True

            End If
        Catch
            TTs.Text = fehlertext
        End Try

    End Sub
    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged
        rbRK()
    End Sub

    Private Sub RadioButton15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged
        rbRK()
    End Sub

    Private Sub RadioButton16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton16.CheckedChanged
        rbRK()
    End Sub

    Private Sub Combo12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo12.SelectedIndexChanged
        Try
            ' Index 0 disables combo10 and its label. Indices 1 and 2 set the label to follow-up
            ' rates, indices 3 and 4 to start rates, so the label names which rates combo10's
            ' rounding applies to. -1 matches no case.
            Select Case Combo12.SelectedIndex
                Case 0 'originalrate

                    Label63.Text = "Rundung der Raten"
                    Label63.Enabled = False
                    combo10.Enabled = False

                Case 1 'monatlich aufrunden
                    Label63.Text = "Folgeraten runden auf"
                    Label63.Enabled = True
                    combo10.Enabled = True


                Case 2 'monatlich abrunden
                    Label63.Text = "Folgeraten runden auf"
                    Label63.Enabled = True
                    combo10.Enabled = True


                Case 3 'Startrate aufrunden
                    Label63.Text = "Startraten runden auf"
                    Label63.Enabled = True
                    combo10.Enabled = True


                Case 4 'Startrate abrunden
                    Label63.Text = "Startraten runden auf"
                    Label63.Enabled = True
                    combo10.Enabled = True

            End Select
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub Combo13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo13.SelectedIndexChanged
        Try
            ' Same off-screen swap as Combo7: the chosen group box goes to (3, 30) and the other
            ' to x 30000. Only indices 0 and 1 move anything.
            Select Case Combo13.SelectedIndex
                Case 0
                    GroupBox13.Location = New Point(3, 30)
                    GroupBox19.Location = New Point(30000, 38)


                Case 1
                    GroupBox13.Location = New Point(30000, 38)
                    GroupBox19.Location = New Point(3, 30)


            End Select
        Catch
            TTs.Text = fehlertext
        End Try

    End Sub


    Private Sub VerwaltungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerwaltungToolStripMenuItem.Click
        Verwaltung.ShowDialog()

    End Sub

    Private Sub KalenderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KalenderToolStripMenuItem.Click
        Form3a.ShowDialog()
    End Sub

    Private Sub Effdarstellung()  ' Sub aus BverwaltungNeu bzw. Kreditmodul ; Daten in fgeffzins vorhanden
        Try
            ' The preview form comes from PrintParameters and is adjusted before PrintGrid opens
            ' it, so its title, manual position and maximised state apply to the preview shown.
            Dim pVorschau As Form = fgefftableau.PrintParameters.PrintPreviewDialog

            Druckformatierung()

            pVorschau.Text = docname
            pVorschau.StartPosition = FormStartPosition.Manual

            pVorschau.WindowState = FormWindowState.Maximized
            fg.Select(0, 0, 0, 0)

            fgefftableau.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)

            ' PrintGrid with ShowPreviewDialog opens the preview. The header joins
            ' "Effektivzinssatz  ", Kopfzeile and effzi, followed by " %".
            fgefftableau.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, "Effektivzinssatz  " & Kopfzeile & " " & effzi & " %", Fußzeile)

        Catch
            TTs.Text = fehlertext
        End Try


    End Sub
    Private Sub Barwertdarstellung() ' Sub aus BverwaltungNeu bzw. Kreditmodul ; Daten in fgeffzins vorhanden

        Try
            ' barwert starts at 0. It stays 0 in the header when fgVW(20, 1) holds a value outside
            ' 0 to 4, because no case then runs.
            Dim barwert As Double

            ' fgVW(20, 1) picks the present-value routine. All five receive fgeffzins, fgVW(21, 1)
            ' and fgBarwerttableau, and only the Case 0 and Case 4 routines get an extra 0
            ' argument.
            Select Case fgVW(20, 1)
                Case 0
                    BarwertPangVAlt(fgeffzins, fgVW(21, 1), "", 1, 0, barwert, fgBarwerttableau)

                Case 1
                    BarwertAIDBBAR(fgeffzins, fgVW(21, 1), "", 1, barwert, fgBarwerttableau)

                Case 2
                    BarwertISMABar(fgeffzins, fgVW(21, 1), "", 1, barwert, fgBarwerttableau)

                Case 3

                    BarwertPAngVNeuBar(fgeffzins, fgVW(21, 1), "", 1, barwert, fgBarwerttableau)

                Case 4
                    KlassikBarwert(fgeffzins, fgVW(21, 1), 0, "", 1, barwert, fgBarwerttableau)

            End Select

            runden(barwert, 2)

            Dim pVorschau As Form = fgBarwerttableau.PrintParameters.PrintPreviewDialog

            Druckformatierung()

            pVorschau.Text = docname
            pVorschau.StartPosition = FormStartPosition.Manual

            pVorschau.WindowState = FormWindowState.Maximized
            fg.Select(0, 0, 0, 0)

            fgBarwerttableau.PrintParameters.HeaderFont = New Font("Tahoma", 12, FontStyle.Bold)

            ' fgVW(21, 1) and barwert are joined as text. For example, Kopfzeile "Gesamtprojekt",
            ' a rate of 3 and barwert 1000 give "Barwert  Gesamtprojekt bei 3% =1000".
            fgBarwerttableau.PrintGrid(docname, PrintGridFlags.ShowPreviewDialog, "Barwert  " & Kopfzeile & " bei " & fgVW(21, 1) & "% =" & barwert, Fußzeile)

        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub RückgängigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RückgängigToolStripMenuItem.Click
        ' ctrl z
        SendKeys.Send("{end}")
        SendKeys.Send("{Backspace}")

    End Sub

    Private Sub AusschneidenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AusschneidenToolStripMenuItem.Click
        ' Each clipboard item first selects the focused control's whole text with Home and
        ' Shift+End, so cut and copy take all of it and paste replaces all of it.
        SendKeys.Send("{home}")                     ' Text wird vollständig markiert
        SendKeys.Send("+({end})")
        SendKeys.Send("^(X)")                 'cut

    End Sub

    Private Sub KopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenToolStripMenuItem.Click
        SendKeys.Send("{home}")                     ' Text wird vollständig markiert
        SendKeys.Send("+({end})")
        SendKeys.Send("^(C)")

    End Sub

    Private Sub EinfügenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinfügenToolStripMenuItem.Click
        SendKeys.Send("{home}")                     ' Text wird vollständig markiert
        SendKeys.Send("+({end})")
        SendKeys.Send("^(V)")
    End Sub

    Private Sub Berechnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Berechnen.Click

        ' ShowDialog blocks until the dialog closes. Only then is BerechnenAktion read, and any
        ' value other than 1 or 2 does nothing.
        BerechnenButton.ShowDialog()

        If BerechnenAktion = 1 Then
            ' The wait cursor is shown only while the calculation runs and is reset after it
            ' returns.
            Cursor = Cursors.WaitCursor

            AktivenKreditberechnen()

            Cursor = Cursors.Default

        ElseIf BerechnenAktion = 2 Then
            Cursor = Cursors.WaitCursor
            ' Kopfzeile is set before Gesamtprojekt runs, so headers built from it read
            ' "Gesamtprojekt". Choice 1 keeps whatever Kopfzeile held before.
            Kopfzeile = "Gesamtprojekt"

            Gesamtprojekt()

            Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' These handlers are the ones wired to RadioButton12 and RadioButton13, and they route through
    ''' rbLV.
    ''' </summary>
    Private Sub RadioButton12_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        rbLV()
    End Sub

    Private Sub RadioButton13_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        rbLV()
    End Sub

    ''' <summary>
    ''' Enables Ablaufleistung or LVRendite to match the checked button. With neither checked, both
    ''' keep their state.
    ''' </summary>
    Private Sub rbLV() ' Ablaufleistung - Laufzeit
        If RadioButton12.Checked = True Then 'Ablaufleistung
            Ablaufleistung.Enabled = True
            LVRendite.Enabled = False

        ElseIf RadioButton13.Checked = True Then 'LV-Rendite
            Ablaufleistung.Enabled = False
            LVRendite.Enabled = True

        End If
    End Sub
    ''' <summary>
    ''' The Handles-wired events of RadioButton7, 8 and 9 route through LVDyn.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        LVDyn()
    End Sub

    Private Sub RadioButton8_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        LVDyn()
    End Sub

    Private Sub RadioButton9_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        LVDyn()
    End Sub

    ''' <summary>
    ''' Same rules as rbLV1 for DynEuro, Dynproz and check2, but DynAnzahl is left untouched.
    ''' RadioButton7 clears check2 before disabling it.
    ''' </summary>
    Private Sub LVDyn() 'Dynamisierung Euro, Prozentsatz oder unveränderlich
        If RadioButton7.Checked = True Then 'unveränderlich
            DynEuro.Enabled = False
            Dynproz.Enabled = False
            check2.Checked = False
            check2.Enabled = False
        ElseIf RadioButton8.Checked = True Then 'Euro Betrag
            DynEuro.Enabled = True
            Dynproz.Enabled = False
            check2.Enabled = True
        ElseIf RadioButton9.Checked = True Then
            DynEuro.Enabled = False
            Dynproz.Enabled = True
            check2.Enabled = True
        End If
    End Sub


    Private Sub TaschenrechnerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaschenrechnerToolStripMenuItem.Click
        Try
            ' Starts the program by bare file name. Any exception from the start shows the message
            ' box.
            Process.Start("calc.exe")

        Catch
            MsgBox("Der Windows-Taschnrechner wurde nicht gefunden")
        End Try
    End Sub

    Private Sub ImpressumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImpressumToolStripMenuItem.Click
        Try
            Dim laufzeitunterverzeichnis As String

            ' The help file is looked up in the running application's folder, and Process.Start
            ' opens it with the program associated with its file type. A failure is caught and
            ' ignored without any message.
            laufzeitunterverzeichnis = My.Application.Info.DirectoryPath

            laufzeitunterverzeichnis = laufzeitunterverzeichnis & "\" & "Impressum.chm"

            Process.Start(laufzeitunterverzeichnis)

        Catch

        End Try
    End Sub

    Private Sub NutzungsbestimmungenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NutzungsbestimmungenToolStripMenuItem.Click

        Try
            Dim laufzeitunterverzeichnis As String

            laufzeitunterverzeichnis = My.Application.Info.DirectoryPath

            ' Same lookup as the Impressum item, but here a failure shows ex.Message.
            laufzeitunterverzeichnis = laufzeitunterverzeichnis & "\" & "Nutzungsbedingungen.chm"

            Process.Start(laufzeitunterverzeichnis)

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)


        End Try
    End Sub

    Private Sub HilfeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HilfeToolStripMenuItem.Click
        ' Raises the form's help request as an F1 press does, so HelpProvider1 shows the help.
        OnHelpRequested(New HelpEventArgs(MousePosition))

    End Sub


    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click

        Try

            ' Process.Start with a web address opens it in the default handler for such addresses.
            ' Any failure shows ex.Message.
            Process.Start("http://www.fachportal.example/start/showdoi/?doi=XAAAD-42022&doicheck=DOICHECK_PLACEHOLDER&datum=&starter=autoren")

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

End Class
