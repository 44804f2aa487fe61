Imports C1.C1Excel
Imports C1.C1Pdf
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub öffnen()
        Try
            Me.Cursor = Cursors.WaitCursor
            ' An empty file name skips all loading, but the flag resets after the If still run.
            If OpenFileDialog1.FileName <> "" Then
                öffnenstart = True
                EG.LoadGrid(OpenFileDialog1.FileName, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)
                Dateiname = OpenFileDialog1.FileName
                If GesRechnen = False Then
                    ' Runs before any control is filled, so every value it sets that the file also
                    ' holds is overwritten below.
                    neu()
                End If
                Me.Text = "Allround - Kreditrechner" & Programmname & "     " & Dateiname
                TTs.Text = Dateiname
                ' KNr picks the scenario type by range: below 1400 annuity loan, 1400..2520 life
                ' insurance, 2800..3400 investment fund, 3550..4150 installment credit. A KNr in a
                ' gap between these ranges restores no inputs at all.
                If KNr < 1400 Then
                    TabC.SelectedIndex = 0
                    ' Combo indexes are stored as number text. The empty check avoids calling
                    ' CByte on "". A value above 255 or a non-number throws, so the Catch shows
                    ' fehlertext and the fields that follow stay unfilled.
                    If EG(KNr + 1, 2) <> "" Then combo1.SelectedIndex = CByte(EG(KNr + 1, 2))
                    Darlehensbetrag.Value = EG(KNr + 2, 2)
                    Disagio.Value = EG(KNr + 3, 2)
                    zins.Value = EG(KNr + 4, 2)
                    Zinsbindung.Value = EG(KNr + 5, 2)
                    ' Radio buttons are only ever set to True from a non-empty cell and are never
                    ' cleared here. An empty cell keeps whatever state the form had before.
                    If EG(KNr + 6, 2) <> "" Then RadioButton1.Checked = True
                    If EG(KNr + 7, 2) <> "" Then RadioButton2.Checked = True
                    If EG(KNr + 8, 2) <> "" Then Tzins.Value = CDbl(EG(KNr + 8, 2))
                    If EG(KNr + 9, 2) <> "" Then Rate.Value = EG(KNr + 9, 2)
                    If EG(KNr + 10, 2) <> "" Then Combo2.SelectedIndex = CByte(EG(KNr + 10, 2))
                    If EG(KNr + 11, 2) <> "" Then Combo3.SelectedIndex = CByte(EG(KNr + 11, 2))
                    If EG(KNr + 12, 2) <> "" Then Combo4.SelectedIndex = CByte(EG(KNr + 12, 2))
                    If EG(KNr + 13, 2) <> "" Then Kreditdatum.Value = EG(KNr + 13, 2)
                    If EG(KNr + 14, 2) <> "" Then Zahlungsdatum.Value = EG(KNr + 14, 2)
                    If EG(KNr + 15, 2) <> "" Then Tilgungsdatum.Value = EG(KNr + 15, 2)
                    If EG(KNr + 16, 2) <> "" Then Zinsdatum.Value = EG(KNr + 16, 2)
                    If EG(KNr + 17, 2) <> "" Then combo5.SelectedIndex = CByte(EG(KNr + 17, 2))
                    If EG(KNr + 18, 2) <> "" Then RadioButton3.Checked = True
                    If EG(KNr + 19, 2) <> "" Then RadioButton4.Checked = True
                    If EG(KNr + 20, 2) <> "" Then RadioButton5.Checked = True
                    If EG(KNr + 21, 2) <> "" Then Zinsbindungsdatum.Value = EG(KNr + 21, 2)
                    j = 21
                    ' Layout after the 21 fixed rows: five 49-row tables side by side. fgzins uses
                    ' rows KNr+22..70, fgstilg 71..119, fggebühr 120..168, fgrate 169..217 and
                    ' fgAusz 218..266. For example, j = 70 and i = 1 read row KNr+71. Resizing one
                    ' table shifts every later offset, including the flags at 267..271.
                    For i = 1 To 49
                        fgzins(i, 1) = EG(KNr + i + j, 1)
                        fgzins(i, 2) = EG(KNr + i + j, 2)
                    Next
                    ' The tab icon shows only when the first row, column 1, has content; data
                    ' starting in a later row leaves it hidden. The tab index does not follow the
                    ' order of the file blocks: interest changes are on page 2, special repayments
                    ' on page 1.
                    If fgzins(1, 1) <> "" Then TabC.TabPages(2).ImageIndex = 0 Else TabC.TabPages(2).ImageIndex = -1

                    j = 70
                    For i = 1 To 49
                        fgstilg(i, 1) = EG(KNr + i + j, 1)
                        fgstilg(i, 2) = EG(KNr + i + j, 2)
                        fgstilg(i, 3) = EG(KNr + i + j, 3)
                        fgstilg(i, 4) = EG(KNr + i + j, 4)
                        fgstilg(i, 5) = EG(KNr + i + j, 5)
                    Next
                    If fgstilg(1, 1) <> "" Then TabC.TabPages(1).ImageIndex = 0 Else TabC.TabPages(1).ImageIndex = -1

                    j = 119
                    For i = 1 To 49
                        fggebühr(i, 1) = EG(KNr + i + j, 1)
                        fggebühr(i, 2) = EG(KNr + i + j, 2)
                        fggebühr(i, 3) = EG(KNr + i + j, 3)
                        fggebühr(i, 4) = EG(KNr + i + j, 4)
                        fggebühr(i, 5) = EG(KNr + i + j, 5)
                    Next
                    If fggebühr(1, 1) <> "" Then TabC.TabPages(3).ImageIndex = 0 Else TabC.TabPages(3).ImageIndex = -1

                    j = 168
                    For i = 1 To 49
                        fgrate(i, 1) = EG(KNr + i + j, 1)
                        fgrate(i, 2) = EG(KNr + i + j, 2)
                        fgrate(i, 3) = EG(KNr + i + j, 3)
                        fgrate(i, 4) = EG(KNr + i + j, 4)
                    Next
                    If fgrate(1, 1) <> "" Then TabC.TabPages(4).ImageIndex = 0 Else TabC.TabPages(4).ImageIndex = -1

                    j = 217
                    For i = 1 To 49
                        fgAusz(i, 1) = EG(KNr + i + j, 1)
                        fgAusz(i, 2) = EG(KNr + i + j, 2)
                    Next
                    If fgAusz(1, 1) <> "" Then TabC.TabPages(5).ImageIndex = 0 Else TabC.TabPages(5).ImageIndex = -1

                    ' This flag is read from column 1, unlike the other fixed fields, which use
                    ' column 2.
                    If EG(KNr + 267, 1) <> "" Then check1.Checked = True Else check1.Checked = False
                    If EG(KNr + 268, 2) <> "" Then RadioButton6.Checked = True
                    If EG(KNr + 269, 2) <> "" Then RSchuld.Value = CDbl(EG(KNr + 269, 2))
                    ' Check boxes are set both ways, so an empty cell clears a state left over
                    ' from an earlier scenario.
                    If EG(KNr + 270, 2) <> "" Then CheckBox1.Checked = True Else CheckBox1.Checked = False
                    Bezeichnung.Text = CStr(EG(KNr + 271, 2))
                ElseIf KNr >= 1400 And KNr <= 2520 Then
                    TabD.SelectedIndex = 0
                    LVName.Text = CStr(EG(KNr + 1, 2))
                    Ablaufleistung.Value = EG(KNr + 2, 2)
                    If EG(KNr + 3, 2) <> "" Then Ablaufdatum.Value = EG(KNr + 3, 2)
                    If EG(KNr + 4, 2) <> "" Then LVDatum.Value = EG(KNr + 4, 2)
                    LVRate.Value = EG(KNr + 5, 2)
                    If EG(KNr + 6, 2) <> "" Then Combo8.SelectedIndex = CByte(EG(KNr + 6, 2))
                    If EG(KNr + 7, 2) <> "" Then RadioButton7.Checked = True
                    If EG(KNr + 8, 2) <> "" Then RadioButton8.Checked = True
                    If EG(KNr + 9, 2) <> "" Then RadioButton9.Checked = True
                    If EG(KNr + 10, 2) <> "" Then check2.Checked = True Else check2.Checked = False
                    DynEuro.Value = EG(KNr + 11, 2)
                    Dynproz.Value = EG(KNr + 12, 2)
                    DynAnzahl.Value = EG(KNr + 13, 2)
                    If EG(KNr + 14, 2) <> "" Then RadioButton10.Checked = True
                    If EG(KNr + 15, 2) <> "" Then RadioButton11.Checked = True
                    If EG(KNr + 16, 2) <> "" Then Ratenddatum.Value = EG(KNr + 16, 2)
                    AnzMon.Value = EG(KNr + 17, 2)
                    If EG(KNr + 18, 2) <> "" Then RadioButton12.Checked = True
                    If EG(KNr + 19, 2) <> "" Then RadioButton13.Checked = True
                    LVRendite.Value = EG(KNr + 20, 2)

                    ' In this layout the 49 single-payment rows start right after the 20 fixed
                    ' rows, at KNr+21.
                    j = 20
                    For i = 1 To 49
                        fgLVSz(i, 1) = EG(KNr + i + j, 1)
                        fgLVSz(i, 2) = EG(KNr + i + j, 2)
                        fgLVSz(i, 3) = EG(KNr + i + j, 3)
                        fgLVSz(i, 4) = EG(KNr + i + j, 4)
                    Next
                    If fgLVSz(1, 1) <> "" Then TabD.TabPages(1).ImageIndex = 0 Else TabD.TabPages(1).ImageIndex = -1

                ElseIf KNr >= 2800 And KNr <= 3400 Then
                    TabInvest.SelectedIndex = 0
                    Fondsbezeichnung.Text = CStr(EG(KNr + 1, 2))
                    Ausgabeaufschlag.Value = EG(KNr + 2, 2)
                    Kursgewinn.Value = EG(KNr + 3, 2)
                    If EG(KNr + 4, 2) <> "" Then InvAuszDatum.Value = EG(KNr + 4, 2)
                    ' Investment rows: payments at KNr+5..53, then withdrawals at j = 53, which is
                    ' KNr+54..102.
                    j = 4
                    For i = 1 To 49
                        fgInvZ(i, 1) = EG(KNr + i + j, 1)
                        fgInvZ(i, 2) = EG(KNr + i + j, 2)
                        fgInvZ(i, 3) = EG(KNr + i + j, 3)
                        fgInvZ(i, 4) = EG(KNr + i + j, 4)
                    Next
                    If fgInvZ(1, 1) <> "" Then TabInvest.TabPages(1).ImageIndex = 0 Else TabInvest.TabPages(1).ImageIndex = -1

                    j = 53
                    For i = 1 To 49
                        fgInvE(i, 1) = EG(KNr + i + j, 1)
                        fgInvE(i, 2) = EG(KNr + i + j, 2)
                    Next
                    If fgInvE(1, 1) <> "" Then TabInvest.TabPages(2).ImageIndex = 0 Else TabInvest.TabPages(2).ImageIndex = -1

                ElseIf KNr >= 3550 And KNr <= 4150 Then
                    RDarlehensbetrag.Value = EG(KNr + 1, 2)
                    If EG(KNr + 2, 2) <> "" Then Combo9.SelectedIndex = CByte(EG(KNr + 2, 2))
                    RZins.Value = EG(KNr + 3, 2)
                    RAnzahl.Value = EG(KNr + 4, 2)
                    If EG(KNr + 5, 2) <> "" Then combo10.SelectedIndex = CByte(EG(KNr + 5, 2))
                    RBebkost.Value = EG(KNr + 6, 2)
                    RCourtage.Value = EG(KNr + 7, 2)
                    RKost.Value = EG(KNr + 8, 2)
                    If EG(KNr + 9, 2) <> "" Then RAuszDatum.Value = EG(KNr + 9, 2)
                    If EG(KNr + 10, 2) <> "" Then RRatbeginndatum.Value = EG(KNr + 10, 2)
                    If EG(KNr + 11, 2) <> "" Then RadioButton14.Checked = True
                    If EG(KNr + 12, 2) <> "" Then RadioButton15.Checked = True
                    If EG(KNr + 13, 2) <> "" Then RadioButton16.Checked = True
                    RSVMonatsrate.Value = EG(KNr + 14, 2)
                    RSVGesamtsumme.Value = EG(KNr + 15, 2)
                    RKreditbezeichnung.Text = CStr(EG(KNr + 16, 2))
                    If EG(KNr + 17, 2) <> "" Then Combo11.SelectedIndex = CByte(EG(KNr + 17, 2))
                    If EG(KNr + 18, 2) <> "" Then Combo12.SelectedIndex = CByte(EG(KNr + 18, 2))
                    If EG(KNr + 19, 2) <> "" Then Combo14.SelectedIndex = CByte(EG(KNr + 19, 2))
                    If EG(KNr + 20, 2) <> "" Then Combo15.SelectedIndex = CByte(EG(KNr + 20, 2))
                    ' Like check1, this flag uses column 1.
                    If EG(KNr + 21, 1) <> "" Then Check3.Checked = True Else Check3.Checked = False
                    If EG(KNr + 22, 2) <> "" Then Combo16.SelectedIndex = CByte(EG(KNr + 22, 2))
                    DBetrag.Value = EG(KNr + 23, 2)
                    If EG(KNr + 24, 2) <> "" Then KAuszDatum.Value = EG(KNr + 24, 2)
                    BKosten.Value = EG(KNr + 25, 2)
                    SOkosten.Value = EG(KNr + 26, 2)
                    RVersicherung.Value = EG(KNr + 27, 2)
                    If EG(KNr + 28, 2) <> "" Then Combo17.SelectedIndex = CByte(EG(KNr + 28, 2))
                    If EG(KNr + 29, 2) <> "" Then combo18.SelectedIndex = CByte(EG(KNr + 29, 2))
                    If EG(KNr + 30, 2) <> "" Then combo19.SelectedIndex = CByte(EG(KNr + 30, 2))
                    If EG(KNr + 31, 2) <> "" Then Combo13.SelectedIndex = CByte(EG(KNr + 31, 2))

                    ' The installment table starts after 31 fixed rows, at KNr+32..80.
                    j = 31
                    For i = 1 To 49
                        fgRKredit(i, 1) = EG(KNr + i + j, 1)
                        fgRKredit(i, 2) = EG(KNr + i + j, 2)
                        fgRKredit(i, 3) = EG(KNr + i + j, 3)
                        fgRKredit(i, 4) = EG(KNr + i + j, 4)
                        fgRKredit(i, 5) = EG(KNr + i + j, 5)
                    Next
                End If
            End If

            If öffnenOK = True Then
                Tree.SelectedNode = Tree.Nodes(0)
            End If
            öffnenstart = False
            öffnenOK = False
            ' Cleared only after every control has been filled, so the restored values are the
            ' unchanged baseline.
            datenänderung = False
            Me.KeyPreview = True

            Me.Cursor = Cursors.Default
        Catch
            TTs.Text = fehlertext
            Me.Cursor = Cursors.Default
        End Try

    End Sub
End Class
