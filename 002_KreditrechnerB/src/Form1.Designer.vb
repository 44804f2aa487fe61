Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.C1PdfDocument1 = New C1.C1Pdf.C1PdfDocument()
        Me.C1Pdf = New C1.C1Pdf.C1PdfDocument()
        Me.Book = New C1.C1Excel.C1XLBook()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernUnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DruckenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RückgängigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AusschneidenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinfügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalenderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaschenrechnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NutzungsbestimmungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNeu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.Berechnen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDrucken = New System.Windows.Forms.ToolStripButton()
        Me.Export = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripExcel = New System.Windows.Forms.ToolStripButton()
        Me.sst = New System.Windows.Forms.StatusStrip()
        Me.TTs = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Tree = New System.Windows.Forms.TreeView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Darlehensbetrag = New C1.Win.C1Input.C1TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Disagio = New C1.Win.C1Input.C1TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.zins = New C1.Win.C1Input.C1TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Tzins = New C1.Win.C1Input.C1TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Rate = New C1.Win.C1Input.C1TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RSchuld = New C1.Win.C1Input.C1TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Zinsbindung = New C1.Win.C1Input.C1TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Zinsbindungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Bezeichnung = New C1.Win.C1Input.C1TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Kreditdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Zahlungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tilgungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Zinsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.combo5 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.fgstilg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgzins = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fggebühr = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgrate = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgAusz = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.check1 = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LVName = New C1.Win.C1Input.C1TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.LVDatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.LVRate = New C1.Win.C1Input.C1TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Combo8 = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.AnzMon = New C1.Win.C1Input.C1TextBox()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.Ratenddatum = New C1.Win.C1Input.C1DateEdit()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.DynEuro = New C1.Win.C1Input.C1TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.Dynproz = New C1.Win.C1Input.C1TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.check2 = New System.Windows.Forms.CheckBox()
        Me.DynAnzahl = New C1.Win.C1Input.C1TextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Ablaufdatum = New C1.Win.C1Input.C1DateEdit()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.Ablaufleistung = New C1.Win.C1Input.C1TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.LVRendite = New C1.Win.C1Input.C1TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.fgLVSz = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Fondsbezeichnung = New C1.Win.C1Input.C1TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Ausgabeaufschlag = New C1.Win.C1Input.C1TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Kursgewinn = New C1.Win.C1Input.C1TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.InvAuszDatum = New C1.Win.C1Input.C1DateEdit()
        Me.fgInvZ = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgInvE = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Combo13 = New System.Windows.Forms.ComboBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.RKreditbezeichnung = New C1.Win.C1Input.C1TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.RDarlehensbetrag = New C1.Win.C1Input.C1TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.RZins = New C1.Win.C1Input.C1TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Combo9 = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.RAnzahl = New C1.Win.C1Input.C1TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Combo16 = New System.Windows.Forms.ComboBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.RAuszDatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.RRatbeginndatum = New C1.Win.C1Input.C1DateEdit()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.RBebkost = New C1.Win.C1Input.C1TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Combo11 = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.RCourtage = New C1.Win.C1Input.C1TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.RKost = New C1.Win.C1Input.C1TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Combo14 = New System.Windows.Forms.ComboBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.Combo15 = New System.Windows.Forms.ComboBox()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RSVMonatsrate = New C1.Win.C1Input.C1TextBox()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.RSVGesamtsumme = New C1.Win.C1Input.C1TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Combo12 = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.combo10 = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.fgRKredit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.DBetrag = New C1.Win.C1Input.C1TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.KAuszDatum = New C1.Win.C1Input.C1DateEdit()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.BKosten = New C1.Win.C1Input.C1TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Combo17 = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SOkosten = New C1.Win.C1Input.C1TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.combo18 = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.RVersicherung = New C1.Win.C1Input.C1TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.combo19 = New System.Windows.Forms.ComboBox()
        Me.fgErgebnisKurz = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.Combo7 = New System.Windows.Forms.ComboBox()
        Me.fg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgS = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgD = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fggestilgplan = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TabC = New System.Windows.Forms.TabControl()
        Me.TabD = New System.Windows.Forms.TabControl()
        Me.TabInvest = New System.Windows.Forms.TabControl()
        Me.TabRatenKredit = New System.Windows.Forms.TabControl()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.EG = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.BearbeitenToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.ToolStripMenuItem2, Me.UpdateToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1190, 24)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuToolStripMenuItem, Me.ÖffnenToolStripMenuItem, Me.ToolStripSeparator1, Me.SpeichernToolStripMenuItem, Me.SpeichernUnterToolStripMenuItem, Me.ToolStripSeparator2, Me.DruckenToolStripMenuItem1, Me.BeendenToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Datei"
        '
        'NeuToolStripMenuItem
        '
        Me.NeuToolStripMenuItem.Name = "NeuToolStripMenuItem"
        Me.NeuToolStripMenuItem.Text = "Neu"
        '
        'ÖffnenToolStripMenuItem
        '
        Me.ÖffnenToolStripMenuItem.Name = "ÖffnenToolStripMenuItem"
        Me.ÖffnenToolStripMenuItem.Text = "Öffnen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.Text = "Speichern"
        '
        'SpeichernUnterToolStripMenuItem
        '
        Me.SpeichernUnterToolStripMenuItem.Name = "SpeichernUnterToolStripMenuItem"
        Me.SpeichernUnterToolStripMenuItem.Text = "Speichern unter"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'DruckenToolStripMenuItem1
        '
        Me.DruckenToolStripMenuItem1.Name = "DruckenToolStripMenuItem1"
        Me.DruckenToolStripMenuItem1.Text = "Drucken"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RückgängigToolStripMenuItem, Me.ToolStripSeparator3, Me.AusschneidenToolStripMenuItem, Me.KopierenToolStripMenuItem, Me.EinfügenToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Text = "Bearbeiten"
        '
        'RückgängigToolStripMenuItem
        '
        Me.RückgängigToolStripMenuItem.Name = "RückgängigToolStripMenuItem"
        Me.RückgängigToolStripMenuItem.Text = "Rückgängig"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'AusschneidenToolStripMenuItem
        '
        Me.AusschneidenToolStripMenuItem.Name = "AusschneidenToolStripMenuItem"
        Me.AusschneidenToolStripMenuItem.Text = "Ausschneiden"
        '
        'KopierenToolStripMenuItem
        '
        Me.KopierenToolStripMenuItem.Name = "KopierenToolStripMenuItem"
        Me.KopierenToolStripMenuItem.Text = "Kopieren"
        '
        'EinfügenToolStripMenuItem
        '
        Me.EinfügenToolStripMenuItem.Name = "EinfügenToolStripMenuItem"
        Me.EinfügenToolStripMenuItem.Text = "Einfügen"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerwaltungToolStripMenuItem, Me.KalenderToolStripMenuItem, Me.TaschenrechnerToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Text = "Extras"
        '
        'VerwaltungToolStripMenuItem
        '
        Me.VerwaltungToolStripMenuItem.Name = "VerwaltungToolStripMenuItem"
        Me.VerwaltungToolStripMenuItem.Text = "Verwaltung"
        '
        'KalenderToolStripMenuItem
        '
        Me.KalenderToolStripMenuItem.Name = "KalenderToolStripMenuItem"
        Me.KalenderToolStripMenuItem.Text = "Kalender"
        '
        'TaschenrechnerToolStripMenuItem
        '
        Me.TaschenrechnerToolStripMenuItem.Name = "TaschenrechnerToolStripMenuItem"
        Me.TaschenrechnerToolStripMenuItem.Text = "Taschenrechner"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HilfeToolStripMenuItem, Me.ImpressumToolStripMenuItem, Me.NutzungsbestimmungenToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "?"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'ImpressumToolStripMenuItem
        '
        Me.ImpressumToolStripMenuItem.Name = "ImpressumToolStripMenuItem"
        Me.ImpressumToolStripMenuItem.Text = "Impressum"
        '
        'NutzungsbestimmungenToolStripMenuItem
        '
        Me.NutzungsbestimmungenToolStripMenuItem.Name = "NutzungsbestimmungenToolStripMenuItem"
        Me.NutzungsbestimmungenToolStripMenuItem.Text = "Nutzungsbedingungen"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3})
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Text = "Update-Prüfung"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "Dieses Programm wird regelmäßig überarbeit. Prüfen Sie hier durch anklicken, ob Sie die aktuelle Version nutzen."
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNeu, Me.ToolStripButtonSpeichern, Me.Berechnen, Me.ToolStripDrucken, Me.Export, Me.ToolStripExcel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1190, 25)
        '
        'ToolStripButtonNeu
        '
        Me.ToolStripButtonNeu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonNeu.Name = "ToolStripButtonNeu"
        Me.ToolStripButtonNeu.Text = "Neu"
        '
        'ToolStripButtonSpeichern
        '
        Me.ToolStripButtonSpeichern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonSpeichern.Name = "ToolStripButtonSpeichern"
        Me.ToolStripButtonSpeichern.Text = "Speichern"
        '
        'Berechnen
        '
        Me.Berechnen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Berechnen.Name = "Berechnen"
        Me.Berechnen.Text = "Berechnen"
        '
        'ToolStripDrucken
        '
        Me.ToolStripDrucken.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDrucken.Name = "ToolStripDrucken"
        Me.ToolStripDrucken.Text = "Drucken"
        '
        'Export
        '
        Me.Export.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Export.Name = "Export"
        Me.Export.Text = "PDF"
        '
        'ToolStripExcel
        '
        Me.ToolStripExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripExcel.Name = "ToolStripExcel"
        Me.ToolStripExcel.Text = "Excel"
        '
        'sst
        '
        Me.sst.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TTs, Me.ToolStripStatusLabel1})
        Me.sst.Location = New System.Drawing.Point(0, 803)
        Me.sst.Name = "sst"
        Me.sst.Size = New System.Drawing.Size(1190, 22)
        '
        'TTs
        '
        Me.TTs.Name = "TTs"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'ImageList1
        '
        Dim Marke As New System.Drawing.Bitmap(16, 16)
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Marke)
            g.FillEllipse(System.Drawing.Brushes.ForestGreen, 3, 3, 10, 10)
        End Using
        Me.ImageList1.Images.Add(Marke)
        '
        'Tree
        '
        Me.Tree.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Tree.CheckBoxes = True
        Me.Tree.Location = New System.Drawing.Point(3, 55)
        Me.Tree.Name = "Tree"
        Me.Tree.Nodes.Add(New System.Windows.Forms.TreeNode("Kredite", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Kredit 1"), New System.Windows.Forms.TreeNode("Kredit 2"), New System.Windows.Forms.TreeNode("Kredit 3"), New System.Windows.Forms.TreeNode("Kredit 4"), New System.Windows.Forms.TreeNode("Kredit 5")}))
        Me.Tree.Nodes.Add(New System.Windows.Forms.TreeNode("LV", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("LV 1"), New System.Windows.Forms.TreeNode("LV 2"), New System.Windows.Forms.TreeNode("LV 3"), New System.Windows.Forms.TreeNode("LV 4"), New System.Windows.Forms.TreeNode("LV 5")}))
        Me.Tree.Nodes.Add(New System.Windows.Forms.TreeNode("Investments", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Investment 1"), New System.Windows.Forms.TreeNode("Investment 2"), New System.Windows.Forms.TreeNode("Investment 3"), New System.Windows.Forms.TreeNode("Investment 4"), New System.Windows.Forms.TreeNode("Investment 5")}))
        Me.Tree.Nodes.Add(New System.Windows.Forms.TreeNode("Ratenkredite", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Ratenkredit 1"), New System.Windows.Forms.TreeNode("Ratenkredit 2"), New System.Windows.Forms.TreeNode("Ratenkredit 3"), New System.Windows.Forms.TreeNode("Ratenkredit 4"), New System.Windows.Forms.TreeNode("Ratenkredit 5")}))
        Me.Tree.Size = New System.Drawing.Size(165, 690)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(612, 329)
        Me.TabPage1.Text = "Grunddaten"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.fgstilg)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(612, 329)
        Me.TabPage2.Text = "Sondertilgungen"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.fgzins)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(612, 329)
        Me.TabPage3.Text = "Zinssätze"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.fggebühr)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(612, 329)
        Me.TabPage4.Text = "Gebühren"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.fgrate)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(612, 329)
        Me.TabPage5.Text = "Ratenänderungen"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.fgAusz)
        Me.TabPage6.Controls.Add(Me.check1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(612, 329)
        Me.TabPage6.Text = "Teilauszahlungen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.combo1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Darlehensbetrag)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Disagio)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.zins)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 125)
        Me.GroupBox1.Text = "Darlehen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Darlehensart"
        '
        'combo1
        '
        Me.combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo1.Items.AddRange(New Object() {"Annuitätendarlehen", "Tilgungsdarlehen", "Festdarlehen"})
        Me.combo1.Location = New System.Drawing.Point(120, 19)
        Me.combo1.Name = "combo1"
        Me.combo1.Size = New System.Drawing.Size(170, 21)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Darlehensbetrag"
        '
        'Darlehensbetrag
        '
        Me.Darlehensbetrag.DataType = GetType(Double)
        Me.Darlehensbetrag.Location = New System.Drawing.Point(120, 45)
        Me.Darlehensbetrag.Name = "Darlehensbetrag"
        Me.Darlehensbetrag.Size = New System.Drawing.Size(100, 20)
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(223, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "€"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Disagio"
        '
        'Disagio
        '
        Me.Disagio.DataType = GetType(Double)
        Me.Disagio.Location = New System.Drawing.Point(120, 71)
        Me.Disagio.Name = "Disagio"
        Me.Disagio.Size = New System.Drawing.Size(100, 20)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(223, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Zinssatz"
        '
        'zins
        '
        Me.zins.DataType = GetType(Double)
        Me.zins.Location = New System.Drawing.Point(120, 97)
        Me.zins.Name = "zins"
        Me.zins.Size = New System.Drawing.Size(100, 20)
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(223, 100)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "% p.a."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        Me.GroupBox3.Controls.Add(Me.Tzins)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.RadioButton2)
        Me.GroupBox3.Controls.Add(Me.Rate)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.RadioButton6)
        Me.GroupBox3.Controls.Add(Me.RSchuld)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 131)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 95)
        Me.GroupBox3.Text = "Tilgung"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "Tilgungssatz"
        '
        'Tzins
        '
        Me.Tzins.DataType = GetType(Double)
        Me.Tzins.Location = New System.Drawing.Point(120, 18)
        Me.Tzins.Name = "Tzins"
        Me.Tzins.Size = New System.Drawing.Size(100, 20)
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(223, 21)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "% p.a."
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(6, 45)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "Rate"
        '
        'Rate
        '
        Me.Rate.DataType = GetType(Double)
        Me.Rate.Location = New System.Drawing.Point(120, 44)
        Me.Rate.Name = "Rate"
        Me.Rate.Size = New System.Drawing.Size(100, 20)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(223, 47)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "€"
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(6, 71)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Text = "Restschuld"
        '
        'RSchuld
        '
        Me.RSchuld.DataType = GetType(Double)
        Me.RSchuld.Location = New System.Drawing.Point(120, 70)
        Me.RSchuld.Name = "RSchuld"
        Me.RSchuld.Size = New System.Drawing.Size(100, 20)
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(223, 73)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "€"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButton3)
        Me.GroupBox5.Controls.Add(Me.RadioButton4)
        Me.GroupBox5.Controls.Add(Me.Zinsbindung)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.RadioButton5)
        Me.GroupBox5.Controls.Add(Me.Zinsbindungsdatum)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 229)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(300, 95)
        Me.GroupBox5.Text = "Kreditablösung"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "bei vollständiger Tilgung"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 45)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Text = "nach"
        '
        'Zinsbindung
        '
        Me.Zinsbindung.DataType = GetType(Double)
        Me.Zinsbindung.Location = New System.Drawing.Point(120, 44)
        Me.Zinsbindung.Name = "Zinsbindung"
        Me.Zinsbindung.Size = New System.Drawing.Size(100, 20)
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(223, 47)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Monaten"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(6, 71)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Text = "am"
        '
        'Zinsbindungsdatum
        '
        Me.Zinsbindungsdatum.Location = New System.Drawing.Point(120, 70)
        Me.Zinsbindungsdatum.Name = "Zinsbindungsdatum"
        Me.Zinsbindungsdatum.Size = New System.Drawing.Size(100, 20)
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.Bezeichnung)
        Me.GroupBox7.Location = New System.Drawing.Point(308, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(300, 50)
        Me.GroupBox7.Text = "Bezeichnung"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Bezeichnung"
        '
        'Bezeichnung
        '
        Me.Bezeichnung.Location = New System.Drawing.Point(90, 19)
        Me.Bezeichnung.Name = "Bezeichnung"
        Me.Bezeichnung.Size = New System.Drawing.Size(200, 20)
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Kreditdatum)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Zahlungsdatum)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Combo2)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Tilgungsdatum)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Combo3)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Zinsdatum)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Combo4)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.combo5)
        Me.GroupBox4.Location = New System.Drawing.Point(308, 56)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(300, 230)
        Me.GroupBox4.Text = "Termine"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Auszahlung"
        '
        'Kreditdatum
        '
        Me.Kreditdatum.Location = New System.Drawing.Point(170, 19)
        Me.Kreditdatum.Name = "Kreditdatum"
        Me.Kreditdatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "1. Zahlung"
        '
        'Zahlungsdatum
        '
        Me.Zahlungsdatum.Location = New System.Drawing.Point(170, 45)
        Me.Zahlungsdatum.Name = "Zahlungsdatum"
        Me.Zahlungsdatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Zahlungsweise"
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.Items.AddRange(New Object() {"monatlich", "vierteljährlich", "halbjährlich", "jährlich"})
        Me.Combo2.Location = New System.Drawing.Point(170, 71)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(120, 21)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "1. Tilgungsverrechnung"
        '
        'Tilgungsdatum
        '
        Me.Tilgungsdatum.Location = New System.Drawing.Point(170, 97)
        Me.Tilgungsdatum.Name = "Tilgungsdatum"
        Me.Tilgungsdatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 126)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Tilgungsverrechnung"
        '
        'Combo3
        '
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.Items.AddRange(New Object() {"monatlich", "vierteljährlich", "halbjährlich", "jährlich"})
        Me.Combo3.Location = New System.Drawing.Point(170, 123)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(120, 21)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "1. Zinsverrechnung"
        '
        'Zinsdatum
        '
        Me.Zinsdatum.Location = New System.Drawing.Point(170, 149)
        Me.Zinsdatum.Name = "Zinsdatum"
        Me.Zinsdatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 178)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Zinsverrechnung"
        '
        'Combo4
        '
        Me.Combo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo4.Items.AddRange(New Object() {"monatlich", "vierteljährlich", "halbjährlich", "jährlich"})
        Me.Combo4.Location = New System.Drawing.Point(170, 175)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(120, 21)
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 204)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Zinsen bis Tilgungsbeginn"
        '
        'combo5
        '
        Me.combo5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo5.Items.AddRange(New Object() {"zahlen", "erhöhen Restschuld"})
        Me.combo5.Location = New System.Drawing.Point(170, 201)
        Me.combo5.Name = "combo5"
        Me.combo5.Size = New System.Drawing.Size(120, 21)
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(312, 295)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Disagio mitfinanzieren"
        '
        'fgstilg
        '
        Me.fgstilg.Cols.Count = 6
        Me.fgstilg.Cols(3).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgstilg.Cols(5).DataType = GetType(Boolean)
        Me.fgstilg.Location = New System.Drawing.Point(3, 3)
        Me.fgstilg.Name = "fgstilg"
        Me.fgstilg.Size = New System.Drawing.Size(525, 315)
        Me.fgstilg(0, 1) = "Datum"
        Me.fgstilg(0, 2) = "Betrag"
        Me.fgstilg(0, 3) = "Zahlungsabstand"
        Me.fgstilg(0, 4) = "Anz."
        Me.fgstilg(0, 5) = "sofortige Tilgung"
        '
        'fgzins
        '
        Me.fgzins.Cols.Count = 3
        Me.fgzins.Location = New System.Drawing.Point(3, 3)
        Me.fgzins.Name = "fgzins"
        Me.fgzins.Size = New System.Drawing.Size(205, 315)
        Me.fgzins(0, 1) = "Datum"
        Me.fgzins(0, 2) = "Zinssatz"
        '
        'fggebühr
        '
        Me.fggebühr.Cols.Count = 6
        Me.fggebühr.Cols(4).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fggebühr.Cols(5).DataType = GetType(Boolean)
        Me.fggebühr.Location = New System.Drawing.Point(3, 3)
        Me.fggebühr.Name = "fggebühr"
        Me.fggebühr.Size = New System.Drawing.Size(535, 315)
        Me.fggebühr(0, 1) = "Datum"
        Me.fggebühr(0, 2) = "Bezeichnung"
        Me.fggebühr(0, 3) = "Betrag"
        Me.fggebühr(0, 4) = "Zahlungsabstand"
        Me.fggebühr(0, 5) = "wird gezahlt"
        '
        'fgrate
        '
        Me.fgrate.Cols.Count = 5
        Me.fgrate.Cols(3).ComboList = "1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgrate.Cols(4).DataType = GetType(Boolean)
        Me.fgrate.Location = New System.Drawing.Point(3, 3)
        Me.fgrate.Name = "fgrate"
        Me.fgrate.Size = New System.Drawing.Size(510, 315)
        Me.fgrate(0, 1) = "Datum"
        Me.fgrate(0, 2) = "Rate"
        Me.fgrate(0, 3) = "Zahlungsabstand"
        Me.fgrate(0, 4) = "Tilgungsaussetzung"
        '
        'fgAusz
        '
        Me.fgAusz.Cols.Count = 3
        Me.fgAusz.Location = New System.Drawing.Point(3, 3)
        Me.fgAusz.Name = "fgAusz"
        Me.fgAusz.Size = New System.Drawing.Size(235, 315)
        Me.fgAusz(0, 1) = "Datum"
        Me.fgAusz(0, 2) = "Auszahlung"
        '
        'check1
        '
        Me.check1.AutoSize = True
        Me.check1.Location = New System.Drawing.Point(250, 6)
        Me.check1.Name = "check1"
        Me.check1.Text = "Disagio auf die Teilauszahlungen verteilen"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox22)
        Me.TabPage7.Controls.Add(Me.GroupBox9)
        Me.TabPage7.Controls.Add(Me.GroupBox8)
        Me.TabPage7.Controls.Add(Me.GroupBox10)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(612, 329)
        Me.TabPage7.Text = "Lebensversicherung"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.fgLVSz)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(612, 329)
        Me.TabPage8.Text = "Sonderzahlungen"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Label30)
        Me.GroupBox22.Controls.Add(Me.LVName)
        Me.GroupBox22.Controls.Add(Me.Label44)
        Me.GroupBox22.Controls.Add(Me.LVDatum)
        Me.GroupBox22.Controls.Add(Me.Label47)
        Me.GroupBox22.Controls.Add(Me.LVRate)
        Me.GroupBox22.Controls.Add(Me.Label46)
        Me.GroupBox22.Controls.Add(Me.Label39)
        Me.GroupBox22.Controls.Add(Me.Combo8)
        Me.GroupBox22.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(300, 125)
        Me.GroupBox22.Text = "Lebensversicherung"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 22)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Bezeichnung"
        '
        'LVName
        '
        Me.LVName.Location = New System.Drawing.Point(120, 19)
        Me.LVName.Name = "LVName"
        Me.LVName.Size = New System.Drawing.Size(170, 20)
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(6, 48)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "1. Rate am"
        '
        'LVDatum
        '
        Me.LVDatum.Location = New System.Drawing.Point(120, 45)
        Me.LVDatum.Name = "LVDatum"
        Me.LVDatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(6, 74)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Rate"
        '
        'LVRate
        '
        Me.LVRate.DataType = GetType(Double)
        Me.LVRate.Location = New System.Drawing.Point(120, 71)
        Me.LVRate.Name = "LVRate"
        Me.LVRate.Size = New System.Drawing.Size(100, 20)
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(223, 74)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "€"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 100)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Zahlungsweise"
        '
        'Combo8
        '
        Me.Combo8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo8.Items.AddRange(New Object() {"monatlich", "vierteljährlich", "halbjährlich", "jährlich"})
        Me.Combo8.Location = New System.Drawing.Point(120, 97)
        Me.Combo8.Name = "Combo8"
        Me.Combo8.Size = New System.Drawing.Size(120, 21)
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.RadioButton10)
        Me.GroupBox9.Controls.Add(Me.AnzMon)
        Me.GroupBox9.Controls.Add(Me.RadioButton11)
        Me.GroupBox9.Controls.Add(Me.Ratenddatum)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 131)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(300, 75)
        Me.GroupBox9.Text = "Beitragszahlungsdauer"
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Text = "Anzahl Monate"
        '
        'AnzMon
        '
        Me.AnzMon.DataType = GetType(Double)
        Me.AnzMon.Location = New System.Drawing.Point(150, 18)
        Me.AnzMon.Name = "AnzMon"
        Me.AnzMon.Size = New System.Drawing.Size(100, 20)
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(6, 45)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Text = "letzte Rate am"
        '
        'Ratenddatum
        '
        Me.Ratenddatum.Location = New System.Drawing.Point(150, 44)
        Me.Ratenddatum.Name = "Ratenddatum"
        Me.Ratenddatum.Size = New System.Drawing.Size(100, 20)
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioButton7)
        Me.GroupBox8.Controls.Add(Me.RadioButton8)
        Me.GroupBox8.Controls.Add(Me.DynEuro)
        Me.GroupBox8.Controls.Add(Me.Label32)
        Me.GroupBox8.Controls.Add(Me.RadioButton9)
        Me.GroupBox8.Controls.Add(Me.Dynproz)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.check2)
        Me.GroupBox8.Controls.Add(Me.DynAnzahl)
        Me.GroupBox8.Location = New System.Drawing.Point(308, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(300, 125)
        Me.GroupBox8.Text = "Dynamik"
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Text = "keine Dynamik"
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(6, 45)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Text = "Erhöhung um"
        '
        'DynEuro
        '
        Me.DynEuro.DataType = GetType(Double)
        Me.DynEuro.Location = New System.Drawing.Point(150, 44)
        Me.DynEuro.Name = "DynEuro"
        Me.DynEuro.Size = New System.Drawing.Size(100, 20)
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(253, 47)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "€"
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(6, 71)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Text = "Erhöhung um"
        '
        'Dynproz
        '
        Me.Dynproz.DataType = GetType(Double)
        Me.Dynproz.Location = New System.Drawing.Point(150, 70)
        Me.Dynproz.Name = "Dynproz"
        Me.Dynproz.Size = New System.Drawing.Size(100, 20)
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(253, 73)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "%"
        '
        'check2
        '
        Me.check2.AutoSize = True
        Me.check2.Location = New System.Drawing.Point(6, 97)
        Me.check2.Name = "check2"
        Me.check2.Text = "Anzahl begrenzt auf"
        '
        'DynAnzahl
        '
        Me.DynAnzahl.DataType = GetType(Double)
        Me.DynAnzahl.Location = New System.Drawing.Point(150, 96)
        Me.DynAnzahl.Name = "DynAnzahl"
        Me.DynAnzahl.Size = New System.Drawing.Size(100, 20)
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label40)
        Me.GroupBox10.Controls.Add(Me.Ablaufdatum)
        Me.GroupBox10.Controls.Add(Me.RadioButton12)
        Me.GroupBox10.Controls.Add(Me.Ablaufleistung)
        Me.GroupBox10.Controls.Add(Me.Label43)
        Me.GroupBox10.Controls.Add(Me.RadioButton13)
        Me.GroupBox10.Controls.Add(Me.LVRendite)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Location = New System.Drawing.Point(308, 131)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(300, 100)
        Me.GroupBox10.Text = "Auszahlung"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 22)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Ablaufdatum"
        '
        'Ablaufdatum
        '
        Me.Ablaufdatum.Location = New System.Drawing.Point(150, 19)
        Me.Ablaufdatum.Name = "Ablaufdatum"
        Me.Ablaufdatum.Size = New System.Drawing.Size(100, 20)
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(6, 45)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Text = "Ablaufleistung"
        '
        'Ablaufleistung
        '
        Me.Ablaufleistung.DataType = GetType(Double)
        Me.Ablaufleistung.Location = New System.Drawing.Point(150, 44)
        Me.Ablaufleistung.Name = "Ablaufleistung"
        Me.Ablaufleistung.Size = New System.Drawing.Size(100, 20)
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(253, 47)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "€"
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(6, 71)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Text = "Rendite"
        '
        'LVRendite
        '
        Me.LVRendite.DataType = GetType(Double)
        Me.LVRendite.Location = New System.Drawing.Point(150, 70)
        Me.LVRendite.Name = "LVRendite"
        Me.LVRendite.Size = New System.Drawing.Size(100, 20)
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(253, 73)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "%"
        '
        'fgLVSz
        '
        Me.fgLVSz.Cols.Count = 5
        Me.fgLVSz.Cols(3).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgLVSz.Location = New System.Drawing.Point(3, 3)
        Me.fgLVSz.Name = "fgLVSz"
        Me.fgLVSz.Size = New System.Drawing.Size(365, 315)
        Me.fgLVSz(0, 1) = "Datum"
        Me.fgLVSz(0, 2) = "Betrag"
        Me.fgLVSz(0, 3) = "Zahlungsabstand"
        Me.fgLVSz(0, 4) = "Anz."
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox11)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(612, 329)
        Me.TabPage9.Text = "Investment"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.fgInvZ)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(612, 329)
        Me.TabPage10.Text = "Einzahlungen"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.fgInvE)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(612, 329)
        Me.TabPage11.Text = "Entnahmen"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label49)
        Me.GroupBox11.Controls.Add(Me.Fondsbezeichnung)
        Me.GroupBox11.Controls.Add(Me.Label42)
        Me.GroupBox11.Controls.Add(Me.Ausgabeaufschlag)
        Me.GroupBox11.Controls.Add(Me.Label48)
        Me.GroupBox11.Controls.Add(Me.Label50)
        Me.GroupBox11.Controls.Add(Me.Kursgewinn)
        Me.GroupBox11.Controls.Add(Me.Label54)
        Me.GroupBox11.Controls.Add(Me.Label53)
        Me.GroupBox11.Controls.Add(Me.Label38)
        Me.GroupBox11.Controls.Add(Me.InvAuszDatum)
        Me.GroupBox11.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(400, 125)
        Me.GroupBox11.Text = "Investment"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(6, 22)
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Fondsbezeichnung"
        '
        'Fondsbezeichnung
        '
        Me.Fondsbezeichnung.Location = New System.Drawing.Point(130, 19)
        Me.Fondsbezeichnung.Name = "Fondsbezeichnung"
        Me.Fondsbezeichnung.Size = New System.Drawing.Size(250, 20)
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(6, 48)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Ausgabeaufschlag"
        '
        'Ausgabeaufschlag
        '
        Me.Ausgabeaufschlag.DataType = GetType(Double)
        Me.Ausgabeaufschlag.Location = New System.Drawing.Point(130, 45)
        Me.Ausgabeaufschlag.Name = "Ausgabeaufschlag"
        Me.Ausgabeaufschlag.Size = New System.Drawing.Size(100, 20)
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(233, 48)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "%"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(6, 74)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "Kursgewinn"
        '
        'Kursgewinn
        '
        Me.Kursgewinn.DataType = GetType(Double)
        Me.Kursgewinn.Location = New System.Drawing.Point(130, 71)
        Me.Kursgewinn.Name = "Kursgewinn"
        Me.Kursgewinn.Size = New System.Drawing.Size(100, 20)
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(233, 74)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "%"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(255, 74)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "p.a."
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 100)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Auszahlungsdatum"
        '
        'InvAuszDatum
        '
        Me.InvAuszDatum.Location = New System.Drawing.Point(130, 97)
        Me.InvAuszDatum.Name = "InvAuszDatum"
        Me.InvAuszDatum.Size = New System.Drawing.Size(100, 20)
        '
        'fgInvZ
        '
        Me.fgInvZ.Cols.Count = 5
        Me.fgInvZ.Cols(3).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgInvZ.Location = New System.Drawing.Point(3, 3)
        Me.fgInvZ.Name = "fgInvZ"
        Me.fgInvZ.Size = New System.Drawing.Size(365, 315)
        Me.fgInvZ(0, 1) = "Datum"
        Me.fgInvZ(0, 2) = "Betrag"
        Me.fgInvZ(0, 3) = "Zahlungsabstand"
        Me.fgInvZ(0, 4) = "Anz."
        '
        'fgInvE
        '
        Me.fgInvE.Cols.Count = 3
        Me.fgInvE.Location = New System.Drawing.Point(3, 3)
        Me.fgInvE.Name = "fgInvE"
        Me.fgInvE.Size = New System.Drawing.Size(205, 315)
        Me.fgInvE(0, 1) = "Datum"
        Me.fgInvE(0, 2) = "Betrag"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Label55)
        Me.TabPage12.Controls.Add(Me.Combo13)
        Me.TabPage12.Controls.Add(Me.GroupBox14)
        Me.TabPage12.Controls.Add(Me.GroupBox13)
        Me.TabPage12.Controls.Add(Me.GroupBox19)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(612, 329)
        Me.TabPage12.Text = "Ratenkredit"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(6, 7)
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "Berechnung"
        '
        'Combo13
        '
        Me.Combo13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo13.Items.AddRange(New Object() {"Kreditübertragung", "Kreditablösung"})
        Me.Combo13.Location = New System.Drawing.Point(80, 3)
        Me.Combo13.Name = "Combo13"
        Me.Combo13.Size = New System.Drawing.Size(150, 21)
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label41)
        Me.GroupBox14.Controls.Add(Me.RKreditbezeichnung)
        Me.GroupBox14.Location = New System.Drawing.Point(240, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(369, 29)
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(6, 11)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Bezeichnung"
        '
        'RKreditbezeichnung
        '
        Me.RKreditbezeichnung.Location = New System.Drawing.Point(90, 7)
        Me.RKreditbezeichnung.Name = "RKreditbezeichnung"
        Me.RKreditbezeichnung.Size = New System.Drawing.Size(270, 20)
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label66)
        Me.GroupBox13.Controls.Add(Me.RDarlehensbetrag)
        Me.GroupBox13.Controls.Add(Me.Label67)
        Me.GroupBox13.Controls.Add(Me.Label68)
        Me.GroupBox13.Controls.Add(Me.RZins)
        Me.GroupBox13.Controls.Add(Me.Label64)
        Me.GroupBox13.Controls.Add(Me.Combo9)
        Me.GroupBox13.Controls.Add(Me.Label61)
        Me.GroupBox13.Controls.Add(Me.RAnzahl)
        Me.GroupBox13.Controls.Add(Me.Label70)
        Me.GroupBox13.Controls.Add(Me.Label16)
        Me.GroupBox13.Controls.Add(Me.Combo16)
        Me.GroupBox13.Controls.Add(Me.Check3)
        Me.GroupBox13.Controls.Add(Me.GroupBox17)
        Me.GroupBox13.Controls.Add(Me.GroupBox16)
        Me.GroupBox13.Controls.Add(Me.GroupBox15)
        Me.GroupBox13.Controls.Add(Me.GroupBox18)
        Me.GroupBox13.Location = New System.Drawing.Point(3, 30)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(606, 300)
        Me.GroupBox13.Text = "Kreditübertragung"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(6, 22)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Kreditbetrag"
        '
        'RDarlehensbetrag
        '
        Me.RDarlehensbetrag.DataType = GetType(Double)
        Me.RDarlehensbetrag.Location = New System.Drawing.Point(110, 19)
        Me.RDarlehensbetrag.Name = "RDarlehensbetrag"
        Me.RDarlehensbetrag.Size = New System.Drawing.Size(100, 20)
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(213, 22)
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "€"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(6, 48)
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Zinssatz"
        '
        'RZins
        '
        Me.RZins.DataType = GetType(Double)
        Me.RZins.Location = New System.Drawing.Point(110, 45)
        Me.RZins.Name = "RZins"
        Me.RZins.Size = New System.Drawing.Size(100, 20)
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(213, 48)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "%"
        '
        'Combo9
        '
        Me.Combo9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo9.Items.AddRange(New Object() {"p.m.", "p.a."})
        Me.Combo9.Location = New System.Drawing.Point(230, 45)
        Me.Combo9.Name = "Combo9"
        Me.Combo9.Size = New System.Drawing.Size(50, 21)
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(6, 74)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Anzahl"
        '
        'RAnzahl
        '
        Me.RAnzahl.DataType = GetType(Double)
        Me.RAnzahl.Location = New System.Drawing.Point(110, 71)
        Me.RAnzahl.Name = "RAnzahl"
        Me.RAnzahl.Size = New System.Drawing.Size(100, 20)
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(213, 74)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Raten"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Zahlungsweise"
        '
        'Combo16
        '
        Me.Combo16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo16.Items.AddRange(New Object() {"monatlich", "vierteljährlich", "halbjährlich", "jährlich"})
        Me.Combo16.Location = New System.Drawing.Point(110, 97)
        Me.Combo16.Name = "Combo16"
        Me.Combo16.Size = New System.Drawing.Size(120, 21)
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Location = New System.Drawing.Point(6, 124)
        Me.Check3.Name = "Check3"
        Me.Check3.Text = "Zinstage nach PAngV"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Label57)
        Me.GroupBox17.Controls.Add(Me.RAuszDatum)
        Me.GroupBox17.Controls.Add(Me.Label58)
        Me.GroupBox17.Controls.Add(Me.RRatbeginndatum)
        Me.GroupBox17.Location = New System.Drawing.Point(6, 150)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(280, 75)
        Me.GroupBox17.Text = "Termine"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(6, 22)
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "Auszahlung"
        '
        'RAuszDatum
        '
        Me.RAuszDatum.Location = New System.Drawing.Point(110, 19)
        Me.RAuszDatum.Name = "RAuszDatum"
        Me.RAuszDatum.Size = New System.Drawing.Size(100, 20)
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(6, 48)
        Me.Label58.Name = "Label58"
        Me.Label58.Text = "1. Rate"
        '
        'RRatbeginndatum
        '
        Me.RRatbeginndatum.Location = New System.Drawing.Point(110, 45)
        Me.RRatbeginndatum.Name = "RRatbeginndatum"
        Me.RRatbeginndatum.Size = New System.Drawing.Size(100, 20)
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label5)
        Me.GroupBox16.Controls.Add(Me.Label72)
        Me.GroupBox16.Controls.Add(Me.RBebkost)
        Me.GroupBox16.Controls.Add(Me.Label69)
        Me.GroupBox16.Controls.Add(Me.Combo11)
        Me.GroupBox16.Controls.Add(Me.Label73)
        Me.GroupBox16.Controls.Add(Me.RCourtage)
        Me.GroupBox16.Controls.Add(Me.Label74)
        Me.GroupBox16.Controls.Add(Me.Label75)
        Me.GroupBox16.Controls.Add(Me.RKost)
        Me.GroupBox16.Controls.Add(Me.Label76)
        Me.GroupBox16.Controls.Add(Me.Combo14)
        Me.GroupBox16.Location = New System.Drawing.Point(292, 12)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(308, 106)
        Me.GroupBox16.Text = "Kosten"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(190, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Verteilung"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(6, 33)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Bearbeitungskosten"
        '
        'RBebkost
        '
        Me.RBebkost.DataType = GetType(Double)
        Me.RBebkost.Location = New System.Drawing.Point(122, 30)
        Me.RBebkost.Name = "RBebkost"
        Me.RBebkost.Size = New System.Drawing.Size(50, 20)
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(175, 33)
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "%"
        '
        'Combo11
        '
        Me.Combo11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo11.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.Combo11.Location = New System.Drawing.Point(190, 30)
        Me.Combo11.Name = "Combo11"
        Me.Combo11.Size = New System.Drawing.Size(112, 21)
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(6, 58)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Courtage"
        '
        'RCourtage
        '
        Me.RCourtage.DataType = GetType(Double)
        Me.RCourtage.Location = New System.Drawing.Point(122, 55)
        Me.RCourtage.Name = "RCourtage"
        Me.RCourtage.Size = New System.Drawing.Size(50, 20)
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(175, 58)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "%"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(6, 83)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "sonstige Kosten"
        '
        'RKost
        '
        Me.RKost.DataType = GetType(Double)
        Me.RKost.Location = New System.Drawing.Point(122, 80)
        Me.RKost.Name = "RKost"
        Me.RKost.Size = New System.Drawing.Size(50, 20)
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(175, 83)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "€"
        '
        'Combo14
        '
        Me.Combo14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo14.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.Combo14.Location = New System.Drawing.Point(190, 80)
        Me.Combo14.Name = "Combo14"
        Me.Combo14.Size = New System.Drawing.Size(112, 21)
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label15)
        Me.GroupBox15.Controls.Add(Me.RadioButton14)
        Me.GroupBox15.Controls.Add(Me.Combo15)
        Me.GroupBox15.Controls.Add(Me.RadioButton15)
        Me.GroupBox15.Controls.Add(Me.RSVMonatsrate)
        Me.GroupBox15.Controls.Add(Me.RadioButton16)
        Me.GroupBox15.Controls.Add(Me.RSVGesamtsumme)
        Me.GroupBox15.Controls.Add(Me.Label51)
        Me.GroupBox15.Location = New System.Drawing.Point(292, 120)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(308, 104)
        Me.GroupBox15.Text = "Restschuldversicherung"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(190, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Verteilung"
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(6, 31)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Text = "keine"
        '
        'Combo15
        '
        Me.Combo15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo15.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.Combo15.Location = New System.Drawing.Point(190, 30)
        Me.Combo15.Name = "Combo15"
        Me.Combo15.Size = New System.Drawing.Size(112, 21)
        '
        'RadioButton15
        '
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(6, 55)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Text = "Monatsrate"
        '
        'RSVMonatsrate
        '
        Me.RSVMonatsrate.DataType = GetType(Double)
        Me.RSVMonatsrate.Location = New System.Drawing.Point(122, 54)
        Me.RSVMonatsrate.Name = "RSVMonatsrate"
        Me.RSVMonatsrate.Size = New System.Drawing.Size(60, 20)
        '
        'RadioButton16
        '
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.Location = New System.Drawing.Point(6, 79)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Text = "Gesamtsumme"
        '
        'RSVGesamtsumme
        '
        Me.RSVGesamtsumme.DataType = GetType(Double)
        Me.RSVGesamtsumme.Location = New System.Drawing.Point(122, 78)
        Me.RSVGesamtsumme.Name = "RSVGesamtsumme"
        Me.RSVGesamtsumme.Size = New System.Drawing.Size(60, 20)
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(185, 81)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "€"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Label52)
        Me.GroupBox18.Controls.Add(Me.Combo12)
        Me.GroupBox18.Controls.Add(Me.Label63)
        Me.GroupBox18.Controls.Add(Me.combo10)
        Me.GroupBox18.Controls.Add(Me.Label65)
        Me.GroupBox18.Location = New System.Drawing.Point(292, 228)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(308, 68)
        Me.GroupBox18.Text = "Rundung"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(6, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "Rundung"
        '
        'Combo12
        '
        Me.Combo12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo12.Items.AddRange(New Object() {"ohne Rundung", "Folgeraten aufrunden", "Folgeraten abrunden", "Startrate aufrunden", "Startrate abrunden"})
        Me.Combo12.Location = New System.Drawing.Point(115, 17)
        Me.Combo12.Name = "Combo12"
        Me.Combo12.Size = New System.Drawing.Size(185, 21)
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(6, 45)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "Rundung der Raten"
        '
        'combo10
        '
        Me.combo10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo10.Items.AddRange(New Object() {"1", "10", "100"})
        Me.combo10.Location = New System.Drawing.Point(185, 42)
        Me.combo10.Name = "combo10"
        Me.combo10.Size = New System.Drawing.Size(60, 21)
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(248, 45)
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "€"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.fgRKredit)
        Me.GroupBox19.Controls.Add(Me.GroupBox21)
        Me.GroupBox19.Controls.Add(Me.GroupBox20)
        Me.GroupBox19.Location = New System.Drawing.Point(3, 30)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(606, 300)
        Me.GroupBox19.Text = "Kreditablösung"
        '
        'fgRKredit
        '
        Me.fgRKredit.Cols.Count = 6
        Me.fgRKredit.Cols(3).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgRKredit.Location = New System.Drawing.Point(6, 18)
        Me.fgRKredit.Name = "fgRKredit"
        Me.fgRKredit.Size = New System.Drawing.Size(475, 150)
        Me.fgRKredit(0, 1) = "Datum"
        Me.fgRKredit(0, 2) = "Rate"
        Me.fgRKredit(0, 3) = "Zahlungsabstand"
        Me.fgRKredit(0, 4) = "Anz."
        Me.fgRKredit(0, 5) = "letzte Rate"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.Label18)
        Me.GroupBox21.Controls.Add(Me.DBetrag)
        Me.GroupBox21.Controls.Add(Me.Label56)
        Me.GroupBox21.Controls.Add(Me.Label59)
        Me.GroupBox21.Controls.Add(Me.KAuszDatum)
        Me.GroupBox21.Location = New System.Drawing.Point(6, 172)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(250, 75)
        Me.GroupBox21.Text = "Auszahlung"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Betrag"
        '
        'DBetrag
        '
        Me.DBetrag.DataType = GetType(Double)
        Me.DBetrag.Location = New System.Drawing.Point(110, 19)
        Me.DBetrag.Name = "DBetrag"
        Me.DBetrag.Size = New System.Drawing.Size(100, 20)
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(213, 22)
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "€"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 48)
        Me.Label59.Name = "Label59"
        Me.Label59.Text = "Datum"
        '
        'KAuszDatum
        '
        Me.KAuszDatum.Location = New System.Drawing.Point(110, 45)
        Me.KAuszDatum.Name = "KAuszDatum"
        Me.KAuszDatum.Size = New System.Drawing.Size(100, 20)
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.Label34)
        Me.GroupBox20.Controls.Add(Me.Label19)
        Me.GroupBox20.Controls.Add(Me.BKosten)
        Me.GroupBox20.Controls.Add(Me.Label17)
        Me.GroupBox20.Controls.Add(Me.Combo17)
        Me.GroupBox20.Controls.Add(Me.Label20)
        Me.GroupBox20.Controls.Add(Me.SOkosten)
        Me.GroupBox20.Controls.Add(Me.Label21)
        Me.GroupBox20.Controls.Add(Me.combo18)
        Me.GroupBox20.Controls.Add(Me.Label22)
        Me.GroupBox20.Controls.Add(Me.RVersicherung)
        Me.GroupBox20.Controls.Add(Me.Label33)
        Me.GroupBox20.Controls.Add(Me.combo19)
        Me.GroupBox20.Location = New System.Drawing.Point(262, 172)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(338, 110)
        Me.GroupBox20.Text = "Kosten"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(215, 14)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Verteilung"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Bearbeitungskosten"
        '
        'BKosten
        '
        Me.BKosten.DataType = GetType(Double)
        Me.BKosten.Location = New System.Drawing.Point(120, 32)
        Me.BKosten.Name = "BKosten"
        Me.BKosten.Size = New System.Drawing.Size(70, 20)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(193, 35)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "€"
        '
        'Combo17
        '
        Me.Combo17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo17.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.Combo17.Location = New System.Drawing.Point(215, 32)
        Me.Combo17.Name = "Combo17"
        Me.Combo17.Size = New System.Drawing.Size(115, 21)
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "sonstige Kosten"
        '
        'SOkosten
        '
        Me.SOkosten.DataType = GetType(Double)
        Me.SOkosten.Location = New System.Drawing.Point(120, 58)
        Me.SOkosten.Name = "SOkosten"
        Me.SOkosten.Size = New System.Drawing.Size(70, 20)
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(193, 61)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "€"
        '
        'combo18
        '
        Me.combo18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo18.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.combo18.Location = New System.Drawing.Point(215, 58)
        Me.combo18.Name = "combo18"
        Me.combo18.Size = New System.Drawing.Size(115, 21)
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 87)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Restschuldvers."
        '
        'RVersicherung
        '
        Me.RVersicherung.DataType = GetType(Double)
        Me.RVersicherung.Location = New System.Drawing.Point(120, 84)
        Me.RVersicherung.Name = "RVersicherung"
        Me.RVersicherung.Size = New System.Drawing.Size(70, 20)
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(193, 87)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "€"
        '
        'combo19
        '
        Me.combo19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo19.Items.AddRange(New Object() {"Zinsverteilung", "sofortiger Aufwand", "Verteilung"})
        Me.combo19.Location = New System.Drawing.Point(215, 84)
        Me.combo19.Name = "combo19"
        Me.combo19.Size = New System.Drawing.Size(115, 21)
        '
        'fgErgebnisKurz
        '
        Me.fgErgebnisKurz.Cols.Count = 6
        Me.fgErgebnisKurz.Location = New System.Drawing.Point(6, 18)
        Me.fgErgebnisKurz.Name = "fgErgebnisKurz"
        Me.fgErgebnisKurz.Rows.Count = 26
        Me.fgErgebnisKurz.Size = New System.Drawing.Size(270, 330)
        '
        'Combo6
        '
        Me.Combo6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo6.Items.AddRange(New Object() {"Übersicht", "Tilgungsplan", "Jahresübersicht", "Verrechnungen und Disagio"})
        Me.Combo6.Location = New System.Drawing.Point(8, 19)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Size = New System.Drawing.Size(220, 21)
        '
        'Combo7
        '
        Me.Combo7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo7.Items.AddRange(New Object() {"Gesamttilgungsplan", "Jahresübersicht"})
        Me.Combo7.Location = New System.Drawing.Point(8, 19)
        Me.Combo7.Name = "Combo7"
        Me.Combo7.Size = New System.Drawing.Size(220, 21)
        '
        'fg
        '
        Me.fg.Cols.Count = 30
        Me.fg.Location = New System.Drawing.Point(6, 45)
        Me.fg.Name = "fg"
        Me.fg.Size = New System.Drawing.Size(1000, 335)
        '
        'fgS
        '
        Me.fgS.Location = New System.Drawing.Point(6, 45)
        Me.fgS.Name = "fgS"
        Me.fgS.Size = New System.Drawing.Size(1000, 335)
        '
        'fgD
        '
        Me.fgD.Location = New System.Drawing.Point(6, 45)
        Me.fgD.Name = "fgD"
        Me.fgD.Size = New System.Drawing.Size(1000, 335)
        '
        'fggestilgplan
        '
        Me.fggestilgplan.Cols.Count = 12
        Me.fggestilgplan.Location = New System.Drawing.Point(6, 45)
        Me.fggestilgplan.Name = "fggestilgplan"
        Me.fggestilgplan.Size = New System.Drawing.Size(1000, 335)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(3, 750)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 45)
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(88, 750)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(80, 45)
        '
        'TabC
        '
        Me.TabC.Controls.Add(Me.TabPage1)
        Me.TabC.Controls.Add(Me.TabPage2)
        Me.TabC.Controls.Add(Me.TabPage3)
        Me.TabC.Controls.Add(Me.TabPage4)
        Me.TabC.Controls.Add(Me.TabPage5)
        Me.TabC.Controls.Add(Me.TabPage6)
        Me.TabC.ImageList = Me.ImageList1
        Me.TabC.Location = New System.Drawing.Point(173, 55)
        Me.TabC.Name = "TabC"
        Me.TabC.Size = New System.Drawing.Size(620, 355)
        '
        'TabD
        '
        Me.TabD.Controls.Add(Me.TabPage7)
        Me.TabD.Controls.Add(Me.TabPage8)
        Me.TabD.ImageList = Me.ImageList1
        Me.TabD.Location = New System.Drawing.Point(173, 55)
        Me.TabD.Name = "TabD"
        Me.TabD.Size = New System.Drawing.Size(620, 355)
        '
        'TabInvest
        '
        Me.TabInvest.Controls.Add(Me.TabPage9)
        Me.TabInvest.Controls.Add(Me.TabPage10)
        Me.TabInvest.Controls.Add(Me.TabPage11)
        Me.TabInvest.ImageList = Me.ImageList1
        Me.TabInvest.Location = New System.Drawing.Point(173, 55)
        Me.TabInvest.Name = "TabInvest"
        Me.TabInvest.Size = New System.Drawing.Size(620, 355)
        '
        'TabRatenKredit
        '
        Me.TabRatenKredit.Controls.Add(Me.TabPage12)
        Me.TabRatenKredit.Location = New System.Drawing.Point(173, 55)
        Me.TabRatenKredit.Name = "TabRatenKredit"
        Me.TabRatenKredit.Size = New System.Drawing.Size(620, 355)
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.fgErgebnisKurz)
        Me.GroupBox6.Location = New System.Drawing.Point(800, 55)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(285, 355)
        Me.GroupBox6.Text = "Ergebnis"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Combo6)
        Me.GroupBox2.Controls.Add(Me.Combo7)
        Me.GroupBox2.Controls.Add(Me.fg)
        Me.GroupBox2.Controls.Add(Me.fgS)
        Me.GroupBox2.Controls.Add(Me.fgD)
        Me.GroupBox2.Controls.Add(Me.fggestilgplan)
        Me.GroupBox2.Location = New System.Drawing.Point(173, 415)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1012, 385)
        '
        'EG
        '
        Me.EG.Cols.Count = 6
        Me.EG.Location = New System.Drawing.Point(0, 0)
        Me.EG.Name = "EG"
        Me.EG.Rows.Count = 4421
        Me.EG.Size = New System.Drawing.Size(10, 10)
        Me.EG.Visible = False
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1190, 825)
        Me.Controls.Add(Me.Tree)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.TabC)
        Me.Controls.Add(Me.TabD)
        Me.Controls.Add(Me.TabInvest)
        Me.Controls.Add(Me.TabRatenKredit)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.EG)
        Me.Controls.Add(Me.sst)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Name = "Form1"
        Me.Text = "Allround - Kreditrechner"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Export As System.Windows.Forms.ToolStripButton
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernUnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonNeu As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonSpeichern As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents EG As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fg As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1PdfDocument1 As C1.C1Pdf.C1PdfDocument
    Friend WithEvents TabC As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Tzins As C1.Win.C1Input.C1TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Disagio As C1.Win.C1Input.C1TextBox
    Friend WithEvents zins As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Darlehensbetrag As C1.Win.C1Input.C1TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents combo5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Zinsdatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Tilgungsdatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Zahlungsdatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Kreditdatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Combo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
