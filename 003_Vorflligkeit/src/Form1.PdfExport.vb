' Exports one of the form's result grids to PDF when the Export button is clicked. The handler
' first sets pdf_Tabelle and runs pdf_Überschrift and Druckformatierung_pdf. Then, only when
' Tableauart is 0, it picks a grid from Combo6.SelectedIndex. Every branch runs the same steps on
' its own grid: collapse the selection, show the wait cursor, write "*" or Nothing into the
' UserData of each non-fixed row and column, build a FlexPdfCreator with the shared Kopfzeile and
' Fußzeile, and call Save. Errors in the grid export are shown in TTs, while errors in the
' preparation steps reach a message box.
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Pdf

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "pdf"

    Private Sub Export_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Export.ButtonClick
        ' The two nested Try blocks split error reporting: the outer one sees only failures from
        ' the preparation lines before the inner Try, and the inner one handles everything in the
        ' grid branches.
        Try
            ' The field is set to 1 on every click, before the two following calls run, whatever
            ' value an earlier export left in it.
            pdf_Tabelle = 1 ' Standard ist Zahltagtabelle
            pdf_Überschrift()
            Druckformatierung_pdf()
            ' Color.Empty drops any salmon colour left by a failed earlier export, so the control
            ' goes back to its default background; the inner Catch sets the colour again if this
            ' export fails.
            TTs.BackColor = Color.Empty

            Try
                ' For any other Tableauart the handler ends here with no PDF, although the heading
                ' and format steps above have already run.
                If Tableauart = 0 Then '  Zahlungstabellen mit Feldern

                    ' Indexes 0 and 2 both export fg. Index 1 and any value not tested below,
                    ' including -1 when nothing is selected, fall through to the final Else and
                    ' export fgD.
                    If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then ' Zahlungstableau
                        ' Collapses any selected range to the single cell at row 0, column 0
                        ' before the grid is handed to the exporter.
                        fg.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        ' The branch resets the cursor after Save. If anything between here and
                        ' there throws, the inner Catch restores it instead.
                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fg.Cols.Count
                        ' The loop covers every non-fixed row and overwrites its UserData each
                        ' time, so marks from an earlier export with a different row count are
                        ' replaced.
                        For gMod = fg.Rows.Fixed To fg.Rows.Count - 1
                            ' The test uses the absolute row index, with fixed rows counted. For
                            ' example, with 1 fixed row and 100 rows, only rows 40 and 80 get "*",
                            ' and rows 1 to 39, 41 to 79 and 81 to 99 get Nothing.
                            fg.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fg.Cols.Fixed To fg.Cols.Count - 1
                            ' cc equals Cols.Count and hMod never reaches it, so hMod Mod cc is
                            ' simply hMod. Only column 0 can get "*", and only when the grid has
                            ' no fixed columns; with 1 fixed column and 8 columns, columns 1 to 7
                            ' all get Nothing.
                            fg.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fg, Kopfzeile, Fußzeile)
                        ' fg is exported with Save(1) and a three-argument constructor. Only the
                        ' fgEfftableau and fgBarwerttableau branches pass False to the constructor
                        ' and 0 to Save.
                        Export.Save(1)
                        ' This line is reached only when Save returns normally.
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 3 Then ' Vorfälligkeitstableau
                        ' Index 3 exports fgV with the same 40-row marking and Save(1) as the fg
                        ' branch.
                        fgV.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        ' The column test behaves as in the fg branch: with fixed columns present,
                        ' no column of fgV receives "*".
                        cc = fgV.Cols.Count
                        For gMod = fgV.Rows.Fixed To fgV.Rows.Count - 1
                            fgV.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgV.Cols.Fixed To fgV.Cols.Count - 1
                            fgV.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgV, Kopfzeile, Fußzeile)
                        Export.Save(1)
                        Me.Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 4 Then ' Disagioerstattung

                        ' Index 4 exports fgDis and uses the same steps and Save(1).
                        fgDis.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator

                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgDis.Cols.Count
                        ' The row marks start at row 40 as before, because the index counts from
                        ' 0, fixed rows included.
                        For gMod = fgDis.Rows.Fixed To fgDis.Rows.Count - 1
                            fgDis.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgDis.Cols.Fixed To fgDis.Cols.Count - 1
                            fgDis.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgDis, Kopfzeile, Fußzeile)
                        Export.Save(1)
                        Me.Cursor = Cursors.Default
                    ElseIf Combo6.SelectedIndex = 5 Then ' Abgrenzungstableau

                        ' Index 5 exports fgRAP. It is identical to the fgDis branch apart from
                        ' the grid.
                        fgRAP.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgRAP.Cols.Count
                        For gMod = fgRAP.Rows.Fixed To fgRAP.Rows.Count - 1
                            fgRAP.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgRAP.Cols.Fixed To fgRAP.Cols.Count - 1
                            fgRAP.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgRAP, Kopfzeile, Fußzeile)
                        ' A failure here skips the cursor reset below; the inner Catch then
                        ' restores the cursor and reports through TTs.
                        Export.Save(1)

                        Me.Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 6 Then ' Effektivzinstableau
                        ' Index 6 exports fgEfftableau. This is the first branch that passes False
                        ' to the constructor and 0 to Save.
                        fgEfftableau.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        ' The 40-row and column marks are still written for this grid even though
                        ' Save(0) is used below.
                        cc = fgEfftableau.Cols.Count
                        For gMod = fgEfftableau.Rows.Fixed To fgEfftableau.Rows.Count - 1
                            fgEfftableau.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgEfftableau.Cols.Fixed To fgEfftableau.Cols.Count - 1
                            fgEfftableau.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgEfftableau, Kopfzeile, Fußzeile, False)
                        Export.Save(0) ' Alle Autom. Seitenumbrüche werden ausgeschaltet

                        Me.Cursor = Cursors.Default


                    ElseIf Combo6.SelectedIndex = 7 Then ' Barwerttableau
                        ' Index 7 exports fgBarwerttableau with the same False constructor
                        ' argument and Save(0) as the fgEfftableau branch.
                        fgBarwerttableau.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgBarwerttableau.Cols.Count
                        For gMod = fgBarwerttableau.Rows.Fixed To fgBarwerttableau.Rows.Count - 1
                            fgBarwerttableau.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgBarwerttableau.Cols.Fixed To fgBarwerttableau.Cols.Count - 1
                            fgBarwerttableau.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgBarwerttableau, Kopfzeile, Fußzeile, False)
                        Export.Save(0) ' Alle Autom. Seitenumbrüche werden ausgeschaltet

                        Me.Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 8 Then ' Summentableau

                        ' Index 8 exports fgS and returns to the three-argument constructor with
                        ' Save(1).
                        fgS.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgS.Cols.Count
                        For gMod = fgS.Rows.Fixed To fgS.Rows.Count - 1
                            fgS.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgS.Cols.Fixed To fgS.Cols.Count - 1
                            fgS.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgS, Kopfzeile, Fußzeile)
                        Export.Save(1)
                        Me.Cursor = Cursors.Default

                    ElseIf Combo6.SelectedIndex = 9 Then ' Steuertableau
                        ' Index 9 exports fgSt. It is the last index tested explicitly before the
                        ' Else.
                        fgSt.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgSt.Cols.Count
                        For gMod = fgSt.Rows.Fixed To fgSt.Rows.Count - 1
                            fgSt.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgSt.Cols.Fixed To fgSt.Cols.Count - 1
                            fgSt.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgSt, Kopfzeile, Fußzeile)
                        Export.Save(1)
                        Me.Cursor = Cursors.Default

                    Else
                        ' This branch catches index 1 and every index outside 0 and 2 to 9, so any
                        ' new Combo6 entry exports fgD unless a branch is added above.
                        fgD.Select(0, 0, 0, 0)
                        Dim zf As Integer
                        Dim cc As Integer
                        Dim gMod As Integer
                        Dim hMod As Integer
                        Dim Export As FlexPdfCreator


                        Me.Cursor = Cursors.WaitCursor

                        ' Seitenumbruchabstand erzeugen

                        zf = 40 ' alle 40 Zeilen wird ein Umbruch erzeugt
                        cc = fgD.Cols.Count
                        For gMod = fgD.Rows.Fixed To fgD.Rows.Count - 1
                            fgD.Rows(gMod).UserData = IIf((gMod Mod zf) = 0, "*", Nothing)
                        Next gMod
                        For hMod = fgD.Cols.Fixed To fgD.Cols.Count - 1
                            fgD.Cols(hMod).UserData = IIf((hMod Mod cc) = 0, "*", Nothing)
                        Next hMod


                        ' Erstelle neuen Export mit Kopf- /Fußzeile und exportiere den Dateinamen
                        Export = New FlexPdfCreator(fgD, Kopfzeile, Fußzeile)
                        Export.Save(1)
                        Me.Cursor = Cursors.Default
                    End If

                End If
            Catch

                ' The bare Catch keeps no exception object, so the user sees only the salmon
                ' background and the text in fehlertext, never the actual message. The cursor is
                ' reset here because the branch's own reset after Save is skipped when Save
                ' throws.
                Me.Cursor = Cursors.Default
                TTs.BackColor = Color.FromArgb(255, 160, 122)
                TTs.Text = fehlertext
            End Try
        Catch exc As Exception
            ' Reached for exceptions from pdf_Überschrift, Druckformatierung_pdf or the TTs reset,
            ' and from the inner Catch block itself if it throws.
            MsgBox("Fehler: " & exc.Message)
        End Try

    End Sub
#End Region

End Class
