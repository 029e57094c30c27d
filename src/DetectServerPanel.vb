''' <summary>
''' Declares the DetectServerPanel class, which has no members in this declaration.
''' </summary>
Public Class DetectServerPanel

End Class
