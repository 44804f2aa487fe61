' Prepares the loan calculator form when it loads. First, a fixed cut-off date is checked: if it
' has passed, the user either quits or has an update page opened and then quits. The handler then
' makes sure the application data folder exists and gives each input grid two named background
' styles, "red" and "white". Inside one Try block it sets the window title, help source, tooltips,
' the labels of the short result grid, default selections and grid column layouts, and finally
' calls Verwaltungladen. The flag öffnenstart is True from the start of that block and is reset to
' False only if every step succeeds.
Imports System.IO
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once when the form loads. The validity check comes first so that an ended program stops
    ''' before any grid or control is set up. Every later step depends on the designer having
    ''' already created the grids, combos and tooltips this method touches.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ''####################################################################################
        ''Gültigkeit des Programms - 30.06.2019
        If Today > New Date(2019, 6, 30) Then
            ' Beenden
            reply = MsgBox("Die Programmversion ist ungültig. Prüfen Sie, ob ein Update existiert", MsgBoxStyle.YesNo, "Update prüfen ?")
            ' The YesNo dialog offers only Yes or No. End stops the whole process at once, so
            ' nothing below runs and no normal form-closing sequence takes place.
            If reply = vbNo Then
                'Beenden
                End
            ElseIf reply = vbYes Then
                ' Process.Start with a web address opens it through the shell's default handler.
                ' End is reached only if Start returns without throwing.
                Try
                    System.Diagnostics.Process.Start("http://www.softwareverlag.example")
                    End  'Beenden
                Catch exp As Exception
                    ' When opening the page fails, only the error text is shown. End is skipped in
                    ' that case, so loading carries on with the folder check and UI setup below.
                    MsgBox("Fehler: " & exp.Message)
                End Try
            End If
        End If

        ''####################################################################################
        If File.Exists(appdatapath) Then
        Else
            ' File.Exists is False for a path that names a folder, so this branch also runs when
            ' the folder already exists. DirectoryInfo.Create does nothing for an existing
            ' directory and creates any missing parent directories.
            Dim DInfo As New DirectoryInfo(appdatapath)
            DInfo.Create()
        End If


        ' Each grid gets its own pair of named styles, because a C1FlexGrid style lives in that
        ' grid's Styles collection. Other code can then colour a cell by looking up "red" or
        ' "white" on the same grid. The local variables are only used to set the colour once.
        Dim st As C1.Win.C1FlexGrid.CellStyle

        st = fgzins.Styles.Add("red")
        st.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu As C1.Win.C1FlexGrid.CellStyle

        ' "white" holds a plain white background. It is registered next to "red" on every grid so
        ' that a highlighted cell can be set back to normal by style name.
        st_neu = fgzins.Styles.Add("white")
        st_neu.BackColor = System.Drawing.Color.White

        Dim st_stilg As C1.Win.C1FlexGrid.CellStyle

        ' Same red/white pair as on fgzins, here on the special repayment grid. The names must
        ' match exactly on each grid if shared code looks styles up by name.
        st_stilg = fgstilg.Styles.Add("red")
        st_stilg.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_stilg As C1.Win.C1FlexGrid.CellStyle

        st_neu_stilg = fgstilg.Styles.Add("white")
        st_neu_stilg.BackColor = System.Drawing.Color.White

        Dim st_gebühr As C1.Win.C1FlexGrid.CellStyle

        st_gebühr = fggebühr.Styles.Add("red")
        st_gebühr.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_gebühr As C1.Win.C1FlexGrid.CellStyle

        st_neu_gebühr = fggebühr.Styles.Add("white")
        st_neu_gebühr.BackColor = System.Drawing.Color.White

        Dim stra As C1.Win.C1FlexGrid.CellStyle

        ' fgrate, fgAusz, fgRKredit, fgLVSz, fgInvZ and fgInvE each repeat the same two style
        ' registrations. Nine grids in total end up with an identical "red"/"white" pair.
        stra = fgrate.Styles.Add("red")
        stra.BackColor = System.Drawing.Color.OrangeRed

        Dim st_neura As C1.Win.C1FlexGrid.CellStyle

        st_neura = fgrate.Styles.Add("white")
        st_neura.BackColor = System.Drawing.Color.White

        Dim stau As C1.Win.C1FlexGrid.CellStyle

        stau = fgAusz.Styles.Add("red")
        stau.BackColor = System.Drawing.Color.OrangeRed

        Dim st_neuau As C1.Win.C1FlexGrid.CellStyle

        st_neuau = fgAusz.Styles.Add("white")
        st_neuau.BackColor = System.Drawing.Color.White

        Dim st_rkred As C1.Win.C1FlexGrid.CellStyle

        st_rkred = fgRKredit.Styles.Add("red")
        st_rkred.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_rkred As C1.Win.C1FlexGrid.CellStyle

        st_neu_rkred = fgRKredit.Styles.Add("white")
        st_neu_rkred.BackColor = System.Drawing.Color.White

        Dim st_lv As C1.Win.C1FlexGrid.CellStyle

        st_lv = fgLVSz.Styles.Add("red")
        st_lv.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_lv As C1.Win.C1FlexGrid.CellStyle

        st_neu_lv = fgLVSz.Styles.Add("white")
        st_neu_lv.BackColor = System.Drawing.Color.White

        Dim st_invz As C1.Win.C1FlexGrid.CellStyle

        st_invz = fgInvZ.Styles.Add("red")
        st_invz.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_invz As C1.Win.C1FlexGrid.CellStyle

        st_neu_invz = fgInvZ.Styles.Add("white")
        st_neu_invz.BackColor = System.Drawing.Color.White

        Dim st_inve As C1.Win.C1FlexGrid.CellStyle

        st_inve = fgInvE.Styles.Add("red")
        st_inve.BackColor = System.Drawing.Color.OrangeRed
        Dim st_neu_inve As C1.Win.C1FlexGrid.CellStyle

        st_neu_inve = fgInvE.Styles.Add("white")
        st_neu_inve.BackColor = System.Drawing.Color.White

        ' Every UI step from here to Verwaltungladen shares one handler. If any line throws, the
        ' rest is skipped, including later layouts, Verwaltungladen and the reset of öffnenstart.
        Try
            ' Programmname is appended directly, with no separator inserted here. Any spacing
            ' therefore has to come from the value of Programmname itself.
            Me.Text = "Allround - Kreditrechner" & Programmname
            ' With KeyPreview on, the form's key events fire before those of the focused control.
            ' This lets form-level key handling see every keystroke.
            Me.KeyPreview = True
            '#####################################################################################
            '###########################      Programm-Startoberfläche    ########################

            Me.Location = New Point(0, 0)
            ' The help source is assigned here and again after Verwaltungladen with the same text.
            ' Both assignments need to be changed together.
            HelpProvider1.HelpNamespace = "https://datenbank.softwareverlag.example/Dokument/Anzeigen/717728/ "

            Me.Location = New Point(0, 0)
            öffnenstart = True

            ' ausblenden runs while öffnenstart is True, after the window is positioned and before
            ' any tooltip or grid layout is set.
            ausblenden()

            ' SetToolTip replaces any earlier tip for the same control. Line breaks inside the
            ' tips use vbCr. The tip on combo1 contrasts an annuity rate, which is constant and
            ' mixes interest and repayment, with an instalment rate that repays principal only.
            ToolTip1.SetToolTip(combo1, "Annuitätendarlehen: Rate beinhaltet Zinsen und Tilgung und ist jeweils gleich hoch." & vbCr &
"Ratenkredit : Die Rate ist eine reine Tilgungsrate. Die Zinsen werden gesondert gezahlt bezogen auf die Restschuld.")
            ToolTip1.SetToolTip(Darlehensbetrag, "Anfangskreditschuld" & vbCr &
"Sofern das Disagio finanziert wird, erhöht sich die Anfangskreditschuld um das Disagio.")
            ToolTip1.SetToolTip(Disagio, "Der prozentuale Anteil vom Kreditbetrag, den die Bank einbehält und nicht auszahlt.")
            ToolTip1.SetToolTip(zins, "Kreditzins. Im Register 'Zinssätze' können weitere Zinssätze mit Gültigkeitsdatum eingetragen werden.")
            ' Tzins and RadioButton1 get the same text, as do Rate/RadioButton2,
            ' RSchuld/RadioButton6, Zinsbindungsdatum/RadioButton5 and Zinsbindung/RadioButton4.
            ' Each input shares its text with the radio button that selects it. Editing one tip
            ' means editing its twin as well.
            ToolTip1.SetToolTip(Tzins, "Der anfängliche Tilgungszins. Er gibt an, wieviel Prozent des Anfangskreditbetrages jährlich getilgt wird." & vbCr &
"Bei einem Tilgungskredit ist der Tilgungsbetrag konstant. Der Zinsanteil verringert sich." & vbCr &
"Bei einem Annuitätenkredit ist die Zahlungsrate jeweils gleich hoch. Der Tilgungsanteil steigt und der Zinsanteil sinkt.")
            ToolTip1.SetToolTip(RadioButton1, "Der anfängliche Tilgungszins. Er gibt an, wieviel Prozent des Anfangskreditbetrages jährlich getilgt wird." & vbCr &
"Bei einem Tilgungskredit ist der Tilgungsbetrag konstant. Der Zinsanteil verringert sich." & vbCr &
"Bei einem Annuitätenkredit ist die Zahlungsrate jeweils gleich hoch. Der Tilgungsanteil steigt und der Zinsanteil sinkt.")
            ToolTip1.SetToolTip(Rate, "Der jeweilige Zahlungsbetrag am Zahlungstermin. Im Register 'Ratenänderung' können" & vbCr &
"weitere Raten mit Gültigkeitsdatum eingetragen werden.")
            ToolTip1.SetToolTip(RadioButton2, "Der jeweilige Zahlungsbetrag am Zahlungstermin. Im Register 'Ratenänderung' können" & vbCr &
"weitere Raten mit Gültigkeitsdatum eingetragen werden.")
            ' The residual-debt tip works through an example: with 120 months until payoff and a
            ' target of 20,000 €, the rate is set so the balance is exactly 20,000 € after month
            ' 120. The tip also says entries under 'Ratenänderungen' are ignored in that mode.
            ToolTip1.SetToolTip(RSchuld, "Die Restschuld, die der Kredit zum Zeitpunkt der Kreditablösung haben soll." & vbCr &
"Geben Sie z.B. unter Kreditablösung eine Laufzeit von 120 Monaten ein und unter Restschuld einen Betrag von 20.000 €," & vbCr &
"so wird die Rate so berechnet, daß die Restschuld nach 120 Monaten genau 20.000 € beträgt." & vbCr &
"Auch 'Zinsänderungen' sowie 'Sondertilgungen' und 'Gebühren' werden dabei berücksichtgt !" & vbCr & vbCr &
"Sofern gleichzeitig im Register 'Ratenänderungen' Eintragungen vorgenommen wurden, bleiben sie unberücksichtigt.")
            ToolTip1.SetToolTip(RadioButton6, "Die Restschuld, die der Kredit zum Zeitpunkt der Kreditablösung haben soll." & vbCr &
"Geben Sie z.B. unter Kreditablösung eine Laufzeit von 120 Monaten ein und unter Restschuld einen Betrag von 20.000 €," & vbCr &
"so wird die Rate so berechnet, daß die Restschuld nach 120 Monaten genau 20.000 € beträgt." & vbCr &
"Auch 'Zinsänderungen' sowie 'Sondertilgungen' und 'Gebühren' werden dabei berücksichtgt !" & vbCr & vbCr &
"Sofern gleichzeitig im Register 'Ratenänderungen' Eintragungen vorgenommen wurden, bleiben sie unberücksichtigt.")
            ToolTip1.SetToolTip(Zinsbindungsdatum, "Das Datum, an dem der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückgezahlt wird.")
            ToolTip1.SetToolTip(RadioButton5, "Das Datum, an dem der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückgezahlt wird.")
            ToolTip1.SetToolTip(Zinsbindung, "Die Anzahl an Monaten nach Kreditaufnahme, nach denen der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückbezahlt wird.")
            ToolTip1.SetToolTip(RadioButton4, "Die Anzahl an Monaten nach Kreditaufnahme, nach denen der Kredit abgelöst wird - also die Restschuld des Darlehens an die Bank zurückbezahlt wird.")
            ToolTip1.SetToolTip(RadioButton3, "Der Kredit wird vollständig getilgt. Es werden solange Kreditraten bezahlt, bis die Restschuld 0 € beträgt.")
            ' Financed example: 100,000 € paid out at 10 % discount gives 100,000 / (1 − 0.10) =
            ' 111,111.11 € starting debt and 11,111.11 € discount. Not financed: 100,000 × 0.90 =
            ' 90,000 € paid out and 10,000 € discount.
            ToolTip1.SetToolTip(CheckBox1, "Sofern das Disagio mitfinanziert wird, erhöht sich der Kreditbetrag um das Disagio." & vbCr &
"Z.B: Sie haben ein Darlehen über 100.000 € mit 10% Disagio." & vbCr & vbCr &
"Finanziert: Sie erhalten 100.000 € ausbezahlt. Die Anfangsdarlehensschuld beträgt 111.111,11 €. Das Disagio beträgt 11.111,11 €" & vbCr & vbCr &
"Nicht finanziert: Sie erhalten 90.000 € ausbezahlt. Das Disagio beträgt 10.000 €")
            ' check1 chooses how the discount is spread over partial payouts. It is split by each
            ' payout's share of the total, or charged entirely to the first payout.
            ToolTip1.SetToolTip(check1, "Verteilen : Das Disagio wird entsprechend der Höhe des Faktors Auszahlungsbetrag zu Gesamtauszahlungsbetrag verteilt." & vbCr &
"Sonst: Das Disagio wird voll dem ersten Auszahlungsbetrag zugerechnet. Das führt zu einer insgesamt höheren Zinsbelastung.")
            ToolTip1.SetToolTip(Combo2, "Zeitlicher Abstand zwischen den Kreditratenzahlungen.")
            ToolTip1.SetToolTip(Combo4, "Zeitlicher Abstand zwischen den Zinsverrechnungsterminen.")
            ToolTip1.SetToolTip(Combo3, "Zeitlicher Abstand zwischen den Tilgungsverrechnungsterminen.")
            ' combo5 matters only when the first repayment date falls after the first interest
            ' settlement date. Interest until then is either paid or added to the debt.
            ToolTip1.SetToolTip(combo5, "Tilgungsaussetzung:" & vbCr &
"Nur sofern der 1.Tilgunstermin nach dem 1. Zinsverrechnungstermin liegt, hat die Auswahl Bedeutung:" & vbCr &
"zahlen: Zum Zinstermin werden die jeweiligen Zinsen gezahlt." & vbCr &
"erhöhen Restschuld: Erst ab Tilgungsbeginn werden Zinsen gezahlt. Bis dahin erhöhen sie die Restschuld." & vbCr & vbCr &
"Sofern nur Zinsen bis zum 1. Tilgungstermin gezahlt werden sollen, geben Sie als 1. Zahlungstermin ein Datum ein, daß nach dem 1. Tilgungstermin liegt." & vbCr &
"Weitere Tilgungsaussetzungstermine können im Register 'Ratenänderungen' eingegeben werden.")
            ToolTip1.SetToolTip(Kreditdatum, "Datum, an dem der Kredit vermindert um das Disagio ausbezahlt wird." & vbCr &
"Sofern im Register 'Teilauszahlungen' Eintragungen vorgenommen worden sind, hat die Eintragung an dieser Stelle keine Bedeutung." & vbCr &
"Dann gelten die Zahlungsdaten, die unter 'Teilauszahlungen' eingegeben worden sind.")
            ' The first regular payment date means the first annuity payment, the first rate, or
            ' the first interest payment, depending on loan type. A date at or after the first
            ' interest date models a repayment-free start.
            ToolTip1.SetToolTip(Zahlungsdatum, "Der 1. Termin, an dem eine reguläre Ratenzahlung erfolgt:" & vbCr &
"Bei Annuitätendarlehen: Datum der 1. Annuitätenzahlung." & vbCr &
"Bei Tilgungskrediten: Datum der 1. Ratenzahlung." & vbCr &
"Bei Festdarlehen: Datum der 1. Zinszahlung." & vbCr & vbCr &
"Tilgungsaussetzung bei Annuitätendarlehen:" & vbCr &
"Geben Sie ein Zahlungsdatum ein, daß größer gleich dem 1. Zinsverrechnungsdatum ist." & vbCr &
"Solange der Zinsverrechnungstermin kleiner als das 1.Zahlungsdatum ist," & vbCr &
"werden die Zinsen jeweils am Zinsverrechnungstermin (!) gezahlt (bzw. erhöhen die Restschuld)")
            ToolTip1.SetToolTip(Tilgungsdatum, "Der 1. Termin, an dem Restschuld um die kumulierten Zahlungen vermindert wird." & vbCr &
"Tilgungsverrechnung bedeutet:" & vbCr &
"Die Summe aller Zahlungen seit dem letzten Tilgungstermin vermindert die Restschuld.")
            ToolTip1.SetToolTip(Zinsdatum, "Der 1. Termin, an dem die Restschuld um die Zinsen seit Kreditauszahlung erhöht wird." & vbCr &
"Zinsverrechnung bedeutet:" & vbCr &
"Die Summe aller Zinsen seit dem letzten Zinsverrechnungstermin wird der Restschuld hinzugerechnet.")
            ' The Tree tip describes two separate roles: the highlighted node is the component to
            ' calculate, and the checked nodes are included in the combined project plan.
            ToolTip1.SetToolTip(Tree, "Aktive Komponente (Kredit, LV, Investment): Wird durch anklicken blau unterlegt." & vbCr &
"Wenn Sie auf Berechnen klicken, wird die aktive Komponente berechnet." & vbCr & vbCr &
"Checkboxen:" & vbCr &
"Die angekreuzten Komponenten werden in das Gesamtprojekt einbezogen." & vbCr &
"Wenn Sie unter Berechnen auf 'Gesamtprojekt' klicken, wird ein Gesamttilgungsplan für alle angekreutzen Komponenten berechnet.")
            ' The tip for each input grid describes its columns. Zahlungsabstand sets one-off or
            ' recurring payments, and Anzahl is fixed at 1 for one-off, blank for "until payoff",
            ' or otherwise a limit.
            ToolTip1.SetToolTip(fgstilg, "Hier geben Sie Sondertilgungen ein:" & vbCr & vbCr &
"Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Sondertilgung oder aber wiederkehrende Zahlungen handelt." & vbCr & vbCr &
"Anzahl (Zahlungen):" & vbCr &
"Bei einmaliger Zahlung : Fest vorgegeben = 1" & vbCr &
"keine Eingabe: regelmäßige Zahlungen bis zur Kreditablösung/-Tilgung." & vbCr &
"sonst = begrenzte Anzahl an Sondertilgungen" & vbCr & vbCr &
"Sofortige Tilgungsverrechnung:" & vbCr &
"Die Zahlung mindert zum gleichen Datum die Restschuld - ansonsten erst zum nächsten Tilgungstermin.")
            ToolTip1.SetToolTip(fggebühr, "Hier geben Sie Gebühren ein:" & vbCr & vbCr &
"Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Gebühr oder aber wiederkehrende Zahlungen handelt." & vbCr & vbCr &
"Anzahl (Zahlungen):" & vbCr &
"Bei einmaliger Zahlung : Fest vorgegeben = 1" & vbCr &
"keine Eingabe: regelmäßige Zahlungen bis zur Kreditablösung/-Tilgung." & vbCr &
"sonst = begrenzte Anzahl an Gebühren")
            ' The rate-change tip lists four combinations of amount and repayment suspension. With
            ' amount 0 and suspension off, neither interest nor repayment is paid and the debt
            ' grows. With amount 0 and suspension on, only interest is paid.
            ToolTip1.SetToolTip(fgrate, "Hier geben Sie Ratenänderungen ein:" & vbCr & vbCr &
"Tilgungsaussetzung (Betrag = 0 ; Tilgungsaussetzung = Ja) :" & vbCr &
"Ab dem Eingabedatum werden zu den unveränderten Zinsverrechnungsterminen nur die Zinsen gezahlt." & vbCr &
"Tilgungsaussetzungen unmittelbar bei Kreditaufnahme steuern Sie bitte im Register 'Grunddaten' :" & vbCr &
"1. Zahlungstermin sowie der Auswahl 'Zinsen bis Tilgungsbeginn' zahlen." & vbCr & vbCr &
"Zahlungsabstand:" & vbCr &
"Der zeitliche Abstand der Kreditraten in Monaten." & vbCr & vbCr &
"Wirkung:" & vbCr &
"Betrag = 0 , Tilgungsaussetzung : Nein : Es wird weder getilgt noch werden Zinsen gezahlt. Die Restschuld erhöht sich." & vbCr &
"Betrag = 0 , Tilgungsaussetzung : Ja   : Es werden nur die Zinsen gezahlt. Die zeitliche Zinsverrechnung findet jeweils statt gemäß den Dateneingaben zur Zinsverrechnung im Register ´Grunddaten´." & vbCr &
"Betrag > 0 , Tilgungsaussetzung : Nein: Es wird jeweils der neue Betrag und der neue zeitliche Zahlungsabstand herangezogen. Das jeweilige Datum der Zins- und Tilgungsverrechnung ändert sich nicht." & vbCr &
"Betrag > 0 , Tilgungsaussetzung : Ja   : Es werden die Beträge jeweils voll als Tilgung bezahlt. Am Zinsverrechnungstermin erfolgt zusätzlich die Zinszahlung.")
            ' Partial payouts are entered net of discount. For a 100,000 € loan with 10 % discount
            ' (10,000 €), two 50 % payouts are each 50,000 × 0.90 = 45,000 €.
            ToolTip1.SetToolTip(fgAusz, "Hier geben Sie Teilauszahlungen mit ihren Nettoauszahlungsbeträgen ein - also nach Abzug des jeweils einbehaltenen Disagios." & vbCr & vbCr &
"Beispiel:" & vbCr &
"Kredit: 100.000 €" & vbCr &
"Disagio : 10% (=10.000 €)" & vbCr &
"2 Teilauszahlungen zu je 50% = 45.000 €.")
            ' The tips from here to fgLVSz cover the insurance contribution inputs: constant
            ' contribution, yearly growth in euros or percent, an optional cap on the number of
            ' increases, and the end given in months or as a date.
            ToolTip1.SetToolTip(RadioButton7, "Der Beitrag bleibt über die gesamte Zahlungsdauer konstant.")
            ToolTip1.SetToolTip(RadioButton8, "Der fixe Betrag in Euro, um den der Beitrag nach jeweils einem Jahr steigt.")
            ToolTip1.SetToolTip(RadioButton9, "Der prozentuale Betrag, um den der Beitrag nach jeweils einem Jahr steigt.")
            ToolTip1.SetToolTip(DynEuro, "Der fixe Betrag in Euro, um den der Beitrag nach jeweils einem Jahr steigt.")
            ToolTip1.SetToolTip(Dynproz, "Der prozentuale Betrag, um den der Beitrag nach jeweils einem Jahr steigt.")
            ToolTip1.SetToolTip(check2, "Begrenzung der Dynamisierung: Nach Anzahl der vorgegebenen Anpassungen bleibt der jeweilige Beitrag konstant.")
            ToolTip1.SetToolTip(DynAnzahl, "Begrenzung der Dynamisierung: Nach Anzahl der vorgegebenen Anpassungen bleibt der jeweilige Beitrag konstant.")
            ToolTip1.SetToolTip(AnzMon, "Datum der letzten Beitragszahlung in Monaten nach der 1. Beitragszahlung.")
            ToolTip1.SetToolTip(Ratenddatum, "Datum der letzten Beitragszahlung. Sofern das Datum nicht dem Zahlungsrythmus entspricht," & vbCr &
"liegt die letzte Zahlung vor diesem Datum.")
            ToolTip1.SetToolTip(RadioButton10, "Datum der letzten Beitragszahlung in Monaten nach der 1. Beitragszahlung.")
            ToolTip1.SetToolTip(RadioButton11, "Datum der letzten Beitragszahlung. Sofern das Datum nicht dem Zahlungsrythmus entspricht," & vbCr &
"liegt die letzte Zahlung vor diesem Datum.")
            ToolTip1.SetToolTip(Ablaufleistung, "Der erwartete Auszahlungsbetrag am Auszahlungsdatum")
            ToolTip1.SetToolTip(LVRendite, "Der Auszahlungsbetrag wird aufgrund der Rendite berechnet.")
            ToolTip1.SetToolTip(RadioButton12, "Der erwartete Auszahlungsbetrag am Auszahlungsdatum")
            ToolTip1.SetToolTip(RadioButton13, "Der Auszahlungsbetrag wird aufgrund der Rendite berechnet.")
            ToolTip1.SetToolTip(fgLVSz, "Hier geben Sie Sonderzahlungen ein:" & vbCr & vbCr &
"Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Zahlung oder aber wiederkehrende Zahlungen handelt." & vbCr & vbCr &
"Anzahl (Zahlungen):" & vbCr &
"Bei einmaliger Zahlung : Fest vorgegeben = 1" & vbCr &
"keine Eingabe: regelmäßige Zahlungen bis zum Beitragsende." & vbCr &
"sonst = begrenzte Anzahl an Sonderzahlungen: ")
            ' The investment inputs: the front-end load is taken off each rate before it is
            ' invested, yearly growth is credited at year end, and fgInvE holds early withdrawals.
            ToolTip1.SetToolTip(Ausgabeaufschlag, "Prozentualer Anteil der Investment-Rate, der als Gebühr abgezogen wird. Der verbleibende Betrag wird angelegt.")
            ToolTip1.SetToolTip(Kursgewinn, "Der durchschnittliche jährliche Wertzuwachs der Anlagebeträge. Er wird dem Depot jeweils am Jahresende gutgeschrieben")
            ToolTip1.SetToolTip(InvAuszDatum, "Das Datum, an dem der Wert des Depots zurückgezahlt wird.")
            ToolTip1.SetToolTip(fgInvZ, "Hier geben Sie die Investmentzahlungsraten vor Abzug des Ausgabeaufschlags ein." & vbCr & vbCr &
"Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Zahlung oder aber wiederkehrende Zahlungen handelt." & vbCr & vbCr &
"Anzahl (Zahlungen):" & vbCr &
"Bei einmaliger Zahlung : Fest vorgegeben = 1" & vbCr &
"keine Eingabe: regelmäßige Zahlungen bis zum Beitragsende." & vbCr &
"sonst = begrenzte Anzahl an Zahlungen.")
            ToolTip1.SetToolTip(fgInvE, "Hier geben Sie 'vorzeitige' Entnahmen/Teilverkäufe aus dem Fonds ein.")
            ' RDarlehensbetrag and DBetrag share the same text: the amount paid out, excluding
            ' fees and interest.
            ToolTip1.SetToolTip(RDarlehensbetrag, "Es handelt sich um den Auszahlungsbetrag (ohne Gebühren und Zinskosten).")
            ' The p.a. option is defined as 12 × the monthly rate, so 0.5 % p.m. corresponds to 6
            ' % p.a.
            ToolTip1.SetToolTip(Combo9, "p.m. : Zinssatz pro Monat = Standard bei Ratenkrediten!" & vbCr &
"p.a. : Zinssatz pro Jahr = 12 x Monatszins")
            ToolTip1.SetToolTip(RZins, "Zinssatz in %")
            ToolTip1.SetToolTip(RAnzahl, "Anzahl der Zahlungsraten. Die Raten enthalten Zinsen und Tilgung. Mit Zahlung der letzten Rate ist der Kredit getilgt.")
            ' Handling fees are based on loan amount plus brokerage fee. Brokerage is based on the
            ' loan amount alone. Both are added to the starting debt and repaid through the rates.
            ToolTip1.SetToolTip(RBebkost, "Die Bearbeitungskosten in % werden berechnet auf Basis von Darlehensbetrag + Courtage." & vbCr &
"Sie werden der Anfangsschuld hinzugerechnet und über die monatlichen Ratenzahlungen mit getilgt.")
            ToolTip1.SetToolTip(RCourtage, "Die Courtage in % wird berechnet auf Basis des Darlehensbetrages" & vbCr &
"Sie wird der Anfangsschuld hinzugerechnet und über die monatlichen Ratenzahlungen mit getilgt.")
            ' Combo11, Combo14, Combo15, Combo17, combo18 and combo19 all receive this same text.
            ' It explains that the choice changes only the timing of costs, not their amount.
            ToolTip1.SetToolTip(Combo11, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ToolTip1.SetToolTip(Combo14, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ToolTip1.SetToolTip(Combo15, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ToolTip1.SetToolTip(Combo17, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ToolTip1.SetToolTip(combo18, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ToolTip1.SetToolTip(combo19, "Die Auswahl steuert allein, wie die Kosten und Zinsen zeitlich verteilt werden." & vbCr &
"Die Auswahl beeinflußt nicht die Höhe der Raten oder Kosten" & vbCr & vbCr &
"Zinsverteilung:" & vbCr &
"Die Gebühren/Kosten werden als Zinsaufwand behandelt. Sie werden gem. Zinstaffelmethode über die Kreditlaufzeit verteilt." & vbCr &
"Es handelt sich um laufzeitabhängige Kosten." & vbCr & vbCr &
"sofortiger Aufwand:" & vbCr &
"Die Gebühren/Kosten werden der Darlehensschuld bei Auszahlung zugeschlagen. Es handelt sich um sofort abzugsfähigen Aufwand, der nicht laufzeitabhängig ist." & vbCr & vbCr &
"Verteilung:" & vbCr &
"Die Gebühren-Raten werden gesondert vom Zinsaufwand in gleichen Raten auf die Kreditlaufzeit verteilt." & vbCr &
"z.B. monatliche Kontoführungsgebühren, die in den Kreditkosten enthalten sind.")
            ' GroupBox20, BKosten and SOkosten share one text. RVersicherung uses the same text
            ' with insurance costs named instead.
            ToolTip1.SetToolTip(GroupBox20, "Optional / sofern bekannt:" & vbCr & vbCr &
"Die Raten stehen fest. Die Kosten sind in den Raten enthalten." & vbCr &
"Das Programm prüft, wie die Kosten zeitlich zu verteilen sind.")
            ToolTip1.SetToolTip(DBetrag, "Es handelt sich um den Auszahlungsbetrag (ohne Gebühren und Zinskosten).")
            ToolTip1.SetToolTip(BKosten, "Optional / sofern bekannt:" & vbCr & vbCr &
"Die Raten stehen fest. Die Kosten sind in den Raten enthalten." & vbCr &
"Das Programm prüft, wie die Kosten zeitlich zu verteilen sind.")
            ToolTip1.SetToolTip(SOkosten, "Optional / sofern bekannt:" & vbCr & vbCr &
"Die Raten stehen fest. Die Kosten sind in den Raten enthalten." & vbCr &
"Das Programm prüft, wie die Kosten zeitlich zu verteilen sind.")
            ToolTip1.SetToolTip(RVersicherung, "Optional / sofern bekannt:" & vbCr & vbCr &
"Die Raten stehen fest. Die Versicherungskosten sind in den Raten enthalten." & vbCr &
"Das Programm prüft, wie die Kosten zeitlich zu verteilen sind.")
            ToolTip1.SetToolTip(fgRKredit, "Hier geben Sie die Kreditraten/Zahlungen ein:" & vbCr & vbCr &
"Zahlungsabstand: Hier können Sie auswählen, ob es sich um eine einmalige Zahlung oder aber wiederkehrende Zahlungen handelt." & vbCr & vbCr &
"Anzahl (Zahlungen):" & vbCr &
"Bei einmaliger Zahlung : Fest vorgegeben = 1" & vbCr &
"keine Eingabe: regelmäßige Zahlungen bis zur Kredittilgung." & vbCr &
"sonst = begrenzte Anzahl an Zahlungen.")


            ' Column 1 of the short result grid holds the row labels. Rows 9, 12, 15 and 24 are
            ' left empty as separators between the blocks for loan, insurance, investment,
            ' instalment-credit costs and effective rate.
            fgErgebnisKurz(1, 1) = "Darlehensbetrag"
            fgErgebnisKurz(2, 1) = "Auszahlungsbetrag"
            fgErgebnisKurz(3, 1) = "Zahlungen"
            fgErgebnisKurz(4, 1) = "Zinsen"
            fgErgebnisKurz(5, 1) = "Tilgungen"
            fgErgebnisKurz(6, 1) = "Disagio"
            fgErgebnisKurz(7, 1) = "Gebühren"
            fgErgebnisKurz(8, 1) = "Restschuld"
            fgErgebnisKurz(10, 1) = "LV-Raten"
            fgErgebnisKurz(11, 1) = "LV-Ablaufleistung"
            fgErgebnisKurz(13, 1) = "Inv.-Raten"
            fgErgebnisKurz(14, 1) = "Inv.-Auszahlungen"
            fgErgebnisKurz(16, 1) = "Nettodarlehensbetrag"
            fgErgebnisKurz(17, 1) = "Restkreditversicherung"
            fgErgebnisKurz(18, 1) = "+ Courtage"
            fgErgebnisKurz(19, 1) = "= Finanzierungskosten"
            fgErgebnisKurz(20, 1) = "+ Bearbeitungskosten"
            fgErgebnisKurz(21, 1) = "+ Zinsen"
            fgErgebnisKurz(22, 1) = "+ unverzinsliche Kosten"
            fgErgebnisKurz(23, 1) = "Gesamtzahlungsbetrag"
            fgErgebnisKurz(25, 1) = "Effektivzins"
            ' Only columns 1 and 2 stay visible: labels, and right-aligned values in column 2. Row
            ' 0 and columns 0 and 3–5 are reduced to zero size. The control width of 245 is 25
            ' more than the two visible 110-pixel columns.
            With fgErgebnisKurz
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).Height = 0
                .Cols(0).Width = 0
                .Cols(1).Width = 110
                .Cols(2).Width = 110
                .Cols(3).Width = 0
                .Cols(4).Width = 0
                .Cols(5).Width = 0
                .Width = 245
            End With


            ' Default selections are made before neu() runs, so they are already in place when it
            ' starts.
            combo1.SelectedIndex = 0
            Combo6.SelectedIndex = 0
            RadioButton1.Select()
            neu()
            ' The loop first gives every column of fg, from 1 up, a width of 60. Columns 0, 7 and
            ' 8 are then set to 0. Reversing these steps would let the loop make the hidden
            ' columns visible again.
            For i = 1 To fg.Cols.Count - 1
                fg.Cols(i).Width = 60
            Next
            fg.Cols(0).Width = 0
            fg.Cols(7).Width = 0
            fg.Cols(8).Width = 0
            ' Columns 5 to 19 get a grouped two-decimal format. For example, 1234.5 is shown as
            ' 1,234.50, or as 1.234,50 under German culture settings. The loop needs fg to have at
            ' least 20 columns, otherwise it throws into the Catch block.
            For i = 5 To 19
                fg.Cols(i).Format = "##,##0.00"
            Next
            ' In every grid laid out below, column 0 is set to width 0, and the control width
            ' equals the sum of the visible column widths plus 25. Here 90+120+90+90+120 = 510
            ' gives a width of 535. Unlike the other grids, fggebühr right-aligns column 3 instead
            ' of column 2.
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
            ' 90+90+120+40+160 = 500, so the width is 525.
            With fgstilg
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Cols(3).Width = 120
                .Cols(4).Width = 40
                .Cols(5).Width = 160

                .Width = 525
            End With
            ' 90+90 = 180, so the width is 205.
            With fgzins
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Width = 205

            End With
            ' 90+90+95+210 = 485, so the width is 510.
            With fgrate
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Cols(3).Width = 95
                .Cols(4).Width = 210

                .Width = 510
            End With
            ' 90+120 = 210, so the width is 235.
            With fgAusz
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 120
                .Width = 235
            End With

            ' fgLVSz and fgInvZ share the same layout: 90+90+120+40 = 340, so the width is 365.
            With fgLVSz
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Cols(3).Width = 120
                .Cols(4).Width = 40
                .Width = 365
            End With
            With fgInvZ
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Cols(3).Width = 120
                .Cols(4).Width = 40

                .Width = 365
            End With
            ' 90+90 = 180, so the width is 205, the same as fgzins.
            With fgInvE
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Width = 205
            End With
            ' 90+90+120+40+110 = 450, so the width is 475.
            With fgRKredit
                .Cols(2).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).TextAlign = TextAlignEnum.CenterCenter
                .Cols(0).Width = 0
                .Cols(1).Width = 90
                .Cols(2).Width = 90
                .Cols(3).Width = 120
                .Cols(4).Width = 40
                .Cols(5).Width = 110
                .Width = 475
            End With

            ' Verwaltungladen runs last, after all grids are laid out and while öffnenstart is
            ' still True. The flag is cleared only after it returns.
            Verwaltungladen()
            HelpProvider1.HelpNamespace = "https://datenbank.softwareverlag.example/Dokument/Anzeigen/717728/ "
            öffnenstart = False

        Catch
            ' Catching any exception without inspecting it, the handler shows fehlertext in TTs.
            ' Because the failure skipped the reset, öffnenstart stays True.
            TTs.Text = fehlertext

        End Try
    End Sub
End Class
