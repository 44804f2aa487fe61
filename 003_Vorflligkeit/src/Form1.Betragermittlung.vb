' Computes a payment amount per selected interval, rounded to two decimals, and shows any error in
' a message box. The debt is grossed up for the disagio, half the simple interest over the
' fixed-rate term is added, the residual debt is subtracted, and the result is spread per month.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Programmteil"

   
    Private Sub Betragermitteln()

        Try

            If RadioButton4.Checked Then

                hi1 = Zinsbindung.Value

            ElseIf RadioButton5.Checked Then


                ' Whole months from payment date to the end of the fixed-rate period; with neither
                ' option checked, hi1 keeps its earlier value.
                hi1 = DateDiff(DateInterval.Month, CDate(Zahlungsdatum.Value), CDate(Zinsbindungsdatum.Value))

            End If

            ' Maps the selected interval to 1, 3, 6 or 12 months per payment.
            Select Case Combo2.SelectedIndex

                Case 0
                    hi2 = 1
                Case 1
                    hi2 = 3
                Case 2
                    hi2 = 6
                Case 3
                    hi2 = 12
            End Select

            hi3 = ((((Anfangsschuld / (1 - (Disagio.Value / 100))) * (zins.Value / 100)) * hi1) / 12)
            ' Example: debt 100000, disagio 0, 5%, 12 months gives 5000 interest, so 2500 + 100000
            ' − RSchuld.
            hi3 = ((0.5 * hi3) + (Anfangsschuld / (1 - (Disagio.Value / 100)))) - RSchuld.Value

            ' Per-month amount scaled to the interval; a term within one calendar month counts as
            ' one month, so the start value stays finite.
            If hi1 = 0 Then hi1 = 1
            hi3 = hi2 * (hi3 / hi1)

            Betrag = hi3
            runden(Betrag, 2)


        Catch ex As Exception

            MsgBox("Fehler: " & ex.Message)

        End Try


    End Sub


#End Region

End Class
