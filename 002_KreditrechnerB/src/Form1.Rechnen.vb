' Handles the toolbar's new-file and print actions, and computes the loan schedule through
' rechnenHaupt, whose last grid row holds the residual debt in column 19. The print handler first
' shows Drucken_Button, then branches on the DruckenAktion value left afterwards. rechnen sets
' Anfangsschuld and, when RadioButton6 is checked, searches for the instalment that makes that
' residual equal RSchuld.
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.C1Pdf

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButtonNeu_Click(sender As Object, e As EventArgs) Handles ToolStripButtonNeu.Click
        neueDatei()
    End Sub

    Private Sub ToolStripDrucken_Click(sender As Object, e As EventArgs) Handles ToolStripDrucken.Click
        Drucken_Button.ShowDialog()
        If DruckenAktion = 1 Then
            Druckformatierung()
            drucken()

        ElseIf DruckenAktion = 2 Then
            Druckformatierung()
            drucken()
        ElseIf DruckenAktion = 3 Then
            Effdarstellung()

        ElseIf DruckenAktion = 4 Then
            Barwertdarstellung()
        End If

    End Sub

    Sub rechnen()
        Try
            If CheckBox1.Checked = True Then
                ' Grosses the loan up for the disagio: 10000 with 5 percent gives 10000 / 0.95 =
                ' 10526.32 after rounding, while a disagio of 100 divides by zero and ends in the
                ' Catch.
                Anfangsschuld = Darlehensbetrag.Value * 1 / (1 - Disagio.Value / 100)
                Call runden(Anfangsschuld, 2)
            Else
                Anfangsschuld = Darlehensbetrag.Value
            End If
            If RadioButton6.Checked = True Then
                Betragermitteln()
                Abb = 0
                iterationsende = False
            Else
                Abb = 1
                iterationsende = True
            End If

            rechnenHaupt()


            If RadioButton6.Checked = True Then
                ' Deviation of the first trial's residual from the target; the second trial halves
                ' the instalment so the two points differ.
                Ko1 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                B1 = Betrag
                Betrag = Betrag * 0.5
                rechnenHaupt()
                Ko2 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                B2 = Betrag
                ' Stops once two successive instalments differ by at most 0.01, or when two runs
                ' leave the same deviation: then the instalment does not move the residual debt.
                Do
                    If Ko2 = Ko1 Then Exit Do 'division durch 0 verhindern
                    ' Secant step: B1=1000, Ko1=200, B2=500, Ko2=-300 gives 1000 - 200 * (-500) /
                    ' (-500) = 800.
                    Betrag = B1 - Ko1 * (B2 - B1) / (Ko2 - Ko1)
                    Call runden(Betrag, 2)
                    rechnenHaupt()
                    B1 = B2
                    Ko1 = Ko2
                    B2 = Betrag
                    Ko2 = fg(fg.Rows.Count - 1, 19) - RSchuld.Value
                Loop Until Math.Abs(B2 - B1) <= 0.01

                ' A last run with iterationsende True builds the schedule for the instalment
                ' found.
                iterationsende = True
                rechnenHaupt()

            End If


        Catch
            ' Any exception, including one inside the iteration, only shows fehlertext in TTs.
            TTs.Text = fehlertext
        End Try
    End Sub

End Class
