-- Template of a story file (*.stcsf). The build makes the empty database from this text with the
-- sqlite3 command line tool; the program copies it out of resource SaveTheCat.Databases, key
-- SaveTheCatStory. It holds no rows: a new story gets its defaults from frmMain's
-- PopulateDefaultsInFile.
CREATE TABLE Screenplay (
    ScreenplayID INTEGER PRIMARY KEY,
    ScreenplayTitle TEXT NOT NULL DEFAULT '',
    Genre TEXT NOT NULL DEFAULT '',
    CreateDate DATETIME NOT NULL,
    PageCount INTEGER NOT NULL DEFAULT 0,
    OwnerFirstName TEXT NOT NULL DEFAULT '',
    OwnerLastName TEXT NOT NULL DEFAULT '',
    OwnerSerialNumber TEXT NOT NULL DEFAULT '',
    ScreenplayGUID TEXT NOT NULL DEFAULT '',
    WindowState INTEGER NOT NULL DEFAULT 0,
    ParentWindowWidth INTEGER NOT NULL DEFAULT 0,
    ParentWindowHeight INTEGER NOT NULL DEFAULT 0,
    LogLineSplitterDistance INTEGER NOT NULL DEFAULT 0,
    GeneralNotesSplitterDistance INTEGER NOT NULL DEFAULT 0,
    BeatsSplitterDistance INTEGER NOT NULL DEFAULT 0,
    BoardSplitterDistance INTEGER NOT NULL DEFAULT 0,
    BoardWidth INTEGER NOT NULL DEFAULT 0,
    BoardHeight INTEGER NOT NULL DEFAULT 0,
    BoardZoomFactor INTEGER NOT NULL DEFAULT 0,
    StandardFontSetting INTEGER NOT NULL DEFAULT 0,
    BoardView INTEGER NOT NULL DEFAULT 0,
    BigSceneView INTEGER NOT NULL DEFAULT 0,
    BigSceneSceneCardID INTEGER NOT NULL DEFAULT 0,
    BeatSectionShowing INTEGER NOT NULL DEFAULT 0,
    BeatSectionCharacterID INTEGER NOT NULL DEFAULT 0,
    BoardListSortMethod INTEGER NOT NULL DEFAULT 0,
    BoardListFilterColorID INTEGER NOT NULL DEFAULT 0,
    BoardListFilterCharacterID INTEGER NOT NULL DEFAULT 0,
    BoardListFilterLocationID INTEGER NOT NULL DEFAULT 0,
    GeneralNotesWidth INTEGER NOT NULL DEFAULT 0,
    GeneralNotesHeight INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE AttachedObject (
    AttachedObjectID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Title TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    TextDescription varchar(1000) NOT NULL DEFAULT '',
    ObjectType INTEGER NOT NULL DEFAULT 0,
    FileName TEXT NOT NULL DEFAULT '',
    PositionLeft INTEGER NOT NULL DEFAULT 0,
    PositionTop INTEGER NOT NULL DEFAULT 0,
    PercentageHorizontal REAL NOT NULL DEFAULT 0,
    PercentageVertical REAL NOT NULL DEFAULT 0,
    SizeHeight INTEGER NOT NULL DEFAULT 0,
    SizeWidth INTEGER NOT NULL DEFAULT 0,
    Color INTEGER NOT NULL DEFAULT 0,
    CurrentView INTEGER NOT NULL DEFAULT 0,
    LastFullImageWidth INTEGER NOT NULL DEFAULT 0,
    LastFullImageHeight INTEGER NOT NULL DEFAULT 0,
    AttachedObject BLOB,
    Thumbnail BLOB,
    MimeType varchar(30) NOT NULL DEFAULT ''
);
CREATE TABLE Beat (
    BeatID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    BeatNumber INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT ''
);
CREATE TABLE Character (
    CharacterID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    CharacterName TEXT NOT NULL DEFAULT '',
    Age TEXT NOT NULL DEFAULT '',
    Gender TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    Notes TEXT NOT NULL DEFAULT '',
    Wants TEXT NOT NULL DEFAULT '',
    Needs TEXT NOT NULL DEFAULT '',
    NeedsFixing1 TEXT NOT NULL DEFAULT '',
    NeedsFixing1Notes TEXT NOT NULL DEFAULT '',
    NeedsFixing2 TEXT NOT NULL DEFAULT '',
    NeedsFixing2Notes TEXT NOT NULL DEFAULT '',
    NeedsFixing3 TEXT NOT NULL DEFAULT '',
    NeedsFixing3Notes TEXT NOT NULL DEFAULT '',
    NeedsFixing4 TEXT NOT NULL DEFAULT '',
    NeedsFixing4Notes TEXT NOT NULL DEFAULT '',
    NeedsFixing5 TEXT NOT NULL DEFAULT '',
    NeedsFixing5Notes TEXT NOT NULL DEFAULT '',
    NeedsFixing6 TEXT NOT NULL DEFAULT '',
    NeedsFixing6Notes TEXT NOT NULL DEFAULT ''
);
CREATE TABLE CharacterObject (
    CharacterObjectID INTEGER PRIMARY KEY,
    CharacterID INTEGER NOT NULL DEFAULT 0,
    AttachedObjectID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT '',
    PrimaryDisplayFlag INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE ColorCode (
    ColorCodeID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT '',
    RedValue INTEGER NOT NULL DEFAULT 0,
    GreenValue INTEGER NOT NULL DEFAULT 0,
    BlueValue INTEGER NOT NULL DEFAULT 0,
    AlphaValue INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE GreenlightChecklistQuestion (
    GreenlightChecklistQuestionID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    QuestionNumber INTEGER NOT NULL DEFAULT 0,
    Answer TEXT NOT NULL DEFAULT ''
);
CREATE TABLE Logline (
    LoglineID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Logline TEXT NOT NULL DEFAULT '',
    CurrentLoglineFlag INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE SceneCard (
    SceneCardID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Heading TEXT NOT NULL DEFAULT '',
    SceneLocationID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT '',
    Notes TEXT NOT NULL DEFAULT '',
    Script TEXT NOT NULL DEFAULT '',
    EmotionalChange TEXT NOT NULL DEFAULT '',
    EmotionalChangeType INTEGER NOT NULL DEFAULT 0,
    Conflict TEXT NOT NULL DEFAULT '',
    BeatCardNumber INTEGER NOT NULL DEFAULT 0,
    PageNumber TEXT NOT NULL DEFAULT '',
    PositionLeft INTEGER NOT NULL DEFAULT 0,
    PositionTop INTEGER NOT NULL DEFAULT 0,
    PercentageHorizontal REAL NOT NULL DEFAULT 0,
    PercentageVertical REAL NOT NULL DEFAULT 0,
    OnBoard INTEGER NOT NULL DEFAULT 0,
    SortOrder INTEGER NOT NULL DEFAULT 0,
    StartDateTime DATETIME NOT NULL,
    EndDateTime DATETIME NOT NULL,
    ColorLegend1ID INTEGER NOT NULL DEFAULT 0,
    ColorLegend2ID INTEGER NOT NULL DEFAULT 0,
    ColorLegend3ID INTEGER NOT NULL DEFAULT 0,
    ColorLegend4ID INTEGER NOT NULL DEFAULT 0,
    ColorLegend5ID INTEGER NOT NULL DEFAULT 0,
    ColorLegend6ID INTEGER NOT NULL DEFAULT 0,
    SceneNumber TEXT NOT NULL DEFAULT '',
    CurrentBeatSection INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE SceneCardCharacter (
    SceneCardCharacterID INTEGER PRIMARY KEY,
    SceneCardID INTEGER NOT NULL DEFAULT 0,
    CharacterID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT ''
);
CREATE TABLE SceneCardObject (
    SceneCardObjectID INTEGER PRIMARY KEY,
    SceneCardID INTEGER NOT NULL DEFAULT 0,
    AttachedObjectID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT '',
    PrimaryDisplayFlag INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE SceneLocation (
    SceneLocationID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Location TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    Notes TEXT NOT NULL DEFAULT ''
);
CREATE TABLE SceneLocationObject (
    SceneLocationObjectID INTEGER PRIMARY KEY,
    SceneLocationID INTEGER NOT NULL DEFAULT 0,
    AttachedObjectID INTEGER NOT NULL DEFAULT 0,
    Description TEXT NOT NULL DEFAULT '',
    PrimaryDisplayFlag INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE ScenePayoff (
    ScenePayoffID INTEGER PRIMARY KEY,
    SceneCardID INTEGER NOT NULL DEFAULT 0,
    ScenePayoff TEXT NOT NULL DEFAULT ''
);
CREATE TABLE SceneSetup (
    SceneSetupID INTEGER PRIMARY KEY,
    SceneCardID INTEGER NOT NULL DEFAULT 0,
    SceneSetup TEXT NOT NULL DEFAULT '',
    ScenePayoffID INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE ScriptElement (
    ScriptElementID INTEGER PRIMARY KEY,
    ElementType TEXT NOT NULL DEFAULT '',
    LeftIndent REAL NOT NULL DEFAULT 0,
    RightIndent REAL NOT NULL DEFAULT 0,
    Alignment TEXT NOT NULL DEFAULT ''
);
CREATE TABLE ScriptPart (
    ScriptPartID INTEGER PRIMARY KEY,
    SceneCardID INTEGER NOT NULL DEFAULT 0,
    SortOrder INTEGER NOT NULL DEFAULT 0,
    ElementTypeID INTEGER NOT NULL DEFAULT 0,
    ScriptText TEXT NOT NULL DEFAULT ''
);
CREATE TABLE StickyNote (
    StickyNoteID INTEGER PRIMARY KEY,
    ScreenplayID INTEGER NOT NULL DEFAULT 0,
    Title TEXT NOT NULL DEFAULT '',
    Note TEXT NOT NULL DEFAULT '',
    TextNote varchar(1000) NOT NULL DEFAULT '',
    PositionLeft INTEGER NOT NULL DEFAULT 0,
    PositionTop INTEGER NOT NULL DEFAULT 0,
    PercentageHorizontal REAL NOT NULL DEFAULT 0,
    PercentageVertical REAL NOT NULL DEFAULT 0,
    SizeHeight INTEGER NOT NULL DEFAULT 0,
    SizeWidth INTEGER NOT NULL DEFAULT 0,
    Color INTEGER NOT NULL DEFAULT 0
);
