' Holds one row of the SceneLocation table in memory and moves it to and from an SQLite database.
' InitWithID loads an existing row and InsertNewRecord creates a new one and adopts its generated
' key. Both of them store the connection that Save and Delete later reuse, so one of them, or the
' Database property, must run first. Save writes only after a property setter has marked the
' object dirty, and it shares AddParameters with the insert so both bind the same four columns. A
' missing row or zero affected rows comes back as False with text appended to ErrorMessage, while
' exceptions are rethrown to the caller.
Option Strict On

Imports System.Collections.Generic

Namespace ScreenplayClasses

    ''' <summary>A list of unique locations in the screenplay.</summary>
    Public Class SceneLocation

#Region " Private Members "

        ''' <summary>
        ''' Raised by the setters when a value really changes, and cleared after each successful
        ''' load, insert, update or delete. Save skips the database entirely while it is False.
        ''' </summary>
        Private _dirty As Boolean
        ''' <summary>
        ''' Nothing on a freshly constructed object until InitWithID, InsertNewRecord or the
        ''' Database property assigns it. Save and Delete call CreateCommand on it, so calling
        ''' either one earlier raises NullReferenceException.
        ''' </summary>
        Private _database As SQLite.SQLiteConnection
        Private _SceneLocationID As Integer
        Private _ScreenplayID As Integer
        Private _Location As String
        Private _Description As String
        Private _Notes As String
        ''' <summary>
        ''' Kept only in memory. None of the database methods here read or write these child
        ''' objects, which have their own Save and Delete.
        ''' </summary>
        Private _LocationObjects As List(Of SceneLocationObject)

#End Region 'Private members

#Region " Properites "

        Public Property Database() As SQLite.SQLiteConnection
            Get
                Return _database
            End Get
            Set(value As SQLite.SQLiteConnection)
                _database = value
            End Set
        End Property

        ''' <summary>Set to <c>True</c> if the location has been changed since the last database save.</summary>
        ''' <returns>Dirty status</returns>
        Public Property Dirty() As Boolean
            Get
                Return _dirty
            End Get
            Set(value As Boolean)
                _dirty = value
            End Set
        End Property

        ''' <summary>Unique ID for this location.</summary>
        ''' <returns>Unique database key</returns>
        Public Property SceneLocationID As Integer
            Get
                Return _SceneLocationID
            End Get
            Set(value As Integer)
                ' Assigning the current value returns early, so Dirty is raised only by a real
                ' change.
                If _SceneLocationID = value Then
                    Exit Property
                End If

                ' Changing the key redirects later Save and Delete calls to a different row,
                ' because both build their WHERE clause from this field.
                _dirty = True
                _SceneLocationID = value
            End Set
        End Property

        ''' <summary>Unique ID for the screenplay.</summary>
        ''' <returns>Unique database key</returns>
        Public Property ScreenplayID As Integer
            Get
                Return _ScreenplayID
            End Get
            Set(value As Integer)
                If _ScreenplayID = value Then
                    Exit Property
                End If

                _dirty = True
                _ScreenplayID = value
            End Set
        End Property

        ''' <summary>Location for an event in the scene.</summary>
        ''' <returns>Location</returns>
        Public Property Location As String
            Get
                Return _Location
            End Get
            Set(value As String)
                ' VB string equality treats Nothing and String.Empty as equal. Assigning Nothing
                ' to an empty Location is therefore a no-op that leaves Dirty unchanged.
                If _Location = value Then
                    Exit Property
                End If

                _dirty = True
                _Location = value
            End Set
        End Property

        ''' <summary>Detailed description of the location.</summary>
        ''' <returns>Location Description</returns>
        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                If _Description = value Then
                    Exit Property
                End If

                _dirty = True
                _Description = value
            End Set
        End Property

        ''' <summary>Notes about the location.</summary>
        ''' <returns>Notes</returns>
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                If _Notes = value Then
                    Exit Property
                End If

                _dirty = True
                _Notes = value
            End Set
        End Property

        ''' <summary>List of objects at this location.</summary>
        ''' <returns>List of objects</returns>
        Public Property LocationObjects As List(Of SceneLocationObject)
            Get
                Return _LocationObjects
            End Get
            Set(value As List(Of SceneLocationObject))
                ' Replacing the list does not mark the location dirty.
                _LocationObjects = value
            End Set
        End Property

#End Region 'Properties

#Region " Construction "

        ''' <summary>
        ''' Strings start as String.Empty rather than Nothing, so an insert made without assigning
        ''' them binds empty text. Dirty starts False, so Save on an untouched new object returns
        ''' True with no database work.
        ''' </summary>
        Public Sub New()
            _LocationObjects = New List(Of SceneLocationObject)

            _SceneLocationID = 0
            _ScreenplayID = 0
            _Location = String.Empty
            _Description = String.Empty
            _Notes = String.Empty
        End Sub

#End Region 'Constructors

#Region " Methods Used to Access Database "

        ''' <summary>
        ''' The connection and ID are stored before the query runs, so they stay set even when no
        ''' row matches and False is returned.
        ''' </summary>
        Public Function InitWithID(ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db
            _SceneLocationID = ID
            Dim sql As String = "SELECT ScreenplayID,Location,Description,Notes FROM SceneLocation " &
                                "WHERE SceneLocationID = " & ID.ToString

            Try
                Using command As New SQLite.SQLiteCommand(sql, _database)
                Using adapter As New SQLite.SQLiteDataAdapter With {
                    .SelectCommand = command
                }
                Dim datatable As New DataTable

                adapter.Fill(datatable)

                ' A missing row is reported through the return value, not an exception.
                ' ErrorMessage is appended to, so text from earlier calls is kept.
                If datatable.Rows.Count = 0 Then
                    ErrorMessage &= "Record with ID = " & ID.ToString() & " doesn't exist in SceneLocation." & vbCrLf
                    Return False
                End If

                Dim r As DataRow = datatable.Rows(0)

                ' Fields are assigned directly, bypassing the setters, so loading does not mark
                ' the object dirty. A NULL column arrives as DBNull, and the cast then throws.
                _ScreenplayID = CType(r("ScreenplayID"), Integer)
                _Location = CType(r("Location"), String)
                _Description = CType(r("Description"), String)
                _Notes = CType(r("Notes"), String)
                _dirty = False

                Return True
                End Using
                End Using

            Catch ex As Exception

                ' Rethrows unchanged, so query and cast errors reach the caller rather than
                ' becoming a False result.
                Throw

            End Try
        End Function

        ''' <summary>
        ''' Writes the current field values as a new row and replaces any SceneLocationID already
        ''' held with the generated key.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db
            Dim sql As String = String.Empty

            Try
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' The second statement returns the rowid just inserted. Because it selects FROM
                ' the table, it yields that same value once per row in the table, and
                ' ExecuteScalar takes the first. Example: with three rows after the insert, it
                ' returns three identical rows holding the new ID.
                sql = "INSERT INTO SceneLocation (ScreenplayID,Location,Description,Notes) " &
                       "VALUES (@ScreenplayID,@Location,@Description,@Notes)" &
                       ";SELECT last_insert_rowid() from SceneLocation"

                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to insert the new row in SceneLocation." & vbCrLf
                    Return False
                End If

                ' last_insert_rowid is 64-bit, and CType narrows it to Integer, throwing
                ' OverflowException above Int32.MaxValue. A result of 0 is treated as a failed
                ' insert.
                Dim IDX As Integer = CType(command.ExecuteScalar, Integer)
                If IDX = 0 Then
                    ErrorMessage &= "Unable to insert the new row in SceneLocation." & vbCrLf
                    Return False
                End If

                _SceneLocationID = IDX
                _dirty = False
                Return True
                End Using

            Catch ex As Exception

                Throw

            End Try

        End Function

        ''' <summary>
        ''' Example: a new object whose Location was set but which was never inserted still has
        ''' SceneLocationID 0. The UPDATE then matches no row, n is 0, and the method returns False.
        ''' </summary>
        Public Function Save(ByRef ErrorMessage As String) As Boolean

            If _dirty = False Then Return True

            Try
                Dim sql As String = String.Empty
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database

                ' The key is concatenated into the text while the data values go through
                ' parameters; both come from the fields as they stand at this moment.
                sql = "UPDATE SceneLocation SET ScreenplayID = @ScreenplayID,Location = @Location,Description = @Description, Notes = @Notes " &
                       "WHERE SceneLocationID = " & _SceneLocationID

                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to update SceneLocation." & vbCrLf
                    Return False
                End If

                Dim n As Integer = command.ExecuteNonQuery
                If n = 0 Then
                    ErrorMessage &= "Unable to update SceneLocation." & vbCrLf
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
        ''' Deletes by the current key whatever Dirty is. Clearing Dirty afterwards means a later
        ''' Save returns True without writing, and the key stays set on the object.
        ''' </summary>
        Public Function Delete(ByRef ErrorMessage As String) As Boolean

            Try
                Dim sql As String = "DELETE FROM SceneLocation WHERE SceneLocationID = " & _SceneLocationID.ToString
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                command.Connection = _database
                command.CommandText = sql

                Dim n As Integer = command.ExecuteNonQuery
                ' Zero rows affected means no row had this key, for example when the object was
                ' never inserted.
                If n = 0 Then
                    ErrorMessage &= "Unable to delete from SceneLocation." & vbCrLf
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
        ''' Binds the fields to the names used by both the INSERT and the UPDATE, so a new column
        ''' must be added to both statements and here. Each caller passes a freshly created command,
        ''' so no name is added twice to one command.
        ''' </summary>
        Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

            Try
                command.Parameters.Add("@ScreenplayID", DbType.Int32)
                command.Parameters("@ScreenplayID").Value = _ScreenplayID

                command.Parameters.Add("@Location", DbType.String)
                command.Parameters("@Location").Value = _Location

                command.Parameters.Add("@Description", DbType.String)
                command.Parameters("@Description").Value = _Description

                command.Parameters.Add("@Notes", DbType.String)
                command.Parameters("@Notes").Value = _Notes

                Return True

            Catch ex As Exception

                Throw

            End Try

        End Function

#End Region 'Database

    End Class 'SceneLocation

End Namespace
