Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Fondsbezeichnung As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents InvAuszDatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Kursgewinn As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Ausgabeaufschlag As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents fgInvE As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgInvZ As C1.Win.C1FlexGrid.C1FlexGrid

    Friend WithEvents TabRatenKredit As TabControl
    Friend WithEvents TabPage12 As TabPage
    Friend WithEvents Combo13 As ComboBox
    Friend WithEvents Label55 As Label
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents RKost As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label76 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents RCourtage As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label73 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents RBebkost As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label72 As Label
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents RSVGesamtsumme As C1.Win.C1Input.C1TextBox
    Friend WithEvents RSVMonatsrate As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label51 As Label
    Friend WithEvents RadioButton16 As RadioButton
    Friend WithEvents RadioButton15 As RadioButton
    Friend WithEvents RadioButton14 As RadioButton
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents RKreditbezeichnung As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents RRatbeginndatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents RAuszDatum As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents GroupBox18 As GroupBox
    Friend WithEvents Combo12 As ComboBox
    Friend WithEvents Label52 As Label
    Friend WithEvents Label65 As Label
    Friend WithEvents combo10 As ComboBox
End Class
