Option Explicit On
Imports System.Data.SQLite

Namespace UserClasses

    ''' <summary>
    ''' This class provides an abstraction of a record in table StickyNote
    ''' </summary>
    ''' 
    Public Class StickyNote

        ' Private variables
        Private _dirty As Boolean
        ''' <summary>
        ''' Save and Delete rely on this stored connection. InitWithID, InsertNewRecord or the
        ''' Database property must set it, and it must be open before those calls.
        ''' </summary>
        Private _database As SQLiteConnection
        Private _StickyNoteID As Integer
        Private _Title As String
        Private _Note As String
        ''' <summary>
        ''' Positions are plain Integers with no bounds check, so negative values are stored and
        ''' saved as given.
        ''' </summary>
        Private _PositionLeft As Integer
        Private _PositionTop As Integer
        ''' <summary>
        ''' The setters do no range check, so values below 0 or above 100, or outside 0 to 1, are
        ''' stored as given.
        ''' </summary>
        Private _PercentageHorizontal As Single
        Private _PercentageVertical As Single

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
        ''' New leaves _dirty at False, so Save on a fresh object returns True and writes nothing.
        ''' The public setter lets a caller force or skip a write.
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
        ''' Changing the ID marks the object dirty, and Save then updates the row holding the new
        ''' ID. InsertNewRecord discards it and stores the new rowid.
        ''' </summary>
        Public Property StickyNoteID As Integer
            Get
                Return _StickyNoteID
            End Get
            Set(value As Integer)
                If _StickyNoteID <> value Then
                    _dirty = True
                    _StickyNoteID = value
                End If
            End Set
        End Property
        Public Property Title As String
            Get
                Return _Title
            End Get
            Set(value As String)
                ' Nothing and "" compare equal under VB's string <>, so swapping one for the other
                ' does not set Dirty.
                If _Title <> value Then
                    _dirty = True
                    _Title = value
                End If
            End Set
        End Property
        Public Property Note As String
            Get
                Return _Note
            End Get
            Set(value As String)
                If _Note <> value Then
                    _dirty = True
                    _Note = value
                End If
            End Set
        End Property
        Public Property PositionLeft As Integer
            Get
                Return _PositionLeft
            End Get
            Set(value As Integer)
                If _PositionLeft <> value Then
                    _dirty = True
                    _PositionLeft = value
                End If
            End Set
        End Property
        Public Property PositionTop As Integer
            Get
                Return _PositionTop
            End Get
            Set(value As Integer)
                If _PositionTop <> value Then
                    _dirty = True
                    _PositionTop = value
                End If
            End Set
        End Property
        Public Property PercentageHorizontal As Single
            Get
                Return _PercentageHorizontal
            End Get
            Set(value As Single)
                ' Single <> follows IEEE rules, so setting NaN always marks the object dirty, even
                ' when the field is already NaN.
                If _PercentageHorizontal <> value Then
                    _dirty = True
                    _PercentageHorizontal = value
                End If
            End Set
        End Property
        Public Property PercentageVertical As Single
            Get
                Return _PercentageVertical
            End Get
            Set(value As Single)
                If _PercentageVertical <> value Then
                    _dirty = True
                    _PercentageVertical = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Class constructor
        ''' </summary>

        Public Sub New()
            ' Set object defaults
            _StickyNoteID = 0
            _Title = String.Empty
            _Note = String.Empty
            _PositionLeft = 0
            _PositionTop = 0
            _PercentageHorizontal = 0
            _PercentageVertical = 0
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
            _StickyNoteID = ID

            ' Build the SQL statement to load the record
            Dim sql As String = "SELECT Title,Note,PositionLeft,PositionTop,PercentageHorizontal,PercentageVertical FROM StickyNote WHERE StickyNoteID = " & ID.ToString

            Try

                ' Now try to load the record into a recordset
                Dim dr As DataRow
                Dim dt As New DataTable
                Using command As New SQLiteCommand(sql, _database), da As New SQLiteDataAdapter
                    da.SelectCommand = command
                    ' Fill opens a closed connection for the query and closes it after. Insert, Save
                    ' and Delete execute directly and need the connection open.
                    da.Fill(dt)
                End Using

                ' This should return a single record
                If dt.Rows.Count = 0 Then
                    ' Ooops...record with that ID doesn't exist. Error
                    ErrorMessage &= "Record with ID = " & ID.ToString & " doesn't exist in StickyNote." & vbCrLf
                    ' By this point the ID holds the requested value, the other fields are
                    ' unchanged from before, and Dirty is not touched.
                    Return False
                End If

                ' Use this
                dr = dt.Rows(0)

                ' Load values
                _Title = dr.Item("Title")
                ' Only the first row is read, and each value goes through an implicit conversion
                ' to the field's type.
                _Note = dr.Item("Note")
                _PositionLeft = dr.Item("PositionLeft")
                _PositionTop = dr.Item("PositionTop")
                _PercentageHorizontal = dr.Item("PercentageHorizontal")
                _PercentageVertical = dr.Item("PercentageVertical")

                ' This flag should be false since we've got fresh data
                _dirty = False

                Return True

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
                sql = "INSERT INTO StickyNote ("
                ' The key column is not listed, so SQLite always picks the ID and any value set
                ' beforehand is overwritten below.
                sql = sql & "Title,Note,PositionLeft,PositionTop,PercentageHorizontal,PercentageVertical) VALUES ("
                sql = sql & "@Title,@Note,@PositionLeft,@PositionTop,@PercentageHorizontal,@PercentageVertical);"
                ' This SELECT returns one row per row in StickyNote, all holding the same value,
                ' and ExecuteScalar takes the first. For example, 4 rows in the table give 4
                ' identical results. Storing it as the ID assumes StickyNoteID is the rowid.
                sql = sql & "SELECT last_insert_rowid() from "
                sql = sql & "StickyNote"

                ' Set the command text
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to insert the new row in StickyNote." & vbCrLf
                    Return False
                End If

                ' Execute the insert statement
                Dim rowid As Integer = command.ExecuteScalar
                ' A zero result counts as a failed insert and leaves Dirty unchanged. SQL errors
                ' throw before this check.
                If rowid = 0 Then
                    ' We didn't insert anything, return false
                    ErrorMessage &= "Unable to insert the new row in StickyNote." & vbCrLf
                    Return False
                Else
                    ' Remember primary key value
                    _StickyNoteID = rowid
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
                sql = "UPDATE StickyNote SET "
                sql = sql & "Title = @Title,"
                sql = sql & "Note = @Note,"
                sql = sql & "PositionLeft = @PositionLeft,"
                sql = sql & "PositionTop = @PositionTop,"
                sql = sql & "PercentageHorizontal = @PercentageHorizontal,"
                sql = sql & "PercentageVertical = @PercentageVertical"
                ' The ID goes in as Integer text, and the fields go through parameters. An ID with
                ' no row, such as 0 before insert, changes nothing, so False is returned and Dirty
                ' stays True.
                sql = sql & " WHERE StickyNoteID = " & _StickyNoteID
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to update StickyNote." & vbCrLf
                    Return False
                End If

                ' Now execute the update statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to update StickyNote." & vbCrLf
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
                Dim sql As String = "DELETE FROM StickyNote WHERE StickyNoteID = " & _StickyNoteID.ToString
                ' Deletion leaves the ID and fields in the object and only clears Dirty, so the
                ' object still describes the removed row.
                Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                command.CommandText = sql

                ' Now execute the delete statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to delete from StickyNote." & vbCrLf
                    Return False
                Else
                    ' The object is no longer dirty
                    _dirty = False
                    Return True
                End If
                End Using

            Catch ex As Exception
                ' The rethrow keeps the stack. ErrorMessage is appended to only for missing or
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

                command.Parameters.Add("@Title", DbType.String)
                command.Parameters("@Title").Value = _Title
                command.Parameters.Add("@Note", DbType.String)
                command.Parameters("@Note").Value = _Note
                ' The position parameters are bound as Int32, matching the Integer fields, and the
                ' percentages as Single.
                command.Parameters.Add("@PositionLeft", DbType.Int32)
                command.Parameters("@PositionLeft").Value = _PositionLeft
                command.Parameters.Add("@PositionTop", DbType.Int32)
                command.Parameters("@PositionTop").Value = _PositionTop
                ' Every name here must appear as a placeholder in both the INSERT and the UPDATE.
                ' A new column needs all three places changed together.
                command.Parameters.Add("@PercentageHorizontal", DbType.Single)
                command.Parameters("@PercentageHorizontal").Value = _PercentageHorizontal
                command.Parameters.Add("@PercentageVertical", DbType.Single)
                command.Parameters("@PercentageVertical").Value = _PercentageVertical

                Return True

            Catch ex As Exception
                Throw
            End Try

        End Function

    End Class

End Namespace
