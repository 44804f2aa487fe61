''' <summary>
''' A Windows Forms form that adds no members or behaviour.
''' </summary>
Public Class frmbypass
	Inherits System.Windows.Forms.Form
End Class
