Namespace ScreenplayClasses
''' <summary>
''' The one row of the Screenplay table in a story file, with every child row of the story loaded
''' into lists.
''' </summary>
Public Class Screenplay
    Public Enum FontSetting
        Normal = 1
        Larger
        Bigger
        AsBig
    End Enum
    Public Enum ZoomLevel
        Normal = 1
        Larger
        Bigger
        AsBig
    End Enum
    Private _dirty As Boolean
    Private _database As SQLite.SQLiteConnection
    Private _FileIsReadOnly As Boolean = False
    Private _CurrentLogline As Logline = Nothing
    Private _ScreenplayID As Integer = 0
    Private _ScreenplayTitle As String = String.Empty
    Private _Genre As String = String.Empty
    Private _CreateDate As Date = Date.Now
    Private _PageCount As Short = 110
    Private _OwnerFirstName As String = String.Empty
    Private _OwnerLastName As String = String.Empty
    Private _OwnerSerialNumber As String = String.Empty
    Private _ScreenplayGUID As String = String.Empty
    Private _WindowState As Long = 211111
    Private _ParentWindowWidth As Integer = 1024
    Private _ParentWindowHeight As Integer = 768
    Private _LogLineSplitterDistance As Short = 60
    Private _GeneralNotesSplitterDistance As Short = 580
    Private _BeatsSplitterDistance As Short = 440
    Private _BoardSplitterDistance As Short = 486
    Private _BoardWidth As Integer = 2508
    Private _BoardHeight As Integer = 812
    Private _BoardZoomFactor As Short = 1
    Private _StandardFontSetting As Short = 1
    Private _BoardView As Short = 1
    Private _BigSceneView As Short = 0
    Private _BigSceneSceneCardID As Integer = 0
    Private _BeatSectionShowing As Short = 0
    Private _BeatSectionCharacterID As Integer = 0
    Private _BoardListSortMethod As Short = 1
    Private _BoardListFilterColorID As Integer = 0
    Private _BoardListFilterCharacterID As Integer = 0
    Private _BoardListFilterLocationID As Integer = 0
    Private _GeneralNotesWidth As Integer = 2200
    Private _GeneralNotesHeight As Integer = 2200
    Private _SceneCards As New List(Of SceneCard)
    Private _LitterBoxCards As New List(Of SceneCard)
    Private _ListViewCards As New List(Of SceneCard)
    Private _Beats As New List(Of Beat)
    Private _Characters As New List(Of Character)
    Private _SceneLocations As New List(Of SceneLocation)
    Private _Loglines As New List(Of Logline)
    Private _StickyNotes As New List(Of StickyNote)
    Private _AttachedObjects As New List(Of AttachedObject)
    Private _ScriptElements As New List(Of ScriptElement)
    Private _ColorCodes As New List(Of ColorCode)
    Private _ScriptParts As New List(Of ScriptPart)
    Private _SceneCardCharacters As New List(Of SceneCardCharacter)
    Private _SceneCardObjects As New List(Of SceneCardObject)
    Private _CharacterObjects As New List(Of CharacterObject)
    Private _SceneLocationObjects As New List(Of SceneLocationObject)
    Private _SceneSetups As New List(Of SceneSetup)
    Private _ScenePayoffs As New List(Of ScenePayoff)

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
    Public Property ScreenplayTitle() As String
        Get
            Return _ScreenplayTitle
        End Get
        Set(ByVal value As String)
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
    Public Property Database() As SQLite.SQLiteConnection
        Get
            Return _database
        End Get
        Set(value As SQLite.SQLiteConnection)
            _database = value
        End Set
    End Property
    Public Property Dirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            _dirty = value
        End Set
    End Property
    Public Property FileIsReadOnly() As Boolean
        Get
            Return _FileIsReadOnly
        End Get
        Set(value As Boolean)
            _FileIsReadOnly = value
        End Set
    End Property
    Public Property CurrentLogline() As Logline
        Get
            Return _CurrentLogline
        End Get
        Set(value As Logline)
            _CurrentLogline = value
        End Set
    End Property
    Public Function GetSceneForSceneCardID(ByVal ID As Integer) As SceneCard
        Return Nothing
    End Function
    Public Function ColorForColorCodeID(ByVal ID As Integer) As ColorCode
        Return Nothing
    End Function
    Public Function ElementForType(ByVal ElementType As String) As ScriptElement
        Return Nothing
    End Function
    Public Function ElementForElementID(ByVal ID As Integer) As ScriptElement
        Return Nothing
    End Function
    Public Function GetAttachedObjectForAttachedObjectID(ByVal ID As Integer) As AttachedObject
        Return Nothing
    End Function
    Public Function GetCharacterForCharacterID(ByVal ID As Integer) As Character
        Return Nothing
    End Function
    Public Function GetCharacterForCharacterName(ByVal Name As String) As Character
        Return Nothing
    End Function
    Public Function GetLocationForLocationID(ByVal ID As Integer) As SceneLocation
        Return Nothing
    End Function
    Public Function GetLocationIDForLocation(ByVal Location As String) As SceneLocation
        Return Nothing
    End Function
    Public Function GetPayoffForPayoffID(ByVal ID As Integer) As ScenePayoff
        Return Nothing
    End Function
    Public Function GetSetupForPayoff(ByVal ScenePayoffID As Integer) As SceneSetup
        Return Nothing
    End Function
    Public Function AnyUnlinkedSetups() As Boolean
        Return False
    End Function
    Public Function AnyUnlinkedPayoffs() As Boolean
        Return False
    End Function
    Public Sub ResetOnBoardSceneCardSortOrder()
    End Sub
    Public Sub SetDatabaseSynchronous(ByVal Level As Integer)
    End Sub
    Public Function LoadScreenplay(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        Return True
    End Function
    Public Function LoadScriptElements(ByRef ErrorMessage As String) As Boolean
        Return True
    End Function
    Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
        _database = db
        Return True
    End Function
    Public Function Save(ByRef ErrorMessage As String) As Boolean
        Return True
    End Function
End Class
End Namespace
