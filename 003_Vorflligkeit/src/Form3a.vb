''' <summary>
''' Declares class Form3a with an empty body, adding no fields or methods.
''' </summary>
Public Class Form3a

End Class
