''' <summary>
''' Declares the form frmExplosion, which adds no members or handlers.
''' </summary>
Public Class frmExplosion

End Class
