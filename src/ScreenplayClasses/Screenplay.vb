Namespace ScreenplayClasses
''' <summary>
''' The one row of the Screenplay table in a story file, and every child row of the story in lists.
''' After LoadScreenplay the nested lists of each card, character and location hold the same
''' instances as the flat lists here, and Save writes the row and every dirty child.
''' </summary>
Public Class Screenplay
    ''' <summary>
    ''' Values run 1 to 4, because each member after Normal takes the one before it plus one.
    ''' _StandardFontSetting starts at 1, the value of Normal, and is stored as a Short rather than
    ''' as this type.
    ''' </summary>
    Public Enum FontSetting
        Normal = 1
        Larger
        Bigger
        AsBig
    End Enum
    ''' <summary>
    ''' The values match FontSetting's: 1 to 4, counted up from Normal. _BoardZoomFactor starts at
    ''' 1, the value of Normal, and is also kept as a Short.
    ''' </summary>
    Public Enum ZoomLevel
        Normal = 1
        Larger
        Bigger
        AsBig
    End Enum
    ' The persisted columns besides the key, in the order they are read and bound.
    Private Shared ReadOnly Columns As String() = {"ScreenplayTitle", "Genre", "CreateDate", "PageCount", "OwnerFirstName", "OwnerLastName",
        "OwnerSerialNumber", "ScreenplayGUID", "WindowState", "ParentWindowWidth",
        "ParentWindowHeight", "LogLineSplitterDistance", "GeneralNotesSplitterDistance",
        "BeatsSplitterDistance", "BoardSplitterDistance", "BoardWidth", "BoardHeight",
        "BoardZoomFactor", "StandardFontSetting", "BoardView", "BigSceneView",
        "BigSceneSceneCardID", "BeatSectionShowing", "BeatSectionCharacterID",
        "BoardListSortMethod", "BoardListFilterColorID", "BoardListFilterCharacterID",
        "BoardListFilterLocationID", "GeneralNotesWidth", "GeneralNotesHeight"}
    ' The element types of a new story: type, left indent, right indent, alignment.
    Private Shared ReadOnly DefaultScriptElements As Object()() = {
        New Object() {"Scene Heading", 1.5, 7.5, "Left"}, New Object() {"Action", 1.5, 7.5, "Left"},
        New Object() {"Character", 3.5, 7.25, "Left"}, New Object() {"Dialogue", 2.5, 6, "Left"},
        New Object() {"Transition", 5.5, 7.0, "Right"}, New Object() {"Parenthetical", 3.0, 5.5, "Left"},
        New Object() {"DDL-Character", 2.5, 4.5, "Left"}, New Object() {"DDL-Parenthetical", 3.0, 4.5, "Left"},
        New Object() {"DDL-Dialogue", 1.5, 4.5, "Left"}, New Object() {"DDR-Character", 5.5, 7.5, "Left"},
        New Object() {"DDR-Parenthetical", 6.0, 7.5, "Left"}, New Object() {"DDR-Dialogue", 4.5, 7.5, "Left"},
        New Object() {"New Act", 1, 7.5, "Center"}, New Object() {"End Of Act", 1, 7.5, "Center"},
        New Object() {"Teaser", 1, 7.5, "Center"}}
    ''' <summary>
    ''' Each scalar setter raises this flag only when its value actually changes. LoadScreenplay,
    ''' InsertNewRecord and a successful row update in Save clear it. It covers only the Screenplay
    ''' row; each child object keeps its own state, and Save asks every child regardless of this
    ''' flag.
    ''' </summary>
    Private _dirty As Boolean
    ''' <summary>
    ''' LoadScreenplay and InsertNewRecord assign this connection, and so does the Database
    ''' property. RowIDs, LoadList, LoadScriptElements and Save all run their commands on it, so one
    ''' of those three must come first.
    ''' </summary>
    Private _database As SQLite.SQLiteConnection
    Private _FileIsReadOnly As Boolean = False
    ''' <summary>
    ''' LoadScreenplay picks one of the loaded Loglines here. It stays Nothing when no logline
    ''' carries the current flag.
    ''' </summary>
    Private _CurrentLogline As Logline = Nothing
    Private _ScreenplayID As Integer = 0
    ''' <summary>
    ''' The persisted fields from here through _GeneralNotesHeight follow the order of Columns.
    ''' AddParameters pairs the two by index, so a new column needs an entry in both, at the same
    ''' position.
    ''' </summary>
    Private _ScreenplayTitle As String = String.Empty
    Private _Genre As String = String.Empty
    ''' <summary>
    ''' Nothing for a Date is its default, midnight of 1 January of year 1. A new story keeps that
    ''' value until the caller sets CreateDate.
    ''' </summary>
    Private _CreateDate As Date = Nothing
    Private _PageCount As Short = 0
    Private _OwnerFirstName As String = String.Empty
    Private _OwnerLastName As String = String.Empty
    Private _OwnerSerialNumber As String = String.Empty
    Private _ScreenplayGUID As String = String.Empty
    Private _WindowState As Long = 0
    Private _ParentWindowWidth As Integer = 0
    Private _ParentWindowHeight As Integer = 0
    Private _LogLineSplitterDistance As Short = 0
    Private _GeneralNotesSplitterDistance As Short = 0
    Private _BeatsSplitterDistance As Short = 0
    Private _BoardSplitterDistance As Short = 0
    ''' <summary>
    ''' A new story starts with these board dimensions. LoadScreenplay overwrites them with the
    ''' stored ones.
    ''' </summary>
    Private _BoardWidth As Integer = 2508
    Private _BoardHeight As Integer = 712
    Private _BoardZoomFactor As Short = 1
    Private _StandardFontSetting As Short = 1
    ''' <summary>
    ''' By CommonEnumerations.OutlineView, the default 1 is StoryDevelopmentView, the cork board of
    ''' scene cards.
    ''' </summary>
    Private _BoardView As Short = 1
    ''' <summary>
    ''' By CommonEnumerations.NoYes, the default 0 is No.
    ''' </summary>
    Private _BigSceneView As Short = 0
    Private _BigSceneSceneCardID As Integer = 0
    Private _BeatSectionShowing As Short = 0
    Private _BeatSectionCharacterID As Integer = 0
    Private _BoardListSortMethod As Short = 1
    Private _BoardListFilterColorID As Integer = 0
    Private _BoardListFilterCharacterID As Integer = 0
    Private _BoardListFilterLocationID As Integer = 0
    Private _GeneralNotesWidth As Integer = 0
    Private _GeneralNotesHeight As Integer = 0
    ''' <summary>
    ''' After a load, this holds the cards with OnBoard 1 in SortOrder order. GetSceneForSceneCardID
    ''' searches it first, and ResetOnBoardSceneCardSortOrder renumbers it.
    ''' </summary>
    Private _SceneCards As New List(Of SceneCard)
    ''' <summary>
    ''' After a load, this holds the cards with OnBoard 2. GetSceneForSceneCardID searches it after
    ''' SceneCards.
    ''' </summary>
    Private _LitterBoxCards As New List(Of SceneCard)
    ''' <summary>
    ''' LoadScreenplay replaces this with a new empty list. It is not in the set of lists that Save
    ''' walks.
    ''' </summary>
    Private _ListViewCards As New List(Of SceneCard)
    ''' <summary>
    ''' The flat child lists that follow are filled by LoadList and written, one child at a time, by
    ''' Save.
    ''' </summary>
    Private _Beats As New List(Of Beat)
    Private _Characters As New List(Of Character)
    Private _SceneLocations As New List(Of SceneLocation)
    Private _Loglines As New List(Of Logline)
    Private _StickyNotes As New List(Of StickyNote)
    Private _AttachedObjects As New List(Of AttachedObject)
    Private _ScriptElements As New List(Of ScriptElement)
    Private _ColorCodes As New List(Of ColorCode)
    Private _ScriptParts As New List(Of ScriptPart)
    ''' <summary>
    ''' This list and the ones after it are loaded from every row of their tables, with no
    ''' ScreenplayID filter. They are then copied by reference into the nested list of each card,
    ''' character or location they name.
    ''' </summary>
    Private _SceneCardCharacters As New List(Of SceneCardCharacter)
    Private _SceneCardObjects As New List(Of SceneCardObject)
    Private _CharacterObjects As New List(Of CharacterObject)
    Private _SceneLocationObjects As New List(Of SceneLocationObject)
    Private _SceneSetups As New List(Of SceneSetup)
    Private _ScenePayoffs As New List(Of ScenePayoff)
    Public Property Database() As SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property
    ''' <summary>
    ''' Setting True makes the next Save write the row even when nothing changed.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            _dirty = value
        End Set
    End Property
    ''' <summary>
    ''' Not persisted: the caller sets it when the file can't be written.
    ''' </summary>
    Public Property FileIsReadOnly() As Boolean
        Get
            Return _FileIsReadOnly
        End Get
        Set(value As Boolean)
            _FileIsReadOnly = value
        End Set
    End Property
    ''' <summary>
    ''' The logline flagged current; it is one of Loglines, so Save writes it with them.
    ''' </summary>
    Public Property CurrentLogline() As Logline
        Get
            Return _CurrentLogline
        End Get
        Set(value As Logline)
            _CurrentLogline = value
        End Set
    End Property
    ''' <summary>
    ''' Save updates the row WHERE ScreenplayID matches. Changing this value therefore points the
    ''' next write at a different row.
    ''' </summary>
    Public Property ScreenplayID() As Integer
        Get
            Return _ScreenplayID
        End Get
        Set(ByVal value As Integer)
            ' Each setter follows this pattern: it marks the row dirty and stores the value only
            ' when the value differs. Assigning the same value again does not force a write.
            If _ScreenplayID <> value Then
                _dirty = True
                _ScreenplayID = value
            End If
        End Set
    End Property
    Public Property ScreenplayTitle() As String
        Get
            Return _ScreenplayTitle
        End Get
        Set(ByVal value As String)
            ' VB's string <> treats Nothing and "" as equal. So setting Nothing while the field
            ' holds "" neither marks dirty nor stores anything.
            If _ScreenplayTitle <> value Then
                _dirty = True
                _ScreenplayTitle = value
            End If
        End Set
    End Property
    Public Property Genre() As String
        Get
            Return _Genre
        End Get
        Set(ByVal value As String)
            ' Nothing is turned into "" before the comparison, so this setter never stores Nothing
            ' into _Genre.
            If value Is Nothing Then value = String.Empty
            If _Genre <> value Then
                _dirty = True
                _Genre = value
            End If
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal value As Date)
            If _CreateDate <> value Then
                _dirty = True
                _CreateDate = value
            End If
        End Set
    End Property
    Public Property PageCount() As Short
        Get
            Return _PageCount
        End Get
        Set(ByVal value As Short)
            If _PageCount <> value Then
                _dirty = True
                _PageCount = value
            End If
        End Set
    End Property
    Public Property OwnerFirstName() As String
        Get
            Return _OwnerFirstName
        End Get
        Set(ByVal value As String)
            If _OwnerFirstName <> value Then
                _dirty = True
                _OwnerFirstName = value
            End If
        End Set
    End Property
    Public Property OwnerLastName() As String
        Get
            Return _OwnerLastName
        End Get
        Set(ByVal value As String)
            If _OwnerLastName <> value Then
                _dirty = True
                _OwnerLastName = value
            End If
        End Set
    End Property
    Public Property OwnerSerialNumber() As String
        Get
            Return _OwnerSerialNumber
        End Get
        Set(ByVal value As String)
            If _OwnerSerialNumber <> value Then
                _dirty = True
                _OwnerSerialNumber = value
            End If
        End Set
    End Property
    Public Property ScreenplayGUID() As String
        Get
            Return _ScreenplayGUID
        End Get
        Set(ByVal value As String)
            If _ScreenplayGUID <> value Then
                _dirty = True
                _ScreenplayGUID = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as a Long, so AddParameters binds it as a 64-bit value.
    ''' </summary>
    Public Property WindowState() As Long
        Get
            Return _WindowState
        End Get
        Set(ByVal value As Long)
            If _WindowState <> value Then
                _dirty = True
                _WindowState = value
            End If
        End Set
    End Property
    Public Property ParentWindowWidth() As Integer
        Get
            Return _ParentWindowWidth
        End Get
        Set(ByVal value As Integer)
            If _ParentWindowWidth <> value Then
                _dirty = True
                _ParentWindowWidth = value
            End If
        End Set
    End Property
    Public Property ParentWindowHeight() As Integer
        Get
            Return _ParentWindowHeight
        End Get
        Set(ByVal value As Integer)
            If _ParentWindowHeight <> value Then
                _dirty = True
                _ParentWindowHeight = value
            End If
        End Set
    End Property
    Public Property LogLineSplitterDistance() As Short
        Get
            Return _LogLineSplitterDistance
        End Get
        Set(ByVal value As Short)
            If _LogLineSplitterDistance <> value Then
                _dirty = True
                _LogLineSplitterDistance = value
            End If
        End Set
    End Property
    Public Property GeneralNotesSplitterDistance() As Short
        Get
            Return _GeneralNotesSplitterDistance
        End Get
        Set(ByVal value As Short)
            If _GeneralNotesSplitterDistance <> value Then
                _dirty = True
                _GeneralNotesSplitterDistance = value
            End If
        End Set
    End Property
    Public Property BeatsSplitterDistance() As Short
        Get
            Return _BeatsSplitterDistance
        End Get
        Set(ByVal value As Short)
            If _BeatsSplitterDistance <> value Then
                _dirty = True
                _BeatsSplitterDistance = value
            End If
        End Set
    End Property
    Public Property BoardSplitterDistance() As Short
        Get
            Return _BoardSplitterDistance
        End Get
        Set(ByVal value As Short)
            If _BoardSplitterDistance <> value Then
                _dirty = True
                _BoardSplitterDistance = value
            End If
        End Set
    End Property
    Public Property BoardWidth() As Integer
        Get
            Return _BoardWidth
        End Get
        Set(ByVal value As Integer)
            If _BoardWidth <> value Then
                _dirty = True
                _BoardWidth = value
            End If
        End Set
    End Property
    Public Property BoardHeight() As Integer
        Get
            Return _BoardHeight
        End Get
        Set(ByVal value As Integer)
            If _BoardHeight <> value Then
                _dirty = True
                _BoardHeight = value
            End If
        End Set
    End Property
    Public Property BoardZoomFactor() As Short
        Get
            Return _BoardZoomFactor
        End Get
        Set(ByVal value As Short)
            If _BoardZoomFactor <> value Then
                _dirty = True
                _BoardZoomFactor = value
            End If
        End Set
    End Property
    Public Property StandardFontSetting() As Short
        Get
            Return _StandardFontSetting
        End Get
        Set(ByVal value As Short)
            If _StandardFontSetting <> value Then
                _dirty = True
                _StandardFontSetting = value
            End If
        End Set
    End Property
    Public Property BoardView() As Short
        Get
            Return _BoardView
        End Get
        Set(ByVal value As Short)
            If _BoardView <> value Then
                _dirty = True
                _BoardView = value
            End If
        End Set
    End Property
    Public Property BigSceneView() As Short
        Get
            Return _BigSceneView
        End Get
        Set(ByVal value As Short)
            If _BigSceneView <> value Then
                _dirty = True
                _BigSceneView = value
            End If
        End Set
    End Property
    Public Property BigSceneSceneCardID() As Integer
        Get
            Return _BigSceneSceneCardID
        End Get
        Set(ByVal value As Integer)
            If _BigSceneSceneCardID <> value Then
                _dirty = True
                _BigSceneSceneCardID = value
            End If
        End Set
    End Property
    Public Property BeatSectionShowing() As Short
        Get
            Return _BeatSectionShowing
        End Get
        Set(ByVal value As Short)
            If _BeatSectionShowing <> value Then
                _dirty = True
                _BeatSectionShowing = value
            End If
        End Set
    End Property
    Public Property BeatSectionCharacterID() As Integer
        Get
            Return _BeatSectionCharacterID
        End Get
        Set(ByVal value As Integer)
            If _BeatSectionCharacterID <> value Then
                _dirty = True
                _BeatSectionCharacterID = value
            End If
        End Set
    End Property
    Public Property BoardListSortMethod() As Short
        Get
            Return _BoardListSortMethod
        End Get
        Set(ByVal value As Short)
            If _BoardListSortMethod <> value Then
                _dirty = True
                _BoardListSortMethod = value
            End If
        End Set
    End Property
    Public Property BoardListFilterColorID() As Integer
        Get
            Return _BoardListFilterColorID
        End Get
        Set(ByVal value As Integer)
            If _BoardListFilterColorID <> value Then
                _dirty = True
                _BoardListFilterColorID = value
            End If
        End Set
    End Property
    Public Property BoardListFilterCharacterID() As Integer
        Get
            Return _BoardListFilterCharacterID
        End Get
        Set(ByVal value As Integer)
            If _BoardListFilterCharacterID <> value Then
                _dirty = True
                _BoardListFilterCharacterID = value
            End If
        End Set
    End Property
    Public Property BoardListFilterLocationID() As Integer
        Get
            Return _BoardListFilterLocationID
        End Get
        Set(ByVal value As Integer)
            If _BoardListFilterLocationID <> value Then
                _dirty = True
                _BoardListFilterLocationID = value
            End If
        End Set
    End Property
    Public Property GeneralNotesWidth() As Integer
        Get
            Return _GeneralNotesWidth
        End Get
        Set(ByVal value As Integer)
            If _GeneralNotesWidth <> value Then
                _dirty = True
                _GeneralNotesWidth = value
            End If
        End Set
    End Property
    Public Property GeneralNotesHeight() As Integer
        Get
            Return _GeneralNotesHeight
        End Get
        Set(ByVal value As Integer)
            If _GeneralNotesHeight <> value Then
                _dirty = True
                _GeneralNotesHeight = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The list setters swap the whole list. They neither mark the row dirty nor touch the nested
    ''' lists that hold the same children.
    ''' </summary>
    Public Property SceneCards() As List(Of SceneCard)
        Get
            Return _SceneCards
        End Get
        Set(ByVal value As List(Of SceneCard))
            _SceneCards = value
        End Set
    End Property
    Public Property LitterBoxCards() As List(Of SceneCard)
        Get
            Return _LitterBoxCards
        End Get
        Set(ByVal value As List(Of SceneCard))
            _LitterBoxCards = value
        End Set
    End Property
    Public Property ListViewCards() As List(Of SceneCard)
        Get
            Return _ListViewCards
        End Get
        Set(ByVal value As List(Of SceneCard))
            _ListViewCards = value
        End Set
    End Property
    Public Property Beats() As List(Of Beat)
        Get
            Return _Beats
        End Get
        Set(ByVal value As List(Of Beat))
            _Beats = value
        End Set
    End Property
    Public Property Characters() As List(Of Character)
        Get
            Return _Characters
        End Get
        Set(ByVal value As List(Of Character))
            _Characters = value
        End Set
    End Property
    Public Property SceneLocations() As List(Of SceneLocation)
        Get
            Return _SceneLocations
        End Get
        Set(ByVal value As List(Of SceneLocation))
            _SceneLocations = value
        End Set
    End Property
    Public Property Loglines() As List(Of Logline)
        Get
            Return _Loglines
        End Get
        Set(ByVal value As List(Of Logline))
            _Loglines = value
        End Set
    End Property
    Public Property StickyNotes() As List(Of StickyNote)
        Get
            Return _StickyNotes
        End Get
        Set(ByVal value As List(Of StickyNote))
            _StickyNotes = value
        End Set
    End Property
    Public Property AttachedObjects() As List(Of AttachedObject)
        Get
            Return _AttachedObjects
        End Get
        Set(ByVal value As List(Of AttachedObject))
            _AttachedObjects = value
        End Set
    End Property
    Public Property ScriptElements() As List(Of ScriptElement)
        Get
            Return _ScriptElements
        End Get
        Set(ByVal value As List(Of ScriptElement))
            _ScriptElements = value
        End Set
    End Property
    Public Property ColorCodes() As List(Of ColorCode)
        Get
            Return _ColorCodes
        End Get
        Set(ByVal value As List(Of ColorCode))
            _ColorCodes = value
        End Set
    End Property
    Public Property ScriptParts() As List(Of ScriptPart)
        Get
            Return _ScriptParts
        End Get
        Set(ByVal value As List(Of ScriptPart))
            _ScriptParts = value
        End Set
    End Property
    Public Property SceneCardCharacters() As List(Of SceneCardCharacter)
        Get
            Return _SceneCardCharacters
        End Get
        Set(ByVal value As List(Of SceneCardCharacter))
            _SceneCardCharacters = value
        End Set
    End Property
    Public Property SceneCardObjects() As List(Of SceneCardObject)
        Get
            Return _SceneCardObjects
        End Get
        Set(ByVal value As List(Of SceneCardObject))
            _SceneCardObjects = value
        End Set
    End Property
    Public Property CharacterObjects() As List(Of CharacterObject)
        Get
            Return _CharacterObjects
        End Get
        Set(ByVal value As List(Of CharacterObject))
            _CharacterObjects = value
        End Set
    End Property
    Public Property SceneLocationObjects() As List(Of SceneLocationObject)
        Get
            Return _SceneLocationObjects
        End Get
        Set(ByVal value As List(Of SceneLocationObject))
            _SceneLocationObjects = value
        End Set
    End Property
    Public Property SceneSetups() As List(Of SceneSetup)
        Get
            Return _SceneSetups
        End Get
        Set(ByVal value As List(Of SceneSetup))
            _SceneSetups = value
        End Set
    End Property
    Public Property ScenePayoffs() As List(Of ScenePayoff)
        Get
            Return _ScenePayoffs
        End Get
        Set(ByVal value As List(Of ScenePayoff))
            _ScenePayoffs = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the file's screenplay row (the first one) and every child row of the story. Cards
    ''' with OnBoard 1 go to SceneCards and with OnBoard 2 to LitterBoxCards, both in SortOrder.
    ''' Returns False with a message when the file holds no screenplay or a child can't be read.
    ''' </summary>
    Public Function LoadScreenplay(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        ' The connection is kept even when the load then fails, so later calls still use it.
        _database = db
        Try
            ' The key comes first, then the Columns names. For example: "SELECT
            ' ScreenplayID,ScreenplayTitle,Genre,... FROM Screenplay". ORDER BY with LIMIT 1 picks
            ' the row with the lowest ScreenplayID when a file holds more than one.
            Using command As New SQLite.SQLiteCommand("SELECT ScreenplayID," & String.Join(",", Columns) &
                " FROM Screenplay ORDER BY ScreenplayID LIMIT 1", _database)
                Using adapter As New SQLite.SQLiteDataAdapter(command)
                    Dim dt As New DataTable
                    adapter.Fill(dt)
                    ' ErrorMessage collects text: each failure appends its line and a line break
                    ' to whatever the caller passed in. An empty table returns here, before any
                    ' child list is touched.
                    If dt.Rows.Count = 0 Then
                        ErrorMessage = ErrorMessage & "The file holds no screenplay." & vbCrLf
                        Return False
                    End If
                    Dim aRow As DataRow = dt.Rows(0)
                    ' The fields are assigned directly, not through their setters, so loading does
                    ' not raise the dirty flag. Each value is an Object converted implicitly to
                    ' the field's type. A DBNull in a column therefore throws, and the Catch
                    ' rethrows it.
                    _ScreenplayID = aRow("ScreenplayID")
                    _ScreenplayTitle = aRow("ScreenplayTitle")
                    _Genre = aRow("Genre")
                    _CreateDate = aRow("CreateDate")
                    _PageCount = aRow("PageCount")
                    _OwnerFirstName = aRow("OwnerFirstName")
                    _OwnerLastName = aRow("OwnerLastName")
                    _OwnerSerialNumber = aRow("OwnerSerialNumber")
                    _ScreenplayGUID = aRow("ScreenplayGUID")
                    _WindowState = aRow("WindowState")
                    _ParentWindowWidth = aRow("ParentWindowWidth")
                    _ParentWindowHeight = aRow("ParentWindowHeight")
                    _LogLineSplitterDistance = aRow("LogLineSplitterDistance")
                    _GeneralNotesSplitterDistance = aRow("GeneralNotesSplitterDistance")
                    _BeatsSplitterDistance = aRow("BeatsSplitterDistance")
                    _BoardSplitterDistance = aRow("BoardSplitterDistance")
                    _BoardWidth = aRow("BoardWidth")
                    _BoardHeight = aRow("BoardHeight")
                    _BoardZoomFactor = aRow("BoardZoomFactor")
                    _StandardFontSetting = aRow("StandardFontSetting")
                    _BoardView = aRow("BoardView")
                    _BigSceneView = aRow("BigSceneView")
                    _BigSceneSceneCardID = aRow("BigSceneSceneCardID")
                    _BeatSectionShowing = aRow("BeatSectionShowing")
                    _BeatSectionCharacterID = aRow("BeatSectionCharacterID")
                    _BoardListSortMethod = aRow("BoardListSortMethod")
                    _BoardListFilterColorID = aRow("BoardListFilterColorID")
                    _BoardListFilterCharacterID = aRow("BoardListFilterCharacterID")
                    _BoardListFilterLocationID = aRow("BoardListFilterLocationID")
                    _GeneralNotesWidth = aRow("GeneralNotesWidth")
                    _GeneralNotesHeight = aRow("GeneralNotesHeight")
                End Using
            End Using

            ' All cards are read into this temporary list and then split by OnBoard. Each query's
            ' ORDER BY sets its list's order: beats by BeatNumber, characters by CharacterName,
            ' locations by Location.
            Dim cards As New List(Of SceneCard)
            If Not LoadList("SELECT BeatID FROM Beat WHERE ScreenplayID = @ScreenplayID ORDER BY BeatNumber", _Beats, ErrorMessage) OrElse
                Not LoadList("SELECT LoglineID FROM Logline WHERE ScreenplayID = @ScreenplayID ORDER BY LoglineID", _Loglines, ErrorMessage) OrElse
                Not LoadList("SELECT CharacterID FROM Character WHERE ScreenplayID = @ScreenplayID ORDER BY CharacterName", _Characters, ErrorMessage) OrElse
                Not LoadList("SELECT SceneLocationID FROM SceneLocation WHERE ScreenplayID = @ScreenplayID ORDER BY Location", _SceneLocations, ErrorMessage) OrElse
                Not LoadList("SELECT StickyNoteID FROM StickyNote WHERE ScreenplayID = @ScreenplayID ORDER BY StickyNoteID", _StickyNotes, ErrorMessage) OrElse
                Not LoadList("SELECT AttachedObjectID FROM AttachedObject WHERE ScreenplayID = @ScreenplayID ORDER BY AttachedObjectID", _AttachedObjects, ErrorMessage) OrElse
                Not LoadList("SELECT ColorCodeID FROM ColorCode WHERE ScreenplayID = @ScreenplayID ORDER BY ColorCodeID", _ColorCodes, ErrorMessage) OrElse
                Not LoadList("SELECT SceneCardID FROM SceneCard WHERE ScreenplayID = @ScreenplayID ORDER BY SortOrder,SceneCardID", cards, ErrorMessage) OrElse
                Not LoadList("SELECT ScriptElementID FROM ScriptElement ORDER BY ScriptElementID", _ScriptElements, ErrorMessage) OrElse
                Not LoadList("SELECT ScriptPartID FROM ScriptPart ORDER BY SceneCardID,SortOrder,ScriptPartID", _ScriptParts, ErrorMessage) OrElse
                Not LoadList("SELECT SceneCardCharacterID FROM SceneCardCharacter ORDER BY SceneCardCharacterID", _SceneCardCharacters, ErrorMessage) OrElse
                Not LoadList("SELECT SceneCardObjectID FROM SceneCardObject ORDER BY SceneCardObjectID", _SceneCardObjects, ErrorMessage) OrElse
                Not LoadList("SELECT SceneSetupID FROM SceneSetup ORDER BY SceneSetupID", _SceneSetups, ErrorMessage) OrElse
                Not LoadList("SELECT ScenePayoffID FROM ScenePayoff ORDER BY ScenePayoffID", _ScenePayoffs, ErrorMessage) OrElse
                Not LoadList("SELECT CharacterObjectID FROM CharacterObject ORDER BY CharacterObjectID", _CharacterObjects, ErrorMessage) OrElse
                Not LoadList("SELECT SceneLocationObjectID FROM SceneLocationObject ORDER BY SceneLocationObjectID", _SceneLocationObjects, ErrorMessage) Then
                ' OrElse stops at the first list that fails to load. Lists loaded before it keep
                ' their new contents, later ones keep their old contents, and the header fields
                ' are already replaced.
                Return False
            End If
            ' A card whose OnBoard is neither 1 nor 2 lands in neither list.
            ' GetSceneForSceneCardID can't find it, and Save does not write it.
            _SceneCards = cards.FindAll(Function(c) c.OnBoard = 1)
            _LitterBoxCards = cards.FindAll(Function(c) c.OnBoard = 2)
            _ListViewCards = New List(Of SceneCard)
            ' When several loglines carry the flag, FindLast takes the last one in LoglineID
            ' order. When none do, it returns Nothing.
            _CurrentLogline = _Loglines.FindLast(Function(l) l.CurrentLoglineFlag = 1)

            ' Each child joins its parent's list too, as the same instance.
            For Each part As ScriptPart In _ScriptParts
                ' Parts are read ordered by SceneCardID and then SortOrder, so each card receives
                ' its parts in SortOrder. A part whose card is in neither board list stays only in
                ' the flat list. These lookups need the cards already split into the two lists
                ' above.
                If GetSceneForSceneCardID(part.SceneCardID) IsNot Nothing Then GetSceneForSceneCardID(part.SceneCardID).ScriptParts.Add(part)
            Next
            For Each cardCharacter As SceneCardCharacter In _SceneCardCharacters
                If GetSceneForSceneCardID(cardCharacter.SceneCardID) IsNot Nothing Then GetSceneForSceneCardID(cardCharacter.SceneCardID).SceneCardCharacters.Add(cardCharacter)
            Next
            For Each cardObject As SceneCardObject In _SceneCardObjects
                If GetSceneForSceneCardID(cardObject.SceneCardID) IsNot Nothing Then GetSceneForSceneCardID(cardObject.SceneCardID).SceneCardObjects.Add(cardObject)
            Next
            For Each setup As SceneSetup In _SceneSetups
                ' Set-ups and pay-offs go into the card's Setups and Payoffs lists. The link
                ' between a set-up and a pay-off stays on the set-up and is read later by
                ' GetSetupForPayoff.
                If GetSceneForSceneCardID(setup.SceneCardID) IsNot Nothing Then GetSceneForSceneCardID(setup.SceneCardID).Setups.Add(setup)
            Next
            For Each payoff As ScenePayoff In _ScenePayoffs
                If GetSceneForSceneCardID(payoff.SceneCardID) IsNot Nothing Then GetSceneForSceneCardID(payoff.SceneCardID).Payoffs.Add(payoff)
            Next
            For Each characterObject As CharacterObject In _CharacterObjects
                ' This needs Characters loaded earlier in the chain. An object for a character
                ' that isn't in that list is left only in CharacterObjects.
                If GetCharacterForCharacterID(characterObject.CharacterID) IsNot Nothing Then GetCharacterForCharacterID(characterObject.CharacterID).CharacterObjects.Add(characterObject)
            Next
            For Each locationObject As SceneLocationObject In _SceneLocationObjects
                ' Location objects attach the same way, matched by SceneLocationID against the
                ' loaded SceneLocations.
                If GetLocationForLocationID(locationObject.SceneLocationID) IsNot Nothing Then GetLocationForLocationID(locationObject.SceneLocationID).LocationObjects.Add(locationObject)
            Next
            ' A fresh load matches the stored row, so the header starts clean. Children keep
            ' whatever state their own InitWithID left.
            _dirty = False
            Return True
        Catch ex As Exception
            ' The exception is rethrown unchanged, so database and conversion errors reach the
            ' caller. The False result covers only the cases handled above.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Loads the script element types. A file that has none yet (one made by an import rather
    ''' than by a new story) gets the default types first, so ElementForType finds them.
    ''' </summary>
    Public Function LoadScriptElements(ByRef ErrorMessage As String) As Boolean
        Try
            ' RowIDs binds @ScreenplayID here too, but this query doesn't filter on it. Defaults
            ' are seeded only when the table is completely empty. A file that already has some
            ' element types gets no others added.
            If RowIDs("SELECT ScriptElementID FROM ScriptElement").Count = 0 Then
                For Each values As Object() In DefaultScriptElements
                    ' The values come out of an Object array: 1.5 is boxed as a Double, and
                    ' literals such as 6 or 1 as Integer. The With block converts each one to its
                    ' property's type at run time.
                    Dim element As New ScriptElement With {.ElementType = values(0), .LeftIndent = values(1), .RightIndent = values(2), .Alignment = values(3)}
                    ' If an insert fails, the loop stops. Rows inserted before it remain, and the
                    ' next call finds a nonempty table, so it won't add the rest.
                    If element.InsertNewRecord(_database, ErrorMessage) = False Then Return False
                Next
            End If
            ' The new rows are reloaded from the table in id order, so ElementForType finds both
            ' defaults and existing types in one place.
            Return LoadList("SELECT ScriptElementID FROM ScriptElement ORDER BY ScriptElementID", _ScriptElements, ErrorMessage)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the Screenplay row is inserted. The child lists are not written; a later Save handles
    ''' them.
    ''' </summary>
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        Try
            Using command As SQLite.SQLiteCommand = _database.CreateCommand
                ' The column list and the parameter list come from the same array. For example:
                ' "INSERT INTO Screenplay (ScreenplayTitle,Genre,...) VALUES
                ' (@ScreenplayTitle,@Genre,...)". The following SELECT returns the new rowid once
                ' per table row, and ExecuteScalar takes the first.
                command.CommandText = "INSERT INTO Screenplay (" & String.Join(",", Columns) & ") VALUES (@" &
                    String.Join(",@", Columns) & ");SELECT last_insert_rowid() from Screenplay"
                AddParameters(command)
                ' An empty scalar result converts to 0 and is caught by the check below. The
                ' 64-bit rowid is narrowed to an Integer.
                Dim newID As Integer = command.ExecuteScalar
                If newID = 0 Then
                    ErrorMessage = ErrorMessage & "Unable to insert the new row in Screenplay." & vbCrLf
                    Return False
                End If
                ' Storing the new key makes later Save updates and RowIDs filters use this row.
                _ScreenplayID = newID
                ' The fields were just written, so the row matches them and starts clean.
                _dirty = False
                Return True
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes the row when dirty, then every dirty child. A child that fails adds its message and
    ''' makes the result False; the others are still written.
    ''' </summary>
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        Try
            If _dirty Then
                Using command As SQLite.SQLiteCommand = _database.CreateCommand
                    ' Each column is paired with its own parameter. For example: "UPDATE
                    ' Screenplay SET ScreenplayTitle = @ScreenplayTitle,Genre = @Genre,... WHERE
                    ' ScreenplayID = @ScreenplayID".
                    command.CommandText = "UPDATE Screenplay SET " &
                        String.Join(",", Columns.Select(Function(c) c & " = @" & c)) & " WHERE ScreenplayID = @ScreenplayID"
                    AddParameters(command)
                    ' The key is bound after AddParameters, which binds only the 30 columns in
                    ' Columns.
                    command.Parameters.AddWithValue("@ScreenplayID", _ScreenplayID)
                    ' No row matched, for example when ScreenplayID is still 0 because the row was
                    ' never inserted. This return comes before the children, so none of them are
                    ' written on this call.
                    If command.ExecuteNonQuery = 0 Then
                        ErrorMessage = ErrorMessage & "Unable to update Screenplay." & vbCrLf
                        Return False
                    End If
                    ' The flag clears only after the update reports a changed row, so a failed
                    ' write leaves it set for the next try.
                    _dirty = False
                End Using
            End If
            Dim result As Boolean = True
            ' Children are saved list by list in this order, with cards after color codes and
            ' before their script parts. Each child appears once in these flat lists, so the
            ' nested copies aren't written twice. ListViewCards is not part of the set.
            For Each children As IEnumerable In New IEnumerable() {_Beats, _Loglines, _Characters, _SceneLocations, _StickyNotes,
                    _AttachedObjects, _ColorCodes, _SceneCards, _LitterBoxCards, _ScriptElements, _ScriptParts, _SceneCardCharacters,
                    _SceneCardObjects, _SceneSetups, _ScenePayoffs, _CharacterObjects, _SceneLocationObjects}
                For Each child As Object In children
                    ' Save is called late-bound on an Object, so every element type must offer
                    ' Save(ByRef String) returning Boolean. A failure records False and the loop
                    ' goes on to the next child.
                    If child.Save(ErrorMessage) = False Then result = False
                Next
            Next
            ' True only when the header (if dirty) and every child saved without reporting
            ' failure.
            Return result
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' PRAGMA synchronous for the connection: 0 off, 1 normal, 2 full.
    ''' </summary>
    Public Sub SetDatabaseSynchronous(ByVal Level As Integer)
        ' A screenplay not yet written to a file (the converter's, when its story fails to load) has
        ' no connection to set.
        If _database Is Nothing Then Exit Sub
        ' A PRAGMA takes no bound parameter; Level is an Integer, so only its digits reach the text.
        Using command As New SQLite.SQLiteCommand("PRAGMA synchronous = " & Level.ToString, _database)
            ' SQLite applies this setting to this connection only, until it is changed again or
            ' the connection closes.
            command.ExecuteNonQuery()
        End Using
    End Sub
    ''' <summary>
    ''' Numbers the board's cards 1, 2, ... in their list order, after callers sort SceneCards.
    ''' Changed cards turn dirty and are written by the next Save.
    ''' </summary>
    Public Sub ResetOnBoardSceneCardSortOrder()
        ' The numbers follow the list's current order. For example, cards sorted as [C, A, B] get
        ' SortOrder 1, 2 and 3. An empty list leaves everything unchanged, and litter-box cards
        ' are not renumbered.
        For i As Integer = 0 To _SceneCards.Count - 1
            _SceneCards(i).SortOrder = CShort(i + 1)
        Next
    End Sub
    Public Function GetSceneForSceneCardID(ByVal ID As Integer) As SceneCard
        ' The board is searched first, then the litter box. Nothing comes back when the id is in
        ' neither list; ListViewCards is never searched.
        Dim card As SceneCard = _SceneCards.Find(Function(c) c.SceneCardID = ID)
        If card Is Nothing Then card = _LitterBoxCards.Find(Function(c) c.SceneCardID = ID)
        Return card
    End Function
    Public Function ColorForColorCodeID(ByVal ID As Integer) As ColorCode
        ' List.Find returns the first match, or Nothing when there is none. The other lookups
        ' below behave the same way.
        Return _ColorCodes.Find(Function(c) c.ColorCodeID = ID)
    End Function
    Public Function ElementForType(ByVal ElementType As String) As ScriptElement
        ' Nothing comes back when the type isn't loaded, which is why LoadScriptElements seeds the
        ' defaults into an empty table.
        Return _ScriptElements.Find(Function(e) e.ElementType = ElementType)
    End Function
    Public Function ElementForElementID(ByVal ID As Integer) As ScriptElement
        Return _ScriptElements.Find(Function(e) e.ScriptElementID = ID)
    End Function
    Public Function GetAttachedObjectForAttachedObjectID(ByVal ID As Integer) As AttachedObject
        Return _AttachedObjects.Find(Function(a) a.AttachedObjectID = ID)
    End Function
    Public Function GetCharacterForCharacterID(ByVal ID As Integer) As Character
        Return _Characters.Find(Function(c) c.CharacterID = ID)
    End Function
    Public Function GetCharacterForCharacterName(ByVal Name As String) As Character
        ' When two characters share a name, the first in CharacterName order, as loaded, wins.
        Return _Characters.Find(Function(c) c.CharacterName = Name)
    End Function
    Public Function GetLocationForLocationID(ByVal ID As Integer) As SceneLocation
        Return _SceneLocations.Find(Function(l) l.SceneLocationID = ID)
    End Function
    ''' <summary>
    ''' The location whose name is Location; callers read its SceneLocationID.
    ''' </summary>
    Public Function GetLocationForLocationName(ByVal Location As String) As SceneLocation
        ' When names are duplicated, the first location in Location order, as loaded, is returned.
        Return _SceneLocations.Find(Function(l) l.Location = Location)
    End Function
    Public Function GetPayoffForPayoffID(ByVal ID As Integer) As ScenePayoff
        Return _ScenePayoffs.Find(Function(p) p.ScenePayoffID = ID)
    End Function
    ''' <summary>
    ''' The set-up linked to the pay-off: the link is kept on the set-up.
    ''' </summary>
    Public Function GetSetupForPayoff(ByVal ScenePayoffID As Integer) As SceneSetup
        ' When more than one set-up names the same pay-off, the first in SceneSetupID order is
        ' returned.
        Return _SceneSetups.Find(Function(s) s.ScenePayoffID = ScenePayoffID)
    End Function
    Public Function AnyUnlinkedSetups() As Boolean
        ' A ScenePayoffID of 0 marks a set-up that is linked to no pay-off.
        Return _SceneSetups.Exists(Function(s) s.ScenePayoffID = 0)
    End Function
    Public Function AnyUnlinkedPayoffs() As Boolean
        ' A pay-off counts as unlinked when no set-up names it. Each pay-off scans all the
        ' set-ups, so the work grows with both counts multiplied together.
        Return _ScenePayoffs.Exists(Function(p) GetSetupForPayoff(p.ScenePayoffID) Is Nothing)
    End Function
    ''' <summary>
    ''' Fills List with one object per row id the query returns, each loaded by its InitWithID.
    ''' </summary>
    Private Function LoadList(Of T As New)(ByVal sql As String, ByVal List As List(Of T), ByRef ErrorMessage As String) As Boolean
        ' The target is emptied first, so a load replaces the list rather than adding to it. On a
        ' failure, it holds only the items loaded before it.
        List.Clear()
        ' RowIDs reads every id and closes its reader before any item loads itself. Each
        ' InitWithID then runs on the connection with no reader of this query still open.
        For Each ID As Long In RowIDs(sql)
            ' The item is held as an Object so that InitWithID binds late. T must therefore offer
            ' InitWithID(ID, connection, ByRef message) returning Boolean.
            Dim item As Object = New T
            If item.InitWithID(ID, _database, ErrorMessage) = False Then Return False
            ' The Object is converted back to T implicitly as it is added.
            List.Add(item)
        Next
        Return True
    End Function
    Private Function RowIDs(ByVal sql As String) As List(Of Long)
        Dim IDs As New List(Of Long)
        Using command As New SQLite.SQLiteCommand(sql, _database)
            ' Binds the screenplay id that the filtered queries in LoadScreenplay compare against.
            command.Parameters.AddWithValue("@ScreenplayID", _ScreenplayID)
            Using reader As SQLite.SQLiteDataReader = command.ExecuteReader
                While reader.Read
                    ' The first column must hold an integer id, because GetInt64 reads it as a
                    ' 64-bit value.
                    IDs.Add(reader.GetInt64(0))
                End While
                reader.Close()
            End Using
        End Using
        Return IDs
    End Function
    Private Sub AddParameters(ByRef command As SQLite.SQLiteCommand)
        ' Each value is boxed into the array now, so the parameters keep these values even if the
        ' fields change later. The entries must stay in the same order as Columns.
        Dim values As Object() = {_ScreenplayTitle, _Genre, _CreateDate, _PageCount, _OwnerFirstName, _OwnerLastName,
            _OwnerSerialNumber, _ScreenplayGUID, _WindowState, _ParentWindowWidth, _ParentWindowHeight, _LogLineSplitterDistance,
            _GeneralNotesSplitterDistance, _BeatsSplitterDistance, _BoardSplitterDistance, _BoardWidth, _BoardHeight,
            _BoardZoomFactor, _StandardFontSetting, _BoardView, _BigSceneView, _BigSceneSceneCardID, _BeatSectionShowing,
            _BeatSectionCharacterID, _BoardListSortMethod, _BoardListFilterColorID, _BoardListFilterCharacterID,
            _BoardListFilterLocationID, _GeneralNotesWidth, _GeneralNotesHeight}
        ' Index i pairs Columns(i) with values(i). For example, i = 0 binds @ScreenplayTitle to
        ' _ScreenplayTitle, and i = 29 binds @GeneralNotesHeight to _GeneralNotesHeight.
        For i As Integer = 0 To Columns.Length - 1
            command.Parameters.AddWithValue("@" & Columns(i), values(i))
        Next
    End Sub

End Class
End Namespace
