' Holds one row of the SceneLocationObject table, an item tied to a location through
' SceneLocationID, and moves it to and from an SQLite database. InitWithID or InsertNewRecord
' stores the connection that Save and Delete later reuse. The setters raise Dirty only on a real
' change, and Save does nothing while Dirty is False. Insert and update bind the same four data
' columns through AddParameters. A missing row or zero affected rows returns False with text
' appended to ErrorMessage, and exceptions are rethrown to the caller.
Option Strict On

Namespace ScreenplayClasses

    ''' <summary>An object at a specific location.</summary>
    Public Class SceneLocationObject

#Region " Private Members "

        ''' <summary>
        ''' Cleared by every successful load, insert, update or delete, and checked first by Save to
        ''' skip unchanged objects.
        ''' </summary>
        Private _dirty As Boolean
        ''' <summary>
        ''' Nothing until InitWithID, InsertNewRecord or the Database property sets it. Save and
        ''' Delete require it and raise NullReferenceException without it.
        ''' </summary>
        Private _database As SQLite.SQLiteConnection
        Private _SceneLocationObjectID As Integer
        ''' <summary>
        ''' Written to the database like any other column, so changing it and calling Save moves
        ''' this object under a different location row.
        ''' </summary>
        Private _SceneLocationID As Integer
        Private _AttachedObjectID As Integer
        Private _Description As String
        ''' <summary>
        ''' Held and bound as a 16-bit integer, not a Boolean, and compared numerically in its
        ''' setter.
        ''' </summary>
        Private _PrimaryDisplayFlag As Int16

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

        ''' <summary>Set to <c>True</c> if the object has been changed since the last database save.</summary>
        ''' <returns>Dirty status</returns>
        Public Property Dirty() As Boolean
            Get
                Return _dirty
            End Get
            Set(value As Boolean)
                _dirty = value
            End Set
        End Property

        ''' <summary>Unique ID for this object.</summary>
        ''' <returns>Unique database key</returns>
        Public Property SceneLocationObjectID As Integer
            Get
                Return _SceneLocationObjectID
            End Get
            Set(value As Integer)
                ' Changing the key redirects later Save and Delete calls, which build their WHERE
                ' clause from it.
                If _SceneLocationObjectID = value Then
                    Exit Property
                End If

                _dirty = True
                _SceneLocationObjectID = value
            End Set
        End Property

        ''' <summary>Unique ID for the location.</summary>
        ''' <returns>Unique database key</returns>
        Public Property SceneLocationID As Integer
            Get
                Return _SceneLocationID
            End Get
            Set(value As Integer)
                ' Assigning the current value returns early, so Dirty reflects only real changes.
                If _SceneLocationID = value Then
                    Exit Property
                End If

                _dirty = True
                _SceneLocationID = value
            End Set
        End Property

        ''' <summary>Reserved for future use.</summary>
        ''' <returns>Unique database key</returns>
        Public Property AttachedObjectID As Integer
            Get
                Return _AttachedObjectID
            End Get
            Set(value As Integer)
                If _AttachedObjectID = value Then
                    Exit Property
                End If

                _dirty = True
                _AttachedObjectID = value
            End Set
        End Property

        ''' <summary>Description of the object.</summary>
        ''' <returns>Object description.</returns>
        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                ' VB string equality treats Nothing and String.Empty as equal, so assigning
                ' Nothing to an empty Description changes nothing and leaves Dirty False.
                If _Description = value Then
                    Exit Property
                End If

                _dirty = True
                _Description = value
            End Set
        End Property

        ''' <summary>Flag object as being the primary description of the object (<c>True</c>) or can be paired or deleted (<c>False</c>).</summary>
        ''' <returns><c>True/False</c></returns>
        Public Property PrimaryDisplayFlag As Int16
            Get
                Return _PrimaryDisplayFlag
            End Get
            Set(value As Int16)
                If _PrimaryDisplayFlag = value Then
                    Exit Property
                End If

                _dirty = True
                _PrimaryDisplayFlag = value
            End Set
        End Property

#End Region 'Properties

#Region " Construction "

        ''' <summary>
        ''' Keys start at 0 and Description at String.Empty, so an insert made without assignments
        ''' writes zeros and empty text. Dirty stays False, so Save on an untouched new object
        ''' returns True without database work.
        ''' </summary>
        Public Sub New()

            _SceneLocationObjectID = 0
            _SceneLocationID = 0
            _AttachedObjectID = 0
            _Description = String.Empty
            _PrimaryDisplayFlag = 0

        End Sub

#End Region 'Constructors

#Region " Methods Used to Access Database "

        ''' <summary>
        ''' The connection and key are stored before the query, so both remain set even when the row
        ''' is not found and False is returned.
        ''' </summary>
        Public Function InitWithID(ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db
            _SceneLocationObjectID = ID
            Dim sql As String = "SELECT SceneLocationID,AttachedObjectID,Description,PrimaryDisplayFlag FROM SceneLocationObject " & _
                                 "WHERE SceneLocationObjectID = " & ID.ToString

            Try
                ' Both resources share one Using, so command and adapter are disposed when the
                ' block exits, including on the early Return False.
                Using command As New SQLite.SQLiteCommand(sql, _database), adapter As New SQLite.SQLiteDataAdapter With {
                    .SelectCommand = command
                }
                    Dim datatable As New DataTable

                    adapter.Fill(datatable)

                    ' A missing row is reported through the return value; ErrorMessage is appended
                    ' to, not replaced.
                    If datatable.Rows.Count = 0 Then
                        ErrorMessage &= "Record with ID = " & ID.ToString() & " doesn't exist in SceneLocationObject." & vbCrLf
                        Return False
                    End If

                    Dim r As DataRow = datatable.Rows(0)

                    ' Fields are assigned directly, bypassing the setters, so loading leaves the
                    ' object clean. A NULL column arrives as DBNull and makes its cast throw, and
                    ' a stored flag outside the Int16 range makes the last conversion throw
                    ' OverflowException.
                    _SceneLocationID = CType(r("SceneLocationID"), Integer)
                    _AttachedObjectID = CType(r("AttachedObjectID"), Integer)
                    _Description = CType(r("Description"), String)
                    _PrimaryDisplayFlag = CType(r("PrimaryDisplayFlag"), Int16)
                    _dirty = False

                    Return True
                End Using

            Catch ex As Exception

                ' Rethrows unchanged, so database and cast errors reach the caller instead of a
                ' False result.
                Throw

            End Try
        End Function

        ''' <summary>
        ''' Writes the current fields as a new row and replaces SceneLocationObjectID with the
        ''' generated key; any earlier key value is not used by the INSERT.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db

            Dim sql As String = String.Empty

            Try
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                    command.Connection = _database

                    ' The trailing SELECT returns the new rowid once for every row in the table,
                    ' because it reads FROM the table; ExecuteScalar keeps only the first, which
                    ' is the same value in each row.
                    sql = "INSERT INTO SceneLocationObject (SceneLocationID,AttachedObjectID,Description,PrimaryDisplayFlag) " & _
                           "VALUES (@SceneLocationID,@AttachedObjectID,@Description,@PrimaryDisplayFlag)" & _
                           ";SELECT last_insert_rowid() from SceneLocationObject"

                    command.CommandText = sql
                    If AddParameters(command) = False Then
                        ErrorMessage &= "Unable to insert the new row in SceneLocationObject." & vbCrLf
                        Return False
                    End If

                    ' last_insert_rowid is 64-bit, and CType narrows it to Integer, throwing above
                    ' Int32.MaxValue. Zero is treated as a failed insert.
                    Dim IDX As Integer = CType(command.ExecuteScalar, Integer)
                    If IDX = 0 Then
                        ErrorMessage &= "Unable to insert the new row in SceneLocationObject." & vbCrLf
                        Return False
                    End If

                    _SceneLocationObjectID = IDX
                    _dirty = False
                    Return True
                End Using

            Catch ex As Exception

                Throw

            End Try

        End Function

        ''' <summary>
        ''' Example: after InitWithID(5, ...) and setting Description, this updates row 5 and clears
        ''' Dirty. If the key is 0 because the object was never inserted, no row matches and False
        ''' is returned.
        ''' </summary>
        Public Function Save(ByRef ErrorMessage As String) As Boolean

            If _dirty = False Then Return True

            Try
                Dim sql As String = String.Empty
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                    command.Connection = _database

                    ' Only the key is concatenated into the SQL text; the four data values are
                    ' bound as parameters by AddParameters.
                    sql = "UPDATE SceneLocationObject SET SceneLocationID = @SceneLocationID,AttachedObjectID = @AttachedObjectID,Description = @Description,PrimaryDisplayFlag = @PrimaryDisplayFlag " & _
                           "WHERE SceneLocationObjectID = " & _SceneLocationObjectID

                    command.CommandText = sql
                    If AddParameters(command) = False Then
                        ErrorMessage &= "Unable to update SceneLocationObject." & vbCrLf
                        Return False
                    End If

                    Dim n As Integer = command.ExecuteNonQuery
                    If n = 0 Then
                        ErrorMessage &= "Unable to update SceneLocationObject." & vbCrLf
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
        ''' Runs whatever Dirty is, and clears Dirty afterwards, so a following Save returns True
        ''' without writing. The object keeps its key after the row is gone.
        ''' </summary>
        Public Function Delete(ByRef ErrorMessage As String) As Boolean

            Try
                Dim sql As String = "DELETE FROM SceneLocationObject WHERE SceneLocationObjectID = " & _SceneLocationObjectID.ToString
                Using command As SQLite.SQLiteCommand = _database.CreateCommand()
                    command.Connection = _database
                    command.CommandText = sql

                    Dim n As Integer = command.ExecuteNonQuery
                    ' Zero affected rows means no row had this key, for example a key of 0 or a
                    ' row already deleted.
                    If n = 0 Then
                        ErrorMessage &= "Unable to delete from SceneLocationObject." & vbCrLf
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
        ''' Parameter names must match the placeholders in both the INSERT and the UPDATE, so a
        ''' column added to one statement needs a matching line here and in the other statement.
        ''' </summary>
        Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

            Try
                command.Parameters.Add("@SceneLocationID", DbType.Int32)
                command.Parameters("@SceneLocationID").Value = _SceneLocationID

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

#End Region 'Database

    End Class 'SceneLocationObject

End Namespace
