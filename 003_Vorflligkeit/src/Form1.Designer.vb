Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalenderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaschenrechnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NutzungsbestimmungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNeu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.Berechnen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDrucken = New System.Windows.Forms.ToolStripSplitButton()
        Me.TabelleVorschauToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabelleDirektdruckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErgebnisVorschauToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ERgebnisDirektdruckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Export = New System.Windows.Forms.ToolStripSplitButton()
        Me.TabelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErgebnisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripExcel = New System.Windows.Forms.ToolStripSplitButton()
        Me.TabelleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErgebnisToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.EasyStandardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EasyMaximalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfessionellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sst = New System.Windows.Forms.StatusStrip()
        Me.TTs = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.fgErgebnisKurz = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.fg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgD = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgV = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgDis = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgRAP = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgEfftableau = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgBarwerttableau = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgS = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgSt = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fggestilgplan = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.EG = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Bezeichnung = New C1.Win.C1Input.C1TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Darlehensbetrag = New C1.Win.C1Input.C1TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Disagio = New C1.Win.C1Input.C1TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.zins = New C1.Win.C1Input.C1TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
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
        Me.QE = New System.Windows.Forms.RichTextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Zinsbindung = New C1.Win.C1Input.C1TextBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Zinsbindungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Kreditdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Zahlungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tilgungsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Zinsdatum = New C1.Win.C1Input.C1DateEdit()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.combo5 = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.fgstilg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.fgzins = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.fggebühr = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.fgrate = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.fgAusz = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.check1 = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Combo9 = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Ablösetermin = New C1.Win.C1Input.C1DateEdit()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.RZins = New C1.Win.C1Input.C1TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.BebGeb = New C1.Win.C1Input.C1TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.VerwKost = New C1.Win.C1Input.C1TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Combo8 = New System.Windows.Forms.ComboBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.fgWZins = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.combo10 = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.KProz = New C1.Win.C1Input.C1TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.fgSteu = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.sst.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabC.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.Bezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Darlehensbetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Disagio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.zins, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Tzins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RSchuld, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.Zinsbindung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Zinsbindungsdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Kreditdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Zahlungsdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tilgungsdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Zinsdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.Ablösetermin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RZins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BebGeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VerwKost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.KProz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.BearbeitenToolStripMenuItem, Me.OptionenToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.ToolStripMenuItem2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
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
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerwaltungToolStripMenuItem})
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'VerwaltungToolStripMenuItem
        '
        Me.VerwaltungToolStripMenuItem.Name = "VerwaltungToolStripMenuItem"
        Me.VerwaltungToolStripMenuItem.Text = "Einstellungen"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KalenderToolStripMenuItem, Me.TaschenrechnerToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Text = "Extras"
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
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HilfeToolStripMenuItem, Me.ToolStripMenuItem3, Me.ImpressumToolStripMenuItem, Me.NutzungsbestimmungenToolStripMenuItem, Me.UpdateToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "?"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "Fachbeitrag Vorfälligkeitsentschädigung"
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
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Text = "Update-Prüfung"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNeu, Me.ToolStripButtonSpeichern, Me.Berechnen, Me.ToolStripDrucken, Me.Export, Me.ToolStripExcel, Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonNeu
        '
        Me.ToolStripButtonNeu.Name = "ToolStripButtonNeu"
        Me.ToolStripButtonNeu.Text = "Neu"
        '
        'ToolStripButtonSpeichern
        '
        Me.ToolStripButtonSpeichern.Name = "ToolStripButtonSpeichern"
        Me.ToolStripButtonSpeichern.Text = "Speichern"
        '
        'Berechnen
        '
        Me.Berechnen.Name = "Berechnen"
        Me.Berechnen.Text = "Berechnen"
        '
        'ToolStripDrucken
        '
        Me.ToolStripDrucken.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TabelleVorschauToolStripMenuItem, Me.TabelleDirektdruckToolStripMenuItem, Me.ErgebnisVorschauToolStripMenuItem, Me.ERgebnisDirektdruckToolStripMenuItem})
        Me.ToolStripDrucken.Name = "ToolStripDrucken"
        Me.ToolStripDrucken.Text = "Drucken"
        '
        'TabelleVorschauToolStripMenuItem
        '
        Me.TabelleVorschauToolStripMenuItem.Name = "TabelleVorschauToolStripMenuItem"
        Me.TabelleVorschauToolStripMenuItem.Text = "Tabelle - Vorschau"
        '
        'TabelleDirektdruckToolStripMenuItem
        '
        Me.TabelleDirektdruckToolStripMenuItem.Name = "TabelleDirektdruckToolStripMenuItem"
        Me.TabelleDirektdruckToolStripMenuItem.Text = "Tabelle - Direktdruck"
        '
        'ErgebnisVorschauToolStripMenuItem
        '
        Me.ErgebnisVorschauToolStripMenuItem.Name = "ErgebnisVorschauToolStripMenuItem"
        Me.ErgebnisVorschauToolStripMenuItem.Text = "Ergebnis - Vorschau"
        '
        'ERgebnisDirektdruckToolStripMenuItem
        '
        Me.ERgebnisDirektdruckToolStripMenuItem.Name = "ERgebnisDirektdruckToolStripMenuItem"
        Me.ERgebnisDirektdruckToolStripMenuItem.Text = "Ergebnis - Direktdruck"
        '
        'Export
        '
        Me.Export.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TabelleToolStripMenuItem, Me.ErgebnisToolStripMenuItem})
        Me.Export.Name = "Export"
        Me.Export.Text = "PDF"
        '
        'TabelleToolStripMenuItem
        '
        Me.TabelleToolStripMenuItem.Name = "TabelleToolStripMenuItem"
        Me.TabelleToolStripMenuItem.Text = "Tabelle"
        '
        'ErgebnisToolStripMenuItem
        '
        Me.ErgebnisToolStripMenuItem.Name = "ErgebnisToolStripMenuItem"
        Me.ErgebnisToolStripMenuItem.Text = "Ergebnis"
        '
        'ToolStripExcel
        '
        Me.ToolStripExcel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TabelleToolStripMenuItem1, Me.ErgebnisToolStripMenuItem1})
        Me.ToolStripExcel.Name = "ToolStripExcel"
        Me.ToolStripExcel.Text = "Excel"
        '
        'TabelleToolStripMenuItem1
        '
        Me.TabelleToolStripMenuItem1.Name = "TabelleToolStripMenuItem1"
        Me.TabelleToolStripMenuItem1.Text = "Tabelle"
        '
        'ErgebnisToolStripMenuItem1
        '
        Me.ErgebnisToolStripMenuItem1.Name = "ErgebnisToolStripMenuItem1"
        Me.ErgebnisToolStripMenuItem1.Text = "Ergebnis"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "Einstellungen"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EasyStandardToolStripMenuItem, Me.EasyMaximalToolStripMenuItem, Me.ProfessionellToolStripMenuItem})
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "Easy"
        '
        'EasyStandardToolStripMenuItem
        '
        Me.EasyStandardToolStripMenuItem.Name = "EasyStandardToolStripMenuItem"
        Me.EasyStandardToolStripMenuItem.Text = "Easy - Standard"
        '
        'EasyMaximalToolStripMenuItem
        '
        Me.EasyMaximalToolStripMenuItem.Name = "EasyMaximalToolStripMenuItem"
        Me.EasyMaximalToolStripMenuItem.Text = "Easy - Maximal"
        '
        'ProfessionellToolStripMenuItem
        '
        Me.ProfessionellToolStripMenuItem.Name = "ProfessionellToolStripMenuItem"
        Me.ProfessionellToolStripMenuItem.Text = "Professionell"
        '
        'sst
        '
        Me.sst.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TTs, Me.ToolStripStatusLabel1})
        Me.sst.Location = New System.Drawing.Point(0, 770)
        Me.sst.Name = "sst"
        Me.sst.Size = New System.Drawing.Size(1000, 22)
        Me.sst.TabIndex = 2
        Me.sst.Text = "StatusStrip1"
        '
        'TTs
        '
        Me.TTs.Name = "TTs"
        Me.TTs.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Dim Datenmarke As New System.Drawing.Bitmap(16, 16)
        System.Drawing.Graphics.FromImage(Datenmarke).FillEllipse(System.Drawing.Brushes.SeaGreen, 3, 3, 10, 10)
        Me.ImageList1.Images.Add(Datenmarke)
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Combo6)
        Me.GroupBox6.Controls.Add(Me.fgErgebnisKurz)
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Location = New System.Drawing.Point(712, 52)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(284, 404)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.Text = "Ergebnis"
        '
        'Combo6
        '
        Me.Combo6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo6.FormattingEnabled = True
        Me.Combo6.Items.AddRange(New Object() {"Tilgungsplan erweitert", "Tilgungsplan jahresweise", "Tilgungsplan Detail", "Vorfälligkeitsentschädigung", "Disagioerstattung", "Zins- und Disagioabgrenzung", "Effektivzins", "Barwert", "Tilgungsplan Standard", "Steuerersparnis"})
        Me.Combo6.Location = New System.Drawing.Point(8, 19)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Size = New System.Drawing.Size(268, 21)
        Me.Combo6.TabIndex = 0
        '
        'fgErgebnisKurz
        '
        Me.fgErgebnisKurz.Rows.Count = 34
        Me.fgErgebnisKurz.Cols.Count = 6
        Me.fgErgebnisKurz.Location = New System.Drawing.Point(8, 46)
        Me.fgErgebnisKurz.Name = "fgErgebnisKurz"
        Me.fgErgebnisKurz.Size = New System.Drawing.Size(265, 350)
        Me.fgErgebnisKurz.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.fg)
        Me.GroupBox2.Controls.Add(Me.fgD)
        Me.GroupBox2.Controls.Add(Me.fgV)
        Me.GroupBox2.Controls.Add(Me.fgDis)
        Me.GroupBox2.Controls.Add(Me.fgRAP)
        Me.GroupBox2.Controls.Add(Me.fgEfftableau)
        Me.GroupBox2.Controls.Add(Me.fgBarwerttableau)
        Me.GroupBox2.Controls.Add(Me.fgS)
        Me.GroupBox2.Controls.Add(Me.fgSt)
        Me.GroupBox2.Controls.Add(Me.fggestilgplan)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Location = New System.Drawing.Point(3, 458)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(993, 308)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Tabelle"
        '
        'fg
        '
        Me.fg.Cols.Count = 30
        Me.fg.Location = New System.Drawing.Point(6, 20)
        Me.fg.Name = "fg"
        Me.fg.Size = New System.Drawing.Size(980, 280)
        Me.fg.TabIndex = 0
        '
        'fgD
        '
        Me.fgD.Location = New System.Drawing.Point(6, 20)
        Me.fgD.Name = "fgD"
        Me.fgD.Size = New System.Drawing.Size(980, 280)
        Me.fgD.TabIndex = 1
        '
        'fgV
        '
        Me.fgV.Cols.Count = 11
        Me.fgV.Location = New System.Drawing.Point(6, 20)
        Me.fgV.Name = "fgV"
        Me.fgV.Size = New System.Drawing.Size(980, 280)
        Me.fgV.TabIndex = 2
        '
        'fgDis
        '
        Me.fgDis.Rows.Count = 11
        Me.fgDis.Cols.Count = 4
        Me.fgDis.Location = New System.Drawing.Point(6, 20)
        Me.fgDis.Name = "fgDis"
        Me.fgDis.Size = New System.Drawing.Size(980, 280)
        Me.fgDis.TabIndex = 3
        '
        'fgRAP
        '
        Me.fgRAP.Cols.Count = 8
        Me.fgRAP.Rows.Fixed = 2
        Me.fgRAP.Location = New System.Drawing.Point(6, 20)
        Me.fgRAP.Name = "fgRAP"
        Me.fgRAP.Size = New System.Drawing.Size(980, 280)
        Me.fgRAP.TabIndex = 4
        '
        'fgEfftableau
        '
        Me.fgEfftableau.Location = New System.Drawing.Point(6, 20)
        Me.fgEfftableau.Name = "fgEfftableau"
        Me.fgEfftableau.Size = New System.Drawing.Size(980, 280)
        Me.fgEfftableau.TabIndex = 5
        '
        'fgBarwerttableau
        '
        Me.fgBarwerttableau.Location = New System.Drawing.Point(6, 20)
        Me.fgBarwerttableau.Name = "fgBarwerttableau"
        Me.fgBarwerttableau.Size = New System.Drawing.Size(980, 280)
        Me.fgBarwerttableau.TabIndex = 6
        '
        'fgS
        '
        Me.fgS.Location = New System.Drawing.Point(6, 20)
        Me.fgS.Name = "fgS"
        Me.fgS.Size = New System.Drawing.Size(980, 280)
        Me.fgS.TabIndex = 7
        '
        'fgSt
        '
        Me.fgSt.Cols.Count = 14
        Me.fgSt.Location = New System.Drawing.Point(6, 20)
        Me.fgSt.Name = "fgSt"
        Me.fgSt.Size = New System.Drawing.Size(980, 280)
        Me.fgSt.TabIndex = 8
        '
        'fggestilgplan
        '
        Me.fggestilgplan.Location = New System.Drawing.Point(6, 20)
        Me.fggestilgplan.Name = "fggestilgplan"
        Me.fggestilgplan.Size = New System.Drawing.Size(980, 280)
        Me.fggestilgplan.TabIndex = 9
        '
        'EG
        '
        Me.EG.Rows.Count = 321
        Me.EG.Cols.Count = 6
        Me.EG.Location = New System.Drawing.Point(0, 0)
        Me.EG.Name = "EG"
        Me.EG.Size = New System.Drawing.Size(1, 1)
        Me.EG.TabIndex = 2
        '
        'TabC
        '
        Me.TabC.Controls.Add(Me.TabPage1)
        Me.TabC.Controls.Add(Me.TabPage2)
        Me.TabC.Controls.Add(Me.TabPage3)
        Me.TabC.Controls.Add(Me.TabPage4)
        Me.TabC.Controls.Add(Me.TabPage5)
        Me.TabC.Controls.Add(Me.TabPage6)
        Me.TabC.Controls.Add(Me.TabPage7)
        Me.TabC.Controls.Add(Me.TabPage8)
        Me.TabC.ImageList = Me.ImageList1
        Me.TabC.SelectedIndex = 0
        Me.TabC.Location = New System.Drawing.Point(3, 52)
        Me.TabC.Name = "TabC"
        Me.TabC.Size = New System.Drawing.Size(700, 400)
        Me.TabC.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.QE)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(692, 374)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Grunddaten"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.Bezeichnung)
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(330, 48)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.Text = "Kredit"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(8, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Bezeichnung"
        '
        'Bezeichnung
        '
        Me.Bezeichnung.ErrorInfo.ShowErrorMessage = False
        Me.Bezeichnung.Location = New System.Drawing.Point(110, 18)
        Me.Bezeichnung.Name = "Bezeichnung"
        Me.Bezeichnung.Size = New System.Drawing.Size(210, 20)
        Me.Bezeichnung.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.combo1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Darlehensbetrag)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Disagio)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.zins)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Location = New System.Drawing.Point(6, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 140)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Text = "Darlehen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Darlehensart"
        '
        'combo1
        '
        Me.combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo1.FormattingEnabled = True
        Me.combo1.Items.AddRange(New Object() {"Annuitätendarlehen", "Tilgungskredit", "Festdarlehen"})
        Me.combo1.Location = New System.Drawing.Point(130, 18)
        Me.combo1.Name = "combo1"
        Me.combo1.Size = New System.Drawing.Size(160, 21)
        Me.combo1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Darlehensbetrag"
        '
        'Darlehensbetrag
        '
        Me.Darlehensbetrag.DataType = GetType(Double)
        Me.Darlehensbetrag.ErrorInfo.ShowErrorMessage = False
        Me.Darlehensbetrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Darlehensbetrag.Location = New System.Drawing.Point(130, 45)
        Me.Darlehensbetrag.Name = "Darlehensbetrag"
        Me.Darlehensbetrag.Size = New System.Drawing.Size(90, 20)
        Me.Darlehensbetrag.TabIndex = 3
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(225, 49)
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "€"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Disagio"
        '
        'Disagio
        '
        Me.Disagio.DataType = GetType(Double)
        Me.Disagio.ErrorInfo.ShowErrorMessage = False
        Me.Disagio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Disagio.Location = New System.Drawing.Point(130, 71)
        Me.Disagio.Name = "Disagio"
        Me.Disagio.Size = New System.Drawing.Size(90, 20)
        Me.Disagio.TabIndex = 6
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(225, 75)
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Zinssatz"
        '
        'zins
        '
        Me.zins.DataType = GetType(Double)
        Me.zins.ErrorInfo.ShowErrorMessage = False
        Me.zins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.zins.Location = New System.Drawing.Point(130, 97)
        Me.zins.Name = "zins"
        Me.zins.Size = New System.Drawing.Size(90, 20)
        Me.zins.TabIndex = 9
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(225, 101)
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "%"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Disagio mitfinanzieren"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(130, 119)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 12
        Me.CheckBox1.Text = "Ja"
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
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Location = New System.Drawing.Point(6, 202)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(330, 100)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Tilgung"
        '
        'RadioButton1
        '
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Tilgungssatz"
        '
        'Tzins
        '
        Me.Tzins.DataType = GetType(Double)
        Me.Tzins.ErrorInfo.ShowErrorMessage = False
        Me.Tzins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tzins.Location = New System.Drawing.Point(130, 18)
        Me.Tzins.Name = "Tzins"
        Me.Tzins.Size = New System.Drawing.Size(90, 20)
        Me.Tzins.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(225, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "%"
        '
        'RadioButton2
        '
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(8, 46)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabIndex = 3
        Me.RadioButton2.Text = "Rate"
        '
        'Rate
        '
        Me.Rate.DataType = GetType(Double)
        Me.Rate.ErrorInfo.ShowErrorMessage = False
        Me.Rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Rate.Location = New System.Drawing.Point(130, 44)
        Me.Rate.Name = "Rate"
        Me.Rate.Size = New System.Drawing.Size(90, 20)
        Me.Rate.TabIndex = 4
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(225, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "€"
        '
        'RadioButton6
        '
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabIndex = 6
        Me.RadioButton6.Text = "Restschuld"
        '
        'RSchuld
        '
        Me.RSchuld.DataType = GetType(Double)
        Me.RSchuld.ErrorInfo.ShowErrorMessage = False
        Me.RSchuld.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RSchuld.Location = New System.Drawing.Point(130, 70)
        Me.RSchuld.Name = "RSchuld"
        Me.RSchuld.Size = New System.Drawing.Size(90, 20)
        Me.RSchuld.TabIndex = 7
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(225, 74)
        Me.Label25.Name = "Label25"
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "€"
        '
        'QE
        '
        Me.QE.Location = New System.Drawing.Point(6, 306)
        Me.QE.Name = "QE"
        Me.QE.Size = New System.Drawing.Size(330, 60)
        Me.QE.TabIndex = 3
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButton3)
        Me.GroupBox5.Controls.Add(Me.RadioButton4)
        Me.GroupBox5.Controls.Add(Me.Zinsbindung)
        Me.GroupBox5.Controls.Add(Me.RadioButton5)
        Me.GroupBox5.Controls.Add(Me.Zinsbindungsdatum)
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Location = New System.Drawing.Point(342, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(340, 100)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.Text = "Laufzeit"
        '
        'RadioButton3
        '
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.Text = "Bis vollständige Tilgung"
        '
        'RadioButton4
        '
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(8, 46)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.Text = "Zinsbindung in Monaten"
        '
        'Zinsbindung
        '
        Me.Zinsbindung.DataType = GetType(Integer)
        Me.Zinsbindung.ErrorInfo.ShowErrorMessage = False
        Me.Zinsbindung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Zinsbindung.Location = New System.Drawing.Point(210, 44)
        Me.Zinsbindung.Name = "Zinsbindung"
        Me.Zinsbindung.Size = New System.Drawing.Size(90, 20)
        Me.Zinsbindung.TabIndex = 2
        '
        'RadioButton5
        '
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.TabIndex = 3
        Me.RadioButton5.Text = "Zinsbindung bis"
        '
        'Zinsbindungsdatum
        '
        Me.Zinsbindungsdatum.Location = New System.Drawing.Point(210, 70)
        Me.Zinsbindungsdatum.Name = "Zinsbindungsdatum"
        Me.Zinsbindungsdatum.Size = New System.Drawing.Size(90, 20)
        Me.Zinsbindungsdatum.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Combo2)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Combo3)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Combo4)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Kreditdatum)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Zahlungsdatum)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Tilgungsdatum)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Zinsdatum)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.combo5)
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Location = New System.Drawing.Point(342, 110)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(340, 256)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.Text = "Termine"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Zahlungsweise"
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Items.AddRange(New Object() {"Monatlich", "Quartalsweise", "Halbjährlich", "Jährlich"})
        Me.Combo2.Location = New System.Drawing.Point(180, 18)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(120, 21)
        Me.Combo2.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Tilgungsverrechnung"
        '
        'Combo3
        '
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Items.AddRange(New Object() {"Monatlich", "Quartalsweise", "Halbjährlich", "Jährlich"})
        Me.Combo3.Location = New System.Drawing.Point(180, 45)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(120, 21)
        Me.Combo3.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Zinsverrechnung"
        '
        'Combo4
        '
        Me.Combo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo4.FormattingEnabled = True
        Me.Combo4.Items.AddRange(New Object() {"Monatlich", "Quartalsweise", "Halbjährlich", "Jährlich"})
        Me.Combo4.Location = New System.Drawing.Point(180, 72)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(120, 21)
        Me.Combo4.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 103)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Kreditauszahlung"
        '
        'Kreditdatum
        '
        Me.Kreditdatum.Location = New System.Drawing.Point(180, 99)
        Me.Kreditdatum.Name = "Kreditdatum"
        Me.Kreditdatum.Size = New System.Drawing.Size(90, 20)
        Me.Kreditdatum.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 129)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "1. Zahlungsrate"
        '
        'Zahlungsdatum
        '
        Me.Zahlungsdatum.Location = New System.Drawing.Point(180, 125)
        Me.Zahlungsdatum.Name = "Zahlungsdatum"
        Me.Zahlungsdatum.Size = New System.Drawing.Size(90, 20)
        Me.Zahlungsdatum.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 155)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "1. Tilgungsverrechnung"
        '
        'Tilgungsdatum
        '
        Me.Tilgungsdatum.Location = New System.Drawing.Point(180, 151)
        Me.Tilgungsdatum.Name = "Tilgungsdatum"
        Me.Tilgungsdatum.Size = New System.Drawing.Size(90, 20)
        Me.Tilgungsdatum.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 181)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "1. Zinsverrechnung"
        '
        'Zinsdatum
        '
        Me.Zinsdatum.Location = New System.Drawing.Point(180, 177)
        Me.Zinsdatum.Name = "Zinsdatum"
        Me.Zinsdatum.Size = New System.Drawing.Size(90, 20)
        Me.Zinsdatum.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 207)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Zinsen bis Tilgungsbeginn"
        '
        'combo5
        '
        Me.combo5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo5.FormattingEnabled = True
        Me.combo5.Items.AddRange(New Object() {"zahlen", "erhöhen Restschuld"})
        Me.combo5.Location = New System.Drawing.Point(180, 203)
        Me.combo5.Name = "combo5"
        Me.combo5.Size = New System.Drawing.Size(120, 21)
        Me.combo5.TabIndex = 15
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.fgstilg)
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(692, 374)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Sondertilgungen"
        '
        'fgstilg
        '
        Me.fgstilg.Cols.Count = 6
        Me.fgstilg(0, 1) = "Datum"
        Me.fgstilg(0, 2) = "Betrag"
        Me.fgstilg(0, 3) = "Zahlungsabstand"
        Me.fgstilg(0, 4) = "Anzahl"
        Me.fgstilg(0, 5) = "Sofortverrechnung"
        Me.fgstilg.Cols(3).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgstilg.Cols(5).DataType = GetType(Boolean)
        Me.fgstilg.Location = New System.Drawing.Point(6, 6)
        Me.fgstilg.Name = "fgstilg"
        Me.fgstilg.Size = New System.Drawing.Size(525, 360)
        Me.fgstilg.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.fgzins)
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(692, 374)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Zinssätze"
        '
        'fgzins
        '
        Me.fgzins.Cols.Count = 3
        Me.fgzins(0, 1) = "Datum"
        Me.fgzins(0, 2) = "Zinssatz"
        Me.fgzins.Location = New System.Drawing.Point(6, 6)
        Me.fgzins.Name = "fgzins"
        Me.fgzins.Size = New System.Drawing.Size(205, 360)
        Me.fgzins.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.fggebühr)
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(692, 374)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Gebühren"
        '
        'fggebühr
        '
        Me.fggebühr.Cols.Count = 6
        Me.fggebühr(0, 1) = "Datum"
        Me.fggebühr(0, 2) = "Beschreibung"
        Me.fggebühr(0, 3) = "Betrag"
        Me.fggebühr(0, 4) = "Zahlungsabstand"
        Me.fggebühr(0, 5) = "Separate Zahlung"
        Me.fggebühr.Cols(4).ComboList = "Einmalig|1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fggebühr.Cols(5).DataType = GetType(Boolean)
        Me.fggebühr.Location = New System.Drawing.Point(6, 6)
        Me.fggebühr.Name = "fggebühr"
        Me.fggebühr.Size = New System.Drawing.Size(535, 360)
        Me.fggebühr.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.fgrate)
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(692, 374)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Ratenänderungen"
        '
        'fgrate
        '
        Me.fgrate.Cols.Count = 5
        Me.fgrate(0, 1) = "Datum"
        Me.fgrate(0, 2) = "Betrag"
        Me.fgrate(0, 3) = "Zahlungsabstand"
        Me.fgrate(0, 4) = "Tilgungsaussetzung"
        Me.fgrate.Cols(3).ComboList = "1 monatlich|3 vierteljährlich|6 halbjährlich|12 jährlich"
        Me.fgrate.Cols(4).DataType = GetType(Boolean)
        Me.fgrate.Location = New System.Drawing.Point(6, 6)
        Me.fgrate.Name = "fgrate"
        Me.fgrate.Size = New System.Drawing.Size(510, 360)
        Me.fgrate.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.fgAusz)
        Me.TabPage6.Controls.Add(Me.check1)
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(692, 374)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Teilauszahlungen"
        '
        'fgAusz
        '
        Me.fgAusz.Cols.Count = 3
        Me.fgAusz(0, 1) = "Datum"
        Me.fgAusz(0, 2) = "Betrag"
        Me.fgAusz.Location = New System.Drawing.Point(6, 6)
        Me.fgAusz.Name = "fgAusz"
        Me.fgAusz.Size = New System.Drawing.Size(235, 360)
        Me.fgAusz.TabIndex = 0
        '
        'check1
        '
        Me.check1.AutoSize = True
        Me.check1.Location = New System.Drawing.Point(250, 8)
        Me.check1.Name = "check1"
        Me.check1.TabIndex = 1
        Me.check1.Text = "Disagio verteilen"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Controls.Add(Me.Combo9)
        Me.TabPage7.Controls.Add(Me.GroupBox8)
        Me.TabPage7.Controls.Add(Me.GroupBox12)
        Me.TabPage7.Controls.Add(Me.GroupBox9)
        Me.TabPage7.UseVisualStyleBackColor = True
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(692, 374)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Vorfälligkeit"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Berechnung"
        '
        'Combo9
        '
        Me.Combo9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo9.FormattingEnabled = True
        Me.Combo9.Items.AddRange(New Object() {"Vorzeitige Ablösung eines Darlehens", "Nichtabnahme eines Darlehens", "Disagioerstattung"})
        Me.Combo9.Location = New System.Drawing.Point(90, 8)
        Me.Combo9.Name = "Combo9"
        Me.Combo9.Size = New System.Drawing.Size(240, 21)
        Me.Combo9.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label5)
        Me.GroupBox8.Controls.Add(Me.Ablösetermin)
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.RZins)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.BebGeb)
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.VerwKost)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.Combo8)
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Location = New System.Drawing.Point(6, 36)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(324, 160)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.Text = "Ablösung"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Ablösetermin"
        '
        'Ablösetermin
        '
        Me.Ablösetermin.Location = New System.Drawing.Point(150, 18)
        Me.Ablösetermin.Name = "Ablösetermin"
        Me.Ablösetermin.Size = New System.Drawing.Size(90, 20)
        Me.Ablösetermin.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Risikozins"
        '
        'RZins
        '
        Me.RZins.DataType = GetType(Double)
        Me.RZins.ErrorInfo.ShowErrorMessage = False
        Me.RZins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RZins.Location = New System.Drawing.Point(150, 44)
        Me.RZins.Name = "RZins"
        Me.RZins.Size = New System.Drawing.Size(90, 20)
        Me.RZins.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(245, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "%"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 74)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Bearbeitungsgebühr"
        '
        'BebGeb
        '
        Me.BebGeb.DataType = GetType(Double)
        Me.BebGeb.ErrorInfo.ShowErrorMessage = False
        Me.BebGeb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BebGeb.Location = New System.Drawing.Point(150, 70)
        Me.BebGeb.Name = "BebGeb"
        Me.BebGeb.Size = New System.Drawing.Size(90, 20)
        Me.BebGeb.TabIndex = 6
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(245, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "€"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "Verwaltungskosten"
        '
        'VerwKost
        '
        Me.VerwKost.DataType = GetType(Double)
        Me.VerwKost.ErrorInfo.ShowErrorMessage = False
        Me.VerwKost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VerwKost.Location = New System.Drawing.Point(150, 96)
        Me.VerwKost.Name = "VerwKost"
        Me.VerwKost.Size = New System.Drawing.Size(90, 20)
        Me.VerwKost.TabIndex = 9
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(245, 100)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "€"
        '
        'Combo8
        '
        Me.Combo8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo8.FormattingEnabled = True
        Me.Combo8.Items.AddRange(New Object() {"Monatlich", "Quartalsweise", "Halbjährlich", "Jährlich"})
        Me.Combo8.Location = New System.Drawing.Point(150, 122)
        Me.Combo8.Name = "Combo8"
        Me.Combo8.Size = New System.Drawing.Size(120, 21)
        Me.Combo8.TabIndex = 11
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Button1)
        Me.GroupBox12.Controls.Add(Me.Button4)
        Me.GroupBox12.Controls.Add(Me.PictureBox4)
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Location = New System.Drawing.Point(6, 200)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(324, 166)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.Text = "Renditen im Internet"
        '
        'Button1
        '
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Location = New System.Drawing.Point(8, 20)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(200, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "F.A.Z.-Index"
        '
        'Button4
        '
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Location = New System.Drawing.Point(8, 50)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(200, 24)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "Kapitalmarktstatistik Bundesbank"
        '
        'PictureBox4
        '
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Location = New System.Drawing.Point(8, 80)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(60, 60)
        Me.PictureBox4.TabIndex = 2
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.fgWZins)
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Location = New System.Drawing.Point(336, 36)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(230, 330)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.Text = "Renditen Hypothekenpfandbriefe"
        '
        'fgWZins
        '
        Me.fgWZins.Rows.Count = 13
        Me.fgWZins.Cols.Count = 3
        Me.fgWZins(0, 1) = "Laufzeit"
        Me.fgWZins(0, 2) = "Rendite"
        Me.fgWZins.Location = New System.Drawing.Point(8, 20)
        Me.fgWZins.Name = "fgWZins"
        Me.fgWZins.Size = New System.Drawing.Size(205, 300)
        Me.fgWZins.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.GroupBox10)
        Me.TabPage8.Controls.Add(Me.GroupBox11)
        Me.TabPage8.UseVisualStyleBackColor = True
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(692, 374)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Steuern"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label22)
        Me.GroupBox10.Controls.Add(Me.combo10)
        Me.GroupBox10.Controls.Add(Me.Label30)
        Me.GroupBox10.Controls.Add(Me.KProz)
        Me.GroupBox10.Controls.Add(Me.Label31)
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(330, 80)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.Text = "Steuerliche Daten"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Gewinnermittlung"
        '
        'combo10
        '
        Me.combo10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo10.FormattingEnabled = True
        Me.combo10.Items.AddRange(New Object() {"Überschuss", "Bestandsvergleich"})
        Me.combo10.Location = New System.Drawing.Point(150, 18)
        Me.combo10.Name = "combo10"
        Me.combo10.Size = New System.Drawing.Size(150, 21)
        Me.combo10.TabIndex = 1
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 49)
        Me.Label30.Name = "Label30"
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Steuerlicher Anteil"
        '
        'KProz
        '
        Me.KProz.DataType = GetType(Double)
        Me.KProz.ErrorInfo.ShowErrorMessage = False
        Me.KProz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.KProz.Location = New System.Drawing.Point(150, 45)
        Me.KProz.Name = "KProz"
        Me.KProz.Size = New System.Drawing.Size(90, 20)
        Me.KProz.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(245, 49)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "%"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.fgSteu)
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Location = New System.Drawing.Point(342, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(230, 300)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.Text = "Steuersätze"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Steuersatz je Jahr ab"
        '
        'fgSteu
        '
        Me.fgSteu.Rows.Count = 11
        Me.fgSteu.Cols.Count = 3
        Me.fgSteu(0, 1) = "Jahr"
        Me.fgSteu(0, 2) = "Steuersatz"
        Me.fgSteu.Location = New System.Drawing.Point(8, 40)
        Me.fgSteu.Name = "fgSteu"
        Me.fgSteu.Size = New System.Drawing.Size(205, 250)
        Me.fgSteu.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 792)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.EG)
        Me.Controls.Add(Me.TabC)
        Me.Controls.Add(Me.sst)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Kredite - Vorfälligkeitsentschädigungen und mehr"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.sst.ResumeLayout(False)
        Me.sst.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabC.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.Bezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Darlehensbetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Disagio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.zins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Tzins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RSchuld, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.Zinsbindung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Zinsbindungsdatum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Kreditdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Zahlungsdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tilgungsdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Zinsdatum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.Ablösetermin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RZins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BebGeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VerwKost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.KProz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNeu As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSpeichern As System.Windows.Forms.ToolStripButton
    Friend WithEvents Berechnen As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernUnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DruckenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RückgängigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AusschneidenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinfügenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KalenderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaschenrechnerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sst As System.Windows.Forms.StatusStrip
    Friend WithEvents TTs As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TabC As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Bezeichnung As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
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
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Zinsbindungsdatum As C1.Win.C1Input.C1DateEdit

End Class
