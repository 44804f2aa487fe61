' Merges the repayment schedules of every checked component into one combined plan. For each
' checked child node in the tree, the code sets KNr to a fixed record number and calls öffnen. It
' then runs that node group's check routine and, only while datenok stays True, the matching
' calculation, and appends the result read back from fg to a scratch grid. Once all components are
' collected, the scratch rows go to ergebniskurz and are then filtered and remapped into
' fggestilgplan, sorted by date and code, and given a running balance. KNr, datenok, datenänderung
' and fg are form-level state shared with the called routines.
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "Gesamtprojekt"
    ''' <summary>
    ''' Runs in three phases: a guard that needs at least one checked child node, a collection pass
    ''' over twenty fixed tree positions, and a presentation pass that builds fggestilgplan and the
    ''' summary cells. Any exception ends in the Catch block. That includes an index error when the
    ''' tree has fewer top-level nodes or children than the fixed positions used below.
    ''' </summary>
    Private Sub Gesamtprojekt()
        Try

            ' The target grid is emptied first, so even when the guard below stops the run, no
            ' rows from an earlier merge stay visible.
            fggestilgplan.Clear()
            Dim fghilf As C1FlexGrid
            Dim KNrhilf As Integer
            Dim markiert As Boolean = False
            ' anzahllauf is the index of the last filled row in fghilf, and each component is
            ' written starting at anzahllauf + 1. It starts at zero, so when the first tree
            ' position is unchecked, the next checked component lands at row 1.
            Dim anzahllauf As Integer
            Dim Zeile As Integer
            Dim gesanfang As Double
            ' These form-level values are set before any component is computed, so they already
            ' hold them when the calculation routines below run.
            GesRechnen = True
            gesanfang = 0
            Rechenart = 0


            ' Looks for any checked child. Exit For leaves only the inner loop, so the outer loop
            ' still visits the remaining groups; this does not change the result.
            For i = 0 To Tree.Nodes.Count - 1
                For j = 0 To Tree.Nodes(i).Nodes.Count - 1
                    If Tree.Nodes(i).Nodes(j).Checked = True Then
                        markiert = True
                        Exit For
                    End If
                Next
            Next
            ' With nothing checked, the status text gets a warning colour and ausblenden is
            ' called. The method then returns before any record is opened or the cursor is
            ' changed.
            If markiert = False Then
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = "Es muss für die Berechnung mindestens 1 Kredit oder Tilgungskomponente markiert sein: Checkbox ankreutzen"
                Call ausblenden()
                Exit Sub
            Else
                TTs.BackColor = Color.Empty
                Me.Cursor = Cursors.WaitCursor
                fghilf = New C1.Win.C1FlexGrid.C1FlexGrid
                ' Combo6 is moved far outside the visible area and Combo7 into place, which swaps
                ' the two controls without touching their Visible property.
                Combo6.Location = New Point(8, 15000)
                Combo7.Location = New Point(8, 19)
                Me.GroupBox2.Text = "Tilgungsplan - Gesamtprojekt"
                Tableauart = 1
                ' Pending edits are offered for saving before öffnen replaces the open record. Yes
                ' saves first, No continues and drops the edits, and Cancel leaves the method.
                If datenänderung = True Then
                    Dim antwort As Object
                    antwort = MsgBox("Nicht gespeicherte Daten gehen beim Beenden oder Wechsel innerhalb des Programms verloren." + Chr(13) + "Wir empfehlen Ihnen Ihre Eingaben zu speichern." + Chr(13) + Chr(13) + _
                      "Möchten Sie nun speichern ?", MsgBoxStyle.YesNoCancel, "Speichern")
                    If antwort = MsgBoxResult.Yes Then
                        Call speichern()
                    ElseIf antwort = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
                ' Reset after either Yes or No, so the edits count as handled before the component
                ' records are loaded one after another.
                datenänderung = False

                ' The record active on entry is kept here and reopened at the end. Otherwise the form
                ' would stay on the last merged component.
                KNrhilf = KNr
                ' First position: the scratch grid takes fg's row and column count directly,
                ' because nothing has been collected yet. Every component block follows the same
                ' order: set KNr, öffnen, check, calculate, copy. The check must come before the
                ' calculation, since a False datenok ends the whole merge before anything of that
                ' component is copied.
                If Tree.Nodes(0).Nodes(0).Checked = True Then
                    KNr = 0
                    Call öffnen()
                    Call datencheck()
                    ' Leaving here also skips everything after the collection pass, including
                    ' reopening the entry record, so the record of the failing component stays
                    ' loaded.
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnen()

                    fghilf.Rows.Count = fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count


                    ' Row 0 of fg is its header. When fg has 13 rows, anzahllauf becomes 12, the
                    ' last data row once the copy below is done.
                    anzahllauf = fghilf.Rows.Count - 1
                    ' Row 0 and column 0 are not copied; the data sit in rows and columns 1 and
                    ' up, and the header row of fghilf stays as created.
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i, j) = fg(i, j)
                        Next
                    Next
                End If
                ' Each further block grows fghilf to anzahllauf + fg.Rows.Count and copies fg row
                ' i to row i + anzahllauf, so the new data start right after the previous ones.
                ' Example: anzahllauf 12 and fg at 25 rows give 37 rows; rows 13 to 36 are filled
                ' and anzahllauf becomes 36.
                If Tree.Nodes(0).Nodes(1).Checked = True Then
                    KNr = 280
                    Call öffnen()
                    Call datencheck()
                    If datenok = False Then
                        Exit Sub
                    End If
                    Call rechnen()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    ' Updated only after the copy, because the offset used above must still point
                    ' at the end of the previous component.
                    anzahllauf = fghilf.Rows.Count - 1
                End If
                If Tree.Nodes(0).Nodes(2).Checked = True Then
                    KNr = 560
                    Call öffnen()
                    Call datencheck()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnen()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If
                If Tree.Nodes(0).Nodes(3).Checked = True Then
                    KNr = 840
                    Call öffnen()
                    Call datencheck()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnen()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If
                If Tree.Nodes(0).Nodes(4).Checked = True Then
                    KNr = 1120
                    Call öffnen()
                    Call datencheck()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnen()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                ' The second group uses datencheckLV and rechnenLV. The copy and the mapping
                ' further down read the same column numbers from fg for every group, whichever
                ' routine filled it.
                If Tree.Nodes(1).Nodes(0).Checked = True Then
                    KNr = 1400
                    Call öffnen()
                    Call datencheckLV()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenLV()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(1).Nodes(1).Checked = True Then
                    KNr = 1680
                    Call öffnen()
                    Call datencheckLV()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenLV()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(1).Nodes(2).Checked = True Then
                    KNr = 1960
                    Call öffnen()
                    Call datencheckLV()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenLV()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(1).Nodes(3).Checked = True Then
                    KNr = 2240
                    Call öffnen()
                    Call datencheckLV()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenLV()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(1).Nodes(4).Checked = True Then
                    KNr = 2520
                    Call öffnen()
                    Call datencheckLV()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenLV()

                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                ' Third group: datencheckInv and rechnenInvest, with the same copy rule and offset
                ' handling.
                If Tree.Nodes(2).Nodes(0).Checked = True Then
                    KNr = 2800
                    Call öffnen()
                    Call datencheckInv()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenInvest()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(2).Nodes(1).Checked = True Then
                    KNr = 2950
                    Call öffnen()
                    Call datencheckInv()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenInvest()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(2).Nodes(2).Checked = True Then
                    KNr = 3100
                    Call öffnen()
                    Call datencheckInv()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenInvest()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(2).Nodes(3).Checked = True Then
                    KNr = 3250
                    Call öffnen()
                    Call datencheckInv()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenInvest()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(2).Nodes(4).Checked = True Then
                    KNr = 3400
                    Call öffnen()
                    Call datencheckInv()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenInvest()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If
                ' Fourth group: datencheckRKredit and rechnenRKredit, with the same copy rule.
                If Tree.Nodes(3).Nodes(0).Checked = True Then
                    KNr = 3550
                    Call öffnen()
                    Call datencheckRKredit()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenRKredit()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(3).Nodes(1).Checked = True Then
                    KNr = 3700
                    Call öffnen()
                    Call datencheckRKredit()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenRKredit()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If
                If Tree.Nodes(3).Nodes(2).Checked = True Then
                    KNr = 3850
                    Call öffnen()
                    Call datencheckRKredit()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenRKredit()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                If Tree.Nodes(3).Nodes(3).Checked = True Then
                    KNr = 4000
                    Call öffnen()
                    Call datencheckRKredit()
                    If datenok = False Then

                        Exit Sub
                    End If

                    Call rechnenRKredit()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                    anzahllauf = fghilf.Rows.Count - 1
                End If

                ' Last position: anzahllauf is not advanced after this copy, since no later step
                ' reads it.
                If Tree.Nodes(3).Nodes(4).Checked = True Then
                    KNr = 4150
                    Call öffnen()
                    Call datencheckRKredit()
                    If datenok = False Then
                        Exit Sub
                    End If

                    Call rechnenRKredit()
                    fghilf.Rows.Count = anzahllauf + fg.Rows.Count
                    fghilf.Cols.Count = fg.Cols.Count
                    For i = 1 To fg.Rows.Count - 1
                        For j = 1 To fg.Cols.Count - 1
                            fghilf(i + anzahllauf, j) = fg(i, j)
                        Next
                    Next
                End If
                ' The tree is collapsed, and then only groups that contain a checked child are
                ' expanded, so the selection used for the merge stays visible.
                Tree.CollapseAll()
                For i = 0 To Tree.Nodes.Count - 1
                    For j = 0 To Tree.Nodes(i).Nodes.Count - 1
                        If Tree.Nodes(i).Nodes(j).Checked = True Then
                            Tree.Nodes(i).Expand()
                        End If
                    Next
                Next

                ' ergebniskurz sees the unsorted merged rows. Cells (3,2) and (8,2) of
                ' fgErgebnisKurz are overwritten further down with the total payment and the
                ' final balance.
                Call ergebniskurz(fghilf)

                ' fg and fgS are moved out of view rather than hidden, and the combined grid is
                ' placed in view.
                fg.Location = New Point(15000, 0)
                fgS.Location = New Point(15000, 0)
                fggestilgplan.Location = New Point(6, 45)
                ' Sized to the full scratch row count as an upper bound. Rows without a code are
                ' dropped during the copy, and the grid is cut back afterwards.
                fggestilgplan.Rows.Count = fghilf.Rows.Count
                fggestilgplan(0, 1) = "Datum"
                fggestilgplan(0, 2) = "Kennziffer"
                fggestilgplan(0, 3) = "Beschreibung"
                fggestilgplan(0, 4) = "Zahlung"
                fggestilgplan(0, 5) = "Auszahlung"
                fggestilgplan(0, 6) = "Disagio"
                fggestilgplan(0, 7) = "Gebühren"
                fggestilgplan(0, 8) = "Zinsen"
                fggestilgplan(0, 9) = "Tilgung"
                fggestilgplan(0, 10) = "Restschuld"
                For i = 1 To 10
                    fggestilgplan.Cols(i).Width = 90
                Next
                ' Columns 0, 2 and 11 get width zero. Column 2 holds the code used by the sort and
                ' the balance rules, and column 11 holds the value from fghilf column 29; both
                ' stay in the grid without being shown.
                fggestilgplan.Cols(0).Width = 0
                fggestilgplan.Cols(2).Width = 0
                fggestilgplan.Cols(3).Width = 110
                fggestilgplan.Cols(11).Width = 0
                fggestilgplan.Width = 855
                fggestilgplan.Rows(0).TextAlign = TextAlignEnum.CenterCenter
                For i = 3 To 10
                    fggestilgplan.Cols(i).Format = "##,##0.00"
                Next
                Zeile = 0
                For i = 1 To fghilf.Rows.Count - 1
                    ' Only rows with a non-zero code are copied, and Zeile counts just those. After
                    ' the loop the grid is trimmed to the compacted length.
                    If fghilf(i, 3) <> 0 Then
                        Zeile = Zeile + 1
                        fggestilgplan(Zeile, 1) = fghilf(i, 2)
                        fggestilgplan(Zeile, 2) = fghilf(i, 3)
                        ' A positive value in fghilf column 20 is shown as an extra repayment. The
                        ' description gets "+Restschuld", and the value is added to both the
                        ' payment (column 4) and the repayment (column 9). Example: payment 500,
                        ' Tilgung 300 and column 20 at 10000 give 10500 and 10300.
                        If fghilf(i, 20) > 0 Then
                            fggestilgplan(Zeile, 3) = fghilf(i, 4) + "+Restschuld"

                        Else
                            fggestilgplan(Zeile, 3) = fghilf(i, 4)
                        End If
                        fggestilgplan(Zeile, 4) = fghilf(i, 5) + fghilf(i, 20)
                        ' Rows with code 8 or 9 are left out of the total payment. Further down they
                        ' also leave the balance unchanged.
                        If fggestilgplan(Zeile, 2) <> 8 And fggestilgplan(Zeile, 2) <> 9 Then
                            ' The total is built in copy order; the sort further down does not
                            ' change a sum.
                            gesanfang = gesanfang + fggestilgplan(Zeile, 4)
                        End If
                        ' The remaining columns map by fixed position: fghilf 6 to Auszahlung, 7
                        ' to Disagio, 8 to Gebühren and 15 to Zinsen.
                        fggestilgplan(Zeile, 5) = fghilf(i, 6)
                        fggestilgplan(Zeile, 6) = fghilf(i, 7)
                        fggestilgplan(Zeile, 7) = fghilf(i, 8)

                        fggestilgplan(Zeile, 8) = fghilf(i, 15)

                        ' The repayment includes the extra amount from column 20, so the balance
                        ' loop below subtracts it too.
                        fggestilgplan(Zeile, 9) = fghilf(i, 11) + fghilf(i, 20)
                        fggestilgplan(Zeile, 11) = fghilf(i, 29)

                    End If
                Next
                ' Trimmed to the header plus the Zeile copied rows; when no row qualifies, only
                ' the header remains.
                fggestilgplan.Rows.Count = Zeile + 1
                ' The balance below reads the previous row, so it must be computed after this
                ' sort by date (column 1) and then code (column 2).
                fggestilgplan.Sort(SortFlags.Ascending, 1, 2)
                ' Running balance: each row adds Auszahlung and Disagio to the previous balance
                ' and subtracts Tilgung and Gebühren. Example: a first row with Auszahlung 100000
                ' and nothing else gives 100000; a next row with Tilgung 1500 gives 98500.
                For Zeile = 1 To fggestilgplan.Rows.Count - 1
                    If fggestilgplan(Zeile, 2) <> 8 And fggestilgplan(Zeile, 2) <> 9 Then
                        If Zeile > 1 Then
                            fggestilgplan(Zeile, 10) = fggestilgplan(Zeile - 1, 10) + fggestilgplan(Zeile, 5) + fggestilgplan(Zeile, 6) - fggestilgplan(Zeile, 9) - fggestilgplan(Zeile, 7)
                        Else
                            fggestilgplan(Zeile, 10) = fggestilgplan(Zeile, 5) + fggestilgplan(Zeile, 6) - fggestilgplan(Zeile, 9) - fggestilgplan(Zeile, 7)
                        End If
                    Else
                        ' Rows with code 8 or 9 carry the previous balance unchanged. When such a
                        ' row comes first, its balance cell stays empty, and the following row
                        ' adds to it as zero.
                        If Zeile > 1 Then
                            fggestilgplan(Zeile, 10) = fggestilgplan(Zeile - 1, 10)
                        End If
                    End If
                Next
                ' Overwrites two summary cells after ergebniskurz. Row 3 gets the payment total,
                ' and row 8 gets the balance of the last sorted row, which is the final balance of
                ' the combined plan.
                fgErgebnisKurz(3, 2) = Format(gesanfang, "###,#0.00 €")
                fgErgebnisKurz(8, 2) = Format(fggestilgplan(fggestilgplan.Rows.Count - 1, 10), "###,#0.00 €")

                ' The selection is set to the top-left header cell so that no data row appears
                ' highlighted after the rebuild.
                fggestilgplan.Select(0, 0, 0, 0)
                Call einblenden()

                Me.Cursor = Cursors.Default
                KNr = KNrhilf
                Call öffnen()
                Combo7.SelectedIndex = 0
                Me.ToolStrip1.Focus()
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' Any error during the merge ends here. Only the status text is set; grid positions,
            ' tree state and KNr keep whatever values they had reached.
            TTs.Text = fehlertext
        End Try
    End Sub
#End Region

End Class
