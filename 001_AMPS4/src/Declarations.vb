Option Strict On

Namespace AMPS4
''' <summary>
''' UNGUELTIG is -1, outside the two real formats 1 and 2, so it never equals either of them.
''' </summary>
Public Enum SyncLyricTimeFormat As Short
    UNGUELTIG = -1
    ''' <summary>
    ''' SYLT frame format found in .mp3 files
    ''' </summary>
    MPEGFRAMES = 1
    ''' <summary>
    ''' LRC file format
    ''' </summary>
    MILLISEKUNDEN = 2
End Enum
''' <summary>
''' -1 and 0 are what CShort gives for True and False, so a Boolean "is a file name" flag converts
''' directly to AS_FILENAME or AS_PICTURE.
''' </summary>
Public Enum PictureLink As Short
    ''' <summary>
    ''' Picture from a file
    ''' </summary>
    AS_FILENAME = -1
    ''' <summary>
    ''' Picture as data in the sound file
    ''' </summary>
    AS_PICTURE = 0
End Enum

Public Enum CellColor As Integer
    Normal = 0
    Blue = 1
    Red = 2
    Invalid = 3
    Purple = 4
    ' Other names the code gives these colours.
    FavoritesList = Red
    CurrentSet = Blue
    ToDoList = Purple
    InDecay = Invalid
    Line = Invalid
    NonCommercialOK = Normal
    Black = Normal
    White = Normal
    Clear = Normal
End Enum
Public Enum FXPlayState
    Stopped = 0
    Playing = 1
    isStopped = Stopped
    isPlaying = Playing
    FXclear = Stopped
    FXPlaying = Playing
End Enum
''' <summary>
''' Each value is the scale in percent: Zoom125 means a factor of 125 / 100 = 1.25, and None is 100,
''' a factor of 1.0. Zoom80 is the only step below normal size.
''' </summary>
Public Enum AmpsZoom As Integer
    Zoom80 = 80
    None = 100
    Zoom125 = 125
    Zoom150 = 150
    Zoom175 = 175
    Zoom200 = 200
    Zoom225 = 225
    Zoom250 = 250
    Zoom100 = None
    ' Fit keeps the size the host gives the panel.
    Fit = None
End Enum
''' <summary>
''' Values are explicit and run without gaps from 0 to 95, so members can be reordered without
''' changing any number. A new key should take 96 so that no existing value moves. After the keys
''' stand the other names the code gives the same fields, each equal to its key.
''' </summary>
Public Enum FieldKeyValue
    UserField = 0
    Title = 1
    FileName = 2
    FilePath = 3
    FileExtension = 4
    FullPath = 5
    Length = 6
    LastPlayed = 7
    Type = 8
    ShowForGroup = 9
    FlagMark = 10
    SpeedAdjustment = 11
    PitchAdjustment = 12
    VolumeAdjustment = 13
    Valid = 14
    DisplayTitle = 15
    Notes = 16
    Lyrics = 17
    TypeID = 18
    ID = 19
    FileModified = 20
    TitleHEB = 21
    DisplayTitle2 = 22
    SongLastPlayed = 23
    NotesHEB = 24
    LyricsHEB = 25
    SongAdded = 26
    LastFlagged = 27
    SongChanged = 28
    LastMarked = 29
    TotalPlays = 30
    ID3Title = 31
    ID3Artist = 32
    ID3Genre = 33
    ID3Year = 34
    ID3Comment = 35
    ID3Album = 36
    Categories = 37
    vmm_Display = 38
    vmm_DisplayH = 39
    ID3Track = 40
    ID3BPM = 41
    BPM = 42
    TypeHebrew = 43
    Bitrate = 44
    Language = 45
    Key = 46
    Hidden = 47
    Keywords = 48
    Subfolder = 49
    Group = 50
    BookMarker = 51
    PlayButton = 52
    IsAmpsUrl = 53
    Items = 54
    DateStarted = LastPlayed
    TimeToPlay = 56
    Description = 57
    LyricsHebFile = 58
    EventDate = 59
    ImsRefreshDate = 60
    DanceDance = 61
    DanceDanceheb = 62
    DanceDate = 63
    DanceYear = 64
    DanceArtist = 65
    DanceArtistheb = 66
    DanceChoreo = 67
    DanceChoreoheb = 68
    DanceLable = 69
    DanceDescriptionheb = 70
    Setup = 71
    SetupHebrew = 72
    Count = 73
    CountHebrew = 74
    Tags = 75
    TagsHebrew = 76
    FileNameHeb = 77
    ParentFileName = 78
    FolderName = 79
    FolderNameHeb = 80
    SongLengthExtra = 81
    MixLevel = 82
    ID_DK = 83
    ID_VK = 84
    ID_Custom = 85
    DancebookSongID = 86
    RecordingID = 87
    InfoID = 88
    NoPerform = 89
    Publisher5 = 90
    StartPosition = 91
    EndPosition = 92
    PlayWith = 93
    keyCatalogEAlternativeTitle = 94
    keyCatalogHAlternativeTitle = 95
    Name = Title
    Performer = Title
    ENGLISH_TITLE = Title
    Last_Name = Title
    tagEnglishSongTitleValue = Title
    Artist = FileName
    Path = FilePath
    FileType = FileExtension
    SourceFile = FullPath
    File = FullPath
    FileLength = Length
    SongLength = Length
    Duration = Length
    PlayTime = Length
    DateLastPlayed = LastPlayed
    SongType = Type
    Song_Type = Type
    TypeName = Type
    SongTypeID = Type
    MediumKind = Type
    Show = ShowForGroup
    SongShow = ShowForGroup
    FlagColor = FlagMark
    Color = FlagMark
    AdptSpeed = SpeedAdjustment
    Speed = SpeedAdjustment
    PitchAdjust = PitchAdjustment
    Pitch = PitchAdjustment
    Volume = VolumeAdjustment
    TrackVolume = VolumeAdjustment
    SongThru = VolumeAdjustment
    MissingFile = Valid
    Note = Notes
    SongCode = ID
    SourceFileModifiedDate = FileModified
    ModifiedOn = FileModified
    TitleHebrew = TitleHEB
    Hebrew_Data = TitleHEB
    NameHeb = TitleHEB
    NameHebrew = TitleHEB
    TransliteratedTitle = TitleHEB
    HebrewName = TitleHEB
    ParsedHeb = TitleHEB
    Title2 = TitleHEB
    AltLangName = TitleHEB
    tagHebrewSongTitleValue = TitleHEB
    SongDateLastPlayed = SongLastPlayed
    NoteHebrew = NotesHEB
    AddedOn = SongAdded
    DateAdded = SongAdded
    DateTimeRecord = SongAdded
    ShowDate = LastMarked
    PlayCount = TotalPlays
    PlayHistory = TotalPlays
    tagEnglishArtistValue = ID3Title
    tagHebrewArtistValue = ID3Artist
    tagSongYearValue = ID3Year
    PerformanceTime = Categories
    SongTypeHebrew = TypeHebrew
    Song_Type_Hebrew = TypeHebrew
    TypeName_HEB = TypeHebrew
    HEBREW_TYPE = TypeHebrew
    MediumType = TypeHebrew
End Enum
''' <summary>
''' Values are explicit, 0 to 3. The other names the code gives the same sources stand beside
''' them, in an order that keeps ToString (a binary search over the values in declaration order)
''' on LocalPlay, SentUnconfirmed, SentConfirmed and Received, the names the live history file keeps.
''' </summary>
Public Enum LiveSongSource
    Local = 0
    play = 0
    LocalPlay = 0
    Pending = 1
    SentUnconfirmed = 1
    IptCandidate = 1
    SentConfirmed = 2
    Confirmed = 2
    IptConfirmed = 2
    Received = 3
    IptReceived = 3
    Remote = 3
    Machine = 3
End Enum

''' <summary>
''' All values in this enum are below Integer.MaxValue. The UInteger base keeps it the same type as
''' MP4FRAMES and WAVFRAMES.
''' </summary>
Public Enum ID3V2FRAMES As UInteger
    ' The first list is from id3tag.h:

    ID3F_AENC = 1095061059

    ' Attached picture
    ID3F_APIC = 1095780675

    ID3F_ASPI = 1095979081

    ID3F_CHAP = 1128808784

    ID3F_COMM = 1129270605

    ID3F_COMR = 1129270610

    ID3F_CTOC = 1129598787

    ID3F_ENCR = 1162756946

    ID3F_EQU2 = 1162958130

    ID3F_EQUA = 1162958145

    ID3F_ETCO = 1163150159

    ID3F_GEOB = 1195724610

    ID3F_GRID = 1196575044

    ID3F_IPLS = 1229999187

    ID3F_LINK = 1279872587

    ID3F_MCDI = 1296254025

    ID3F_MLLT = 1296845908

    ID3F_OWNE = 1331121733

    ID3F_PCNT = 1346588244

    ID3F_POPM = 1347375181

    ID3F_POSS = 1347375955

    ID3F_PRIV = 1347570006

    ' Buffer size
    ID3F_RBUF = 1380078918

    ID3F_RVA2 = 1381384498
    ID3F_RVAD = 1381384516

    ' Reverb
    ID3F_RVRB = 1381388866

    ID3F_SEEK = 1397048651

    ID3F_SIGN = 1397311310

    ID3F_SYLT = 1398361172

    ID3F_SYTC = 1398363203

    ID3F_TALB = 1413565506

    ID3F_TBPM = 1413632077

    ID3F_TCMP = 1413696848

    ' composer
    ID3F_TCOM = 1413697357
    ' content type
    ID3F_TCON = 1413697358

    ' copyright
    ID3F_TCOP = 1413697360

    ' date, four digits (DDMM)
    ID3F_TDAT = 1413759316

    ' encoding time
    ID3F_TDEN = 1413760334

    ID3F_TDLY = 1413762137
    ID3F_TDOR = 1413762898

    ' recording time
    ID3F_TDRC = 1413763651

    ID3F_TDRL = 1413763660

    ' tagging date, four digits (MMYY)
    ID3F_TDTG = 1413764167

    ' encoded by
    ID3F_TENC = 1413828163

    ' lyricist
    ID3F_TEXT = 1413830740

    ID3F_TFLT = 1413893204

    ' time, four digits (HHMM)
    ID3F_TIME = 1414090053

    ' involved people
    ID3F_TIPL = 1414090828

    ' content group description
    ID3F_TIT1 = 1414091825

    ' title
    ID3F_TIT2 = 1414091826

    ' subtitle/description refinement
    ID3F_TIT3 = 1414091827

    ' initial key
    ID3F_TKEY = 1414219097

    ' language
    ID3F_TLAN = 1414283598

    ' length in ms
    ID3F_TLEN = 1414284622

    ' musician credits
    ID3F_TMCL = 1414349644

    ID3F_TMED = 1414350148

    ' mood
    ID3F_TMOO = 1414352719

    ' original title
    ID3F_TOAL = 1414480204

    ' filename
    ID3F_TOFN = 1414481486

    ' original lyricist
    ID3F_TOLY = 1414483033

    ' original artist
    ID3F_TOPE = 1414484037

    ' original release in 4 digits
    ID3F_TORY = 1414484569

    ' file owner
    ID3F_TOWN = 1414485838

    ' lead artist/soloist
    ID3F_TPE1 = 1414546737

    ' band/orchestra/accompaniment
    ID3F_TPE2 = 1414546738

    ' conductor
    ID3F_TPE3 = 1414546739

    ' modified by (SINGER)
    ID3F_TPE4 = 1414546740

    ID3F_TPOS = 1414549331

    ' produced notice
    ID3F_TPRO = 1414550095

    ' publisher
    ID3F_TPUB = 1414550850

    ' track number
    ID3F_TRCK = 1414677323

    ' recording date
    ID3F_TRDA = 1414677569

    ' radio station name
    ID3F_TRSN = 1414681422

    ' radio station owner
    ID3F_TRSO = 1414681423

    ID3F_TSIZ = 1414744410

    ID3F_TSO2 = 1414745906

    ID3F_TSOA = 1414745921

    ID3F_TSOC = 1414745923

    ID3F_TSOP = 1414745936

    ID3F_TSOT = 1414745940

    ID3F_TSRC = 1414746691
    ID3F_TSSE = 1414746949

    ID3F_TSST = 1414746964

    ' user defined text information
    ID3F_TXXX = 1415075928

    ID3F_TYER = 1415136594

    ' Unique file ID
    ID3F_UFID = 1430669636
    ' Terms of Use, das Kann z.B. text, oder eine URL Adresse wo die Rechte Textlich niedergeschrieben sind
    ID3F_USER = 1431520594

    ID3F_USLT = 1431522388

    ' url: commercial info
    ID3F_WCOM = 1464029005

    ' url: copyright info
    ID3F_WCOP = 1464029008

    ' url file info
    ID3F_WOAF = 1464811846
    ' url: Artist
    ID3F_WOAR = 1464811858
    ' url: Audio source
    ID3F_WOAS = 1464811859

    ID3F_WORS = 1464816211
    ' url: Payment
    ID3F_WPAY = 1464877401
    ' url: Publisher
    ID3F_WPUB = 1464882498

    ' user defined link information
    ID3F_WXXX = 1465407576
End Enum
''' <summary>
''' CInt(True) is -1 in Visual Basic, not 1, so a Boolean lock flag has to be mapped to OnlyRead
''' explicitly rather than cast.
''' </summary>
Public Enum ReadOnlyValue
    ''' <summary>
    ''' The Field's Lock Value is False, making it user writable.
    ''' </summary>
    ReadWrite = 0
    ''' <summary>
    ''' The Field's Lock value is True, making it nonwritable by the user.
    ''' </summary>
    OnlyRead = 1
End Enum
Public Enum AlwaysHiddenValue
    ''' <summary>
    ''' Neither Always Hidden in Field or Library
    ''' </summary>
    Normal = 0
    ''' <summary>
    ''' Always Hidden in Field
    ''' </summary>
    AlwaysHidden = 1
    ''' <summary>
    ''' Always Hidden in Field but can be individually overriden per Library
    ''' </summary>
    AlwaysHiddenInField = 2
    ''' <summary>
    ''' Since Always Hidden is false in Field, This field will be always hidden in Library
    ''' </summary>
    AlwaysHiddenInLibrary = 3
End Enum

''' <summary>
''' Values are implicit, 0 to 2 in declaration order. Adding a member anywhere but the end shifts
''' the values that follow.
''' </summary>
Public Enum DataSource
    StringData
    MemoData
    FileData
    RichText = MemoData
    File = FileData
    ' Values the program derives (from play lists or other fields) rather than stores.
    Computed = 3
    PlayList = 4
End Enum
''' <summary>
''' Several members are above Integer.MaxValue (2841734242 is larger than 2147483647), so the base
''' type must stay UInteger and CInt on such a value throws an OverflowException.
''' </summary>
Public Enum MP4FRAMES As UInteger
    MP4_ALBUM = 2841734242UI
    MP4_ARTIST = 2839630420UI
    MP4_AUTHOR = 2841736564UI

    MP4_ALBUMARTIST = 1631670868
    MP4_BEATSPERMINUTE = 1953329263
    MP4_CATEGORY = 1667331175
    MP4_CDSETNUMBER = 543454059
    ''' <summary>
    ''' MP4TAG_DISC_NUMBER        = MAKEFOURCC_LE( 'd', 'i', 's', 'k' );
    ''' </summary>
    MP4_DISCNUMBER = 1684632427
    ''' <summary>
    ''' MP4TAG_COMMENT            = MAKEFOURCC_BE( 0xA9, 'c',  'm',  't' )
    ''' </summary>
    MP4_COMMENT = 2841865588UI
    MP4_COMPOSER = 2843177588UI
    MP4_COMPILATION = 1668311404
    ''' <summary>
    ''' MP4TAG_DAY                = MAKEFOURCC_BE( 0xA9, 'd',  'a',  'y' )
    ''' </summary>
    MP4_DAY = 2841928057UI
    MP4_COPYRIGHT = 2841866361UI
    ''' <summary>
    ''' MP4_CREATEDATE has the same value as MP4_DAY, so a value read from a file matches both names
    ''' and Enum.ToString may return either one. Compare these by value, not by name.
    ''' </summary>
    MP4_CREATEDATE = 2841928057UI
    MP4_DESCRIPTION = 2841929075UI
    MP4_INFORMATION = 2842259046UI
    MP4_DIRECTOR = 2841930098UI
    MP4_DISCLAIMER = 2841930099UI
    MP4_ENCODER = 2842980207UI
    MP4_GROUPING = 2842129008UI
    MP4_KEYWORD = 1801812343
    MP4_LYRICS = 2842458482UI
    ''' <summary>
    ''' MP4TAG_TITLE              = MAKEFOURCC_BE( 0xA9, 'n',  'a',  'm' )
    ''' </summary>
    MP4_TITLE = 2842583405UI
    MP4_NETURL = 2843046508UI
    MP4_ORIGINALARTIST = 2842652773UI
    MP4_ORIGINALFORMAT = 2842062196UI
    MP4_ORIGINALSOURCE = 2842915427UI
    MP4_PERFORMER = 2842718822UI
    MP4_PRODUCER = 2842718820UI
    MP4_RATING = 1918989413
    MP4_WARNING = 2843177582UI
End Enum
Public Enum WAVFRAMES As UInteger
    ' archival location. indicates where the subject of the file is archived.
    WAV_IARL = 1229017676
    ' artist. lists the artist of the original subject of the file. 
    WAV_IART = 1229017684
    ' commisioned. lists the name of the person or organization that commissioned the subject of the file.
    WAV_ICMS = 1229147475
    ' comments. provides general comments about the file or the subject of the file.
    WAV_ICMT = 1229147476
    ' copyright. records the copyright information for the file.
    WAV_ICOP = 1229147984
    ' creation date. specifies the date the subject of the file was created.
    WAV_ICRD = 1229148740
    ' cropped. describes whether an image has been cropped and, if so, how it was cropped.
    WAV_ICRP = 1229148752
    ' dimensions. specifies the size of the original subject of the file.
    WAV_IDIM = 1229211981
    ' dots per inch. stores dots per inch setting of the digitizer used to produce the file.
    WAV_IDPI = 1229213769
    ' engineer. stores the name of the engineer who worked on the file.
    WAV_IENG = 1229278791
    ' genre. describes the original work, such as, landscape, portrait, still life, etc.
    WAV_IGNR = 1229409874
    ' keywords. provides a list of keywords that refer to the file or subject of the file.
    WAV_IKEY = 1229669721
    ' lightness. Describes the changes in lightness settings on the digitizer required to produce the file.
    WAV_ILGT = 1229735764
    ' medium. describes the original subject of the file, such as, computer image, drawing, lithograph.
    WAV_IMED = 1229800772
    ' name. stores the title of the subject of the file, such as, Seattle From Above.
    WAV_INAM = 1229865293
    ' palette setting. Specifies the number of colors requested when digitizing an image.
    WAV_IPLT = 1229999188
    ' product. specifies the name of the title the file was originally intended for.
    WAV_IPRD = 1230000708
    WAV_IRTD = 1230132292
    ' subject. describes the contents of the file, such as, Aerial view of Seattle.
    WAV_ISBJ = 1230193226
    ' software. identifies the name of the software package used to create the file.
    WAV_ISFT = 1230194260
    ' sharpness. identifies the changes in sharpness for the digitizer required to produce the file.
    WAV_ISHP = 1230194768
    ' source. identifies the name of the person or organization who supplied the original subject.
    WAV_ISRC = 1230197315
    ' source form. identifies the original form of the material that was digitized, such as slide.
    WAV_ISRF = 1230197318
    ' technician. identifies the technician who digitized the subject file.
    WAV_ITCH = 1230259016
    WAV_ITRK = 1230262859
End Enum

End Namespace
