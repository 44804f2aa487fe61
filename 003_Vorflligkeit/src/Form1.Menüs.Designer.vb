Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Export As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TabelleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErgebnisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDrucken As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TabelleVorschauToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabelleDirektdruckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErgebnisVorschauToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ERgebnisDirektdruckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents combo10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents KProz As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents QE As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents EasyStandardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EasyMaximalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfessionellToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpressumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NutzungsbestimmungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents fgErgebnisKurz As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgstilg As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgzins As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fggebühr As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgrate As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgAusz As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fgD As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fggestilgplan As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents fg As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents C1Pdf As C1.C1Pdf.C1PdfDocument
    Private WithEvents EG As C1.Win.C1FlexGrid.C1FlexGrid

End Class
