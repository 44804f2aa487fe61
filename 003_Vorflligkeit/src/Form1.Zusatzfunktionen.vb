' Gathers the extra actions of the main form. It exports whichever result grid Combo6 selects to
' Excel, with a header and footer built first. It switches the program mode stored in fgVW row 24
' and reloads. It downloads the PEX yield workbook and copies the row for the redemption date into
' fgWZins. It also opens web pages and local help files. The grid fgVW acts as shared settings:
' its column-1 cells decide the footer parts, the extra headline dialog and the mode.
Imports System.ComponentModel.DescriptionAttribute
Imports System.Windows.Forms
Imports System.Net.WebClient
Imports System.Globalization.CultureInfo
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Exceltabelle erstellen"
    ''' <summary>
    ''' Builds Fußzeile and Kopfzeile, then exports the grid chosen by Combo6.SelectedIndex to
    ''' Excel_Speicherort, assigning both strings before the Excel_Export call in every branch. Any
    ''' exception, whether from the headline dialog, the grid typing or the export, ends the method
    ''' with a message box and is not passed on.
    ''' </summary>
    Private Sub Exceltabelle_erstellen()
        ' Exceltabelle exportieren
        Try

            '########### Kopf-Fußzeile einrichten

            '######### FUßZEILEN EINSTELLUNGEN
            ''Fußzeile ggf. löschen
            Fußzeile = ""

            ' Footer parts are added in a fixed order, each only when a fgVW column-1 cell is
            ' non-empty. The flag cell and the text differ in two places: row 15 adds fgVW(2,1)
            ' and row 13 adds fgVW(11,1). With only rows 14 and 16 filled the result is "&L" &
            ' Dateiname & vbCr & fgVW(16,1). The date code &D, the right-section page counter
            ' "Seite: &P/&N" and Firmenname are always appended afterwards.
            If Convert.ToString(fgVW(14, 1)) <> "" Then Fußzeile = "&L" & Dateiname
            If Convert.ToString(fgVW(15, 1)) <> "" Then Fußzeile = Fußzeile + vbCr + fgVW(2, 1)
            If Convert.ToString(fgVW(13, 1)) <> "" Then Fußzeile = Fußzeile + " - " + fgVW(11, 1)
            If Convert.ToString(fgVW(16, 1)) <> "" Then Fußzeile = Fußzeile + vbCr + fgVW(16, 1)


            '************  Fußzeilen im ReportteilI anpassen! ****
            Fußzeile = Fußzeile & vbCr & "&D&RSeite: &P/&N" & vbCr & Firmenname

            '' Kopfzeilen einrichten
            Kopfzeile = ""

            ' Extra_Headline is reset on every call, so a headline from an earlier export never
            ' carries over.
            Extra_Headline = ""
            ' The headline dialog opens modally only when fgVW(23,1) is "1". Text that is blank
            ' after Trim leaves Kopfzeile empty.
            If fgVW(23, 1) = "1" Then
                ÜbSchrift.ShowDialog()
                If ÜbSchrift.Plus_Headline.Text <> "" Then Extra_Headline = ÜbSchrift.Plus_Headline.Text

                If Trim(Extra_Headline) <> "" Then
                    Kopfzeile = "&L" & Extra_Headline
                End If
            End If




            ' Indices 0 and 2 export fg, and 3 to 9 each export their own grid; 1 and any other
            ' index fall through to fgD. Every branch puts &L, the current Kopfzeile and a
            ' carriage return before combo1 and Bezeichnung, so with no extra headline the header
            ' starts with an empty first line.
            If Combo6.SelectedIndex = 0 Or Combo6.SelectedIndex = 2 Then
                'Tilgungsplan
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text
                ' Marks the grid's date column as Date before exporting. This is column 2 for fg
                ' but column 1 for the other typed grids; fgDis and fgD are exported without this
                ' typing.
                fg.Cols(2).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fg, Excel_Speicherort, True)

            ElseIf Combo6.SelectedIndex = 3 Then
                'Vorfälligkeitsentschädigung
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                fgV.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgV, Excel_Speicherort, True)
            ElseIf Combo6.SelectedIndex = 4 Then
                'Disagioerstattung
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " " & Combo9.Text
                ExcelExport1.Excel_Export(fgDis, Excel_Speicherort, True)

            ElseIf Combo6.SelectedIndex = 5 Then
                'Zinsabgrenzung
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " : Disagioabgrenzung"
                fgRAP.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgRAP, Excel_Speicherort, True)
            ElseIf Combo6.SelectedIndex = 6 Then
                'effektivzins
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " : Effektivzinssatz : " & effzi & " % / " & effmethode
                fgEfftableau.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgEfftableau, Excel_Speicherort, True)
            ElseIf Combo6.SelectedIndex = 7 Then
                'barwert
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " : Barwert : " & Format(Barwert, "###,#0.00") & " € / " & Format(BWzi, "###,#0.00000") & "% /" & BerechnenButton.Combo5.Text
                fgBarwerttableau.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgBarwerttableau, Excel_Speicherort, True)
            ElseIf Combo6.SelectedIndex = 8 Then
                'Tilgungsplan Standard
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text
                fgS.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgS, Excel_Speicherort, True)
            ElseIf Combo6.SelectedIndex = 9 Then
                'Steuerersparnis
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text & " : Steuerersparnis : " & Format(Steuerersparnis, "###,#0.00 €")
                fgSt.Cols(1).DataType = GetType(Date)
                ExcelExport1.Excel_Export(fgSt, Excel_Speicherort, True)
            Else
                Kopfzeile = "&L" & Kopfzeile & vbCr & combo1.Text & " " & Bezeichnung.Text
                ExcelExport1.Excel_Export(fgD, Excel_Speicherort, True)
            End If

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Keyboard preview is off while QE has focus and on again once it loses focus, as for the
    ''' input grids.
    ''' </summary>
    Private Sub QE_Gotfocus(sender As System.Object, e As System.EventArgs) Handles QE.GotFocus
        Me.KeyPreview = False
    End Sub

    Private Sub QE_lostfocus(sender As System.Object, e As System.EventArgs) Handles QE.LostFocus
        Me.KeyPreview = True
    End Sub

#Region "Easy-Version"

    Private Sub ToolStripButton2_ButtonClick(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.ButtonClick
        ' Mode code in fgVW(24,1): this button and EasyMaximal write "1", EasyStandard writes "2"
        ' and Professionell writes "0". The grid is written to dateiVerwaltung before
        ' Verwaltungladen runs, so the file already holds the new code when loading starts.
        fgVW(24, 1) = "1"
        fgVW.SaveGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)

        Verwaltungladen()
    End Sub


    Private Sub EasyStandardToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EasyStandardToolStripMenuItem.Click
        fgVW(24, 1) = "2"
        fgVW.SaveGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)

        Verwaltungladen()
    End Sub

    Private Sub EasyMaximalToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EasyMaximalToolStripMenuItem.Click
        fgVW(24, 1) = "1"
        fgVW.SaveGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)

        Verwaltungladen()
    End Sub


    Private Sub ProfessionellToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProfessionellToolStripMenuItem.Click
        fgVW(24, 1) = "0"
        fgVW.SaveGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)
        Verwaltungladen()
    End Sub
#End Region


#Region "Verwaltung laden"
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        Verwaltung.ShowDialog()
    End Sub
#End Region


#Region "PEX-Renditen Excel Datei downloaden"
    ''' <summary>
    ''' Downloads the yield workbook into appdatapath, and WebClient.DownloadFile replaces any
    ''' earlier copy there. The inner Try handles a failed download, such as no connection or the
    ''' local file still being open, by showing a hint and then the exception text. The outer Try
    ''' catches anything else.
    ''' </summary>
    Private Sub PEX_Datei_downloaden()
        'PEX www.pfandbrief.de/download/statistik/PEX_Renditen_ab_1987.xls

        Try


            Dim FileToDownload, LocalFileLocation As String

            LocalFileLocation = appdatapath & "\PEX_Renditen_ab_1987.xls"
            FileToDownload = "http://www.pfandbrief.de/d/internet.nsf/0/051348945197FC09C12576660045E5B7/$FILE/PEX_Renditen_ab_1987.xls"

            Dim myWebClient As New System.Net.WebClient()

            Try
                myWebClient.DownloadFile(FileToDownload, LocalFileLocation)
            Catch ex As Exception
                Dim Text, Titel As String
                Text = "Stellen Sie eine Verbindung zum Internet her und schließen Sie ggf. die Excel-Datei PEX_Renditen_ab1987.xls."
                Titel = "Datei schließen"
                MsgBox(Text, , Titel)
                MessageBox.Show(ex.Message.ToString, "Info")

            End Try


        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Info")
        End Try

    End Sub
#End Region

#Region "Rendite übernehmen"

    ''' <summary>
    ''' Reads the workbook at CPath into a throwaway grid. It copies the newest row dated on or
    ''' before Ablösetermin into column 2 of fgWZins: sheet columns 2 to 11 go to rows 2 to 11, and
    ''' row 12 takes column 11 again.
    ''' </summary>
    Private Sub PEX_übernehmen()
        Cursor = Cursors.WaitCursor
        Try

            Dim fg0 As New C1.Win.C1FlexGrid.C1FlexGrid
            fg0.LoadExcel(CPath)

            ' Scans bottom-up and skips header row 0 and rows without a date. With dates
            ' ascending, the first hit is the latest row not after Ablösetermin. If no row
            ' qualifies, fgWZins is left unchanged.
            For i = fg0.Rows.Count - 1 To 1 Step -1


                ' AndAlso short-circuits, so CDate is only reached for cells IsDate accepts. A
                ' non-numeric cell in a matching row makes CDbl throw part way through, leaving
                ' the rows already copied updated.
                If IsDate(fg0(i, 1)) AndAlso CDate(fg0(i, 1)) <= Ablösetermin.Value Then

                    fgWZins(2, 2) = CDbl(fg0(i, 2))
                    fgWZins(3, 2) = CDbl(fg0(i, 3))
                    fgWZins(3, 2) = CDbl(fg0(i, 3))
                    fgWZins(4, 2) = CDbl(fg0(i, 4))

                    fgWZins(5, 2) = CDbl(fg0(i, 5))
                    fgWZins(6, 2) = CDbl(fg0(i, 6))
                    fgWZins(7, 2) = CDbl(fg0(i, 7))
                    fgWZins(8, 2) = CDbl(fg0(i, 8))
                    fgWZins(9, 2) = CDbl(fg0(i, 9))
                    fgWZins(10, 2) = CDbl(fg0(i, 10))
                    fgWZins(11, 2) = CDbl(fg0(i, 11))
                    fgWZins(12, 2) = CDbl(fg0(i, 11))

                    Dim erg As Single
                    ' Row 1 is extrapolated one step below row 2, using the step from row 2 to row
                    ' 3. With 1.20 and 1.50, erg is 0.30 and row 1 becomes 0.90. erg is a Single,
                    ' so the step carries only single precision.
                    erg = fgWZins(3, 2) - fgWZins(2, 2)
                    fgWZins(1, 2) = CDbl(fgWZins(2, 2) - erg)

                    For j = 1 To 12

                        runden(fgWZins(j, 2), 5)

                    Next

                    ' Stops at the first qualifying row, so older rows further up are never read.
                    Exit For

                End If

            Next
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
        ' Runs whether or not the Try failed, because the Catch only shows a message and does not
        ' leave the method.
        Cursor = Cursors.Default
    End Sub

#End Region


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            ' Opens the page in the default browser. The cursor is reset both after a successful
            ' start and in the Catch.
            Me.Cursor = Cursors.WaitCursor

            Process.Start("http://www.faz.net/aktuell/finanzen/fazfinance/f-a-z-index/")
            Me.Cursor = Cursors.Default

        Catch
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Try
            Dim webaddress As String = "http://www.bundesbank.de/Navigation/DE/Statistiken/Geld_und_Kapitalmaerkte/Zinssaetze_und_Renditen/Tabellen/tabellen_zeitreihenliste.html?id=105822"
            Process.Start(webaddress)
        Catch
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    Private Sub ToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Try
            Dim webaddress As String = "http://www.nwb-datenbank.de/start/showdoi/?doi=XAAAD-42022&doicheck=25c234781dac40d3f4a44ec31177d6d0&datum=&starter=autoren"
            Process.Start(webaddress)
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help file next to the executable. A missing file or a failed start is ignored
    ''' silently, whereas the terms-of-use item shows the error.
    ''' </summary>
    Private Sub ImpressumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImpressumToolStripMenuItem.Click
        Try
            Dim Verzeichnis As String
            Verzeichnis = My.Application.Info.DirectoryPath & "\Impressum.chm"
            Process.Start(Verzeichnis)

        Catch
        End Try
    End Sub

    Private Sub NutzungsbestimmungenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NutzungsbestimmungenToolStripMenuItem.Click
        Try
            Dim Verzeichnis As String
            Verzeichnis = My.Application.Info.DirectoryPath & "\Nutzungsbedingungen.chm"
            Process.Start(Verzeichnis)

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    Private Sub HilfeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HilfeToolStripMenuItem.Click
        ' Raises the form's help request as an F1 press does, so HelpProvider1 shows the help.
        OnHelpRequested(New HelpEventArgs(MousePosition))
    End Sub
End Class
