' Handles the file menu and toolbar actions for saving, creating and opening credit files, and
' shows or hides the result panels with their print and export controls. Opening runs through the
' dialog, a check of the file extension, a load of the comma-separated file into the EG grid, and
' a restore of each child node's check state in Tree from the grid before öffnen is called. Enter
' is turned into a Tab move so focus steps from field to field.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control in tab order, and marking the key handled
            ' stops any further handling of it.
            ProcessTabKey(True)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Disables print and export while the result groups are hidden, so they cannot be used without
    ''' visible results; any error only puts fehlertext in the status label TTs.
    ''' </summary>
    Private Sub ausblenden()
        Try
            GroupBox2.Visible = False
            GroupBox6.Visible = False
            ToolStripDrucken.Enabled = False
            DruckenToolStripMenuItem1.Enabled = False
            Export.Enabled = False
            ToolStripExcel.Enabled = False


        Catch
            TTs.Text = fehlertext
        End Try
    End Sub
    ''' <summary>
    ''' Exact counterpart of ausblenden, restoring the same six controls.
    ''' </summary>
    Private Sub einblenden()
        Try
            GroupBox2.Visible = True
            GroupBox6.Visible = True
            ToolStripDrucken.Enabled = True
            DruckenToolStripMenuItem1.Enabled = True
            Export.Enabled = True
            ToolStripExcel.Enabled = True


        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub ÖffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÖffnenToolStripMenuItem.Click
        ' KNr is reset before the dialog opens, so it is zero even if the user cancels.
        KNr = 0
        öffnenDialog()

    End Sub
    Private Sub öffnenDialog()
        Try
            OpenFileDialog1.Filter = "Kreditdateien (*.PKR)|*.PKR"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim WRDate As String
                WRDate = OpenFileDialog1.FileName
                ' Mid from position Len-3 with length 4 keeps the last four characters, e.g.
                ' ".PKR" from "kredit.PKR".
                WRDate = Mid(WRDate, Len(WRDate) - 3, 4)

                If WRDate <> ".PKR" Then
                    TTs.Text = "Kein zulässiger Dateityp. Nur Dateien mit " &
                        "der Endung .PKR sind zulässig."
                    TTs.BackColor = Color.FromArgb(255, 160, 122)
                    ' öffnenOK stays False on a rejected type or a cancelled dialog; only a file
                    ' that passes this check sets it True.
                    öffnenOK = False
                    Exit Sub
                End If
                TTs.BackColor = Color.Empty
                öffnenOK = True
                ' The grid is read as comma-separated text in the system's default ANSI encoding.
                EG.LoadGrid(OpenFileDialog1.FileName, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

                Dateiname = OpenFileDialog1.FileName
                ' Tree options are stored one per row from row 4401, so p is raised before each read.
                Dim p As Integer = 4400

                ' Rows are matched to nodes by walking parents then children in order, so adding
                ' or reordering tree nodes shifts which row each option reads.
                For i = 0 To Tree.Nodes.Count - 1
                    For j = 0 To Tree.Nodes(i).Nodes.Count - 1

                        p = p + 1


                        ' Only a cell holding "1" checks a node; any other value or an empty cell
                        ' unchecks it.
                        If EG.Item(p, 2) <> Nothing Then
                            If EG.Item(p, 2) = "1" Then
                                Tree.Nodes(i).Nodes(j).Checked = True
                            Else
                                Tree.Nodes(i).Nodes(j).Checked = False
                            End If
                        Else
                            Tree.Nodes(i).Nodes(j).Checked = False
                        End If
                    Next
                Next

                öffnen()
                ' If Tree has no root or first child, this throws and the Catch shows fehlertext.
                Tree.SelectedNode = Tree.Nodes.Item(0).Nodes.Item(0)
                Tree.Focus()
                TabC.SelectedIndex = 0

            Else
                öffnenOK = False
            End If
        Catch
            TTs.Text = fehlertext
        End Try
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripMenuItem.Click
        speichern()
    End Sub
    Private Sub SpeichernUnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernUnterToolStripMenuItem.Click
        speichernunter()
    End Sub
    Private Sub ToolStripButtonSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSpeichern.Click
        EG.Focus()
        speichern()
    End Sub
    Private Sub NeuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuToolStripMenuItem.Click
        neueDatei()
    End Sub

    ''' <summary>
    ''' End stops the process at once, without closing the form normally.
    ''' </summary>
    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        End
    End Sub
    Private Sub HilfeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sends an F1 keystroke to the active window and waits until it has been processed.
        My.Computer.Keyboard.SendKeys("{F1}", True)
    End Sub

End Class
