''' <summary>
''' Declares class frmbypass with an empty body, adding no fields or methods.
''' </summary>
Public Class frmbypass

End Class
