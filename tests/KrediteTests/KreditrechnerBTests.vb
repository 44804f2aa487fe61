Imports KreditrechnerB

Partial Public Class KreditrechnerBTests
    Private Shared f As Form1
    Private Shared startBoxes As List(Of String)

    Private Shared Sub Run(work As Action, ParamArray replies() As String)
        If f Is Nothing Then
            Ui.Run(Sub()
                       f = KreditrechnerB.My.MyProject.Forms.Form1
                       f.Show()
                       startBoxes = Ui.Seen.ToList()
                   End Sub)
        End If
        Ui.Run(Sub()
                   f.ToolStripButtonNeu.PerformClick()
                   work()
               End Sub, replies)
    End Sub

    Private Shared Sub Rechnen(Optional gesamt As Boolean = False)
        Ui.OnDialog = Sub(d)
                          Dim b = DirectCast(d, BerechnenButton)
                          If gesamt Then b.rb2.Checked = True Else b.rb1.Checked = True
                          b.OK_Button.PerformClick()
                      End Sub
        f.Berechnen.PerformClick()
    End Sub

    Private Shared Sub Loan()
        f.Darlehensbetrag.Value = 100000
        f.zins.Value = 5
        f.Tzins.Value = 2
        f.Kreditdatum.Value = #1/1/2020#
        f.Zahlungsdatum.Value = #1/31/2020#
        f.Tilgungsdatum.Value = #1/31/2020#
        f.Zinsdatum.Value = #1/31/2020#
        f.RadioButton4.Checked = True
        f.Zinsbindung.Value = 24
    End Sub
End Class
