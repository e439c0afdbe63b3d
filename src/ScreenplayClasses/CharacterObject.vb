' Maps one row of the CharacterObject table, which links a CharacterID to an AttachedObjectID with
' a description and a display flag. Setters mark the object dirty only on a real change.
' InitWithID or InsertNewRecord binds the connection and key that Save and Delete rely on
' afterwards. Expected failures return False and append to ErrorMessage, and exceptions are
' rethrown unchanged.
Namespace ScreenplayClasses

Public Class CharacterObject

    ''' <summary>
    ''' True after a tracked property changes and cleared by each successful load, insert, update or
    ''' delete. Save does nothing while it is False.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Set by InitWithID, InsertNewRecord or the Database property. Save and Delete create their
    ''' commands on it, so it must be set and open before they run.
    ''' </summary>
    Private _database As System.Data.SQLite.SQLiteConnection

#Region "Constructors"

    ''' <summary>
    ''' PrimaryDisplayFlag is not assigned here and starts at the Short default of 0, and _dirty
    ''' starts False.
    ''' </summary>
    Sub New()

        _CharacterObjectID = 0
        _CharacterID = 0
        _AttachedObjectID = 0
        _Description = String.Empty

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

    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property

    Private _CharacterObjectID As Integer
    Public Property CharacterObjectID() As Integer
        Get
            Return _CharacterObjectID
        End Get
        Set(ByVal value As Integer)
            ' Changing CharacterObjectID also changes which row Save and Delete target, because
            ' their WHERE clauses are built from it.
            If _CharacterObjectID <> value Then
                _dirty = True
                _CharacterObjectID = value
            End If
        End Set
    End Property

    Private _CharacterID As Integer
    Public Property CharacterID() As Integer
        Get
            Return _CharacterID
        End Get
        Set(ByVal value As Integer)
            If _CharacterID <> value Then
                _dirty = True
                _CharacterID = value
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

    ''' <summary>
    ''' Held as Short, loaded by implicit conversion from the row and bound as DbType.Int16.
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

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Loads the CharacterObject row with the given key into the fields. It returns False when none
    ''' exists and True once every field is read.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        ' Stored before the query, so on the not-found path the object already carries the missing
        ' ID.
        _CharacterObjectID = ID
        Dim query As String

        query = "SELECT CharacterID,AttachedObjectID,Description,PrimaryDisplayFlag" _
                & " FROM CharacterObject" _
                & " WHERE CharacterObjectID = " & ID.ToString

        Try
            ' One Using statement with two resources disposes both the command and the adapter on
            ' every exit, including the Returns inside.
            Using command As SQLite.SQLiteCommand = New SQLite.SQLiteCommand(query, _database), dataAdapter As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter
                Dim dt As New DataTable

                dataAdapter.SelectCommand = command
                dataAdapter.Fill(dt)

                ' For example, ID 7 with no match appends "Record with ID = 7 doesn't exist in
                ' CharacterObject." to the caller's ErrorMessage.
                If dt.Rows.Count = 0 Then
                    ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in CharacterObject." & vbNewLine
                    Return False
                End If

                Dim dr As DataRow = dt.Rows(0)

                ' Fields are written directly, so loading does not set the dirty flag. A NULL
                ' column arrives as DBNull.Value and fails the implicit conversion with
                ' InvalidCastException.
                _CharacterID = dr("CharacterID")
                _AttachedObjectID = dr("AttachedObjectID")
                _Description = dr("Description")
                _PrimaryDisplayFlag = dr("PrimaryDisplayFlag")

                ' everything loaded correctly so we can set the dirty flag to false
                _dirty = False

                Return True
            End Using

        Catch ex As Exception

            Throw
        End Try

    End Function

    ''' <summary>
    ''' Inserts the current values as a new row whatever the dirty flag says, then stores the
    ''' generated key as CharacterObjectID. The key column is left for SQLite to assign.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        Dim query As String = String.Empty

        ' create the insert command
        Try

            Using command As SQLite.SQLiteCommand = _database.CreateCommand

                command.Connection = _database

                ' insert the new record and then retrieve the RecordID
                query = "INSERT INTO CharacterObject" _
                    & " (CharacterID,AttachedObjectID,Description,PrimaryDisplayFlag)" _
                    & " VALUES (@CharacterID,@AttachedObjectID,@Description,@PrimaryDisplayFlag);" _
                    & "SELECT last_insert_rowid() from CharacterObject"

                command.CommandText = query

                If AddParameters(command) = False Then

                    ' command has failed
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in CharacterObject." & vbNewLine
                    Return False

                End If

                Dim id As Integer
                ' ExecuteScalar takes the first column of the first row. The SELECT returns one
                ' identical last_insert_rowid() row per table row, so the first one is the new
                ' key. Narrowing the Int64 to Integer throws OverflowException above 2147483647.
                id = command.ExecuteScalar()

                ' A key of 0 is treated as failure, and the ID and dirty flag are left unchanged.
                If id = 0 Then

                    ' insert failed
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in CharacterObject." & vbNewLine
                    Return False

                End If
                ' set the new CharacterObjectID
                _CharacterObjectID = id

                ' set dirty flag to false now that the record has been inserted
                _dirty = False

                Return True
            End Using

        Catch ex As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' Updates the row keyed by CharacterObjectID only while the object is dirty. A clean object
    ''' returns True without touching the connection.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean

        If _dirty = False Then

            ' nothing to save so return true
            Return True

        End If

        Try

            Dim query As String = String.Empty
            Using command As SQLite.SQLiteCommand = _database.CreateCommand

                command.Connection = _database

                ' All four columns are rewritten, and the key is concatenated into the WHERE
                ' clause.
                query = "UPDATE CharacterObject SET CharacterID = @CharacterID,AttachedObjectID = @AttachedObjectID,Description = @Description, PrimaryDisplayFlag = @PrimaryDisplayFlag" _
                        & " WHERE CharacterObjectID = " & _CharacterObjectID

                command.CommandText = query

                ' add the parameters for the update query
                If AddParameters(command) = False Then

                    ' command has failed
                    ErrorMessage = ErrorMessage & "Unable to update CharacterObject." & vbNewLine
                    Return False

                End If

                Dim rowCount As Integer

                rowCount = command.ExecuteNonQuery()

                ' Zero rows means no row has this key. For example, an object never inserted still
                ' has ID 0, so its update affects nothing, Save returns False and the dirty flag
                ' stays True.
                If rowCount = 0 Then

                    ' update failed
                    ErrorMessage = ErrorMessage & "Unable to update CharacterObject." & vbNewLine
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
    ''' Deletes by the current key without checking the dirty flag. The object's fields stay
    ''' populated afterwards.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean

        Try

            Dim query As String = "DELETE FROM CharacterObject WHERE CharacterObjectID = " & _CharacterObjectID.ToString
            Using command As SQLite.SQLiteCommand = _database.CreateCommand

                command.Connection = _database

                ' delete the record
                command.CommandText = query
                Dim rowCount As Integer
                rowCount = command.ExecuteNonQuery()

                If rowCount = 0 Then

                    ' delete failed
                    ErrorMessage = ErrorMessage & "Unable to delete from CharacterObject." & vbNewLine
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
    ''' Binds the four non-key columns by name for both the INSERT and the UPDATE. The names must
    ''' match the placeholders, and the key is never bound here. It returns True once all are bound,
    ''' and exceptions propagate.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try

            ' set up the parameters
            command.Parameters.Add("@CharacterID", DbType.Int32)
            command.Parameters("@CharacterID").Value = _CharacterID
            command.Parameters.Add("@AttachedObjectID", DbType.Int32)
            command.Parameters("@AttachedObjectID").Value = _AttachedObjectID
            command.Parameters.Add("@Description", DbType.String)
            command.Parameters("@Description").Value = _Description
            command.Parameters.Add("@PrimaryDisplayFlag", DbType.Int16)
            command.Parameters("@PrimaryDisplayFlag").Value = _PrimaryDisplayFlag

            Return True

        Catch ex As Exception

            Throw
        End Try

    End Function

#End Region

End Class

End Namespace
