' Maps one row of the Character table in a SQLite database onto an object that tracks its own
' changes. Each data property setter sets the dirty flag only when the new value differs from the
' stored one. InitWithID, InsertNewRecord, Save and Delete clear the flag after a successful
' database step. InitWithID loads an existing row and InsertNewRecord creates one, and both store
' the connection that Save and Delete later build their commands on. Expected failures, such as no
' matching row or zero rows affected, return False and append a line to the caller's ErrorMessage,
' while exceptions go back to the caller unchanged.
Namespace ScreenplayClasses

Public Class Character

    ''' <summary>
    ''' True when a tracked property has changed since the last load, insert, update or delete. It
    ''' starts False, and Save skips the database entirely while it is False.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Connection shared by every command this object builds. InitWithID and InsertNewRecord set
    ''' it, or a caller can set it through Database; Save and Delete call CreateCommand on it and so
    ''' need it set first.
    ''' </summary>
    Private _database As System.Data.SQLite.SQLiteConnection

#Region "Constructors"

    ''' <summary>
    ''' Strings start as empty rather than Nothing, so setter comparisons and bound parameter values
    ''' begin from "". ScreenplayID is left at the Integer default of 0, and _dirty stays False, so
    ''' Save on an untouched new object does nothing.
    ''' </summary>
    Sub New()

        _CharacterID = 0
        _CharacterName = String.Empty
        _Age = String.Empty
        _Gender = String.Empty
        _Description = String.Empty
        _Wants = String.Empty
        _Needs = String.Empty
        _Notes = String.Empty

        _NeedsFixing1 = String.Empty
        _NeedsFixing1Notes = String.Empty
        _NeedsFixing2 = String.Empty
        _NeedsFixing2Notes = String.Empty
        _NeedsFixing3 = String.Empty
        _NeedsFixing3Notes = String.Empty
        _NeedsFixing4 = String.Empty
        _NeedsFixing4Notes = String.Empty
        _NeedsFixing5 = String.Empty
        _NeedsFixing5Notes = String.Empty
        _NeedsFixing6 = String.Empty
        _NeedsFixing6Notes = String.Empty

    End Sub

#End Region

#Region "Public Properties"

    Public Property Database() As SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(ByVal value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the flag directly with no comparison. Setting True makes the next Save issue the
    ''' UPDATE even when no property changed, and setting False makes Save skip pending changes.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property

    Private _CharacterID As Integer
    Public Property CharacterID() As Integer
        Get
            Return _CharacterID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value leaves the dirty flag as it was. Changing CharacterID
            ' also changes which row Save and Delete target, because both build their WHERE clause
            ' from it.
            If _CharacterID <> value Then
                _dirty = True
                _CharacterID = value
            End If
        End Set
    End Property

    Private _ScreenplayID As Integer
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

    Private _CharacterName As String
    Public Property CharacterName() As String
        Get
            Return _CharacterName
        End Get
        Set(ByVal value As String)
            ' VB's string <> treats Nothing and "" as equal. Assigning Nothing to an empty name
            ' therefore skips the assignment, so the field stays "" and the flag is not set.
            If _CharacterName <> value Then
                _dirty = True
                _CharacterName = value
            End If
        End Set
    End Property

    Private _Age As String
    Public Property Age() As String
        Get
            Return _Age
        End Get
        Set(ByVal value As String)
            If _Age <> value Then
                _dirty = True
                _Age = value
            End If
        End Set
    End Property

    Private _Gender As String
    Public Property Gender() As String
        Get
            Return _Gender
        End Get
        Set(ByVal value As String)
            If _Gender <> value Then
                _dirty = True
                _Gender = value
            End If
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property

    Private _Wants As String
    Public Property Wants() As String
        Get
            Return _Wants
        End Get
        Set(ByVal value As String)
            If _Wants <> value Then
                _dirty = True
                _Wants = value
            End If
        End Set
    End Property

    Private _Needs As String
    Public Property Needs() As String
        Get
            Return _Needs
        End Get
        Set(ByVal value As String)
            If _Needs <> value Then
                _dirty = True
                _Needs = value
            End If
        End Set
    End Property

    Private _Notes As String
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            If _Notes <> value Then
                _dirty = True
                _Notes = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The six NeedsFixing fields and their Notes companions follow the same compare-then-mark
    ''' pattern, and AddParameters binds each one separately.
    ''' </summary>
    Private _NeedsFixing1 As String
    Public Property NeedsFixing1() As String
        Get
            Return _NeedsFixing1
        End Get
        Set(ByVal value As String)
            If _NeedsFixing1 <> value Then
                _dirty = True
                _NeedsFixing1 = value
            End If
        End Set
    End Property

    Private _NeedsFixing1Notes As String
    Public Property NeedsFixing1Notes() As String
        Get
            Return _NeedsFixing1Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing1Notes <> value Then
                _dirty = True
                _NeedsFixing1Notes = value
            End If
        End Set
    End Property

    Private _NeedsFixing2 As String
    Public Property NeedsFixing2() As String
        Get
            Return _NeedsFixing2
        End Get
        Set(ByVal value As String)
            If _NeedsFixing2 <> value Then
                _dirty = True
                _NeedsFixing2 = value
            End If
        End Set
    End Property

    Private _NeedsFixing2Notes As String
    Public Property NeedsFixing2Notes() As String
        Get
            Return _NeedsFixing2Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing2Notes <> value Then
                _dirty = True
                _NeedsFixing2Notes = value
            End If
        End Set
    End Property

    Private _NeedsFixing3 As String
    Public Property NeedsFixing3() As String
        Get
            Return _NeedsFixing3
        End Get
        Set(ByVal value As String)
            If _NeedsFixing3 <> value Then
                _dirty = True
                _NeedsFixing3 = value
            End If
        End Set
    End Property

    Private _NeedsFixing3Notes As String
    Public Property NeedsFixing3Notes() As String
        Get
            Return _NeedsFixing3Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing3Notes <> value Then
                _dirty = True
                _NeedsFixing3Notes = value
            End If
        End Set
    End Property

    Private _NeedsFixing4 As String
    Public Property NeedsFixing4() As String
        Get
            Return _NeedsFixing4
        End Get
        Set(ByVal value As String)
            If _NeedsFixing4 <> value Then
                _dirty = True
                _NeedsFixing4 = value
            End If
        End Set
    End Property

    Private _NeedsFixing4Notes As String
    Public Property NeedsFixing4Notes() As String
        Get
            Return _NeedsFixing4Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing4Notes <> value Then
                _dirty = True
                _NeedsFixing4Notes = value
            End If
        End Set
    End Property

    Private _NeedsFixing5 As String
    Public Property NeedsFixing5() As String
        Get
            Return _NeedsFixing5
        End Get
        Set(ByVal value As String)
            If _NeedsFixing5 <> value Then
                _dirty = True
                _NeedsFixing5 = value
            End If
        End Set
    End Property

    Private _NeedsFixing5Notes As String
    Public Property NeedsFixing5Notes() As String
        Get
            Return _NeedsFixing5Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing5Notes <> value Then
                _dirty = True
                _NeedsFixing5Notes = value
            End If
        End Set
    End Property

    Private _NeedsFixing6 As String
    Public Property NeedsFixing6() As String
        Get
            Return _NeedsFixing6
        End Get
        Set(ByVal value As String)
            If _NeedsFixing6 <> value Then
                _dirty = True
                _NeedsFixing6 = value
            End If
        End Set
    End Property

    Private _NeedsFixing6Notes As String
    Public Property NeedsFixing6Notes() As String
        Get
            Return _NeedsFixing6Notes
        End Get
        Set(ByVal value As String)
            If _NeedsFixing6Notes <> value Then
                _dirty = True
                _NeedsFixing6Notes = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Neither the setter nor InitWithID, InsertNewRecord, Save or Delete touches the dirty flag or
    ''' this list, so its contents are never read from or written to the database here. The getter
    ''' hands out the same instance, so a caller's Add changes it in place.
    ''' </summary>
    Private _CharacterObjects As New List(Of CharacterObject)
    Public Property CharacterObjects() As List(Of CharacterObject)
        Get
            Return _CharacterObjects
        End Get
        Set(ByVal value As List(Of CharacterObject))
            _CharacterObjects = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Loads the row whose CharacterID equals ID into the fields and binds the object to db. It
    ''' returns False if no row matches and True once all fields are read.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        ' The connection and ID are stored before the query runs. On the not-found path the object
        ' therefore already carries the missing ID, and a later Save or Delete targets that ID.
        _database = db
        _CharacterID = ID
        Dim query As String

        ' The column names listed here must match the names read through dr(...) below. The
        ' integer ID is concatenated into the WHERE clause as text.
        query = "SELECT ScreenplayID,CharacterName,Age,Gender,Description,Notes,Wants,Needs,NeedsFixing1,NeedsFixing1Notes," _
                    & "NeedsFixing2,NeedsFixing2Notes,NeedsFixing3,NeedsFixing3Notes,NeedsFixing4,NeedsFixing4Notes,NeedsFixing5,NeedsFixing5Notes," _
                    & "NeedsFixing6,NeedsFixing6Notes" _
                    & " FROM Character" _
                    & " WHERE CharacterID = " & ID.ToString

        Try
            ' Both Using blocks dispose the command and adapter on every exit, including the
            ' Return statements inside them.
            Using command As SQLite.SQLiteCommand = New SQLite.SQLiteCommand(query, _database)
            Using dataAdapter As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter
            Dim dt As New DataTable

            dataAdapter.SelectCommand = command
            ' DbDataAdapter.Fill opens a closed connection for the read and returns it to its
            ' prior state afterwards, so this load also works on a closed connection.
            dataAdapter.Fill(dt)

            ' For example, ID 42 with no match appends "Record with ID = 42 doesn't exist in
            ' Character." plus a newline to whatever ErrorMessage already holds.
            If dt.Rows.Count = 0 Then
                ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in Character." & vbNewLine
                Return False
            End If

            ' Only the first row is read.
            Dim dr As DataRow = dt.Rows(0)

            ' Fields are written directly, bypassing the setters, so loading does not mark the
            ' object dirty. Each value converts implicitly from Object. A NULL column arrives as
            ' DBNull.Value, and converting that to String or Integer throws InvalidCastException,
            ' which leaves through the Catch.
            _ScreenplayID = dr("ScreenplayID")
            _CharacterName = dr("CharacterName")
            _Age = dr("Age")
            _Gender = dr("Gender")
            _Description = dr("Description")
            _Wants = dr("Wants")
            _Needs = dr("Needs")
            _Notes = dr("Notes")

            _NeedsFixing1 = dr("NeedsFixing1")
            _NeedsFixing1Notes = dr("NeedsFixing1Notes")
            _NeedsFixing2 = dr("NeedsFixing2")
            _NeedsFixing2Notes = dr("NeedsFixing2Notes")
            _NeedsFixing3 = dr("NeedsFixing3")
            _NeedsFixing3Notes = dr("NeedsFixing3Notes")
            _NeedsFixing4 = dr("NeedsFixing4")
            _NeedsFixing4Notes = dr("NeedsFixing4Notes")
            _NeedsFixing5 = dr("NeedsFixing5")
            _NeedsFixing5Notes = dr("NeedsFixing5Notes")
            _NeedsFixing6 = dr("NeedsFixing6")
            _NeedsFixing6Notes = dr("NeedsFixing6Notes")


            ' everything loaded correctly so we can set the dirty flag to false
            _dirty = False

            Return True
            End Using
            End Using

        Catch ex As Exception

            ' A bare Throw rethrows the original exception with its stack trace. Nothing is added
            ' to ErrorMessage on this path.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Writes the current field values as a new row whatever the dirty flag says, then adopts the
    ''' generated key as CharacterID. CharacterID is not in the column list, so SQLite assigns it.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        Dim query As String = String.Empty

        ' create the insert command
        Try

            ' Unlike Fill, executing a command does not open the connection, so db must already be
            ' open or execution throws.
            Using command As SQLite.SQLiteCommand = _database.CreateCommand

            command.Connection = _database

            ' insert the new record and then retrieve the RecordID
            query = "INSERT INTO Character" _
                & " (ScreenplayID,CharacterName,Age,Gender,Description,Notes,Wants,Needs,NeedsFixing1,NeedsFixing1Notes," _
                & "NeedsFixing2,NeedsFixing2Notes,NeedsFixing3,NeedsFixing3Notes,NeedsFixing4,NeedsFixing4Notes,NeedsFixing5,NeedsFixing5Notes," _
                & "NeedsFixing6,NeedsFixing6Notes)" _
                & " VALUES (@ScreenplayID,@CharacterName,@Age,@Gender,@Description,@Notes,@Wants,@Needs,@NeedsFixing1,@NeedsFixing1Notes," _
                & "@NeedsFixing2,@NeedsFixing2Notes,@NeedsFixing3,@NeedsFixing3Notes,@NeedsFixing4,@NeedsFixing4Notes,@NeedsFixing5,@NeedsFixing5Notes," _
                & "@NeedsFixing6,@NeedsFixing6Notes);" _
                & "SELECT last_insert_rowid() from Character"

            ' The text holds two statements. The INSERT returns no rows, so the result comes from
            ' the SELECT that follows it.
            command.CommandText = query

            If AddParameters(command) = False Then

                ' command has failed
                ErrorMessage = ErrorMessage & "Unable to insert the new row in Character." & vbNewLine
                Return False

            End If

            Dim id As Integer
            ' ExecuteScalar returns the first column of the first row. The SELECT over Character
            ' returns one row per table row, each with the same last_insert_rowid() value; with 5
            ' rows in the table it yields 5 identical values and the first is taken. The Object
            ' holds an Int64, and narrowing it to Integer throws OverflowException above
            ' 2147483647.
            id = command.ExecuteScalar()

            ' A returned id of 0 is treated as a failed insert, leaving CharacterID and the dirty
            ' flag unchanged.
            If id = 0 Then

                ' insert failed
                ErrorMessage = ErrorMessage & "Unable to insert the new row in Character." & vbNewLine
                Return False

            End If
            ' set the new CharacterID
            _CharacterID = id

            ' set dirty flag to false now that the record has been inserted
            _dirty = False

            Return True
            End Using

        Catch ex As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' Writes every persisted field to the row keyed by the current CharacterID, but only when the
    ''' object is dirty. It needs _database to be set and open.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean

        ' A clean object returns True without touching the connection, so it also succeeds when
        ' _database was never set.
        If _dirty = False Then

            ' nothing to save so return true
            Return True

        End If

        Try

            Dim query As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand

            command.Connection = _database

            ' Every column is rewritten, not just the changed ones. The parameters come from
            ' AddParameters and the key is concatenated into the WHERE clause.
            query = "UPDATE Character SET ScreenplayID = @ScreenplayID,CharacterName = @CharacterName,Age = @Age,Gender = @Gender,Description = @Description,Wants = @Wants,Needs = @Needs,Notes = @Notes,NeedsFixing1 = @NeedsFixing1,NeedsFixing1Notes = @NeedsFixing1Notes," _
                  & "NeedsFixing2 = @NeedsFixing2,NeedsFixing2Notes = @NeedsFixing2Notes,NeedsFixing3 = @NeedsFixing3,NeedsFixing3Notes = @NeedsFixing3Notes,NeedsFixing4 = @NeedsFixing4,NeedsFixing4Notes = @NeedsFixing4Notes,NeedsFixing5 = @NeedsFixing5,NeedsFixing5Notes = @NeedsFixing5Notes,NeedsFixing6 = @NeedsFixing6,NeedsFixing6Notes = @NeedsFixing6Notes" _
                    & " WHERE CharacterID = " & _CharacterID

            command.CommandText = query

            ' add the parameters for the update query
            If AddParameters(command) = False Then

                ' command has failed
                ErrorMessage = ErrorMessage & "Unable to update Character." & vbNewLine
                Return False

            End If

            Dim rowCount As Integer

            rowCount = command.ExecuteNonQuery()

            ' Zero rows means no row has this CharacterID. For example, a new object that was
            ' never inserted has ID 0: setting CharacterName and calling Save updates WHERE
            ' CharacterID = 0, returns False and leaves the dirty flag True.
            If rowCount = 0 Then

                ' update failed
                ErrorMessage = ErrorMessage & "Unable to update Character." & vbNewLine
                Return False

            End If

            ' set dirty flag to false now that the record has been updated
            _dirty = False

            Return True
            End Using

        Catch ex As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' Removes the row keyed by the current CharacterID without checking the dirty flag. The object
    ''' keeps its field values and ID afterwards.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean

        Try


            Dim query As String = "DELETE FROM Character WHERE CharacterID = " & _CharacterID.ToString
            Using command As SQLite.SQLiteCommand = _database.CreateCommand

            command.Connection = _database

            ' delete the record
            command.CommandText = query
            Dim rowCount As Integer
            rowCount = command.ExecuteNonQuery()

            ' For example, an ID that was already deleted or never inserted affects 0 rows, so the
            ' method appends the message and returns False.
            If rowCount = 0 Then

                ' delete failed
                ErrorMessage = ErrorMessage & "Unable to delete from Character." & vbNewLine
                Return False

            End If

            ' set dirty flag to false now that the record has been deleted
            _dirty = False

            Return True
            End Using

        Catch ex As Exception

            Throw

        End Try

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Binds every persisted column except CharacterID to a named parameter, and both the INSERT
    ''' and UPDATE texts use these names. Each name must match a placeholder exactly. It returns
    ''' True once all values are bound, and any exception from binding propagates.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try

            ' set up the parameters
            command.Parameters.Add("@ScreenplayID", DbType.Int32)
            ' Each parameter is added with its DbType and then given its value through a lookup by
            ' the same name. Because they are bound by name, the order of the Add calls does not
            ' matter.
            command.Parameters("@ScreenplayID").Value = _ScreenplayID
            command.Parameters.Add("@CharacterName", DbType.String)
            command.Parameters("@CharacterName").Value = _CharacterName
            command.Parameters.Add("@Age", DbType.String)
            command.Parameters("@Age").Value = _Age
            command.Parameters.Add("@Gender", DbType.String)
            command.Parameters("@Gender").Value = _Gender
            command.Parameters.Add("@Description", DbType.String)
            command.Parameters("@Description").Value = _Description
            command.Parameters.Add("@Wants", DbType.String)
            command.Parameters("@Wants").Value = _Wants
            command.Parameters.Add("@Needs", DbType.String)
            command.Parameters("@Needs").Value = _Needs
            command.Parameters.Add("@Notes", DbType.String)
            command.Parameters("@Notes").Value = _Notes

            command.Parameters.Add("@NeedsFixing1", DbType.String)
            command.Parameters("@NeedsFixing1").Value = _NeedsFixing1
            command.Parameters.Add("@NeedsFixing1Notes", DbType.String)
            command.Parameters("@NeedsFixing1Notes").Value = _NeedsFixing1Notes
            command.Parameters.Add("@NeedsFixing2", DbType.String)
            command.Parameters("@NeedsFixing2").Value = _NeedsFixing2
            command.Parameters.Add("@NeedsFixing2Notes", DbType.String)
            command.Parameters("@NeedsFixing2Notes").Value = _NeedsFixing2Notes
            command.Parameters.Add("@NeedsFixing3", DbType.String)
            command.Parameters("@NeedsFixing3").Value = _NeedsFixing3
            command.Parameters.Add("@NeedsFixing3Notes", DbType.String)
            command.Parameters("@NeedsFixing3Notes").Value = _NeedsFixing3Notes
            command.Parameters.Add("@NeedsFixing4", DbType.String)
            command.Parameters("@NeedsFixing4").Value = _NeedsFixing4
            command.Parameters.Add("@NeedsFixing4Notes", DbType.String)
            command.Parameters("@NeedsFixing4Notes").Value = _NeedsFixing4Notes
            command.Parameters.Add("@NeedsFixing5", DbType.String)
            command.Parameters("@NeedsFixing5").Value = _NeedsFixing5
            command.Parameters.Add("@NeedsFixing5Notes", DbType.String)
            command.Parameters("@NeedsFixing5Notes").Value = _NeedsFixing5Notes
            command.Parameters.Add("@NeedsFixing6", DbType.String)
            command.Parameters("@NeedsFixing6").Value = _NeedsFixing6
            command.Parameters.Add("@NeedsFixing6Notes", DbType.String)
            command.Parameters("@NeedsFixing6Notes").Value = _NeedsFixing6Notes

            Return True

        Catch ex As Exception

            Throw
        End Try

    End Function

#End Region

End Class

End Namespace
