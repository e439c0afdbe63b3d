''' <summary>
''' Class with an empty body that declares no fields, properties, methods or handlers.
''' </summary>
Public Class frmSplash
End Class
