-- Template of the master file (*.stcmf). The build makes the empty database from this text with
-- the sqlite3 command line tool; the program copies it out of resource SaveTheCat.Databases, key
-- SaveTheCatUserData.
CREATE TABLE UserInformation (
    UserInformationID INTEGER PRIMARY KEY,
    SerialNumber TEXT NOT NULL DEFAULT '',
    FirstName TEXT NOT NULL DEFAULT '',
    LastName TEXT NOT NULL DEFAULT '',
    EmailAddress TEXT NOT NULL DEFAULT ''
);
CREATE TABLE ColorCode (
    ColorCodeID INTEGER PRIMARY KEY,
    Description TEXT NOT NULL DEFAULT '',
    RedValue INTEGER NOT NULL DEFAULT 0,
    GreenValue INTEGER NOT NULL DEFAULT 0,
    BlueValue INTEGER NOT NULL DEFAULT 0,
    AlphaValue INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE AttachedObject (
    AttachedObjectID INTEGER PRIMARY KEY,
    Title TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    ObjectType INTEGER NOT NULL DEFAULT 0,
    AttachedObject TEXT NOT NULL DEFAULT '',
    FileName TEXT NOT NULL DEFAULT '',
    Thumbnail TEXT NOT NULL DEFAULT ''
);
CREATE TABLE StickyNote (
    StickyNoteID INTEGER PRIMARY KEY,
    Title TEXT NOT NULL DEFAULT '',
    Note TEXT NOT NULL DEFAULT '',
    PositionLeft INTEGER NOT NULL DEFAULT 0,
    PositionTop INTEGER NOT NULL DEFAULT 0,
    PercentageHorizontal REAL NOT NULL DEFAULT 0,
    PercentageVertical REAL NOT NULL DEFAULT 0
);
CREATE TABLE Category (
    CategoryID INTEGER PRIMARY KEY,
    Description TEXT NOT NULL DEFAULT ''
);
CREATE TABLE StickNoteCategory (
    StickyNoteCategoryID INTEGER PRIMARY KEY,
    StickyNoteID INTEGER NOT NULL DEFAULT 0,
    CategoryID INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE StickyObject (
    StickyObjectID INTEGER PRIMARY KEY,
    StickyNoteID INTEGER NOT NULL DEFAULT 0,
    PrimaryDisplayFlag INTEGER NOT NULL DEFAULT 0,
    AttachedObjectID INTEGER NOT NULL DEFAULT 0
);
CREATE TABLE DefaultSetting (
    DefaultSettingID INTEGER PRIMARY KEY,
    Setting TEXT NOT NULL DEFAULT '',
    Value TEXT NOT NULL DEFAULT ''
);
CREATE TABLE TipHistory (
    TipHistoryID INTEGER PRIMARY KEY,
    LastUsed DATETIME NOT NULL
);
