''' <summary>
''' Holds a page number kept as text together with a Long offset.
''' </summary>
Public Class ScriptPageOffset
    Public PageNumber As String
    Public Offset As Long
End Class
