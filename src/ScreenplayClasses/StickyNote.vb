' Holds one row of the StickyNote table (titles and text, a screen position kept both in absolute
' units and as percentages, size and color) and moves it to and from an SQLite database.
' InitWithID or InsertNewRecord stores the connection that Save and Delete later reuse. The
' setters raise Dirty only on a real change, and Save does nothing while Dirty is False. Insert
' and update share AddParameters, so the same eleven data columns are bound in both. A missing row
' or zero affected rows returns False with text appended to ErrorMessage, and exceptions are
' rethrown to the caller.
Option Strict On

#Region " StickyNote "

Namespace ScreenplayClasses

    ''' <summary>A single Sticky Note.</summary>
    Public Class StickyNote

#Region " Private Members "

        ''' <summary>
        ''' Cleared after each successful load, insert, update or delete. Save returns True
        ''' immediately while it is False.
        ''' </summary>
        Private _dirty As Boolean
        ''' <summary>
        ''' Nothing on a new note until InitWithID, InsertNewRecord or the Database property assigns
        ''' it. Save and Delete call CreateCommand on it and raise NullReferenceException without
        ''' it.
        ''' </summary>
        Private _database As SQLite.SQLiteConnection
        Private _StickyNoteID As Integer
        Private _ScreenplayID As Integer
        Private _Title As String
        Private _Note As String
        ''' <summary>
        ''' Stored in its own column separately from _Note; each is loaded, compared and saved
        ''' independently.
        ''' </summary>
        Private _TextNote As String
        ''' <summary>
        ''' The absolute pair and the percentage pair are separate fields. Setting one pair does not
        ''' recompute the other, and both pairs are written on every insert and update.
        ''' </summary>
        Private _PositionLeft As Integer
        Private _PositionTop As Integer
        ''' <summary>
        ''' Single-precision and bound as DbType.Single, so values read back after a save are
        ''' limited to float precision.
        ''' </summary>
        Private _PercentageHorizontal As Single
        Private _PercentageVertical As Single
        ''' <summary>
        ''' The size and color fields are 16-bit, so anything stored here must fit within -32768 to
        ''' 32767.
        ''' </summary>
        Private _SizeWidth As Int16
        Private _SizeHeight As Int16
        Private _Color As Int16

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

        ''' <summary>Set to <c>True</c> if the entry has been changed since the last database save.</summary>
        ''' <returns>Dirty status</returns>
        Public Property Dirty() As Boolean
            Get
                Return _dirty
            End Get
            Set(value As Boolean)
                _dirty = value
            End Set
        End Property

        ''' <summary>Unique ID for this entry.</summary>
        ''' <returns>Unique database key</returns>
        Public Property StickyNoteID As Integer
            Get
                Return _StickyNoteID
            End Get
            Set(value As Integer)
                ' Changing the key makes later Save and Delete calls target a different row,
                ' because both use it in their WHERE clause.
                If _StickyNoteID = value Then
                    Exit Property
                End If

                _dirty = True
                _StickyNoteID = value
            End Set
        End Property

        ''' <summary>Unique ID for the screenplay.</summary>
        ''' <returns>Unique database key</returns>
        Public Property ScreenplayID As Integer
            Get
                Return _ScreenplayID
            End Get
            Set(value As Integer)
                ' Assigning the current value exits early, so repeated identical assignments never
                ' mark the note dirty.
                If _ScreenplayID = value Then
                    Exit Property
                End If

                _dirty = True
                _ScreenplayID = value
            End Set
        End Property

        ''' <summary>Title of the Sticky Note.</summary>
        ''' <returns>Title</returns>
        Public Property Title As String
            Get
                Return _Title
            End Get
            Set(value As String)
                ' VB string equality treats Nothing and String.Empty as equal, so assigning
                ' Nothing to an empty Title is ignored and Dirty stays unchanged.
                If _Title = value Then
                    Exit Property
                End If

                _dirty = True
                _Title = value
            End Set
        End Property

        ''' <summary>Sticky Note.</summary>
        ''' <returns>Note</returns>
        Public Property Note As String
            Get
                Return _Note
            End Get
            Set(value As String)
                If _Note = value Then
                    Exit Property
                End If

                _dirty = True
                _Note = value
            End Set
        End Property

        ''' <summary>Text of the Sticky Note.</summary>
        ''' <returns>Note text</returns>
        Public Property TextNote As String
            Get
                Return _TextNote
            End Get
            Set(value As String)
                If _TextNote = value Then
                    Exit Property
                End If

                _dirty = True
                _TextNote = value
            End Set
        End Property

        ''' <summary>Position on the screen of the Note (Left).</summary>
        ''' <returns>Screen position (Left)</returns>
        Public Property PositionLeft As Integer
            Get
                Return _PositionLeft
            End Get
            Set(value As Integer)
                ' The integer setters compare exactly. Example: assigning 120 when PositionLeft is
                ' already 120 leaves Dirty as it was.
                If _PositionLeft = value Then
                    Exit Property
                End If

                _dirty = True
                _PositionLeft = value
            End Set
        End Property

        ''' <summary>Position on the screen of the Note (Top).</summary>
        ''' <returns>Screen position (Top)</returns>
        Public Property PositionTop As Integer
            Get
                Return _PositionTop
            End Get
            Set(value As Integer)
                If _PositionTop = value Then
                    Exit Property
                End If

                _dirty = True
                _PositionTop = value
            End Set
        End Property

        ''' <summary>Horizontal position of the Note (expressed as a percentage of current screen width)</summary>
        ''' <returns>Screen position (%)</returns>
        Public Property PercentageHorizontal As Single
            Get
                Return _PercentageHorizontal
            End Get
            Set(value As Single)
                ' Single equality is exact, so assigning 12.5 twice marks the note dirty only
                ' once. NaN never equals itself, though, so assigning NaN always marks the note
                ' dirty.
                If _PercentageHorizontal = value Then
                    Exit Property
                End If

                _dirty = True
                _PercentageHorizontal = value
            End Set
        End Property

        ''' <summary>Vertical position of the Note (expressed as a percentage of current screen height)</summary>
        ''' <returns>Screen position (%)</returns>
        Public Property PercentageVertical As Single
            Get
                Return _PercentageVertical
            End Get
            Set(value As Single)
                If _PercentageVertical = value Then
                    Exit Property
                End If

                _dirty = True
                _PercentageVertical = value
            End Set
        End Property

        ''' <summary>Height of Note</summary>
        ''' <returns>Height on screen</returns>
        Public Property SizeHeight As Int16
            Get
                Return _SizeHeight
            End Get
            Set(value As Int16)
                ' Example: setting SizeHeight to 200 on a new note (default 148) marks it dirty,
                ' and the next Save writes 200.
                If _SizeHeight = value Then
                    Exit Property
                End If

                _dirty = True
                _SizeHeight = value
            End Set
        End Property

        ''' <summary>Width of Note</summary>
        ''' <returns>Width on screen</returns>
        Public Property SizeWidth As Int16
            Get
                Return _SizeWidth
            End Get
            Set(value As Int16)
                If _SizeWidth = value Then
                    Exit Property
                End If

                _dirty = True
                _SizeWidth = value
            End Set
        End Property

        ''' <summary>Background color of the Note</summary>
        ''' <returns>Note background color</returns>
        Public Property Color As Int16
            Get
                Return _Color
            End Get
            Set(value As Int16)
                If _Color = value Then
                    Exit Property
                End If

                _dirty = True
                _Color = value
            End Set
        End Property

#End Region 'Properties

#Region " Construction "

        ''' <summary>
        ''' A new note starts at position 0,0 with width 218, height 148 and Color 1. These are the
        ''' values InsertNewRecord writes if the caller assigns nothing else. Dirty starts False.
        ''' </summary>
        Public Sub New()

            _StickyNoteID = 0
            _ScreenplayID = 0
            _Title = String.Empty
            _Note = String.Empty
            _TextNote = String.Empty
            _PositionLeft = 0
            _PositionTop = 0
            _PercentageHorizontal = 0.0F
            _PercentageVertical = 0.0F
            _SizeHeight = 148
            _SizeWidth = 218
            _Color = 1
        End Sub

#End Region 'Constructors

#Region " Methods Used to Access Database "

        ''' <summary>
        ''' The connection and key are stored before the query, so they stay set even when the row
        ''' is missing and False is returned.
        ''' </summary>
        Public Function InitWithID(ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db
            _StickyNoteID = ID
            ' The column names here must match the names read from the DataRow below; a misspelt
            ' or removed column makes the row lookup throw.
            Dim sql As String = "SELECT ScreenplayID,Title,Note,TextNote,PositionLeft,PositionTop,PercentageHorizontal,PercentageVertical,SizeHeight,SizeWidth,Color FROM StickyNote " & _
                                 "WHERE StickyNoteID = " & ID.ToString

            Try
                Using command As New SQLite.SQLiteCommand(sql, _database)
                Using adapter As New SQLite.SQLiteDataAdapter With {
                    .SelectCommand = command
                }
                Dim datatable As New DataTable

                adapter.Fill(datatable)

                ' A missing row is reported through the return value, not an exception, and
                ' ErrorMessage keeps any earlier text.
                If datatable.Rows.Count = 0 Then
                    ErrorMessage &= "Record with ID = " & ID.ToString() & " doesn't exist in StickyNote." & vbCrLf
                    Return False
                End If

                Dim r As DataRow = datatable.Rows(0)

                ' Fields are assigned directly, bypassing the setters, so a freshly loaded note is
                ' not dirty. A NULL in any column arrives as DBNull and makes its cast throw,
                ' aborting the load partway with earlier fields already overwritten.
                _ScreenplayID = CType(r("ScreenplayID"), Integer)
                _Title = CType(r("Title"), String)
                _Note = CType(r("Note"), String)
                _TextNote = CType(r("TextNote"), String)
                _PositionLeft = CType(r("PositionLeft"), Integer)
                _PositionTop = CType(r("PositionTop"), Integer)
                ' CType on the boxed column value performs a numeric conversion rather than a
                ' plain unboxing, so a value stored as a double is narrowed to Single.
                _PercentageHorizontal = CType(r("PercentageHorizontal"), Single)
                _PercentageVertical = CType(r("PercentageVertical"), Single)
                ' A stored size or color outside the Int16 range makes these conversions throw
                ' OverflowException.
                _SizeHeight = CType(r("SizeHeight"), Int16)
                _SizeWidth = CType(r("SizeWidth"), Int16)
                _Color = CType(r("Color"), Int16)
                _dirty = False

                Return True
                End Using
                End Using

            Catch ex As Exception

                ' Rethrows unchanged, so database and cast errors reach the caller instead of
                ' producing a False result.
                Throw

            End Try
        End Function

        ''' <summary>
        ''' Writes every field as a new row and replaces StickyNoteID with the generated key; any
        ''' earlier key value is not used by the INSERT.
        ''' </summary>
        Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean

            _database = db
            Dim sql As String = String.Empty

            Try
                ' The command is declared before the Using and then handed to it; it is still
                ' disposed when the block exits, including on the early returns.
                Dim command As SQLite.SQLiteCommand = _database.CreateCommand()
                Using command
                command.Connection = _database

                ' The trailing SELECT yields the new rowid once per row in the table, because it
                ' reads FROM StickyNote; ExecuteScalar takes the first of these identical values.
                sql = "INSERT INTO StickyNote (ScreenplayID,Title,Note,TextNote,PositionLeft,PositionTop,PercentageHorizontal,PercentageVertical,SizeHeight,SizeWidth,Color) " & _
                       "VALUES (@ScreenplayID,@Title,@Note,@TextNote,@PositionLeft,@PositionTop,@PercentageHorizontal,@PercentageVertical,@SizeHeight,@SizeWidth,@Color)" & _
                       ";SELECT last_insert_rowid() from StickyNote"

                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to insert the new row in StickyNote." & vbCrLf
                    Return False
                End If

                ' last_insert_rowid is 64-bit, and CType narrows it to Integer, throwing
                ' OverflowException above Int32.MaxValue. Zero is treated as a failed insert.
                Dim IDX As Integer = CType(command.ExecuteScalar, Integer)
                If IDX = 0 Then
                    ErrorMessage &= "Unable to insert the new row in StickyNote." & vbCrLf
                    Return False
                End If

                _StickyNoteID = IDX
                _dirty = False
                Return True
                End Using

            Catch ex As Exception

                Throw

            End Try

        End Function

        ''' <summary>
        ''' Example: a note loaded with InitWithID(7, ...) and then moved has Dirty True, so all
        ''' eleven columns of row 7 are rewritten. A note never inserted still has key 0, matches
        ''' nothing, and returns False.
        ''' </summary>
        Public Function Save(ByRef ErrorMessage As String) As Boolean

            If _dirty = False Then Return True

            Try
                Dim sql As String = String.Empty
                Dim command As SQLite.SQLiteCommand = _database.CreateCommand()
                Using command
                command.Connection = _database

                ' The key is concatenated into the SQL text, while the eleven data values are
                ' bound as parameters by AddParameters.
                sql = "UPDATE StickyNote SET ScreenplayID = @ScreenplayID,Title = @Title,Note = @Note,TextNote = @TextNote,PositionLeft = @PositionLeft,PositionTop = @PositionTop,PercentageHorizontal = @PercentageHorizontal,PercentageVertical = @PercentageVertical,SizeHeight = @SizeHeight,SizeWidth = @SizeWidth,Color = @Color " & _
                       "WHERE StickyNoteID = " & _StickyNoteID

                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage &= "Unable to update StickyNote." & vbCrLf
                    Return False
                End If

                Dim n As Integer = command.ExecuteNonQuery
                If n = 0 Then
                    ErrorMessage &= "Unable to update StickyNote." & vbCrLf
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
        ''' with no write. The object keeps its key after its row is gone.
        ''' </summary>
        Public Function Delete(ByRef ErrorMessage As String) As Boolean

            Try
                Dim sql As String = "DELETE FROM StickyNote WHERE StickyNoteID = " & _StickyNoteID.ToString
                Dim command As SQLite.SQLiteCommand = _database.CreateCommand()
                Using command
                command.Connection = _database
                command.CommandText = sql

                Dim n As Integer = command.ExecuteNonQuery
                ' Zero affected rows means no row had this key, for example when the note was
                ' never inserted or was already deleted.
                If n = 0 Then
                    ErrorMessage &= "Unable to delete from StickyNote." & vbCrLf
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
        ''' Binds each field under the placeholder names used by both the INSERT and the UPDATE. A
        ''' column added to the table needs a line here plus matching text in both statements and in
        ''' InitWithID.
        ''' </summary>
        Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean

            Try
                command.Parameters.Add("@ScreenplayID", DbType.Int32)
                command.Parameters("@ScreenplayID").Value = _ScreenplayID

                command.Parameters.Add("@Title", DbType.String)
                command.Parameters("@Title").Value = _Title

                command.Parameters.Add("@Note", DbType.String)
                command.Parameters("@Note").Value = _Note

                command.Parameters.Add("@TextNote", DbType.String)
                command.Parameters("@TextNote").Value = _TextNote

                command.Parameters.Add("@PositionLeft", DbType.Int32)
                command.Parameters("@PositionLeft").Value = _PositionLeft

                command.Parameters.Add("@PositionTop", DbType.Int32)
                command.Parameters("@PositionTop").Value = _PositionTop

                ' The DbType declared for each parameter matches the field's .NET type: Single for
                ' the percentages and Int16 for size and color.
                command.Parameters.Add("@PercentageHorizontal", DbType.Single)
                command.Parameters("@PercentageHorizontal").Value = _PercentageHorizontal

                command.Parameters.Add("@PercentageVertical", DbType.Single)
                command.Parameters("@PercentageVertical").Value = _PercentageVertical

                command.Parameters.Add("@SizeHeight", DbType.Int16)
                command.Parameters("@SizeHeight").Value = _SizeHeight

                command.Parameters.Add("@SizeWidth", DbType.Int16)
                command.Parameters("@SizeWidth").Value = _SizeWidth

                command.Parameters.Add("@Color", DbType.Int16)
                command.Parameters("@Color").Value = _Color

                Return True

            Catch ex As Exception

                Throw

            End Try

        End Function

#End Region 'Database

    End Class 'StickyNote

End Namespace

#End Region 'StickyNote
