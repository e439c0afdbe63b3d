Option Explicit On
Imports System.Data.SQLite

Namespace UserClasses

    ''' <summary>
    ''' The user's row in table UserInformation of the master file, with the user's colour codes.
    ''' </summary>
    Public Class UserInformation

        Private _dirty As Boolean
        Private _database As SQLiteConnection
        Private _UserInformationID As Integer = 0
        Private _SerialNumber As String = String.Empty
        Private _FirstName As String = String.Empty
        Private _LastName As String = String.Empty
        Private _EmailAddress As String = String.Empty
        Private _ColorCodes As New List(Of ColorCode)

        Public Property Database As SQLiteConnection
            Get
                Return _database
            End Get
            Set(value As SQLiteConnection)
                _database = value
            End Set
        End Property
        Public Property SerialNumber As String
            Get
                Return _SerialNumber
            End Get
            Set(value As String)
                If _SerialNumber <> value Then
                    _dirty = True
                    _SerialNumber = value
                End If
            End Set
        End Property
        Public Property FirstName As String
            Get
                Return _FirstName
            End Get
            Set(value As String)
                If _FirstName <> value Then
                    _dirty = True
                    _FirstName = value
                End If
            End Set
        End Property
        Public Property LastName As String
            Get
                Return _LastName
            End Get
            Set(value As String)
                If _LastName <> value Then
                    _dirty = True
                    _LastName = value
                End If
            End Set
        End Property
        Public Property EmailAddress As String
            Get
                Return _EmailAddress
            End Get
            Set(value As String)
                If _EmailAddress <> value Then
                    _dirty = True
                    _EmailAddress = value
                End If
            End Set
        End Property
        Public Property ColorCodes As List(Of ColorCode)
            Get
                Return _ColorCodes
            End Get
            Set(value As List(Of ColorCode))
                _ColorCodes = value
            End Set
        End Property

        Public Function InsertNewRecord(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            _database = db
            Return True
        End Function
        Public Function Init(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            _database = db
            Return True
        End Function
        Public Function LoadColorCodes(ByRef ErrorMessage As String) As Boolean
            Return True
        End Function
        Public Function CreateDefaultColorCodes(ByRef ErrorMessage As String) As Boolean
            Return True
        End Function
    End Class
End Namespace
