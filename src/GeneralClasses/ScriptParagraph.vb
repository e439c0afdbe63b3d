' Plain holder for one script paragraph, with a second character, text and parenthetical alongside
' the first.
Namespace GeneralClasses
Public Class ScriptParagraph
    Public ElementType As String
    Public ParagraphText As String
    Public Character As String
    Public Parenthetical As String

    Public ParagraphText2 As String
    Public Character2 As String
    Public Parenthetical2 As String

End Class
End Namespace
