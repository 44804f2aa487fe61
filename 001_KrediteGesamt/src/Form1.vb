''' <summary>
''' Acts as a launcher window: buttons and menu items start two separate calculator programs from
''' the application's folder, open compiled help documents, or open web pages in the default
''' handler. On load it gives the two buttons multi-line tooltips describing each calculator, then
''' compares today's date with a fixed cutoff. Past that cutoff it asks whether to look for an
''' update: No quits, and Yes opens a web page and then quits. Errors during loading are swallowed,
''' so the form still appears.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds only the update prompt's answer; as an Object, its comparisons with MsgBoxResult
    ''' values depend on late-bound conversion.
    ''' </summary>
    Private reply As Object

    'FORMULARERSTELLUNG
    Private Sub BeendenToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem1.Click
        End
    End Sub


    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Built from the program folder, as the help files are, so it is found whatever the working directory.
        System.Diagnostics.Process.Start(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "KreditrechnerB.exe"))
    End Sub

    ''' <summary>
    ''' Starts the same program as Button11, so the menu entry and the button behave identically.
    ''' </summary>
    Private Sub MehrkreditrechnerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MehrkreditrechnerToolStripMenuItem.Click
        System.Diagnostics.Process.Start(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "KreditrechnerB.exe"))
    End Sub

    ''' <summary>
    ''' Starts the single-loan program, which is resolved against the program folder in the same way
    ''' as Button11's.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        System.Diagnostics.Process.Start(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Vorfälligkeit.exe"))
    End Sub

    ''' <summary>
    ''' Menu counterpart of Button12, launching the same executable.
    ''' </summary>
    Private Sub EinzelkreditrechnerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinzelkreditrechnerToolStripMenuItem.Click
        System.Diagnostics.Process.Start(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Vorfälligkeit.exe"))
    End Sub

    ''' <summary>
    ''' Tooltip setup runs before the date check, so the tooltips are set even when loading ends in
    ''' the update prompt.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Tooltips erzeugen
            ToolTip1.SetToolTip(Button11, "Multi-Kreditrechner:" & vbCr & _
                "Einzelkredite und Gesamtfinanzierungen aus mehreren Krediten und Tilgungskomponenten" & vbCr & _
                "Kreditarten:" & vbCr & _
                "- Annuitätendarlehen" & vbCr & _
                "- Tilgungsdarlehen" & vbCr & _
                "- Festdarlehen" & vbCr & _
                "- Ratenkredite (Konsumentenkredite)" & vbCr & vbCr & _
                "Tilgungskomponenten:" & vbCr & _
                "- Lebensversicherungen" & vbCr & _
                "- Investments")
            ' The vbCr separators make the tooltip show one item per line.
            ToolTip1.SetToolTip(Button12, "Berechnung von:" & vbCr & _
                "- Einzelkrediten: Tilgungspläne, Ratenhöhe bei vorgegebener Laufzeit, Effektivzins, Barwert" & vbCr & _
                "- Vorfälligkeitsentschädigung" & vbCr & _
                "- Nichtabnahmeentschädigung" & vbCr & _
                "- Disagioerstattung" & vbCr & _
                "- Auflösung eines Disagios" & vbCr & _
                "- Steuerliche Auswirkungen" & vbCr & _
                "- Effektivzins" & vbCr & vbCr & _
                "Berücksichtigung von" & vbCr & _
                "- Zinssatzänderungen" & vbCr & _
                "- Sondertilgungen" & vbCr & _
                "- Tilgungsaussetzungen" & vbCr & _
                "- Ratenänderungen")

            'Version prüfen
            If Today > CDate("30.06.2019") Then
                ' Reached only after the cutoff date has passed.
                reply = MsgBox("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", MsgBoxStyle.YesNo, "Update prüfen ?")
                ' If the web page cannot be opened, the error is shown and the program keeps
                ' running, because the End after Process.Start is skipped.
                If reply = MsgBoxResult.No Then
                    End
                ElseIf reply = MsgBoxResult.Yes Then
                    Try
                        System.Diagnostics.Process.Start("http://www.fachverlag.example")
                        End
                    Catch ex As Exception
                        MsgBox("Fehler: " & ex.Message)
                    End Try
                End If

            End If
        Catch
        End Try

    End Sub
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Try
            ' A failure to open the page is reported in a message box rather than left to reach
            ' the form.
            System.Diagnostics.Process.Start("http://datenbank.fachverlag.example/start/showdoi/?doi=XAAAD-42022&doicheck=<DOICHECK>&datum=&starter=autoren")
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    Private Sub ImpressumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImpressumToolStripMenuItem.Click
        Dim helpstr As String
        Try
            ' Unlike the terms-of-use entry, a failure here is silently ignored.
            helpstr = My.Application.Info.DirectoryPath & "\Impressum.chm"
            System.Diagnostics.Process.Start(helpstr)
        Catch
        End Try
    End Sub

    Private Sub NutzungsbestimmungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NutzungsbestimmungenToolStripMenuItem.Click
        Dim helpstr As String
        Try
            ' Same path construction as the imprint entry, but any failure is shown to the user.
            helpstr = My.Application.Info.DirectoryPath & "\Nutzungsbedingungen.chm"
            System.Diagnostics.Process.Start(helpstr)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
End Class
