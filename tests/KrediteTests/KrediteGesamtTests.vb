Imports Kredite_Gesamt

''' <summary>The start menu (001) as a user runs it.</summary>
Public Class KrediteGesamtTests

    ''' <summary>The menu window opens behind the expiry check, answered Yes as NOTES.md tells.</summary>
    Private Function Menu() As Form1
        ' Showing the form raises its start-up boxes, the expiry question and then a "Fehler: "
        ' box, so Menu must be called inside Ui.Run, whose replies answer them in order.
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub Start_AsksTheExpiryCheck_AndYesLeadsToTheMenu()
        Ui.Run(Sub()
                   Dim f = Menu()
                   ' Only the first recorded box is compared in full; the second is pinned only by
                   ' its "Fehler: " prefix.
                   Assert.Equal({"Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert"}, Ui.Seen.Take(1))
                   Assert.StartsWith("Fehler: ", Ui.Seen(1))
                   Assert.True(f.Visible)
                   Assert.Contains("Multi-Kreditrechner", f.ToolTip1.GetToolTip(f.Button11))
                   f.Close()
               End Sub, "Yes", "OK")
    End Sub

    ''' <summary>Clicks in the menu started from the output folder, as a user does, and finds the program started.</summary>
    Private Sub AssertStarts(program As String, click As Action(Of Form1))
        Ui.Run(Sub()
                   Dim f = Menu()
                   ' Changed after Menu() and just before the click, so the click runs with the
                   ' output folder as working directory.
                   Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
                   click(f)
                   f.Close()
               End Sub)
        Dim p = Ui.Started(program)
        Assert.NotNull(p)
        ' The started process is ended and awaited so it is gone before the second call of the
        ' same test starts the program again.
        p.Kill()
        p.WaitForExit()
    End Sub

    <Fact>
    Public Sub MultiCreditButtonAndItem_StartKreditrechnerB()
        AssertStarts("KreditrechnerB.exe", Sub(f) f.Button11.PerformClick())
        AssertStarts("KreditrechnerB.exe", Sub(f) f.MehrkreditrechnerToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub SingleCreditButtonAndItem_StartVorfaelligkeit()
        AssertStarts("Vorfälligkeit.exe", Sub(f) f.Button12.PerformClick())
        AssertStarts("Vorfälligkeit.exe", Sub(f) f.EinzelkreditrechnerToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub HelpItems_GoToProcessStart_AndTheirCatchShowsTheError()
        Ui.Run(Sub()
                   Dim f = Menu()
                   ' Clearing drops the start-up boxes, so Assert.Empty concerns only the
                   ' Impressum click.
                   Ui.Seen.Clear()
                   f.ImpressumToolStripMenuItem.PerformClick()
                   Assert.Empty(Ui.Seen)
                   f.NutzungsbestimmungenToolStripMenuItem.PerformClick()
                   f.ToolStripMenuItem3.PerformClick()
                   ' Exactly two "Fehler: " boxes: one from each of the two later items, while
                   ' Impressum shows none.
                   Assert.Equal(2, Ui.Seen.Where(Function(s) s.StartsWith("Fehler: ")).Count())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub No_AtTheExpiryCheck_EndsTheProgram()
        Dim p = Ui.Launch("KrediteGesamt.exe")
        ' True only if the process exits within 500 ms after the No button is pressed.
        Assert.True(Ui.Click("^No$", Function() p.WaitForExit(500)))
    End Sub

    <Fact>
    Public Sub Beenden_EndsTheProgram()
        Dim p = Ui.Launch("KrediteGesamt.exe")
        Assert.True(Ui.PassExpiryCheck("^Kredit - Rechner"))
        ' The menu "Beenden", then its item.
        Assert.True(Ui.EndsByMenu(p, "^Kredit - Rechner", 90, 12, 100, 36))
    End Sub
End Class
