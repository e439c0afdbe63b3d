' Maps one row of the SceneCardObject SQLite table, which pairs a SceneCardID with an
' AttachedObjectID plus a description and a primary-display flag, onto an in-memory object. It
' follows the same cycle as AttachedObject: InitWithID loads by key, InsertNewRecord adds a row
' and takes the generated key, Save writes only while the dirty flag is set, and Delete removes
' the row. Save and Delete reuse the connection stored by InitWithID or InsertNewRecord. Copy
' transfers the link values to another instance through its setters.
Imports System.Data.SQLite
Namespace ScreenplayClasses
Public Class SceneCardObject
#Region "Class Properties"
    ''' <summary>
    ''' Set by a typed property setter only when its value differs and cleared after a successful
    ''' load, insert, update or delete; Save writes only while it is True.
    ''' </summary>
    Private _dirty As Boolean
#End Region
#Region "Database Properties"
    ''' <summary>
    ''' Nothing after construction; InitWithID, InsertNewRecord or the Database property must set it
    ''' before Save or Delete.
    ''' </summary>
    Private _database As SQLiteConnection
    ''' <summary>
    ''' Row key: zero until loaded or inserted, and the value Save and Delete use in their WHERE
    ''' clauses.
    ''' </summary>
    Private _SceneCardObjectID As Integer
    Private _SceneCardID As Integer
    Private _AttachedObjectID As Integer
    Private _Description As String
    Private _PrimaryDisplayFlag As Short
#End Region
#Region "Class Property Accessors and Mutators"
    Public Property Database() As SQLiteConnection
        Get
            Return _database
        End Get
        Set(ByVal Value As SQLiteConnection)
            _database = Value
        End Set
    End Property
    ''' <summary>
    ''' No change check, so a caller can force the next Save to write or make it skip pending
    ''' changes.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal Value As Boolean)
            _dirty = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing the key marks the object dirty and redirects the next Save and Delete to the row
    ''' with the new key.
    ''' </summary>
    Public Property SceneCardObjectID() As Integer
        Get
            Return _SceneCardObjectID
        End Get
        Set(ByVal value As Integer)
            If _SceneCardObjectID <> value Then
                _dirty = True
                _SceneCardObjectID = value
            End If
        End Set
    End Property
    Public Property SceneCardID() As Integer
        Get
            Return _SceneCardID
        End Get
        Set(ByVal value As Integer)
            If _SceneCardID <> value Then
                _dirty = True
                _SceneCardID = value
            End If
        End Set
    End Property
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
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            ' VB treats Nothing and an empty string as equal here, so assigning Nothing over an
            ' empty description marks nothing dirty.
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property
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
#Region "Class Methods and Functions"
    ''' <summary>
    ''' All values start at zero or empty and the dirty flag stays False, so Save on a fresh
    ''' instance returns True without writing; InsertNewRecord creates its row.
    ''' </summary>
    Public Sub New()
        _SceneCardObjectID = 0
        _SceneCardID = 0
        _AttachedObjectID = 0
        _Description = String.Empty
        _PrimaryDisplayFlag = 0
    End Sub
    ''' <summary>
    ''' Loads the row with key ID and stores db for later calls; key and connection are set before
    ''' the query, so they remain even when no row is found. A missing row appends a message and
    ''' returns False; other errors are rethrown.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _SceneCardObjectID = ID
        Dim sql As String = "SELECT SceneCardID,AttachedObjectID,Description,PrimaryDisplayFlag FROM SceneCardObject WHERE SceneCardObjectID = " & ID.ToString
        Try
            Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
            Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter
            Dim table As DataTable = New DataTable
            adapter.SelectCommand = command
            adapter.Fill(table)
            If table.Rows.Count = 0 Then
                ErrorMessage += "Record with ID = " + ID.ToString + " doesn't exist in SceneCardObject." + vbCrLf
                Return False
            End If
            ' Values are converted implicitly to each field's type, so a stored flag outside the
            ' Short range raises an exception.
            Dim row As DataRow = table.Rows(0)
            _SceneCardID = row("SceneCardID")
            _AttachedObjectID = row("AttachedObjectID")
            _Description = row("Description")
            _PrimaryDisplayFlag = row("PrimaryDisplayFlag")
            _dirty = False
            Return True
        Catch ex As Exception
            ' an unexpected error occurred. Most likely the record doesn't exist.
            Throw
        End Try
    End Function
    Public Function InsertNewRecord(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        ' set the database connection
        _database = db
        ' initialize variables
        Dim sql As String = String.Empty
        Try
            ' create a new SQLiteCommand
            Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                ' command text for an insert
                sql = "INSERT INTO SceneCardObject (SceneCardID,AttachedObjectID,Description,PrimaryDisplayFlag) VALUES (@SceneCardID,@AttachedObjectID,@Description,@PrimaryDisplayFlag);SELECT last_insert_rowid() from SceneCardObject"
                command.CommandText = sql
                ' add parameters
                If AddParameters(command) = False Then
                    ErrorMessage += "Unable to insert the new row in SceneCardObject." + vbCrLf
                    Return False
                End If
                ' execute the query and get back the key
                Dim key As Integer = CType(command.ExecuteScalar, Integer)
                ' Zero means "no row" in this class, so it is reported as a failed insert.
                If key = 0 Then
                    ErrorMessage += "Unable to insert the new row in SceneCardObject." + vbCrLf
                    Return False
                End If
                ' set class level ID property
                _SceneCardObjectID = key
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Updates all four columns of the row named by _SceneCardObjectID when dirty; a clean object
    ''' returns True without touching the database. A key matching no row, such as 0, yields False
    ''' with a message.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        ' anything to do?
        If _dirty = False Then
            Return True
        End If
        Try
            ' initialize variables
            Dim sql As String = String.Empty
            ' create new SQLiteCommand
            Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                ' configure the SQLiteCommand Object
                sql = "UPDATE SceneCardObject SET SceneCardID = @SceneCardID,AttachedObjectID = @AttachedObjectID,Description = @Description,PrimaryDisplayFlag = @PrimaryDisplayFlag WHERE SceneCardObjectID = " & _SceneCardObjectID
                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage += "Unable to update SceneCardObject." + vbCrLf
                    Return False
                End If
                ' execute query; any records affected?
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage += "Unable to update SceneCardObject." + vbCrLf
                    Return False
                End If
                ' Cleared only after a row was updated, so a failed Save keeps the changes
                ' pending.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Removes the row and clears the flag but keeps the field values; a later Save then returns
    ''' True without writing unless a field changes first.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            ' initialize variables
            Dim sql As String = "DELETE FROM SceneCardObject WHERE SceneCardObjectID = " & _SceneCardObjectID.ToString
            ' create new SQLiteCommand
            Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                ' configure the SQLiteCommand Object
                command.CommandText = sql
                ' execute query; any records affected?
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage += "Unable to delete from SceneCardObject." + vbCrLf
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
    ''' Binds the four non-key fields by name for both the INSERT and the UPDATE; callers pass a
    ''' newly created command, since each call adds a full set.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@SceneCardID", DbType.Int32)
            command.Parameters("@SceneCardID").Value = _SceneCardID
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
    ''' <summary>
    ''' Copies the four link values through the target's setters, so its dirty flag is raised only
    ''' for values that differ; copying AttachedObjectID 7 onto a fresh instance sets its flag,
    ''' while copying onto an identical one leaves it clean. The key and connection are not copied,
    ''' so the target keeps its own row identity.
    ''' </summary>
    Public Sub Copy(ByVal CopyToSceneCardObject As SceneCardObject)
        With CopyToSceneCardObject
            .AttachedObjectID = _AttachedObjectID
            .Description = _Description
            .PrimaryDisplayFlag = _PrimaryDisplayFlag
            .SceneCardID = _SceneCardID
        End With
    End Sub
#End Region
End Class
End Namespace
