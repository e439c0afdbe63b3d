' Maps one row of the AttachedObject SQLite table onto an in-memory object. InitWithID loads an
' existing row by key, InsertNewRecord adds the current field values as a new row and takes the
' generated key, Save writes changed fields back, and Delete removes the row. Every typed property
' setter raises the shared dirty flag only when its value actually changes, and Save skips the
' database while that flag is clear. The two binary columns, the full image and its thumbnail,
' stay outside that cycle and are read or written by separate calls keyed on the same ID. The
' later calls reuse the connection stored by InitWithID or InsertNewRecord (or set through
' Database), so one of those must run first.
Imports System.Data.SQLite
Imports System.IO
Namespace ScreenplayClasses
''' <summary>
''' Each data field mirrors one column named in the SELECT, INSERT and UPDATE statements; the blob
''' columns AttachedObject and Thumbnail have no field and are reached only through their own
''' methods.
''' </summary>
Public Class AttachedObject
#Region "Class Properties"
    ''' <summary>
    ''' Set by a typed property setter only when its value differs, and cleared after a successful
    ''' load, insert, update or delete; Save reads it to decide whether to write at all.
    ''' </summary>
    Private _dirty As Boolean
#End Region
#Region "Database Properties"
    ''' <summary>
    ''' Nothing after construction; InitWithID, InsertNewRecord or the Database property must supply
    ''' it before Save, Delete or any blob method runs.
    ''' </summary>
    Private _database As SQLiteConnection
    ''' <summary>
    ''' Zero until a load or insert assigns the row key; Save, Delete and all the blob methods
    ''' target whatever row this value names.
    ''' </summary>
    Private _AttachedObjectID As Integer
    Private _ScreenplayID As Integer
    Private _Title As String
    Private _Description As String
    Private _TextDescription As String
    ''' <summary>
    ''' The two views of an image attachment, as CurrentView stores them.
    ''' </summary>
    Public Enum Views As Short
        Thumbnail = 1
        FullImage = 2
    End Enum
    Private _ObjectType As Short
    Private _CurrentView As Short
    Private _FileName As String
    Private _PositionLeft As Integer
    Private _PositionTop As Integer
    Private _PercentageHorizontal As Single
    Private _PercentageVertical As Single
    Private _SizeHeight As Integer
    Private _SizeWidth As Integer
    Private _Color As Short
    Private _LastFullImageWidth As Short
    Private _LastFullImageHeight As Short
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
    ''' Plain setter with no change check, so a caller can force the next Save to write (True) or
    ''' make it skip pending changes (False).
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
    ''' Changing the key marks the object dirty, and the next Save then updates the row with the new
    ''' key, because the UPDATE's WHERE clause is built from this field.
    ''' </summary>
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
    Public Property ScreenplayID() As Integer
        Get
            Return _ScreenplayID
        End Get
        Set(ByVal value As Integer)
            If _ScreenplayID <> value Then
                _dirty = True
                _ScreenplayID = value
            End If
        End Set
    End Property
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing over an empty title leaves both the field and the dirty flag unchanged.
            If _Title <> value Then
                _dirty = True
                _Title = value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            If _Description <> value Then
                _dirty = True
                _Description = value
            End If
        End Set
    End Property
    Public Property TextDescription() As String
        Get
            Return _TextDescription
        End Get
        Set(ByVal value As String)
            If _TextDescription <> value Then
                _dirty = True
                _TextDescription = value
            End If
        End Set
    End Property
    Public Property ObjectType() As Short
        Get
            Return _ObjectType
        End Get
        Set(ByVal value As Short)
            If _ObjectType <> value Then
                _dirty = True
                _ObjectType = value
            End If
        End Set
    End Property
    Public Property CurrentView() As Short
        Get
            Return _CurrentView
        End Get
        Set(ByVal value As Short)
            If _CurrentView <> value Then
                _dirty = True
                _CurrentView = value
            End If
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            If _FileName <> value Then
                _dirty = True
                _FileName = value
            End If
        End Set
    End Property
    Public Property PositionLeft() As Integer
        Get
            Return _PositionLeft
        End Get
        Set(ByVal value As Integer)
            If _PositionLeft <> value Then
                _dirty = True
                _PositionLeft = value
            End If
        End Set
    End Property
    Public Property PositionTop() As Integer
        Get
            Return _PositionTop
        End Get
        Set(ByVal value As Integer)
            If _PositionTop <> value Then
                _dirty = True
                _PositionTop = value
            End If
        End Set
    End Property
    Public Property PercentageHorizontal() As Single
        Get
            Return _PercentageHorizontal
        End Get
        Set(ByVal value As Single)
            If _PercentageHorizontal <> value Then
                _dirty = True
                _PercentageHorizontal = value
            End If
        End Set
    End Property
    Public Property PercentageVertical() As Single
        Get
            Return _PercentageVertical
        End Get
        Set(ByVal value As Single)
            If _PercentageVertical <> value Then
                _dirty = True
                _PercentageVertical = value
            End If
        End Set
    End Property
    Public Property SizeHeight() As Integer
        Get
            Return _SizeHeight
        End Get
        Set(ByVal value As Integer)
            If _SizeHeight <> value Then
                _dirty = True
                _SizeHeight = value
            End If
        End Set
    End Property
    Public Property SizeWidth() As Integer
        Get
            Return _SizeWidth
        End Get
        Set(ByVal value As Integer)
            If _SizeWidth <> value Then
                _dirty = True
                _SizeWidth = value
            End If
        End Set
    End Property
    Public Property Color() As Short
        Get
            Return _Color
        End Get
        Set(ByVal value As Short)
            If _Color <> value Then
                _dirty = True
                _Color = value
            End If
        End Set
    End Property
    Public Property LastFullImageWidth() As Short
        Get
            Return _LastFullImageWidth
        End Get
        Set(ByVal value As Short)
            If _LastFullImageWidth <> value Then
                _dirty = True
                _LastFullImageWidth = value
            End If
        End Set
    End Property
    Public Property LastFullImageHeight() As Short
        Get
            Return _LastFullImageHeight
        End Get
        Set(ByVal value As Short)
            If _LastFullImageHeight <> value Then
                _dirty = True
                _LastFullImageHeight = value
            End If
        End Set
    End Property
#End Region
#Region "Class Methods and Functions"
    ''' <summary>
    ''' Starts with key 0, empty strings, a width of 311 and height of 148, colour 1 and thumbnail
    ''' view. The dirty flag stays False, so Save on a fresh object returns True without writing;
    ''' InsertNewRecord is what creates its row.
    ''' </summary>
    Public Sub New()
        _AttachedObjectID = 0
        _ScreenplayID = 0
        _Title = String.Empty
        _Description = String.Empty
        _TextDescription = String.Empty
        _ObjectType = 0
        _FileName = String.Empty
        _PositionLeft = 0
        _PositionTop = 0
        _PercentageHorizontal = 0.0F
        _PercentageVertical = 0.0F
        _SizeHeight = 148
        _SizeWidth = 311
        _Color = 1
        _CurrentView = Views.Thumbnail
        _LastFullImageWidth = 0
        _LastFullImageHeight = 0
    End Sub
    ''' <summary>
    ''' Loads the row whose key is ID into the fields and stores db for later calls. The key and
    ''' connection are stored before the query, so they stay set even when the lookup fails. A
    ''' missing row appends a message to ErrorMessage and returns False; database and conversion
    ''' errors are rethrown to the caller.
    ''' </summary>
    Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        _AttachedObjectID = ID
        Dim sql As String = "SELECT ScreenplayID," & _
            "Title," & _
            "Description," & _
            "TextDescription," & _
            "ObjectType," & _
            "FileName," & _
            "PositionLeft," & _
            "PositionTop," & _
            "PercentageHorizontal," & _
            "PercentageVertical," & _
            "SizeHeight," & _
            "SizeWidth," & _
            "Color," & _
            "CurrentView," & _
            "LastFullImageWidth," & _
            "LastFullImageHeight FROM AttachedObject WHERE AttachedObjectID = " & ID.ToString
        Try
            Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
            Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter
            Dim table As DataTable = New DataTable
            adapter.SelectCommand = command
            adapter.Fill(table)
            If table.Rows.Count = 0 Then
                ErrorMessage += "Record with ID = " + ID.ToString + " doesn't exist in AttachedObject." + vbCrLf
                Return False
            End If
            ' Only the first row is read. Each value is converted implicitly to its field's type,
            ' so for example a stored 40000 in a Short column raises an overflow exception rather
            ' than being truncated.
            Dim row As DataRow = table.Rows(0)
            _ScreenplayID = row("ScreenplayID")
            _Title = row("Title")
            _Description = row("Description")
            _TextDescription = row("TextDescription")
            _ObjectType = row("ObjectType")
            _FileName = row("FileName")
            _PositionLeft = row("PositionLeft")
            _PositionTop = row("PositionTop")
            _PercentageHorizontal = row("PercentageHorizontal")
            _PercentageVertical = row("PercentageVertical")
            _SizeHeight = row("SizeHeight")
            _SizeWidth = row("SizeWidth")
            _Color = row("Color")
            _CurrentView = row("CurrentView")
            _LastFullImageHeight = row("LastFullImageHeight")
            _LastFullImageWidth = row("LastFullImageWidth")
            ' Fields were written directly, bypassing the setters, so the flag is cleared here to
            ' mark the object as matching its row.
            _dirty = False
            Return True
        Catch ex As Exception
            ' an unexpected error occurred. Most likely the record doesn't exist.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Inserts the current field values as a new row on db, which is also stored for later calls,
    ''' and records the generated key. The current _AttachedObjectID is not sent; the table assigns
    ''' the key. Returns False with a message when no key comes back.
    ''' </summary>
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
                sql = "INSERT INTO AttachedObject (ScreenplayID,Title,Description,TextDescription,ObjectType,FileName,PositionLeft,PositionTop,PercentageHorizontal,PercentageVertical,SizeHeight,SizeWidth,Color,CurrentView,LastFullImageWidth,LastFullImageHeight) VALUES (@ScreenplayID,@Title,@Description,@TextDescription,@ObjectType,@FileName,@PositionLeft,@PositionTop,@PercentageHorizontal,@PercentageVertical,@SizeHeight,@SizeWidth,@Color,@CurrentView,@LastFullImageWidth,@LastFullImageHeight);SELECT last_insert_rowid() from AttachedObject"
                command.CommandText = sql
                ' add parameters
                If AddParameters(command) = False Then
                    ErrorMessage += "Unable to insert the new row in AttachedObject." + vbCrLf
                    Return False
                End If
                ' execute the query and get back the key
                Dim key As Integer = CType(command.ExecuteScalar, Integer)
                ' Zero is the value this class uses for "no row", so a zero key is reported as a
                ' failed insert.
                If key = 0 Then
                    ErrorMessage += "Unable to insert the new row in AttachedObject." + vbCrLf
                    Return False
                End If
                ' set class level ID property
                _AttachedObjectID = key
                ' The new row now holds exactly the field values, so there is nothing pending for
                ' Save.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes every column back to the row named by _AttachedObjectID, but only when the dirty flag
    ''' is set; a clean object returns True at once. If the key matches no row, for example 0 on an
    ''' object never inserted, ExecuteNonQuery returns 0 and the method returns False with a
    ''' message. The blob columns are not touched.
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
                sql = "UPDATE AttachedObject SET " & _
                "ScreenplayID = @ScreenplayID," & _
                "Title = @Title," & _
                "Description = @Description," & _
                "TextDescription = @TextDescription," & _
                "ObjectType = @ObjectType," & _
                "FileName = @FileName," & _
                "PositionLeft = @PositionLeft," & _
                "PositionTop = @PositionTop," & _
                "PercentageHorizontal = @PercentageHorizontal," & _
                "PercentageVertical = @PercentageVertical," & _
                "SizeHeight = @SizeHeight," & _
                "SizeWidth = @SizeWidth," & _
                "Color = @Color," & _
                "CurrentView = @CurrentView," & _
                "LastFullImageWidth = @LastFullImageWidth, " & _
                "LastFullImageHeight = @LastFullImageHeight " & _
                "WHERE AttachedObjectID = " & _AttachedObjectID
                ' Values go through named parameters filled by AddParameters, and only the key is
                ' joined into the text. Adding a column means changing this statement, the INSERT,
                ' the SELECT in InitWithID and AddParameters together.
                command.CommandText = sql
                If AddParameters(command) = False Then
                    ErrorMessage += "Unable to update AttachedObject." + vbCrLf
                    Return False
                End If
                ' execute query; any records affected?
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage += "Unable to update AttachedObject." + vbCrLf
                    Return False
                End If
                ' The flag is cleared only after a row was updated, so a failed update leaves the
                ' changes pending for another Save.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Stores the stream in the AttachedObject blob column of the existing row.
    ''' MemoryStream.ToArray copies the whole contents regardless of Position, so the caller need
    ''' not rewind. The row must already exist; with no matching row this returns False and
    ''' ErrorMessage is left unchanged. The dirty flag is neither checked nor changed.
    ''' </summary>
    Public Function SaveObject(ByVal ObjectData As MemoryStream, _
        ByRef ErrorMessage As String) As Boolean
        ' saves to IMAGE field (blob) insert/update in AttachedObjects
        ' configure the SQLiteCommand Object
        Dim sql As String = "UPDATE AttachedObject SET AttachedObject = @AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID
        Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
        ' add parameter
        command.Parameters.Add("@AttachedObject", DbType.Binary)
        command.Parameters("@AttachedObject").Value = ObjectData.ToArray
        ' execute query; any records affected?
        If command.ExecuteNonQuery() = 0 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same as SaveObject but for the Thumbnail column; the two blobs are written independently, so
    ''' saving one does not refresh the other.
    ''' </summary>
    Public Function SaveThumbnail(ByVal ThumbnailData As MemoryStream, _
            ByRef ErrorMessage As String) As Boolean
        ' saves to IMAGE field (blob) insert/update in AttachedObjects
        ' configure the SQLiteCommand Object
        Dim sql As String = "UPDATE AttachedObject SET Thumbnail = @Thumbnail WHERE AttachedObjectID = " & _AttachedObjectID
        Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
        ' add parameter
        command.Parameters.Add("@Thumbnail", DbType.Binary)
        command.Parameters("@Thumbnail").Value = ThumbnailData.ToArray
        ' execute query; any records affected?
        If command.ExecuteNonQuery() = 0 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reads this row's AttachedObject blob and writes it to FileName, replacing any existing file.
    ''' The result is True whether or not a row matched; with no row, no file is written.
    ''' </summary>
    Public Function SaveAttachedObjectToFile(ByVal FileName As String, _
            ByRef ErrorMessage As String) As Boolean
        ' saves the IMAGE field (blob) to a File (FileName)
        ' initialize variables
        Dim sql As String = "SELECT AttachedObject FROM AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID
        Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter
        Dim table As DataTable = New DataTable
        adapter.SelectCommand = command
        adapter.Fill(table)
        If table.Rows.Count > 0 Then
            Dim data As Byte() = table.Rows(0)("AttachedObject")
            File.WriteAllBytes(FileName, data)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns the Thumbnail blob wrapped in a MemoryStream positioned at 0. When no row matches,
    ''' an empty stream is returned rather than Nothing, so an absent row shows up as Length 0.
    ''' </summary>
    Public Function GetThumbnail(ByRef ErrorMessage As String) As MemoryStream
        ' initialize variables
        Dim sql As String = "SELECT Thumbnail FROM AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID
        Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter
        Dim table As DataTable = New DataTable
        adapter.SelectCommand = command
        adapter.Fill(table)
        Dim ThumbnailStream As New MemoryStream
        If table.Rows.Count > 0 Then
            Dim data As Byte() = table.Rows(0)("Thumbnail")
            ThumbnailStream = New MemoryStream(data)
        End If
        Return ThumbnailStream
    End Function
    ''' <summary>
    ''' Same as GetThumbnail but for the AttachedObject column, the one SaveObject writes and
    ''' SaveAttachedObjectToFile reads; no row gives an empty stream.
    ''' </summary>
    Public Function GetFullImage(ByRef ErrorMessage As String) As MemoryStream
        ' initialize variables
        Dim sql As String = "SELECT AttachedObject FROM AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID
        Dim command As SQLiteCommand = New SQLiteCommand(sql, _database)
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter
        Dim table As DataTable = New DataTable
        adapter.SelectCommand = command
        adapter.Fill(table)
        Dim FullImageStream As New MemoryStream
        If table.Rows.Count > 0 Then
            Dim data As Byte() = table.Rows(0)("AttachedObject")
            FullImageStream = New MemoryStream(data)
        End If
        Return FullImageStream
    End Function
    ''' <summary>
    ''' Deletes the row named by _AttachedObjectID, returning False with a message if none matched.
    ''' The fields and key keep their values and the flag is cleared, so a later Save returns True
    ''' without writing, while Save after changing a field runs an UPDATE that matches no row and
    ''' returns False.
    ''' </summary>
    Public Function Delete(ByRef ErrorMessage As String) As Boolean
        Try
            ' initialize variables
            Dim sql As String = "DELETE FROM AttachedObject WHERE AttachedObjectID = " & _AttachedObjectID.ToString
            ' create new SQLiteCommand
            Using command As SQLiteCommand = _database.CreateCommand
                command.Connection = _database
                ' configure the SQLiteCommand Object
                command.CommandText = sql
                ' execute query; any records affected?
                If command.ExecuteNonQuery() = 0 Then
                    ErrorMessage += "Unable to delete from AttachedObject." + vbCrLf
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
    ''' Binds every non-key field as a named parameter, shared by the INSERT and the UPDATE so both
    ''' send the same values. Each call adds a full set of parameters, so callers pass a newly
    ''' created command. Short fields bind as Int16, the two percentages as Single and the rest as
    ''' Int32 or String.
    ''' </summary>
    Private Function AddParameters(ByRef command As SQLiteCommand) As Boolean
        Try
            command.Parameters.Add("@ScreenplayID", DbType.Int32)
            command.Parameters("@ScreenplayID").Value = _ScreenplayID
            command.Parameters.Add("@Title", DbType.String)
            command.Parameters("@Title").Value = _Title
            command.Parameters.Add("@Description", DbType.String)
            command.Parameters("@Description").Value = _Description
            command.Parameters.Add("@TextDescription", DbType.String)
            command.Parameters("@TextDescription").Value = _TextDescription
            command.Parameters.Add("@ObjectType", DbType.Int16)
            command.Parameters("@ObjectType").Value = _ObjectType
            command.Parameters.Add("@FileName", DbType.String)
            command.Parameters("@FileName").Value = _FileName
            command.Parameters.Add("@PositionLeft", DbType.Int32)
            command.Parameters("@PositionLeft").Value = _PositionLeft
            command.Parameters.Add("@PositionTop", DbType.Int32)
            command.Parameters("@PositionTop").Value = _PositionTop
            command.Parameters.Add("@PercentageHorizontal", DbType.Single)
            command.Parameters("@PercentageHorizontal").Value = _PercentageHorizontal
            command.Parameters.Add("@PercentageVertical", DbType.Single)
            command.Parameters("@PercentageVertical").Value = _PercentageVertical
            command.Parameters.Add("@SizeHeight", DbType.Int32)
            command.Parameters("@SizeHeight").Value = _SizeHeight
            command.Parameters.Add("@SizeWidth", DbType.Int32)
            command.Parameters("@SizeWidth").Value = _SizeWidth
            command.Parameters.Add("@Color", DbType.Int16)
            command.Parameters("@Color").Value = _Color
            command.Parameters.Add("@CurrentView", DbType.Int16)
            command.Parameters("@CurrentView").Value = _CurrentView
            command.Parameters.Add("@LastFullImageHeight", DbType.Int16)
            command.Parameters("@LastFullImageHeight").Value = _LastFullImageHeight
            command.Parameters.Add("@LastFullImageWidth", DbType.Int16)
            command.Parameters("@LastFullImageWidth").Value = _LastFullImageWidth
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
End Class
End Namespace
