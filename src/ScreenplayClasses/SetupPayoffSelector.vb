' Holds an ID, a description and a link ID as plain properties, with no dirty tracking or database
' access. The empty constructor leaves Description as Nothing and both IDs at 0.
Namespace ScreenplayClasses
Public Class SetupPayoffSelector

    Private _ID As Integer

    Private _Description As String
    Private _LinkID As Integer

    Public Property ID As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    Public Property LinkID As Integer
        Get
            Return _LinkID
        End Get
        Set(value As Integer)
            _LinkID = value
        End Set
    End Property

    Public Sub New()

    End Sub

End Class
End Namespace
