' Handles saving the input data as a .PKR file, with and without a save dialog, and resetting the
' input form for a new calculation. speichern writes to the remembered Dateiname and hands over to
' speichernunter when no name is set yet. Both run Eingabedaten before EG is written. neueDatei
' clears the file state and the tree's check marks, then calls neu, which sets every input control
' and detail grid back to its default and picks the tab group from KNr. Each routine catches its
' own exceptions and shows fehlertext in TTs instead of passing the error on.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'zu speichernder Name
    '###############################################################
    'Speichern der Eingabedaten
    'Abspeichern des flexgrid EG als <Text>.PKR
    Private Sub speichernunter()
        Try
            ' Eingabedaten runs before the dialog, so EG is written with what that call leaves in
            ' it, even if the user then cancels.
            Eingabedaten()

            ' The filter offers only the .PKR pattern, so the dialog suggests that extension for
            ' new names.
            Me.SaveFileDialog1.Filter = "(*.PKR)|*.PKR"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then


                ' The grid is written as comma-separated text as it is displayed, in the system's
                ' default ANSI code page, so loading it back must use the same encoding.
                EG.SaveGrid(SaveFileDialog1.FileName, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)
                ' Keeping the chosen name lets a later speichern write without a dialog, and makes
                ' the open dialog start at this file.
                Dateiname = SaveFileDialog1.FileName
                OpenFileDialog1.FileName = Dateiname
                Me.Text = "Allround - Kreditrechner" & Programmname & "     " & Dateiname
            End If


        Catch ex As Exception
            ' Errors are swallowed here: the status text changes, Dateiname keeps its old value,
            ' and the caller goes on as if nothing failed.
            TTs.Text = fehlertext
        End Try
    End Sub
    'Abspeichern des flexgrid EG als Text.PKR
    Private Sub speichern()
        Try
            ' An empty Dateiname means the data was never saved or was reset by neueDatei, so the
            ' save-as path with the dialog is used.
            If Dateiname <> "" Then
                Eingabedaten()
                SaveFileDialog1.FileName = Dateiname
                EG.SaveGrid(SaveFileDialog1.FileName, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

            Else
                ' Clearing the suggested name makes the dialog open without the name of an earlier
                ' file.
                SaveFileDialog1.FileName = ""
                speichernunter()
            End If
        Catch ex As Exception
            TTs.Text = fehlertext
        End Try
    End Sub

    '################################################################################
    'Eingabemaske neu anzeigen
    'bestimmte Objekte leeren
    Private Sub neueDatei()
        Try
            ' With the name gone, the next speichern goes through the save-as dialog instead of
            ' overwriting the last file.
            Dateiname = ""
            OpenFileDialog1.FileName = ""
            EG.Clear()
            datenänderung = False
            ausblenden()
            ' Only the second level is unchecked: the top nodes' own check marks and any deeper
            ' nodes keep their state.
            For i = 0 To Tree.Nodes.Count - 1
                For j = 0 To Tree.Nodes.Item(i).Nodes.Count - 1
                    Tree.Nodes.Item(i).Nodes.Item(j).Checked = False
                Next
            Next
            ' This needs at least one top node with a child. Otherwise the exception is caught,
            ' fehlertext is shown and neu is never reached, so the form is not reset.
            Tree.SelectedNode = Tree.Nodes.Item(0).Nodes.Item(0)
            Tree.Focus()
            Tree.CollapseAll()
            neu()

        Catch ex As Exception
            TTs.Text = fehlertext
        End Try
    End Sub
    'Eingabemaske neu anzeigen
    Private Sub neu()
        Try
            'Form titel
            Me.Text = "Allround - Kreditrechner" & Programmname

            '###############################
            'Tab Finanzierung

            'Kredit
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
            Kreditdatum.Value = Today()
            Zahlungsdatum.Value = Today()
            Tilgungsdatum.Value = Today()
            Zinsdatum.Value = Today()
            Zinsbindungsdatum.Value = Today()
            combo5.SelectedIndex = 0
            Bezeichnung.Value = ""

            '#################################################
            '# Felder beschreiben
            '
            'Zinsänderung
            For i = 1 To 49
                For j = 1 To 2
                    fgzins(i, j) = ""
                Next
            Next
            ' Moving the selection to cell 0,0 stops an old cell range from staying highlighted or
            ' being edited in the emptied grid.
            fgzins.Select(0, 0, 0, 0)
            'Stilgung
            For i = 1 To 49
                For j = 1 To 4
                    fgstilg(i, j) = ""
                Next
                ' Column 5 gets False instead of an empty string, unlike the text columns 1 to 4.
                ' The same split applies to fggebühr column 5 and fgrate column 4.
                fgstilg(i, 5) = False
            Next
            fgstilg.Select(0, 0, 0, 0)
            'Geb
            For i = 1 To 49
                For j = 1 To 4
                    fggebühr(i, j) = ""
                Next
                fggebühr(i, 5) = False
            Next
            fggebühr.Select(0, 0, 0, 0)
            'Rate
            For i = 1 To 49
                For j = 1 To 3
                    fgrate(i, j) = ""
                Next
                fgrate(i, 4) = False
            Next
            fgrate.Select(0, 0, 0, 0)
            'Auszahlungen
            For i = 1 To 49
                For j = 1 To 2
                    fgAusz(i, j) = ""
                Next
            Next
            fgAusz.Select(0, 0, 0, 0)
            '################################################################################
            'Tabblatt
            'Fonds
            'LV
            For i = 1 To 49
                For j = 1 To 4
                    fgLVSz(i, j) = ""
                Next
            Next
            fgLVSz.Select(0, 0, 0, 0)
            'Investment zugang
            For i = 1 To 49
                For j = 1 To 4
                    fgInvZ(i, j) = ""
                Next
            Next
            fgInvZ.Select(0, 0, 0, 0)
            'Investment Ertrag
            For i = 1 To 49
                For j = 1 To 2
                    fgInvE(i, j) = ""
                Next
            Next
            fgInvE.Select(0, 0, 0, 0)


            '#########################################################################
            'Raten-Keditkonto

            For i = 1 To 49
                For j = 1 To 5
                    fgRKredit(i, j) = ""
                Next
            Next
            fgRKredit.Select(0, 0, 0, 0)


            '############################################
            'LV
            'mit gewinnbeteilung
            check1.Checked = False
            CheckBox1.Checked = False
            Ablaufleistung.Value = 0
            Combo8.SelectedIndex = 0
            Ablaufdatum.Value = Today()
            LVDatum.Value = Today()

            'Rentenfälligkeit abzüglich
            LVRate.Value = 0
            RadioButton7.Checked = True
            DynEuro.Value = 0
            Dynproz.Value = 0
            DynAnzahl.Value = 0
            check2.Checked = False
            'Rentengarantiezeit bis; Anzahl der Monate
            RadioButton10.Checked = True
            Ratenddatum.Value = Today()
            ' AnzMon is the only count that starts at 120 instead of 0.
            AnzMon.Value = 120
            RadioButton12.Checked = True

            'LV
            LVRendite.Value = 0
            LVName.Value = ""

            '#####################################################
            'Fonsanleihe
            Fondsbezeichnung.Value = ""
            Ausgabeaufschlag.Value = 0
            Kursgewinn.Value = 0
            InvAuszDatum.Value = Today()

            '#######################################################
            'Ratenkredit
            RDarlehensbetrag.Value = 0
            Combo9.SelectedIndex = 0
            RZins.Value = 0
            RAnzahl.Value = 0
            combo10.SelectedIndex = 0
            RBebkost.Value = 0
            RCourtage.Value = 0
            RKost.Value = 0
            RAuszDatum.Value = Today()
            RRatbeginndatum.Value = Today()
            RadioButton14.Checked = True
            RSVMonatsrate.Value = 0
            RSVGesamtsumme.Value = 0
            RKreditbezeichnung.Value = ""
            Combo11.SelectedIndex = 0
            Combo12.SelectedIndex = 0
            Combo13.SelectedIndex = 0
            Combo14.SelectedIndex = 0
            Combo15.SelectedIndex = 0
            Combo16.SelectedIndex = 0
            DBetrag.Value = 0
            KAuszDatum.Value = Today()
            BKosten.Value = 0
            SOkosten.Value = 0
            RVersicherung.Value = 0
            Combo17.SelectedIndex = 0
            combo18.SelectedIndex = 0
            combo19.SelectedIndex = 0
            Check3.Checked = False

            '###########################################################
            'Bildchen löschen

            TabImage_Löschen()

            '###########################################################
            TTs.Text = ""

            '##########################################################
            fg.Clear()
            '#################################################

            GroupBox1.Focus()

            'Auswahl der Objekte

            If KNr < 1400 Then
                Tabzeigen(1)
                TabC.SelectedIndex = 0
            ElseIf KNr >= 1400 And KNr <= 2520 Then
                Tabzeigen(2)
                TabD.SelectedIndex = 0
            ElseIf KNr >= 2800 And KNr <= 3400 Then
                Tabzeigen(3)
                TabInvest.SelectedIndex = 0
            ElseIf KNr >= 3550 And KNr <= 4150 Then
                Tabzeigen(4)
                TabRatenKredit.SelectedIndex = 0
            End If
            '##################################################



        Catch ex As Exception
            ' A failure here leaves the fields reset only up to the step that threw, and nothing
            ' after it runs.
            TTs.Text = fehlertext
        End Try
    End Sub


    '###############################################################
End Class
