-- The AMPS4 library database (<RootPath>database\4\<name>.mdb): the template "Standard" that
-- HeadStart and dbmngr copy from <app>\Templates\. The build (stubs/Jet/Jet.csproj) makes
-- Standard.mdb from this file with sqlite3.
-- The Access engine's stand-in (stubs/Jet) keeps an .mdb as a SQLite file, so this is SQLite SQL
-- with Jet's type names, which the stand-in hands on as Jet does: COUNTER and LONG as Int32,
-- YESNO as Boolean, DATETIME as Date, TEXT and MEMO as String. Text compares without regard to
-- case, as in Jet (COLLATE NOCASE).
--
-- Fields rows: the built-in fields, one per FieldKeyValue key 1 to 43 (Declarations.vb), with
-- ID = Key; key 0 marks a user field, added by the program from ID 44 on. Only these keys have a
-- row. A FieldKeyValue member that names one of these fields takes its number; a member with a
-- number of its own (44 and up) that holds song data needs a row here too.
-- DataSource: 0 text in FieldData, 1 memo (FieldData holds the MemoData ID), 2 file (FieldData
-- holds the path). AlwaysHidden 1: internal, shown nowhere. ReadOnly 1: not editable by the user.

CREATE TABLE Songs (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  FilePath TEXT COLLATE NOCASE,
  FileName TEXT COLLATE NOCASE,
  FileExt TEXT COLLATE NOCASE,
  Name TEXT COLLATE NOCASE,
  Length LONG DEFAULT 0,
  TypeID LONG DEFAULT 1,
  Flag LONG DEFAULT 0,
  Valid LONG DEFAULT 0,
  VolumeAdjustment LONG DEFAULT 0,
  Categories TEXT COLLATE NOCASE,
  SongAdded DATETIME,
  SongChanged DATETIME,
  SongLastPlayed DATETIME,
  LastFlagged DATETIME,
  FileModified DATETIME
);

CREATE TABLE SongGroup (
  SongID LONG,
  GroupID LONG,
  PitchAdjustment LONG DEFAULT 0,
  SpeedAdjustment LONG DEFAULT 0,
  Show YESNO DEFAULT 0,
  LastPlayed DATETIME,
  LastMarked DATETIME,
  TotalPlays LONG DEFAULT 0,
  BPM TEXT COLLATE NOCASE,
  PRIMARY KEY (SongID, GroupID)
);

CREATE TABLE History (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SongID LONG,
  At DATETIME,
  GroupID LONG
);
CREATE INDEX HistorySong ON History (SongID);

CREATE TABLE Fields (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Key LONG DEFAULT 0,
  Name TEXT COLLATE NOCASE,
  Language TEXT COLLATE NOCASE DEFAULT 'ENG',
  AltLangName TEXT COLLATE NOCASE,
  DataSource LONG DEFAULT 0,
  AlwaysHidden LONG DEFAULT 0,
  AutoComplete YESNO DEFAULT 0,
  LibraryHide YESNO DEFAULT 0,
  PropertyHide YESNO DEFAULT 0,
  LibraryZOrder LONG DEFAULT 0,
  PropertyZOrder LONG DEFAULT 0,
  LibraryWidth LONG DEFAULT 100,
  ImageID LONG DEFAULT 0,
  ReadOnly LONG DEFAULT 0,
  MouseOverText TEXT COLLATE NOCASE
);

CREATE TABLE FieldData (
  FieldID LONG,
  SongID LONG,
  Data TEXT COLLATE NOCASE
);
CREATE INDEX FieldDataSong ON FieldData (SongID);

CREATE TABLE MemoData (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SongID LONG,
  Data MEMO COLLATE NOCASE
);

CREATE TABLE Types (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name TEXT COLLATE NOCASE,
  AltLangName TEXT COLLATE NOCASE,
  Color TEXT COLLATE NOCASE,
  SubType LONG DEFAULT 0,
  zOrder LONG DEFAULT 0,
  HideTab YESNO DEFAULT 0
);

CREATE TABLE Groups (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name TEXT COLLATE NOCASE,
  Active YESNO DEFAULT 0,
  zOrder LONG DEFAULT 0
);

CREATE TABLE Categories (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name TEXT COLLATE NOCASE,
  AltLangName TEXT COLLATE NOCASE,
  CharID TEXT COLLATE NOCASE,
  ButtonID LONG DEFAULT 0
);

CREATE TABLE PlayLists (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name TEXT COLLATE NOCASE,
  ListAdded DATETIME,
  LastModified DATETIME
);

CREATE TABLE PlayListSongs (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SongID LONG,
  PlayListID LONG,
  PitchAdjustment LONG DEFAULT 0,
  SpeedAdjustment LONG DEFAULT 0,
  StartPoint LONG DEFAULT 0,
  EndPoint LONG DEFAULT 0,
  zOrder LONG DEFAULT 0,
  StopAfterPlaying YESNO DEFAULT 0
);
CREATE INDEX PlayListSongsList ON PlayListSongs (PlayListID);

CREATE TABLE Settings (
  Name TEXT COLLATE NOCASE PRIMARY KEY,
  Value MEMO COLLATE NOCASE
);

CREATE TABLE MusicPaths (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name TEXT COLLATE NOCASE,
  AltLangName TEXT COLLATE NOCASE,
  Path TEXT COLLATE NOCASE,
  zOrder LONG DEFAULT 0
);

CREATE TABLE Dictionary (
  Key LONG,
  Language TEXT COLLATE NOCASE,
  Plural YESNO DEFAULT 0,
  Word TEXT COLLATE NOCASE
);

-- Type 1 is the default type (SongType.GetDefault; Delete moves songs to it); group 1 is the
-- default group, switched on.
INSERT INTO Types (ID, Name, AltLangName, Color, SubType, zOrder) VALUES (1, 'General', 'כללי', '', 0, 0);
INSERT INTO Groups (ID, Name, Active, zOrder) VALUES (1, 'Default', 1, 0);

INSERT INTO Fields (ID, Key, Name, Language, AltLangName, DataSource, AlwaysHidden, LibraryHide, ReadOnly, LibraryWidth, ImageID) VALUES
  (1, 1, 'Title', 'ENG', NULL, 0, 0, 0, 0, 250, 0),
  (2, 2, 'File Name', 'ENG', NULL, 0, 0, 1, 1, 150, 0),
  (3, 3, 'File Path', 'ENG', NULL, 0, 0, 1, 1, 200, 0),
  (4, 4, 'Extension', 'ENG', NULL, 0, 0, 1, 1, 50, 0),
  (5, 5, 'Full Path', 'ENG', NULL, 0, 0, 1, 0, 300, 0),
  (6, 6, 'Length', 'ENG', NULL, 0, 0, 0, 1, 60, 0),
  (7, 7, 'Last Played', 'ENG', NULL, 0, 0, 0, 1, 120, 0),
  (8, 8, 'Type', 'ENG', NULL, 0, 0, 0, 0, 100, 0),
  (9, 9, 'Show', 'ENG', NULL, 0, 0, 0, 0, 50, 0),
  (10, 10, 'Flag', 'ENG', NULL, 0, 0, 0, 0, 40, 0),
  (11, 11, 'Speed', 'ENG', NULL, 0, 0, 0, 0, 60, 0),
  (12, 12, 'Pitch', 'ENG', NULL, 0, 0, 0, 0, 60, 0),
  (13, 13, 'Volume', 'ENG', NULL, 0, 0, 0, 0, 60, 0),
  (14, 14, 'Valid', 'ENG', NULL, 0, 0, 1, 1, 50, 0),
  (15, 15, 'Display Title', 'ENG', NULL, 0, 1, 1, 1, 100, 0),
  (16, 16, 'Notes', 'ENG', NULL, 1, 0, 1, 0, 100, 0),
  (17, 17, 'Lyrics', 'ENG', NULL, 2, 0, 1, 0, 100, 0),
  (18, 18, 'Type ID', 'ENG', NULL, 0, 1, 1, 1, 50, 0),
  (19, 19, 'ID', 'ENG', NULL, 0, 1, 1, 1, 50, 0),
  (20, 20, 'File Modified', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (21, 21, 'שם', 'HEB', 'Title (Hebrew)', 0, 0, 0, 0, 250, 0),
  (22, 22, 'Display Title 2', 'ENG', NULL, 0, 1, 1, 1, 100, 0),
  (23, 23, 'Song Last Played', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (24, 24, 'הערות', 'HEB', 'Notes (Hebrew)', 1, 0, 1, 0, 100, 0),
  (25, 25, 'מילים', 'HEB', 'Lyrics (Hebrew)', 2, 0, 1, 0, 100, 0),
  (26, 26, 'Added', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (27, 27, 'Last Flagged', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (28, 28, 'Changed', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (29, 29, 'Last Marked', 'ENG', NULL, 0, 0, 1, 1, 120, 0),
  (30, 30, 'Total Plays', 'ENG', NULL, 0, 0, 1, 1, 60, 0),
  (31, 31, 'id3_Title', 'ENG', NULL, 0, 0, 1, 0, 150, 0),
  (32, 32, 'id3_Artist', 'ENG', NULL, 0, 0, 1, 0, 150, 0),
  (33, 33, 'id3_Genre', 'ENG', NULL, 0, 0, 1, 0, 100, 0),
  (34, 34, 'id3_Year', 'ENG', NULL, 0, 0, 1, 0, 60, 0),
  (35, 35, 'id3_Comment', 'ENG', NULL, 0, 0, 1, 0, 150, 0),
  (36, 36, 'id3_Album', 'ENG', NULL, 0, 0, 1, 0, 150, 0),
  (37, 37, 'Categories', 'ENG', NULL, 0, 0, 0, 0, 100, 21),
  (38, 38, 'vmm_Display', 'ENG', NULL, 0, 0, 1, 0, 150, 0),
  (39, 39, 'vmm_DisplayH', 'HEB', NULL, 0, 0, 1, 0, 150, 0),
  (40, 40, 'id3_Track', 'ENG', NULL, 0, 0, 1, 0, 50, 0),
  (41, 41, 'id3_BPM', 'ENG', NULL, 0, 0, 1, 0, 50, 0),
  (42, 42, 'BPM', 'ENG', NULL, 0, 0, 0, 0, 50, 0),
  (43, 43, 'סוג', 'HEB', 'Type (Hebrew)', 0, 0, 0, 0, 100, 0);
UPDATE Fields SET LibraryZOrder = Key, PropertyZOrder = Key;
