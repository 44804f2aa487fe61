' Lets the user switch between twenty data slots listed in a tree, asks about unsaved input when
' switching or closing, and runs the calculation for the active slot. Tree_AfterSelect turns the
' selected child node into Knotenindex (0 to 19) and from it sets the shared form state KNr (the
' slot's base number), Groupname and TabArt. AktivenKreditberechnen later reads that state: KNr
' picks the data check and header, and Knotenindex picks the calculation routine. When
' datenänderung is set, a switch can save under the old KNr, drop the edits, or be undone by
' reselecting the old node. Closing the form asks the same question.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the old KNr, TabArt and Knotenindex first, so a Cancel can put all three back and a
    ''' Yes can save under the old slot.
    ''' </summary>
    Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree.AfterSelect
        Try
            Dim nav As Integer
            nav = KNr   ' aktuelle KNr navigiert zwischen den Karteikarten'
            Dim merke As Integer
            Dim Dummy As Object
            Dim mN As Integer   ' zur navigation'
            ' TabArt is 0 before any slot has been shown, so the restore value falls back to tab
            ' kind 1.
            mN = TabArt   'Tableauart'
            If mN = 0 Then mN = 1

            Dim mK As Integer     ' Knotenindex der ALTEN Karteikarte'
            mK = Knotenindex

            ausblenden()
            ' Child c of root r gives Knotenindex r*5 + c; for example, the third child of the
            ' second root gives 1*5 + 2 = 7. If a root header is selected, no branch matches and
            ' Knotenindex keeps its old value, so KNr is recomputed to the old slot.
            If Tree.Nodes.Item(0).Nodes.Item(0).IsSelected = True Then
                Knotenindex = 0
            ElseIf Tree.Nodes.Item(0).Nodes.Item(1).IsSelected = True Then
                Knotenindex = 1
            ElseIf Tree.Nodes.Item(0).Nodes.Item(2).IsSelected = True Then
                Knotenindex = 2
            ElseIf Tree.Nodes.Item(0).Nodes.Item(3).IsSelected = True Then
                Knotenindex = 3
            ElseIf Tree.Nodes.Item(0).Nodes.Item(4).IsSelected = True Then
                Knotenindex = 4
            ElseIf Tree.Nodes.Item(1).Nodes.Item(0).IsSelected = True Then
                Knotenindex = 5
            ElseIf Tree.Nodes.Item(1).Nodes.Item(1).IsSelected = True Then
                Knotenindex = 6
            ElseIf Tree.Nodes.Item(1).Nodes.Item(2).IsSelected = True Then
                Knotenindex = 7
            ElseIf Tree.Nodes.Item(1).Nodes.Item(3).IsSelected = True Then
                Knotenindex = 8
            ElseIf Tree.Nodes.Item(1).Nodes.Item(4).IsSelected = True Then
                Knotenindex = 9
            ElseIf Tree.Nodes.Item(2).Nodes.Item(0).IsSelected = True Then
                Knotenindex = 10
            ElseIf Tree.Nodes.Item(2).Nodes.Item(1).IsSelected = True Then
                Knotenindex = 11
            ElseIf Tree.Nodes.Item(2).Nodes.Item(2).IsSelected = True Then
                Knotenindex = 12
            ElseIf Tree.Nodes.Item(2).Nodes.Item(3).IsSelected = True Then
                Knotenindex = 13
            ElseIf Tree.Nodes.Item(2).Nodes.Item(4).IsSelected = True Then
                Knotenindex = 14
            ElseIf Tree.Nodes.Item(3).Nodes.Item(0).IsSelected = True Then
                Knotenindex = 15
            ElseIf Tree.Nodes.Item(3).Nodes.Item(1).IsSelected = True Then
                Knotenindex = 16
            ElseIf Tree.Nodes.Item(3).Nodes.Item(2).IsSelected = True Then
                Knotenindex = 17
            ElseIf Tree.Nodes.Item(3).Nodes.Item(3).IsSelected = True Then
                Knotenindex = 18
            ElseIf Tree.Nodes.Item(3).Nodes.Item(4).IsSelected = True Then
                Knotenindex = 19


            End If
            Tree.Focus()

            ' Tilgungsplan slots start at 0 and Lebensversicherung slots at 1400, both in steps of
            ' 280. Investment slots start at 2800 and Ratenkredit slots at 3550, both in steps of
            ' 150. For example, Knotenindex 7 gives 1400 + 2*280 = 1960. AktivenKreditberechnen
            ' depends on these exact ranges.
            If Knotenindex = 0 Then
                Groupname = "Tilgungsplan Kredit 1"
                KNr = 0
                TabArt = 1
            ElseIf Knotenindex = 1 Then
                Groupname = "Tilgungsplan Kredit 2"
                KNr = 280
                TabArt = 1
            ElseIf Knotenindex = 2 Then
                Groupname = "Tilgungsplan Kredit 3"
                KNr = 560
                TabArt = 1
            ElseIf Knotenindex = 3 Then
                Groupname = "Tilgungsplan Kredit 4"
                KNr = 840
                TabArt = 1
            ElseIf Knotenindex = 4 Then
                Groupname = "Tilgungsplan Kredit 5"
                KNr = 1120
                TabArt = 1

            ElseIf Knotenindex = 5 Then
                Groupname = "Lebensversicherung 1"
                KNr = 1400
                TabArt = 2

            ElseIf Knotenindex = 6 Then
                Groupname = "Lebensversicherung 2"
                KNr = 1680
                TabArt = 2
            ElseIf Knotenindex = 7 Then
                Groupname = "Lebensversicherung 3"
                KNr = 1960
                TabArt = 2

            ElseIf Knotenindex = 8 Then
                Groupname = "Lebensversicherung 4"
                KNr = 2240
                TabArt = 2

            ElseIf Knotenindex = 9 Then
                Groupname = "Lebensversicherung 5"
                KNr = 2520
                TabArt = 2

            ElseIf Knotenindex = 10 Then
                Groupname = "Investment 1"
                KNr = 2800
                TabArt = 3
            ElseIf Knotenindex = 11 Then
                Groupname = "Investment 2"
                KNr = 2950
                TabArt = 3
            ElseIf Knotenindex = 12 Then
                Groupname = "Investment 3"
                KNr = 3100
                TabArt = 3
            ElseIf Knotenindex = 13 Then
                Groupname = "Investment 4"
                KNr = 3250
                TabArt = 3
            ElseIf Knotenindex = 14 Then
                Groupname = "Investment 5"
                KNr = 3400
                TabArt = 3

            ElseIf Knotenindex = 15 Then
                Groupname = "Ratenkredit 1"
                KNr = 3550
                TabArt = 4
            ElseIf Knotenindex = 16 Then
                Groupname = "Ratenkredit 2"
                KNr = 3700
                TabArt = 4
            ElseIf Knotenindex = 17 Then
                Groupname = "Ratenkredit 3"
                KNr = 3850
                TabArt = 4
            ElseIf Knotenindex = 18 Then
                Groupname = "Ratenkredit 4"
                KNr = 4000
                TabArt = 4
            ElseIf Knotenindex = 19 Then
                Groupname = "Ratenkredit 5"
                KNr = 4150
                TabArt = 4
            End If

            ' The prompt appears only when the slot really changes. Reselecting the same slot or
            ' clicking a header leaves nav equal to KNr, so pending edits stay without a question.
            If nav <> KNr And datenänderung = True Then
                Dummy = MsgBox("Nicht gespeicherte Daten gehen beim Beenden oder Wechsel innerhalb des Programms verloren." & vbCr &
                                "Wir empfehlen Ihnen Ihre Eingaben zu speichern." & vbCr & vbCr & "Möchten Sie nun speichern ?",
                                MsgBoxStyle.YesNoCancel, "Speichern")
                If Dummy = MsgBoxResult.Yes Then
                    ' KNr is set back to the old slot only while speichern() runs, so the edits
                    ' are stored there. The new KNr is then put back before the switch goes on.
                    merke = KNr
                    KNr = nav
                    speichern()
                    KNr = merke
                    datenänderung = False
                    datenänderungAussetzen = False

                ElseIf Dummy = MsgBoxResult.No Then
                    datenänderung = False
                    datenänderungAussetzen = False

                ElseIf Dummy = MsgBoxResult.Cancel Then
                    ' The flag is set before the old node is reselected. Setting Tree.SelectedNode
                    ' raises AfterSelect again, and that nested run must neither prompt nor
                    ' reload.
                    datenänderungAussetzen = True
                    KNr = nav
                    TabArt = mN
                    Knotenindex = mK

                    ' This is the reverse of the mapping above, so Knotenindex 7 selects
                    ' Tree.Nodes(1).Nodes(2). In the nested handler run, the mapping yields the
                    ' restored KNr, so nav equals KNr and no prompt appears. That run also clears
                    ' datenänderungAussetzen at its end.
                    Select Case Knotenindex
                        Case 0
                            Tree.SelectedNode = Tree.Nodes(0).Nodes(0)
                        Case 1
                            Tree.SelectedNode = Tree.Nodes(0).Nodes(1)
                        Case 2
                            Tree.SelectedNode = Tree.Nodes(0).Nodes(2)
                        Case 3
                            Tree.SelectedNode = Tree.Nodes(0).Nodes(3)
                        Case 4
                            Tree.SelectedNode = Tree.Nodes(0).Nodes(4)
                        Case 5
                            Tree.SelectedNode = Tree.Nodes(1).Nodes(0)
                        Case 6
                            Tree.SelectedNode = Tree.Nodes(1).Nodes(1)
                        Case 7
                            Tree.SelectedNode = Tree.Nodes(1).Nodes(2)
                        Case 8
                            Tree.SelectedNode = Tree.Nodes(1).Nodes(3)
                        Case 9
                            Tree.SelectedNode = Tree.Nodes(1).Nodes(4)
                        Case 10
                            Tree.SelectedNode = Tree.Nodes(2).Nodes(0)
                        Case 11
                            Tree.SelectedNode = Tree.Nodes(2).Nodes(1)
                        Case 12
                            Tree.SelectedNode = Tree.Nodes(2).Nodes(2)
                        Case 13
                            Tree.SelectedNode = Tree.Nodes(2).Nodes(3)
                        Case 14
                            Tree.SelectedNode = Tree.Nodes(2).Nodes(4)
                        Case 15
                            Tree.SelectedNode = Tree.Nodes(3).Nodes(0)
                        Case 16
                            Tree.SelectedNode = Tree.Nodes(3).Nodes(1)
                        Case 17
                            Tree.SelectedNode = Tree.Nodes(3).Nodes(2)
                        Case 18
                            Tree.SelectedNode = Tree.Nodes(3).Nodes(3)
                        Case 19
                            Tree.SelectedNode = Tree.Nodes(3).Nodes(4)

                    End Select

                End If
            End If


            ' The tabs are shown for TabArt after any Cancel restore, so the view matches the slot
            ' that ends up active.
            Tabzeigen(TabArt)
            treefarbe()

            ' With no file name there is nothing to reload for the new slot. A group header or the
            ' same slot is no new slot, so what was entered stays. The flag holds for this switch
            ' only.
            If datenänderungAussetzen = False And nav <> KNr Then
                If OpenFileDialog1.FileName <> "" Then öffnen()

            End If
            datenänderungAussetzen = False

        Catch
            ' Any exception ends the handler and only shows fehlertext in TTs. KNr, TabArt and
            ' Knotenindex keep whatever values they had reached by then.
            TTs.Text = fehlertext
        End Try
    End Sub
    Private Sub Form1_formclosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Focus moves to the tree before datenänderung is checked.
        Tree.Focus()
        If datenänderung = True Then
            Dim dummy As Object = MsgBox("Nicht gespeicherte Daten gehen beim Beenden oder Wechsel innerhalb des Programms verloren." & vbCr &
                               "Wir empfehlen Ihnen Ihre Eingaben zu speichern." & vbCr & vbCr & "Möchten Sie nun speichern ?",
                               MsgBoxStyle.YesNoCancel, "Speichern")
            ' Cancel keeps the form open, and the user's input stays in place.
            If dummy = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            ElseIf dummy = MsgBoxResult.No Then
                End
            ElseIf dummy = MsgBoxResult.Yes Then
                ' The data is saved under the current KNr, and closing then continues normally.
                ' Without pending changes the form closes without asking.
                speichern()

            End If
        End If
    End Sub


    ''' <summary>
    ''' The calculation depends on two pieces of state set by Tree_AfterSelect: KNr chooses the
    ''' check and header, and Knotenindex chooses the routine. Both come from the same selection, so
    ''' they agree; for example, Knotenindex 12 with KNr 3100 leads to datencheckInv and
    ''' rechnenInvest. Rechenart records the kind, from 1 to 4.
    ''' </summary>
    Private Sub AktivenKreditberechnen()
        Try
            Me.Cursor = Cursors.WaitCursor
            Tree.Focus()
            ' KNr below 1400 covers the five Tilgungsplan slots, 0 to 1120.
            If KNr < 1400 Then
                datencheck()
                Module1.Kopfzeile = combo1.Text & " " & Bezeichnung.Text
                Rechenart = 1

            ElseIf KNr >= 1400 And KNr <= 2520 Then
                datencheckLV()
                Module1.Kopfzeile = "Lebensversicherung " & LVName.Text
                Rechenart = 2

            ElseIf KNr >= 2800 And KNr <= 3400 Then
                datencheckInv()
                Module1.Kopfzeile = "Investment " & Fondsbezeichnung.Text
                Rechenart = 3

            ElseIf KNr >= 3550 And KNr <= 4150 Then
                datencheckRKredit()
                Module1.Kopfzeile = "Ratenkredit " & RKreditbezeichnung.Text
                Rechenart = 4
            End If
            ' datenok is read after the check for the active range. If it is False, the method
            ' stops before any layout change or calculation.
            If datenok = False Then Exit Sub

            ' Moving a control to 15000 places it far outside the visible area, which hides it.
            ' Here Combo6 and fg are moved into view, while Combo7 and fggestilgplan are moved out
            ' of it. Tableauart 0 goes with the layout in which Combo6 is shown.
            Combo6.Location = New Drawing.Point(8, 19)
            Combo7.Location = New Drawing.Point(8, 15000)
            Tableauart = 0

            GroupBox2.Text = Groupname
            fggestilgplan.Location = New Drawing.Point(15000, 0)

            fg.Location = New Drawing.Point(6, 45)

            Combo6.Select()
            fgstilg.Select(0, 0, 0, 0)
            fgzins.Select(0, 0, 0, 0)
            fggebühr.Select(0, 0, 0, 0)
            fgrate.Select(0, 0, 0, 0)
            ' Knotenindex 0 to 4 calls rechnen, 5 to 9 calls rechnenLV, 10 to 14 calls
            ' rechnenInvest, and 15 to 19 calls rechnenRKredit. Each range is the same group of
            ' tree children that Tree_AfterSelect maps.
            If Knotenindex < 5 Then rechnen() _
                Else If Knotenindex >= 5 And Knotenindex <= 9 Then rechnenLV() _
                Else If Knotenindex >= 10 And Knotenindex <= 14 Then rechnenInvest() _
                Else If Knotenindex >= 15 And Knotenindex <= 19 Then rechnenRKredit()

            ' The short result is built from fg after the calculation has run. Combo6 is then
            ' reset to its first entry.
            ergebniskurz(fg)
            If Combo6.SelectedIndex <> 0 Then Combo6.SelectedIndex = 0
            einblenden()  'um Btn Einblenden auszuführen'
            ergebnisanzeige()
            Me.Cursor = Cursors.Default
            ToolStrip1.Focus()
        Catch
            ' A failure at any step leaves the layout as far as it had got and shows fehlertext in
            ' TTs.
            TTs.Text = fehlertext
        End Try
    End Sub


End Class
