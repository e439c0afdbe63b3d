' Two record classes each mirror one row of a SQLite table, DefaultSetting or TipHistory, and can
' load, insert, update and delete that row over a connection the caller supplies. Each property
' setter raises a dirty flag only when the value really changes, and a successful load, insert,
' update or delete clears it, so Save skips the database when nothing changed. InitWithID or
' InsertNewRecord, or setting Database, must come before Save and Delete, because those use the
' stored connection and ID. Expected failures append a line to the caller's ErrorMessage and
' return False, while provider exceptions are rethrown unchanged.
Namespace UserClasses

    ''' <summary>
    ''' Holds one DefaultSetting row, with a Setting name and its Value as strings; the ID stays 0
    ''' until InitWithID or InsertNewRecord assigns one.
    ''' </summary>
    Public Class DefaultSetting
        ''' <summary>
        ''' Set by the property setters and cleared after each successful database call; Save reads
        ''' it to decide whether an UPDATE is needed.
        ''' </summary>
        Private _dirty As Boolean
        Private _database As SQLite.SQLiteConnection
        Private _DefaultSettingID As Integer
        Private _Setting As String
        Private _Value As String

        Public Property Database() As SQLite.SQLiteConnection
            Get
                Return Me._database
            End Get

            Set(ByVal value As SQLite.SQLiteConnection)
                Me._database = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning this directly forces the next Save to run its UPDATE (True) or makes it a
        ''' no-op (False).
        ''' </summary>
        Public Property Dirty() As Boolean
            Get
                Return Me._dirty
            End Get

            Set(ByVal value As Boolean)
                Me._dirty = value
            End Set
        End Property

        Public Property DefaultSettingID() As Integer
            Get
                Return Me._DefaultSettingID
            End Get

            Set(ByVal value As Integer)
                ' Only a real change marks the object dirty. Changing the ID also redirects later
                ' Save and Delete calls to the row with the new ID.
                If Me._DefaultSettingID <> value Then
                        Me._dirty = True
                        Me._DefaultSettingID = value
                End If
            End Set
        End Property

        Public Property Setting() As String
            Get
                Return Me._Setting
            End Get

            Set(ByVal value As String)
                ' VB string comparison treats Nothing and String.Empty as equal, so assigning
                ' Nothing to an empty Setting neither marks dirty nor stores Nothing.
                If Me._Setting <> value Then
                        Me._dirty = True
                        Me._Setting = value
                End If
            End Set
        End Property

        Public Property Value() As String
            Get
                Return Me._Value
            End Get

            Set(ByVal value As String)
                If Me._Value <> value Then
                        Me._dirty = True
                        Me._Value = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Starting the strings as empty keeps AddParameters from binding Nothing for a
        ''' never-assigned field.
        ''' </summary>
        Public Sub New()
            Me._DefaultSettingID = 0
            Me._Setting = String.Empty
            Me._Value = String.Empty
        End Sub

        ''' <summary>
        ''' The connection and ID are stored before the query runs, so they stay set even when no
        ''' row is found. The integer ID is appended as text, so ID 7 gives "... WHERE
        ''' DefaultSettingID = 7". Only the first returned row is read.
        ''' </summary>
        Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            Me._database = db
            Me._DefaultSettingID = ID
            Dim sSQL As String = "SELECT Setting" +
                                        ",Value" +
                                  " FROM DefaultSetting" +
                                 " WHERE DefaultSettingID = " +
                                       ID.ToString
            Try
                Using cmd As New SQLite.SQLiteCommand(sSQL, Me._database)
                Using da As New SQLite.SQLiteDataAdapter
                Dim dt As New DataTable
                da.SelectCommand = cmd
                da.Fill(dt)
                ' A missing row is reported through ErrorMessage rather than an exception, and the
                ' fields keep their earlier values.
                If dt.Rows.Count = 0 Then
                        ErrorMessage += "Record with ID = " + ID.ToString + " doesn't exist in DefaultSetting." + vbCrLf
                        Return False
                End If

                Dim row As DataRow = dt.Rows(0)
                ' A NULL column makes this cast throw, and the exception reaches the caller
                ' through the rethrow below.
                Me._Setting = CType(row.Item("Setting"), String)
                Me._Value = CType(row.Item("Value"), String)
                ' The fields now match the stored row, so nothing is pending.
                Me._dirty = False
                InitWithID = True
                End Using
                End Using
            Catch ex As Exception
                ' A bare Throw keeps the original stack trace, so callers see the provider's own
                ' exception.
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The INSERT and the rowid query run as one batch, so the SELECT reads the rowid from the
        ''' same connection right after the insert. Its FROM clause yields one identical row per
        ''' table row, and ExecuteScalar keeps the first: with three rows and new rowid 3 it returns
        ''' 3.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            Me._database = db
            Dim sSQL As String = String.Empty
            Try
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database
                sSQL = "INSERT INTO DefaultSetting (Setting,Value)" +
                      " VALUES (@Setting,@Value);" +
                      "SELECT last_insert_rowid() from DefaultSetting"
                cmd.CommandText = sSQL
                ' Binds the current Setting and Value to the @Setting and @Value placeholders.
                If Not Me.AddParameters(cmd) Then
                        ErrorMessage += "Unable to insert the new row in DefaultSetting." + vbCrLf
                        Return False
                End If

                ' The scalar is converted to Integer, and a rowid above Integer.MaxValue raises an
                ' OverflowException.
                Dim NewID As Integer = CType(cmd.ExecuteScalar(), Integer)
                ' A result of 0 is read as a failed insert, since 0 is also the ID of an object
                ' that was never stored.
                If NewID = 0 Then
                        ErrorMessage += "Unable to insert the new row in DefaultSetting." + vbCrLf
                        Return False
                End If

                            ' From here on, Save and Delete address the new row.
                            Me._DefaultSettingID = NewID
                            Me._dirty = False
                            InsertNewRecord = True
                End Using
            Catch ex As Exception
                            Throw
            End Try
        End Function

        ''' <summary>
        ''' Returns True at once when nothing changed. Otherwise it updates by the current ID, so an
        ''' ID of 0 matches no row and returns False.
        ''' </summary>
        Public Function Save(ByRef ErrorMessage As String) As Boolean
            If Me._dirty = False Then
                Save = True
                Exit Function
            End If

            Try
                Dim sql As String = String.Empty
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database

                sql = "UPDATE DefaultSetting" +
                       " SET Setting = @Setting" +
                       ",Value = @Value" +
                     " WHERE DefaultSettingID = " +
                           CType(Me._DefaultSettingID, String)
                cmd.CommandText = sql
                If Not Me.AddParameters(cmd) Then
                        ErrorMessage += "Unable to update DefaultSetting." + vbCrLf
                        Return False
                End If

                ' No affected row means no row has this ID. The dirty flag stays set, so a later
                ' Save tries again.
                If cmd.ExecuteNonQuery = 0 Then
                        ErrorMessage += "Unable to update DefaultSetting." + vbCrLf
                        Return False
                End If

                            Me._dirty = False
                            Save = True
                End Using
            Catch ex As Exception
                            Throw
            End Try
        End Function

        ''' <summary>
        ''' Deletes by the current ID whatever the dirty state. Afterwards the object keeps its ID
        ''' and values, but with dirty cleared a later Save returns True without touching the
        ''' database.
        ''' </summary>
        Public Function Delete(ByRef ErrorMessage As String) As Boolean
            Try
                Dim sSQL As String = "DELETE FROM DefaultSetting" +
                                    " WHERE DefaultSettingID = " +
                                           Me._DefaultSettingID.ToString
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database
                cmd.CommandText = sSQL
                If cmd.ExecuteNonQuery = 0 Then
                        ErrorMessage += "Unable to delete from DefaultSetting." + vbCrLf
                        Return False
                End If

                Me._dirty = False
                Delete = True
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Binds the parameters shared by the INSERT and UPDATE texts. Their names must match the
        ''' placeholders in both statements. The function returns True or throws.
        ''' </summary>
        Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
            Try
                command.Parameters.Add("@Setting", DbType.String)
                command.Parameters("@Setting").Value = Me._Setting
                command.Parameters.Add("@Value", DbType.String)
                command.Parameters("@Value").Value = Me._Value
                Return True
            Catch ex As Exception
                Throw
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Follows the same load, insert, save and delete pattern as DefaultSetting for a TipHistory
    ''' row with one LastUsed date column.
    ''' </summary>
    Public Class TipHistory
        Private _dirty As Boolean
        Private _database As SQLite.SQLiteConnection
        Private _TipHistoryID As Integer
        ''' <summary>
        ''' New does not set this, so an unloaded object holds the default Date value until assigned
        ''' or loaded.
        ''' </summary>
        Private _LastUsed As Date

        Public Property Database() As SQLite.SQLiteConnection
            Get
                Return Me._database
            End Get

            Set(ByVal value As SQLite.SQLiteConnection)
                Me._database = value
            End Set
        End Property

        Public Property Dirty() As Boolean
            Get
                Return Me._dirty
            End Get

            Set(ByVal value As Boolean)
                Me._dirty = value
            End Set
        End Property

        Public Property TipHistoryID() As Integer
            Get
                Return Me._TipHistoryID
            End Get

            Set(ByVal value As Integer)
                If Me._TipHistoryID <> value Then
                        Me._dirty = True
                        Me._TipHistoryID = value
                End If
            End Set
        End Property

        Public Property LastUsed() As Date
            Get
                Return Me._LastUsed
            End Get

            Set(ByVal value As Date)
                ' Date values compare by value, so assigning the same moment again leaves the
                ' object clean.
                If Me._LastUsed <> value Then
                        Me._dirty = True
                        Me._LastUsed = value
                End If
            End Set
        End Property

        Public Sub New()
            Me._TipHistoryID = 0
        End Sub

        ''' <summary>
        ''' Works like DefaultSetting.InitWithID: it stores the connection and ID first, then reads
        ''' LastUsed from the first matching row.
        ''' </summary>
        Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            Me._database = db
            Me._TipHistoryID = ID
            Dim sSQL As String = "SELECT LastUsed" +
                                  " FROM TipHistory" +
                                 " WHERE TipHistoryID = " +
                                       ID.ToString
            Try
                Using cmd As New SQLite.SQLiteCommand(sSQL, Me._database)
                Using da As New SQLite.SQLiteDataAdapter
                Dim dt As New DataTable
                da.SelectCommand = cmd
                da.Fill(dt)
                If dt.Rows.Count = 0 Then
                        ErrorMessage += "Record with ID = " + ID.ToString + " doesn't exist in TipHistory." + vbCrLf
                        Return False
                End If

                Dim row As DataRow = dt.Rows(0)
                ' The stored value must convert to Date. A NULL or unconvertible value throws, and
                ' the exception propagates.
                Me._LastUsed = CType(row.Item("LastUsed"), Date)
                Me._dirty = False
                InitWithID = True
                End Using
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Uses the same batched INSERT and rowid query as DefaultSetting, so the new rowid becomes
        ''' TipHistoryID.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            Me._database = db
            Dim sSQL As String = String.Empty
            Try
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database
                sSQL = "INSERT INTO TipHistory (LastUsed) VALUES (@LastUsed);" +
                      "SELECT last_insert_rowid() from TipHistory"
                cmd.CommandText = sSQL
                If Not Me.AddParameters(cmd) Then
                        ErrorMessage += "Unable to insert the new row in TipHistory." + vbCrLf
                        Return False
                End If

                ' Values beyond the Integer range throw here, and 0 is treated as a failed insert.
                Dim NewID As Integer = CType(cmd.ExecuteScalar(), Integer)
                If NewID = 0 Then
                        ErrorMessage += "Unable to insert the new row in TipHistory." + vbCrLf
                        Return False
                End If

                            Me._TipHistoryID = NewID
                            Me._dirty = False
                            InsertNewRecord = True
                End Using
            Catch ex As Exception
                            Throw
            End Try
        End Function

        ''' <summary>
        ''' Skips the database when nothing changed. Otherwise the current ID selects the row to
        ''' update.
        ''' </summary>
        Public Function Save(ByRef ErrorMessage As String) As Boolean
            If Me._dirty = False Then
                Save = True
                Exit Function
            End If

            Try
                Dim sql As String = String.Empty
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database

                sql = "UPDATE TipHistory SET LastUsed = @LastUsed" +
                     " WHERE TipHistoryID = " +
                           CType(Me._TipHistoryID, String)
                cmd.CommandText = sql
                If Not Me.AddParameters(cmd) Then
                        ErrorMessage += "Unable to update TipHistory." + vbCrLf
                        Return False
                End If

                ' Zero affected rows means no row has this ID, and the object stays dirty.
                If cmd.ExecuteNonQuery = 0 Then
                        ErrorMessage += "Unable to update TipHistory." + vbCrLf
                        Return False
                End If

                            Me._dirty = False
                            Save = True
                End Using
            Catch ex As Exception
                            Throw
            End Try
        End Function

        ''' <summary>
        ''' Removes the row by the current ID. Afterwards the object still holds its ID and date.
        ''' </summary>
        Public Function Delete(ByRef ErrorMessage As String) As Boolean
            Try
                Dim sSQL As String = "DELETE FROM TipHistory" +
                                    " WHERE TipHistoryID = " +
                                           Me._TipHistoryID.ToString
                Using cmd As SQLite.SQLiteCommand = Me._database.CreateCommand
                cmd.Connection = Me._database
                cmd.CommandText = sSQL
                If cmd.ExecuteNonQuery = 0 Then
                        ErrorMessage += "Unable to delete from TipHistory." + vbCrLf
                        Return False
                End If

                Me._dirty = False
                Delete = True
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Function

        Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
            Try
                command.Parameters.Add("@LastUsed", DbType.Date)
                command.Parameters("@LastUsed").Value = Me._LastUsed
                Return True
            Catch ex As Exception
                Throw
            End Try
        End Function
    End Class
End Namespace
