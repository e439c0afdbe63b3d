Option Explicit On
Imports System.Data.SQLite

Namespace UserClasses

    ''' <summary>
    ''' This class provides an abstraction of a record in table AttachedObject
    ''' </summary>
    ''' 
    Public Class AttachedObject

        ' Private variables
        Private _dirty As Boolean
        ''' <summary>
        ''' Save and Delete use this stored connection rather than taking one. It must be assigned
        ''' and open before either is called, or CreateCommand has nothing to run on.
        ''' </summary>
        Private _database As SQLiteConnection
        Private _AttachedObjectID As Integer
        Private _Title As String
        Private _Description As String
        ''' <summary>
        ''' The setter takes any Int16 and does no range check against known types.
        ''' </summary>
        Private _ObjectType As Int16
        Private _AttachedObject As String
        Private _FileName As String
        Private _Thumbnail As String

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
        ''' _dirty is never set in New, so a new object reads False. Save on it returns True and
        ''' writes nothing until a setter changes a value or Dirty is set by hand.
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
        ''' Setting the ID marks the object dirty, and Save then targets the row with that ID.
        ''' InsertNewRecord ignores this value and overwrites it with the new rowid.
        ''' </summary>
        Public Property AttachedObjectID As Integer
            Get
                Return _AttachedObjectID
            End Get
            Set(value As Integer)
                If _AttachedObjectID <> value Then
                    _dirty = True
                    _AttachedObjectID = value
                End If
            End Set
        End Property
        Public Property Title As String
            Get
                Return _Title
            End Get
            Set(value As String)
                ' VB's <> on strings counts Nothing and "" as equal, so changing one to the other
                ' leaves Dirty unchanged.
                If _Title <> value Then
                    _dirty = True
                    _Title = value
                End If
            End Set
        End Property
        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                If _Description <> value Then
                    _dirty = True
                    _Description = value
                End If
            End Set
        End Property
        Public Property ObjectType As Int16
            Get
                Return _ObjectType
            End Get
            Set(value As Int16)
                If _ObjectType <> value Then
                    _dirty = True
                    _ObjectType = value
                End If
            End Set
        End Property
        Public Property AttachedObject As String
            Get
                Return _AttachedObject
            End Get
            Set(value As String)
                If _AttachedObject <> value Then
                    _dirty = True
                    _AttachedObject = value
                End If
            End Set
        End Property
        Public Property FileName As String
            Get
                Return _FileName
            End Get
            Set(value As String)
                If _FileName <> value Then
                    _dirty = True
                    _FileName = value
                End If
            End Set
        End Property
        Public Property Thumbnail As String
            Get
                Return _Thumbnail
            End Get
            Set(value As String)
                If _Thumbnail <> value Then
                    _dirty = True
                    _Thumbnail = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Class constructor
        ''' </summary>

        Public Sub New()
            ' Set object defaults
            _AttachedObjectID = 0
            ' All string fields start empty rather than Nothing. The INSERT binds them as given,
            ' so a new object writes empty text, not NULL.
            _Title = String.Empty
            _Description = String.Empty
            _ObjectType = 0
            _AttachedObject = String.Empty
            _FileName = String.Empty
            _Thumbnail = String.Empty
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
            _AttachedObjectID = ID

            ' Build the SQL statement to load the record
            Dim sql As String = "SELECT Title,Description,ObjectType,AttachedObject,FileName,Thumbnail FROM AttachedObject WHERE AttachedObjectID = " & ID.ToString

            Try

                ' Now try to load the record into a recordset
                Using command As New SQLiteCommand(sql, _database)
                Using da As New SQLiteDataAdapter
                Dim dr As DataRow
                Dim dt As New DataTable
                da.SelectCommand = command
                ' When the connection is closed, Fill opens it for the query and closes it
                ' afterwards. The other methods execute commands directly and need an open
                ' connection.
                da.Fill(dt)

                ' This should return a single record
                If dt.Rows.Count = 0 Then
                    ' Ooops...record with that ID doesn't exist. Error
                    ErrorMessage &= "Record with ID = " & ID.ToString & " doesn't exist in AttachedObject." & vbCrLf
                    ' The ID has already been replaced by the requested one, while the other
                    ' fields still hold earlier values and Dirty is untouched.
                    Return False
                End If

                ' Use this
                dr = dt.Rows(0)

                ' Load values
                _Title = dr.Item("Title")
                ' Only row 0 is used. Values are assigned through implicit conversion to each
                ' field's type.
                _Description = dr.Item("Description")
                _ObjectType = dr.Item("ObjectType")
                _AttachedObject = dr.Item("AttachedObject")
                _FileName = dr.Item("FileName")
                _Thumbnail = dr.Item("Thumbnail")

                ' This flag should be false since we've got fresh data
                _dirty = False

                Return True
                End Using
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
                sql = "INSERT INTO AttachedObject ("
                ' Unlike ColorCode, the key column is never listed, so SQLite always assigns the
                ' ID and any preset AttachedObjectID is ignored.
                sql = sql & "Title,Description,ObjectType,AttachedObject,FileName,Thumbnail) VALUES ("
                sql = sql & "@Title,@Description,@ObjectType,@AttachedObject,@FileName,@Thumbnail);"
                ' This yields one identical row per row in AttachedObject. ExecuteScalar keeps the
                ' first. For example, with 5 rows present, 5 rows of the same value return.
                ' Storing it as the ID assumes AttachedObjectID is the rowid.
                sql = sql & "SELECT last_insert_rowid() from "
                sql = sql & "AttachedObject"

                ' Set the command text
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to insert the new row in AttachedObject." & vbCrLf
                    Return False
                End If

                ' Execute the insert statement
                Dim rowid As Integer = command.ExecuteScalar
                ' Zero is taken as nothing inserted, and Dirty is left as it was. SQL errors throw
                ' rather than arrive here.
                If rowid = 0 Then
                    ' We didn't insert anything, return false
                    ErrorMessage &= "Unable to insert the new row in AttachedObject." & vbCrLf
                    Return False
                Else
                    ' Remember primary key value
                    _AttachedObjectID = rowid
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
                sql = "UPDATE AttachedObject SET "
                sql = sql & "Title = @Title,"
                sql = sql & "Description = @Description,"
                sql = sql & "ObjectType = @ObjectType,"
                sql = sql & "AttachedObject = @AttachedObject,"
                sql = sql & "FileName = @FileName,"
                sql = sql & "Thumbnail = @Thumbnail"
                ' The Integer ID is inlined as text, while every other value is a parameter. An ID
                ' with no row, for example 0 before insert, updates nothing, so False is returned
                ' and Dirty stays True.
                sql = sql & " WHERE AttachedObjectID = " & _AttachedObjectID
                command.CommandText = sql

                ' Add parameters
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to update AttachedObject." & vbCrLf
                    Return False
                End If

                ' Now execute the update statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to update AttachedObject." & vbCrLf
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
                Dim sql As String = "DELETE FROM AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID.ToString
                ' After deletion the object still holds its ID and values. Only Dirty is cleared,
                ' so reusing the object means resetting or reloading it.
                Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                command.CommandText = sql

                ' Now execute the delete statement
                If command.ExecuteNonQuery = 0 Then
                    ErrorMessage &= "Unable to delete from AttachedObject." & vbCrLf
                    Return False
                Else
                    ' The object is no longer dirty
                    _dirty = False
                    Return True
                End If
                End Using

            Catch ex As Exception
                ' The rethrow keeps the stack. Exceptions never add to ErrorMessage, only the
                ' not-found and zero-row paths do.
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

                ' These names must match the @ placeholders in both the INSERT and the UPDATE. A
                ' new column has to be added to both strings and here.
                command.Parameters.Add("@Title", DbType.String)
                command.Parameters("@Title").Value = _Title
                command.Parameters.Add("@Description", DbType.String)
                command.Parameters("@Description").Value = _Description
                command.Parameters.Add("@ObjectType", DbType.Int16)
                command.Parameters("@ObjectType").Value = _ObjectType
                command.Parameters.Add("@AttachedObject", DbType.String)
                command.Parameters("@AttachedObject").Value = _AttachedObject
                command.Parameters.Add("@FileName", DbType.String)
                command.Parameters("@FileName").Value = _FileName
                command.Parameters.Add("@Thumbnail", DbType.String)
                command.Parameters("@Thumbnail").Value = _Thumbnail

                Return True

            Catch ex As Exception
                Throw
            End Try

        End Function

    End Class

End Namespace
