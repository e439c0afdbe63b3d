' Each SceneCard instance mirrors one row of the SceneCard table in a SQLite database and tracks
' unsaved edits through a dirty flag. Every scalar property setter raises the flag only when the
' new value differs from the stored one. A card gets its data from InitWithID, or is written as a
' new row by InsertNewRecord or InsertNewRecordWithID. Save then pushes edits back and Delete
' removes the row. The inserts and the update share AddParameters, and Save and Delete rely on the
' connection an earlier load or insert stored in _database. The collection properties,
' CharactersInSceneDescription and the public flag fields never reach the database here; they live
' only in memory, and Copy carries some of them to another card.
Imports System.Data.SQLite

Namespace ScreenplayClasses
''' <summary>
''' One scene card row plus in-memory extras; the persisted fields are exactly the 27 bound in
''' AddParameters, plus SceneCardID, which is always embedded in the SQL text instead.
''' </summary>
Public Class SceneCard
   ''' <summary>
   ''' Set by any scalar setter that changes a value. Cleared after a successful load, insert, save
   ''' or delete. While False, Save returns True without touching the database.
   ''' </summary>
   Private _dirty As Boolean
   ''' <summary>
   ''' Stored by InitWithID and both insert methods, or through the Database property. Save and
   ''' Delete take no connection argument, so they use whatever is held here.
   ''' </summary>
   Private _database As SQLiteConnection

   Private _SceneCardID As Integer
   Private _ScreenplayID As Integer
   Private _Heading As String
   Private _SceneLocationID As Integer
   Private _Description As String
   Private _Notes As String
   Private _Script As String
   Private _EmotionalChange As String
   Private _EmotionalChangeType As Short
   Private _Conflict As String
   Private _BeatCardNumber As Short
   ''' <summary>
   ''' Held as text, not a number, and stored with DbType.String.
   ''' </summary>
   Private _PageNumber As String
   Private _PositionLeft As Integer
   Private _PositionTop As Integer
   ''' <summary>
   ''' InitWithID clamps the horizontal value above 1.0 down to 0.96; the vertical value is loaded
   ''' as is.
   ''' </summary>
   Private _PercentageHorizontal As Single
   Private _PercentageVertical As Single
   Private _OnBoard As Short
   Private _SortOrder As Short
   ''' <summary>
   ''' The constructor leaves both date fields unset, so a new card carries DateTime.MinValue into
   ''' an insert unless they are assigned first.
   ''' </summary>
   Private _StartDateTime As DateTime
   Private _EndDateTime As DateTime
   Private _ColorLegend1ID As Integer
   Private _ColorLegend2ID As Integer
   Private _ColorLegend3ID As Integer
   Private _ColorLegend4ID As Integer
   Private _ColorLegend5ID As Integer
   Private _ColorLegend6ID As Integer
   Private _SceneNumber As String
   Private _CurrentBeatSection As Short
   ''' <summary>
   ''' These five collections are never loaded, saved or copied by this class, and replacing one
   ''' through its setter does not mark the card dirty.
   ''' </summary>
   Private _SceneCardObjects As New List(Of SceneCardObject)
   Private _SceneCardCharacters As New List(Of SceneCardCharacter)
   Private _Setups As New List(Of SceneSetup)
   Private _Payoffs As New List(Of ScenePayoff)
   Private _ScriptParts As New List(Of ScriptPart)
   ''' <summary>
   ''' Not a table column. Its setter skips the dirty check, and Copy is the only method here that
   ''' uses it.
   ''' </summary>
   Private _CharactersInSceneDescription As String
   ''' <summary>
   ''' These public fields are not persisted. Copy transfers the first two and leaves
   ''' ExtendedSceneCount and DrawSceneCardFooter on the target untouched.
   ''' </summary>
   Public NotesStartedOnPreviousCard As Boolean
   Public CharactersStartedOnPreviousCard As Boolean
   Public ExtendedSceneCount As Short
   Public DrawSceneCardFooter As Boolean = False

   ''' <summary>
   ''' Assigning a connection does not mark the card dirty. It only decides which connection a later
   ''' Save or Delete will use.
   ''' </summary>
   Public Property Database() As SQLiteConnection
      Get
         Database = _database
      End Get
      Set(ByVal value As SQLiteConnection)
         _database = value
      End Set
   End Property

   ''' <summary>
   ''' Setting this to True forces the next Save to run its UPDATE even if no field changed.
   ''' </summary>
   Public Property Dirty() As Boolean
      Get
         Dirty = _dirty
      End Get
      Set(ByVal value As Boolean)
         _dirty = value
      End Set
   End Property

   ''' <summary>
   ''' Save and Delete put the current value into their WHERE clause, and the UPDATE never writes
   ''' SceneCardID. Changing it therefore points later calls at another row; it does not renumber
   ''' this one.
   ''' </summary>
   Public Property SceneCardID() As Integer
      Get
         SceneCardID = _SceneCardID
      End Get
      Set(ByVal value As Integer)
         If _SceneCardID <> value Then
            _dirty = True
            _SceneCardID = value
         End If
      End Set
   End Property

   Public Property ScreenplayID() As Integer
      Get
         ScreenplayID = _ScreenplayID
      End Get
      Set(ByVal value As Integer)
         If _ScreenplayID <> value Then
            _dirty = True
            _ScreenplayID = value
         End If
      End Set
   End Property
   Public Property Heading() As String
      Get
         Heading = _Heading
      End Get
      Set(ByVal value As String)
         ' VB string comparison treats Nothing and String.Empty as equal, so replacing one with
         ' the other leaves the card clean.
         If _Heading <> value Then
            _dirty = True
            _Heading = value
         End If
      End Set
   End Property
   Public Property SceneLocationID() As Integer
      Get
         SceneLocationID = _SceneLocationID
      End Get
      Set(ByVal value As Integer)
         If _SceneLocationID <> value Then
            _dirty = True
            _SceneLocationID = value
         End If
      End Set
   End Property
   Public Property Description() As String
      Get
         Description = _Description
      End Get
      Set(ByVal value As String)
         If _Description <> value Then
            _dirty = True
            _Description = value
         End If
      End Set
   End Property
   Public Property Notes() As String
      Get
         Notes = _Notes
      End Get
      Set(ByVal value As String)
         If _Notes <> value Then
            _dirty = True
            _Notes = value
         End If
      End Set
   End Property
   Public Property Script() As String
      Get
         Script = _Script
      End Get
      Set(ByVal value As String)
         If _Script <> value Then
            _dirty = True
            _Script = value
         End If
      End Set
   End Property
   Public Property EmotionalChange() As String
      Get
         EmotionalChange = _EmotionalChange
      End Get
      Set(ByVal value As String)
         If _EmotionalChange <> value Then
            _dirty = True
            _EmotionalChange = value
         End If
      End Set
   End Property
   Public Property EmotionalChangeType() As Short
      Get
         EmotionalChangeType = _EmotionalChangeType
      End Get
      Set(ByVal value As Short)
         If _EmotionalChangeType <> value Then
            _dirty = True
            _EmotionalChangeType = value
         End If
      End Set
   End Property
   Public Property Conflict() As String
      Get
         Conflict = _Conflict
      End Get
      Set(ByVal value As String)
         If _Conflict <> value Then
            _dirty = True
            _Conflict = value
         End If
      End Set
   End Property
   Public Property BeatCardNumber() As Short
      Get
         BeatCardNumber = _BeatCardNumber
      End Get
      Set(ByVal value As Short)
         If _BeatCardNumber <> value Then
            _dirty = True
            _BeatCardNumber = value
         End If
      End Set
   End Property
   Public Property PageNumber() As String
      Get
         PageNumber = _PageNumber
      End Get
      Set(ByVal value As String)
         If _PageNumber <> value Then
            _dirty = True
            _PageNumber = value
         End If
      End Set
   End Property
   Public Property PositionLeft() As Integer
      Get
         PositionLeft = _PositionLeft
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
         PositionTop = _PositionTop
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
         PercentageHorizontal = _PercentageHorizontal
      End Get
      Set(ByVal value As Single)
         ' Single values are compared exactly, so any change to the fraction, however small, marks
         ' the card dirty.
         If _PercentageHorizontal <> value Then
            _dirty = True
            _PercentageHorizontal = value
         End If
      End Set
   End Property
   Public Property PercentageVertical() As Single
      Get
         PercentageVertical = _PercentageVertical
      End Get
      Set(ByVal value As Single)
         If _PercentageVertical <> value Then
            _dirty = True
            _PercentageVertical = value
         End If
      End Set
   End Property
   Public Property OnBoard() As Short
      Get
         OnBoard = _OnBoard
      End Get
      Set(ByVal value As Short)
         If _OnBoard <> value Then
            _dirty = True
            _OnBoard = value
         End If
      End Set
   End Property
   Public Property SortOrder() As Short
      Get
         SortOrder = _SortOrder
      End Get
      Set(ByVal value As Short)
         If _SortOrder <> value Then
            _dirty = True
            _SortOrder = value
         End If
      End Set
   End Property
   Public Property StartDateTime() As DateTime
      Get
         StartDateTime = _StartDateTime
      End Get
      Set(ByVal value As DateTime)
         ' DateTime comparison includes the time part, so a change of a single tick counts as an
         ' edit.
         If _StartDateTime <> value Then
            _dirty = True
            _StartDateTime = value
         End If
      End Set
   End Property
   Public Property EndDateTime() As DateTime
      Get
         EndDateTime = _EndDateTime
      End Get
      Set(ByVal value As DateTime)
         If _EndDateTime <> value Then
            _dirty = True
            _EndDateTime = value
         End If
      End Set
   End Property
   Public Property ColorLegend1ID() As Integer
      Get
         ColorLegend1ID = _ColorLegend1ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend1ID <> value Then
            _dirty = True
            _ColorLegend1ID = value
         End If
      End Set
   End Property
   Public Property ColorLegend2ID() As Integer
      Get
         ColorLegend2ID = _ColorLegend2ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend2ID <> value Then
            _dirty = True
            _ColorLegend2ID = value
         End If
      End Set
   End Property
   Public Property ColorLegend3ID() As Integer
      Get
         ColorLegend3ID = _ColorLegend3ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend3ID <> value Then
            _dirty = True
            _ColorLegend3ID = value
         End If
      End Set
   End Property
   Public Property ColorLegend4ID() As Integer
      Get
         ColorLegend4ID = _ColorLegend4ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend4ID <> value Then
            _dirty = True
            _ColorLegend4ID = value
         End If
      End Set
   End Property
   Public Property ColorLegend5ID() As Integer
      Get
         ColorLegend5ID = _ColorLegend5ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend5ID <> value Then
            _dirty = True
            _ColorLegend5ID = value
         End If
      End Set
   End Property
   Public Property ColorLegend6ID() As Integer
      Get
         ColorLegend6ID = _ColorLegend6ID
      End Get
      Set(ByVal value As Integer)
         If _ColorLegend6ID <> value Then
            _dirty = True
            _ColorLegend6ID = value
         End If
      End Set
   End Property
   Public Property SceneNumber() As String
      Get
         SceneNumber = _SceneNumber
      End Get
      Set(ByVal value As String)
         If _SceneNumber <> value Then
            _dirty = True
            _SceneNumber = value
         End If
      End Set
   End Property
   Public Property CurrentBeatSection() As Short
      Get
         CurrentBeatSection = _CurrentBeatSection
      End Get
      Set(ByVal value As Short)
         If _CurrentBeatSection <> value Then
            _dirty = True
            _CurrentBeatSection = value
         End If
      End Set
   End Property
   Public Property SceneCardObjects() As List(Of SceneCardObject)
      Get
         SceneCardObjects = _SceneCardObjects
      End Get
      Set(value As List(Of SceneCardObject))
         ' The caller's list is stored by reference, so later changes to that list show up here
         ' too.
         _SceneCardObjects = value
      End Set
   End Property
   Public Property SceneCardCharacters() As List(Of SceneCardCharacter)
      Get
         SceneCardCharacters = _SceneCardCharacters
      End Get
      Set(value As List(Of SceneCardCharacter))
         _SceneCardCharacters = value
      End Set
   End Property
   Public Property Setups() As List(Of SceneSetup)
      Get
         Setups = _Setups
      End Get
      Set(value As List(Of SceneSetup))
         _Setups = value
      End Set
   End Property
   Public Property Payoffs() As List(Of ScenePayoff)
      Get
         Payoffs = _Payoffs
      End Get
      Set(value As List(Of ScenePayoff))
         _Payoffs = value
      End Set
   End Property
   Public Property ScriptParts() As List(Of ScriptPart)
      Get
         ScriptParts = _ScriptParts
      End Get
      Set(value As List(Of ScriptPart))
         _ScriptParts = value
      End Set
   End Property
   Public Property CharactersInSceneDescription() As String
      Get
         CharactersInSceneDescription = _CharactersInSceneDescription
      End Get
      Set(value As String)
         _CharactersInSceneDescription = value
      End Set
   End Property

   ''' <summary>
   ''' Fields are assigned directly rather than through the setters, so _dirty keeps its default of
   ''' False. A fresh card reports itself clean, and Save on it returns True without writing
   ''' anything.
   ''' </summary>
   Public Sub New()
      Me._SceneCardID = 0
      Me._ScreenplayID = 0
      Me._Heading = String.Empty
      Me._SceneLocationID = 0
      Me._Description = String.Empty
      Me._Notes = String.Empty
      Me._Script = String.Empty
      Me._EmotionalChange = String.Empty
      Me._EmotionalChangeType = 0
      Me._Conflict = String.Empty
      Me._BeatCardNumber = 0
      Me._PageNumber = String.Empty
      Me._PositionLeft = 0
      Me._PositionTop = 0
      Me._PercentageHorizontal = 0.0F
      Me._PercentageVertical = 0.0F
      Me._OnBoard = 0
      Me._SortOrder = 0
      Me._ColorLegend1ID = 0
      Me._ColorLegend2ID = 0
      Me._ColorLegend3ID = 0
      Me._ColorLegend4ID = 0
      Me._ColorLegend5ID = 0
      Me._ColorLegend6ID = 0
      Me._SceneNumber = String.Empty
      Me._CurrentBeatSection = 0
   End Sub

   ''' <summary>
   ''' The ID and connection are stored before the query runs, so a card whose row is missing still
   ''' points at that ID afterwards. Returns False only for a missing row; every other problem
   ''' surfaces as an exception.
   ''' </summary>
   Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLiteConnection,
      ByRef ErrorMessage As String) As Boolean
      _database = db
      _SceneCardID = ID

      Dim sql As String = "SELECT ScreenplayID,Heading,SceneLocationID," +
                          "Description,Notes,Script,EmotionalChange," +
                          "EmotionalChangeType,Conflict,BeatCardNumber," +
                          "PageNumber,PositionLeft," +
                          "PositionTop,PercentageHorizontal," +
                          "PercentageVertical,OnBoard,SortOrder," +
                          "StartDateTime,EndDateTime," +
                          "ColorLegend1ID,ColorLegend2ID,ColorLegend3ID," +
                          "ColorLegend4ID,ColorLegend5ID," +
                          "ColorLegend6ID,SceneNumber,CurrentBeatSection" +
                          " FROM SceneCard " +
                          "WHERE SceneCardID = " + ID.ToString

      Try
         Dim command As New SQLiteCommand(sql, _database)
         Dim da As New SQLiteDataAdapter
         Dim dt As New DataTable
         da.SelectCommand = command
         ' The data adapter opens a closed connection for the fill and closes it again. The
         ' commands in the other methods instead need the connection already open.
         da.Fill(dt)

         If dt.Rows.Count = 0 Then
            ' Messages are appended with a line break, not overwritten, so one ErrorMessage string
            ' can collect failures from several calls in a row.
            ErrorMessage += "Record with ID = " + ID.ToString +
                  " doesn't exist in SceneCard." + vbCrLf
            Return False
         End If

         Dim r As DataRow = dt.Rows(0)

         ' Each column value converts implicitly from Object. A NULL in any of these columns makes
         ' the conversion throw, and the Catch below passes that exception on.
         Me._ScreenplayID = r("ScreenplayID")
         Me._Heading = r("Heading")
         Me._SceneLocationID = r("SceneLocationID")
         Me._Description = r("Description")
         Me._Notes = r("Notes")
         Me._Script = r("Script")
         Me._EmotionalChange = r("EmotionalChange")
         Me._EmotionalChangeType = r("EmotionalChangeType")
         Me._Conflict = r("Conflict")
         Me._BeatCardNumber = r("BeatCardNumber")
         Me._PageNumber = r("PageNumber")
         Me._PositionLeft = r("PositionLeft")
         Me._PositionTop = r("PositionTop")
         Me._PercentageHorizontal = r("PercentageHorizontal")
         ' Repairs out-of-range stored values. For example, 1.25 becomes 0.96, while exactly 1.0
         ' and anything below it are kept unchanged.
         If Me._PercentageHorizontal > 1.0F Then
            Me._PercentageHorizontal = 0.96F
         End If
         Me._PercentageVertical = r("PercentageVertical")
         Me._OnBoard = r("OnBoard")
         Me._SortOrder = r("SortOrder")
         Me._StartDateTime = r("StartDateTime")
         Me._EndDateTime = r("EndDateTime")
         Me._ColorLegend1ID = r("ColorLegend1ID")
         Me._ColorLegend2ID = r("ColorLegend2ID")
         Me._ColorLegend3ID = r("ColorLegend3ID")
         Me._ColorLegend4ID = r("ColorLegend4ID")
         Me._ColorLegend5ID = r("ColorLegend5ID")
         Me._ColorLegend6ID = r("ColorLegend6ID")
         Me._SceneNumber = r("SceneNumber")
         Me._CurrentBeatSection = r("CurrentBeatSection")

         ' Also clears any flag raised by setter calls made on this instance before loading,
         ' because the loaded values now match the row.
         _dirty = False
         Return True
      Catch ex As Exception
         ' A bare Throw re-raises the original exception with its stack trace intact, so callers
         ' must handle exceptions as well as a False return.
         Throw
      End Try
   End Function

   ''' <summary>
   ''' Leaves SceneCardID out of the column list, so SQLite assigns the key. The new key is read
   ''' back into _SceneCardID, which lets later Save and Delete calls address the new row.
   ''' </summary>
   Public Function InsertNewRecord(ByRef db As SQLiteConnection,
      ByRef ErrorMessage As String) As Boolean
      _database = db

      Dim sql As String = String.Empty
      Try
         Using command As SQLiteCommand = _database.CreateCommand
            command.Connection = _database

            ' Two statements are sent in one command. The INSERT returns no rows, so ExecuteScalar
            ' takes its value from the following SELECT.
            sql = "INSERT INTO SceneCard " +
                  "(ScreenplayID,Heading,SceneLocationID,Description," +
                  "Notes,Script,EmotionalChange,EmotionalChangeType," +
                  "Conflict,BeatCardNumber,PageNumber," +
                  "PositionLeft,PositionTop,PercentageHorizontal," +
                  "PercentageVertical,OnBoard,SortOrder," +
                  "StartDateTime,EndDateTime," +
                  "ColorLegend1ID,ColorLegend2ID,ColorLegend3ID," +
                  "ColorLegend4ID,ColorLegend5ID,ColorLegend6ID,SceneNumber,CurrentBeatSection)" +
                  " VALUES (@ScreenplayID,@Heading,@SceneLocationID," +
                  "@Description,@Notes,@Script,@EmotionalChange," +
                  "@EmotionalChangeType,@Conflict,@BeatCardNumber," +
                  "@PageNumber,@PositionLeft,@PositionTop,@PercentageHorizontal," +
                  "@PercentageVertical,@OnBoard,@SortOrder," +
                  "@StartDateTime,@EndDateTime," +
                  "@ColorLegend1ID,@ColorLegend2ID,@ColorLegend3ID," +
                  "@ColorLegend4ID,@ColorLegend5ID,@ColorLegend6ID,@SceneNumber,@CurrentBeatSection);" +
                  "SELECT last_insert_rowid() from SceneCard"
            command.CommandText = sql

            If Not AddParameters(command) Then
               ErrorMessage += "Unable to insert the new row in SceneCard." + vbCrLf
               Return False
            End If

            ' The SELECT yields one row per row in the table, each holding the same last rowid.
            ' With three rows present, for example, it returns three copies of the new ID and
            ' ExecuteScalar keeps the first. The 64-bit result is narrowed to Integer, so a rowid
            ' above Integer.MaxValue throws.
            Dim LastID As Integer = command.ExecuteScalar()
            ' A result of zero is treated as a failed insert, and the card keeps its old ID in
            ' that case.
            If LastID = 0 Then
               ErrorMessage += "Unable to insert the new row in SceneCard." + vbCrLf
               Return False
            Else
               _SceneCardID = LastID
            End If

            _dirty = False
            Return True
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function

   ''' <summary>
   ''' The caller chooses the key, which is written into the SQL as a literal. _SceneCardID is set
   ''' before the insert runs, so the card keeps this ID even if the insert fails.
   ''' </summary>
   Public Function InsertNewRecordWithID(
      ByVal SceneCardID As Integer,
      ByRef db As SQLiteConnection,
      ByRef ErrorMessage As String) As Boolean
      _database = db

      _SceneCardID = SceneCardID

      Dim sql As String = String.Empty
      Try
         Using command As SQLiteCommand = _database.CreateCommand
            command.Connection = _database

            sql = "INSERT INTO SceneCard " +
                  "(SceneCardID,ScreenplayID,Heading,SceneLocationID,Description," +
                  "Notes,Script,EmotionalChange,EmotionalChangeType," +
                  "Conflict,BeatCardNumber,PageNumber,PositionLeft,PositionTop," +
                  "PercentageHorizontal,PercentageVertical,OnBoard," +
                  "SortOrder,StartDateTime,EndDateTime," +
                  "ColorLegend1ID,ColorLegend2ID,ColorLegend3ID," +
                  "ColorLegend4ID,ColorLegend5ID," +
                  "ColorLegend6ID,SceneNumber,CurrentBeatSection) VALUES (" +
                  CStr(SceneCardID) + ",@ScreenplayID,@Heading,@SceneLocationID," +
                  "@Description,@Notes,@Script,@EmotionalChange," +
                  "@EmotionalChangeType,@Conflict,@BeatCardNumber," +
                  "@PageNumber,@PositionLeft,@PositionTop,@PercentageHorizontal," +
                  "@PercentageVertical,@OnBoard,@SortOrder,@StartDateTime," +
                  "@EndDateTime,@ColorLegend1ID,@ColorLegend2ID," +
                  "@ColorLegend3ID,@ColorLegend4ID,@ColorLegend5ID," +
                  "@ColorLegend6ID,@SceneNumber,@CurrentBeatSection)"
            command.CommandText = sql

            If Not AddParameters(command) Then
               ErrorMessage += "Unable to insert the new row in SceneCard." +
                  vbCrLf
               Return False
            End If

            ' ExecuteNonQuery reports how many rows were affected. Zero means nothing was
            ' inserted, and _dirty is then left as it was.
            If command.ExecuteNonQuery = 0 Then
               ErrorMessage += "Unable to insert the new row in SceneCard." +
                  vbCrLf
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
   ''' Writes every persisted column, not just the changed ones, to the row whose key equals
   ''' _SceneCardID.
   ''' </summary>
   Public Function Save(ByRef ErrorMessage As String) As Boolean
      If Not _dirty Then Return True

      Try
         Dim sql As String = String.Empty
         ' _database must have been set by an earlier load, insert or the Database property; if it
         ' is Nothing this line throws NullReferenceException.
         Using command As SQLiteCommand = _database.CreateCommand
            command.Connection = _database

            sql = "UPDATE SceneCard SET " +
                  "ScreenplayID = @ScreenplayID," +
                  "Heading = @Heading," +
                  "SceneLocationID = @SceneLocationID," +
                  "Description = @Description," +
                  "Notes = @Notes," +
                  "Script = @Script," +
                  "EmotionalChange = @EmotionalChange," +
                  "EmotionalChangeType = @EmotionalChangeType," +
                  "Conflict = @Conflict," +
                  "BeatCardNumber = @BeatCardNumber," +
                  "PageNumber = @PageNumber," +
                  "PositionLeft = @PositionLeft," +
                  "PositionTop = @PositionTop," +
                  "PercentageHorizontal = @PercentageHorizontal," +
                  "PercentageVertical = @PercentageVertical," +
                  "OnBoard = @OnBoard," +
                  "SortOrder = @SortOrder," +
                  "StartDateTime = @StartDateTime," +
                  "EndDateTime = @EndDateTime," +
                  "ColorLegend1ID = @ColorLegend1ID," +
                  "ColorLegend2ID = @ColorLegend2ID," +
                  "ColorLegend3ID = @ColorLegend3ID," +
                  "ColorLegend4ID = @ColorLegend4ID," +
                  "ColorLegend5ID = @ColorLegend5ID," +
                  "ColorLegend6ID = @ColorLegend6ID," +
                  "SceneNumber = @SceneNumber, " +
                  "CurrentBeatSection = @CurrentBeatSection " +
                  "WHERE SceneCardID = " + CStr(Me._SceneCardID)
            command.CommandText = sql

            If Not AddParameters(command) Then
               ErrorMessage += "Unable to update SceneCard." + vbCrLf
               Return False
            End If

            ' Zero affected rows means no row has this ID, for example on a card built with New
            ' and never inserted, whose ID is still 0. _dirty stays True, so a later Save will try
            ' again.
            If command.ExecuteNonQuery = 0 Then
               ErrorMessage += "Unable to update SceneCard." + vbCrLf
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
   ''' Runs whether or not the card is dirty and keeps _SceneCardID afterwards. A later Save after
   ''' an edit then updates zero rows and returns False.
   ''' </summary>
   Public Function Delete(ByRef ErrorMessage As String) As Boolean
      Try
         Dim sql As String = "DELETE FROM SceneCard WHERE " +
                             "SceneCardID = " + Me._SceneCardID.ToString
         Using command As SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            command.CommandText = sql
            ' Zero rows deleted, for instance because the row was already gone, is reported as
            ' False with an appended message, not as an exception.
            If command.ExecuteNonQuery = 0 Then
               ErrorMessage += "Unable to delete from SceneCard." +
                  vbCrLf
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
   ''' Binds the 27 named values shared by both INSERT statements and the UPDATE; SceneCardID is
   ''' never bound. Each parameter is added with an explicit DbType and then given its value by
   ''' looking it up by name. The function returns True unless an exception escapes, in which case
   ''' it is re-raised.
   ''' </summary>
   Private Function AddParameters(ByRef command As SQLiteCommand) As Boolean
      Try
         ' These names must match the @ placeholders in all three SQL texts. A column added to the
         ' table needs a new entry here as well as in each statement.
         command.Parameters.Add("@ScreenplayID", DbType.Int32)
         command.Parameters("@ScreenplayID").Value = Me._ScreenplayID
         command.Parameters.Add("@Heading", DbType.String)
         command.Parameters("@Heading").Value = Me._Heading
         command.Parameters.Add("@SceneLocationID", DbType.Int32)
         command.Parameters("@SceneLocationID").Value = Me._SceneLocationID
         command.Parameters.Add("@Description", DbType.String)
         command.Parameters("@Description").Value = Me._Description
         command.Parameters.Add("@Notes", DbType.String)
         command.Parameters("@Notes").Value = Me._Notes
         command.Parameters.Add("@Script", DbType.String)
         command.Parameters("@Script").Value = Me._Script
         command.Parameters.Add("@EmotionalChange", DbType.String)
         command.Parameters("@EmotionalChange").Value = Me._EmotionalChange
         command.Parameters.Add("@EmotionalChangeType", DbType.Int16)
         command.Parameters("@EmotionalChangeType").Value = Me._EmotionalChangeType
         command.Parameters.Add("@Conflict", DbType.String)
         command.Parameters("@Conflict").Value = Me._Conflict
         command.Parameters.Add("@BeatCardNumber", DbType.Int16)
         command.Parameters("@BeatCardNumber").Value = Me._BeatCardNumber
         command.Parameters.Add("@PageNumber", DbType.String)
         command.Parameters("@PageNumber").Value = Me._PageNumber
         command.Parameters.Add("@PositionLeft", DbType.Int32)
         command.Parameters("@PositionLeft").Value = Me._PositionLeft
         command.Parameters.Add("@PositionTop", DbType.Int32)
         command.Parameters("@PositionTop").Value = Me._PositionTop
         command.Parameters.Add("@PercentageHorizontal", DbType.Single)
         command.Parameters("@PercentageHorizontal").Value =
            Me._PercentageHorizontal
         command.Parameters.Add("@PercentageVertical", DbType.Single)
         command.Parameters("@PercentageVertical").Value =
            Me._PercentageVertical
         command.Parameters.Add("@OnBoard", DbType.Int16)
         command.Parameters("@OnBoard").Value = Me._OnBoard
         command.Parameters.Add("@SortOrder", DbType.Int16)
         command.Parameters("@SortOrder").Value = Me._SortOrder
         command.Parameters.Add("@StartDateTime", DbType.Date)
         command.Parameters("@StartDateTime").Value = Me._StartDateTime
         command.Parameters.Add("@EndDateTime", DbType.Date)
         command.Parameters("@EndDateTime").Value = Me._EndDateTime
         command.Parameters.Add("@ColorLegend1ID", DbType.Int32)
         command.Parameters("@ColorLegend1ID").Value = Me._ColorLegend1ID
         command.Parameters.Add("@ColorLegend2ID", DbType.Int32)
         command.Parameters("@ColorLegend2ID").Value = Me._ColorLegend2ID
         command.Parameters.Add("@ColorLegend3ID", DbType.Int32)
         command.Parameters("@ColorLegend3ID").Value = Me._ColorLegend3ID
         command.Parameters.Add("@ColorLegend4ID", DbType.Int32)
         command.Parameters("@ColorLegend4ID").Value = Me._ColorLegend4ID
         command.Parameters.Add("@ColorLegend5ID", DbType.Int32)
         command.Parameters("@ColorLegend5ID").Value = Me._ColorLegend5ID
         command.Parameters.Add("@ColorLegend6ID", DbType.Int32)
         command.Parameters("@ColorLegend6ID").Value = Me._ColorLegend6ID
         command.Parameters.Add("@SceneNumber", DbType.String)
         command.Parameters("@SceneNumber").Value = Me._SceneNumber
         command.Parameters.Add("@CurrentBeatSection", DbType.Int16)
         command.Parameters("@CurrentBeatSection").Value =
            Me._CurrentBeatSection

         Return True
      Catch ex As Exception
         Throw
      End Try
   End Function

   ''' <summary>
   ''' Assigns through the target's property setters, so the target becomes dirty for every value
   ''' that differs from its own. The target's SceneCardID, connection and collections are not
   ''' touched. A Save on the target therefore writes these values into the target's own row:
   ''' copying a different heading onto a loaded card, for example, marks it dirty and Save updates
   ''' that card's row.
   ''' </summary>
   Public Sub Copy(ByRef CopyToSceneCard As SceneCard)

      ' A Nothing target makes the With block throw NullReferenceException on the first
      ' assignment.
      With CopyToSceneCard
         .BeatCardNumber = Me._BeatCardNumber
         .ColorLegend1ID = Me._ColorLegend1ID
         .ColorLegend2ID = Me._ColorLegend2ID
         .ColorLegend3ID = Me._ColorLegend3ID
         .ColorLegend4ID = Me._ColorLegend4ID
         .ColorLegend5ID = Me._ColorLegend5ID
         .ColorLegend6ID = Me._ColorLegend6ID
         .Conflict = Me._Conflict
         .CurrentBeatSection = Me._CurrentBeatSection
         .Description = Me._Description
         .EmotionalChange = Me._EmotionalChange
         .EmotionalChangeType = Me._EmotionalChangeType
         .EndDateTime = Me._EndDateTime
         .Heading = Me._Heading
         .Notes = Me._Notes
         ' This assignment and the two previous-card flags below bypass dirty tracking, because
         ' none of them is stored in the table.
         .CharactersInSceneDescription = Me._CharactersInSceneDescription
         .OnBoard = Me._OnBoard
         .PageNumber = Me._PageNumber
         .NotesStartedOnPreviousCard = Me.NotesStartedOnPreviousCard
         .CharactersStartedOnPreviousCard = Me.CharactersStartedOnPreviousCard
         .PercentageHorizontal = Me._PercentageHorizontal
         .PercentageVertical = Me._PercentageVertical
         .PositionLeft = Me._PositionLeft
         .PositionTop = Me._PositionTop
         .SceneLocationID = Me._SceneLocationID
         .SceneNumber = Me._SceneNumber
         .ScreenplayID = Me._ScreenplayID
         .Script = Me._Script
         .SortOrder = Me._SortOrder
         .StartDateTime = Me._StartDateTime
      End With
   End Sub
End Class
End Namespace
