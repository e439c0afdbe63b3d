' Maps one row of the ScenePayoff table, a payoff text attached to a scene card ID, onto an object
' that tracks unsaved changes. Setters raise the dirty flag only when a value changes, and each
' successful load, insert, update or delete clears it. InitWithID or either insert method stores
' the connection that Save and Delete then use. InsertNewRecord lets SQLite assign the ID and
' reads it back, while InsertNewRecordWithID writes an ID the caller chooses. Non-exception
' failures append a line to ErrorMessage and return False.
Namespace ScreenplayClasses
Public Class ScenePayoff

    ''' <summary>
    ''' Starts False by default, and Save returns True at once while it stays False.
    ''' </summary>
    Private _dirty As Boolean
    Private _database As SQLite.SQLiteConnection

    Private _ScenePayoffID As Integer
    Private _SceneCardID As Integer
    Private _ScenePayoff As String

    Public Property Database As SQLite.SQLiteConnection
        Get
            Database = _database
        End Get
        Set(value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property

    Public Property Dirty As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            _dirty = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a different ID marks the object dirty, so Save would then update the row with the
    ''' new ID.
    ''' </summary>
    Public Property ScenePayoffID As Integer
        Get
            Return _ScenePayoffID
        End Get
        Set(value As Integer)
            If _ScenePayoffID <> value Then
                _dirty = True
                _ScenePayoffID = value
            End If
        End Set
    End Property
    Public Property SceneCardID As Integer
        Get
            Return _SceneCardID
        End Get
        Set(value As Integer)
            If _SceneCardID <> value Then
                _dirty = True
                _SceneCardID = value
            End If
        End Set
    End Property
    Public Property ScenePayoff As String
        Get
            Return _ScenePayoff
        End Get
        Set(value As String)
            ' Nothing and "" compare equal in VB, so swapping one for the other does not mark the
            ' object dirty.
            If _ScenePayoff <> value Then
                _dirty = True
                _ScenePayoff = value
            End If
        End Set
    End Property

    Public Sub New()

        _ScenePayoffID = 0
        _SceneCardID = 0
        _ScenePayoff = String.Empty

    End Sub

#Region "Database Read/Write"

    ''' <summary>
    ''' The connection and ID are kept even when no row matches, so a False return leaves the object
    ''' carrying the requested ID.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        _ScenePayoffID = ID

        ' The integer ID is placed directly in the SQL text, while the other values come from the
        ' result row.
        Dim sql As String = "SELECT SceneCardID,ScenePayoff FROM ScenePayoff WHERE ScenePayoffID = " + ID.ToString()

        Try
            Using command As New SQLite.SQLiteCommand(sql, _database), dataAdapter As New SQLite.SQLiteDataAdapter()
                Dim dataTable As New DataTable()

                dataAdapter.SelectCommand = command
                dataAdapter.Fill(dataTable)

                If dataTable.Rows.Count = 0 Then
                    ErrorMessage += "Record with ID = " + ID.ToString() + " doesn't exist in ScenePayoff." + vbCrLf
                    Return False
                End If

                Dim row As DataRow = dataTable.Rows(0)

                _SceneCardID = row("SceneCardID")
                _ScenePayoff = row("ScenePayoff")

                ' The fields were assigned without the setters, so a freshly loaded object is
                ' clean.
                _dirty = False
                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db

        Dim sql As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' ExecuteScalar returns the rowid from the SELECT. Selecting from the table
                ' repeats that value once per row, and only the first is read.
                sql = "INSERT INTO ScenePayoff (SceneCardID,ScenePayoff) VALUES (@SceneCardID,@ScenePayoff);" +
                         "SELECT last_insert_rowid() from ScenePayoff"
                command.CommandText = sql

                If Not AddParameters(command) Then
                    ErrorMessage += "Unable to insert the new row in ScenePayoff." + vbCrLf
                    Return False
                End If

                Dim NewScenePayoffID As Integer = command.ExecuteScalar()

                ' An ID of 0 counts as a failed insert, and the field keeps its previous value.
                If NewScenePayoffID = 0 Then
                    ErrorMessage += "Unable to insert the new row in ScenePayoff." + vbCrLf
                    Return False
                End If

                _ScenePayoffID = NewScenePayoffID
                _dirty = False

                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The chosen ID is stored before the insert runs, so after a failed insert the object still
    ''' carries PayoffID.
    ''' </summary>
    Public Function InsertNewRecordWithID(ByVal PayoffID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db

        _ScenePayoffID = PayoffID

        Dim sql As String = String.Empty

        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' PayoffID becomes digits in the SQL. For example, 42 gives VALUES
                ' (42,@SceneCardID,@ScenePayoff). No rowid is read back because the caller
                ' supplied it.
                sql = "INSERT INTO ScenePayoff (ScenePayoffID,SceneCardID,ScenePayoff)" +
                      " VALUES (" + CStr(PayoffID) + ",@SceneCardID,@ScenePayoff)"
                command.CommandText = sql

                If Not AddParameters(command) Then
                    ErrorMessage += "Unable to insert the new row in ScenePayoff." + vbCrLf
                    Return False
                End If

                ' ExecuteNonQuery reports inserted rows, and 0 is treated as failure with the flag
                ' left set.
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage += "Unable to insert the new row in ScenePayoff." + vbCrLf
                    Return False
                End If

                _dirty = False

                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function Save(ByRef ErrorMessage As String) As Boolean

        ' Skips the database entirely when nothing changed since the last load or write.
        If Not _dirty Then Return True

        Try
            Dim sql As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' The key is concatenated, while SceneCardID and the payoff text are bound as
                ' parameters.
                sql = "UPDATE ScenePayoff SET " +
                      "SceneCardID = @SceneCardID," +
                      "ScenePayoff = @ScenePayoff" +
                      " WHERE ScenePayoffID = " + CStr(_ScenePayoffID)

                command.CommandText = sql
                If Not AddParameters(command) Then
                    ErrorMessage += "Unable to update ScenePayoff." + vbCrLf
                    Return False
                End If

                Dim Result = command.ExecuteNonQuery()

                ' Zero affected rows means no row has this ID, for example an object whose ID is
                ' still 0. The object then stays dirty.
                If Result = 0 Then
                    ErrorMessage += "Unable to update ScenePayoff." + vbCrLf
                    Return False
                Else
                    _dirty = False
                    Return True
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function Delete(ByRef ErrorMessage As String) As Boolean

        ' The object keeps its ID and values after deletion.
        Dim sql = "DELETE FROM ScenePayoff WHERE ScenePayoffID = " + _ScenePayoffID.ToString()
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database
                command.CommandText = sql

                Dim Result = command.ExecuteNonQuery()

                If Result = 0 Then
                    ErrorMessage += "Unable to delete from ScenePayoff." + vbCrLf
                    Return False
                Else
                    ' With the flag cleared, a Save after Delete returns True without any SQL.
                    _dirty = False
                    Return True
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Binds the two parameters used by every insert and update here. Unlike SceneCardCharacter,
    ''' the payoff text is passed as is, with no conversion of Nothing.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try

            command.Parameters.Add("@SceneCardID", DbType.Int32)
            command.Parameters("@SceneCardID").Value = _SceneCardID

            command.Parameters.Add("@ScenePayoff", DbType.[String])
            command.Parameters("@ScenePayoff").Value = _ScenePayoff
            Return True

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Copies the scene card ID and text through the target's setters, marking it dirty where
    ''' values differ. The target's ID and connection stay as they were.
    ''' </summary>
    Public Sub copy(ByVal CopyToScenePayoff As ScenePayoff)

        CopyToScenePayoff.SceneCardID = _SceneCardID
        CopyToScenePayoff.ScenePayoff = _ScenePayoff

    End Sub

End Class
End Namespace
