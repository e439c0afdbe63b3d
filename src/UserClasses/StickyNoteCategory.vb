' Maps one row of the StickNoteCategory table, which pairs a StickyNoteID with a CategoryID, to an
' object that loads, inserts, updates and deletes itself over a caller-supplied SQLite connection.
' Changing either ID through its property marks the object dirty, and a successful load, insert,
' update or delete clears the flag, which lets Save skip rows with nothing to write. InitWithID or
' InsertNewRecord must run first, or the Database property must be set, because Save and Delete
' use the stored connection. Missing rows and zero-row results are reported by appending to
' ErrorMessage and returning False, and database exceptions are rethrown.
Namespace UserClasses
Public Class StickyNoteCategory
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
    ''' The public setter lets a caller force Save to write even when no property changed, or drop
    ''' pending changes.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property
    Private _StickyNoteCategoryID As Integer
    Public Property StickyNoteCategoryID() As Integer
        Get
            Return _StickyNoteCategoryID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the key changes which row Save and Delete address, not the key stored in
            ' the database.
            If _StickyNoteCategoryID <> value Then
                _dirty = True
                _StickyNoteCategoryID = value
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
    Private _CategoryID As Integer
    Public Property CategoryID() As Integer
        Get
            Return _CategoryID
        End Get
        Set(ByVal value As Integer)
            If _CategoryID <> value Then
                _dirty = True
                _CategoryID = value
            End If
        End Set
    End Property
    Public Sub New()
        _StickyNoteCategoryID = 0
        _StickyNoteID = 0
        _CategoryID = 0
    End Sub
    ''' <summary>
    ''' Reads both columns by primary key; the fields are set directly so the object ends clean.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _StickyNoteCategoryID = ID
        ' Every statement in this class uses the table name StickNoteCategory.
        Dim statement As String = "SELECT StickyNoteID,CategoryID FROM StickNoteCategory WHERE StickyNoteCategoryID = " & ID.ToString
        Try
            ' The command, adapter and table are all disposed when the block ends, including on
            ' the early Exit Function.
            Using cmd = New SQLite.SQLiteCommand(statement, _database), adapter = New SQLite.SQLiteDataAdapter(), data_table = New DataTable()
            adapter.SelectCommand = cmd
            adapter.Fill(data_table)
            If data_table.Rows.Count = 0 Then
                ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in StickNoteCategory." & vbCrLf
                InitWithID = False
                Exit Function
            End If
            Dim data_row = data_table.Rows(0)
            ' Implicit conversion from the row's object values, so a NULL in either column throws.
            _StickyNoteID = data_row("StickyNoteID")
            _CategoryID = data_row("CategoryID")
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
            ' The appended SELECT returns last_insert_rowid(), the rowid of this connection's
            ' latest insert, as the value read by ExecuteScalar; if the new pair gets rowid 12,
            ' StickyNoteCategoryID becomes 12.
            statement = "INSERT INTO StickNoteCategory (StickyNoteID,CategoryID) VALUES (@StickyNoteID,@CategoryID);SELECT last_insert_rowid() from StickNoteCategory"
            command.CommandText = statement
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in StickNoteCategory." & vbCrLf
                InsertNewRecord = False
                Exit Function
            End If
            Dim newID As Integer = command.ExecuteScalar()
            ' Zero is treated as no row created, and the key stays as it was.
            If newID = 0 Then
                ErrorMessage = ErrorMessage & "Unable to insert the new row in StickNoteCategory." & vbCrLf
                InsertNewRecord = False
                Exit Function
            End If
            _StickyNoteCategoryID = newID
            _dirty = False
            InsertNewRecord = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        ' Clean objects return True without creating a command.
        If _dirty = False Then Return True
        Try
            Dim statement As String = String.Empty
            Using command = _database.CreateCommand()
            command.Connection = _database
            ' Both foreign IDs are bound by AddParameters while the key is concatenated, so the
            ' key must belong to an existing row for the update to count.
            statement = "UPDATE StickNoteCategory SET StickyNoteID = @StickyNoteID,CategoryID = @CategoryID WHERE StickyNoteCategoryID = " & _StickyNoteCategoryID
            command.CommandText = statement
            If AddParameters(command) = False Then
                ErrorMessage = ErrorMessage & "Unable to update StickNoteCategory." & vbCrLf
                Save = False
                Exit Function
            End If
            Dim count = command.ExecuteNonQuery()
            ' No matching key yields zero affected rows and a False result, and the object stays
            ' dirty.
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to update StickNoteCategory." & vbCrLf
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
            ' Deletes by the current key even when the object is dirty, then clears the flag on
            ' success.
            Dim statement As String = "DELETE FROM StickNoteCategory" & " WHERE StickyNoteCategoryID = " & _StickyNoteCategoryID.ToString
            Using command = _database.CreateCommand()
            command.Connection = _database
            command.CommandText = statement
            Dim count = command.ExecuteNonQuery()
            If count = 0 Then
                ErrorMessage = ErrorMessage & "Unable to delete from StickNoteCategory." & vbCrLf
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
    ''' Binds the two Int32 parameters used by both the INSERT and UPDATE texts from the current
    ''' field values.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@StickyNoteID", System.Data.DbType.Int32)
            command.Parameters("@StickyNoteID").Value = _StickyNoteID
            command.Parameters.Add("@CategoryID", System.Data.DbType.Int32)
            command.Parameters("@CategoryID").Value = _CategoryID
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
End Namespace
