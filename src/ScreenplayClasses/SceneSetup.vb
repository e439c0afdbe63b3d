' Maps one row of the SceneSetup table onto an object: a setup text tied to a scene card ID and to
' a payoff through ScenePayoffID. A dirty flag is raised by setters only on real changes. Loading
' with InitWithID, or inserting with either insert method, stores the connection that Save and
' Delete use afterwards. InsertNewRecord lets SQLite choose the ID and reads it back, while
' InsertNewRecordWithID writes a given ID. Successful operations clear the flag, and other
' failures append a message to ErrorMessage and return False.
Namespace ScreenplayClasses
Public Class SceneSetup

    Private _dirty As Boolean
    Private _database As SQLite.SQLiteConnection

    Private _SceneSetupID As Integer
    Private _SceneCardID As Integer
    Private _SceneSetup As String
    ''' <summary>
    ''' ID of the linked payoff row, 0 after construction. It is stored and written like any other
    ''' column, and nothing here checks that the payoff exists.
    ''' </summary>
    Private _ScenePayoffID As Integer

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
    ''' A changed ID marks the object dirty, and Save then updates the row with that new ID.
    ''' </summary>
    Public Property SceneSetupID As Integer
        Get
            Return _SceneSetupID
        End Get
        Set(value As Integer)
            If _SceneSetupID <> value Then
                _dirty = True
                _SceneSetupID = value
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
    Public Property SceneSetup As String
        Get
            Return _SceneSetup
        End Get
        Set(value As String)
            ' Nothing and "" compare equal here, so switching between them is not treated as a
            ' change.
            If _SceneSetup <> value Then
                _dirty = True
                _SceneSetup = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Relinking to a different payoff marks the object dirty, so a following Save writes the new
    ''' link.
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

    ''' <summary>
    ''' Dirty is left at its default of False, so a new object is clean until a setter changes a
    ''' value.
    ''' </summary>
    Public Sub New()
        _SceneSetupID = 0
        _SceneCardID = 0
        _SceneSetup = String.Empty
        _ScenePayoffID = 0
    End Sub

#Region "Database Read/Write"

    ''' <summary>
    ''' The connection and ID are stored before the query, so a False return for a missing row still
    ''' leaves the requested ID in place.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        _SceneSetupID = ID

        ' The integer ID is concatenated into the text. All three data columns are fetched in one
        ' query, so the payoff link is known without a second lookup.
        Dim sql As String = "SELECT SceneCardID,SceneSetup,ScenePayoffID" +
                            " FROM SceneSetup WHERE SceneSetupID = " + ID.ToString()
        Try
            Using command As New SQLite.SQLiteCommand(sql, _database), dataAdapter As New SQLite.SQLiteDataAdapter()
            Dim dataTable As New DataTable()

            dataAdapter.SelectCommand = command
            dataAdapter.Fill(dataTable)

            If dataTable.Rows.Count = 0 Then
                ErrorMessage += "Record with ID = " + ID.ToString() + " doesn't exist in SceneSetup." + vbCrLf
                Return False
            End If

            Dim row As DataRow = dataTable.Rows(0)

            _SceneCardID = row("SceneCardID")
            _SceneSetup = row("SceneSetup")
            _ScenePayoffID = row("ScenePayoffID")

            ' Direct field assignment bypassed the setters, so the loaded object is clean.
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

            ' ExecuteScalar returns the new rowid from the SELECT. Because it reads from the
            ' table, the value repeats per row and only the first copy is taken.
            sql = "INSERT INTO SceneSetup (SceneCardID,SceneSetup,ScenePayoffID)" +
                  " VALUES (@SceneCardID,@SceneSetup,@ScenePayoffID);" +
                  "SELECT last_insert_rowid() from SceneSetup"

            command.CommandText = sql

            If Not AddParameters(command) Then
                ErrorMessage += "Unable to insert the new row in SceneSetup." + vbCrLf
                Return False
            End If

            Dim NewSceneSetupID As Integer = command.ExecuteScalar()

            ' A returned ID of 0 is treated as a failed insert, and the old ID remains.
            If NewSceneSetupID = 0 Then
                ErrorMessage += "Unable to insert the new row in SceneSetup." + vbCrLf
                Return False
            End If

            _SceneSetupID = NewSceneSetupID
            _dirty = False

            Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' SetupID is stored before the insert, so the object carries it even if the insert fails.
    ''' </summary>
    Public Function InsertNewRecordWithID(ByVal SetupID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        _SceneSetupID = SetupID

        Dim sql As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
            command.Connection = _database

            ' SetupID goes into the SQL as digits. For example, 7 gives VALUES
            ' (7,@SceneCardID,@SceneSetup,@ScenePayoffID).
            sql = "INSERT INTO SceneSetup (SceneSetupID,SceneCardID,SceneSetup,ScenePayoffID)" +
                  " VALUES (" + CStr(SetupID) + ",@SceneCardID,@SceneSetup,@ScenePayoffID)"

            command.CommandText = sql

            If Not AddParameters(command) Then
                ErrorMessage += "Unable to insert the new row in SceneSetup." + vbCrLf
                Return False
            End If

            ' ExecuteNonQuery returns inserted rows, and 0 leaves the object dirty and returns
            ' False.
            If command.ExecuteNonQuery() = 0 Then
                ErrorMessage += "Unable to insert the new row in SceneSetup." + vbCrLf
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

        ' An unchanged object returns True without a database call.
        If Not _dirty Then Return True

        Try
            Dim sql As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
            command.Connection = _database

            ' Only the key is concatenated, and the three data columns are bound by AddParameters.
            sql = "UPDATE SceneSetup SET " +
                  "SceneCardID = @SceneCardID," +
                  "SceneSetup = @SceneSetup," +
                  "ScenePayoffID = @ScenePayoffID" +
                  " WHERE SceneSetupID = " + CStr(_SceneSetupID)


            command.CommandText = sql
            If Not AddParameters(command) Then
                ErrorMessage += "Unable to update SceneSetup." + vbCrLf
                Return False
            End If

            Dim Result = command.ExecuteNonQuery()

            ' Zero rows means no row has this ID, for example one still at 0. The flag stays set
            ' so a later Save tries again.
            If Result = 0 Then
                ErrorMessage += "Unable to update SceneSetup." + vbCrLf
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

    ''' <summary>
    ''' Delete has no Try block, and exceptions from CreateCommand or ExecuteNonQuery reach the
    ''' caller directly.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean

        Dim sql = "DELETE FROM SceneSetup WHERE SceneSetupID = " + _SceneSetupID.ToString()

        Using command As SQLite.SQLiteCommand = _database.CreateCommand()
        command.Connection = _database
        command.CommandText = sql

        Dim Result = command.ExecuteNonQuery()

        If Result = 0 Then
            ErrorMessage += "Unable to delete from SceneSetup." + vbCrLf
            Return False
        Else
            ' After a delete the flag is clear, so Save returns True without SQL, and the object
            ' keeps its ID and values.
            _dirty = False
            Return True
        End If
        End Using

    End Function

    ''' <summary>
    ''' Binds the three parameters whose names appear in both the INSERT and UPDATE text. It either
    ''' returns True or rethrows.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try

            command.Parameters.Add("@SceneCardID", DbType.Int32)
            command.Parameters("@SceneCardID").Value = _SceneCardID

            command.Parameters.Add("@SceneSetup", DbType.[String])
            command.Parameters("@SceneSetup").Value = _SceneSetup

            command.Parameters.Add("@ScenePayoffID", DbType.Int32)
            command.Parameters("@ScenePayoffID").Value = _ScenePayoffID
            Return True

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Copies the scene card ID, text and payoff link through the target's setters, marking it
    ''' dirty for each differing value. The target's ID and connection are unchanged.
    ''' </summary>
    Public Sub Copy(ByVal CopyToSceneSetup As SceneSetup)

        CopyToSceneSetup.SceneCardID = _SceneCardID
        CopyToSceneSetup.SceneSetup = _SceneSetup
        CopyToSceneSetup.ScenePayoffID = _ScenePayoffID

    End Sub


End Class
End Namespace
