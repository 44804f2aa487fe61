Imports C1.Win.C1FlexGrid
Imports Vorfälligkeit

''' <summary>
''' The Vorfälligkeit program (003) as a user runs it: its own main form, the default instance that
''' Module1 and the Berechnen dialog also use, shown once behind the expiry check (Yes, then OK).
''' </summary>
Public Class VorfaelligkeitTests

    ''' <summary>The boxes answered when the main form was first shown.</summary>
    Private Shared StartBoxes As List(Of String)

    ''' <summary>
    ''' Gives the one Form1 that every test shares, the default instance from My.Forms. On the first
    ''' call it also shows the form, which brings up the program's start-up message boxes; Ui
    ''' answers them while Show runs. Their texts are moved from Ui.Seen into StartBoxes, so the
    ''' test that checks them passes whichever test runs first, and the current test's Seen starts
    ''' empty. Call it only inside Ui.Run, so that the form is created and used on the UI thread
    ''' that answers the boxes.
    ''' </summary>
    Private Shared Function F() As Form1
        Dim m = Global.Vorfälligkeit.My.MyProject.Forms.Form1
        ' StartBoxes stays Nothing until the first Show, so the form is shown only once for the
        ' whole run. Later tests reuse the open form and its state, which is why Kredit and Fest
        ' begin with the Neu menu item.
        If StartBoxes Is Nothing Then
            m.Show()
            StartBoxes = Ui.Seen.ToList()
            Ui.Seen.Clear()
        End If
        Return m
    End Function

    ''' <summary>
    ''' Searches the whole control tree of the form, nested containers included, and takes the first
    ''' control with that name. A name no control carries throws on the (0) index, and a control of
    ''' another type fails the DirectCast, so a wrong grid name fails the test at once.
    ''' </summary>
    Private Shared Function G(name As String) As C1FlexGrid
        Return DirectCast(F.Controls.Find(name, True)(0), C1FlexGrid)
    End Function

    ''' <summary>The value column of the short result.</summary>
    Private Shared Function Kurz(row As Integer) As String
        ' Row numbers count from the grid's top row, and column 2 holds the formatted value, for
        ' example "100.000,00 €" in row 1. The cell's object is converted to String on return.
        Return G("fgErgebnisKurz")(row, 2)
    End Function

    ''' <summary>
    ''' Rounds to cents with Math.Round's default midpoint rule, round half to even, so that amounts
    ''' computed here and amounts read from grids are compared at the same precision. For example
    ''' 0.125 becomes 0.12 and 0.135 becomes 0.14. A Nothing from Plan turns into 0 through CDbl.
    ''' </summary>
    Private Shared Function Cent(x As Object) As Double
        Return Math.Round(CDbl(x), 2)
    End Function

    ''' <summary>Column c of the plan row (fg) with this date and description.</summary>
    Private Shared Function Plan(datum As String, text As String, c As Integer) As Object
        ' Row 0 of fg is its header, so the search starts at row 1. Column 2 holds the row's date
        ' and column 4 its description, such as "Rate", "Zinsen", "Auszahlung", "Konto" or
        ' "Sondertilgung".
        Dim fg = G("fg")
        For r = 1 To fg.Rows.Count - 1
            ' Dates are compared as dates, not as text, so "1.3.2020" and "01.03.2020" are the
            ' same day. CDate is applied to every row that is checked before a match, so those
            ' rows need a date in column 2. When several rows share a date and a description, the
            ' first one wins.
            If CDate(fg(r, 2)) = CDate(datum) AndAlso CStr(fg(r, 4)) = text Then Return fg(r, c)
        Next
        ' No matching row gives Nothing. Cent turns that into 0, which the assertions then fail
        ' against a real amount.
        Return Nothing
    End Function

    ''' <summary>Clicks Berechnen and answers its dialog: setup, then the option rb and OK.</summary>
    Private Shared Sub Rechne(rb As String, Optional setup As Action(Of BerechnenButton) = Nothing)
        ' Set before the click, because the Berechnen dialog is modal and PerformClick only
        ' returns once it is closed. Meanwhile Ui's timer calls OnDialog from inside the modal
        ' loop. Any other modal form passes through here untouched. The handler stays set after
        ' Rechne returns and is only cleared when Ui.Run ends.
        Ui.OnDialog = Sub(d)
                          Dim b = TryCast(d, BerechnenButton)
                          If b Is Nothing Then Return
                          ' setup runs before the option is chosen, so it can change combos, dates
                          ' or rates that the chosen calculation will read.
                          If setup IsNot Nothing Then setup(b)
                          DirectCast(b.Controls.Find(rb, True)(0), RadioButton).Checked = True
                          ' Pressing OK ends the modal dialog. Only after that does
                          ' F.Berechnen.PerformClick return, and then the results in the grids can
                          ' be checked.
                          b.OK_Button.PerformClick()
                      End Sub
        ' Blocks until the dialog has been answered. A dialog that OnDialog cannot handle would
        ' keep the click from returning.
        F.Berechnen.PerformClick()
    End Sub

    ''' <summary>New data: annuity loan of 100,000 at 6 % with 2 % repayment, monthly from 01.02.2020.</summary>
    Private Shared Sub Kredit()
        ' Neu resets the inputs of the shared form first, so nothing entered by an earlier test
        ' remains. Everything that follows is set on top of that reset.
        F.NeuToolStripMenuItem.PerformClick()
        F.Darlehensbetrag.Value = 100000
        F.zins.Value = 6
        F.Tzins.Value = 2
        ' Dates are given as text in day.month.year order. The loan starts on 01.01.2020, and
        ' payment, repayment and interest all begin one month later, on 01.02.2020.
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
        ' Builds on Kredit's amount and 6 % rate, then changes the loan form and the dates.
        ' Kredit's 2 % repayment rate stays in its field.
        Kredit()
        ' combo1 index 2 is the form that the start test finds named "Festdarlehen" in combo1's
        ' tooltip. Combo2 index 3 is the yearly rhythm, the same index that Quartalszinsen uses
        ' for yearly repayment.
        F.combo1.SelectedIndex = 2
        F.Combo2.SelectedIndex = 3
        F.Zahlungsdatum.Value = "01.01.2021"
        F.Zinsdatum.Value = "01.01.2021"
        F.Tilgungsdatum.Value = "01.01.2021"
        ' RadioButton5 makes the loan run to the date in Zinsbindungsdatum, here three years after
        ' the payout, instead of a number of months.
        F.RadioButton5.Checked = True
        F.Zinsbindungsdatum.Value = "01.01.2023"
        F.Ablösetermin.Value = "01.01.2021"
        F.RZins.Value = 0
        F.VerwKost.Value = 0
        ' fgWZins has 13 rows: its header and 12 yield rows, the last named "11 Jahre". All 12 are
        ' filled, because a calculation with rb2 stops when any of them is empty.
        For i = 1 To 12 : G("fgWZins")(i, 2) = "2" : Next
    End Sub

    ''' <summary>
    ''' New data: repayment loan of 100,000 at 6 %, repaid from 15.01.2020 monthly (0) or yearly (3),
    ''' interest settled quarterly from 01.04.2020, so a year often ends between a row and its interest.
    ''' </summary>
    Private Shared Sub Quartalszinsen(tilgung As Double, zahlweise As Integer)
        ' Starts from Kredit, so its amount, 6 % rate, payout date and Neu reset apply here too.
        Kredit()
        ' combo1 index 1 is the repayment-loan form. Combo2 and Combo3 take the same rhythm, index
        ' 0 for monthly or 3 for yearly, and Combo4 index 1 makes the interest quarterly.
        F.combo1.SelectedIndex = 1
        F.Tzins.Value = tilgung
        F.Combo2.SelectedIndex = zahlweise : F.Combo3.SelectedIndex = zahlweise : F.Combo4.SelectedIndex = 1
        ' Repayment on the 15th and interest on the 1st of April, July, October and January. A
        ' cut-off date such as the 31st therefore falls between a repayment row and the interest
        ' settled for it.
        F.Zahlungsdatum.Value = "15.01.2020" : F.Tilgungsdatum.Value = "15.01.2020" : F.Zinsdatum.Value = "01.04.2020"
    End Sub

    ''' <summary>
    ''' Each dated line of fgRAP or fgSt: its cumulated interest is the interest the plan settled up
    ''' to that date plus the interest accrued since.
    ''' </summary>
    Private Shared Sub ZinsenJeStichtag(t As C1FlexGrid)
        ' The check needs fg's plan from the calculation that also filled the table t, so it must
        ' follow Rechne directly.
        Dim fg = G("fg")
        ' Rows 0 and 1 of fgRAP and fgSt are headings, so checking starts at row 2. Rows without a
        ' date in column 1, such as totals, are skipped.
        For r = 2 To t.Rows.Count - 1
            If Not IsDate(t(r, 1)) Then Continue For
            Dim gezahlt = 0.0
            ' Sums column 15, the interest paid, over every plan row dated on or before the table
            ' line's date, including rows on that very day.
            For z = 1 To fg.Rows.Count - 1
                If CDate(fg(z, 2)) <= CDate(t(r, 1)) Then gezahlt += CDbl(fg(z, 15))
            Next
            ' Column 2 must equal that settled sum plus column 3, the interest accrued since. For
            ' example, with 4,793.32 settled and 565.56 accrued, column 2 must show 5,358.88. Both
            ' sides are compared in cents.
            Assert.Equal(Cent(gezahlt + CDbl(t(r, 3))), Cent(t(r, 2)))
        Next
    End Sub

#Region "Jobs"

    <Fact>
    Public Sub Start_AsksTheExpiryCheck_ThenShowsTheWindowWithItsTablesAndSettings()
        Ui.Run(Sub()
                   Assert.True(F.Visible)
                   ' These are the two start-up boxes that F captured when it first showed the
                   ' form: the expiry notice first, then an error box.
                   Assert.Equal("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", StartBoxes(0))
                   Assert.StartsWith("Fehler: ", StartBoxes(1))
                   Assert.Equal("Kredite - Vorfälligkeitsentschädigungen und mehr  - ALLEVIO", F.Text)
                   Assert.Equal(8, F.TabC.TabCount)
                   ' Row 0, column 1 holds the heading of each input table. The tax table fgSteu
                   ' is keyed by year, all others by date. The status text TTs is still empty
                   ' after start-up.
                   Assert.Equal({"Datum", "Datum", "Datum", "Datum", "Datum", "Jahr", ""}, {G("fgzins")(0, 1), G("fgstilg")(0, 1), G("fggebühr")(0, 1), G("fgrate")(0, 1), G("fgAusz")(0, 1), G("fgSteu")(0, 1), F.TTs.Text})
                   Assert.Equal(13, G("fgWZins").Rows.Count)
                   Assert.Equal("11 Jahre", G("fgWZins")(12, 1))
                   Assert.Equal("= Kreditablösungsbetrag", G("fgErgebnisKurz")(17, 1))
                   Assert.Equal("Einmalig", G("fgstilg").Cols(3).ComboList.Split("|"c)(0))
                   ' fgVW holds the loaded settings. The value in row 1 comes from the settings
                   ' file or the program's defaults.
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
        ' form is the dialog's Combo1 index. The asserts pair each form with the Combo6 index and
        ' the grid it shows: 0 gives fgS, 1 and 3 give fg, 2 gives fgD.
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = form)
                   ' A plain repayment plan raises no message box in any of the four forms.
                   Assert.Empty(Ui.Seen)
                   Assert.Equal(table, F.Combo6.SelectedIndex)
                   Assert.True(F.GroupBox2.Visible)
                   ' (6, 20) is the place inside GroupBox2 where the table that Combo6 chose is
                   ' shown.
                   Assert.Equal(New Drawing.Point(6, 20), G(grid).Location)
                   ' Row 1 of the short result is the loan amount and row 8 the residual debt,
                   ' which is 0 here because the plan is run to its end.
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
                   ' Short names for the five input tables of the Kredit loan: interest changes,
                   ' special repayments, fees, rate changes and payouts.
                   Dim z = G("fgzins"), st = G("fgstilg"), ge = G("fggebühr"), ra = G("fgrate"), au = G("fgAusz")
                   ' each table entered newest first, the cursor left in the second row's next cell
                   au(2, 1) = "01.01.2020" : au(2, 2) = "60000"
                   ' Two payouts, 60,000 and 40,000, sum to the 100,000 amount. As a later test
                   ' shows, payouts that do not reach the loan amount stop the calculation.
                   au(1, 1) = "01.03.2020" : au(1, 2) = "40000"
                   ge(2, 1) = "01.01.2020" : ge(2, 2) = "Schätzung" : ge(2, 3) = "300" : ge(2, 4) = "Einmalig"
                   ' A fee of 5 every quarter from 01.02.2020, with the flag in column 5 set; it
                   ' is the separate fee that leaves the balance unchanged.
                   ge(1, 1) = "01.02.2020" : ge(1, 2) = "Konto" : ge(1, 3) = "5" : ge(1, 4) = "3 vierteljährlich" : ge(1, 5) = True
                   ' A one-off special repayment of 5,000 on 01.06.2020.
                   st(1, 1) = "01.06.2020" : st(1, 2) = "5000" : st(1, 3) = "Einmalig" : st(1, 4) = "1" : st(1, 5) = True
                   ra(2, 1) = "01.07.2020" : ra(2, 2) = "1000" : ra(2, 3) = "1 monatlich"
                   ' Rate 0 from 01.01.2022 with the flag set. From then on only interest is paid.
                   ra(1, 1) = "01.01.2022" : ra(1, 2) = "0" : ra(1, 3) = "1 monatlich" : ra(1, 4) = True
                   z(2, 1) = "01.10.2020" : z(2, 2) = "5"
                   z(1, 1) = "01.01.2021" : z(1, 2) = "4"
                   For Each t In {au, ge, ra, z} : t.Row = 2 : t.Col = 2 : Next
                   ' RadioButton4 with Zinsbindung 36 runs the plan for 36 months from 01.01.2020,
                   ' so its last rows fall on 01.01.2023, the date checked below.
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 36
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   Assert.Empty(Ui.Seen)
                   ' the fee is added to the first payout, the separate one leaves the balance as it is
                   Assert.Equal(60300.0, Cent(Plan("01.01.2020", "Schätzung", 19)))
                   ' The Konto fee falls on 01.02, 01.05, 01.08 and 01.11, so 01.05.2020 is its
                   ' second quarter. Column 5 holds the payment made on that row.
                   Assert.Equal(5.0, Cent(Plan("01.05.2020", "Konto", 5)))
                   Assert.Equal(Cent(Plan("01.05.2020", "Rate", 19)), Cent(Plan("01.05.2020", "Konto", 19)))
                   ' Column 19 is the balance after the row, column 1 the balance before it. The
                   ' second payout raises the balance by exactly its 40,000.
                   Assert.Equal(Cent(Plan("01.03.2020", "Auszahlung", 1)) + 40000, Cent(Plan("01.03.2020", "Auszahlung", 19)))
                   ' On 01.06.2020 the special repayment lowers the balance left by that day's
                   ' instalment by its 5,000.
                   Assert.Equal(Cent(Plan("01.06.2020", "Rate", 19)) - 5000, Cent(Plan("01.06.2020", "Sondertilgung", 19)))
                   ' The rate change of 01.07.2020 shows as the payment of that day's instalment
                   ' row.
                   Assert.Equal(1000.0, Cent(Plan("01.07.2020", "Rate", 5)))
                   ' Although entered newest first, the interest changes come back sorted by date
                   ' after the calculation.
                   Assert.Equal({"01.10.2020", "01.01.2021"}, {z(1, 1), z(2, 1)})
                   ' 5 % from October, 4 % from 2021: 30 days of interest on the balance after the settlement before
                   Assert.Equal(Cent(Cent(Plan("01.10.2020", "Zinsen", 19)) * 0.05 / 12), Cent(Plan("01.11.2020", "Zinsen", 15)))
                   Assert.Equal(Cent(Cent(Plan("01.01.2021", "Zinsen", 19)) * 0.04 / 12), Cent(Plan("01.02.2021", "Zinsen", 15)))
                   ' from 2022 only the interest is paid and the balance stays
                   Assert.Equal(Cent(Plan("01.06.2022", "Zinsen", 15)), Cent(Plan("01.06.2022", "Zinsen", 5)))
                   ' With a rate of 0 the balance on 01.01.2023 is the same as on 01.01.2022.
                   Assert.Equal(Cent(Plan("01.01.2022", "Zinsen", 19)), Cent(Plan("01.01.2023", "Zinsen", 19)))
                   Assert.Equal("0,00 €", Kurz(6))
                   ' Fee total: 300 once plus 5 a quarter. The quarterly fee falls on 01.02,
                   ' 01.05, 01.08 and 01.11 of 2020, 2021 and 2022, which is 12 times 5 = 60, so
                   ' 360 in all.
                   Assert.Equal("360,00 €", Kurz(7))
               End Sub)
    End Sub

    <Fact>
    Public Sub Tilgungsplan_WithTargetResidualDebt_EndsOnIt()
        Ui.Run(Sub()
                   Kredit()
                   ' RadioButton5 ends the plan on Zinsbindungsdatum, and RadioButton6 with
                   ' RSchuld gives the debt the plan must leave at that end.
                   F.RadioButton5.Checked = True
                   F.Zinsbindungsdatum.Value = "01.01.2025"
                   F.RadioButton6.Checked = True
                   F.RSchuld.Value = 50000
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   Dim fg = G("fg")
                   ' The last plan row falls on the end date and leaves exactly the target
                   ' balance, shown again as the residual debt in row 8.
                   Assert.Equal(#1/1/2025#, CDate(fg(fg.Rows.Count - 1, 2)))
                   Assert.Equal(50000.0, Cent(fg(fg.Rows.Count - 1, 19)))
                   Assert.Equal("50.000,00 €", Kurz(8))
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeitsentschädigung_IsThePresentValueOfTheMissedPaymentsPlusTheFee()
        Ui.Run(Sub()
                   Fest()
                   ' In the Berechnen dialog, rb2 with Combo6 index 0 chooses this penalty
                   ' calculation. Afterwards the form's Combo6 shows table 3, fgV.
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Empty(Ui.Seen)
                   Assert.Equal(3, F.Combo6.SelectedIndex)
                   Assert.Equal(New Drawing.Point(6, 20), G("fgV").Location)
                   ' Row 13 of the short result names the balance at the payoff date from
                   ' Ablösetermin; row 17 holds the result.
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
                   ' Combo9 is set to 2 beforehand. The calculation itself sets it to 1, and the
                   ' test relies on that.
                   F.Combo9.SelectedIndex = 2
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 1)
                   Assert.Equal(1, F.Combo9.SelectedIndex)
                   F.TabC.SelectedIndex = 6
                   Assert.True(F.GroupBox9.Visible)
                   ' For this calculation the payoff date is locked and set to the payout date,
                   ' 01.01.2020. Every payment is therefore discounted from that day, one year
                   ' earlier than in the penalty case above.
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
                   ' 5 % of 100,000 gives a disagio of 5,000.
                   F.Disagio.Value = 5
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 2)
                   Assert.Equal(4, F.Combo6.SelectedIndex)
                   F.TabC.SelectedIndex = 6
                   Assert.False(F.GroupBox9.Visible)
                   Assert.True(F.Combo9.Visible)
                   ' Row 5 holds the interest over the whole term, 3 years of 6,000 = 18,000. Row
                   ' 6 holds the interest up to the payoff, one year = 6,000.
                   Assert.Equal({18000.0, 6000.0}, {Cent(G("fgDis")(5, 2)), Cent(G("fgDis")(6, 2))})
                   ' 5,000 * 12,000 / 18,000
                   Assert.Equal(3333.33, Cent(G("fgDis")(10, 2)))
                   ' interest up to 01.03.2021: 4,793.32 settled, then 60,000.04 for 14, 56,666.71 for 30
                   ' and 53,333.38 for 16 days at 6 % since the last settlement on 01.01.2021
                   Quartalszinsen(40, 0)
                   ' Quartalszinsen starts with Kredit, which clicks Neu, so the disagio, the end
                   ' date and the payoff date must all be entered again.
                   F.Disagio.Value = 5
                   F.RadioButton5.Checked = True
                   F.Zinsbindungsdatum.Value = "01.01.2023"
                   ' With 40 % repayment spread monthly, the balance drops by 3,333.33 a month. A
                   ' payoff on 01.03.2021 falls between two quarterly interest dates.
                   F.Ablösetermin.Value = "01.03.2021"
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 2)
                   Assert.Equal(5358.88, Cent(G("fgDis")(6, 2)))
               End Sub)
    End Sub

    <Fact>
    Public Sub Abgrenzung_AccruesInterestAndSpreadsTheDisagioByInterest()
        Ui.Run(Sub()
                   Fest()
                   F.Disagio.Value = 5
                   Rechne("rb3", Sub(b)
                                     ' First cut-off date 31.12.2020. Combo2 index 3 sets a yearly
                                     ' step, so the next line falls on 31.12.2021. Combo3 index 0
                                     ' spreads the disagio in proportion to the interest, as the
                                     ' test name says.
                                     b.FirstAbgrenz_Datum.Value = "31.12.2020"
                                     b.Combo2.SelectedIndex = 3
                                     b.Combo3.SelectedIndex = 0
                                 End Sub)
                   Dim rap = G("fgRAP")
                   ' Combo6 index 5 shows fgRAP, whose row 2 is the first cut-off date.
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
                   ' Combo4 picks the method, and row 9 of the short result gives both its name
                   ' and the rate it found.
                   Rechne("rb4", Sub(b) b.Combo4.SelectedIndex = method)
                   ' Combo6 index 6 shows fgEfftableau, the same table the Combo6 test chooses
                   ' directly.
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
                   ' Only the discount rate decides the result: methods 0, 1 and 3 give the same
                   ' present value for these three yearly payments.
                   Rechne("rb5", Sub(b)
                                     b.Combo5.SelectedIndex = method
                                     b.Diszins.Value = 10
                                 End Sub)
                   ' Combo6 index 7 shows the present-value table, and row 10 carries the rate in
                   ' its label.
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
                   ' Only 2020 has a tax rate in fgSteu. The later loan years use that 30 % as
                   ' well, because the rate of the latest year given applies.
                   G("fgSteu")(1, 1) = "2020" : G("fgSteu")(1, 2) = "30"
                   Dim frei As Boolean
                   Rechne("rb6", Sub(b)
                                     b.rb1.Checked = True
                                     b.rb6.Checked = True
                                     ' Records whether the dialog's GroupBox4 is enabled once rb1
                                     ' and rb6 are checked, so that the dialog's own discount rate
                                     ' in AbzinsSt can be entered.
                                     frei = b.GroupBox4.Enabled
                                     b.AbzinsSt.Value = 5
                                 End Sub)
                   Assert.True(frei)
                   Dim st = G("fgSt")
                   ' Combo6 index 9 shows fgSt. Its column 13 is headed by the dialog's discount
                   ' rate, 5 %.
                   Assert.Equal(9, F.Combo6.SelectedIndex)
                   Assert.Equal("Barwert 5 %", st(0, 13))
                   ' 1,800 / (1.05 * (1 + 359 / 360 * 5 %)) for 31.12.2021
                   Assert.Equal({1800.0, 1632.87}, {Cent(st(3, 12)), Cent(st(3, 13))})
                   ' The tax saving of 5,400 is 30 % of 18,000, the interest of all three years,
                   ' or 3 times 1,800.
                   Assert.Equal("5.400,00 €", Kurz(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub Combo6_ShowsTheChosenTable_AndRefusesThePenaltyTableWithoutItsCalculation()
        Ui.Run(Sub()
                   Kredit()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   ' Choosing a table moves it to the shared place, titles GroupBox2 after it and
                   ' moves fg out of sight at Left 15000.
                   F.Combo6.SelectedIndex = 6
                   Assert.Equal(New Drawing.Point(6, 20), G("fgEfftableau").Location)
                   Assert.Equal("Tabelle - " & F.Combo6.Text, F.GroupBox2.Text)
                   Assert.Equal(15000, G("fg").Left)
                   ' Table 3 needs the penalty calculation, which has not been run yet, so a box
                   ' refuses it and Combo6 falls back to table 0, fg.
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
                   ' Calls the grid's key handler directly for row 1 and the given column. Handled
                   ' True means the key was refused.
                   Dim key = Function(col As Integer, c As Char)
                                 Dim e As New KeyPressEditEventArgs(1, col, c)
                                 F.fgzins_KeyPressEdit(z, e)
                                 Return e.Handled
                             End Function
                   ' Module1.inhalt is cleared first, because the result for the comma keys
                   ' depends on it.
                   Module1.inhalt = ""
                   ' In the rate column 2: a comma is refused as the first key, a digit is taken,
                   ' one comma after it is taken, and a second comma is refused. Column 1 holds
                   ' dates, so a letter is refused there.
                   Assert.True(key(2, ","c))
                   Assert.False(key(2, "4"c))
                   Assert.False(key(2, ","c))
                   Assert.True(key(2, ","c))
                   Assert.True(key(1, "a"c))
                   ' The key handler hides the results of the calculation made before, since they
                   ' no longer match the input.
                   Assert.False(F.GroupBox2.Visible)
                   ' The cell being checked is also the current cell.
                   z.Row = 1 : z.Col = 1
                   ' 31 February does not exist, so the cell is emptied, marked with the "red"
                   ' style, and the reason appears in TTs.
                   z(1, 1) = "31.02.2020"
                   Assert.Equal("", z(1, 1))
                   Assert.Equal("Das eingegebene Datum war fehlerhaft", F.TTs.Text)
                   Assert.Same(z.Styles("red"), z.GetCellRange(1, 1, 1, 1).Style)
                   ' A short date with one-digit day and month and a two-digit year is written out
                   ' in full, and the cell returns to the "white" style.
                   z(1, 1) = "1.3.20"
                   Assert.Equal("01.03.2020", z(1, 1))
                   Assert.Same(z.Styles("white"), z.GetCellRange(1, 1, 1, 1).Style)
                   ' a year of the tax table, from its first row on
                   Dim st = G("fgSteu")
                   ' A three-digit year is refused in the first row already and marked red.
                   st(1, 1) = "205"
                   Assert.Equal("Geben Sie das Jahr vierstellig ein (z.B. 2005)", F.TTs.Text)
                   Assert.Same(st.Styles("red"), st.GetCellRange(1, 1, 1, 1).Style)
               End Sub)
    End Sub

    <Fact>
    Public Sub Datencheck_StopsTheCalculation_WithItsMessage()
        Ui.Run(Sub()
                   Kredit()
                   ' An amount of 0 stops the calculation: its message goes to TTs and GroupBox2
                   ' stays hidden.
                   F.Darlehensbetrag.Value = 0
                   Rechne("rb1")
                   Assert.Equal("Bitte geben Sie den Darlehensbetrag ein.", F.TTs.Text)
                   Assert.False(F.GroupBox2.Visible)
                   F.Darlehensbetrag.Value = 100000
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 12
                   F.RadioButton6.Checked = True
                   ' A residual debt of 200,000 above the 100,000 loan is refused, and the form
                   ' switches from tab 3 back to tab 0, where the amount is entered.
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
                   ' Combo1 index 0 gives the standard form, whose table fgS has one merged row
                   ' per day. Its row 2 is the first payment date: column 3 the rate, 7 the
                   ' repayment, 8 the interest and 9 the balance.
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
                   ' VerwKost 10 with Combo8 index 1 charges 10 at the end of each quarter. Each
                   ' charge shows in fgV as a negative amount.
                   F.Combo8.SelectedIndex = 1
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Dim v = G("fgV"), kosten As New List(Of Date)
                   For r = 1 To v.Rows.Count - 1
                       If CStr(v(r, 2)) = "Verwaltungskosten" Then kosten.Add(v(r, 1)) : Assert.Equal(-10.0, Cent(v(r, 3)))
                   Next
                   ' The charges run from the first quarter end after the payoff on 01.01.2021 up
                   ' to the term's end on 01.01.2023: 8 quarter ends in all.
                   Assert.Equal({#3/31/2021#, #6/30/2021#, #9/30/2021#, #12/31/2021#, #3/31/2022#, #6/30/2022#, #9/30/2022#, #12/31/2022#}, kosten)
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeit_OverTenYears_OffersTheCutTo126Months()
        Ui.Run(Sub()
                   Fest()
                   ' A fixed term of 15 years from 01.01.2020. Running the calculation raises one
                   ' box naming § 609a, which Ui answers with OK or Yes.
                   F.Zinsbindungsdatum.Value = "01.01.2035"
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Contains("§ 609a", Ui.Seen.Single())
                   Dim v = G("fgV"), letzte As Date
                   For r = 1 To v.Rows.Count - 1
                       ' Keeps the last date found in column 1, so after the loop letzte is the
                       ' date of the table's final dated row.
                       If IsDate(v(r, 1)) Then letzte = v(r, 1)
                   Next
                   ' 126 months after the payout on 01.01.2020 is 01.07.2030, where the table is
                   ' cut.
                   Assert.Equal(#7/1/2030#, letzte)
               End Sub)
    End Sub

    <Fact>
    Public Sub Vorfälligkeit_NeedsEveryYield_AndTeilauszahlungen_MustAddUp()
        Ui.Run(Sub()
                   Fest()
                   ' Emptying the yield in row 5 is enough to stop the penalty calculation.
                   G("fgWZins")(5, 2) = ""
                   Rechne("rb2", Sub(b) b.Combo6.SelectedIndex = 0)
                   Assert.Equal("Geben Sie bitte die Renditen für Pfandbriefe ein.", F.TTs.Text)
                   Assert.Equal(6, F.TabC.SelectedIndex)
                   ' The form jumps to tab 6, where the yields are, and colours the empty cell
                   ' OrangeRed.
                   Assert.Equal(Drawing.Color.OrangeRed, G("fgWZins").GetCellRange(5, 2, 5, 2).Style.BackColor)
                   G("fgWZins")(5, 2) = "2"
                   ' A single payout of 90,000 does not add up to the loan's 100,000. Rechne
                   ' without setup leaves the Berechnen dialog's choices as they are.
                   G("fgAusz")(1, 1) = "01.01.2020" : G("fgAusz")(1, 2) = "90000"
                   Rechne("rb2")
                   Assert.Equal("Die Summe aller Teilauszahlungen muss 100000 € ergeben !.", F.TTs.Text)
                   ' The form then moves to tab 5, the payout table.
                   Assert.Equal(5, F.TabC.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub Abgrenzung_Linear_SpreadsTheDisagioByDays()
        Ui.Run(Sub()
                   Kredit()
                   F.Disagio.Value = 5
                   F.RadioButton4.Checked = True
                   ' A 120-month term spreads the 5,000 over 3,600 days counted with 30-day
                   ' months.
                   F.Zinsbindung.Value = 120
                   Rechne("rb3", Sub(b)
                                     b.FirstAbgrenz_Datum.Value = "31.12.2020"
                                     b.Combo2.SelectedIndex = 3
                                     b.Combo3.SelectedIndex = 1
                                 End Sub)
                   ' 5,000 * 359 / 3,600 days, then 5,000 * 360 / 3,600
                   Assert.Equal({498.61, 500.0}, {Cent(G("fgRAP")(2, 6)), Cent(G("fgRAP")(3, 6))})
                   ' month ends between yearly payments: each line with its own interest, the same
                   ' whichever way the disagio is spread
                   Quartalszinsen(2, 3)
                   F.Disagio.Value = 5
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 24
                   Dim linear As List(Of Double) = Nothing
                   ' Index 1, the linear spread, runs first and its values are kept. Index 0 then
                   ' has to give the same accrued interest on every line.
                   For Each art In {1, 0}
                       Rechne("rb3", Sub(b)
                                         ' Monthly cut-off dates from 31.01.2020, with Combo2
                                         ' index 0, against yearly repayment and quarterly
                                         ' interest. Most lines therefore fall between a payment
                                         ' and its interest.
                                         b.FirstAbgrenz_Datum.Value = "31.01.2020"
                                         b.Combo2.SelectedIndex = 0
                                         b.Combo3.SelectedIndex = art
                                     End Sub)
                       Dim rap = G("fgRAP")
                       ZinsenJeStichtag(rap)
                       ' Column 3, the accrued interest, for every row from 2 to the last, in
                       ' cents.
                       Dim abgegrenzt = Enumerable.Range(2, rap.Rows.Count - 2).Select(Function(r) Cent(rap(r, 3))).ToList()
                       If linear Is Nothing Then linear = abgegrenzt Else Assert.Equal(linear, abgegrenzt)
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Discounting 6,000, 6,000 and 106,000 at the loan's own 6 % gives back exactly the 100,000
    ''' paid out: 6,000 / 1.06 + 6,000 / 1.06² + 106,000 / 1.06³ = 100,000.
    ''' </summary>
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
                   ' combo10 index 1 chooses the method of the test name. In the Quartalszinsen
                   ' part it is set again, because Kredit's Neu clears it.
                   F.combo10.SelectedIndex = 1
                   ' Years 2011 to 2020 with rates of 21 to 30 %. 2020 is the latest year, with 30
                   ' %.
                   For i = 1 To 10 : G("fgSteu")(i, 1) = CStr(2010 + i) : G("fgSteu")(i, 2) = CStr(20 + i) : Next
                   Rechne("rb6")
                   Assert.Empty(Ui.Seen)
                   Dim st = G("fgSt")
                   ' 6,000 * 359 / 360 of 2020 at the rate of 2020 (30 %)
                   Assert.Equal({5983.33, 30.0}, {Cent(st(2, 4)), Cent(st(2, 11))})
                   ' paid off on 15.06.2022: the years together carry the plan's interest, no more
                   Quartalszinsen(41, 0)
                   F.RadioButton3.Checked = True
                   F.combo10.SelectedIndex = 1
                   G("fgSteu")(1, 1) = "2020" : G("fgSteu")(1, 2) = "30"
                   Rechne("rb6")
                   st = G("fgSt")
                   ZinsenJeStichtag(st)
                   ' The last line of fgSt, formatted in the same way, must equal row 4 of the
                   ' short result.
                   Assert.Equal(Kurz(4), Format(st(st.Rows.Count - 1, 4), "###,#0.00 €"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Festdarlehen_BlocksTheInstalmentTab()
        Ui.Run(Sub()
                   Kredit()
                   ' Choosing the bullet-loan form blocks tab 4: selecting it jumps back to tab 0,
                   ' a note appears in TTs, and GroupBox3 is disabled.
                   F.combo1.SelectedIndex = 2
                   F.TabC.SelectedIndex = 4
                   Assert.Equal(0, F.TabC.SelectedIndex)
                   Assert.StartsWith("Hinweis: Bei Festdarlehen", F.TTs.Text)
                   Assert.False(F.GroupBox3.Enabled)
               End Sub)
    End Sub

#End Region

#Region "Files, print, export, settings and menus"

    ''' <summary>A file of the program's data folder, deleted first.</summary>
    Private Shared Function Neu(name As String) As String
        ' File.Delete does nothing when the file is not there, so the returned path is free either
        ' way.
        Dim pfad = IO.Path.Combine(Module1.appdatapath, name)
        IO.File.Delete(pfad)
        Return pfad
    End Function

    ''' <summary>Runs work, then puts the settings file and the loaded settings back as they were.</summary>
    Private Shared Sub MitEinstellungen(work As Action)
        ' The reload clears the settings grid and loads it again, so that the settings in memory
        ' also match the file that was put back.
        Ui.MitDatei(Module1.dateiVerwaltung, work, Sub()
                                                       Module1.fgVW.Clear()
                                                       Module1.Verwaltungladen()
                                                   End Sub)
    End Sub

    <Fact>
    Public Sub Datei_SaveAsNewOpenSave_AndClosingAsksToSave()
        ' Declared outside Ui.Run, because the later assertions read the file between and after
        ' the three runs.
        Dim pfad As String = Nothing
        Ui.Run(Sub()
                   pfad = Neu("vf-datei.PKR")
                   Kredit()
                   F.Bezeichnung.Text = "Wohnung Köln"
                   F.QE.Text = "Notiz: Bank Müller" & vbLf & "Zeile 2"
                   ' Dateidialog answers the next file dialog with this path; the save-as click
                   ' then writes to it.
                   Ui.Dateidialog(pfad)
                   F.SpeichernUnterToolStripMenuItem.PerformClick()
                   ' After save-as, the window title ends with the file's path.
                   Assert.EndsWith(pfad, F.Text)
                   F.NeuToolStripMenuItem.PerformClick()
                   Assert.Equal({"", "", 0.0}, {F.Bezeichnung.Text, F.QE.Text, CDbl(F.zins.Value)})
                   Ui.Dateidialog(pfad)
                   ' A new Dateidialog is needed for the open dialog. The multi-line notes and the
                   ' umlauts must come back unchanged.
                   F.ÖffnenToolStripMenuItem.PerformClick()
                   Assert.Equal({"Wohnung Köln", "Notiz: Bank Müller" & vbLf & "Zeile 2", "6"}, {F.Bezeichnung.Text, F.QE.Text, F.zins.Text})
                   ' Cleared so that the toolbar save writes to the current file without a dialog.
                   Ui.OnDialog = Nothing
                   F.zins.Value = 7
                   F.ToolStripButtonSpeichern.PerformClick()
               End Sub)
        ' RadioButton2's click counts as a change. Closing then asks about unsaved data, the
        ' queued "Cancel" answers the box, and the shared form stays open.
        Ui.Run(Sub()
                   F.RadioButton2.PerformClick()
                   F.Close()
                   Assert.StartsWith("Nicht gespeicherte Daten gehen beim Beenden", Ui.Seen.Single())
                   Assert.True(F.Visible)
               End Sub, "Cancel")
        ' The file still has the rate 7 from the toolbar save, not the later change.
        Assert.Contains("<Cell Col=""2"">7</Cell>", IO.File.ReadAllText(pfad))
        Dim offen As FormClosingEventHandler = Sub(s, e) e.Cancel = True
        ' The queued "Yes" saves the rate 900 while closing. The extra FormClosing handler then
        ' cancels the close, so the shared form stays open for the tests that follow. It is
        ' removed again right after.
        Ui.Run(Sub()
                   F.Rate.Value = 900
                   AddHandler F.FormClosing, offen
                   F.Close()
                   RemoveHandler F.FormClosing, offen
               End Sub, "Yes")
        Assert.Contains("<Cell Col=""2"">900</Cell>", IO.File.ReadAllText(pfad))
        IO.File.Delete(pfad)
    End Sub

    <Fact>
    Public Sub Drucken_TableAndResult_PreviewAndDirect_WithHeaderAndFooter()
        ' The PDF printer's files from before are recorded, so that Druckseiten can tell which
        ' jobs this test sent.
        Dim vorher = Ui.PdfDrucke()
        Ui.Run(Sub()
                   Kredit()
                   F.RadioButton4.Checked = True
                   F.Zinsbindung.Value = 24
                   F.Bezeichnung.Text = "Haus"
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   Dim gedruckt As New List(Of String), dialoge As New List(Of String), direkt = False
                   For Each gr In {G("fg"), G("fgErgebnisKurz")}
                       ' Records each printed page of the two grids, but only while direkt is set,
                       ' that is, for direct printing and not for previews. A landscape page is
                       ' one whose width is greater than its height.
                       AddHandler gr.PrintParameters.PrintDocument.PrintPage, Sub(s, e) If direkt Then gedruckt.Add(gr.Name & If(e.PageBounds.Width > e.PageBounds.Height, " quer", " hoch"))
                       ' Once a print job ends, direkt is cleared, so the next preview is not
                       ' counted as printing.
                       AddHandler gr.PrintParameters.PrintDocument.EndPrint, Sub(s, e) direkt = False
                   Next
                   Ui.OnDialog = Sub(d)
                                     Dim v = TryCast(d, PrintPreviewDialog)
                                     ' A print preview shows which grid's document it holds and is
                                     ' then closed. Any other dialog is the page setup: it sets
                                     ' direkt, and its OK button is found among nested controls
                                     ' through Ui.Alle.
                                     dialoge.Add(If(v Is Nothing, "Seite einrichten", "Vorschau " & If(v.Document Is G("fg").PrintParameters.PrintDocument, "fg", "fgErgebnisKurz")))
                                     direkt = v Is Nothing
                                     If v IsNot Nothing Then d.Close() Else Ui.Alle(d).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                 End Sub
                   ' The toolbar print button opens the table preview. Kopfzeile is a line break
                   ' followed by the loan form and the Bezeichnung text.
                   F.ToolStripDrucken.PerformButtonClick()
                   Assert.Equal(vbLf & "Annuitätendarlehen Haus", Module1.Kopfzeile)
                   ' Fußzeile ends with today's date, two tabs and a page text whose {0} and {1}
                   ' placeholders are filled in later.
                   Assert.EndsWith(vbLf & "© ALLEVIO Verlag" & vbLf & Format(Today, "d") & vbTab & vbTab & "Seite {0} / {1}", Module1.Fußzeile)
                   F.TabelleDirektdruckToolStripMenuItem.PerformClick()
                   F.ErgebnisVorschauToolStripMenuItem.PerformClick()
                   F.ERgebnisDirektdruckToolStripMenuItem.PerformClick()
                   F.DruckenToolStripMenuItem1.PerformClick()
                   ' The table's direct print, the result's direct print and
                   ' DruckenToolStripMenuItem1 each open the page setup. The two previews do not.
                   Assert.Equal({"Vorschau fg", "Seite einrichten", "Vorschau fgErgebnisKurz", "Seite einrichten", "Seite einrichten"}, dialoge)
                   ' The table prints on three landscape pages; the result prints twice on one
                   ' portrait page each.
                   Assert.Equal({"fg quer", "fg quer", "fg quer", "fgErgebnisKurz hoch", "fgErgebnisKurz hoch"}, gedruckt)
                   Assert.Empty(Ui.Seen)
                   ' No error text is left in TTs.
                   Assert.NotEqual(Module1.fehlertext, F.TTs.Text)
               End Sub)
        ' every page of the table upright in landscape, as the printer received it
        Assert.Equal({"841x594 841x594 841x594", "594x841", "594x841"}, Ui.Druckseiten(vorher, 3))
    End Sub

    <Fact>
    Public Sub Pdf_TableAndResult_OneFileWithAPageFor40Rows()
        Ui.Run(Sub()
                   ' The PDF path is cleared first, so the file read below is the one this export
                   ' wrote.
                   Dim pdf = Neu("Kredite.pdf")
                   Kredit()
                   F.Bezeichnung.Text = "Haus"
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   F.Export.PerformButtonClick()
                   ' the PDF is written once; opening it fails here and the code's Catch says so
                   Assert.Equal({"Es ist bereits eine Datei mit gleichem Namen geöffnet !"}, Ui.Seen)
                   Assert.False(IO.File.Exists(Neu("Kredite_1.pdf")))
                   Assert.Equal(vbLf & "Annuitätendarlehen Haus", Module1.Kopfzeile)
                   Assert.EndsWith(vbLf & "© ALLEVIO Verlag" & vbLf & Format(Today, "d"), Module1.Fußzeile)
                   Dim doc = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                   ' a page for every 40 rows, in landscape
                   Assert.Equal(CInt(Math.Ceiling((G("fg").Rows.Count - 1) / 40)), doc.PageCount)
                   Assert.True(doc.Pages(0).Width > doc.Pages(0).Height)
                   ' The result export writes to the same file and replaces it with one portrait
                   ' page.
                   F.ErgebnisToolStripMenuItem.PerformClick()
                   doc = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                   Assert.Equal(1, doc.PageCount)
                   Assert.True(doc.Pages(0).Width < doc.Pages(0).Height)
                   IO.File.Delete(pdf)
               End Sub)
    End Sub

    <Fact>
    Public Sub Excel_TableAndResult_WithHeaderFooterAndFrozenRow()
        Ui.Run(Sub()
                   Dim xls = Neu("Kredite.xls")
                   ' Opens the file again on each call and closes the stream, so the program can
                   ' write the next export to the same path.
                   Dim blatt = Function()
                                   Using s = IO.File.OpenRead(xls)
                                       Return New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0)
                                   End Using
                               End Function
                   Fest()
                   F.Bezeichnung.Text = "Haus"
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   F.ToolStripExcel.PerformButtonClick()
                   Assert.StartsWith("Fehler: ", Ui.Seen.Single())
                   ' the table keeps its header row after the export
                   Assert.Equal(1, G("fg").Rows.Fixed)
                   Dim sh = blatt()
                   Assert.Equal("Datum", sh.GetRow(0).GetCell(1).StringCellValue)
                   Assert.True(sh.PrintSetup.Landscape)
                   ' The header row is frozen, so row 1 is the first row that scrolls.
                   Assert.Equal(1, CInt(sh.PaneInformation.HorizontalSplitTopRow))
                   Assert.EndsWith("Festdarlehen Haus", sh.Header.Left)
                   ' &P and &N are the spreadsheet header codes for the page number and the page
                   ' count.
                   Assert.StartsWith("Seite: &P/&N", sh.Footer.Right)
                   ' The result export replaces the sheet with a portrait one, with the labels in
                   ' column 0 from row 1.
                   F.ErgebnisToolStripMenuItem1.PerformClick()
                   sh = blatt()
                   Assert.False(sh.PrintSetup.Landscape)
                   Assert.Equal("Darlehensbetrag", sh.GetRow(1).GetCell(0).StringCellValue)
                   IO.File.Delete(xls)
               End Sub)
    End Sub

    <Fact>
    Public Sub Einstellungen_SavedAndReloaded_AndTheViewLevelsShowTheirFields()
        Ui.Run(Sub() MitEinstellungen(Sub()
                                          ' The Easy Standard view hides Combo3, Tilgungsdatum and
                                          ' Zinsdatum.
                                          F.EasyStandardToolStripMenuItem.PerformClick()
                                          Assert.False(F.Combo3.Visible Or F.Tilgungsdatum.Visible Or F.Zinsdatum.Visible)
                                          Ui.OnDialog = Sub(d)
                                                            Dim v = DirectCast(d, Verwaltung)
                                                            v.F1.Value = "Kanzlei Schmidt"
                                                            v.Check3.Checked = True
                                                            v.ToolStripButtonSpeichern.PerformClick()
                                                        End Sub
                                          ' ToolStripButton1 opens the settings dialog, which
                                          ' OnDialog fills in and saves.
                                          F.ToolStripButton1.PerformClick()
                                          ' as after a restart
                                          Module1.fgVW.Clear()
                                          Module1.Verwaltungladen()
                                          ' Settings row 2 takes the name entered, row 15 the
                                          ' checked Check3, and row 24 the view level "2" that
                                          ' Easy Standard set.
                                          Assert.Equal({"Kanzlei Schmidt", "1", "2"}, {Module1.fgVW(2, 1), Module1.fgVW(15, 1), Module1.fgVW(24, 1)})
                                          Assert.False(F.Combo3.Visible)
                                          ' ToolStripButton2 switches to a view that shows Combo3
                                          ' and Tilgungsdatum, relabels Label8, and still hides
                                          ' Combo4 and Zinsdatum.
                                          F.ToolStripButton2.PerformButtonClick()
                                          Assert.Equal("Verrechnung", F.Label8.Text)
                                          Assert.True(F.Combo3.Visible And F.Tilgungsdatum.Visible)
                                          Assert.False(F.Combo4.Visible Or F.Zinsdatum.Visible)
                                          F.ProfessionellToolStripMenuItem.PerformClick()
                                          Assert.True(F.Combo4.Visible And F.Zinsdatum.Visible)
                                          ' Professionell shows every field and stores "0" in row
                                          ' 24.
                                          Assert.Equal("0", CStr(Module1.fgVW(24, 1)))
                                          F.EasyMaximalToolStripMenuItem.PerformClick()
                                          Module1.fgVW.Clear()
                                          Module1.Verwaltungladen()
                                          ' Easy Maximal stores "1" in row 24, and the value is
                                          ' still there after a reload.
                                          Assert.Equal("1", CStr(Module1.fgVW(24, 1)))
                                      End Sub))
    End Sub

    <Fact>
    Public Sub Einstellungen_WithoutAFile_TheWindowShowsTheDefaults()
        Ui.Run(Sub() MitEinstellungen(Sub()
                                          ' With no settings file at all, the reload falls back to
                                          ' the program's defaults; MitEinstellungen puts the file
                                          ' back afterwards.
                                          IO.File.Delete(Module1.dateiVerwaltung)
                                          Module1.fgVW.Clear()
                                          Module1.Verwaltungladen()
                                          Dim gezeigt = ""
                                          Ui.OnDialog = Sub(d)
                                                            Dim v = DirectCast(d, Verwaltung)
                                                            ' Reads the dialog's fields as shown and closes it
                                                            ' without saving.
                                                            gezeigt = v.ComboV1.Text & "|" & v.ComboV3.Text & "|" & v.F14.Text & "|" & v.Check2.Checked
                                                            v.Close()
                                                        End Sub
                                          F.VerwaltungToolStripMenuItem.PerformClick()
                                          Assert.Equal("PAngV 2000|PAngV 2000|10|True", gezeigt)
                                      End Sub))
    End Sub

    <Fact>
    Public Sub Extras_And_Hilfe_GoToTheirWindowOrProcessStart()
        Ui.Run(Sub()
                   Dim kalender As Form3a = Nothing, hilfe = 0
                   Ui.OnDialog = Sub(d)
                                     kalender = DirectCast(d, Form3a)
                                     d.Close()
                                 End Sub
                   F.KalenderToolStripMenuItem.PerformClick()
                   ' The calendar window shows 3 by 3 months.
                   Assert.Equal(New Drawing.Size(3, 3), kalender.MonthCalendar1.CalendarDimensions)
                   F.TaschenrechnerToolStripMenuItem.PerformClick()
                   F.ImpressumToolStripMenuItem.PerformClick()
                   F.NutzungsbestimmungenToolStripMenuItem.PerformClick()
                   ' The calculator is not found, so its box comes first. Two of the following
                   ' boxes begin with "Fehler: ".
                   F.ToolStripMenuItem3.PerformClick()
                   Assert.Equal("Der Windows-Taschnrechner wurde nicht gefunden", Ui.Seen(0))
                   Assert.Equal(2, Ui.Seen.Skip(1).Count(Function(s) s.StartsWith("Fehler: ")))
                   F.TabC.SelectedIndex = 6
                   F.Button1.PerformClick()
                   F.Button4.PerformClick()
                   ' Button1 and Button4 on tab 6 raise no further box, and the cursor is back to
                   ' default afterwards.
                   Assert.Equal(3, Ui.Seen.Count)
                   Assert.Same(Cursors.Default, F.Cursor)
                   AddHandler F.HelpRequested, Sub(s, e) hilfe += 1
                   ' The help item raises the form's HelpRequested event once.
                   F.HilfeToolStripMenuItem.PerformClick()
                   Assert.Equal(1, hilfe)
               End Sub)
    End Sub

    <Fact>
    Public Sub Bearbeiten_UndoCopyPasteCut_ActOnTheFocusedField()
        Ui.Run(Sub()
                   F.NeuToolStripMenuItem.PerformClick()
                   ' as a user's click into the field gives the window the keyboard
                   Ui.Xdo("windowfocus " & F.Handle.ToInt64())
                   Ui.Wait(300)
                   F.Bezeichnung.Focus()
                   F.Bezeichnung.Text = "Haus"
                   F.RückgängigToolStripMenuItem.PerformClick()
                   Ui.Wait(300)
                   ' After the text is set to "Haus", undo leaves "Hau".
                   Assert.Equal("Hau", F.Bezeichnung.Text)
                   F.KopierenToolStripMenuItem.PerformClick()
                   Ui.Wait(300)
                   F.Bezeichnung.Text = "Wohnung"
                   ' Pasting what was copied puts back "Hau" in place of "Wohnung"; cutting then
                   ' empties the field.
                   F.EinfügenToolStripMenuItem.PerformClick()
                   Ui.Wait(300)
                   Assert.Equal("Hau", F.Bezeichnung.Text)
                   F.AusschneidenToolStripMenuItem.PerformClick()
                   Ui.Wait(300)
                   Assert.Equal("", F.Bezeichnung.Text)
                   ' after the notes, Enter goes on to the next field again
                   F.QE.Focus()
                   ' Focus goes to the notes field and then back, and a real Return key press has
                   ' to move the focus on from Bezeichnung.
                   F.Bezeichnung.Focus()
                   Ui.Xdo("key Return")
                   Ui.Wait(300)
                   Assert.False(F.Bezeichnung.Focused)
               End Sub)
    End Sub

    <Fact>
    Public Sub Beenden_EndsTheProgram()
        ' Runs the program as its own process. This test does not use Ui.Run; the expiry check is
        ' answered by clicking in its windows.
        Dim p = Ui.Launch("Vorfälligkeit.exe")
        ' The window name is matched as a pattern, here the start of the main window's title.
        Assert.True(Ui.PassExpiryCheck("^Kredite - Vorf"))
        ' The menu "Datei", then its item "Beenden".
        Assert.True(Ui.EndsByMenu(p, "^Kredite - Vorf", 37, 15, 80, 163))
    End Sub

#End Region

#Region "Rules of files, output and settings"

    ''' <summary>What a user entered on the tabs: every box, choice, table cell and the notes.</summary>
    Private Shared Function Eingaben() As List(Of String)
        Dim e As New List(Of String)
        ' Walks every control below TabC, each parent before its children, so the list order is
        ' fixed and two lists can be compared item by item.
        For Each c In Ui.Alle(F.TabC)
            Dim g = TryCast(c, C1FlexGrid)
            If g IsNot Nothing Then
                ' Row 0 and column 0 of each grid are skipped; every other cell is listed by grid
                ' name, row and column.
                For r = 1 To g.Rows.Count - 1
                    For k = 1 To g.Cols.Count - 1
                        e.Add(g.Name & r & "," & k & "=" & CStr(g(r, k)))
                    Next
                Next
            ElseIf TypeOf c Is ComboBox Then
                e.Add(c.Name & "=" & DirectCast(c, ComboBox).SelectedIndex)
            ElseIf TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox Then
                ' RadioButton and CheckBox share no base type with Checked, so the property is
                ' read by name at run time.
                e.Add(c.Name & "=" & CStr(CallByName(c, "Checked", CallType.Get)))
            ElseIf TypeOf c Is TextBoxBase Then
                e.Add(c.Name & "=" & c.Text)
            End If
        Next
        Return e
    End Function

    <Fact>
    Public Sub Datei_EveryInputComesBackAfterOpen()
        Ui.Run(Sub()
                   Dim pfad = Neu("vf-alles.PKR")
                   Fest()
                   F.combo1.SelectedIndex = 1
                   F.Disagio.Value = 2.5
                   F.CheckBox1.Checked = True
                   F.RadioButton2.Checked = True
                   F.Rate.Value = 1234.5
                   F.RSchuld.Value = 100
                   F.Zinsbindung.Value = 24
                   ' Every combo is moved away from its default, so a field that is not saved or
                   ' not loaded changes the list.
                   F.Combo2.SelectedIndex = 1 : F.Combo3.SelectedIndex = 2 : F.Combo4.SelectedIndex = 3 : F.combo5.SelectedIndex = 1
                   F.Combo8.SelectedIndex = 2 : F.Combo9.SelectedIndex = 2 : F.combo10.SelectedIndex = 1
                   F.Zinsdatum.Value = "15.03.2021"
                   F.Bezeichnung.Text = "Wohnung Köln"
                   F.RZins.Value = 0.5 : F.BebGeb.Value = 100 : F.VerwKost.Value = 10 : F.KProz.Value = 80
                   F.check1.Checked = False
                   F.QE.Text = "Notiz" & vbLf & "Ärger"
                   G("fgzins")(1, 1) = "01.01.2021" : G("fgzins")(1, 2) = "4"
                   Dim st = G("fgstilg") : st(1, 1) = "01.06.2020" : st(1, 2) = "5000" : st(1, 3) = "Einmalig" : st(1, 4) = "1" : st(1, 5) = True
                   Dim ge = G("fggebühr") : ge(2, 1) = "01.02.2020" : ge(2, 2) = "Konto" : ge(2, 3) = "5" : ge(2, 4) = "3 vierteljährlich" : ge(2, 5) = True
                   Dim ra = G("fgrate") : ra(1, 1) = "01.07.2020" : ra(1, 2) = "1000" : ra(1, 3) = "1 monatlich" : ra(1, 4) = True
                   G("fgAusz")(1, 1) = "01.01.2020" : G("fgAusz")(1, 2) = "60000"
                   G("fgSteu")(1, 1) = "2020" : G("fgSteu")(1, 2) = "30"
                   ' Twelve different yields, 0.25 up to 3 in steps of 0.25, so a row swapped on
                   ' loading would show.
                   For i = 1 To 12 : G("fgWZins")(i, 2) = CStr(i / 4) : Next
                   Dim vorher = Eingaben()
                   Ui.Dateidialog(pfad)
                   F.SpeichernUnterToolStripMenuItem.PerformClick()
                   F.NeuToolStripMenuItem.PerformClick()
                   ' Neu has to change the inputs, or comparing after opening would prove nothing.
                   Assert.NotEqual(vorher, Eingaben())
                   Ui.Dateidialog(pfad)
                   F.ÖffnenToolStripMenuItem.PerformClick()
                   Assert.Equal(vorher, Eingaben())
                   IO.File.Delete(pfad)
               End Sub)
    End Sub

    <Fact>
    Public Sub Überschrift_WhenSettingsRow23IsOne_EachOutputAsksForIt()
        Ui.Run(Sub()
                   Dim xls = Neu("Kredite.xls")
                   Fest()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   ' Settings row 23 set to "1" makes each output ask for a heading first.
                   Module1.fgVW(23, 1) = "1"
                   Dim gefragt = 0
                   Ui.OnDialog = Sub(d)
                                     ' Previews are closed without counting. Every heading dialog
                                     ' is counted and given the same heading.
                                     If TypeOf d Is PrintPreviewDialog Then d.Close() : Return
                                     gefragt += 1
                                     DirectCast(d, ÜbSchrift).Plus_Headline.Text = "Angebot Bank A"
                                     DirectCast(d, ÜbSchrift).OK_Button.PerformClick()
                                 End Sub
                   Try
                       ' The spreadsheet export puts the heading into the sheet's left header.
                       F.TabelleToolStripMenuItem1.PerformClick()
                       Using s = IO.File.OpenRead(xls)
                           Assert.Contains("Angebot Bank A", New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0).Header.Left)
                       End Using
                       F.TabelleVorschauToolStripMenuItem.PerformClick()
                       ' The heading goes before the loan form, and Bezeichnung is empty, which
                       ' leaves the trailing space.
                       Assert.Equal("Angebot Bank A" & vbLf & "Festdarlehen ", Module1.Kopfzeile)
                       F.TabelleToolStripMenuItem.PerformClick()
                       Assert.Equal("Angebot Bank A" & vbLf & "Festdarlehen ", Module1.Kopfzeile)
                       ' Three outputs asked three times.
                       Assert.Equal(3, gefragt)
                   Finally
                       ' Cleared even if an assertion fails, so later tests on the shared settings
                       ' are not asked for headings.
                       Module1.fgVW(23, 1) = Nothing
                   End Try
                   ' Neu deletes the export files this test wrote.
                   Neu("Kredite.xls") : Neu("Kredite.pdf")
               End Sub)
    End Sub

    <Fact>
    Public Sub Ergebnis_AfterPrinting_ThePresentValueStaysShown()
        Ui.Run(Sub()
                   Fest()
                   ' A present value at 10 %. The dialog's Combo5 is left as it is.
                   Rechne("rb5", Sub(b) b.Diszins.Value = 10)
                   Ui.OnDialog = Sub(d) d.Close()
                   F.ErgebnisVorschauToolStripMenuItem.PerformClick()
                   Dim k = G("fgErgebnisKurz")
                   ' After the preview, row 10 with the present value still has height 20, while
                   ' rows 11 and 19 stay hidden at 0.
                   Assert.Equal({20, 0, 0}, {k.Rows(10).Height, k.Rows(11).Height, k.Rows(19).Height})
               End Sub)
    End Sub

    <Fact>
    Public Sub Pdf_FromTheMenu_AfterExcel_HasThePdfFooter()
        Ui.Run(Sub()
                   Fest()
                   Rechne("rb1", Sub(b) b.Combo1.SelectedIndex = 1)
                   ' The spreadsheet export runs first, then the table export from the menu.
                   F.ToolStripExcel.PerformButtonClick()
                   F.TabelleToolStripMenuItem.PerformClick()
                   ' The footer from the © line on must be the PDF footer with today's date.
                   Assert.Equal(vbLf & "© ALLEVIO Verlag" & vbLf & Format(Today, "d"), Module1.Fußzeile.Substring(Module1.Fußzeile.IndexOf(vbLf & "©")))
                   ' No spreadsheet codes starting with "&", such as &P, remain from the export
                   ' before.
                   Assert.DoesNotContain("&", Module1.Fußzeile)
                   Neu("Kredite.xls") : Neu("Kredite.pdf")
               End Sub)
    End Sub

#End Region

End Class
