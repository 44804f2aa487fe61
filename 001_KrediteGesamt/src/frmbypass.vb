''' <summary>
''' Declares a form class that adds no members in this code.
''' </summary>
Public Class frmbypass

End Class
