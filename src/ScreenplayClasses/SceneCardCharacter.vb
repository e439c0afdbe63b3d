' Maps one row of the SceneCardCharacter table onto an object that pairs a scene card ID with a
' character ID and a description, and tracks whether it has unsaved changes. Setters raise the
' dirty flag only when a value actually changes. InitWithID loads a row and InsertNewRecord
' creates one. Both store the connection that Save and Delete later use, so one of them must run
' first, or Database must be set. Save writes only while the object is dirty, and each successful
' database call clears the flag. Failures that are not exceptions append a line to ErrorMessage
' and return False, while exceptions are rethrown to the caller.
Namespace ScreenplayClasses
Public Class SceneCardCharacter

    ''' <summary>
    ''' Set True by any setter whose value differs, and False after a successful load, insert,
    ''' update or delete. Save skips all work while it is False.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Supplied by InitWithID, InsertNewRecord or the Database property. Save and Delete call
    ''' CreateCommand on it, so it must be set before either runs.
    ''' </summary>
    Private _database As SQLite.SQLiteConnection

    Private _SceneCardCharacterID As Integer
    Private _SceneCardID As Integer
    Private _CharacterID As Integer
    Private _Description As String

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
    ''' Changing the ID marks the object dirty, so a following Save targets the row with the new ID
    ''' rather than the one it was loaded from.
    ''' </summary>
    Public Property SceneCardCharacterID As Integer
        Get
            Return _SceneCardCharacterID
        End Get
        Set(value As Integer)
            If _SceneCardCharacterID <> value Then
                _dirty = True
                _SceneCardCharacterID = value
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

    Public Property CharacterID As Integer
        Get
            Return _CharacterID
        End Get
        Set(value As Integer)
            If _CharacterID <> value Then
                _dirty = True
                _CharacterID = value
            End If
        End Set
    End Property

    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as an empty string, so replacing "" with Nothing
            ' leaves the object clean and keeps the field unchanged.
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dirty keeps its field default of False, so a new object reports no changes until a setter
    ''' alters one of these values.
    ''' </summary>
    Public Sub New()

        _SceneCardCharacterID = 0
        _SceneCardID = 0
        _CharacterID = 0
        _Description = String.Empty

    End Sub

#Region "Database Read/Write"

    ''' <summary>
    ''' The ID and connection are stored before the query runs. When no row is found, the object
    ''' still holds the requested ID, returns False and appends a message.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        _SceneCardCharacterID = ID

        ' The integer ID is concatenated into the SQL, and its ToString form holds only digits and
        ' an optional minus sign.
        Dim sql As String = "SELECT SceneCardID,CharacterID,Description FROM SceneCardCharacter WHERE SceneCardCharacterID = " + ID.ToString()

        Try
            Using command As New SQLite.SQLiteCommand(sql, _database), dataAdapter As New SQLite.SQLiteDataAdapter()
                Dim dataTable As New DataTable()

                dataAdapter.SelectCommand = command
                dataAdapter.Fill(dataTable)

                If dataTable.Rows.Count = 0 Then
                    ErrorMessage += "Record with ID = " + ID.ToString() + " doesn't exist in SceneCardCharacter." + vbCrLf
                    Return False
                End If

                ' Only the first returned row is read.
                Dim row As DataRow = dataTable.Rows(0)

                _SceneCardID = row("SceneCardID")
                _CharacterID = row("CharacterID")
                _Description = row("Description")

                ' The fields were written directly rather than through the setters, so loading
                ' does not mark the object dirty. Clearing the flag also drops any change made
                ' before the load.
                _dirty = False
                Return True
            End Using

        Catch ex As Exception
            ' Rethrowing keeps the original exception, so only a missing row produces a False
            ' return from this method.
            Throw
        End Try

    End Function

    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db

        Dim sql As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' Both statements run in one command, and ExecuteScalar returns the new rowid from
                ' the SELECT. Because that SELECT reads from the table, it yields the same value
                ' once per table row, and only the first copy is taken.
                sql = "INSERT INTO SceneCardCharacter (SceneCardID,CharacterID,Description) VALUES (@SceneCardID,@CharacterID,@Description);" +
                        "SELECT last_insert_rowid() from SceneCardCharacter"
                command.CommandText = sql

                If Not AddParameters(command) Then
                    ErrorMessage += "Unable to insert the new row in SceneCardCharacter." + vbCrLf
                    Return False
                End If

                Dim NewSceneCardCharacterID As Integer = command.ExecuteScalar()

                ' A returned ID of 0 is treated as a failed insert, and the object keeps its old
                ' ID and stays dirty.
                If NewSceneCardCharacterID = 0 Then
                    ErrorMessage += "Unable to insert the new row in SceneCardCharacter." + vbCrLf
                    Return False
                End If

                _SceneCardCharacterID = NewSceneCardCharacterID
                _dirty = False

                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' A clean object returns True without touching the database, so an unmodified object never
    ''' issues an UPDATE.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean

        If Not _dirty Then Return True

        Try
            Dim sql As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' Only the key is concatenated into the text. The other three columns are bound
                ' through the parameters that AddParameters adds.
                sql = "UPDATE SceneCardCharacter SET " +
                      "SceneCardID = @SceneCardID," +
                      "CharacterID = @CharacterID, " +
                      "Description = @Description " +
                      "WHERE SceneCardCharacterID = " + CStr(_SceneCardCharacterID)


                command.CommandText = sql
                If Not AddParameters(command) Then
                    ErrorMessage += "Unable to update SceneCardCharacter." + vbCrLf
                    Return False
                End If

                Dim Result = command.ExecuteNonQuery()

                ' ExecuteNonQuery reports affected rows, so 0 means no row has this ID. An example
                ' is an object never inserted whose ID is still 0. The flag then stays set.
                If Result = 0 Then
                    ErrorMessage += "Unable to update SceneCardCharacter." + vbCrLf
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

        ' Deletes by the current ID. The object keeps that ID and its field values afterwards.
        Dim sql = "DELETE FROM SceneCardCharacter WHERE SceneCardCharacterID = " + _SceneCardCharacterID.ToString()
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database
                command.CommandText = sql

                Dim Result = command.ExecuteNonQuery()

                If Result = 0 Then
                    ErrorMessage += "Unable to delete from SceneCardCharacter." + vbCrLf
                    Return False
                Else
                    ' With the flag cleared, a later Save returns True without issuing any SQL.
                    _dirty = False
                    Return True
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Adds the three parameters shared by the INSERT and UPDATE statements. It either returns True
    ''' or lets the exception propagate.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try

            command.Parameters.Add("@SceneCardID", DbType.Int32)
            command.Parameters("@SceneCardID").Value = _SceneCardID

            command.Parameters.Add("@CharacterID", DbType.Int32)
            command.Parameters("@CharacterID").Value = _CharacterID

            command.Parameters.Add("@Description", DbType.[String])
            ' Appending String.Empty turns a Nothing description into "", so the column receives
            ' an empty string instead of no value.
            command.Parameters("@Description").Value = _Description + String.Empty

            Return True

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Copies the three data columns into another instance through its setters, so the target
    ''' becomes dirty for each value that differs. Its ID and connection are left as they were, so
    ''' saving the target updates its own row.
    ''' </summary>
    Public Sub Copy(ByVal CopyToSceneCardCharacter As SceneCardCharacter)

        CopyToSceneCardCharacter.CharacterID = _CharacterID
        CopyToSceneCardCharacter.SceneCardID = _SceneCardID
        CopyToSceneCardCharacter.Description = _Description

    End Sub

End Class
End Namespace
