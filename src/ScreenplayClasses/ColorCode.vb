' Wraps one row of the SQLite ColorCode table in memory: a description plus red, green, blue and
' alpha values belonging to one screenplay. A ColorCode gets its connection from InitWithID,
' InsertNewRecord or the Database property, and Save and Delete need that connection to be set
' first. Each property setter marks the object dirty only when the value really changes, and Save
' sends an UPDATE only while that flag is set. InsertNewRecord can either let SQLite choose the
' row ID or insert the row under an ID the caller has already set. Reported failures are appended
' to the caller's ErrorMessage, and exceptions are rethrown unchanged.
Namespace ScreenplayClasses
Public Class ColorCode
    ''' <summary>
    ''' True once a setter has changed a field since the last load, insert, save or delete; Save
    ''' skips the UPDATE while it is False.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Shared by every command this object runs; none of these methods opens or closes it.
    ''' </summary>
    Private _database As SQLite.SQLiteConnection
    ''' <summary>
    ''' Also selects the insert form: 0 lets SQLite assign the ID, while any positive value is
    ''' written into the new row as given.
    ''' </summary>
    Private _ColorCodeID As Integer = 0
    Private _ScreenplayID As Integer = 0
    ''' <summary>
    ''' A new object starts with this description, colour values 0, 0, 0 and alpha 255 until it is
    ''' loaded or its properties are set.
    ''' </summary>
    Private _Description As String = "New Color Code"
    ''' <summary>
    ''' The colour values are Short and nothing checks their range, so a value such as 300 or -1 is
    ''' stored exactly as given.
    ''' </summary>
    Private _RedValue As Short = 0
    Private _GreenValue As Short = 0
    Private _BlueValue As Short = 0
    Private _AlphaValue As Short = 255
    Public Property Database() As SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property
    ''' <summary>
    ''' The setter writes the flag directly, so setting it True forces the next Save to run even
    ''' when no field changed.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            _dirty = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this before InsertNewRecord makes the insert use that exact ID; changing it later
    ''' marks the object dirty, and Save then targets the row with the new ID.
    ''' </summary>
    Public Property ColorCodeID() As Integer
        Get
            Return _ColorCodeID
        End Get
        Set(ByVal value As Integer)
            If _ColorCodeID <> value Then
                _dirty = True
                _ColorCodeID = value
            End If
        End Set
    End Property
    Public Property ScreenplayID() As Integer
        Get
            Return _ScreenplayID
        End Get
        Set(ByVal value As Integer)
            If _ScreenplayID <> value Then
                _dirty = True
                _ScreenplayID = value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so swapping one
            ' for the other does not mark the object dirty.
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property
    Public Property RedValue() As Short
        Get
            Return _RedValue
        End Get
        Set(ByVal value As Short)
            If _RedValue <> value Then
                _dirty = True
                _RedValue = value
            End If
        End Set
    End Property
    Public Property GreenValue() As Short
        Get
            Return _GreenValue
        End Get
        Set(ByVal value As Short)
            If _GreenValue <> value Then
                _dirty = True
                _GreenValue = value
            End If
        End Set
    End Property
    Public Property BlueValue() As Short
        Get
            Return _BlueValue
        End Get
        Set(ByVal value As Short)
            If _BlueValue <> value Then
                _dirty = True
                _BlueValue = value
            End If
        End Set
    End Property
    Public Property AlphaValue() As Short
        Get
            Return _AlphaValue
        End Get
        Set(ByVal value As Short)
            If _AlphaValue <> value Then
                _dirty = True
                _AlphaValue = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The ID and connection are stored before the query runs, so they remain set on the object
    ''' even when no row is found.
    ''' </summary>
    Public Function InitWithID(ID As Integer, ByRef db As SQLite.SQLiteConnection,
                           ByRef ErrorMessage As String) As Boolean
        _database = db
        _ColorCodeID = ID
        Dim query As String = "SELECT ScreenplayID,Description,RedValue,GreenValue,BlueValue,AlphaValue FROM ColorCode WHERE ColorCodeID = " & ID.ToString
        Try
            ' The command and the adapter share one Using block and are both disposed when it
            ' exits, including on the early False return.
            Using command As New SQLite.SQLiteCommand(query, _database), adapter As New SQLite.SQLiteDataAdapter()
                Dim dt As New DataTable
                adapter.SelectCommand = command
                adapter.Fill(dt)
                ' A missing row is reported through ErrorMessage and False rather than by an
                ' exception; each message is appended to whatever the caller already passed in.
                If dt.Rows.Count = 0 Then
                    ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in ColorCode." & vbCrLf
                    Return False
                End If
                Dim aRow As DataRow
                aRow = dt.Rows(0)
                ' The row values are converted implicitly to the field types as they are assigned.
                _ScreenplayID = aRow("ScreenplayID")
                _Description = aRow("Description")
                _RedValue = aRow("RedValue")
                _GreenValue = aRow("GreenValue")
                _BlueValue = aRow("BlueValue")
                _AlphaValue = aRow("AlphaValue")
                ' A fresh load matches the database, so the object starts clean.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Inserts the current field values as a new row, then stores the ID read back from SQLite in
    ''' ColorCodeID and clears the dirty flag.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection,
                                    ByRef ErrorMessage As String) As Boolean
        _database = db
        Dim query As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                query = "INSERT INTO ColorCode ("
                ' The column list and the value list get the ID only when it is positive. With
                ' ColorCodeID = 7 the text becomes INSERT INTO ColorCode
                ' (ColorCodeID,ScreenplayID,...) VALUES (7,@ScreenplayID,...); with 0 both lists
                ' start at ScreenplayID.
                If _ColorCodeID > 0 Then
                    query = query & "ColorCodeID,"
                End If
                query = query & "ScreenplayID,Description,RedValue,GreenValue,BlueValue,AlphaValue)" &
                    " VALUES ("
                ' This reads the same value as the field through the property getter; the ID is
                ' joined into the text as digits, not sent as a parameter.
                If ColorCodeID > 0 Then
                    query = query & ColorCodeID.ToString & ","
                End If
                query = query & "@ScreenplayID,@Description,@RedValue,@GreenValue,@BlueValue,@AlphaValue)" &
                    ";SELECT last_insert_rowid() from ColorCode"
                command.CommandText = query
                If AddParameters(command) = False Then
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in ColorCode." & vbCrLf
                    Return False
                End If
                Dim newID As Integer = command.ExecuteScalar
                ' A result of 0 is treated as no row inserted, so the stored ID and the dirty flag
                ' keep their earlier values.
                If newID = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in ColorCode." & vbCrLf
                    Return False
                End If
                _ColorCodeID = newID
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns True without touching the database when no setter has changed anything since the
    ''' last sync.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        If _dirty = False Then
            Return True
        End If
        Try
            Dim query As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                query = "UPDATE ColorCode SET ScreenplayID = @ScreenplayID,Description = @Description," &
                    "RedValue = @RedValue,GreenValue = @GreenValue,BlueValue = @BlueValue,AlphaValue = @AlphaValue" &
                    " WHERE ColorCodeID = " & _ColorCodeID
                command.CommandText = query
                If AddParameters(command) = False Then
                    ErrorMessage = ErrorMessage & "Unable to update ColorCode." & vbCrLf
                    Return False
                End If
                Dim count As Integer
                count = command.ExecuteNonQuery
                ' A count of 0 means no row had this ID, and the object stays dirty.
                If count = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to update ColorCode." & vbCrLf
                    Return False
                End If
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs regardless of the dirty flag; afterwards the in-memory fields still hold the deleted
    ''' row's values.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            Dim query As String = "DELETE FROM ColorCode WHERE ColorCodeID = "
            query = query & _ColorCodeID.ToString
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                command.CommandText = query
                Dim count As Integer
                count = command.ExecuteNonQuery
                If count = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to delete from ColorCode." & vbCrLf
                    Return False
                End If
                ' The deleted row has nothing left to save, so the object is marked clean.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Binds the six non-ID column values under the names that both the INSERT and the UPDATE text
    ''' expect; it returns True or rethrows.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@ScreenplayID", DbType.Int32)
            command.Parameters("@ScreenplayID").Value = _ScreenplayID
            command.Parameters.Add("@Description", DbType.String)
            command.Parameters("@Description").Value = _Description
            command.Parameters.Add("@RedValue", DbType.Int16)
            command.Parameters("@RedValue").Value = _RedValue
            command.Parameters.Add("@GreenValue", DbType.Int16)
            command.Parameters("@GreenValue").Value = _GreenValue
            command.Parameters.Add("@BlueValue", DbType.Int16)
            command.Parameters("@BlueValue").Value = _BlueValue
            command.Parameters.Add("@AlphaValue", DbType.Int16)
            command.Parameters("@AlphaValue").Value = _AlphaValue
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
End Namespace
