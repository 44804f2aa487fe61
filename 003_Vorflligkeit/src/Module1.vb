''' <summary>
''' Keeps the program's shared global state: working dates, error flags and texts, header and footer
''' strings, file locations under the user's application data folder, and a settings grid held in
''' fgVW. Verwaltungladen fills empty grid cells with defaults and loads the grid from the file at
''' dateiVerwaltung. It then sets tooltip timing and the visibility, captions and tooltips of
''' Form1's scheduling controls from the stored values. Column 1 of each grid row holds one setting.
''' Row 12 selects tooltip behaviour and row 24 the settlement mode.
''' </summary>
Module Module1
    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so dat1, dat2 and dat4 are all of
    ''' type Date.
    ''' </summary>
    Public dat1, dat2, dat4 As Date
    Public prompt As String
    ''' <summary>
    ''' Declared without a type, so reply is an Object and accepts whatever value is assigned to it.
    ''' </summary>
    Public reply
    Public mistake As Boolean
    Public Dateifehler As Integer
    Public fehlerindex As Integer
    Public fehlertext As String = "Fehler: Prüfen Sie bitte Ihre Eingaben."
    Public Programmname As String = " - ALLEVIO"
    Public Firmenname As String = "© ALLEVIO Verlag"
    ''' <summary>
    ''' Base folder for the program's data. Excel_Speicherort and dateiVerwaltung are built from it
    ''' by appending a backslash and a fixed name, so both lie inside this folder.
    ''' </summary>
    Public appdatapath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Vorfälligkeitsrechner")
    Public Excel_Speicherort As String = appdatapath & "\Kredite"
    ''' <summary>
    ''' Settings grid shared by the whole program. Each setting is read and written as a cell in
    ''' column 1, addressed by its row number, for example fgVW(24, 1).
    ''' </summary>
    Public fgVW As New C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' Binary file that Verwaltungladen loads into fgVW, including units and captions as displayed.
    ''' </summary>
    Public dateiVerwaltung As String = appdatapath & "\VerwDBC"
    Public inhalt As String
    Public Fußzeile As String
    Public FußzeileB As String ' Neu 7.5.11 für C1Pdf
    Public Kopfzeile As String
    Public Vers_Vollversionscheck As Integer = 102
    Public BerechnenAktion As Integer ' Nr. Kategorie für StatusTophints
    Public DruckenAktion As Integer ' Nr. Kategorie für StatusTophints
    Public EditorAn As Boolean = True
    Public Druckart As Byte
    Public effmethode As String
    Public Extra_Headline As String
    Public hiSt As Boolean

    ''' <summary>
    ''' Prepares fgVW and Form1's controls from the stored settings. An exception anywhere in the
    ''' Try block jumps to the Catch block, and every layout step after the failing line is then
    ''' skipped.
    ''' </summary>
    Public Sub Verwaltungladen()
        Try
            ' Empty cells in rows 1, 20, 21, 22 and 24 receive defaults before the file is loaded.
            ' Row 24 defaults to "0", which selects the layout with separate principal and
            ' interest settlement further down.
            If CStr(fgVW(1, 1)) = "" Then
                fgVW(1, 1) = "3"
            End If
            If CStr(fgVW(20, 1)) = "" Then
                fgVW(20, 1) = "3"
            End If
            If CStr(fgVW(21, 1)) = "" Then
                fgVW(21, 1) = "10"
            End If
            If CStr(fgVW(22, 1)) = "" Then
                ' Unlike the other defaults, this stores the number 0 rather than a string. CStr
                ' of it still yields "0", so a later empty check treats the cell as filled.
                fgVW(22, 1) = 0
            End If
            If CStr(fgVW(24, 1)) = "" Then
                fgVW(24, 1) = "0"
            End If
            ' Bisheriges Grid komplett laden mit Units und Captions.
            fgVW.LoadGrid(dateiVerwaltung, C1.Win.C1FlexGrid.FileFormatEnum.Binary, C1.Win.C1FlexGrid.FileFlags.AsDisplayed)
            ' StatusTipHints einstellen  Tooltips steuern (Tooltips können hier angepasst werden)
            If CStr(fgVW(12, 1)) = "" Then
                ' Row 12 chooses the tooltip timing. An empty cell or 0 gives a display time of
                ' 32000 ms. A value of 1 gives a shorter 5000 ms with a 50 ms initial delay, and 2
                ' switches tooltips off. Any other value leaves ToolTip1 unchanged.
                Form1.ToolTip1.Active = True ' Aktivieren - y/n  
                Form1.ToolTip1.AutomaticDelay = 0
                Form1.ToolTip1.AutoPopDelay = 32000
                Form1.ToolTip1.InitialDelay = 100
                Form1.ToolTip1.ReshowDelay = 100
            ElseIf fgVW(12, 1) = 0 Then
                Form1.ToolTip1.Active = True ' Aktivieren - y/n  
                Form1.ToolTip1.AutomaticDelay = 0
                Form1.ToolTip1.AutoPopDelay = 32000
                Form1.ToolTip1.InitialDelay = 100
                Form1.ToolTip1.ReshowDelay = 100
            ElseIf fgVW(12, 1) = 1 Then
                Form1.ToolTip1.Active = True ' Aktivieren - y/n  
                Form1.ToolTip1.AutomaticDelay = 0
                Form1.ToolTip1.AutoPopDelay = 5000
                Form1.ToolTip1.InitialDelay = 50
                Form1.ToolTip1.ReshowDelay = 100
            ElseIf fgVW(12, 1) = 2 Then
                Form1.ToolTip1.Active = False ' Aktivieren - y/n  
                Form1.ToolTip1.AutomaticDelay = 0
                Form1.ToolTip1.AutoPopDelay = 0
                Form1.ToolTip1.InitialDelay = 0
                Form1.ToolTip1.ReshowDelay = 0
            End If
            'Hinweis wegen Beachtung von TA und Incl Berechnungsmethode
            Form1.Label8.Text = "Tilgungsverrechnung"
            Form1.Label9.Text = "Zinsverrechnung"
            Form1.Label8.Visible = True
            Form1.Label9.Visible = True
            Form1.Label12.Visible = True
            Form1.Label13.Visible = True
            Form1.Label12.Text = "1. Tilgungsverrechnung"
            Form1.Combo3.Visible = True
            Form1.Combo4.Visible = True
            Form1.Tilgungsdatum.Visible = True
            Form1.Zinsdatum.Visible = True
            Form1.Label14.Visible = True
            Form1.combo5.Visible = True
            ' The full layout, with separate principal and interest controls, is set first as the
            ' baseline. The row-24 branches below then hide or relabel parts of it, and any other
            ' value in row 24 keeps the baseline. Chr(13) starts a new line inside the tooltip
            ' texts.
            Form1.ToolTip1.SetToolTip(Form1.Combo2, "Zeitlicher Abstand zwischen den Kreditratenzahlungen.")
            Form1.ToolTip1.SetToolTip(Form1.Combo3, "Zeitlicher Abstand zwischen den Tilgungsverrechnungsterminen.")
            Form1.ToolTip1.SetToolTip(Form1.Combo4, "Zeitlicher Abstand zwischen den Zinsverrechnungsterminen.")
            Form1.ToolTip1.SetToolTip(Form1.Tilgungsdatum, "Der 1. Termin, an dem die Restschuld um die kumulierten Zahlungen vermindert wird." & Chr(13) & "Tilgungsverrechnung bedeutet:" & Chr(13) & "Die Summe aller Zahlungen seit dem letzten Tilgungstermin vermindert die Restschuld.")
            Form1.ToolTip1.SetToolTip(Form1.Zahlungsdatum, "Der 1. Termin, an dem eine reguläre Ratenzahlung erfolgt:" & Chr(13) & "Bei Annuitätendarlehen: Datum der 1. Annuitätenzahlung." & Chr(13) & "Bei Tilgungskrediten: Datum der 1. Ratenzahlung." & Chr(13) & "Bei Festdarlehen: Datum der 1. Zinszahlung." & Chr(13) & Chr(13) & "Tilgungsaussetzung bei Annuitätendarlehen:" & Chr(13) & "Geben Sie ein Zahlungsdatum ein, daß größer gleich dem 1. Zinsverrechnungsdatum ist." & Chr(13) & "Solange der Zinsverrechnungstermin kleiner als das 1.Zahlungsdatum ist," & Chr(13) & "werden die Zinsen gezahlt (bzw. erhöhen die Restschuld)")
            ' Mode "1" uses one combined schedule. The interest-settlement controls are hidden,
            ' and the principal-settlement label and date are relabelled to cover both interest
            ' and principal.
            If CStr(fgVW(24, 1)) = "1" Then ' Keine Zinsverrechnung
                Form1.Label8.Text = "Verrechnung"
                Form1.Label9.Visible = False
                Form1.Combo4.Visible = False
                Form1.Label12.Text = "1. Verrechnung"
                Form1.Label13.Visible = False
                Form1.Zinsdatum.Visible = False
                Form1.Label14.Visible = False
                Form1.combo5.Visible = False
                Form1.ToolTip1.SetToolTip(Form1.Combo3, "Zeitlicher Abstand zwischen den Zins-/Tilgungsverrechnungsterminen")
                Form1.ToolTip1.SetToolTip(Form1.Tilgungsdatum, "Der 1. Termin, an dem die Restschuld um die Tilgung (=Zahlung ./. Zinsen) vermindert wird.")
                Form1.ToolTip1.SetToolTip(Form1.Zahlungsdatum, "Der 1. Termin, an dem eine reguläre Ratenzahlung erfolgt:" & Chr(13) & "Bei Annuitätendarlehen: Datum der 1. Annuitätenzahlung." & Chr(13) & "Bei Tilgungskrediten: Datum der 1. Ratenzahlung." & Chr(13) & "Bei Festdarlehen: Datum der 1. Zinszahlung." & Chr(13) & Chr(13) & "Tilgungsaussetzung:" & Chr(13) & "Dazu müssen Sie im Menüpunkt Optionen/Einstellungen das Registerblatt ´Rechnen´ wählen" & Chr(13) & "und unter Zins-/Tilgungsverrechnung ´beliebige Kombinationen sind zulässig´ anklicken.")
            ElseIf CStr(fgVW(24, 1)) = "2" Then ' Ratenverrechnung (z.B. Leasing)
                Form1.Label8.Visible = False
                Form1.Label9.Visible = False
                Form1.Combo4.Visible = False
                Form1.Combo3.Visible = False
                Form1.Label12.Visible = False
                Form1.Label13.Visible = False
                Form1.Zinsdatum.Visible = False
                Form1.Tilgungsdatum.Visible = False
                Form1.Label14.Visible = False
                Form1.combo5.Visible = False
                Form1.ToolTip1.SetToolTip(Form1.Combo2, "Zeitlicher Abstand zwischen den Zahlungsterminen" & Chr(13) & "Die Zins-/Tilgungsverrechnungen finden ebenfalls immer an den Zahlungsterminen statt.")
                Form1.ToolTip1.SetToolTip(Form1.Zahlungsdatum, "Der 1. Termin an dem eine Ratenzahlung erfolgt." & Chr(13) & "Die Zins-/Tilgungsverrechnungen finden ebenfalls immer an den Zahlungsterminen statt.")
            ElseIf CStr(fgVW(24, 1)) = "0" Then ' Zins-/Tilgungsverrechnung  
                ' Mode "0" restores the baseline layout. This matters if the controls were changed
                ' earlier, because the baseline lines above only set them again on this same call.
                Form1.Label8.Text = "Tilgungsverrechnung"
                Form1.Label9.Text = "Zinsverrechnung"
                Form1.Label8.Visible = True
                Form1.Label9.Visible = True
                Form1.Label12.Visible = True
                Form1.Label13.Visible = True
                Form1.Label12.Text = "1. Tilgungsverrechnung"
                Form1.Combo3.Visible = True
                Form1.Combo4.Visible = True
                Form1.Tilgungsdatum.Visible = True
                Form1.Zinsdatum.Visible = True
                Form1.Label14.Visible = True
                Form1.combo5.Visible = True
                Form1.ToolTip1.SetToolTip(Form1.Combo2, "Zeitlicher Abstand zwischen den Kreditratenzahlungen")
                Form1.ToolTip1.SetToolTip(Form1.Combo3, "Zeitlicher Abstand zwischen den Tilgungsverrechnungsterminen")
                Form1.ToolTip1.SetToolTip(Form1.Combo4, "Zeitlicher Abstand zwischen den Zinsverrechnungsterminen")
                Form1.ToolTip1.SetToolTip(Form1.Tilgungsdatum, "Der 1. Termin, an dem die Restschuld um die kumulierten Zahlungen vermindert wird." & Chr(13) & "Tilgungsverrechnung bedeutet:" & Chr(13) & "Die Summe aller Zahlungen seit dem letzten Tilgungstermin vermindert die Restschuld.")
                Form1.ToolTip1.SetToolTip(Form1.Zahlungsdatum, "Der 1. Termin, an dem eine reguläre Ratenzahlung erfolgt:" & Chr(13) & "Bei Annuitätendarlehen: Datum der 1. Annuitätenzahlung." & Chr(13) & "Bei Tilgungskrediten: Datum der 1. Ratenzahlung." & Chr(13) & "Bei Festdarlehen: Datum der 1. Zinszahlung." & Chr(13) & Chr(13) & "Tilgungsaussetzung bei Annuitätendarlehen:" & Chr(13) & "Geben Sie ein Zahlungsdatum ein, daß größer gleich dem 1. Zinsverrechnungsdatum ist." & Chr(13) & "Solange der Zinsverrechnungstermin kleiner als das 1.Zahlungsdatum ist," & Chr(13) & "werden die Zinsen gezahlt (bzw. erhöhen die Restschuld)")
            End If
        Catch
            ' On failure, rows 2 to 9 and row 11 are cleared and row 14 is set to "1". Rows 10, 12
            ' and 13 are left untouched, and the label and tooltip changes after the failing line
            ' in the Try block are not carried out.
            fgVW(2, 1) = ""
            fgVW(3, 1) = ""
            fgVW(4, 1) = ""
            fgVW(5, 1) = ""
            fgVW(6, 1) = ""
            fgVW(7, 1) = ""
            fgVW(8, 1) = ""
            fgVW(9, 1) = ""
            fgVW(11, 1) = ""
            fgVW(14, 1) = "1"
        End Try
    End Sub

End Module
