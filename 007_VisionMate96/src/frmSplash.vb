''' <summary>
''' Used as the startup main form. Its only content is the designer's logo picture.
''' </summary>
Partial Public Class frmSplash

End Class
