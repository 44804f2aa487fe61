' Prepares the loan calculator's main form when it loads. It makes sure the application data
' folder exists and asks the user to look for an update once a fixed cutoff date has passed. Then
' it configures every input and result grid: named cell styles are registered per grid, hover
' texts explain each input, the summary and yield grids receive their row captions, and column
' widths and number formats are fixed. Setup ends by calling ausblenden, neu and Verwaltungladen
' in that order while the shared flag öffnenstart is True; the flag is cleared only when the whole
' Try block succeeds.
Imports System
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Pdf

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form is first loaded, before it is shown. The folder check, the cutoff
    ''' prompt and the style registrations run outside the Try block below, so an exception in them
    ''' is not caught by this method's handler.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Ensures the folder named by appdatapath exists before anything else runs.
        ' DirectoryInfo.Create also creates any missing parent directories and does nothing if the
        ' directory is already there.
        If IO.File.Exists(appdatapath) = True Then

        Else
            Dim dInfo As IO.DirectoryInfo = New IO.DirectoryInfo(appdatapath)
            dInfo.Create()
        End If

        ' Once the current date is past a fixed cutoff, the program stops its normal start. The
        ' string literal is converted to a Date under the current culture for this comparison.
        ' Answering No ends the process at once. Yes tries to open a web page in the default
        ' browser and then ends. If starting the browser throws, End is skipped, the error is
        ' shown and loading continues.
        If Today > "30.06.2019" Then
            ' reply is not declared in this method, so the answer is stored in state shared
            ' outside it. MsgBoxStyle.YesNo limits the result to Yes or No, so the two branches
            ' below cover every answer.
            reply = MsgBox("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", MsgBoxStyle.YesNo, "Update prüfen ?")
            If reply = MsgBoxResult.No Then
                End
            ElseIf reply = MsgBoxResult.Yes Then
                Try
                    ' Process.Start with a URL hands it to the shell, which opens it in the
                    ' default browser. The End on the next line only runs if this call returned
                    ' without an exception.
                    System.Diagnostics.Process.Start("http://www.verlag.example")
                    End
                Catch ex As Exception
                    ' Shows only the exception text. Execution then falls through to the style
                    ' setup, so the form still loads after a failed browser start.
                    MsgBox("Fehler: " & ex.Message)
                End Try
            End If
        End If

        ' A CellStyle belongs to the Styles collection of the grid it was added to, so each grid
        ' needs its own copies. The names "red" and "white" are repeated across grids so that the
        ' same name can be applied to cells of any of these grids.
        Dim styleredzins As CellStyle
        styleredzins = fgzins.Styles.Add("red")
        styleredzins.BackColor = Color.OrangeRed


        ' Pairs with "red" on fgzins: the two styles differ only in BackColor, OrangeRed versus
        ' White.
        Dim stylewHWzins As CellStyle
        stylewHWzins = fgzins.Styles.Add("white")
        stylewHWzins.BackColor = Color.White

        ' The same red/white pair for fgstilg. The styles registered on fgzins are not visible to
        ' this grid, because each grid keeps its own collection.
        Dim styleredstilg As CellStyle
        styleredstilg = fgstilg.Styles.Add("red")
        styleredstilg.BackColor = Color.OrangeRed

        Dim stylewHWstilg As CellStyle
        stylewHWstilg = fgstilg.Styles.Add("white")
        stylewHWstilg.BackColor = Color.White

        ' fggebühr, fgrate and fgAusz receive the same pair in turn. Any further input grid that
        ' should support these names needs its own two Styles.Add calls.
        Dim styleredgebühr As CellStyle
        styleredgebühr = fggebühr.Styles.Add("red")
        styleredgebühr.BackColor = Color.OrangeRed

        Dim stylewHWgebühr As CellStyle
        stylewHWgebühr = fggebühr.Styles.Add("white")
        stylewHWgebühr.BackColor = Color.White

        Dim styleredrate As CellStyle
        styleredrate = fgrate.Styles.Add("red")
        styleredrate.BackColor = Color.OrangeRed

        Dim stylewHWrate As CellStyle
        stylewHWrate = fgrate.Styles.Add("white")
        stylewHWrate.BackColor = Color.White

        Dim styleredAusz As CellStyle
        styleredAusz = fgAusz.Styles.Add("red")
        styleredAusz.BackColor = Color.OrangeRed

        Dim stylewHWAusz As CellStyle
        stylewHWAusz = fgAusz.Styles.Add("white")
        stylewHWAusz.BackColor = Color.White

        ' fgSteu gets the pair as well, giving six grids with "red" and "white": fgzins, fgstilg,
        ' fggebühr, fgrate, fgAusz and fgSteu.
        Dim styleredSteu As CellStyle
        styleredSteu = fgSteu.Styles.Add("red")
        styleredSteu.BackColor = Color.OrangeRed

        Dim stylewHWSteu As CellStyle
        stylewHWSteu = fgSteu.Styles.Add("white")
        stylewHWSteu.BackColor = Color.White

        ' fgRAP gets no color style here. Its style "Ausrichtung" centers cell text horizontally
        ' and vertically instead.
        Dim styleCellAusrichtung As CellStyle
        styleCellAusrichtung = fgRAP.Styles.Add("Ausrichtung")
        styleCellAusrichtung.TextAlign = TextAlignEnum.CenterCenter

        ' The result grids fgErgebnisKurz, fgSt and fgBarwerttableau use a "yellow"/"white" pair
        ' instead of red, each again registered on its own grid.
        Dim styleyellow As CellStyle
        styleyellow = fgErgebnisKurz.Styles.Add("yellow")
        styleyellow.BackColor = Color.Yellow

        Dim stylewHW As CellStyle
        stylewHW = fgErgebnisKurz.Styles.Add("white")
        stylewHW.BackColor = Color.White

        Dim styleyellowst As CellStyle
        styleyellowst = fgSt.Styles.Add("yellow")
        styleyellowst.BackColor = Color.Yellow

        Dim stylewHWst As CellStyle
        stylewHWst = fgSt.Styles.Add("white")
        stylewHWst.BackColor = Color.White

        Dim styleyellowBarwerttableau As CellStyle
        styleyellowBarwerttableau = fgBarwerttableau.Styles.Add("yellow")
        styleyellowBarwerttableau.BackColor = Color.Yellow

        Dim stylewHWBarwerttableau As CellStyle
        stylewHWBarwerttableau = fgBarwerttableau.Styles.Add("white")
        stylewHWBarwerttableau.BackColor = Color.White

        ' From here on, any exception shows its message and skips all remaining setup, including
        ' neu, Verwaltungladen and the reset of öffnenstart, which then stays True.
        Try

            ' The window caption is fixed text followed by the value of Programmname.
            Me.Text = "Kredite - Vorfälligkeitsentschädigungen und mehr " & Programmname
            ' With KeyPreview on, the form's own key events fire before the focused control
            ' receives the key, which allows form-wide keyboard handling.
            Me.KeyPreview = True
            ' Places the window at the top-left corner of its screen area.
            Me.Location = New Point(0, 0)

            ' HelpProvider uses this namespace as the help target when F1 is pressed over a
            ' control with help enabled. The same value is assigned again after Verwaltungladen,
            ' so it is the one in effect once loading finishes.
            HelpProvider1.HelpNamespace = ("https://datenbank.verlag.example/Dokument/Anzeigen/717728/ ")
            Me.Location = New Point(0, 0)
            öffnenstart = True
            ' ausblenden runs before any grid below is sized, so it sees the designer-time layout.
            ausblenden()

            ' The form itself carries a tooltip with author information. The calls that follow
            ' attach explanations to individual inputs and grids.
            ToolTip1.SetToolTip(Me, "Autor :" & ControlChars.Cr & "Dipl.-Kfm. u. Steuerberater Max Mustermann" & ControlChars.Cr & "www.softwarehaus.example")
            'Schulden
            ToolTip1.SetToolTip(combo1, "Annuitätendarlehen: Rate beinhaltet Zinsen und Tilgung und ist jeweils gleich hoch." & ControlChars.Cr &
                                        "Tilgungskredit : Die Rate ist eine reine Tilgungsrate. Die Zinsen werden gesondert gezahlt bezogen auf die Restschuld." & ControlChars.Cr &
                                        "Festdarlehen: Es werden nur Zinsen gezahlt. Eine Tilgung findet nicht statt.")
            ' Each tooltip text is built by concatenating sentences with ControlChars.Cr between
            ' them. The texts are user help only and are not read back by anything in this method.
            ToolTip1.SetToolTip(Darlehensbetrag, "Anfangskreditschuld" & ControlChars.Cr & "Sofern das Disagio finanziert wird, erhöht sich die Anfangskreditschuld um das Disagio.")
            ToolTip1.SetToolTip(Disagio, "Der prozentuale Anteil vom Kreditbetrag, den die Bank einbehält und nicht auszahlt.")

            ' zins and Tzins describe the base values. Their texts point to separate registers
            ' where dated interest changes and rate changes are entered in the grids configured
            ' below.
            ToolTip1.SetToolTip(zins, "Kreditzins. Im Register 'Zinssätze' können weitere Zinssätze mit Gültigkeitsdatum eingetragen werden.")
            ToolTip1.SetToolTip(Tzins, "Der anfängliche Tilgungszins. Er gibt an, wieviel Prozent des Anfangskreditbetrages jährlich getilgt wird." & ControlChars.Cr &
            "Bei einem Tilgungskredit ist der Tilgungsbetrag konstant. Der Zinsanteil verringert sich." & ControlChars.Cr &
            "Bei einem Annuitätenkredit ist die Zahlungsrate jeweils gleich hoch. Der Tilgungsanteil steigt und der Zinsanteil sinkt.")
            ' Each radio button shares the exact text of the field it selects: RadioButton1 with
            ' Tzins, RadioButton2 with Rate, RadioButton6 with RSchuld. Hovering either control
            ' therefore shows the same help. Changing one text means changing both copies, and
            ' GroupBox3 repeats all three texts once more.
            ToolTip1.SetToolTip(RadioButton1, "Der anfängliche Tilgungszins. Er gibt an, wieviel Prozent des Anfangskreditbetrages jährlich getilgt wird." & ControlChars.Cr &
            "Bei einem Tilgungskredit ist der Tilgungsbetrag konstant. Der Zinsanteil verringert sich." & ControlChars.Cr &
            "Bei einem Annuitätenkredit ist die Zahlungsrate jeweils gleich hoch. Der Tilgungsanteil steigt und der Zinsanteil sinkt.")

            ToolTip1.SetToolTip(Rate, "Der jeweilige Zahlungsbetrag am Zahlungstermin. Im Register 'Ratenänderung' können" & ControlChars.Cr &
                        "weitere Raten mit Gültigkeitsdatum eingetragen werden.")
            ToolTip1.SetToolTip(RadioButton2, "Der jeweilige Zahlungsbetrag am Zahlungstermin. Im Register 'Ratenänderung' können" & ControlChars.Cr &
                        "weitere Raten mit Gültigkeitsdatum eingetragen werden.")

            ToolTip1.SetToolTip(RSchuld, "Die Restschuld, die der Kredit zum Zeitpunkt der Kreditablösung haben soll." & ControlChars.Cr &
                                    "Geben Sie z.B. unter Zinsbindung eine Laufzeit von 120 Monaten ein und unter Restschuld einen Betrag von 20.000 €," & ControlChars.Cr &
                                    "so wird die Rate so berechnet, daß die Restschuld nach 120 Monaten genau 20.000 € beträgt." & ControlChars.Cr &
                                    "Auch 'Zinsänderungen' sowie 'Sondertilgungen' und 'Gebühren' werden dabei berücksichtgt !" & ControlChars.Cr & ControlChars.Cr &
                                    "Sofern gleichzeitig im Register 'Ratenänderungen' Eintragungen vorgenommen wurden, bleiben sie unberücksichtigt.")
            ToolTip1.SetToolTip(RadioButton6, "Die Restschuld, die der Kredit zum Zeitpunkt der Kreditablösung haben soll." & ControlChars.Cr &
                                    "Geben Sie z.B. unter Zinsbindung eine Laufzeit von 120 Monaten ein und unter Restschuld einen Betrag von 20.000 €," & ControlChars.Cr &
                                    "so wird die Rate so berechnet, daß die Restschuld nach 120 Monaten genau 20.000 € beträgt." & ControlChars.Cr &
                                    "Auch 'Zinsänderungen' sowie 'Sondertilgungen' und 'Gebühren' werden dabei berücksichtgt !" & ControlChars.Cr & ControlChars.Cr &
                                    "Sofern gleichzeitig im Register 'Ratenänderungen' Eintragungen vorgenommen wurden, bleiben sie unberücksichtigt.")

            ToolTip1.SetToolTip(Zinsbindungsdatum, "Das Datum, an dem der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückgezahlt wird.")
            ' RadioButton5 and RadioButton4 mirror Zinsbindungsdatum and Zinsbindung in the same
            ' way: the loan is settled either at a date or after a number of months.
            ToolTip1.SetToolTip(RadioButton5, "Das Datum, an dem der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückgezahlt wird.")
            ToolTip1.SetToolTip(Zinsbindung, "Die Anzahl an Monaten nach Kreditaufnahme, nach denen der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückbezahlt wird.")
            ToolTip1.SetToolTip(RadioButton4, "Die Anzahl an Monaten nach Kreditaufnahme, nach denen der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückbezahlt wird.")

            ' RadioButton3 has no input field of its own to share a text with; it stands for full
            ' repayment until the balance is zero.
            ToolTip1.SetToolTip(RadioButton3, "Der Kredit wird vollständig getilgt. Es werden solange Kreditraten bezahlt, bis die Restschuld 0 € beträgt.")
            ' The financed-disagio example in this text follows payout divided by one minus the
            ' disagio rate: 100,000 / 0.9 = 111,111.11, of which 11,111.11 is disagio. In the
            ' unfinanced case, 10% of 100,000 is withheld and 90,000 is paid out.
            ToolTip1.SetToolTip(CheckBox1, "Sofern das Disagio mitfinanziert wird, erhöht sich der Kreditbetrag um das Disagio." & ControlChars.Cr &
                                           "Z.B: Sie haben ein Darlehen über 100.000 € mit 10% Disagio." & ControlChars.Cr & ControlChars.Cr &
                                           "Finanziert: Sie erhalten 100.000 € ausbezahlt. Die Anfangsdarlehensschuld beträgt 111.111,11 €. Das Disagio beträgt 11.111,11 €" & ControlChars.Cr & ControlChars.Cr &
                                           "Nicht finanziert: Sie erhalten 90.000 € ausbezahlt. Das Disagio beträgt 10.000 €")
            ToolTip1.SetToolTip(check1, "Verteilen : Das Disagio wird entsprechend der Höhe des Faktors Auszahlungsbetrag zu Gesamtauszahlungsbetrag verteilt." & ControlChars.Cr &
                                        "Sonst: Das Disagio wird voll dem ersten Auszahlungsbetrag zugerechnet. Das führt zu einer insgesamt höheren Zinsbelastung.")


            ' Combo2, Combo4 and Combo3 set three independent intervals: for payments, for
            ' interest posting and for repayment posting.
            ToolTip1.SetToolTip(Combo2, "Zeitlicher Abstand zwischen den Kreditratenzahlungen.")
            ToolTip1.SetToolTip(Combo4, "Zeitlicher Abstand zwischen den Zinsverrechnungsterminen.")
            ToolTip1.SetToolTip(Combo3, "Zeitlicher Abstand zwischen den Tilgungsverrechnungsterminen.")
            ' combo5's help walks through a start without repayment. The first payment and the
            ' first repayment posting fall a year after the loan date and the first interest
            ' posting falls a month after it. Interest in the meantime is either paid or added to
            ' the balance.
            ToolTip1.SetToolTip(combo5, "Tilgungsaussetzung / Beispiel :" & ControlChars.Cr &
            ControlChars.Cr &
            "Kreditaufnahme am 01.01.2000." & ControlChars.Cr &
            "Die Zinsen sollen monatlich bezahlt werden. Die erste reguläre Rate mit Tilgung erst ab dem 01.01.2001." & ControlChars.Cr &
            "Geben Sie ein:" & ControlChars.Cr &
            "1.Zahlungsrate: 01.01.2001" & ControlChars.Cr &
            "1.Tilgungsverrechnung: 01.01.2001" & ControlChars.Cr &
            "1.Zinsverrechnung: 01.02.2000" & ControlChars.Cr &
            "Zinsen bis Tilgungsbeginn: zahlen" & ControlChars.Cr & ControlChars.Cr &
            "Sofern bis Tilgungsbeginn keine Zahlungen (auch keine Zinsen) erfolgen sollen, geben Sie ein:" & ControlChars.Cr &
            "Datumseingaben wie oben" & ControlChars.Cr &
            "Zinsen bis Tilgungsbeginn: erhöhen Restschuld." & ControlChars.Cr & ControlChars.Cr &
            "Spätere Tilgungsaussetzungen:" & ControlChars.Cr &
            "Gehen Sie ins Register ´Ratenänderungen´.")

            ToolTip1.SetToolTip(Kreditdatum, "Datum, an dem der Kredit vermindert um das Disagio ausbezahlt wird." & ControlChars.Cr &
                "Sofern im Register 'Teilauszahlungen' Eintragungen vorgenommen worden sind, hat die Eintragung an dieser Stelle keine Bedeutung." & ControlChars.Cr &
                "Dann gelten die Zahlungsdaten, die unter 'Teilauszahlungen' eingegeben worden sind.")
            ToolTip1.SetToolTip(Zahlungsdatum, "Der 1. Termin, an dem eine reguläre Ratenzahlung erfolgt:" & ControlChars.Cr &
                                               "Bei Annuitätendarlehen: Datum der 1. Annuitätenzahlung." & ControlChars.Cr &
                                               "Bei Tilgungskrediten: Datum der 1. Ratenzahlung." & ControlChars.Cr &
                                               "Bei Festdarlehen: Datum der 1. Zinszahlung." & ControlChars.Cr & ControlChars.Cr &
                                               "Tilgungsaussetzung bei Annuitätendarlehen:" & ControlChars.Cr &
                                               "Geben Sie ein Zahlungsdatum ein, daß größer gleich dem 1. Zinsverrechnungsdatum ist." & ControlChars.Cr &
                                               "Solange der Zinsverrechnungstermin kleiner als das 1.Zahlungsdatum ist," & ControlChars.Cr &
                                               "werden die Zinsen gezahlt (bzw. erhöhen die Restschuld)")

            ' Tilgungsdatum and Zinsdatum describe the two posting steps: accumulated payments
            ' reduce the balance on repayment dates, and accumulated interest increases it on
            ' interest dates.
            ToolTip1.SetToolTip(Tilgungsdatum, "Der 1. Termin, an dem die Restschuld um die kumulierten Zahlungen vermindert wird." & ControlChars.Cr &
                                                "Tilgungsverrechnung bedeutet:" & ControlChars.Cr &
                                                "Die Summe aller Zahlungen seit dem letzten Tilgungstermin vermindert die Restschuld.")
            ToolTip1.SetToolTip(Zinsdatum, "Der 1. Termin, an dem die Restschuld um die Zinsen seit Kreditauszahlung erhöht wird." & ControlChars.Cr &
                                           "Zinsverrechnung bedeutet:" & ControlChars.Cr &
                                           "Die Summe aller Zinsen seit dem letzten Zinsverrechnungstermin wird der Restschuld hinzugerechnet.")


            ToolTip1.SetToolTip(GroupBox3, "Tilgung:" & ControlChars.Cr &
                "Der anfängliche Tilgungszins. Er gibt an, wieviel Prozent des Anfangskreditbetrages jährlich getilgt wird." & ControlChars.Cr &
                "Bei einem Tilgungskredit ist der Tilgungsbetrag konstant. Der Zinsanteil verringert sich." & ControlChars.Cr &
                "Bei einem Annuitätenkredit ist die Zahlungsrate jeweils gleich hoch. Der Tilgungsanteil steigt und der Zinsanteil sinkt." & ControlChars.Cr & ControlChars.Cr &
                "Rate:" & ControlChars.Cr &
                "Der jeweilige Zahlungsbetrag am Zahlungstermin. Im Register 'Ratenänderung' können" & ControlChars.Cr &
                "weitere Raten mit Gültigkeitsdatum eingetragen werden." & ControlChars.Cr & ControlChars.Cr &
                "Restschuld:" & ControlChars.Cr &
                "Die Restschuld, die der Kredit zum Zeitpunkt der Kreditablösung haben soll." & ControlChars.Cr &
                "Geben Sie z.B. unter Zinsbindung eine Laufzeit von 120 Monaten ein und unter Restschuld einen Betrag von 20.000 €," & ControlChars.Cr &
                "so wird die Rate so berechnet, daß die Restschuld nach 120 Monaten genau 20.000 € beträgt." & ControlChars.Cr &
                "Auch 'Zinsänderungen' sowie 'Sondertilgungen' und 'Gebühren' werden dabei berücksichtgt !" & ControlChars.Cr & ControlChars.Cr &
                "Sofern gleichzeitig im Register 'Ratenänderungen' Eintragungen vorgenommen wurden, bleiben sie unberücksichtigt.")

            ' The grid tooltips document each grid's columns. fgstilg and fggebühr explain that a
            ' blank count means recurring payments until payoff, and that a one-off payment fixes
            ' the count at 1.
            ToolTip1.SetToolTip(fgzins, "Sofern der Zins im Register ´Grunddaten´ nicht über die gesamte Zeit gelten soll, geben Sie hier Zinsänderungen ein.")

            ToolTip1.SetToolTip(fgstilg, "Hier geben Sie Sondertilgungen ein:" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Sondertilgung oder aber wiederkehrende Zahlungen handelt." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Anzahl (Zahlungen):" & ControlChars.Cr &
                "Bei einmaliger Zahlung : Fest vorgegeben = 1" & ControlChars.Cr &
                "keine Eingabe: regelmäßige Zahlungen bis zur Kreditablösung/-Tilgung." & ControlChars.Cr &
                "sonst = begrenzte Anzahl an Sondertilgungen" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Sofortige Tilgungsverrechnung:" & ControlChars.Cr &
                "Die Zahlung mindert zum gleichen Datum die Restschuld - ansonsten erst zum nächsten Tilgungstermin." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Bei Vorfälligkeitsentschädigungen:" & ControlChars.Cr &
                "Tragen Sie ab dem Ablösungsdatum bis zum Ende der Kreditlaufzeit alle" & ControlChars.Cr &
                "gem. Kreditvertrag noch zulässigen Sondertilgungen ein." & ControlChars.Cr &
                "Dabei ist der jeweils frühestmögliche Zahlungstermin zu nehmen." & ControlChars.Cr &
                "z.B. jährliche Sondertilgungen: jeweils 01.01.des Jahres.")

            ToolTip1.SetToolTip(fggebühr, "Hier geben Sie Gebühren ein:" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Gebühr oder aber wiederkehrende Zahlungen handelt." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Anzahl (Zahlungen):" & ControlChars.Cr &
                "Bei einmaliger Zahlung : Fest vorgegeben = 1" & ControlChars.Cr &
                "keine Eingabe: regelmäßige Zahlungen bis zur Kreditablösung/-Tilgung." & ControlChars.Cr &
                "sonst = begrenzte Anzahl an Gebühren" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Separate Zahlung:" & ControlChars.Cr &
                "Die Gebühr erhöht nicht die Restschuld, da sie von einem separaten Konto bezahlt wird.")

            ' fgrate's help defines four cases by amount (zero or positive) and the
            ' repayment-suspension flag. A zero amount without suspension lets the balance grow.
            ToolTip1.SetToolTip(fgrate, "Hier geben Sie Ratenänderungen ein:" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Tilgungsaussetzung (Betrag = 0 ; Tilgungsaussetzung = Ja) :" & ControlChars.Cr &
                "Ab dem Eingabedatum werden zu den unveränderten Zinsverrechnungsterminen nur die Zinsen gezahlt." & ControlChars.Cr &
                "Tilgungsaussetzungen unmittelbar bei Kreditaufnahme steuern Sie bitte im Register 'Grunddaten' :" & ControlChars.Cr &
                "1. Zahlungstermin sowie der Auswahl 'Zinsen bis Tilgungsbeginn' zahlen." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Zahlungsabstand:" & ControlChars.Cr &
                "Der zeitliche Abstand der Kreditraten in Monaten." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Wirkung:" & ControlChars.Cr &
                "Betrag = 0 , Tilgungsaussetzung : Nein : Es wird weder getilgt noch werden Zinsen gezahlt. Die Restschuld erhöht sich." & ControlChars.Cr &
                "Betrag = 0 , Tilgungsaussetzung : Ja   : Es werden nur die Zinsen gezahlt. Die zeitliche Zinsverrechnung findet jeweils statt gemäß den Dateneingaben zur Zinsverrechnung im Register ´Grunddaten´." & ControlChars.Cr &
                "Betrag > 0 , Tilgungsaussetzung : Nein: Es wird jeweils der neue Betrag und der neue zeitliche Zahlungsabstand herangezogen. Das jeweilige Datum der Zins- und Tilgungsverrechnung ändert sich nicht." & ControlChars.Cr &
                "Betrag > 0 , Tilgungsaussetzung : Ja   : Es werden die Beträge jeweils voll als Tilgung bezahlt. Am Zinsverrechnungstermin erfolgt zusätzlich die Zinszahlung.")

            ' fgAusz expects net amounts after disagio. In the example, 100,000 with 10% disagio
            ' split into two halves gives 45,000 per payout.
            ToolTip1.SetToolTip(fgAusz, "Hier geben Sie Teilauszahlungen mit ihren Nettoauszahlungsbeträgen ein - also nach Abzug des jeweils einbehaltenen Disagios." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Beispiel:" & ControlChars.Cr &
                "Kredit: 100.000 €" & ControlChars.Cr &
                "Disagio : 10% (=10.000 €)" & ControlChars.Cr &
                "2 Teilauszahlungen zu je 50% = 45.000 €")

            ' RZins, VerwKost and BebGeb are the risk, administration and processing inputs. The
            ' court figures in their tooltips are reference values in text only, and nothing here
            ' restricts what can be entered.
            ToolTip1.SetToolTip(RZins, "Zins der Bank für die Risikovorsorge. Er kann gem. BGH in einer Spanne zwischen 0,014% und 0,06% liegen.")
            ToolTip1.SetToolTip(VerwKost, "Eingesparte Verwaltungskosten der Bank. Der BGH hält 20,44 € pro Jahr bei vierteljährlicher Verrechnungsweise für angemessen.")
            ToolTip1.SetToolTip(BebGeb, "Für die Durchführung der Berechnung hält das OLG Schleswig 204,52 € für angemessen.")

            ' fgWZins and GroupBox9 share one text, like the radio buttons above. It describes the
            ' yield table that the user fills in.
            ToolTip1.SetToolTip(fgWZins, "Geben Sie hier die Renditen für Hypotheken-Pfandbriefe ein. Es gelten die Konditionen am Ablösedatum." & ControlChars.Cr &
                "Es gelten die Daten der Kapitalmarktstatistik der deutschen Bundesbank." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Den Button mit dem Internet - Link zur Kapitalmarktstatistik der deutschen Bundesbank" & ControlChars.Cr &
                "finden Sie auf der linken Seite." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Weitere Erläuterungen zu den Daten der Bundesbank finden Sie in der" & ControlChars.Cr &
                "Hilfe (F1-Taste) unter Vorfälligkeitsentschädigungen.")

            ToolTip1.SetToolTip(GroupBox9, "Geben Sie hier die Renditen für Hypotheken-Pfandbriefe ein. Es gelten die Konditionen am Ablösedatum." & ControlChars.Cr &
                "Es gelten die Daten der Kapitalmarktstatistik der deutschen Bundesbank." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Den Button mit dem Internet - Link zur Kapitalmarktstatistik der deutschen Bundesbank" & ControlChars.Cr &
                "finden Sie auf der linken Seite." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Weitere Erläuterungen zu den Daten der Bundesbank finden Sie in der" & ControlChars.Cr &
                "Hilfe (F1-Taste) unter Vorfälligkeitsentschädigungen.")
            ToolTip1.SetToolTip(Ablösetermin, "Das Datum, zu dem der Kredit abgelöst werden soll." & ControlChars.Cr &
                "Bei der Berechnung im Falle der Nichtabnahme eines Kredits handelt es sichn um das Kreditauszahlungsdatum.")

            ' combo10 chooses between cash-basis and accrual treatment. Under the accrual option,
            ' disagio is released in proportion to interest expense.
            ToolTip1.SetToolTip(combo10, "Überschuss:" & ControlChars.Cr & "Zinsen, Disagio, Gebühren werden nicht abgegrenzt und im Jahr der Zahlung berücksichtigt." & ControlChars.Cr &
                                        "" & ControlChars.Cr &
                                        "Bestandsvergleich:" & ControlChars.Cr & "Zinsen, Disagio, Gebühren werden jeweils auf den 31.12. genau abgegrenzt." & ControlChars.Cr &
                                          "Das Disagio wird proportional zum Zinsaufwand aufgelöst")

            ' KProz worked example: a house that is 60% let and 40% owner-occupied gives 60 as the
            ' tax-relevant share.
            ToolTip1.SetToolTip(KProz, "Prozentualer Anteil des Darlehensbetrages, der steuerlich zu berücksichtigen ist." & ControlChars.Cr &
                                                 "" & ControlChars.Cr &
                                                 "Beispiel:" & ControlChars.Cr &
                                                 "Ein Haus wurde mit Kredit finanziert, zu 60% vermietet und zu 40% selbst bewohnt." & ControlChars.Cr &
                                                 "Einzugeben ist hier: 60%")

            ToolTip1.SetToolTip(fgSteu, "Geben Sie ein, welche Steuersätze gelten sollen." & ControlChars.Cr &
                                        "Zinsen, Gebühren, Disagio wirken sich in Abhängigkeit von der" & ControlChars.Cr &
                                        "Gewinnermittlungsart und dem steuerlich zu berücksichtigen Kreditanteil einkommensmindernd aus.")
            ToolTip1.SetToolTip(GroupBox11, "Geben Sie ein, welche Steuersätze gelten sollen." & ControlChars.Cr &
                                            "Zinsen, Gebühren, Disagio wirken sich in Abhängigkeit von der" & ControlChars.Cr &
                                            "Gewinnermittlungsart und dem steuerlich zu berücksichtigen Kreditanteil einkommensmindernd aus.")
            ToolTip1.SetToolTip(GroupBox10, "Die Daten werden benötigt, um die jährliche Steuerersparnis und den Barwert der Steuerersparnis zu berechnen.")

            ' fgRAP's help labels its columns A to E. Only A, B, C and E get their own entry, and
            ' D (disagio consumption) appears inside the formula for E.
            ToolTip1.SetToolTip(fgRAP, "A abgegrenzte Zinsen:" & ControlChars.Cr &
                "Zinsen, die erst in der nächsten Periode gezahlt wurden, aber Aufwand der laufenden Periode darstellen." & ControlChars.Cr &
                "" & ControlChars.Cr &
                "B Zinsaufwand:" & ControlChars.Cr &
                "gezahlte Zinsen der Periode + abgegrenzte Zinsen der Periode" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "C Restdisagio:" & ControlChars.Cr &
                "Das ist der Rechnungsabgrenzungsposten = Restdisagio der Vorperiode ./. Verbrauch der laufenden Periode" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "E Zinsen incl. Disagio" & ControlChars.Cr &
                "Zinsaufwand (B) + Verbrauch Disagio (D) = Zinsaufwand incl. Disagio")

            ToolTip1.SetToolTip(fgEfftableau, "Der Effektivzins ist der Zins, der dazu führt," & ControlChars.Cr &
                "daß die abgezinste Zahlungsreihe einen Barwert von 0 € ergibt.")

            ToolTip1.SetToolTip(fgBarwerttableau, "Barwert:" & ControlChars.Cr &
                "" & ControlChars.Cr &
                "Die einzelnen Zahlungen werden mit dem Diskontzins auf das Kreditausgabedatum abgezinst." & ControlChars.Cr &
                "Die Barwerte werden addiert und ergeben den kumulierten Barwert.")
            ' fgV and Combo9 share the explanation of the replacement-investment method: each
            ' missed payment is discounted with zero-bond factors to the payoff date.
            ToolTip1.SetToolTip(fgV, "Die Bank bildet jede ausfallende Zahlung durch eine Anlage in Hypothekenpfandbriefe am Kapitalmarkt nach." & ControlChars.Cr &
                "Die Anlagebeträge werden mit den errechneten Zerobondabzinsungsfaktoren auf das Ablösedatum abdiskontiert." & ControlChars.Cr &
                "Der Barwert entspricht dem benötigten Wiederanlagebetrag = Ablösebetrag." & ControlChars.Cr &
                "Zusätzlich müssen Verwaltungskosten und eine Risikoersparnis berücksichtigt werden.")


            ToolTip1.SetToolTip(Combo9, "Vorzeitige Ablösung/ Nichtabnahme eines Darlehens:" & ControlChars.Cr & ControlChars.Cr & "Die Bank bildet jede ausfallende Zahlung durch eine Anlage in Hypothekenpfandbriefe am Kapitalmarkt nach." & ControlChars.Cr &
                "Die Anlagebeträge werden mit den errechneten Zerobondabzinsungsfaktoren auf das Ablösedatum abdiskontiert." & ControlChars.Cr &
                "Der Barwert entspricht dem benötigten Wiederanlagebetrag = Ablösebetrag." & ControlChars.Cr &
                "Zusätzlich müssen Verwaltungskosten und eine Risikoersparnis berücksichtigt werden.")

            ''''''''''''''''''''''ErgebniskurzEingabe

            fgErgebnisKurz(1, 1) = "Darlehensbetrag"
            ' Captions go into column 1 of fgErgebnisKurz through the grid's (row, column)
            ' indexer. Column 2 is the only other visible column and is right-aligned below. Rows
            ' 1 to 9 form the loan summary.
            fgErgebnisKurz(2, 1) = "Auszahlungsbetrag"


            fgErgebnisKurz(3, 1) = "Zahlungen"
            fgErgebnisKurz(4, 1) = "Zinsen"
            fgErgebnisKurz(5, 1) = "Tilgungen"
            fgErgebnisKurz(6, 1) = "Disagio"
            fgErgebnisKurz(7, 1) = "Gebühren"
            fgErgebnisKurz(8, 1) = "Restschuld"
            fgErgebnisKurz(9, 1) = "Effektivzins "

            ' Rows 10 and 11 stay empty, separating the summary from the payoff block in rows 12
            ' to 17.
            fgErgebnisKurz(12, 1) = "Kreditablösung:"
            fgErgebnisKurz(13, 1) = "Saldo per "

            fgErgebnisKurz(14, 1) = "+ abgezinste Beträge"
            fgErgebnisKurz(15, 1) = "./. Risiko-Ersparnis"
            fgErgebnisKurz(16, 1) = "+ Bearbeitungskosten"

            fgErgebnisKurz(17, 1) = "= Kreditablösungsbetrag"

            ' Only columns 1 and 2 remain visible, because row 0 (the header) and columns 0, 3, 4
            ' and 5 get zero size. The control width 245 is the two 110-pixel columns plus 25
            ' pixels, the same 25-pixel margin used for every grid below.
            With fgErgebnisKurz

                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                fgErgebnisKurz.Rows(0).Height = 0
                fgErgebnisKurz.Cols(0).Width = 0
                fgErgebnisKurz.Cols(1).Width = 110
                fgErgebnisKurz.Cols(2).Width = 110
                fgErgebnisKurz.Cols(3).Width = 0
                fgErgebnisKurz.Cols(4).Width = 0
                fgErgebnisKurz.Cols(5).Width = 0
                .Width = 245
            End With

            ' Setting SelectedIndex raises SelectedIndexChanged, so those handlers run now, with
            ' öffnenstart still True. Each combo needs at least one item; otherwise the assignment
            ' throws and the catch ends setup.
            combo1.SelectedIndex = 0
            Combo6.SelectedIndex = 0

            RadioButton1.Select()
            ' neu runs after both combos have their first entry selected and RadioButton1 is
            ' active. The fg column setup follows it.
            neu()

            ' All columns are first set to 60 pixels, and only then are 0, 7 and 8 hidden;
            ' reversing the order would make 7 and 8 visible again. fg must have at least 20
            ' columns for the format loop below.
            For i = 1 To fg.Cols.Count - 1
                fg.Cols(i).Width = 60
            Next
            fg.Cols(0).Width = 0
            fg.Cols(7).Width = 0
            fg.Cols(8).Width = 0

            ' Columns 5 to 19 show numbers with group separators and two decimals. Under a German
            ' culture, 1234.5 displays as 1.234,50.
            For i = 5 To 19
                fg.Cols(i).Format = "##,##0.00"
            Next

            ' fggebühr: the visible columns are 90+120+90+90+120 = 510, plus the 25-pixel margin
            ' gives 535. Column 3 holds right-aligned amounts, and row 0 captions are centered.
            With fggebühr
                .Cols(3).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter

                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 120
                .Cols(3).Width = 90
                .Cols(4).Width = 90
                .Cols(5).Width = 120
                .Width = 535
            End With

            ' fgstilg: 90+90+120+40+160 = 500, plus 25 gives 525. Here the right-aligned amount
            ' column is column 2.
            With fgstilg
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                fgstilg.Cols(0).Width = 0
                fgstilg.Cols(1).Width = 90
                fgstilg.Cols(2).Width = 90
                fgstilg.Cols(3).Width = 120
                fgstilg.Cols(4).Width = 40
                fgstilg.Cols(5).Width = 160
                .Width = 525

            End With

            ' fgzins, fgWZins and fgSteu share one layout: two 90-pixel columns, so 180 plus 25 =
            ' 205. If a column is added, the control width must be recomputed the same way.
            With fgzins
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                fgzins.Cols(0).Width = 0
                fgzins.Cols(1).Width = 90
                fgzins.Cols(2).Width = 90
                .Width = 205
            End With

            ' fgrate: 90+90+95+210 = 485, plus 25 = 510.
            With fgrate
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                fgrate.Cols(0).Width = 0
                fgrate.Cols(1).Width = 90
                fgrate.Cols(2).Width = 90
                fgrate.Cols(3).Width = 95
                fgrate.Cols(4).Width = 210
                .Width = 510
            End With

            ' fgAusz: 90+120 = 210, plus 25 = 235. Column 2 holds the right-aligned net payout
            ' amount.
            With fgAusz
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 120
                .Width = 235
            End With

            With fgWZins
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Width = 205
            End With

            ' Row captions for the yield grid. Row 1 is labeled Tag (one day), and row n+1 holds
            ' the n-year maturity, so 10 years is row 11 and the last row, 12, is 11 years.
            fgWZins(1, 1) = "Tag"
            fgWZins(2, 1) = "1 Jahre"
            fgWZins(3, 1) = "2 Jahre"
            fgWZins(4, 1) = "3 Jahre"
            fgWZins(5, 1) = "4 Jahre"
            fgWZins(6, 1) = "5 Jahre"
            fgWZins(7, 1) = "6 Jahre"
            fgWZins(8, 1) = "7 Jahre"
            fgWZins(9, 1) = "8 Jahre"
            fgWZins(10, 1) = "9 Jahre"
            fgWZins(11, 1) = "10 Jahre"
            fgWZins(12, 1) = "11 Jahre"


            With fgSteu
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                fgSteu.Cols(0).Width = 0
                fgSteu.Cols(1).Width = 90
                fgSteu.Cols(2).Width = 90
                .Width = 205
            End With

            ' Verwaltungladen runs last, after every grid is laid out and while öffnenstart is
            ' still True.
            Verwaltungladen()
            HelpProvider1.HelpNamespace = ("https://datenbank.verlag.example/Dokument/Anzeigen/717728/ ")
            öffnenstart = False

        Catch ex As Exception

            ' Shows any setup error after the prefix "Fehler: ". The form stays open with whatever
            ' configuration was completed before the failure.
            MsgBox("Fehler: " & ex.Message)
        End Try

    End Sub

End Class
