''' <summary>
''' Declares the Form1 class, which has no members in this body.
''' </summary>
Public Class Form1

End Class
