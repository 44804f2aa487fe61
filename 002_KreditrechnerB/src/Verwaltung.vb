''' <summary>
''' Moves settings between column 1 of the grid fgVW (rows 1 to 22) and this form's combo boxes,
''' numeric fields and check boxes. On load the grid values fill the controls, and saving writes
''' them back and stores the grid in binary form under dateiVerwaltung. Check boxes are kept as 1 or
''' an empty string. Verwaltungladen runs on load, after saving and again on every close.
''' </summary>
Public Class Verwaltung
    Private Sub Verwaltung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The empty Catch ends filling at the first exception without a message, so controls after
        ' the failing row keep their designer values.
        Try
            Verwaltungladen()
            ToolTip1.SetToolTip(F15, "Wenn die Restschuld nur sehr gering ist, können Sie durch eine erhöhte letzte Rate den Kredit sofort tilgen." & Chr(13) & _
                "Geben Sie an, um wieviel % die Rate erhöht werden darf, wenn dies zur Tilgung des Kredits führt.")

            ' An empty cell means nothing was saved yet and selects index 3; a cell holding "2"
            ' selects index 2.
            If fgVW(1, 1) <> "" Then
                ComboV1.SelectedIndex = CByte(fgVW(1, 1)) : Else : ComboV1.SelectedIndex = 3
            End If
            ' Cells for F1 to F15 are assigned without an empty check, unlike the combo boxes and
            ' F14.
            F1.Value = fgVW(2, 1)
            F2.Value = fgVW(3, 1)
            F3.Value = fgVW(4, 1)
            F4.Value = fgVW(5, 1)
            F5.Value = fgVW(6, 1)
            F6.Value = fgVW(7, 1)
            F7.Value = fgVW(8, 1)
            F8.Value = fgVW(9, 1)
            F9.Value = fgVW(10, 1)
            F10.Value = fgVW(11, 1)

            If fgVW(12, 1) <> "" Then
                ComboV2.SelectedIndex = CByte(fgVW(12, 1)) : Else : ComboV2.SelectedIndex = 0
            End If
            If fgVW(13, 1) <> "" Then
                ' Any non-empty cell checks the box, matching the 1 or "" that EDaten writes.
                Check1.Checked = True : Else : Check1.Checked = False
            End If
            If fgVW(14, 1) <> "" Then
                Check2.Checked = True : Else : Check2.Checked = False
            End If
            If fgVW(15, 1) <> "" Then
                Check3.Checked = True : Else : Check3.Checked = False
            End If
            F11.Value = fgVW(16, 1)
            If fgVW(17, 1) <> "" Then
                Check4.Checked = True : Else : Check4.Checked = False
            End If
            F12.Value = fgVW(18, 1)
            F13.Value = fgVW(19, 1)
            If fgVW(20, 1) <> "" Then
                ComboV3.SelectedIndex = CByte(fgVW(20, 1)) : Else : ComboV3.SelectedIndex = 0
            End If
            If fgVW(21, 1) <> "" Then
                ' An empty cell falls back to 10, the same default EDaten stores.
                F14.Value = fgVW(21, 1) : Else : F14.Value = 10
            End If
            F15.Value = fgVW(22, 1)
        Catch
        End Try
    End Sub


    Private Sub EDaten()
        ' Clear drops the old values before every slot is rewritten; rows 23 and 24 (003's headline
        ' flag and view level), which this form does not show, are carried over.
        Dim kz23 As Object = fgVW(23, 1), kz24 As Object = fgVW(24, 1)
        fgVW.Clear()
        fgVW(23, 1) = kz23 : fgVW(24, 1) = kz24
        ' Stored as a number and read back with CByte on load, which only accepts 0 to 255.
        fgVW(1, 1) = ComboV1.SelectedIndex
        fgVW(2, 1) = F1.Value
        fgVW(3, 1) = F2.Value
        fgVW(4, 1) = F3.Value
        fgVW(5, 1) = F4.Value
        fgVW(6, 1) = F5.Value
        fgVW(7, 1) = F6.Value
        fgVW(8, 1) = F7.Value
        fgVW(9, 1) = F8.Value
        fgVW(10, 1) = F9.Value
        fgVW(11, 1) = F10.Value

        fgVW(12, 1) = ComboV2.SelectedIndex
        If Check1.Checked = True Then fgVW(13, 1) = 1 Else fgVW(13, 1) = ""
        If Check2.Checked = True Then fgVW(14, 1) = 1 Else fgVW(14, 1) = ""
        If Check3.Checked = True Then fgVW(15, 1) = 1 Else fgVW(15, 1) = ""
        fgVW(16, 1) = F11.Value
        If Check4.Checked = True Then fgVW(17, 1) = 1 Else fgVW(17, 1) = ""
        fgVW(18, 1) = F12.Value
        fgVW(19, 1) = F13.Value

        fgVW(20, 1) = ComboV3.SelectedIndex
        ' With empty text, both the field and its cell are reset to 10.
        If F14.Text <> "" Then
            fgVW(21, 1) = F14.Value
        Else
            F14.Value = 10
            fgVW(21, 1) = "10"
        End If
        fgVW(22, 1) = F15.Value

        fgVW.SaveGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)

    End Sub


    Private Sub ToolStripButtonSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSpeichern.Click
        ' Focus leaves the active input before EDaten reads the values.
        TabVerwaltung.Focus()
        EDaten()
        Verwaltungladen()
        ' Close raises FormClosing, which calls Verwaltungladen again after the call just above.
        Close()
    End Sub

    Private Sub Verwaltung_formclosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This also runs when the form closes without saving.
        Verwaltungladen()
    End Sub

End Class
