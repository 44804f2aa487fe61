Imports System.Drawing
Imports KreditrechnerB

''' <summary>
''' KreditrechnerB (002) as a user runs it. The main form is the program's default instance, the one
''' Module1 also uses; it is shown once, behind the expiry check answered Yes, then OK.
''' </summary>
Partial Public Class KreditrechnerBTests
    Private Shared f As Form1
    Private Shared startBoxes As List(Of String)

    ''' <summary>Runs work on a fresh screen (Neu), with the given answers for the message boxes.</summary>
    Private Shared Sub Run(work As Action, ParamArray replies() As String)
        If f Is Nothing Then
            Ui.Run(Sub()
                       f = KreditrechnerB.My.MyProject.Forms.Form1
                       f.Show()
                       startBoxes = Ui.Seen.ToList()
                   End Sub)
        End If
        Ui.Run(Sub()
                   f.Tree.Focus()
                   f.ToolStripButtonNeu.PerformClick()
                   work()
               End Sub, replies)
    End Sub

    ''' <summary>Berechnen, then the active component (or the whole project) in its dialog and OK.</summary>
    Private Shared Sub Rechnen(Optional gesamt As Boolean = False)
        Ui.OnDialog = Sub(d)
                          Dim b = DirectCast(d, BerechnenButton)
                          If gesamt Then b.rb2.Checked = True Else b.rb1.Checked = True
                          b.OK_Button.PerformClick()
                      End Sub
        f.Berechnen.PerformClick()
    End Sub

    ''' <summary>10.000 € at 6 % with 6 % repayment: 100 € a month; interest for whole 30-day months.</summary>
    Private Shared Sub Loan(months As Integer)
        f.Darlehensbetrag.Value = 10000
        f.zins.Value = 6
        f.Tzins.Value = 6
        f.Kreditdatum.Value = #12/31/2019#
        f.Zahlungsdatum.Value = #1/31/2020#
        f.Tilgungsdatum.Value = #1/31/2020#
        f.Zinsdatum.Value = #1/31/2020#
        f.RadioButton4.Checked = True
        f.Zinsbindung.Value = months
    End Sub

    Private Shared Function Last(g As C1.Win.C1FlexGrid.C1FlexGrid, col As Integer) As Object
        Return g(g.Rows.Count - 1, col)
    End Function

    ''' <summary>The rows of the plan fg whose Kennung (column 3) is k.</summary>
    Private Shared Function Plan(k As Integer) As List(Of Integer)
        Return Enumerable.Range(1, f.fg.Rows.Count - 1).Where(Function(r) f.fg(r, 3) IsNot Nothing AndAlso CInt(f.fg(r, 3)) = k).ToList()
    End Function

    Private Shared Function Kurz(row As Integer) As String
        Return CStr(f.fgErgebnisKurz(row, 2))
    End Function

#Region "Jobs"
    <Fact>
    Public Sub Start_AsksTheExpiryCheck_ThenShowsTheWindowWithGridsAndSettings()
        Run(Sub()
                Assert.Equal("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", startBoxes(0))
                Assert.StartsWith("Fehler: ", startBoxes(1))
                Assert.True(f.Visible)
                Assert.Equal({5, 5, 5, 5}, From n As TreeNode In f.Tree.Nodes Select n.Nodes.Count)
                Assert.True(f.Tree.CheckBoxes)
                Assert.Equal("Datum", f.fgstilg(0, 1))
                Assert.Equal(Color.OrangeRed, f.fgstilg.Styles("red").BackColor)
                Assert.Equal("Effektivzins", f.fgErgebnisKurz(25, 1))
                Assert.Contains("Kreditzins", f.ToolTip1.GetToolTip(f.zins))
                Assert.NotEqual("", CStr(Module1.fgVW(21, 1)))
                Assert.False(f.GroupBox2.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAComponent_ShowsItsTabControl()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(2)
                Assert.Equal(New Point(173, 55), f.TabD.Location)
                Assert.Equal(10300, f.TabC.Left)
                f.Tree.SelectedNode = f.Tree.Nodes(3).Nodes(4)
                Assert.Equal(New Point(173, 55), f.TabRatenKredit.Location)
                Assert.Equal(10300, f.TabD.Left)
                Assert.Equal(Color.BlanchedAlmond, f.Tree.Nodes(3).Nodes(4).BackColor)
            End Sub, "No", "No")
    End Sub

    <Fact>
    Public Sub Berechnen_PlansALoanWithRateChangeSpecialRepaymentFeeNewRateAndPayouts()
        Run(Sub()
                Loan(24)
                f.fgzins(1, 1) = "01.01.2021" : f.fgzins(1, 2) = "3"
                f.fgstilg(1, 1) = "15.06.2020" : f.fgstilg(1, 2) = "500" : f.fgstilg(1, 3) = "Einmalig"
                f.fggebühr(1, 1) = "31.12.2019" : f.fggebühr(1, 2) = "Bearbeitung" : f.fggebühr(1, 3) = "50" : f.fggebühr(1, 4) = "Einmalig" : f.fggebühr(1, 5) = True
                f.fgrate(1, 1) = "28.02.2021" : f.fgrate(1, 2) = "200" : f.fgrate(1, 3) = "1 monatlich"
                f.fgAusz(1, 1) = "31.12.2019" : f.fgAusz(1, 2) = "6000"
                f.fgAusz(2, 1) = "31.01.2020" : f.fgAusz(2, 2) = "4000"
                Rechnen()
                Assert.Equal("", f.TTs.Text)
                Assert.True(f.GroupBox2.Visible)
                Assert.Equal({2, 2, 1, 1}, {Plan(0).Count, Plan(1).Count, Plan(3).Count, Plan(4).Count})
                Assert.Equal(24, Plan(2).Count)
                Assert.True(Plan(2).All(Function(r) CDbl(f.fg(r, 5)) = If(CDate(f.fg(r, 2)) < #2/28/2021#, 100, 200)))
                Assert.Equal("50,00 €", Kurz(7))
                Assert.EndsWith(" %", Kurz(25))
            End Sub)
    End Sub

    <Fact>
    Public Sub Berechnen_LifeInsurance_PaysOutTheSumOrTheYield()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(0)
                f.LVRate.Value = 100
                f.LVDatum.Value = #1/1/2020#
                f.AnzMon.Value = 11
                f.Ablaufdatum.Value = #12/1/2020#
                f.Ablaufleistung.Value = 1200
                Rechnen()
                Assert.Equal({"1.200,00 €", "1.200,00 €", "0,00000 %"}, {Kurz(10), Kurz(11), Kurz(25)})
                f.RadioButton13.Checked = True
                f.LVRendite.Value = 5
                Rechnen()
                Assert.Equal("5,00", Kurz(25).Substring(0, 4))
                Assert.True(Plan(8).Count = 13 AndAlso CDbl(f.fg(Plan(8).Last, 6)) > 1200)
                f.RadioButton11.Checked = True
                Assert.True(f.Ratenddatum.Enabled And Not f.AnzMon.Enabled)
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub Berechnen_Investment_CreditsTheYearlyGain()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(2).Nodes(0)
                f.fgInvZ(1, 1) = "01.01.2020" : f.fgInvZ(1, 2) = "1000" : f.fgInvZ(1, 3) = "Einmalig"
                f.Kursgewinn.Value = 10
                f.InvAuszDatum.Value = #1/1/2022#
                Rechnen()
                Assert.Equal("1", f.fgInvZ(1, 4))
                Assert.Equal("1.000,00 €", Kurz(13))
                Assert.StartsWith("10,00", Kurz(25))
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub Berechnen_InstalmentCredit_InBothModes()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(3).Nodes(0)
                f.RDarlehensbetrag.Value = 10000 : f.RZins.Value = 0.5 : f.RAnzahl.Value = 12
                f.RAuszDatum.Value = #1/1/2020# : f.RRatbeginndatum.Value = #2/1/2020#
                f.RadioButton16.Checked = True
                Assert.True(f.RSVGesamtsumme.Enabled And f.Combo15.Enabled And Not f.RSVMonatsrate.Enabled)
                f.RadioButton14.Checked = True
                Assert.True(f.Combo11.Enabled And Not f.Combo15.Enabled)
                Rechnen()
                Assert.Equal({"600,00 €", "10.600,00 €"}, {Kurz(21), Kurz(23)})
                Assert.Equal(0, CDbl(Last(f.fg, 19)), 2)
                f.Combo13.SelectedIndex = 1
                Assert.Equal(New Point(3, 30), f.GroupBox19.Location)
                f.DBetrag.Value = 10000 : f.KAuszDatum.Value = #1/1/2020#
                f.fgRKredit(1, 1) = "01.02.2020" : f.fgRKredit(1, 2) = "900" : f.fgRKredit(1, 3) = "1 monatlich" : f.fgRKredit(1, 4) = "12"
                f.fgRKredit.Row = 1 : f.fgRKredit.Row = 2
                Assert.Equal(#1/1/2021#, f.fgRKredit(1, 5))
                Rechnen()
                Assert.Equal("10.800,00 €", Kurz(3))
                Assert.Equal(0, CDbl(Last(f.fg, 19)), 2)
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub Gesamtprojekt_JoinsTheCheckedComponentsIntoOnePlan()
        Run(Sub()
                Rechnen(True)
                Assert.StartsWith("Es muss für die Berechnung mindestens 1 Kredit", f.TTs.Text)
                Loan(24)
                f.LVRate.Value = 100 : f.LVDatum.Value = #1/1/2020# : f.AnzMon.Value = 11
                f.Ablaufdatum.Value = #12/1/2020# : f.Ablaufleistung.Value = 1200
                f.Tree.Nodes(0).Nodes(0).Checked = True
                f.Tree.Nodes(1).Nodes(0).Checked = True
                Rechnen(True)
                Assert.Equal("Tilgungsplan - Gesamtprojekt", f.GroupBox2.Text)
                Assert.Equal(New Point(6, 45), f.fggestilgplan.Location)
                Dim kinds = Enumerable.Range(1, f.fggestilgplan.Rows.Count - 1).Select(Function(r) CInt(f.fggestilgplan(r, 2))).ToList()
                Assert.Equal(13, kinds.Where(Function(k) k = 8).Count())
                Assert.Equal(24, kinds.Where(Function(k) k = 2).Count())
                f.Combo7.SelectedIndex = 1
                Assert.Equal(New Point(6, 45), f.fgD.Location)
                Assert.Equal({2019, 2020, 2021}, {f.fgD(1, 1), f.fgD(2, 1), f.fgD(3, 1)})
            End Sub, "No", "No")
    End Sub

    <Fact>
    Public Sub Combo6_ShowsSummaryYearlyAndSettlementViews()
        Run(Sub()
                Loan(24)
                Rechnen()
                Assert.Equal(New Point(6, 45), f.fgS.Location)
                Assert.Equal(10000, CDbl(f.fgS(1, 4)))
                Assert.Equal(26, f.fgS.Rows.Count)
                f.Combo6.SelectedIndex = 2
                Assert.Equal(New Point(6, 45), f.fgD.Location)
                Assert.Equal({2019, 2020, 2021}, {f.fgD(1, 2), f.fgD(2, 2), f.fgD(3, 2)})
                Assert.Equal(1200, CDbl(f.fgD(2, 5)))
                f.Combo6.SelectedIndex = 3
                Assert.Equal(New Point(6, 45), f.fg.Location)
                Assert.Equal("Tilgungs-Verr", f.fg(0, 11))
            End Sub)
    End Sub

    <Fact>
    Public Sub InputAids_FilterKeys_MarkBadDates_AndDataChecksTellWhatIsMissing()
        Run(Sub()
                Dim key As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 1, "a"c)
                f.fgzins_KeyPressEdit(f.fgzins, key)
                Assert.True(key.Handled)
                f.fgzins.Row = 1 : f.fgzins.Col = 1
                f.fgzins(1, 1) = "31.02.2020"
                Assert.Equal("", f.fgzins(1, 1))
                Assert.Equal("red", f.fgzins.GetCellRange(1, 1, 1, 1).Style.Name)
                Assert.Equal("Das eingegebene Datum war fehlerhaft", f.TTs.Text)
                f.fgzins(1, 1) = "1.3.20"
                Assert.Equal("01.03.2020", f.fgzins(1, 1))
                Assert.Equal("white", f.fgzins.GetCellRange(1, 1, 1, 1).Style.Name)
                f.fgzins(1, 1) = ""
                Rechnen()
                Assert.Equal("Bitte geben Sie den Darlehensbetrag ein.", f.TTs.Text)
                Assert.Equal(Color.FromArgb(255, 160, 122), f.Darlehensbetrag.BackColor)
                Assert.False(f.GroupBox2.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangedData_AskToSaveOnSwitchingAndClosing()
        Run(Sub()
                f.fgzins_KeyPressEdit(f.fgzins, New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 1, "1"c))
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(0)
                Assert.Same(f.Tree.Nodes(0).Nodes(0), f.Tree.SelectedNode)
                Assert.Equal(New Point(173, 55), f.TabC.Location)
                f.Close()
                Assert.True(f.Visible)
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(0)
                Assert.Equal(New Point(173, 55), f.TabD.Location)
                Assert.Equal(3, Ui.Seen.Count)
                Assert.True(Ui.Seen.All(Function(s) s.EndsWith("Möchten Sie nun speichern ?")))
            End Sub, "Cancel", "Cancel", "No")
    End Sub
#End Region
#Region "Rules"
    <Fact>
    Public Sub AnnuityPlan_MatchesTheHandCalculation()
        Run(Sub()
                Module1.fgVW(1, 1) = 3
                Loan(2)
                Rechnen()
                ' 10.000 + 50 - 100 = 9.950; 9.950 + 49,75 - 100 = 9.899,75; yearly 1,005 ^ 12 - 1
                Assert.Equal({100.0, 100.0}, Plan(2).Select(Function(r) CDbl(f.fg(r, 5))))
                Assert.Equal(9899.75, CDbl(Last(f.fg, 19)), 2)
                Assert.Equal({"200,00 €", "9.899,75 €", "6,16778 %"}, {Kurz(3), Kurz(8), Kurz(25)})
            End Sub)
    End Sub

    <Fact>
    Public Sub RepaymentAndBulletLoans_PayInterestApart()
        Run(Sub()
                For Each t In {(1, "199,75 €", 9900), (2, "100,00 €", 10000)}
                    f.ToolStripButtonNeu.PerformClick()
                    Loan(2)
                    f.combo1.SelectedIndex = t.Item1
                    Rechnen()
                    Assert.Equal(t.Item2, Kurz(3))
                    Assert.Equal(t.Item3, CDbl(Last(f.fg, 19)), 2)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub TargetResidualDebt_FindsTheRate_ButNotForFullRepayment()
        Run(Sub()
                Loan(24)
                f.RadioButton6.Checked = True
                f.RSchuld.Value = 5000
                Rechnen()
                Assert.Equal(5000, CDbl(Last(f.fg, 19)), 2)
                Assert.True(CDbl(f.fg(Plan(2).First, 5)) > 200)
                f.RadioButton3.Checked = True
                f.RadioButton6.Checked = True
                Rechnen()
                Assert.StartsWith("Diese Tilgungsvariante ist bei Festdarlehen", f.TTs.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub FinancedDisagio_GrossesUpTheLoan()
        Run(Sub()
                Loan(2)
                f.Darlehensbetrag.Value = 9500
                f.Disagio.Value = 5
                f.CheckBox1.Checked = True
                Rechnen()
                Assert.Equal({"10.000,00 €", "9.500,00 €", "500,00 €"}, {Kurz(1), Kurz(2), Kurz(6)})
            End Sub)
    End Sub

    <Fact>
    Public Sub DataChecks_RefuseWrongPayoutsAndRateChanges()
        Run(Sub()
                Loan(24)
                f.fgAusz(1, 1) = "31.12.2019" : f.fgAusz(1, 2) = "5000"
                Rechnen()
                Assert.Equal("Die Summe aller Teilauszahlungen muss 10000 € ergeben !.", f.TTs.Text)
                Assert.Equal(5, f.TabC.SelectedIndex)
                f.fgAusz(1, 2) = "10000"
                f.fgrate(1, 1) = "31.01.2020" : f.fgrate(1, 2) = "200" : f.fgrate(1, 3) = "1 monatlich"
                Rechnen()
                Assert.StartsWith("Das Datum der 1.Ratenänderung muss nach", f.TTs.Text)
                f.combo1.SelectedIndex = 2
                f.TabC.SelectedIndex = 0
                f.TabC.SelectedIndex = 4
                Assert.Equal(0, f.TabC.SelectedIndex)
                Assert.StartsWith("Hinweis: Bei Festdarlehen", f.TTs.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub InstalmentCreditRounding_LetsTheFirstRateTakeTheRest_OrRefusesNegativeRates()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(3).Nodes(0)
                f.RDarlehensbetrag.Value = 10000 : f.RZins.Value = 0.5 : f.RAnzahl.Value = 12
                f.RAuszDatum.Value = #1/1/2020# : f.RRatbeginndatum.Value = #2/1/2020#
                f.Combo12.SelectedIndex = 1
                f.combo10.SelectedIndex = 1
                Rechnen()
                ' 10.600 / 12 = 883,33, up to 890; the first rate is 10.600 - 11 * 890 = 810
                Assert.Equal({810.0, 890.0, 890.0}, {Plan(2).First, Plan(2)(1), Plan(2).Last}.Select(Function(r) CDbl(f.fg(r, 5))))
                f.RDarlehensbetrag.Value = 1000 : f.RZins.Value = 0 : f.combo10.SelectedIndex = 2
                Rechnen()
                Assert.Equal("Keine zulässige Rundung der Raten. Mindestens eine Rate wird dabei negativ.", f.TTs.Text)
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub SortingAGridOnBerechnen_KeepsItsDates()
        Run(Sub()
                Loan(24)
                f.fgzins(1, 1) = "01.06.2021" : f.fgzins(1, 2) = "4"
                f.fgzins(2, 1) = "01.01.2021" : f.fgzins(2, 2) = "3"
                f.fgzins.Row = 2 : f.fgzins.Col = 2
                Rechnen()
                Assert.Equal("", f.TTs.Text)
                Assert.Equal({"01.01.2021", "3", "01.06.2021", "4"}, {f.fgzins(1, 1), f.fgzins(1, 2), f.fgzins(2, 1), f.fgzins(2, 2)})
            End Sub)
    End Sub

    <Fact>
    Public Sub GridInput_EinmaligFixesTheCount_OneCommaPerAmount_DeleteClearsTheRow()
        Run(Sub()
                f.fgstilg(1, 1) = "15.06.2020" : f.fgstilg(1, 2) = "500" : f.fgstilg(1, 3) = "Einmalig"
                Assert.Equal("1", f.fgstilg(1, 4))
                Dim key As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 4, "2"c)
                f.fgstilg_KeyPressEdit(f.fgstilg, key)
                Assert.True(key.Handled)
                f.fgstilg.Row = 1
                f.fgstilg_Keydown(f.fgstilg, New KeyEventArgs(Keys.Delete))
                Assert.Equal({"", "", "", ""}, {f.fgstilg(1, 1), f.fgstilg(1, 2), f.fgstilg(1, 3), f.fgstilg(1, 4)})
                f.fgAusz.Row = 2 : f.fgAusz.Row = 1 : f.fgAusz.Col = 2
                Dim typed = "1,5,".Select(Function(c)
                                              Dim k As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 2, c)
                                              f.fgAusz_KeyPressEdit(f.fgAusz, k)
                                              Return k.Handled
                                          End Function)
                Assert.Equal({False, False, False, True}, typed)
            End Sub)
    End Sub
#End Region
End Class
