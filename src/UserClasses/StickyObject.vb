' Maps one row of the StickyObject table to an object that loads, inserts, updates and deletes
' itself through a caller-supplied SQLite connection. The row holds a StickyNoteID, a Short
' PrimaryDisplayFlag and an AttachedObjectID under the key StickyObjectID. Property setters set
' the dirty flag only on a real change, and each successful database operation clears it, so Save
' writes only when something changed. The connection is stored by InitWithID or InsertNewRecord,
' or by the Database property, and Save and Delete then use it. Not-found and zero-row outcomes
' append a line to ErrorMessage and return False, while database exceptions are rethrown as they
' are.
Namespace UserClasses
Public Class StickyObject
    Private _dirty As Boolean
    Private _database As SQLite.SQLiteConnection
    Public Property Database() As SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(ByVal value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property
    ''' <summary>
    ''' Writable so a caller can mark the object for saving, or discard pending changes, without
    ''' touching the database.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property
    Private _StickyObjectID As Integer
    Public Property StickyObjectID() As Integer
        Get
            Return _StickyObjectID
        End Get
        Set(ByVal value As Integer)
            ' Changing the key redirects later Save and Delete calls to another row.
            If _StickyObjectID <> value Then
                _dirty = True
                _StickyObjectID = value
            End If
        End Set
    End Property
    Private _StickyNoteID As Integer
    Public Property StickyNoteID() As Integer
        Get
            Return _StickyNoteID
        End Get
        Set(ByVal value As Integer)
            If _StickyNoteID <> value Then
                _dirty = True
                _StickyNoteID = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Held as Short and bound as Int16, so it only carries values from -32768 to 32767.
    ''' </summary>
    Private _PrimaryDisplayFlag As Short
    Public Property PrimaryDisplayFlag() As Short
        Get
            Return _PrimaryDisplayFlag
        End Get
        Set(ByVal value As Short)
            If _PrimaryDisplayFlag <> value Then
                _dirty = True
                _PrimaryDisplayFlag = value
            End If
        End Set
    End Property
    Private _AttachedObjectID As Integer
    Public Property AttachedObjectID() As Integer
        Get
            Return _AttachedObjectID
        End Get
        Set(ByVal value As Integer)
            If _AttachedObjectID <> value Then
                _dirty = True
                _AttachedObjectID = value
            End If
        End Set
    End Property
    Public Sub New()
        _StickyObjectID = 0
        _StickyNoteID = 0
        _PrimaryDisplayFlag = 0
        _AttachedObjectID = 0
    End Sub
    ''' <summary>
    ''' Loads the three non-key columns by key; the fields are written directly so the load does not
    ''' mark the object dirty.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _StickyObjectID = ID
        Dim statement As String = "SELECT StickyNoteID,PrimaryDisplayFlag,AttachedObjectID FROM StickyObject WHERE StickyObjectID = " & ID.ToString
        Try
            ' Only the command is in the Using block; the adapter and table are locals inside it.
            Using cmd = New SQLite.SQLiteCommand(statement, _database)
            Dim adapter = New SQLite.SQLiteDataAdapter()
            Dim data_table = New DataTable()
            adapter.SelectCommand = cmd
            adapter.Fill(data_table)
            ' When no row is found, the key field holds the requested ID while the other fields
            ' keep their earlier values.
            If data_table.Rows.Count = 0 Then
                ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in StickyObject." & vbCrLf
                InitWithID = False
                Exit Function
            End If
            Dim data_row = data_table.Rows(0)
            _StickyNoteID = data_row("StickyNoteID")
            ' The column value is implicitly converted to Short, so a NULL or a value outside the
            ' Short range throws.
            _PrimaryDisplayFlag = data_row("PrimaryDisplayFlag")
            _AttachedObjectID = data_row("AttachedObjectID")
            _dirty = False
            InitWithID = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        Dim statement As String = String.Empty
        Try
            Using command = _database.CreateCommand()
            command.Connection = _database
            ' ExecuteScalar returns the first value of the trailing SELECT, last_insert_rowid(),
            ' which is the rowid this connection just created; a new row with rowid 7 sets
            ' StickyObjectID to 7.
            statement = "INSERT INTO StickyObject (StickyNoteID,PrimaryDisplayFlag,AttachedObjectID) VALUES (@StickyNoteID,@PrimaryDisplayFlag,@AttachedObjectID);SELECT last_insert_rowid() from StickyObject"
            command.CommandText = statement
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in StickyObject." & vbCrLf
                InsertNewRecord = False
                Exit Function
            End If
            ' The scalar is implicitly converted to Integer, so a rowid beyond the Integer range
            ' throws.
            Dim newID As Integer = command.ExecuteScalar()
            ' A zero result counts as failure and leaves the key unchanged.
            If newID = 0 Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in StickyObject." & vbCrLf
                InsertNewRecord = False
                Exit Function
            End If
            _StickyObjectID = newID
            _dirty = False
            InsertNewRecord = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        ' When nothing changed, this reports success without running an UPDATE.
        If _dirty = False Then Return True
        Try
            Dim statement As String = String.Empty
            Using command = _database.CreateCommand()
            command.Connection = _database
            ' The three data columns are bound by AddParameters while the key is concatenated, so
            ' an object never inserted (key 0) normally matches no row.
            statement = "UPDATE StickyObject SET StickyNoteID = @StickyNoteID,PrimaryDisplayFlag = @PrimaryDisplayFlag,AttachedObjectID = @AttachedObjectID WHERE StickyObjectID = " & _StickyObjectID
            command.CommandText = statement
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to update StickyObject." & vbCrLf
                Save = False
                Exit Function
            End If
            Dim count = command.ExecuteNonQuery()
            ' Zero affected rows is reported as a failed update rather than an exception, and the
            ' dirty flag stays set.
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to update StickyObject." & vbCrLf
                Save = False
                Exit Function
            End If
            _dirty = False
            Save = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            ' Deletes by the current key whatever the dirty state; success clears the flag.
            Dim statement As String = "DELETE FROM StickyObject" & " WHERE StickyObjectID = " & _StickyObjectID.ToString
            Using command = _database.CreateCommand()
            command.Connection = _database
            command.CommandText = statement
            Dim count = command.ExecuteNonQuery()
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to delete from StickyObject." & vbCrLf
                Delete = False
                Exit Function
            End If
            _dirty = False
            Delete = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Binds the three placeholders shared by the INSERT and UPDATE texts, with types matching the
    ''' fields: Int32, Int16 and Int32.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@StickyNoteID", System.Data.DbType.Int32)
            command.Parameters("@StickyNoteID").Value = _StickyNoteID
            command.Parameters.Add("@PrimaryDisplayFlag", System.Data.DbType.Int16)
            command.Parameters("@PrimaryDisplayFlag").Value = _PrimaryDisplayFlag
            command.Parameters.Add("@AttachedObjectID", System.Data.DbType.Int32)
            command.Parameters("@AttachedObjectID").Value = _AttachedObjectID
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
End Namespace
