' Maps one row of the ScriptElement table onto an object with change tracking. The row holds an
' element type, left and right indents, and an alignment. The ID is a Long that callers cannot
' set: it comes only from InitWithID or from the rowid that InsertNewRecord reads back, and Save
' and Delete address the row by it. Setters raise the dirty flag only on a real change, and
' successful database calls clear it. Unlike the scene classes, each failure replaces ErrorMessage
' instead of appending to it.
Namespace ScreenplayClasses
Public Class ScriptElement

    Private _dirty As Boolean
    Private _database As SQLite.SQLiteConnection

    ''' <summary>
    ''' Long holds the full 64-bit SQLite rowid read back after an insert.
    ''' </summary>
    Private _ScriptElementID As Long
    Private _ElementType As String
    Private _LeftIndent As Single
    Private _RightIndent As Single
    Private _Alignment As String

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
    ''' There is no setter, so only InitWithID and InsertNewRecord change which row this object
    ''' refers to.
    ''' </summary>
    Public ReadOnly Property ScriptElementID As Long
        Get
            Return _ScriptElementID
        End Get
    End Property

    Public Property ElementType As String
        Get
            Return _ElementType
        End Get
        Set(value As String)
            If _ElementType <> value Then
                _dirty = True
                _ElementType = value
            End If
        End Set
    End Property

    Public Property LeftIndent As Single
        Get
            Return _LeftIndent
        End Get
        Set(value As Single)
            ' The indents use exact numeric comparison. For example, setting 1.5 over 1.5 leaves
            ' the object clean, while 1.5 over 1.25 marks it dirty.
            If _LeftIndent <> value Then
                _dirty = True
                _LeftIndent = value
            End If
        End Set
    End Property
    Public Property RightIndent As Single
        Get
            Return _RightIndent
        End Get
        Set(value As Single)
            If _RightIndent <> value Then
                _dirty = True
                _RightIndent = value
            End If
        End Set
    End Property

    Public Property Alignment As String
        Get
            Return _Alignment
        End Get
        Set(value As String)
            If _Alignment <> value Then
                _dirty = True
                _Alignment = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The flag is cleared explicitly, so a new object starts clean.
    ''' </summary>
    Public Sub New()

        _ScriptElementID = 0
        _ElementType = String.Empty
        _LeftIndent = 0.0
        _RightIndent = 0.0
        _Alignment = String.Empty

        _dirty = False

    End Sub

#Region "Database Read/Write"

    ''' <summary>
    ''' The connection and ID are stored first, so a missing row returns False with the requested ID
    ''' already in the field.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Long, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

        _database = db
        _ScriptElementID = ID

        Dim sql As String = String.Empty
        sql = "SELECT ElementType,LeftIndent,RightIndent,Alignment FROM ScriptElement WHERE ScriptElementID = " + ID.ToString()

        Try
            ' The table is declared outside the Using blocks, so its rows stay readable after the
            ' command and adapter are disposed.
            Dim dataTable As New DataTable()
            Using command As New SQLite.SQLiteCommand(sql, _database)
                Using dataAdapter As New SQLite.SQLiteDataAdapter()

                    dataAdapter.SelectCommand = command
                    dataAdapter.Fill(dataTable)
                End Using
            End Using

            If dataTable.Rows.Count = 0 Then
                ' Assignment rather than appending discards any earlier message.
                ErrorMessage = "Record with ID = " + ID.ToString + " doesn't exist in ScriptElement."
                Return False
            End If

            Dim row As DataRow = dataTable.Rows(0)
            _ElementType = row("ElementType")
            ' Each stored value is converted to Single on assignment, so any extra precision it
            ' carries is dropped.
            _LeftIndent = row("LeftIndent")
            _RightIndent = row("RightIndent")
            _Alignment = row("Alignment")

            ' The fields were set without the setters, so loading leaves the object clean.
            _dirty = False
            Return True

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

                ' ExecuteScalar returns the rowid from the SELECT. Because it reads from the
                ' table, the value repeats once per row and only the first is used.
                sql = "INSERT INTO ScriptElement" +
                      " (ElementType,LeftIndent,RightIndent,Alignment)" +
                      " VALUES" +
                      " (@ElementType,@LeftIndent,@RightIndent,@Alignment);" +
                      "SELECT last_insert_rowid() from ScriptElement"

                command.CommandText = sql

                If Not AddParameters(command) Then
                    ErrorMessage = "Unable to insert the new row in ElementType,LeftIndent,RightIndent,Alignment."
                    Return False
                End If

                Dim NewScriptElementID As Long = command.ExecuteScalar()

                ' A rowid of 0 counts as failure, and the ID field keeps its old value.
                If NewScriptElementID = 0L Then
                    ErrorMessage = "Unable to insert the new row in ElementType,LeftIndent,RightIndent,Alignment."
                    Return False
                End If

                _ScriptElementID = NewScriptElementID
                _dirty = False
                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function Save(ByRef ErrorMessage As String) As Boolean

        ' A clean object returns True without any SQL.
        If Not _dirty Then Return True

        Dim sql As String = String.Empty
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' The Long ID is concatenated as digits, while the four data columns go through
                ' parameters.
                sql = "UPDATE ScriptElement SET " +
                      "ElementType = @ElementType," +
                      "LeftIndent = @LeftIndent," +
                      "RightIndent = @RightIndent," +
                      "Alignment = @Alignment" +
                      " WHERE ScriptElementID = " + CStr(_ScriptElementID)

                command.CommandText = sql
                If Not AddParameters(command) Then
                    ErrorMessage = "Unable to update ScriptElement."
                    Return False
                End If

                ' Zero affected rows means no row has this ID. The flag is cleared only after the
                ' Using block, so this early return or any exception leaves the object dirty.
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage = "Unable to update ScriptElement."
                    Return False
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try

        _dirty = False
        Return True

    End Function

    Public Function Delete(ByRef ErrorMessage As String) As Boolean

        Dim sql As String = "DELETE FROM ScriptElement WHERE ScriptElementID = " + _ScriptElementID.ToString()
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database
                command.CommandText = sql

                ' Zero rows deleted means no matching row. The object keeps its ID and values
                ' either way.
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage = "Unable to delete from ScriptElement."
                    Return False
                End If

                _dirty = False
                Return True
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Function

    Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

        Try
            ' The parameter names match both the INSERT and UPDATE text. The indents are bound as
            ' Single to match the fields, and the method either returns True or rethrows.
            With command.Parameters
                .Add("@ElementType", DbType.[String]) : .Item("@ElementType").Value = _ElementType
                .Add("@LeftIndent", DbType.[Single]) : .Item("@LeftIndent").Value = _LeftIndent
                .Add("@RightIndent", DbType.[Single]) : .Item("@RightIndent").Value = _RightIndent
                .Add("@Alignment", DbType.[String]) : .Item("@Alignment").Value = _Alignment
            End With
            Return True
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

End Class
End Namespace
