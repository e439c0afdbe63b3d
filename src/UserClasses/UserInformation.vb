Option Explicit On
Imports System.Data.SQLite

Namespace UserClasses

    ''' <summary>
    ''' The user's row in table UserInformation of the master file, with the user's colour codes.
    ''' </summary>
    Public Class UserInformation

        ''' <summary>
        ''' Set by any text property setter that changes a value, and cleared after a successful
        ''' insert or load; the Database and ColorCodes setters never set it.
        ''' </summary>
        Private _dirty As Boolean
        ''' <summary>
        ''' Connection that LoadColorCodes and CreateDefaultColorCodes use, so InsertNewRecord, Init
        ''' or the Database property must set it before either of them is called.
        ''' </summary>
        Private _database As SQLiteConnection
        ''' <summary>
        ''' Stays 0 until InsertNewRecord or Init stores the row's key.
        ''' </summary>
        Private _UserInformationID As Integer = 0
        Private _SerialNumber As String = String.Empty
        Private _FirstName As String = String.Empty
        Private _LastName As String = String.Empty
        Private _EmailAddress As String = String.Empty
        ''' <summary>
        ''' Only LoadColorCodes and CreateDefaultColorCodes fill this list; Init does not load it.
        ''' </summary>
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
                ' Comparing first means that assigning the same value leaves the object clean.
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
                ' Replaces the list reference without marking the user dirty; later loads clear or
                ' append to whichever list is held here.
                _ColorCodes = value
            End Set
        End Property

        ''' <summary>
        ''' Inserts the user's row; SQLite assigns its key.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            ' The connection is kept so that later colour-code calls use the same file.
            _database = db
            Try
                Using command As SQLiteCommand = _database.CreateCommand
                    ' One command holds two statements, the insert and then the select;
                    ' ExecuteScalar returns the first value of the select as the new key.
                    command.CommandText = "INSERT INTO UserInformation (SerialNumber,FirstName,LastName,EmailAddress)" &
                        " VALUES (@SerialNumber,@FirstName,@LastName,@EmailAddress);SELECT last_insert_rowid() from UserInformation"
                    command.Parameters.AddWithValue("@SerialNumber", _SerialNumber)
                    command.Parameters.AddWithValue("@FirstName", _FirstName)
                    command.Parameters.AddWithValue("@LastName", _LastName)
                    command.Parameters.AddWithValue("@EmailAddress", _EmailAddress)
                    ' The scalar is converted to Integer, and a key of zero is treated as a failed
                    ' insert.
                    Dim newID As Integer = CType(command.ExecuteScalar, Integer)
                    If newID = 0 Then
                        ' Messages are appended rather than replaced, so one ErrorMessage can
                        ' gather messages from several calls.
                        ErrorMessage &= "Unable to insert the new row in UserInformation." & vbCrLf
                        Return False
                    End If
                    _UserInformationID = newID
                    _dirty = False
                    Return True
                End Using
            Catch ex As Exception
                ' Exceptions are rethrown unchanged; only the zero-key case reports through
                ' ErrorMessage.
                Throw
            End Try
        End Function
        ''' <summary>
        ''' Loads the master file's user row (the first one). False with a message when there is none.
        ''' </summary>
        Public Function Init(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            _database = db
            Try
                ' ORDER BY with LIMIT 1 picks the row with the lowest key when the file holds
                ' several.
                Using command As New SQLiteCommand("SELECT UserInformationID,SerialNumber,FirstName,LastName,EmailAddress" &
                    " FROM UserInformation ORDER BY UserInformationID LIMIT 1", _database)
                    Using adapter As New SQLiteDataAdapter(command)
                        Dim dt As New DataTable
                        adapter.Fill(dt)
                        If dt.Rows.Count = 0 Then
                            ErrorMessage &= "The master file holds no user information." & vbCrLf
                            Return False
                        End If
                        Dim dr As DataRow = dt.Rows(0)
                        _UserInformationID = CType(dr.Item("UserInformationID"), Integer)
                        ' CType on a database null would throw, so every text column must hold a
                        ' value.
                        _SerialNumber = CType(dr.Item("SerialNumber"), String)
                        _FirstName = CType(dr.Item("FirstName"), String)
                        _LastName = CType(dr.Item("LastName"), String)
                        _EmailAddress = CType(dr.Item("EmailAddress"), String)
                        _dirty = False
                        Return True
                    End Using
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function
        ''' <summary>
        ''' Replaces ColorCodes with every colour code in the master file, in ID order.
        ''' </summary>
        Public Function LoadColorCodes(ByRef ErrorMessage As String) As Boolean
            Try
                Using command As New SQLiteCommand("SELECT ColorCodeID FROM ColorCode ORDER BY ColorCodeID", _database), adapter As New SQLiteDataAdapter(command)
                    Dim dt As New DataTable
                    adapter.Fill(dt)
                    ' The list is cleared only after the query succeeds. If a later InitWithID
                    ' fails, the list keeps the codes read up to that point.
                    _ColorCodes.Clear()
                    For Each dr As DataRow In dt.Rows
                        Dim code As New ColorCode
                        ' Each code loads itself by ID on the same connection. The first failure
                        ' ends the loop, with its message left in ErrorMessage.
                        If code.InitWithID(CType(dr.Item("ColorCodeID"), Integer), _database, ErrorMessage) = False Then Return False
                        _ColorCodes.Add(code)
                    Next
                    Return True
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function
        ''' <summary>
        ''' Inserts the default colour codes with IDs from 1 and adds them to ColorCodes. ID 1 is the
        ''' Major Turns code that the colour form and the cards keep.
        ''' </summary>
        Public Function CreateDefaultColorCodes(ByRef ErrorMessage As String) As Boolean
            ' Each entry holds a description followed by red, green and blue. Entry i gets
            ' ColorCodeID i + 1, so "Major Turns" is 1 and "C Story" is 4.
            Dim defaults As Object()() = {New Object() {"Major Turns", 255, 0, 0}, New Object() {"A Story", 0, 112, 192},
                New Object() {"B Story", 0, 176, 80}, New Object() {"C Story", 255, 192, 0}}
            Try
                For i As Integer = 0 To defaults.Length - 1
                    ' Values taken from the Object arrays are converted implicitly on assignment,
                    ' and alpha is 255 for every default.
                    Dim code As New ColorCode With {.ColorCodeID = i + 1, .Description = defaults(i)(0), .RedValue = defaults(i)(1),
                        .GreenValue = defaults(i)(2), .BlueValue = defaults(i)(3), .AlphaValue = 255}
                    ' Codes are inserted in order. If a later insert fails, the earlier ones stay
                    ' in the file and in ColorCodes, and the list is not cleared first, so calling
                    ' this after LoadColorCodes appends to what is loaded.
                    If code.InsertNewRecord(_database, ErrorMessage) = False Then Return False
                    _ColorCodes.Add(code)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        End Function
    End Class
End Namespace
