''' <summary>
''' Lets the user pick a calculation mode and stores it in the shared BerechnenAktion: 1 for the
''' first option, 2 for the whole project, 0 for cancel. Radio-button changes and OK both run
''' Aktion. The mitOK flag tells the FormClosing handler whether OK started the close; any other
''' close resets the value to 0.
''' </summary>
Public Class BerechnenButton

    Private Sub Berechnen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checking rb1 fires its CheckedChanged, so BerechnenAktion starts at 1.
        rb1.Checked = True
    End Sub

    Private Sub rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1.CheckedChanged
        Aktion()
    End Sub

    Private Sub rb2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb2.CheckedChanged
        Aktion()
    End Sub

    Private Sub Aktion()
        If rb1.Checked Then
            BerechnenAktion = 1
        ElseIf rb2.Checked Then
            BerechnenAktion = 2 ' Gesamtprojekt
        End If
    End Sub

    Private Sub Abbrechen_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbrechen_Button.Click
        BerechnenAktion = 0 ' Abbrechen
        Close()
    End Sub

    Private mitOK As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Aktion()
        mitOK = True
        Close()
    End Sub

    ''' <summary>
    ''' Closing the window any other way than with OK (e.g. its title-bar button) cancels like
    ''' Abbrechen.
    ''' </summary>
    Private Sub Berechnen_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not mitOK Then BerechnenAktion = 0
        ' Cleared so a later close of the same instance counts as a cancel unless OK is pressed
        ' again.
        mitOK = False
    End Sub
End Class
