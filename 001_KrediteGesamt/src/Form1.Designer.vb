<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.KrediteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MehrkreditrechnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinzelkreditrechnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NutzungsbestimmungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KrediteToolStripMenuItem, Me.EndeToolStripMenuItem, Me.ToolStripMenuItem2, Me.UpdateToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(532, 24)
        Me.MenuStrip1.TabIndex = 55
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'KrediteToolStripMenuItem
        '
        Me.KrediteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MehrkreditrechnerToolStripMenuItem, Me.EinzelkreditrechnerToolStripMenuItem})
        Me.KrediteToolStripMenuItem.Name = "KrediteToolStripMenuItem"
        Me.KrediteToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.KrediteToolStripMenuItem.Text = "Kredite"
        '
        'MehrkreditrechnerToolStripMenuItem
        '
        Me.MehrkreditrechnerToolStripMenuItem.Name = "MehrkreditrechnerToolStripMenuItem"
        Me.MehrkreditrechnerToolStripMenuItem.Size = New System.Drawing.Size(446, 22)
        Me.MehrkreditrechnerToolStripMenuItem.Text = "Einzel- und Mehrkreditrechner - Tilgungskomponenten"
        Me.MehrkreditrechnerToolStripMenuItem.ToolTipText = "Berechnet das Endkapital zu einem vorgegebenen Zeitpunkt"
        '
        'EinzelkreditrechnerToolStripMenuItem
        '
        Me.EinzelkreditrechnerToolStripMenuItem.Name = "EinzelkreditrechnerToolStripMenuItem"
        Me.EinzelkreditrechnerToolStripMenuItem.Size = New System.Drawing.Size(446, 22)
        Me.EinzelkreditrechnerToolStripMenuItem.Text = "Einzelkreditrechner - Vorfälligkeitsentschädigungen - Disagio - Steuern"
        Me.EinzelkreditrechnerToolStripMenuItem.ToolTipText = "Berechnet das Startkapital, das benötigt wird, um das vorgegebene Endvermögen zu " & _
    "einem vorgegebenen Zeitpunkt bei vorgegebenen Sparraten zu erreichen."
        '
        'EndeToolStripMenuItem
        '
        Me.EndeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeendenToolStripMenuItem1})
        Me.EndeToolStripMenuItem.Name = "EndeToolStripMenuItem"
        Me.EndeToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.EndeToolStripMenuItem.Text = "Beenden"
        '
        'BeendenToolStripMenuItem1
        '
        Me.BeendenToolStripMenuItem1.Name = "BeendenToolStripMenuItem1"
        Me.BeendenToolStripMenuItem1.Size = New System.Drawing.Size(120, 22)
        Me.BeendenToolStripMenuItem1.Text = "Beenden"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImpressumToolStripMenuItem, Me.NutzungsbestimmungenToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItem2.Text = "?"
        '
        'ImpressumToolStripMenuItem
        '
        Me.ImpressumToolStripMenuItem.Name = "ImpressumToolStripMenuItem"
        Me.ImpressumToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ImpressumToolStripMenuItem.Text = "Impressum"
        '
        'NutzungsbestimmungenToolStripMenuItem
        '
        Me.NutzungsbestimmungenToolStripMenuItem.Name = "NutzungsbestimmungenToolStripMenuItem"
        Me.NutzungsbestimmungenToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.NutzungsbestimmungenToolStripMenuItem.Text = "Nutzungsbedingungen"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3})
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(105, 20)
        Me.UpdateToolStripMenuItem.Text = "Update-Prüfung"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(667, 22)
        Me.ToolStripMenuItem3.Text = "Dieses Programm wird regelmäßig überarbeit. Prüfen Sie hier durch anklicken, ob Si" & _
    "e die aktuelle Version nutzen."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button12)
        Me.GroupBox1.Controls.Add(Me.Button11)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(22, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(497, 320)
        Me.GroupBox1.TabIndex = 56
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kredite"
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button12.Location = New System.Drawing.Point(6, 106)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(477, 80)
        Me.Button12.TabIndex = 1
        Me.Button12.Text = "Einzelkreditrechner - Vorfälligkeitsentschädigungen - Disagio - Steuern"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button11.Location = New System.Drawing.Point(6, 20)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(477, 80)
        Me.Button11.TabIndex = 0
        Me.Button11.Text = "Einzel- und Mehrkreditrechner - Tilgungskomponenten"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 32000
        Me.ToolTip1.InitialDelay = 5
        Me.ToolTip1.ReshowDelay = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 384)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kredit - Rechner - ALLEVIO-Version 1.8"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents KrediteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MehrkreditrechnerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinzelkreditrechnerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpressumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NutzungsbestimmungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
