' Maps one row of the Category table to an object that loads, inserts, updates and deletes itself
' over a caller-supplied SQLite connection. Property setters mark the object dirty only when a
' value actually changes, and every successful database operation clears that flag, so Save can
' skip unchanged objects. A caller either loads an existing row with InitWithID or creates one
' with InsertNewRecord. Both store the connection that Save and Delete later reuse. Expected
' failures append a line to the caller's ErrorMessage and return False, while database exceptions
' are rethrown unchanged.
Namespace UserClasses
Public Class Category
    ''' <summary>
    ''' Set by the property setters on a real change and cleared after each successful load, insert,
    ''' update or delete; Save consults it before doing anything.
    ''' </summary>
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
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property
    Private _CategoryID As Integer
    Public Property CategoryID() As Integer
        Get
            Return _CategoryID
        End Get
        Set(ByVal value As Integer)
            ' Comparing first keeps an assignment of the same value from marking the object dirty;
            ' changing the ID here redirects which row Save and Delete target.
            If _CategoryID <> value Then
                _dirty = True
                _CategoryID = value
            End If
        End Set
    End Property
    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing over the initial empty Description leaves the object clean.
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property
    Public Sub New()
        _CategoryID = 0
        _Description = String.Empty
    End Sub
    ''' <summary>
    ''' Fields are written directly rather than through the setters, so loading never marks the
    ''' object dirty; the connection is kept for later Save and Delete calls.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _CategoryID = ID
        Dim statement As String = "SELECT Description FROM Category WHERE CategoryID = " & ID.ToString
        Try
            Using cmd = New SQLite.SQLiteCommand(statement, _database), adapter = New SQLite.SQLiteDataAdapter()
                Dim data_table = New DataTable()
                adapter.SelectCommand = cmd
                adapter.Fill(data_table)
                ' A missing ID is reported through ErrorMessage rather than an exception, and the
                ' ID field still holds the requested value.
                If data_table.Rows.Count = 0 Then
                    ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in Category." & vbCrLf
                    InitWithID = False
                    Exit Function
                End If
                Dim data_row = data_table.Rows(0)
                ' The column value is implicitly converted to String, so a NULL Description throws
                ' instead of loading.
                _Description = data_row("Description")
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
                ' Both statements run in one command; last_insert_rowid() gives the rowid of this
                ' connection's latest insert, and ExecuteScalar returns the first row's value.
                statement = "INSERT INTO Category (Description) VALUES (@Description);SELECT last_insert_rowid() from Category"
                command.CommandText = statement
                If AddParameters(command) = False Then
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in Category." & vbCrLf
                    InsertNewRecord = False
                    Exit Function
                End If
                Dim newID As Integer = command.ExecuteScalar()
                ' A zero result is treated as a failed insert, and CategoryID keeps its previous
                ' value.
                If newID = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in Category." & vbCrLf
                    InsertNewRecord = False
                    Exit Function
                End If
                _CategoryID = newID
                _dirty = False
                InsertNewRecord = True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        ' With no pending change, returning True avoids issuing an UPDATE at all.
        If _dirty = False Then Return True
        Try
            Dim statement As String = String.Empty
            Using command = _database.CreateCommand()
                command.Connection = _database
                ' Only Description is a parameter and the ID is concatenated; an object never
                ' inserted still has ID 0, so its UPDATE matches no row unless a row with ID 0
                ' exists.
                statement = "UPDATE Category SET Description = @Description WHERE CategoryID = " & _CategoryID
                command.CommandText = statement
                If AddParameters(command) = False Then
                    ErrorMessage = ErrorMessage & "Unable to update Category." & vbCrLf
                    Save = False
                    Exit Function
                End If
                Dim count = command.ExecuteNonQuery()
                ' Zero affected rows means no row had this ID, for example after the row was
                ' deleted, and the dirty flag stays set.
                If count = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to update Category." & vbCrLf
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
            ' Runs regardless of the dirty flag, using whatever ID the object currently holds.
            Dim statement As String = "DELETE FROM Category" & " WHERE CategoryID = " & _CategoryID.ToString
            Using command = _database.CreateCommand()
                command.Connection = _database
                command.CommandText = statement
                Dim count = command.ExecuteNonQuery()
                If count = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to delete from Category." & vbCrLf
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
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@Description", System.Data.DbType.String)
            command.Parameters("@Description").Value = _Description
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
End Namespace
