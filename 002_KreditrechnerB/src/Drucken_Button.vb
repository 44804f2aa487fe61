''' <summary>
''' Dialog that writes its result to DruckenAktion: 2 repayment plan, 1 its preview, 3 effective
''' rate derivation, 4 present value derivation, 0 cancel.
''' </summary>
Public Class Drucken_Button

    Private Sub DruckenForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.Default
        rb1.Checked = True
    End Sub

#Region "Aktionen"

    Private Sub rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1.CheckedChanged
        Aktion()
    End Sub

    Private Sub rb2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb2.CheckedChanged
        Aktion()
    End Sub

    ''' <summary>
    ''' rb3 and rb4 have no CheckedChanged handler, so their choice is stored only when OK calls
    ''' this.
    ''' </summary>
    Private Sub Aktion()
        If rb1.Checked Then
            DruckenAktion = 2 ' Tilgungsplan
        ElseIf rb2.Checked Then
            DruckenAktion = 1 ' Vorschau Tilgungsplan
        ElseIf rb3.Checked Then
            DruckenAktion = 3 ' Effektivzinssatzherleitung
        ElseIf rb4.Checked Then
            DruckenAktion = 4 ' Barwertherleitung
        End If
    End Sub

#End Region

    Private Sub Abbrechen_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbrechen_Button.Click
        DruckenAktion = 0 ' Abbrechen
        Close()
    End Sub

    Private mitOK As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        Aktion()
        mitOK = True
        Close()
    End Sub

    ''' <summary>
    ''' Closing the window any other way than with OK (e.g. its title-bar button) cancels like
    ''' Abbrechen.
    ''' </summary>
    Private Sub DruckenForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not mitOK Then DruckenAktion = 0
        mitOK = False
    End Sub

End Class
