Option Explicit On
Imports System.Data.SQLite

Namespace UserClasses

    ''' <summary>
    ''' This class provides an abstraction of a record in table ColorCode
    ''' </summary>
    ''' 
    Public Class ColorCode

        ' Private variables
        Private _dirty As Boolean
        ''' <summary>
        ''' Save and Delete take no connection and use this one, so it must be set by InitWithID,
        ''' InsertNewRecord or the Database property, and be open, before they are called.
        ''' </summary>
        Private _database As SQLiteConnection
        Private _ColorCodeID As Integer
        Private _Description As String
        ''' <summary>
        ''' The setters don't clamp, so any Int16 value from -32768 to 32767 is kept and written as
        ''' given, not only 0 to 255.
        ''' </summary>
        Private _RedValue As Int16
        Private _GreenValue As Int16
        Private _BlueValue As Int16
        Private _AlphaValue As Int16

        ' Public properties
        Public Property Database As SQLiteConnection
            Get
                Return _database
            End Get
            Set(value As SQLiteConnection)
                _database = value
            End Set
        End Property
        ''' <summary>
        ''' New never sets _dirty, so a fresh object starts False and Save on it returns True
        ''' without writing anything. The setter is public, so a caller can force a write or
        ''' suppress one.
        ''' </summary>
        Public Property Dirty As Boolean
            Get
                Return _dirty
            End Get
            Set(value As Boolean)
                _dirty = value
            End Set
        End Property

        ''' <summary>
        ''' Changing the ID marks the object dirty, and Save then updates whichever row has the new
        ''' ID, not the row that was loaded.
        ''' </summary>
        Public Property ColorCodeID As Integer
            Get
                Return _ColorCodeID
            End Get
            Set(value As Integer)
                If _ColorCodeID <> value Then
                    _dirty = True
                    _ColorCodeID = value
                End If
            End Set
        End Property
        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                ' VB string <> treats Nothing and "" as equal, so switching between them does not
                ' mark the object dirty.
                If _Description <> value Then
                    _dirty = True
                    _Description = value
                End If
            End Set
        End Property
        Public Property RedValue As Int16
            Get
                Return _RedValue
            End Get
            Set(value As Int16)
                If _RedValue <> value Then
                    _dirty = True
                    _RedValue = value
                End If
            End Set
        End Property
        Public Property GreenValue As Int16
            Get
                Return _GreenValue
            End Get
            Set(value As Int16)
                If _GreenValue <> value Then
                    _dirty = True
                    _GreenValue = value
                End If
            End Set
        End Property
        Public Property BlueValue As Int16
            Get
                Return _BlueValue
            End Get
            Set(value As Int16)
                If _BlueValue <> value Then
                    _dirty = True
                    _BlueValue = value
                End If
            End Set
        End Property
        Public Property AlphaValue As Int16
            Get
                Return _AlphaValue
            End Get
            Set(value As Int16)
                If _AlphaValue <> value Then
                    _dirty = True
                    _AlphaValue = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Class constructor
        ''' </summary>

        Public Sub New()
            ' Set object defaults
            _ColorCodeID = 0
            _Description = "New Color Code"
            _RedValue = 0
            _GreenValue = 0
            _BlueValue = 0
            ' 255 is the top of the 0 to 255 channel range, which the common ARGB reading takes as
            ' fully opaque.
            _AlphaValue = 255
        End Sub

        ''' <summary>
        ''' Populate the object using an existing record 
        ''' </summary>
        ''' <param name="ID">The ID of the record to load</param>
        ''' <param name="db">An open connection to the database to use for load</param>
        ''' <param name="ErrorMessage">Upon exit will hold the error message if there is one</param>
        ''' <returns>True if successfully loaded</returns>

        Public Function InitWithID(ID As Integer, ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            ' Save database
            _database = db

            ' Remember ID
            _ColorCodeID = ID

            ' Build the SQL statement to load the record
            Dim sql As String = "SELECT Description,RedValue,GreenValue,BlueValue,AlphaValue FROM ColorCode WHERE ColorCodeID = " & ID.ToString

            Try

                ' Now try to load the record into a recordset
                Using command As New SQLiteCommand(sql, _database), da As New SQLiteDataAdapter
                    Dim dr As DataRow
                    Dim dt As New DataTable
                    da.SelectCommand = command
                    ' Fill opens a closed connection and closes it again, so loading works on a closed
                    ' connection. Insert, Save and Delete run their commands directly and need it
                    ' open.
                    da.Fill(dt)

                    ' This should return a single record
                    If dt.Rows.Count = 0 Then
                        ' Ooops...record with that ID doesn't exist. Error
                        ErrorMessage &= "Record with ID = " & ID.ToString & " doesn't exist in ColorCode." & vbCrLf
                        ' On this path the ID already holds the requested value, the other fields keep
                        ' what they held before, and Dirty is left unchanged.
                        Return False
                    End If

                    ' Use this
                    dr = dt.Rows(0)

                    ' Load values
                    _Description = dr.Item("Description")
                    ' Only the first row is read. Each value is converted implicitly to the field's
                    ' type.
                    _RedValue = dr.Item("RedValue")
                    _GreenValue = dr.Item("GreenValue")
                    _BlueValue = dr.Item("BlueValue")
                    _AlphaValue = dr.Item("AlphaValue")

                    ' This flag should be false since we've got fresh data
                    _dirty = False

                    Return True
                End Using

            Catch ex As Exception
                ' Throw an error 
                Throw
            End Try

        End Function

        ''' <summary>
        ''' Insert as a new record
        ''' </summary>
        ''' <param name="db">Open database connection</param>
        ''' <param name="ErrorMessage">Upon exit will hold the error message if there is one</param>
        ''' <returns>True if successfully inserted</returns>
        ''' <remarks>On return, the Dirty property will be True if the insert failed</remarks>

        Public Function InsertNewRecord(ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
            ' Save database
            _database = db

            ' Build sql insert statement
            Dim sql As String = String.Empty

            Try

                ' Create the command object and set the insert string
                Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database

                ' Create the sql string
                sql = "INSERT INTO ColorCode ("

                ' Only insert primary key value if it has been set
                If _ColorCodeID > 0 Then
                    ' Only a positive ID is written explicitly. With 0 or a negative ID, SQLite
                    ' picks the key. For example, ID 42 gives "(ColorCodeID,Description,...)
                    ' VALUES (42,@Description,...)".
                    sql &= "ColorCodeID,"
                End If

                ' Then add all the values
                sql &= "Description,RedValue,GreenValue,BlueValue,AlphaValue) VALUES ("
                ' This must use the same test as the column list above, or the column and value
                ' counts will differ.
                If _ColorCodeID > 0 Then
                    ' If primary key is set, then add the value
                    sql &= _ColorCodeID.ToString & ","
                End If

                ' Add the values
                sql = sql & "@Description,@RedValue,@GreenValue,@BlueValue,@AlphaValue);"
                ' This SELECT returns one row per row in ColorCode, each holding the same value.
                ' ExecuteScalar takes the first. With 3 rows in the table, 3 identical rows come
                ' back. The value is stored as the ID, so ColorCodeID is taken to be the rowid.
                sql = sql & "SELECT last_insert_rowid() from "
                sql = sql & "ColorCode"

                ' Set the command text
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to insert the new row in ColorCode." & vbCrLf
                    Return False
                End If

                ' Execute the insert statement
                Dim rowid As Integer = command.ExecuteScalar
                ' A zero result is treated as a failed insert and leaves Dirty as it was. Errors
                ' raised by SQLite throw instead of reaching here.
                If rowid = 0 Then
                    ' We didn't insert anything, return false
                    ErrorMessage &= "Unable to insert the new row in ColorCode." & vbCrLf
                    Return False
                Else
                    ' Remember primary key value
                    _ColorCodeID = rowid
                End If

                ' The object is no longer dirty
                _dirty = False

                ' Return True
                Return True
                End Using

            Catch ex As Exception
                ' There was an error...let the error handler deal with it
                Throw
            End Try

        End Function

        ''' <summary>
        ''' Save changes to the database
        ''' </summary>
        ''' <param name="ErrorMessage">Upon exit will hold the error message if there is one</param>
        ''' <returns>True if save was successful, either because it saved correctly or because the record didn't change and didn't need to be saved</returns>
        ''' <remarks>On return Dirty will True if there was an error saving</remarks>

        Public Function Save(ByRef ErrorMessage As String) As Boolean
            ' If not dirty, just return true
            If _dirty = False Then
                Return True
            End If

            Try

                ' Create the command object and set the insert string
                Dim sql As String = String.Empty
                Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database

                ' Set the sql string
                sql = "UPDATE ColorCode SET "
                sql &= "Description = @Description,"
                sql &= "RedValue = @RedValue,"
                sql &= "GreenValue = @GreenValue,"
                sql &= "BlueValue = @BlueValue,"
                sql &= "AlphaValue = @AlphaValue"
                ' The ID is an Integer inlined as decimal text. Field values go through
                ' parameters. If no row has this ID, for example 0 on a never-inserted object,
                ' zero rows change, False is returned and Dirty stays True.
                sql &= " WHERE ColorCodeID = " & _ColorCodeID
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to update ColorCode." & vbCrLf
                    Return False
                End If

                ' Now execute the update statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to update ColorCode." & vbCrLf
                    Return False
                End If

                ' The object is no longer dirty
                _dirty = False

                Return True
                End Using
            Catch ex As Exception
                ' There was an error...let the error handler deal with it
                Throw
            End Try

        End Function

        ''' <summary>
        ''' Delete Current Record
        ''' </summary>
        ''' <param name="ErrorMessage">Upon exit will hold the error message if there is one</param>
        ''' <returns>True if delete was successful</returns>

        Public Function Delete(ByRef ErrorMessage As String) As Boolean
            Try
                ' Build the delete string 
                Dim sql As String = "DELETE FROM ColorCode WHERE ColorCodeID = " & _ColorCodeID.ToString
                ' The object keeps its ID and values after deletion. A later InsertNewRecord with
                ' a positive ID writes the row back under the same key.
                Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                command.CommandText = sql

                ' Now execute the delete statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to delete from ColorCode." & vbCrLf
                    Return False
                Else
                    ' The object is no longer dirty
                    _dirty = False
                    Return True
                End If
                End Using

            Catch ex As Exception
                ' The rethrow keeps the original stack. ErrorMessage gets text only for missing or
                ' zero-row results, never for exceptions.
                Throw
            End Try

        End Function

        ''' <summary>
        ''' Add parameters to command object
        ''' </summary>
        ''' <param name="command">An SQLCommand object that will be used to insert or update the record</param>
        ''' <returns>Returns True if successful</returns>
        ''' <remarks>This method does not set the CommandText value</remarks>

        Private Function AddParameters(ByRef command As SQLiteCommand) As Boolean
            Try

                ' Each name must appear in both the INSERT and the UPDATE strings. Adding a column
                ' means changing both strings and this list together.
                command.Parameters.Add("@Description", DbType.String)
                command.Parameters("@Description").Value = _Description
                command.Parameters.Add("@RedValue", DbType.Int16)
                command.Parameters("@RedValue").Value = _RedValue
                command.Parameters.Add("@GreenValue", DbType.Int16)
                command.Parameters("@GreenValue").Value = _GreenValue
                command.Parameters.Add("@BlueValue", DbType.Int16)
                command.Parameters("@BlueValue").Value = _BlueValue
                command.Parameters.Add("@AlphaValue", DbType.Int16)
                command.Parameters("@AlphaValue").Value = _AlphaValue

                Return True

            Catch ex As Exception
                Throw
            End Try

        End Function

    End Class

End Namespace
