''' <summary>
''' Asks for an extra headline for printouts and exports; the callers read Plus_Headline.
''' </summary>
Public Class ÜbSchrift

End Class
