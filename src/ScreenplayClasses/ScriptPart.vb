' Maps one ScriptPart row onto an object and tracks unsaved changes. Setters raise the dirty flag
' only on a real change, and Save issues its UPDATE only while that flag is set. InitWithID or
' InsertNewRecord stores the connection that Save and Delete reuse, so one of them, or the
' Database property, must run first. Row-level failures return False and append a line to
' ErrorMessage, while exceptions propagate unchanged.
Namespace ScreenplayClasses
Public Class ScriptPart
    ''' <summary>
    ''' Set by any setter that changes a value. Cleared after a successful load, insert, update or
    ''' delete.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' Shared by Save and Delete, which take no connection parameter of their own.
    ''' </summary>
    Private _database As System.Data.SQLite.SQLiteConnection

    Private _ScriptPartID As Integer = 0
    Private _SceneCardID As Integer = 0
    Private _SortOrder As Short = 0
    Private _ElementTypeID As Integer = 0
    Private _ScriptText As String = String.Empty

    Public Property Database As System.Data.SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(ByVal value As System.Data.SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property
    Public Property Dirty As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            _dirty = value
        End Set
    End Property

    Public Property ScriptPartID As Integer
        Get
            Return _ScriptPartID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the value already held leaves the dirty flag as it was, so Save can skip
            ' the database. The other setters follow the same rule.
            If _ScriptPartID <> value Then
                _dirty = True
                _ScriptPartID = value
            End If
        End Set
    End Property
    Public Property SceneCardID As Integer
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
    Public Property SortOrder As Short
        Get
            Return _SortOrder
        End Get
        Set(ByVal value As Short)
            If _SortOrder <> value Then
                _dirty = True
                _SortOrder = value
            End If
        End Set
    End Property
    Public Property ElementTypeID As Integer
        Get
            Return _ElementTypeID
        End Get
        Set(ByVal value As Integer)
            If _ElementTypeID <> value Then
                _dirty = True
                _ElementTypeID = value
            End If
        End Set
    End Property
    Public Property ScriptText As String
        Get
            Return _ScriptText
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing as an empty string, so setting Nothing over
            ' empty text does not mark the part dirty.
            If _ScriptText <> value Then
                _dirty = True
                _ScriptText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the row whose key is ID, leaving the object clean. If no row matches, it returns
    ''' False, but the connection and the ID have already been stored.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As System.Data.SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _ScriptPartID = ID
        Dim sSQL As String = "SELECT SceneCardID,SortOrder,ElementTypeID,ScriptText FROM ScriptPart WHERE ScriptPartID = " & ID.ToString
        Try
            Using command As New System.Data.SQLite.SQLiteCommand(sSQL, _database), adapter As New System.Data.SQLite.SQLiteDataAdapter
                Dim table As New DataTable
                adapter.SelectCommand = command
                adapter.Fill(table)
                If table.Rows.Count = 0 Then
                    ErrorMessage += "Record with ID = " & ID.ToString & " doesn't exist in ScriptPart." & vbCrLf
                    Return False
                End If
                Dim row As DataRow = table.Rows(0)
                ' Fields are written directly rather than through the properties, so loading does
                ' not raise the dirty flag.
                _SceneCardID = CInt(row.Item("SceneCardID"))
                _SortOrder = CShort(row.Item("SortOrder"))
                _ElementTypeID = CInt(row.Item("ElementTypeID"))
                _ScriptText = CStr(row.Item("ScriptText"))
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Ignores the current ScriptPartID and lets SQLite assign a new key, which replaces it on
    ''' success.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As System.Data.SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        Dim sSQL As String = String.Empty
        Try
            Using command As System.Data.SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            ' The SELECT runs in the same command right after the INSERT, so ExecuteScalar returns
            ' the rowid just generated on this connection.
            sSQL = "INSERT INTO ScriptPart (SceneCardID,SortOrder,ElementTypeID,ScriptText) VALUES (@SceneCardID,@SortOrder,@ElementTypeID,@ScriptText);SELECT last_insert_rowid() from ScriptPart"
            command.CommandText = sSQL
            If Not AddParameters(command) Then
                ErrorMessage += "Unable to insert the new row in ScriptPart." & vbCrLf
                Return False
            End If
            Dim lNewPK As Integer = CInt(command.ExecuteScalar())
            ' For an Integer, Nothing is zero, so both tests reject a key of 0. The object then
            ' keeps its old ID and stays dirty.
            If lNewPK = Nothing OrElse lNewPK = 0 Then
                ErrorMessage += "Unable to insert the new row in ScriptPart." & vbCrLf
                Return False
            End If
            _ScriptPartID = lNewPK
            _dirty = False
            Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes all four value columns back to the row keyed by ScriptPartID. Returns True without
    ''' touching the database when nothing changed.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean

        If Not _dirty Then Return True

        Try
            Dim sSQL As String = String.Empty
            Using command As System.Data.SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            ' The key comes from an Integer field, so only digits enter the SQL text. The four
            ' other values are bound by AddParameters.
            sSQL = "UPDATE ScriptPart SET " _
                    & "SceneCardID = @SceneCardID," _
                    & "SortOrder = @SortOrder," _
                    & "ElementTypeID = @ElementTypeID," _
                    & "ScriptText = @ScriptText" _
                    & " WHERE ScriptPartID = " & _ScriptPartID
            command.CommandText = sSQL
            If Not AddParameters(command) Then
                ErrorMessage += "Unable to update ScriptPart." & vbCrLf
                Return False
            End If
            ' Zero affected rows means the key matched nothing. The flag stays set, so a later
            ' Save tries again.
            If command.ExecuteNonQuery = 0 Then
                ErrorMessage += "Unable to update ScriptPart." & vbCrLf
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
    ''' Deletes the row keyed by ScriptPartID whether or not the part is dirty. The object keeps its
    ''' ID and values afterwards.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            Dim sSQL As String = "DELETE FROM ScriptPart WHERE ScriptPartID = " & _ScriptPartID.ToString
            Using command As System.Data.SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            command.CommandText = sSQL
            If command.ExecuteNonQuery = 0 Then
                ErrorMessage += "Unable to delete from ScriptPart." & vbCrLf
                Return False
            End If
            ' Clearing the flag makes a later Save return True at once unless a value changes.
            _dirty = False
            Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Binds the current field values to the four named parameters shared by the INSERT and the
    ''' UPDATE. Returns True unless an exception propagates.
    ''' </summary>
    Private Function AddParameters(ByRef command As System.Data.SQLite.SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@SceneCardID", DbType.Int32)
            command.Parameters("@SceneCardID").Value = _SceneCardID
            command.Parameters.Add("@SortOrder", DbType.Int16)
            command.Parameters("@SortOrder").Value = _SortOrder
            command.Parameters.Add("@ElementTypeID", DbType.Int32)
            command.Parameters("@ElementTypeID").Value = _ElementTypeID
            command.Parameters.Add("@ScriptText", DbType.String)
            command.Parameters("@ScriptText").Value = _ScriptText
            Return True

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the key and the four values through the setters, so the dirty flag rises only if some
    ''' value differs. The connection is not copied, and a later Save updates the row keyed by the
    ''' copied ID.
    ''' </summary>
    Public Sub CopyFromScriptPart(ByRef copyScriptPart As ScriptPart)
        Me.ScriptPartID = copyScriptPart.ScriptPartID
        Me.SceneCardID = copyScriptPart.SceneCardID
        Me.SortOrder = copyScriptPart.SortOrder
        Me.ElementTypeID = copyScriptPart.ElementTypeID
        Me.ScriptText = copyScriptPart.ScriptText
    End Sub
End Class
End Namespace
