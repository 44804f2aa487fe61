Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents fgzins As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgstilg As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents fggebühr As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents fgrate As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents check1 As System.Windows.Forms.CheckBox
    Friend WithEvents fgAusz As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents C1Pdf As C1.C1Pdf.C1PdfDocument
    Friend WithEvents fggestilgplan As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Combo6 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Rate As C1.Win.C1Input.C1TextBox
    Friend WithEvents RSchuld As C1.Win.C1Input.C1TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Zinsbindungsdatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Zinsbindung As C1.Win.C1Input.C1TextBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents fgD As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Combo7 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Bezeichnung As C1.Win.C1Input.C1TextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DruckenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabD As System.Windows.Forms.TabControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents fgLVSz As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabInvest As System.Windows.Forms.TabControl
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
End Class
