Imports System.Drawing
Imports KreditrechnerB

''' <summary>
''' KreditrechnerB (002) as a user runs it. The main form is the program's default instance, the one
''' Module1 also uses; it is shown once, behind the expiry check answered Yes, then OK.
''' </summary>
Partial Public Class KreditrechnerBTests
    ''' <summary>
    ''' Shared by the whole class: created and shown only once by the first Run, then reused by
    ''' every test, each starting from Neu rather than from a new window.
    ''' </summary>
    Private Shared f As Form1
    ''' <summary>
    ''' The boxes recorded while the form was first shown; they are kept because only the first Run
    ''' sees them, and the start test reads them whatever order the tests run in.
    ''' </summary>
    Private Shared startBoxes As List(Of String)

    ''' <summary>Runs work on a fresh screen (Neu), with the given answers for the message boxes.</summary>
    Private Shared Sub Run(work As Action, ParamArray replies() As String)
        ' The first call shows the form in a Ui.Run of its own, so the start-up boxes never use up
        ' the replies a test passes for its own work.
        If f Is Nothing Then
            Ui.Run(Sub()
                       f = KreditrechnerB.My.MyProject.Forms.Form1
                       f.Show()
                       startBoxes = Ui.Seen.ToList()
                   End Sub)
        End If
        Ui.Run(Sub()
                   ' Focus moves to the tree before Neu, away from any field the previous test
                   ' left focused.
                   f.Tree.Focus()
                   ' Neu resets the inputs, so each test starts from the same empty screen
                   ' whatever ran before on the shared form.
                   f.ToolStripButtonNeu.PerformClick()
                   work()
               End Sub, replies)
    End Sub

    ''' <summary>Berechnen, then the active component (or the whole project) in its dialog and OK.</summary>
    Private Shared Sub Rechnen(Optional gesamt As Boolean = False)
        ' The handler runs when Berechnen opens its dialog: rb2 stands for the whole project, rb1
        ' for the active component, and OK starts the calculation.
        Ui.OnDialog = Sub(d)
                          Dim b = DirectCast(d, BerechnenButton)
                          If gesamt Then b.rb2.Checked = True Else b.rb1.Checked = True
                          b.OK_Button.PerformClick()
                      End Sub
        f.Berechnen.PerformClick()
    End Sub

    ''' <summary>10.000 € at 6 % with 6 % repayment: 100 € a month; interest for whole 30-day months.</summary>
    Private Shared Sub Loan(months As Integer)
        ' Worked: 10.000 × (6 % + 6 %) / 12 = 100 € a month; the first month's interest is 10.000
        ' × 6 % / 12 = 50 €, so the other 50 € repay debt.
        f.Darlehensbetrag.Value = 10000
        f.zins.Value = 6
        f.Tzins.Value = 6
        ' Paid out on 31.12.2019; the first instalment, repayment settlement and interest
        ' settlement all fall on 31.01.2020, one month later.
        f.Kreditdatum.Value = #12/31/2019#
        f.Zahlungsdatum.Value = #1/31/2020#
        f.Tilgungsdatum.Value = #1/31/2020#
        f.Zinsdatum.Value = #1/31/2020#
        f.RadioButton4.Checked = True
        ' The number of instalment rows (Kennung 2) follows this value: 24 gives 24 rows and 2
        ' gives 2, as the tests assert.
        f.Zinsbindung.Value = months
    End Sub

    Private Shared Function Last(g As C1.Win.C1FlexGrid.C1FlexGrid, col As Integer) As Object
        ' Used mostly with fg column 19, whose last row is the balance compared with hand-computed
        ' residual debts such as 9.899,75 after two months.
        Return g(g.Rows.Count - 1, col)
    End Function

    ''' <summary>The rows of the plan fg whose Kennung (column 3) is k.</summary>
    Private Shared Function Plan(k As Integer) As List(Of Integer)
        ' Starts at 1 to skip the header row; rows without a Kennung are dropped before CInt, so
        ' empty rows don't throw.
        Return Enumerable.Range(1, f.fg.Rows.Count - 1).Where(Function(r) f.fg(r, 3) IsNot Nothing AndAlso CInt(f.fg(r, 3)) = k).ToList()
    End Function

    Private Shared Function Kurz(row As Integer) As String
        ' Values are the formatted texts, such as "50,00 €", compared as strings; row 25 holds the
        ' effective rate, labelled "Effektivzins" in column 1.
        Return CStr(f.fgErgebnisKurz(row, 2))
    End Function

    ''' <summary>What a user entered on a component's tabs: every box, choice, check and table cell.</summary>
    Private Shared Function Eingaben(tab As Control) As List(Of String)
        ' Each entry carries the control name, and for tables the row and column, so comparing two
        ' lists ties every value to its place, not only to its order.
        Dim e As New List(Of String)
        For Each c In Ui.Alle(tab)
            Dim g = TryCast(c, C1.Win.C1FlexGrid.C1FlexGrid)
            If g IsNot Nothing Then
                ' Every cell of rows 1 to 49 is listed, empty ones as "" through CStr, so a value
                ' that lands in the wrong row is caught as well.
                For r = 1 To 49
                    For k = 1 To g.Cols.Count - 1 : e.Add(g.Name & r & "," & k & "=" & CStr(g(r, k))) : Next
                Next
            ElseIf TypeOf c Is ComboBox Then
                e.Add(c.Name & "=" & DirectCast(c, ComboBox).SelectedIndex)
            ElseIf TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox Then
                ' Checked is read late-bound because RadioButton and CheckBox share no base type
                ' that declares it.
                e.Add(c.Name & "=" & CStr(CallByName(c, "Checked", CallType.Get)))
            ElseIf TypeOf c Is C1.Win.C1Input.C1TextBox Then
                e.Add(c.Name & "=" & c.Text)
            End If
        Next
        Return e
    End Function

    ''' <summary>Gives every input on a component's tabs a value other than the one Neu sets.</summary>
    Private Shared Sub Ausfüllen(tab As Control)
        ' Choices get a pass of their own, ahead of the rest, because a choice can switch other
        ' inputs on or off, as the instalment credit test shows. Checking every radio button in
        ' turn leaves the last one of each group checked, and each combo takes its last item.
        For Each c In Ui.Alle(tab)
            If TypeOf c Is RadioButton Then DirectCast(c, RadioButton).Checked = True
            Dim cb = TryCast(c, ComboBox)
            If cb IsNot Nothing Then cb.SelectedIndex = cb.Items.Count - 1
        Next
        For Each c In Ui.Alle(tab)
            Dim g = TryCast(c, C1.Win.C1FlexGrid.C1FlexGrid)
            If g IsNot Nothing Then
                For k = 1 To g.Cols.Count - 1
                    Dim liste = g.Cols(k).ComboList
                    ' Row 2, not row 1, is filled: column 1 gets a date, Boolean columns True,
                    ' columns with a drop-down list their last entry, and all others "3".
                    g(2, k) = If(k = 1, "01.02.2021", If(g.Cols(k).DataType Is GetType(Boolean), CObj(True), If(liste <> "", liste.Split("|"c).Last(), "3")))
                Next
            ElseIf TypeOf c Is CheckBox Then
                DirectCast(c, CheckBox).Checked = True
            ElseIf TypeOf c Is C1.Win.C1Input.C1DateEdit Then
                DirectCast(c, C1.Win.C1Input.C1DateEdit).Value = #3/15/2021#
            ElseIf TypeOf c Is C1.Win.C1Input.C1TextBox Then
                Dim t = DirectCast(c, C1.Win.C1Input.C1TextBox)
                ' String text boxes get "Köln " plus their own name, so no two hold the same text;
                ' all others take 12.5.
                t.Value = If(t.DataType Is GetType(String), CObj("Köln " & t.Name), 12.5)
            End If
        Next
    End Sub

    ''' <summary>A table Form1 keeps in a private field (effective-rate and present-value derivations).</summary>
    Private Shared Function Tableau(name As String) As C1.Win.C1FlexGrid.C1FlexGrid
        ' The field is read by name through reflection, and the Object returned is converted
        ' implicitly; if no field has that name, GetField gives Nothing and GetValue throws.
        Return GetType(Form1).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>Runs work, then puts the settings file and the loaded settings back as they were.</summary>
    Private Shared Sub MitEinstellungen(work As Action)
        ' Once the file is back, fgVW is cleared and reloaded from it, so settings a test wrote
        ' into Module1.fgVW don't carry into later tests on the shared form.
        Ui.MitDatei(Module1.dateiVerwaltung, work, Sub()
                                                       Module1.fgVW.Clear()
                                                       Module1.Verwaltungladen()
                                                   End Sub)
    End Sub

    ''' <summary>The header the program gave a table's last print or preview.</summary>
    Private Shared Function Kopf(g As C1.Win.C1FlexGrid.C1FlexGrid) As String
        ' Read from a non-public field of the grid's print parameters, so it shows the header the
        ' program set, not one taken from the screen.
        Return GetType(C1.Win.C1FlexGrid.GridPrinter).GetField("Header", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g.PrintParameters)
    End Function

    ''' <summary>A file of the program's data folder, deleted first.</summary>
    Private Shared Function Ablage(name As String) As String
        Dim pfad = IO.Path.Combine(Module1.appdatapath, name)
        ' Because the file is deleted first, any file found there afterwards was written by the
        ' program.
        IO.File.Delete(pfad)
        Return pfad
    End Function

    ''' <summary>Runs work while the program's data folder is gone.</summary>
    Private Shared Sub OhneDatenordner(work As Action)
        ' The folder is renamed aside with a "-weg" suffix; the Finally moves it back even when
        ' work throws, so later tests find it again.
        IO.Directory.Move(Module1.appdatapath, Module1.appdatapath & "-weg")
        Try
            work()
        Finally
            IO.Directory.Move(Module1.appdatapath & "-weg", Module1.appdatapath)
        End Try
    End Sub

#Region "Jobs"
    <Fact>
    Public Sub Start_AsksTheExpiryCheck_ThenShowsTheWindowWithGridsAndSettings()
        Run(Sub()
                ' Read from startBoxes, not Ui.Seen, because the boxes were shown during the first
                ' Run, which may have belonged to another test.
                Assert.Equal("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", startBoxes(0))
                Assert.StartsWith("Fehler: ", startBoxes(1))
                Assert.True(f.Visible)
                ' Four groups of five component slots each, twenty in all, each with a check box.
                Assert.Equal({5, 5, 5, 5}, From n As TreeNode In f.Tree.Nodes Select n.Nodes.Count)
                Assert.True(f.Tree.CheckBoxes)
                Assert.Equal("Datum", f.fgstilg(0, 1))
                Assert.Equal(Color.OrangeRed, f.fgstilg.Styles("red").BackColor)
                Assert.Equal("Effektivzins", f.fgErgebnisKurz(25, 1))
                Assert.Contains("Kreditzins", f.ToolTip1.GetToolTip(f.zins))
                ' Settings row 21 is already loaded at start; the Barwert test shows it is the
                ' present-value rate.
                Assert.NotEqual("", CStr(Module1.fgVW(21, 1)))
                ' The result box stays hidden until a calculation succeeds.
                Assert.False(f.GroupBox2.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAComponent_ShowsItsTabControl()
        Run(Sub()
                ' Selecting a slot moves its tab control to (173, 55) and parks the one shown
                ' before off-screen at left 10300.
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
                ' Worked: instalments of 100 € run until the new rate of 200 € a month starts on
                ' 28.02.2021; column 2 holds a row's date and column 5 its instalment.
                Loan(24)
                f.fgzins(1, 1) = "01.01.2021" : f.fgzins(1, 2) = "3"
                f.fgstilg(1, 1) = "15.06.2020" : f.fgstilg(1, 2) = "500" : f.fgstilg(1, 3) = "Einmalig"
                ' A one-off fee of 50 € on the payout date, with the flag in column 5 set, appears
                ' in summary row 7.
                f.fggebühr(1, 1) = "31.12.2019" : f.fggebühr(1, 2) = "Bearbeitung" : f.fggebühr(1, 3) = "50" : f.fggebühr(1, 4) = "Einmalig" : f.fggebühr(1, 5) = True
                f.fgrate(1, 1) = "28.02.2021" : f.fgrate(1, 2) = "200" : f.fgrate(1, 3) = "1 monatlich"
                ' The two partial payouts add up to the full 10.000 €; any other sum is refused,
                ' as the data-check test shows.
                f.fgAusz(1, 1) = "31.12.2019" : f.fgAusz(1, 2) = "6000"
                f.fgAusz(2, 1) = "31.01.2020" : f.fgAusz(2, 2) = "4000"
                Rechnen()
                ' An empty status text means every data check passed.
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
                ' With the fixed payout, the summary shows 1.200 € twice and a yield of exactly 0
                ' %.
                Assert.Equal({"1.200,00 €", "1.200,00 €", "0,00000 %"}, {Kurz(10), Kurz(11), Kurz(25)})
                ' RadioButton13 switches from a fixed payout to a yield: at 5 % the effective rate
                ' starts with "5,00", and the last of the 13 Kennung-8 rows pays out more than
                ' 1.200 €.
                f.RadioButton13.Checked = True
                f.LVRendite.Value = 5
                Rechnen()
                Assert.Equal("5,00", Kurz(25).Substring(0, 4))
                Assert.True(Plan(8).Count = 13 AndAlso CDbl(f.fg(Plan(8).Last, 6)) > 1200)
                ' RadioButton11 makes the term an end date: the end-date box is enabled and the
                ' month count disabled.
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
                ' Berechnen fills the count column with 1 for the one-off "Einmalig" payment.
                Assert.Equal("1", f.fgInvZ(1, 4))
                ' Summary row 13 shows the 1.000 € paid in; with a 10 % yearly gain, the effective
                ' rate starts at 10 %.
                Assert.Equal("1.000,00 €", Kurz(13))
                Assert.StartsWith("10,00", Kurz(25))
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub Berechnen_InstalmentCredit_InBothModes()
        Run(Sub()
                f.Tree.SelectedNode = f.Tree.Nodes(3).Nodes(0)
                ' Worked: 10.000 × 0,5 % × 12 months = 600 € interest and 10.600 € in all; the
                ' last balance in fg column 19 comes to 0.
                f.RDarlehensbetrag.Value = 10000 : f.RZins.Value = 0.5 : f.RAnzahl.Value = 12
                f.RAuszDatum.Value = #1/1/2020# : f.RRatbeginndatum.Value = #2/1/2020#
                ' RadioButton16 enables the total-sum box and Combo15 and disables the monthly
                ' box; RadioButton14 then enables Combo11 and disables Combo15.
                f.RadioButton16.Checked = True
                Assert.True(f.RSVGesamtsumme.Enabled And f.Combo15.Enabled And Not f.RSVMonatsrate.Enabled)
                f.RadioButton14.Checked = True
                Assert.True(f.Combo11.Enabled And Not f.Combo15.Enabled)
                Rechnen()
                Assert.Equal({"600,00 €", "10.600,00 €"}, {Kurz(21), Kurz(23)})
                Assert.Equal(0, CDbl(Last(f.fg, 19)), 2)
                ' Combo13 index 1 switches to instalments entered in fgRKredit and moves
                ' GroupBox19 to (3, 30).
                f.Combo13.SelectedIndex = 1
                Assert.Equal(New Point(3, 30), f.GroupBox19.Location)
                f.DBetrag.Value = 10000 : f.KAuszDatum.Value = #1/1/2020#
                f.fgRKredit(1, 1) = "01.02.2020" : f.fgRKredit(1, 2) = "900" : f.fgRKredit(1, 3) = "1 monatlich" : f.fgRKredit(1, 4) = "12"
                ' Moving the cursor off row 1 commits it and fills column 5 with the last date:
                ' 01.02.2020 plus 11 monthly steps is 01.01.2021.
                f.fgRKredit.Row = 1 : f.fgRKredit.Row = 2
                Assert.Equal(#1/1/2021#, f.fgRKredit(1, 5))
                Rechnen()
                ' Worked: 12 × 900 € = 10.800 € paid in all, again ending at a balance of 0.
                Assert.Equal("10.800,00 €", Kurz(3))
                Assert.Equal(0, CDbl(Last(f.fg, 19)), 2)
                ' costs spread over 4 quarterly instalments, 25 € each
                f.Combo17.SelectedIndex = 2 : f.BKosten.Value = 100
                ' Worked: 4 × 2.700 € = 10.800 €, and the 100 € of costs show in summary row 7.
                f.fgRKredit(1, 2) = "2700" : f.fgRKredit(1, 3) = "3 vierteljährlich" : f.fgRKredit(1, 4) = "4"
                Rechnen()
                Assert.Equal("100,00 €", Kurz(7))
            End Sub, "No")
    End Sub

    <Fact>
    Public Sub Gesamtprojekt_JoinsTheCheckedComponentsIntoOnePlan()
        Run(Sub()
                ' With no slot checked, the whole-project calculation is refused with this message
                ' before anything is computed.
                Rechnen(True)
                Assert.StartsWith("Es muss für die Berechnung mindestens 1 Kredit", f.TTs.Text)
                Loan(24)
                f.LVRate.Value = 100 : f.LVDatum.Value = #1/1/2020# : f.AnzMon.Value = 11
                f.Ablaufdatum.Value = #12/1/2020# : f.Ablaufleistung.Value = 1200
                ' The annuity slot and the life-insurance slot are checked, so both enter the
                ' joint plan.
                f.Tree.Nodes(0).Nodes(0).Checked = True
                f.Tree.Nodes(1).Nodes(0).Checked = True
                Rechnen(True)
                Assert.Equal("Tilgungsplan - Gesamtprojekt", f.GroupBox2.Text)
                Assert.Equal(New Point(6, 45), f.fggestilgplan.Location)
                ' In the joint plan the Kennung sits in column 2, not in column 3 as in fg.
                Dim kinds = Enumerable.Range(1, f.fggestilgplan.Rows.Count - 1).Select(Function(r) CInt(f.fggestilgplan(r, 2))).ToList()
                ' 13 life-insurance rows and 24 instalments: the same counts as each component
                ' gives alone.
                Assert.Equal(13, kinds.Where(Function(k) k = 8).Count())
                Assert.Equal(24, kinds.Where(Function(k) k = 2).Count())
                ' Combo7 index 1 shows the yearly view of the joint plan, with the years in column
                ' 1.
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
                ' The default view is the summary table, with the loan amount in row 1, column 4.
                Assert.Equal(New Point(6, 45), f.fgS.Location)
                Assert.Equal(10000, CDbl(f.fgS(1, 4)))
                Assert.Equal(26, f.fgS.Rows.Count)
                f.Combo6.SelectedIndex = 2
                Assert.Equal(New Point(6, 45), f.fgD.Location)
                ' Combo6 index 2 shows the yearly view with the years in column 2; the 2020 row
                ' holds 12 × 100 € = 1.200 € in column 5.
                Assert.Equal({2019, 2020, 2021}, {f.fgD(1, 2), f.fgD(2, 2), f.fgD(3, 2)})
                Assert.Equal(1200, CDbl(f.fgD(2, 5)))
                ' Index 3 shows the settlement plan fg.
                f.Combo6.SelectedIndex = 3
                Assert.Equal(New Point(6, 45), f.fg.Location)
                Assert.Equal("Tilgungs-Verr", f.fg(0, 11))
            End Sub)
    End Sub

    <Fact>
    Public Sub InputAids_FilterKeys_MarkBadDates_AndDataChecksTellWhatIsMissing()
        Run(Sub()
                ' A letter typed into the date column is swallowed: Handled comes back True.
                Dim key As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 1, "a"c)
                f.fgzins_KeyPressEdit(f.fgzins, key)
                Assert.True(key.Handled)
                f.fgzins.Row = 1 : f.fgzins.Col = 1
                ' An impossible date is emptied, marked with the "red" style and reported in the
                ' status line.
                f.fgzins(1, 1) = "31.02.2020"
                Assert.Equal("", f.fgzins(1, 1))
                Assert.Equal("red", f.fgzins.GetCellRange(1, 1, 1, 1).Style.Name)
                Assert.Equal("Das eingegebene Datum war fehlerhaft", f.TTs.Text)
                ' A short date is completed to dd.MM.yyyy, and the cell style goes back to
                ' "white".
                f.fgzins(1, 1) = "1.3.20"
                Assert.Equal("01.03.2020", f.fgzins(1, 1))
                Assert.Equal("white", f.fgzins.GetCellRange(1, 1, 1, 1).Style.Name)
                f.fgzins(1, 1) = ""
                ' Without an amount, Berechnen stops at that missing input, colours its box and
                ' shows no result.
                Rechnen()
                Assert.Equal("Bitte geben Sie den Darlehensbetrag ein.", f.TTs.Text)
                Assert.Equal(Color.FromArgb(255, 160, 122), f.Darlehensbetrag.BackColor)
                Assert.False(f.GroupBox2.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangedData_AskToSaveOnSwitchingAndClosing()
        Run(Sub()
                ' A simulated keypress marks the data as changed, so leaving the slot or closing
                ' the window asks to save.
                f.fgzins_KeyPressEdit(f.fgzins, New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 1, "1"c))
                ' Replies in order: Cancel keeps the current slot and tab, Cancel keeps the window
                ' open, and No lets the second switch through without saving, three boxes in all.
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

    <Fact>
    Public Sub Datei_SaveAsNewOpen_BringsBackWhatWasEntered_AndTheTreeMarks()
        ' Kept in the temp folder and deleted before and after, so a leftover file is never opened
        ' in place of the new one.
        Dim pfad = IO.Path.Combine(IO.Path.GetTempPath(), "kb-datei.PKR")
        IO.File.Delete(pfad)
        Run(Sub()
                Loan(24)
                f.Bezeichnung.Text = "Wohnung Köln"
                f.Tree.Nodes(0).Nodes(0).Checked = True
                f.Tree.Nodes(1).Nodes(2).Checked = True
                ' The path answers the next file dialog; Speichern unter then shows it in the
                ' window title.
                Ui.Dateidialog(pfad)
                f.SpeichernUnterToolStripMenuItem.PerformClick()
                Assert.EndsWith(pfad, f.Text)
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(2)
                f.LVName.Text = "Rente" : f.LVRate.Value = 100
                f.SpeichernToolStripMenuItem.PerformClick()
                ' Neu empties the fields and clears the tree marks, which Öffnen then restores
                ' from the file.
                f.NeuToolStripMenuItem.PerformClick()
                Assert.Equal({"", "0", "False"}, {f.Bezeichnung.Text, f.Darlehensbetrag.Text, CStr(f.Tree.Nodes(0).Nodes(0).Checked)})
                f.ÖffnenToolStripMenuItem.PerformClick()
                Assert.Equal({"Wohnung Köln", "10000", "24", "True"}, {f.Bezeichnung.Text, f.Darlehensbetrag.Text, f.Zinsbindung.Text, CStr(f.RadioButton4.Checked)})
                Assert.True(f.Tree.Nodes(0).Nodes(0).Checked And f.Tree.Nodes(1).Nodes(2).Checked)
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(2)
                Assert.Equal({"Rente", "100"}, {f.LVName.Text, f.LVRate.Text})
                ' a group header keeps what was typed; after a cancelled switch and a save, the next slot is loaded
                f.LVName.Text = "Pension"
                f.Tree.SelectedNode = f.Tree.Nodes(1)
                Assert.Equal("Pension", f.LVName.Text)
                f.fgLVSzKeyPressEdit(f.fgLVSz, New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 1, "1"c))
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(3)
                ' The save writes the changed LV data; slot 3 holds nothing, so selecting it
                ' afterwards loads empty fields.
                f.ToolStripButtonSpeichern.PerformClick()
                f.Tree.SelectedNode = f.Tree.Nodes(1).Nodes(3)
                Assert.Equal("", f.LVName.Text)
            End Sub, "Cancel")
        IO.File.Delete(pfad)
    End Sub

    <Fact>
    Public Sub Drucken_PlanPreviewOrPrint_EffectiveRateAndPresentValue_AndTheMenuItem()
        ' Snapshot of the PDF prints made so far, so only the two made here are checked at the
        ' end.
        Dim vorher = Ui.PdfDrucke()
        Run(Sub() MitEinstellungen(Sub()
                                       ' With row 15 at "1" and the bank name in row 2, the footer
                                       ' checked below carries the bank name.
                                       Module1.fgVW(15, 1) = "1" : Module1.fgVW(2, 1) = "Bank Müller"
                                       ' 60 months give the plan three pages per print.
                                       Loan(60)
                                       f.Bezeichnung.Text = "Haus"
                                       Rechnen()
                                       Dim wahl = 0, gesehen As New List(Of String), gedruckt = 0
                                       Dim plan = f.fgS.PrintParameters.PrintDocument
                                       ' Counts only the pages actually printed, not the previewed
                                       ' ones.
                                       AddHandler plan.PrintPage, Sub(s, e) If Not plan.PrintController.IsPreview Then gedruckt += 1
                                       ' The handler reads wahl, the loop variable below, so each
                                       ' toolbar click picks rb1 to rb4 in turn.
                                       Ui.OnDialog = Sub(d)
                                                         Dim db = TryCast(d, Drucken_Button)
                                                         If db IsNot Nothing Then
                                                             Dim knöpfe = {db.rb1, db.rb2, db.rb3, db.rb4}
                                                             knöpfe(wahl).Checked = True
                                                             db.OK_Button.PerformClick()
                                                         ElseIf TypeOf d Is PrintPreviewDialog Then
                                                             Dim doc = DirectCast(d, PrintPreviewDialog).Document
                                                             ' The preview's document tells which table is shown:
                                                             ' the plan, the effective-rate table or, failing
                                                             ' both, the present-value table.
                                                             gesehen.Add(If(doc Is plan, "Plan", If(doc Is Tableau("fgefftableau").PrintParameters.PrintDocument, "Effektivzins", "Barwert")))
                                                             d.Close()
                                                         Else
                                                             gesehen.Add("Seite einrichten")
                                                             ' Any other dialog is the page setup, and its OK
                                                             ' button is pressed.
                                                             Ui.Alle(d).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                         End If
                                                     End Sub
                                       ' For Each reuses the wahl declared above, the variable the
                                       ' handler reads.
                                       For Each wahl In {0, 1, 2, 3}
                                           f.ToolStripDrucken.PerformClick()
                                       Next
                                       f.DruckenToolStripMenuItem1.PerformClick()
                                       Assert.Equal({"Seite einrichten", "Plan", "Effektivzins", "Barwert", "Seite einrichten"}, gesehen)
                                       ' Worked: two prints, rb1 and the menu item, × 3 pages = 6.
                                       Assert.Equal(6, gedruckt)
                                       Assert.Equal("Annuitätendarlehen Haus", Kopf(f.fgS))
                                       Assert.Equal(vbLf & vbLf & "Bank Müller" & vbLf & Format(Today, "d") & vbTab & vbTab & "Seite {0} / {1}", Module1.Fußzeile)
                                       ' 6 % nominal with monthly interest gives 1,005^12 − 1 ≈
                                       ' 6,1678 %.
                                       Assert.Matches("^Effektivzinssatz  Annuitätendarlehen Haus 6,1\d* %$", Kopf(Tableau("fgefftableau")))
                                       ' The 10 % rate comes from the loaded settings row 21.
                                       Assert.StartsWith("Barwert  Annuitätendarlehen Haus bei 10% =", Kopf(Tableau("fgBarwerttableau")))
                                       Assert.Equal("", f.TTs.Text)
                                   End Sub))
        ' every page of both prints upright in landscape, as the printer received it
        Assert.Equal({"841x594 841x594 841x594", "841x594 841x594 841x594"}, Ui.Druckseiten(vorher, 2))
    End Sub

    <Fact>
    Public Sub Pdf_WritesKreditePdf_APageFor40RowsOfTheTableShown()
        Dim pdf = Ablage("Kredite.pdf")
        Run(Sub()
                ' 60 months give enough rows for several pages.
                Loan(60)
                Rechnen()
                ' The table on show, Combo6 index 1, is the one exported.
                f.Combo6.SelectedIndex = 1
                f.Export.PerformClick()
                ' written once; opening it fails here and the code's Catch says so
                Assert.Equal({"Es ist bereits eine Datei mit gleichem Namen geöffnet !"}, Ui.Seen)
                Assert.False(IO.File.Exists(Ablage("Kredite_1.pdf")))
                Dim doc = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                ' One page per 40 data rows, header excluded: 100 rows would give 3 pages.
                Assert.Equal(CInt(Math.Ceiling((f.fg.Rows.Count - 1) / 40)), doc.PageCount)
                Assert.True(doc.PageCount > 1 And doc.Pages(0).Width > doc.Pages(0).Height)
                ' without the data folder the save fails once and says so
                OhneDatenordner(Sub() f.Export.PerformClick())
                ' The failed save reports with the same text as the open failure, so Seen holds
                ' that text twice.
                Assert.Equal({Ui.Seen(0), Ui.Seen(0)}, Ui.Seen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Excel_WritesKrediteXls_WithHeaderFooterCodes_FrozenRow_AndPageSetup()
        Dim xls = Ablage("Kredite.xls")
        Run(Sub() MitEinstellungen(Sub()
                                       Module1.fgVW(15, 1) = "1" : Module1.fgVW(2, 1) = "Bank Müller"
                                       Loan(24)
                                       f.Bezeichnung.Text = "Haus"
                                       Rechnen()
                                       f.ToolStripExcel.PerformClick()
                                       ' Exactly one box appears, an error; the file is still
                                       ' written and is read below.
                                       Assert.StartsWith("Fehler: ", Ui.Seen.Single())
                                       ' The export leaves the fixed row count at 1.
                                       Assert.Equal(1, f.fgS.Rows.Fixed)
                                       Using s = IO.File.OpenRead(xls)
                                           Dim sh = New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0)
                                           ' Grid column 1 lands in sheet column 0, and the header
                                           ' row in sheet row 0.
                                           Assert.Equal(CStr(f.fgS(0, 1)), sh.GetRow(0).GetCell(0).StringCellValue)
                                           ' LastRowNum counts from zero, so it equals Rows.Count
                                           ' − 1 when every grid row, header included, is written.
                                           Assert.Equal(f.fgS.Rows.Count - 1, sh.LastRowNum)
                                           Assert.Equal(1, CInt(sh.PaneInformation.HorizontalSplitTopRow))
                                           Assert.True(sh.PrintSetup.Landscape)
                                           ' Margins are given in inches.
                                           Assert.Equal({1, 1.2, 0.3}, {sh.GetMargin(NPOI.SS.UserModel.MarginType.TopMargin), sh.GetMargin(NPOI.SS.UserModel.MarginType.BottomMargin), sh.GetMargin(NPOI.SS.UserModel.MarginType.HeaderMargin)})
                                           Assert.Equal(vbCr & "Annuitätendarlehen Haus", sh.Header.Left)
                                           ' &D, &P and &N are Excel codes for date, page and page
                                           ' count.
                                           Assert.Equal({vbCr & "Bank Müller" & vbCr & "&D", "Seite: &P/&N"}, {sh.Footer.Left, sh.Footer.Right})
                                       End Using
                                       ' the print headers take it again
                                       Assert.Equal("Annuitätendarlehen Haus", Module1.Kopfzeile)
                                       ' without the data folder the export fails once and says so
                                       OhneDatenordner(Sub() f.ToolStripExcel.PerformClick())
                                       Assert.StartsWith("Fehler: ", Ui.Seen.Last())
                                       Assert.Equal(1, f.fgS.Rows.Fixed)
                                   End Sub))
    End Sub

    <Fact>
    Public Sub Verwaltung_ShowsTheSettingsOfTheFile_AndSpeichernKeepsThemOverARestart()
        Run(Sub() MitEinstellungen(Sub()
                                       ' Values entered in the settings dialog, then saved with
                                       ' its own Speichern.
                                       Ui.OnDialog = Sub(d)
                                                         Dim v = DirectCast(d, Verwaltung)
                                                         v.F1.Value = "Bank Müller" : v.ComboV3.SelectedIndex = 4 : v.F14.Value = 7.5 : v.Check3.Checked = True
                                                         v.ToolStripButtonSpeichern.PerformClick()
                                                     End Sub
                                       f.VerwaltungToolStripMenuItem.PerformClick()
                                       ' as after a restart
                                       Module1.fgVW.Clear()
                                       Module1.Verwaltungladen()
                                       Dim gezeigt = ""
                                       Ui.OnDialog = Sub(d)
                                                         Dim v = DirectCast(d, Verwaltung)
                                                         gezeigt = v.F1.Text & "|" & v.ComboV3.Text & "|" & v.F14.Text & "|" & v.Check3.Checked
                                                         d.Close()
                                                     End Sub
                                       f.VerwaltungToolStripMenuItem.PerformClick()
                                       Assert.Equal("Bank Müller|Barwert-Klassik|7,5|True", gezeigt)
                                       ' Worked mapping: F1 goes to row 2, ComboV3 index 4
                                       ' ("Barwert-Klassik") to row 20, F14 to row 21, and Check3
                                       ' to row 15 as "1".
                                       Assert.Equal({"Bank Müller", "4", "7,5", "1"}, {CStr(Module1.fgVW(2, 1)), CStr(Module1.fgVW(20, 1)), CStr(Module1.fgVW(21, 1)), CStr(Module1.fgVW(15, 1))})
                                   End Sub))
    End Sub

    <Fact>
    Public Sub Extras_AndHelp_GoToTheirWindowOrToProcessStart()
        Run(Sub()
                ' kalender keeps the dialog after it closes, so its layout can still be checked.
                Dim kalender As Form3a = Nothing, hilfe = 0
                Ui.OnDialog = Sub(d)
                                  kalender = DirectCast(d, Form3a)
                                  d.Close()
                              End Sub
                f.KalenderToolStripMenuItem.PerformClick()
                Assert.Equal(New Size(3, 4), kalender.MonthCalendar1.CalendarDimensions)
                f.TaschenrechnerToolStripMenuItem.PerformClick()
                f.ImpressumToolStripMenuItem.PerformClick()
                f.NutzungsbestimmungenToolStripMenuItem.PerformClick()
                f.ToolStripMenuItem3.PerformClick()
                ' Three boxes: the calculator is not found, then one "Fehler: " box from each of
                ' the two help items, and none from Impressum.
                Assert.Equal(3, Ui.Seen.Count)
                Assert.Equal("Der Windows-Taschnrechner wurde nicht gefunden", Ui.Seen(0))
                Assert.True(Ui.Seen.Skip(1).All(Function(s) s.StartsWith("Fehler: ")))
                ' HelpRequested on the focused field rises to the form, so the handler on f counts
                ' the Hilfe click once, and the field stays unchanged.
                AddHandler f.HelpRequested, Sub(s, e) hilfe += 1
                f.Bezeichnung.Focus()
                f.HilfeToolStripMenuItem.PerformClick()
                Assert.Equal(1, hilfe)
                Assert.Equal("", f.Bezeichnung.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Bearbeiten_UndoCopyPasteCut_ActOnTheFocusedField()
        Run(Sub()
                ' as a user's click into the field gives the window the keyboard
                Ui.Xdo("windowfocus " & f.Handle.ToInt64())
                ' The wait, and only then Focus, let the window hold keyboard focus before the
                ' field takes it.
                Ui.Wait(300)
                f.Bezeichnung.Focus()
                f.Bezeichnung.Text = "Haus"
                ' Each step acts on what the one before left: Undo leaves "Hau", Copy takes it,
                ' the text is then set to "Wohnung", Paste puts "Hau" back, and Cut empties the
                ' field.
                For Each t In {(f.RückgängigToolStripMenuItem, "Hau"), (f.KopierenToolStripMenuItem, "Wohnung"), (f.EinfügenToolStripMenuItem, "Hau"), (f.AusschneidenToolStripMenuItem, "")}
                    t.Item1.PerformClick()
                    ' The 300 ms after each click let the command reach the field before the
                    ' check.
                    Ui.Wait(300)
                    If t.Item1 Is f.KopierenToolStripMenuItem Then f.Bezeichnung.Text = "Wohnung"
                    Assert.Equal(t.Item2, f.Bezeichnung.Text)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub Beenden_EndsTheProgram()
        Dim p = Ui.Launch("KreditrechnerB.exe")
        ' The expiry check is passed once a window titled "Allround - Kreditrechner…" appears.
        Assert.True(Ui.PassExpiryCheck("^Allround - Kreditrechner"))
        ' The menu "Datei", then its item "Beenden".
        Assert.True(Ui.EndsByMenu(p, "^Allround - Kreditrechner", 37, 14, 79, 161))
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
                ' Kurz(3) is the 2 × 100 € paid in instalments.
                Assert.Equal({"200,00 €", "9.899,75 €", "6,16778 %"}, {Kurz(3), Kurz(8), Kurz(25)})
                ' an instalment or a repayment settlement after the term ends the plan without an error box
                For Each t In {(f.Zahlungsdatum, 2), (f.Tilgungsdatum, 5)}
                    ' Loan(2) resets both dates on each pass, so only one date lies after the
                    ' two-month term.
                    Loan(2)
                    t.Item1.Value = #3/31/2020#
                    Rechnen()
                    ' No box appears, and the last plan row's Kennung is 2 for the late instalment
                    ' and 5 for the late settlement.
                    Assert.Equal({0, t.Item2}, {Ui.Seen.Count, CInt(Last(f.fg, 3))})
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub RepaymentAndBulletLoans_PayInterestApart()
        Run(Sub()
                For Each t In {(1, "199,75 €", 9900), (2, "100,00 €", 10000)}
                    ' Neu on each pass, so combo1 and the plan start afresh.
                    f.ToolStripButtonNeu.PerformClick()
                    Loan(2)
                    f.combo1.SelectedIndex = t.Item1
                    Rechnen()
                    ' Worked: index 1 repays 10.000 × 6 % / 12 = 50 € a month and pays interest of
                    ' 50 € and 49,75 €, so 199,75 € is paid and 9.900 € is left; index 2 pays
                    ' interest only, 2 × 50 € = 100 €, and the debt stays 10.000 €.
                    Assert.Equal(t.Item2, Kurz(3))
                    Assert.Equal(t.Item3, CDbl(Last(f.fg, 19)), 2)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub TargetResidualDebt_FindsTheRate_ButNotForFullRepayment()
        Run(Sub()
                Loan(24)
                ' With RadioButton6 the instalment is searched so that 24 months end at 5.000 €,
                ' which needs more than 200 € a month.
                f.RadioButton6.Checked = True
                f.RSchuld.Value = 5000
                Rechnen()
                Assert.Equal(5000, CDbl(Last(f.fg, 19)), 2)
                Assert.True(CDbl(f.fg(Plan(2).First, 5)) > 200)
                ' with no instalment within the term no rate changes the debt: the search stops
                f.Zinsbindung.Value = 2 : f.Zahlungsdatum.Value = #3/31/2020#
                Rechnen()
                Assert.Equal(10000, CDbl(Last(f.fg, 19)), 2)
                ' RadioButton3 and then RadioButton6 again: Berechnen refuses this combination
                ' with a message.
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
                ' Worked: 9.500 / (1 − 5 %) = 10.000 € loan, 500 € disagio and 9.500 € paid out.
                Assert.Equal({"10.000,00 €", "9.500,00 €", "500,00 €"}, {Kurz(1), Kurz(2), Kurz(6)})
            End Sub)
    End Sub

    <Fact>
    Public Sub DataChecks_RefuseWrongPayoutsAndRateChanges()
        Run(Sub()
                Loan(24)
                f.fgAusz(1, 1) = "31.12.2019" : f.fgAusz(1, 2) = "5000"
                Rechnen()
                ' Payouts of only 5.000 of the 10.000 € are refused, and the payout tab, index 5,
                ' is brought up.
                Assert.Equal("Die Summe aller Teilauszahlungen muss 10000 € ergeben !.", f.TTs.Text)
                Assert.Equal(5, f.TabC.SelectedIndex)
                f.fgAusz(1, 2) = "10000"
                f.fgrate(1, 1) = "31.01.2020" : f.fgrate(1, 2) = "200" : f.fgrate(1, 3) = "1 monatlich"
                ' A rate change on the first payment date, 31.01.2020, is refused.
                Rechnen()
                Assert.StartsWith("Das Datum der 1.Ratenänderung muss nach", f.TTs.Text)
                f.combo1.SelectedIndex = 2
                f.TabC.SelectedIndex = 0
                ' With combo1 index 2, a switch to tab 4 is turned back to tab 0 with a hint.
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
                ' With 1.000 € at 0 % and combo10 index 2, rounding would make a rate negative, so
                ' the calculation is refused.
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
                ' The cursor is left in row 2, column 2, as during editing, before Berechnen sorts
                ' the table.
                f.fgzins.Row = 2 : f.fgzins.Col = 2
                Rechnen()
                Assert.Equal("", f.TTs.Text)
                ' Sorted by date, each rate travels with its date.
                Assert.Equal({"01.01.2021", "3", "01.06.2021", "4"}, {f.fgzins(1, 1), f.fgzins(1, 2), f.fgzins(2, 1), f.fgzins(2, 2)})
            End Sub)
    End Sub

    <Fact>
    Public Sub GridInput_EinmaligFixesTheCount_OneCommaPerAmount_DeleteClearsTheRow()
        Run(Sub()
                f.fgstilg(1, 1) = "15.06.2020" : f.fgstilg(1, 2) = "500" : f.fgstilg(1, 3) = "Einmalig"
                ' "Einmalig" fills the count with 1, and a count typed afterwards is refused.
                Assert.Equal("1", f.fgstilg(1, 4))
                Dim key As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 4, "2"c)
                f.fgstilg_KeyPressEdit(f.fgstilg, key)
                Assert.True(key.Handled)
                f.fgstilg.Row = 1
                ' Delete on the row clears all four columns.
                f.fgstilg_Keydown(f.fgstilg, New KeyEventArgs(Keys.Delete))
                Assert.Equal({"", "", "", ""}, {f.fgstilg(1, 1), f.fgstilg(1, 2), f.fgstilg(1, 3), f.fgstilg(1, 4)})
                ' with the cursor on the amount, Delete checks the emptied date, not the amount
                For Each g In {f.fgzins, f.fgstilg, f.fggebühr, f.fgrate, f.fgAusz, f.fgLVSz, f.fgInvZ, f.fgInvE, f.fgRKredit}
                    g.Row = 1 : g.Col = 1
                    g(1, 1) = "15.06.2020" : g(1, 2) = "500" : g.Col = 2
                    ' OnKeyDown is invoked through reflection so the grid's own key handling runs
                    ' as for a pressed key; an empty status text on each of the nine grids means
                    ' no date error was raised.
                    GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.Delete)})
                    Assert.Equal(g.Name & "|", g.Name & "|" & f.TTs.Text)
                Next
                ' Leaving row 1 and coming back commits its edits before anything is typed into
                ' the amount column.
                f.fgAusz.Row = 2 : f.fgAusz.Row = 1 : f.fgAusz.Col = 2
                Dim typed = "1,5,".Select(Function(c)
                                              Dim k As New C1.Win.C1FlexGrid.KeyPressEditEventArgs(1, 2, c)
                                              f.fgAusz_KeyPressEdit(f.fgAusz, k)
                                              Return k.Handled
                                          End Function)
                ' One comma per amount: "1", "5" and the first "," pass, and the second comma is
                ' swallowed.
                Assert.Equal({False, False, False, True}, typed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Datei_EveryInputOfEachKindAndEveryTreeMarkComesBack()
        Dim pfad = IO.Path.Combine(IO.Path.GetTempPath(), "kb-alles.PKR")
        IO.File.Delete(pfad)
        Run(Sub()
                ' One slot from each group, each at a different position, paired by index with its
                ' tab control.
                Dim slots = {f.Tree.Nodes(0).Nodes(1), f.Tree.Nodes(1).Nodes(2), f.Tree.Nodes(2).Nodes(3), f.Tree.Nodes(3).Nodes(4)}
                Dim tabs As Control() = {f.TabC, f.TabD, f.TabInvest, f.TabRatenKredit}
                Dim vorher As New List(Of List(Of String))
                Ui.Dateidialog(pfad)
                For k = 0 To 3
                    f.Tree.SelectedNode = slots(k)
                    Ausfüllen(tabs(k))
                    vorher.Add(Eingaben(tabs(k)))
                    slots(k).Checked = True
                    ' Each slot is saved right after it is filled, so the file ends up holding all
                    ' four.
                    f.ToolStripButtonSpeichern.PerformClick()
                Next
                ' One character per slot, group by group: "x" when checked, "-" when not.
                Dim marken = Function() String.Concat(From n As TreeNode In f.Tree.Nodes, m As TreeNode In n.Nodes Select If(m.Checked, "x", "-"))
                f.NeuToolStripMenuItem.PerformClick()
                Assert.Equal(New String("-"c, 20), marken())
                f.ÖffnenToolStripMenuItem.PerformClick()
                ' Worked: a slot's place is 5 × group + position, so places 1, 7, 13 and 19 are
                ' marked.
                Assert.Equal("-x-----x-----x-----x", marken())
                For k = 0 To 3
                    f.Tree.SelectedNode = slots(k)
                    ' Selecting a slot again loads it from the file, and every entry must match
                    ' its snapshot.
                    Assert.Equal(vorher(k), Eingaben(tabs(k)))
                Next
            End Sub)
        IO.File.Delete(pfad)
    End Sub

    <Fact>
    Public Sub Barwert_EachMethodOfSettingsRow20_AtTheRateOfRow21_HeadsThePresentValueOfItsTable()
        Run(Sub() MitEinstellungen(Sub()
                                       ' Row 21 at "5" makes the present value use 5 %.
                                       Module1.fgVW(21, 1) = "5"
                                       Loan(24)
                                       Rechnen()
                                       Ui.OnDialog = Sub(d)
                                                         ' rb4 picks the present-value print, and the preview
                                                         ' that follows is closed.
                                                         If TypeOf d Is Drucken_Button Then DirectCast(d, Drucken_Button).rb4.Checked = True : DirectCast(d, Drucken_Button).OK_Button.PerformClick() Else d.Close()
                                                     End Sub
                                       Dim bt = Tableau("fgBarwerttableau")
                                       ' Each of the five methods, 0 to 4, is set in row 20 in
                                       ' turn.
                                       For m = 0 To 4
                                           Module1.fgVW(20, 1) = CStr(m)
                                           f.ToolStripDrucken.PerformClick()
                                           ' the instalments run through the 29.02.2020
                                           Assert.EndsWith("5,00000%", bt(0, 6))
                                           ' The header ends with the last row's present value
                                           ' from column 8, rounded to 2 places; the double space
                                           ' is where the Bezeichnung would stand, which Neu left
                                           ' empty.
                                           Assert.Equal("Barwert  Annuitätendarlehen  bei 5% =" & Math.Round(CDbl(Last(bt, 8)), 2), Kopf(bt))
                                       Next
                                   End Sub))
    End Sub
#End Region
End Class
