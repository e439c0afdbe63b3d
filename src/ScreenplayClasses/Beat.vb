' Wraps one row of the SQLite Beat table in memory, holding its columns in fields and tracking
' unsaved edits in a dirty flag. A Beat gets its connection from InitWithID, InsertNewRecord or
' the Database property, and Save and Delete need that connection to be set first. Each property
' setter marks the object dirty only when the value really changes, and Save writes nothing unless
' the flag is set. Every database method appends to the caller's ErrorMessage on a reported
' failure and rethrows any exception unchanged.
Namespace ScreenplayClasses
Public Class Beat
    ''' <summary>
    ''' True once a setter has changed a field since the last load, insert, save or delete; Save
    ''' uses it to skip needless UPDATEs.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Shared by every command this object runs; none of these methods opens or closes it.
    ''' </summary>
    Private _database As SQLite.SQLiteConnection
    ''' <summary>
    ''' Stays 0 until InitWithID or InsertNewRecord sets it; calling Save while it is 0 updates no
    ''' row and returns False.
    ''' </summary>
    Private _BeatID As Integer = 0
    Private _ScreenplayID As Integer = 0
    Private _BeatNumber As Short = 0
    Private _Description As String = String.Empty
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
    ''' Changing the ID marks the object dirty, and Save then updates the row carrying the new ID,
    ''' not the row that was loaded.
    ''' </summary>
    Public Property BeatID() As Integer
        Get
            Return _BeatID
        End Get
        Set(ByVal value As Integer)
            If _BeatID <> value Then
                _dirty = True
                _BeatID = value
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
    Public Property BeatNumber() As Short
        Get
            Return _BeatNumber
        End Get
        Set(ByVal value As Short)
            If _BeatNumber <> value Then
                _dirty = True
                _BeatNumber = value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing over an empty Description leaves the dirty flag unchanged.
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The ID and connection are stored before the query runs, so even on a False return the object
    ''' keeps this ID and connection.
    ''' </summary>
    Public Function InitWithID(ID As Integer, ByRef db As SQLite.SQLiteConnection,
                           ByRef ErrorMessage As String) As Boolean
        _database = db
        _BeatID = ID
        Dim query As String = "SELECT ScreenplayID,BeatNumber,Description FROM Beat WHERE BeatID = " & ID.ToString
        Try
            Using command As New SQLite.SQLiteCommand(query, _database)
            Using adapter As New SQLite.SQLiteDataAdapter()
            Dim dt As New DataTable
            adapter.SelectCommand = command
            adapter.Fill(dt)
            ' A missing row is reported through ErrorMessage and False, not by an exception;
            ' messages are appended, so one string can gather several failures.
            If dt.Rows.Count = 0 Then
                ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in Beat." & vbCrLf
                Return False
            End If
            Dim aRow As DataRow
            aRow = dt.Rows(0)
            ' The row values are converted implicitly to Integer, Short and String as they are
            ' assigned.
            _ScreenplayID = aRow("ScreenplayID")
            _BeatNumber = aRow("BeatNumber")
            _Description = aRow("Description")
            ' A fresh load matches the database, so the object starts clean.
            _dirty = False
            Return True
            End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Inserts the current field values as a new row and reads back the ID that SQLite assigned;
    ''' any BeatID already set is not sent.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection,
                                    ByRef ErrorMessage As String) As Boolean
        _database = db
        Dim query As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            ' The INSERT and the SELECT run as one batch; last_insert_rowid() is repeated for
            ' every row of Beat, and ExecuteScalar takes the first of those values.
            query = "INSERT INTO Beat (ScreenplayID,BeatNumber,Description)" &
                " VALUES (@ScreenplayID,@BeatNumber,@Description)" &
                ";SELECT last_insert_rowid() from Beat"
            command.CommandText = query
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in Beat." & vbCrLf
                Return False
            End If
            Dim newID As Integer = command.ExecuteScalar
            ' A 0 result is treated as no row inserted, so BeatID keeps its old value.
            If newID = 0 Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in Beat." & vbCrLf
                Return False
            End If
            _BeatID = newID
            _dirty = False
            Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns True at once when nothing changed, without touching the database.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        If _dirty = False Then
            Return True
        End If
        Try
            Dim query As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            query = "UPDATE Beat SET ScreenplayID = @ScreenplayID,BeatNumber = @BeatNumber," &
                "Description = @Description" &
                " WHERE BeatID = " & _BeatID
            command.CommandText = query
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to update Beat." & vbCrLf
                Return False
            End If
            Dim count As Integer
            count = command.ExecuteNonQuery
            ' A count of 0 means no row has this BeatID, for example after Delete or before any
            ' insert.
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to update Beat." & vbCrLf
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
    ''' Runs whether or not the object is dirty; the in-memory fields, including BeatID, stay as
    ''' they were after the row is gone.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            Dim query As String = "DELETE FROM Beat WHERE BeatID = "
            query = query & _BeatID.ToString
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            command.CommandText = query
            Dim count As Integer
            count = command.ExecuteNonQuery
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to delete from Beat." & vbCrLf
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
    ''' Binds the three column values under the names used by both the INSERT and the UPDATE text;
    ''' it returns True or rethrows.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@ScreenplayID", DbType.Int32)
            command.Parameters("@ScreenplayID").Value = _ScreenplayID
            command.Parameters.Add("@BeatNumber", DbType.Int16)
            command.Parameters("@BeatNumber").Value = _BeatNumber
            command.Parameters.Add("@Description", DbType.String)
            command.Parameters("@Description").Value = _Description
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
End Namespace
