' Validates the inputs of three calculation types (life insurance, instalment credit and
' investment fund) before a calculation runs, and guides the user to the faulty input. Each check
' routine resets the status label TTs, clears the shared flag datenok and sorts its payment grids.
' It then tests fields and grid rows in a fixed order and stops at the first failure. A failure
' calls treefarbe, brings the matching panel forward through Tabzeigen, colours the status label
' and usually the offending control, and leaves datenok False. Only when every test passes does
' datenok become True, so the flag reflects the most recent check run; the two event handlers at
' the end forward a Combo6 selection to ergebnisanzeige and the Excel toolbar click to
' Exceltabelle_erstellen.
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' ##############################################
    '                Versionsdaten
    '*************************************************
    ' minor: Verbesserungen ohne neue Funktionen,
    ' major: neue Funktion / Major release, 
    ' build: Anzahl Fehlerbehebungen,
    ' Revision: Programmergänzungen ohne Fehlerbehebungen
    '
    ' Revision: 29.04.2020 Fehlermeldungen zeigen
    ' Build: 29.01.2018 1.0.0.3 Programmrevision für Excel2013
    ' Major: 22.10.2011 1.0.0.2 div. Verbesserungen
    ' Major: 22.01.2008 1.0.0.1 GUI überarbeitet
    ' Major: 09.03.2006 1.0 Erste Endversion

    'Grundlagen für die Kreditrechnung

    'Daten der Lebensversicherung überprüfen bevor Software ausgeführt wird
    Private Sub datencheckLV()
        ' Checks the life insurance inputs in a fixed order: blank numeric fields become zero and
        ' the payment grid is sorted, then the maturity benefit (only when RadioButton12 is
        ' checked), the premium, the expiry date and the grid rows are tested, and the first
        ' failing test ends the routine.
        Try
            Me.Cursor = Cursors.Default
            TTs.Text = ""
            TTs.BackColor = Color.Empty

            ' Cleared first so that every early Exit Sub leaves the flag False; it is set True
            ' only as the last step.
            datenok = False
            'Nulleinträge: Prüfung, falls bei der Zusammenfassung in der
            'Datenbank die entsprechende Datensätze gelöscht wurden
            If LVRate.Text = "" Then LVRate.Value = 0
            If DynEuro.Text = "" Then DynEuro.Value = 0
            If Dynproz.Text = "" Then Dynproz.Value = 0
            If DynAnzahl.Text = "" Then DynAnzahl.Value = 0
            If AnzMon.Text = "" Then AnzMon.Value = 0
            If Ablaufleistung.Text = "" Then Ablaufleistung.Value = 0
            If LVRendite.Text = "" Then LVRendite.Value = 0

            'Zuerst die Lebensversicherungsraten sortieren
            sortiergrid(fgLVSz, 1)
            'Prüfung der Versicherungsdaten
            If Ablaufleistung.Value = 0 And RadioButton12.Checked = True Then
                'Versicherungsdaten anzeigen
                treefarbe()
                ' Error path used by every check here: treefarbe is called, Tabzeigen(2) brings
                ' the insurance panel TabD forward, then the status label and the field are
                ' coloured and focused before leaving.
                Tabzeigen(2)
                ' The colour (255, 160, 122) marks every error in this file, both on TTs and on
                ' the offending control.
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Ablaufleistung der Lebensversicherung ein."
                Ablaufleistung.BackColor = Color.FromArgb(255, 160, 122)
                Ablaufleistung.Focus()
                Exit Sub
            Else
                ' Resetting to Color.Empty removes a highlight left by an earlier failed run once
                ' the value is present.
                Ablaufleistung.BackColor = Color.Empty
            End If

            If LVRate.Value = 0 Then
                'Versicherungsdaten anzeigen
                treefarbe()
                Tabzeigen(2)
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Lebensversicherungsrate ein."
                LVRate.BackColor = Color.FromArgb(255, 160, 122)
                LVRate.Focus()
                Exit Sub
            Else
                LVRate.BackColor = Color.Empty
                'weiter wenn jedes Datum stimmt und das Datum, wo die einzelnen Ratenzahlungen aufhören
            End If

            Dim datumdauer As Date 'Daten in der VerDauerStelle aktualisieren nach dem Füllen der Ratentabelle
            'oder vorher wenn die Fix-Daten verwendet werden!
            If RadioButton10.Checked = True Then
                ' With RadioButton10 checked, the end of premium payments is derived as LVDatum
                ' plus AnzMon months, e.g. AnzMon 120 gives a date ten years after LVDatum and
                ' AnzMon 0 gives LVDatum itself; otherwise the entered Ratenddatum is used.
                datumdauer = DateAdd(Microsoft.VisualBasic.DateInterval.Month, AnzMon.Value, LVDatum.Value)
            Else
                datumdauer = Ratenddatum.Value
            End If

            'Prüfung, ob die VerDauerStelle in der Zukunft liegt, wenn die vorherige Information übernommen wird
            If Ablaufdatum.Value < datumdauer Then
                'Versicherungsdaten anzeigen
                treefarbe()
                ' An expiry date equal to the payment end passes; only a strictly earlier
                ' Ablaufdatum reaches this error.
                Tabzeigen(2)
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Das Ablaufdatum darf nicht vor dem Ende der Beitragszahlungsdauer liegen."
                Ablaufdatum.BackColor = Color.FromArgb(255, 160, 122)
                Ablaufdatum.Focus()
                Exit Sub
            Else
                Ablaufdatum.BackColor = Color.Empty
            End If

            ' hi8 counts the empty cells among columns 1 to 3 and is not reset per row. This holds
            ' because a non-zero count always ends the loop, so only a zero is ever carried
            ' forward; fully filled rows keep it at 0 and the scan moves on.
            hi8 = 0
            For i = 1 To 49
                If fgLVSz(i, 1) = "" Then hi8 += 1
                If fgLVSz(i, 2) = "" Then hi8 += 1
                If fgLVSz(i, 3) = "" Then hi8 += 1

                ' All three cells empty marks the first unused row. If column 4 is empty too, rows
                ' 1 to 49, columns 1 to 3 get the White style and the scan stops, so rows below
                ' are not examined. A value in column 4 alone counts as an incomplete row.
                If hi8 = 3 Then
                    If fgLVSz(i, 4) = "" Then
                        Dim r1f As C1.Win.C1FlexGrid.CellRange = fgLVSz.GetCellRange(1, 1, 49, 3)
                        r1f.Style = fgLVSz.Styles("White")
                        Exit For
                    Else
                        treefarbe()
                        Tabzeigen(2)
                        ' Grid errors focus no control; TabD is switched to its page at index 1
                        ' instead.
                        TabD.SelectedIndex = 1
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                        Exit Sub
                    End If
                ElseIf hi8 < 3 And hi8 > 0 Then
                    ' One or two empty cells means a partly filled row, e.g. a date and an amount
                    ' with column 3 blank gives hi8 = 1.
                    treefarbe()
                    Tabzeigen(2)
                    TabD.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If

            Next
            ' Reached only after every test above passed. This includes the case where all 49 rows
            ' are filled and the loop ends without restyling the grid.
            datenok = True
            TTs.BackColor = Color.Empty
        Catch
            ' Any exception only shows fehlertext; since datenok was cleared at the start and is
            ' set True at the end, an exception before that point leaves it False.
            TTs.Text = fehlertext
        End Try

    End Sub

    'Daten der Ratenkreditrechnung überprüfen bevor Software ausgeführt wird
    Private Sub datencheckRKredit()
        ' Checks the instalment credit inputs. Combo13 selects the mode: index 0 validates count,
        ' amount and dates for a new calculation, and any other index validates DBetrag and the
        ' first grid date. The grid row scan itself runs only for index 1.
        Try
            Me.Cursor = Cursors.Default
            TTs.Text = ""
            TTs.BackColor = Color.Empty

            datenok = False

            'Prüfung der Werte für Daten für die Ratenkreditrechnung
            If RDarlehensbetrag.Text = "" Then RDarlehensbetrag.Value = 0
            If RZins.Text = "" Then RZins.Value = 0
            If RAnzahl.Text = "" Then RAnzahl.Value = 0
            If RBebkost.Text = "" Then RBebkost.Value = 0
            If RCourtage.Text = "" Then RCourtage.Value = 0
            If RKost.Text = "" Then RKost.Value = 0
            If RSVMonatsrate.Text = "" Then RSVMonatsrate.Value = 0
            If RSVGesamtsumme.Text = "" Then RSVGesamtsumme.Value = 0
            If DBetrag.Text = "" Then DBetrag.Value = 0
            If BKosten.Text = "" Then BKosten.Value = 0
            If SOkosten.Text = "" Then SOkosten.Value = 0
            If RVersicherung.Text = "" Then RVersicherung.Value = 0

            'Zuerst die Raten sortieren
            sortiergrid(fgRKredit, 1)
            'Prüfung der Werte für Anzahl der Raten des Ratenkredits
            If Combo13.SelectedIndex = 1 Then 'Prüfen, ob die Ratenzahlungen stimmen
                ' Same row scan as for the insurance grid but over four columns. A row with all
                ' four cells empty ends the scan and restyles columns 1 to 4 white, while one to
                ' three empty cells is an incomplete row.
                hi8 = 0
                For i = 1 To 49
                    If fgRKredit(i, 1) = "" Then hi8 += 1
                    If fgRKredit(i, 2) = "" Then hi8 += 1
                    If fgRKredit(i, 3) = "" Then hi8 += 1
                    If fgRKredit(i, 4) = "" Then hi8 += 1

                    If hi8 = 4 Then
                        Dim r1f As C1.Win.C1FlexGrid.CellRange = fgRKredit.GetCellRange(1, 1, 49, 4)
                        r1f.Style = fgRKredit.Styles("White")
                        Exit For
                    ElseIf hi8 < 4 And hi8 > 0 Then
                        treefarbe()
                        Tabzeigen(4)
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                        Exit Sub
                    End If

                Next
            End If

            If Combo13.SelectedIndex = 0 Then  'Falls neu berechnet werden soll!
                'Anzahl der Raten prüfen
                If RAnzahl.Value = 0 Then
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Bitte geben Sie die Ratenanzahl ein."
                    RAnzahl.BackColor = Color.FromArgb(255, 160, 122)
                    RAnzahl.Focus()
                    Exit Sub
                Else
                    RAnzahl.BackColor = Color.Empty
                End If

                'Kreditbetrag prüfen
                If RDarlehensbetrag.Value = 0 Then
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Bitte geben Sie den Kreditbetrag ein."
                    RDarlehensbetrag.BackColor = Color.FromArgb(255, 160, 122)
                    RDarlehensbetrag.Focus()
                    Exit Sub
                Else
                    RDarlehensbetrag.BackColor = Color.Empty
                End If

                'Prüfen ob 1. Zahlungsdatum größer als Start des Kredits
                If CDate(RRatbeginndatum.Value) < CDate(RAuszDatum.Value) Then
                    ' Equal dates pass; only a first instalment strictly before RAuszDatum fails.
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Die 1. Rate darf nicht vor dem Auszahlungsdatum liegen."
                    RRatbeginndatum.BackColor = Color.FromArgb(255, 160, 122)
                    RRatbeginndatum.Focus()
                    Exit Sub
                Else
                    RRatbeginndatum.BackColor = Color.Empty
                End If
            Else 'Prüfungen bei Datenbankausgabe
                ' Runs for every Combo13 index except 0, so with index 1 it follows the grid scan
                ' above.
                If DBetrag.Value = 0 Then
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Bitte geben Sie den Kreditbetrag ein."
                    DBetrag.BackColor = Color.FromArgb(255, 160, 122)
                    DBetrag.Focus()
                    Exit Sub
                Else
                    DBetrag.BackColor = Color.Empty
                End If

                'Prüfen, ob ein Ratendatum existiert
                If Not IsDate(fgRKredit(1, 1)) Then
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Bitte geben Sie das 1. Ratenzahlungsdatum ein."
                    ' No control is coloured here; the grid cursor is placed on row 1, column 1 so
                    ' the missing first date can be entered.
                    fgRKredit.Row = 1
                    fgRKredit.Col = 1
                    Exit Sub
                End If

                'Datenprüfung, ob das Ratendatum 1 größer gleich Kreditauszahlungsdatum
                If CDate(fgRKredit(1, 1)) < KAuszDatum.Value Then
                    ' The IsDate test above ensures CDate cannot fail here. In this mode the first
                    ' grid date is compared with KAuszDatum, not with RAuszDatum.
                    treefarbe()
                    Tabzeigen(4)
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Die 1. Rate darf nicht vor dem Auszahlungsdatum liegen."
                    Exit Sub
                End If
            End If

            datenok = True
            TTs.BackColor = Color.Empty
        Catch
            TTs.Text = fehlertext
        End Try

    End Sub
    'Tabs mit anderen Pointern wieder herstellen
    Private Sub Tabzeigen(ByVal index As Integer)
        ' Shows one of four panels: index 1 TabC, 2 TabD, 3 TabInvest, 4 TabRatenKredit. The
        ' chosen panel is placed at (173, 55) and the other three at x = 10300, far to the right
        ' and out of view, so all stay loaded. Any other index leaves the layout unchanged.
        Try
            Select Case index
                Case 1
                    TabC.Location = New Point(173, 55)
                    TabD.Location = New Point(10300, 55)
                    TabInvest.Location = New Point(10300, 55)
                    TabRatenKredit.Location = New Point(10300, 55)
                Case 2
                    TabC.Location = New Point(10300, 55)
                    TabD.Location = New Point(173, 55)
                    TabInvest.Location = New Point(10300, 55)
                    TabRatenKredit.Location = New Point(10300, 55)
                Case 3
                    TabC.Location = New Point(10300, 55)
                    TabD.Location = New Point(10300, 55)
                    TabInvest.Location = New Point(173, 55)
                    TabRatenKredit.Location = New Point(10300, 55)
                Case 4
                    TabC.Location = New Point(10300, 55)
                    TabD.Location = New Point(10300, 55)
                    TabInvest.Location = New Point(10300, 55)
                    TabRatenKredit.Location = New Point(173, 55)
            End Select
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    'Daten der Investmentrechnung überprüfen bevor die Software ausgeführt wird
    Private Sub datencheckInv()
        ' Checks the investment inputs. Both grids are sorted before row 1 is read, then the first
        ' payment is tested, then the payment and withdrawal dates are compared with InvAuszDatum,
        ' and finally both grids are scanned for incomplete rows.
        Try
            Me.Cursor = Cursors.Default
            TTs.Text = ""
            TTs.BackColor = Color.Empty

            datenok = False

            'Zuerst Raten sortieren
            sortiergrid(fgInvZ, 1)
            sortiergrid(fgInvE, 1)
            'Prüfung der Werte für Anzahl der Raten des Investmentfonds
            If Ausgabeaufschlag.Text = "" Then Ausgabeaufschlag.Value = 0
            If Kursgewinn.Text = "" Then Kursgewinn.Value = 0


            ' At least one payment is required in row 1: a valid date in column 1 and an amount in
            ' column 2 that is neither blank nor the text "0".
            If Not IsDate(fgInvZ(1, 1)) Or fgInvZ(1, 2) = "" Or fgInvZ(1, 2) = "0" Then
                treefarbe()
                Tabzeigen(3)
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Bitte geben Sie die Raten für den Investmentfonds ein."
                TabInvest.SelectedIndex = 1
                Exit Sub
            End If
            ' Payments must lie strictly before InvAuszDatum, so an equal date already fails;
            ' AndAlso keeps CDate from running on a non-date.
            If IsDate(fgInvZ(1, 1)) AndAlso CDate(fgInvZ(1, 1)) >= InvAuszDatum.Value Then
                treefarbe()
                Tabzeigen(3)
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Die erste Investmentrate muss vor dem Auszahlungsdatum liegen."
                TabInvest.SelectedIndex = 1
                Exit Sub
            End If
            ' If row 1 of the withdrawal grid holds no date, the comparison is skipped and an
            ' empty withdrawal grid passes. Withdrawal errors select TabInvest page 2, payment
            ' errors page 1.
            If IsDate(fgInvE(1, 1)) AndAlso CDate(fgInvE(1, 1)) >= InvAuszDatum.Value Then
                treefarbe()
                Tabzeigen(3)
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Ein Entnahmedatum muss vor dem Auszahlungsdatum des Investments liegen."
                TabInvest.SelectedIndex = 2
                Exit Sub
            End If

            ' Withdrawal rows have two columns and are scanned before the payment grid. Both cells
            ' empty ends the scan and restyles columns 1 to 2 white; exactly one empty cell is an
            ' incomplete row.
            hi8 = 0
            For i = 1 To 49
                If fgInvE(i, 1) = "" Then hi8 += 1
                If fgInvE(i, 2) = "" Then hi8 += 1
                If hi8 = 2 Then
                    Dim r1f As C1.Win.C1FlexGrid.CellRange = fgInvE.GetCellRange(1, 1, 49, 2)
                    r1f.Style = fgInvE.Styles("White")
                    Exit For
                ElseIf hi8 < 2 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(3)
                    TabInvest.SelectedIndex = 2
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If
            Next

            ' Payment rows follow the insurance grid rule. Columns 1 to 3 empty with column 4 also
            ' empty ends the scan, while a filled column 4 or one to two empty cells is an error.
            hi8 = 0
            For i = 1 To 49
                If fgInvZ(i, 1) = "" Then hi8 += 1
                If fgInvZ(i, 2) = "" Then hi8 += 1
                If fgInvZ(i, 3) = "" Then hi8 += 1

                If hi8 = 3 Then
                    If fgInvZ(i, 4) = "" Then
                        Dim r1f As C1.Win.C1FlexGrid.CellRange = fgInvZ.GetCellRange(1, 1, 49, 3)
                        r1f.Style = fgInvZ.Styles("White")
                        Exit For
                    Else
                        treefarbe()
                        Tabzeigen(3)
                        TabInvest.SelectedIndex = 1
                        TTs.BackColor = Color.FromArgb(255, 160, 122)
                        TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                        Exit Sub
                    End If
                ElseIf hi8 < 3 And hi8 > 0 Then
                    treefarbe()
                    Tabzeigen(3)
                    TabInvest.SelectedIndex = 1
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    TTs.Text = "Mindestens eine Zeile enthält unvollständige Eingaben"
                    Exit Sub
                End If

            Next

            ' Set only after the date tests and both grid scans passed; the status text is cleared
            ' as well.
            datenok = True
            TTs.Text = ""
            TTs.BackColor = Color.Empty
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub Combo6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo6.SelectedIndexChanged
        ' Changing the Combo6 selection refreshes the result display through ergebnisanzeige, then
        ' returns focus to the Tree control.
        ergebnisanzeige()
        Tree.Focus()
    End Sub

    Private Sub ToolStripExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripExcel.Click
        ' The toolbar click is handed on to Exceltabelle_erstellen.
        Exceltabelle_erstellen()
    End Sub

End Class
