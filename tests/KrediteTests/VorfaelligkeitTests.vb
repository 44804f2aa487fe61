Imports C1.Win.C1FlexGrid
Imports Vorfälligkeit

''' <summary>
''' The Vorfälligkeit program (003) as a user runs it: its own main form, the default instance that
''' Module1 and the Berechnen dialog also use, shown once behind the expiry check (Yes, then OK).
''' </summary>
Public Class VorfaelligkeitTests

    ''' <summary>The boxes answered when the main form was first shown.</summary>
    Private Shared StartBoxes As List(Of String)

    Private Shared Function F() As Form1
        Dim m = Global.Vorfälligkeit.My.MyProject.Forms.Form1
        If StartBoxes Is Nothing Then
            m.Show()
            StartBoxes = Ui.Seen.ToList()
            Ui.Seen.Clear()
        End If
        Return m
    End Function

    Private Shared Function G(name As String) As C1FlexGrid
        Return DirectCast(F.Controls.Find(name, True)(0), C1FlexGrid)
    End Function

    ''' <summary>The value column of the short result.</summary>
    Private Shared Function Kurz(row As Integer) As String
        Return G("fgErgebnisKurz")(row, 2)
    End Function

    Private Shared Function Cent(x As Object) As Double
        Return Math.Round(CDbl(x), 2)
    End Function

    ''' <summary>Column c of the plan row (fg) with this date and description.</summary>
    Private Shared Function Plan(datum As String, text As String, c As Integer) As Object
        Dim fg = G("fg")
        For r = 1 To fg.Rows.Count - 1
            If CDate(fg(r, 2)) = CDate(datum) AndAlso CStr(fg(r, 4)) = text Then Return fg(r, c)
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks Berechnen and answers its dialog: setup, then the option rb and OK.</summary>
    Private Shared Sub Rechne(rb As String, Optional setup As Action(Of BerechnenButton) = Nothing)
        Ui.OnDialog = Sub(d)
                          Dim b = TryCast(d, BerechnenButton)
                          If b Is Nothing Then Return
                          If setup IsNot Nothing Then setup(b)
                          DirectCast(b.Controls.Find(rb, True)(0), RadioButton).Checked = True
                          b.OK_Button.PerformClick()
                      End Sub
        F.Berechnen.PerformClick()
    End Sub

    ''' <summary>New data: annuity loan of 100,000 at 6 % with 2 % repayment, monthly from 01.02.2020.</summary>
    Private Shared Sub Kredit()
        F.NeuToolStripMenuItem.PerformClick()
        F.Darlehensbetrag.Value = 100000
        F.zins.Value = 6
        F.Tzins.Value = 2
        F.Kreditdatum.Value = "01.01.2020"
        F.Zahlungsdatum.Value = "01.02.2020"
        F.Tilgungsdatum.Value = "01.02.2020"
        F.Zinsdatum.Value = "01.02.2020"
    End Sub

    ''' <summary>
    ''' New data: bullet loan of 100,000 from 01.01.2020 to 01.01.2023, 6 % paid yearly, paid off on
    ''' 01.01.2021; all yields 2 %, no risk rate, no administration costs.
    ''' </summary>
    Private Shared Sub Fest()
        Kredit()
        F.combo1.SelectedIndex = 2
        F.Combo2.SelectedIndex = 3
        F.Zahlungsdatum.Value = "01.01.2021"
        F.Zinsdatum.Value = "01.01.2021"
        F.Tilgungsdatum.Value = "01.01.2021"
        F.RadioButton5.Checked = True
        F.Zinsbindungsdatum.Value = "01.01.2023"
        F.Ablösetermin.Value = "01.01.2021"
        F.RZins.Value = 0
        F.VerwKost.Value = 0
        For i = 1 To 12 : G("fgWZins")(i, 2) = "2" : Next
    End Sub

#Region "Jobs"

    <Fact>
    Public Sub Start_AsksTheExpiryCheck_ThenShowsTheWindowWithItsTablesAndSettings()
        Ui.Run(Sub()
                   Assert.True(F.Visible)
                   Assert.Equal("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", StartBoxes(0))
                   Assert.StartsWith("Fehler: ", StartBoxes(1))
                   Assert.Equal("Kredite - Vorfälligkeitsentschädigungen und mehr  - ALLEVIO", F.Text)
                   Assert.Equal(8, F.TabC.TabCount)
                   Assert.Equal(13, G("fgWZins").Rows.Count)
                   Assert.Equal("11 Jahre", G("fgWZins")(12, 1))
                   Assert.Equal("= Kreditablösungsbetrag", G("fgErgebnisKurz")(17, 1))
                   Assert.Equal("Einmalig", G("fgstilg").Cols(3).ComboList.Split("|"c)(0))
                   Assert.Equal(3, CInt(Module1.fgVW(1, 1)))
                   Assert.Contains("Festdarlehen", F.ToolTip1.GetToolTip(F.combo1))
               End Sub)
    End Sub

    <Theory>
    <InlineData(0, 8, "fgS")>
    <InlineData(1, 0, "fg")>
    <InlineData(2, 1, "fgD")>
    <InlineData(3, 2, "fg")>
    Public Sub Tilgungsplan_InEachForm_ShowsItsTableAndTheShortResult(form As Integer, table As Integer, grid As String)
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = form)
                   Assert.Empty(Ui.Seen)
                   Assert.Equal(table, F.Combo6.SelectedIndex)
                   Assert.True(F.GroupBox2.Visible)
                   Assert.Equal(New Drawing.Point(6, 20), G(grid).Location)
                   Assert.Equal("100.000,00 €", Kurz(1))
                   Assert.Equal("0,00 €", Kurz(8))
                   ' (1 + 6 % / 12) ^ 12 - 1
                   Assert.Equal("6,16778 %", Kurz(9))
               End Sub)
    End Sub

    <Fact>
    Public Sub Tilgungsplan_WithEveryInputTable_FollowsEachEntry()
        Ui.Run(Sub()
                   Kredit()
                   Dim z = G("fgzins"), st = G("fgstilg"), ge = G("fggebühr"), ra = G("fgrate"), au = G("fgAusz")
                   au(1, 1) = "01.01.2020" : au(1, 2) = "60000"
                   au(2, 1) = "01.03.2020" : au(2, 2) = "40000"
                   ge(1, 1) = "01.01.2020" : ge(1, 2) = "Schätzung" : ge(1, 3) = "300" : ge(1, 4) = "Einmalig"
                   ge(2, 1) = "01.02.2020" : ge(2, 2) = "Konto" : ge(2, 3) = "5" : ge(2, 4) = "3 vierteljährlich" : ge(2, 5) = True
                   st(1, 1) = "01.06.2020" : st(1, 2) = "5000" : st(1, 3) = "Einmalig" : st(1, 4) = "1" : st(1, 5) = True
                   ra(1, 1) = "01.07.2020" : ra(1, 2) = "1000" : ra(1, 3) = "1 monatlich"
                   ra(2, 1) = "01.01.2022" : ra(2, 2) = "0" : ra(2, 3) = "1 monatlich" : ra(2, 4) = True
                   z(1, 1) = "01.01.2021" : z(1, 2) = "4"
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 36
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   Assert.Empty(Ui.Seen)
                   ' the fee is added to the first payout, the separate one leaves the balance as it is
                   Assert.Equal(60300.0, Cent(Plan("01.01.2020", "Schätzung", 19)))
                   Assert.Equal(5.0, Cent(Plan("01.05.2020", "Konto", 5)))
                   Assert.Equal(Cent(Plan("01.05.2020", "Rate", 19)), Cent(Plan("01.05.2020", "Konto", 19)))
                   Assert.Equal(Cent(Plan("01.03.2020", "Auszahlung", 1)) + 40000, Cent(Plan("01.03.2020", "Auszahlung", 19)))
                   Assert.Equal(Cent(Plan("01.06.2020", "Rate", 19)) - 5000, Cent(Plan("01.06.2020", "Sondertilgung", 19)))
                   Assert.Equal(1000.0, Cent(Plan("01.07.2020", "Rate", 5)))
                   ' 4 % from 2021: 30 days of interest on the balance after the January settlement
                   Assert.Equal(Cent(Cent(Plan("01.01.2021", "Zinsen", 19)) * 0.04 / 12), Cent(Plan("01.02.2021", "Zinsen", 15)))
                   ' from 2022 only the interest is paid and the balance stays
                   Assert.Equal(Cent(Plan("01.06.2022", "Zinsen", 15)), Cent(Plan("01.06.2022", "Zinsen", 5)))
                   Assert.Equal(Cent(Plan("01.01.2022", "Zinsen", 19)), Cent(Plan("01.01.2023", "Zinsen", 19)))
                   Assert.Equal("0,00 €", Kurz(6))
                   Assert.Equal("360,00 €", Kurz(7))
               End Sub)
    End Sub

    <Fact>
    Public Sub Tilgungsplan_WithTargetResidualDebt_EndsOnIt()
        Ui.Run(Sub()
                   Kredit()
                   F.RadioButton5.Checked = True
                   F.Zinsbindungsdatum.Value = "01.01.2025"
                   F.RadioButton6.Checked = True
                   F.RSchuld.Value = 50000
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   Dim fg = G("fg")
                   Assert.Equal(#1/1/2025#, CDate(fg(fg.Rows.Count - 1, 2)))
                   Assert.Equal(50000.0, Cent(fg(fg.Rows.Count - 1, 19)))
                   Assert.Equal("50.000,00 €", Kurz(8))
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeitsentschädigung_IsThePresentValueOfTheMissedPaymentsPlusTheFee()
        Ui.Run(Sub()
                   Fest()
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Empty(Ui.Seen)
                   Assert.Equal(3, F.Combo6.SelectedIndex)
                   Assert.Equal(New Drawing.Point(6, 20), G("fgV").Location)
                   Assert.Equal("Saldo per 01.01.2021", G("fgErgebnisKurz")(13, 1))
                   Assert.Equal("100.000,00 €", Kurz(13))
                   ' 6,000 / 1.02 + 106,000 / 1.02² + 204.52
                   Assert.Equal("107.970,76 €", Kurz(17))
               End Sub)
    End Sub

    <Fact>
    Public Sub Nichtabnahme_DiscountsEveryPaymentFromThePayoutDate()
        Ui.Run(Sub()
                   Fest()
                   F.Combo9.SelectedIndex = 2
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 1)
                   Assert.Equal(1, F.Combo9.SelectedIndex)
                   F.TabC.SelectedIndex = 6
                   Assert.True(F.GroupBox9.Visible)
                   Assert.True(F.Ablösetermin.ReadOnly)
                   Assert.Equal(#1/1/2020#, CDate(F.Ablösetermin.Value))
                   ' 6,000 / 1.02 + 6,000 / 1.02² + 106,000 / 1.02³ + 204.52
                   Assert.Equal("111.740,04 €", Kurz(17))
               End Sub)
    End Sub

    <Fact>
    Public Sub Disagioerstattung_RefundsTheShareOfTheInterestNotYetDue()
        Ui.Run(Sub()
                   Fest()
                   F.Disagio.Value = 5
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 2)
                   Assert.Equal(4, F.Combo6.SelectedIndex)
                   F.TabC.SelectedIndex = 6
                   Assert.False(F.GroupBox9.Visible)
                   Assert.True(F.Combo9.Visible)
                   Assert.Equal({18000.0, 6000.0}, {Cent(G("fgDis")(5, 2)), Cent(G("fgDis")(6, 2))})
                   ' 5,000 * 12,000 / 18,000
                   Assert.Equal(3333.33, Cent(G("fgDis")(10, 2)))
               End Sub)
    End Sub

    <Fact>
    Public Sub Abgrenzung_AccruesInterestAndSpreadsTheDisagioByInterest()
        Ui.Run(Sub()
                   Fest()
                   F.Disagio.Value = 5
                   Rechne("rb3", Sub(b)
                                     b.FirstAbgrenz_Datum.Value = "31.12.2020"
                                     b.Combo2.SelectedIndex = 3
                                     b.Combo3.SelectedIndex = 0
                                 End Sub)
                   Dim rap = G("fgRAP")
                   Assert.Equal(5, F.Combo6.SelectedIndex)
                   Assert.Equal(#12/31/2020#, CDate(rap(2, 1)))
                   ' 6,000 * 359 / 360 accrued; 5,000 * (18,000 - 5,983.33) / 18,000 disagio left
                   Assert.Equal({5983.33, 3337.96, 1662.04}, {Cent(rap(2, 3)), Cent(rap(2, 5)), Cent(rap(2, 6))})
                   Assert.Equal(#12/31/2021#, CDate(rap(3, 1)))
               End Sub)
    End Sub

    <Theory>
    <InlineData(0, "PAngV - alt", "6,00000 %")>
    <InlineData(1, "AIDB 360", "6,00000 %")>
    <InlineData(2, "AIDB ISMA", "5,99403 %")>
    <InlineData(3, "PAngV 2000", "6,00000 %")>
    Public Sub Effektivzins_ByEachMethod(method As Integer, name As String, rate As String)
        ' Yearly 6 % on 360-day years is 6 %; on actual days (366 in 2020) it is 5.99403 %.
        Ui.Run(Sub()
                   Fest()
                   Rechne("rb4", Sub(b) b.Combo4.SelectedIndex = method)
                   Assert.Equal(6, F.Combo6.SelectedIndex)
                   Assert.Equal("Effektivzins " & name, G("fgErgebnisKurz")(9, 1))
                   Assert.Equal(rate, Kurz(9))
               End Sub)
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub Barwert_DiscountsThePaymentsWithTheChosenRate(method As Integer)
        Ui.Run(Sub()
                   Fest()
                   Rechne("rb5", Sub(b)
                                     b.Combo5.SelectedIndex = method
                                     b.Diszins.Value = 10
                                 End Sub)
                   Assert.Equal(7, F.Combo6.SelectedIndex)
                   Assert.Equal("Barwert 10 %", G("fgErgebnisKurz")(10, 1))
                   ' -100,000 + 6,000 / 1.1 + 6,000 / 1.1² + 106,000 / 1.1³
                   Assert.Equal("-9.947,41 €", Kurz(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub Steuerersparnis_TaxesTheInterestOfEachYear_AndTheDialogTakesItsOwnRate()
        Ui.Run(Sub()
                   Fest()
                   G("fgSteu")(1, 1) = "2020" : G("fgSteu")(1, 2) = "30"
                   Dim frei As Boolean
                   Rechne("rb6", Sub(b)
                                     b.rb1.Checked = True
                                     b.rb6.Checked = True
                                     frei = b.GroupBox4.Enabled
                                     b.AbzinsSt.Value = 5
                                 End Sub)
                   Assert.True(frei)
                   Dim st = G("fgSt")
                   Assert.Equal(9, F.Combo6.SelectedIndex)
                   Assert.Equal("Barwert 5 %", st(0, 13))
                   ' 1,800 / (1.05 * (1 + 359 / 360 * 5 %)) for 31.12.2021
                   Assert.Equal({1800.0, 1632.87}, {Cent(st(3, 12)), Cent(st(3, 13))})
                   Assert.Equal("5.400,00 €", Kurz(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub Combo6_ShowsTheChosenTable_AndRefusesThePenaltyTableWithoutItsCalculation()
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   F.Combo6.SelectedIndex = 6
                   Assert.Equal(New Drawing.Point(6, 20), G("fgEfftableau").Location)
                   Assert.Equal(15000, G("fg").Left)
                   F.Combo6.SelectedIndex = 3
                   Assert.StartsWith("Sie müssen zuvor den Button ´Berechnen´", Ui.Seen.Single())
                   Assert.Equal(0, F.Combo6.SelectedIndex)
                   Assert.Equal(New Drawing.Point(6, 20), G("fg").Location)
               End Sub)
    End Sub

    <Fact>
    Public Sub Eingabehilfen_FilterKeys_MarkWrongDatesRed_AndHideOldResults()
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1")
                   Dim z = G("fgzins")
                   Dim key = Function(col As Integer, c As Char)
                                 Dim e As New KeyPressEditEventArgs(1, col, c)
                                 F.fgzins_KeyPressEdit(z, e)
                                 Return e.Handled
                             End Function
                   Module1.inhalt = ""
                   Assert.True(key(2, ","c))
                   Assert.False(key(2, "4"c))
                   Assert.False(key(2, ","c))
                   Assert.True(key(2, ","c))
                   Assert.True(key(1, "a"c))
                   Assert.False(F.GroupBox2.Visible)
                   z.Row = 1 : z.Col = 1
                   z(1, 1) = "31.02.2020"
                   Assert.Equal("", z(1, 1))
                   Assert.Equal("Das eingegebene Datum war fehlerhaft", F.TTs.Text)
                   Assert.Same(z.Styles("red"), z.GetCellRange(1, 1, 1, 1).Style)
                   z(1, 1) = "1.3.20"
                   Assert.Equal("01.03.2020", z(1, 1))
                   Assert.Same(z.Styles("white"), z.GetCellRange(1, 1, 1, 1).Style)
               End Sub)
    End Sub

    <Fact>
    Public Sub Datencheck_StopsTheCalculation_WithItsMessage()
        Ui.Run(Sub()
                   Kredit()
                   F.Darlehensbetrag.Value = 0
                   Rechne("rb1")
                   Assert.Equal("Bitte geben Sie den Darlehensbetrag ein.", F.TTs.Text)
                   Assert.False(F.GroupBox2.Visible)
                   F.Darlehensbetrag.Value = 100000
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 12
                   F.RadioButton6.Checked = True
                   F.RSchuld.Value = 200000
                   F.TabC.SelectedIndex = 3
                   Rechne("rb1")
                   Assert.Equal("Die Restschuld muss kleiner als der Darlehensbetrag sein.", F.TTs.Text)
                   Assert.Equal(0, F.TabC.SelectedIndex)
               End Sub)
    End Sub

#End Region

#Region "Rules"

    <Fact>
    Public Sub Tilgungsplan_Standard_MergesTheRowsOfADay()
        ' rate 100,000 * (6 + 2) % / 12, interest 100,000 * 6 % * 30 / 360
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 0)
                   Dim s = G("fgS")
                   Assert.Equal(#2/1/2020#, CDate(s(2, 1)))
                   Assert.Equal({666.67, 166.67, 500.0, 99833.33}, {Cent(s(2, 3)), Cent(s(2, 7)), Cent(s(2, 8)), Cent(s(2, 9))})
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeit_CountsTheAdministrationCostsOfEachPeriodUpToTheEnd()
        Ui.Run(Sub()
                   Fest()
                   F.VerwKost.Value = 10
                   F.Combo8.SelectedIndex = 1
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Dim v = G("fgV"), kosten As New List(Of Date)
                   For r = 1 To v.Rows.Count - 1
                       If CStr(v(r, 2)) = "Verwaltungskosten" Then kosten.Add(v(r, 1)) : Assert.Equal(-10.0, Cent(v(r, 3)))
                   Next
                   Assert.Equal({#3/31/2021#, #6/30/2021#, #9/30/2021#, #12/31/2021#, #3/31/2022#, #6/30/2022#, #9/30/2022#, #12/31/2022#}, kosten)
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeit_OverTenYears_OffersTheCutTo126Months()
        Ui.Run(Sub()
                   Fest()
                   F.Zinsbindungsdatum.Value = "01.01.2035"
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Contains("§ 609a", Ui.Seen.Single())
                   Dim v = G("fgV"), letzte As Date
                   For r = 1 To v.Rows.Count - 1
                       If IsDate(v(r, 1)) Then letzte = v(r, 1)
                   Next
                   Assert.Equal(#7/1/2030#, letzte)
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeit_NeedsEveryYield_AndTeilauszahlungen_MustAddUp()
        Ui.Run(Sub()
                   Fest()
                   G("fgWZins")(5, 2) = ""
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Equal("Geben Sie bitte die Renditen für Pfandbriefe ein.", F.TTs.Text)
                   Assert.Equal(6, F.TabC.SelectedIndex)
                   Assert.Equal(Drawing.Color.OrangeRed, G("fgWZins").GetCellRange(5, 2, 5, 2).Style.BackColor)
                   G("fgWZins")(5, 2) = "2"
                   G("fgAusz")(1, 1) = "01.01.2020" : G("fgAusz")(1, 2) = "90000"
                   Rechne("rb2")
                   Assert.Equal("Die Summe aller Teilauszahlungen muss 100000 € ergeben !.", F.TTs.Text)
                   Assert.Equal(5, F.TabC.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub Abgrenzung_Linear_SpreadsTheDisagioByDays()
        Ui.Run(Sub()
                   Kredit()
                   F.Disagio.Value = 5
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 120
                   Rechne("rb3", Sub(b)
                                     b.FirstAbgrenz_Datum.Value = "31.12.2020"
                                     b.Combo2.SelectedIndex = 3
                                     b.Combo3.SelectedIndex = 1
                                 End Sub)
                   ' 5,000 * 359 / 3,600 days, then 5,000 * 360 / 3,600
                   Assert.Equal({498.61, 500.0}, {Cent(G("fgRAP")(2, 6)), Cent(G("fgRAP")(3, 6))})
               End Sub)
    End Sub

    <Fact>
    Public Sub Barwert_AtTheLoansOwnRate_IsZero()
        Ui.Run(Sub()
                   Fest()
                   Rechne("rb5", Sub(b)
                                     b.Combo5.SelectedIndex = 0
                                     b.Diszins.Value = 6
                                 End Sub)
                   Assert.Equal("0,00 €", Kurz(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub Steuern_Bestandsvergleich_AccruesToYearEnd_AndTakesTheRateOfTheLatestYear()
        Ui.Run(Sub()
                   Fest()
                   F.combo10.SelectedIndex = 1
                   For i = 1 To 10 : G("fgSteu")(i, 1) = CStr(2010 + i) : G("fgSteu")(i, 2) = CStr(20 + i) : Next
                   Rechne("rb6")
                   Assert.Empty(Ui.Seen)
                   Dim st = G("fgSt")
                   ' 6,000 * 359 / 360 of 2020 at the rate of 2020 (30 %)
                   Assert.Equal({5983.33, 30.0}, {Cent(st(2, 4)), Cent(st(2, 11))})
               End Sub)
    End Sub

    <Fact>
    Public Sub Festdarlehen_BlocksTheInstalmentTab()
        Ui.Run(Sub()
                   Kredit()
                   F.combo1.SelectedIndex = 2
                   F.TabC.SelectedIndex = 4
                   Assert.Equal(0, F.TabC.SelectedIndex)
                   Assert.StartsWith("Hinweis: Bei Festdarlehen", F.TTs.Text)
                   Assert.False(F.GroupBox3.Enabled)
               End Sub)
    End Sub

#End Region

End Class
