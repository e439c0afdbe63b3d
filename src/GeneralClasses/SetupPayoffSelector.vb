' Plain holder pairing a numeric item type and a description with an untyped item object; the
' properties only store and return values, so nothing checks that ItemType matches what ItemObject
' holds.
Namespace GeneralClasses
Public Class SetupPayoffSelector
    Private _ItemType As Int16
    Private _Description As String
    Private _ItemObject As Object
    Property ItemType As Int16
        Get
            Return _ItemType
        End Get
        Set(ByVal value As Int16)
            _ItemType = value
        End Set
    End Property
    Property Description As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property
    Property ItemObject As Object
        Get
            Return _ItemObject
        End Get
        Set(ByVal value As Object)
            _ItemObject = value
        End Set
    End Property
End Class
End Namespace
