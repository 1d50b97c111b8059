''' <summary>
''' 1 and 2 are the time stamp format byte of timed ID3v2 frames such as SYLT and ETCO; -1 lies
''' outside the values that byte defines.
''' </summary>
Public Enum SyncLyricTimeFormat As Short
    UNGUELTIG = -1
    MPEGFRAMES = 1
    MILLISEKUNDEN = 2
End Enum

''' <summary>
''' The default value 0 of an unset field or variable is AS_PICTURE; AS_FILENAME is -1, the only
''' nonzero member.
''' </summary>
Public Enum PictureLink As Short
    AS_FILENAME = -1
    AS_PICTURE = 0
End Enum

''' <summary>
''' Each value packs the four ASCII characters of a frame ID, first character in the top byte, so it
''' equals the header's ID bytes read as a big-endian 32-bit number, e.g. TIT2 = &amp;H54 &lt;&lt;
''' 24 Or &amp;H49 &lt;&lt; 16 Or &amp;H54 &lt;&lt; 8 Or &amp;H32 = &amp;H54495432. Only
''' four-character IDs appear, so ID3v2.2 three-character IDs have no member.
''' </summary>
Public Enum ID3V2FRAMES As UInt32
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Standard-Frames ID3v2
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ID3F_AENC = Asc("A") << 24 Or Asc("E") << 16 Or Asc("N") << 8 Or Asc("C")    'Audio encryption
    ''' <summary>
    ''' Asc returns Integer, so the first character must stay below &amp;H80; the shifted sum is
    ''' then a positive Integer that converts to UInt32, while &amp;H80 or more in the top byte
    ''' would make the constant negative and fail to compile.
    ''' </summary>
    ID3F_APIC = Asc("A") << 24 Or Asc("P") << 16 Or Asc("I") << 8 Or Asc("C")    'Attached picture
    ID3F_ASPI = Asc("A") << 24 Or Asc("S") << 16 Or Asc("P") << 8 Or Asc("I")    'Audio seek point index
    ''' <summary>
    ''' CHAP and CTOC come from the ID3v2 chapter addendum rather than the main standard.
    ''' </summary>
    ID3F_CHAP = Asc("C") << 24 Or Asc("H") << 16 Or Asc("A") << 8 Or Asc("P")    'Chapter
    ID3F_COMM = Asc("C") << 24 Or Asc("O") << 16 Or Asc("M") << 8 Or Asc("M")    'Comments
    ID3F_COMR = Asc("C") << 24 Or Asc("O") << 16 Or Asc("M") << 8 Or Asc("R")    'Commercial frame
    ID3F_CTOC = Asc("C") << 24 Or Asc("T") << 16 Or Asc("O") << 8 Or Asc("C")    'Chapter table of contents
    ID3F_ENCR = Asc("E") << 24 Or Asc("N") << 16 Or Asc("C") << 8 Or Asc("R")    'Encryption method registration
    ID3F_EQU2 = Asc("E") << 24 Or Asc("Q") << 16 Or Asc("U") << 8 Or Asc("2")    'Equalisation (2)
    ID3F_EQUA = Asc("E") << 24 Or Asc("Q") << 16 Or Asc("U") << 8 Or Asc("A")    'Equalization
    ID3F_ETCO = Asc("E") << 24 Or Asc("T") << 16 Or Asc("C") << 8 Or Asc("O")    'Event timing codes
    ID3F_GEOB = Asc("G") << 24 Or Asc("E") << 16 Or Asc("O") << 8 Or Asc("B")    'General encapsulated object
    ID3F_GRID = Asc("G") << 24 Or Asc("R") << 16 Or Asc("I") << 8 Or Asc("D")    'Group identification registration
    ''' <summary>
    ''' IPLS, EQUA and RVAD exist only in ID3v2.3; ID3v2.4 replaces them with TIPL and TMCL, EQU2
    ''' and RVA2, which are listed too.
    ''' </summary>
    ID3F_IPLS = Asc("I") << 24 Or Asc("P") << 16 Or Asc("L") << 8 Or Asc("S")    'Involved people list
    ID3F_LINK = Asc("L") << 24 Or Asc("I") << 16 Or Asc("N") << 8 Or Asc("K")    'Linked information
    ID3F_MCDI = Asc("M") << 24 Or Asc("C") << 16 Or Asc("D") << 8 Or Asc("I")    'Music CD identifier
    ID3F_MLLT = Asc("M") << 24 Or Asc("L") << 16 Or Asc("L") << 8 Or Asc("T")    'MPEG location lookup table
    ID3F_OWNE = Asc("O") << 24 Or Asc("W") << 16 Or Asc("N") << 8 Or Asc("E")    'Ownership
    ID3F_PCNT = Asc("P") << 24 Or Asc("C") << 16 Or Asc("N") << 8 Or Asc("T")    'Play counter
    ID3F_POPM = Asc("P") << 24 Or Asc("O") << 16 Or Asc("P") << 8 Or Asc("M")    'Popularimeter
    ID3F_POSS = Asc("P") << 24 Or Asc("O") << 16 Or Asc("S") << 8 Or Asc("S")    'Position synchronisation
    ID3F_PRIV = Asc("P") << 24 Or Asc("R") << 16 Or Asc("I") << 8 Or Asc("V")    'Private frame
    ID3F_RBUF = Asc("R") << 24 Or Asc("B") << 16 Or Asc("U") << 8 Or Asc("F")    'Recommended buffer size
    ID3F_RVA2 = Asc("R") << 24 Or Asc("V") << 16 Or Asc("A") << 8 Or Asc("2")    'Relative volume adjustment (2)
    ID3F_RVAD = Asc("R") << 24 Or Asc("V") << 16 Or Asc("A") << 8 Or Asc("D")    'Relative volume adjustment
    ID3F_RVRB = Asc("R") << 24 Or Asc("V") << 16 Or Asc("R") << 8 Or Asc("B")    'Reverb
    ID3F_SEEK = Asc("S") << 24 Or Asc("E") << 16 Or Asc("E") << 8 Or Asc("K")    'Seek frame
    ID3F_SIGN = Asc("S") << 24 Or Asc("I") << 16 Or Asc("G") << 8 Or Asc("N")    'Signature frame
    ID3F_SYLT = Asc("S") << 24 Or Asc("Y") << 16 Or Asc("L") << 8 Or Asc("T")    'Synchronised lyric/text
    ID3F_SYTC = Asc("S") << 24 Or Asc("Y") << 16 Or Asc("T") << 8 Or Asc("C")    'Synchronised tempo codes
    ''' <summary>
    ''' Text information frame IDs all start with T and URL frame IDs with W, so Value &gt;&gt; 24
    ''' is &amp;H54 for the first group and &amp;H57 for the second.
    ''' </summary>
    ID3F_TALB = Asc("T") << 24 Or Asc("A") << 16 Or Asc("L") << 8 Or Asc("B")    'Album/Movie/Show Title
    ID3F_TBPM = Asc("T") << 24 Or Asc("B") << 16 Or Asc("P") << 8 Or Asc("M")    'BPM
    ID3F_TCMP = Asc("T") << 24 Or Asc("C") << 16 Or Asc("M") << 8 Or Asc("P")    'iTunes now experimental Compilation flag
    ID3F_TCOM = Asc("T") << 24 Or Asc("C") << 16 Or Asc("O") << 8 Or Asc("M")    'Composer
    ID3F_TCON = Asc("T") << 24 Or Asc("C") << 16 Or Asc("O") << 8 Or Asc("N")    'Content type
    ID3F_TCOP = Asc("T") << 24 Or Asc("C") << 16 Or Asc("O") << 8 Or Asc("P")    'Copyright message
    ''' <summary>
    ''' TDAT, TIME, TORY, TRDA, TSIZ and TYER exist only in ID3v2.3, and TDRC, TDOR, TDRL and the
    ''' other time frames only in ID3v2.4; with both sets present, a member alone does not show the
    ''' tag version.
    ''' </summary>
    ID3F_TDAT = Asc("T") << 24 Or Asc("D") << 16 Or Asc("A") << 8 Or Asc("T")    'Date
    ID3F_TDEN = Asc("T") << 24 Or Asc("D") << 16 Or Asc("E") << 8 Or Asc("N")    'Encoding time
    ID3F_TDLY = Asc("T") << 24 Or Asc("D") << 16 Or Asc("L") << 8 Or Asc("Y")    'Playlist delay
    ID3F_TDOR = Asc("T") << 24 Or Asc("D") << 16 Or Asc("O") << 8 Or Asc("R")    'Original release time
    ID3F_TDRC = Asc("T") << 24 Or Asc("D") << 16 Or Asc("R") << 8 Or Asc("C")    'Recording time
    ID3F_TDRL = Asc("T") << 24 Or Asc("D") << 16 Or Asc("R") << 8 Or Asc("L")    'Release time
    ID3F_TDTG = Asc("T") << 24 Or Asc("D") << 16 Or Asc("T") << 8 Or Asc("G")    'Tagging time
    ID3F_TENC = Asc("T") << 24 Or Asc("E") << 16 Or Asc("N") << 8 Or Asc("C")    'Encoded by
    ID3F_TEXT = Asc("T") << 24 Or Asc("E") << 16 Or Asc("X") << 8 Or Asc("T")    'Lyricist/Text writer
    ID3F_TFLT = Asc("T") << 24 Or Asc("F") << 16 Or Asc("L") << 8 Or Asc("T")    'File type
    ID3F_TIME = Asc("T") << 24 Or Asc("I") << 16 Or Asc("M") << 8 Or Asc("E")    'Time
    ID3F_TIPL = Asc("T") << 24 Or Asc("I") << 16 Or Asc("P") << 8 Or Asc("L")    'Involved people list
    ID3F_TIT1 = Asc("T") << 24 Or Asc("I") << 16 Or Asc("T") << 8 Or Asc("1")    'Content group description
    ID3F_TIT2 = Asc("T") << 24 Or Asc("I") << 16 Or Asc("T") << 8 Or Asc("2")    'Title/songname/content description
    ID3F_TIT3 = Asc("T") << 24 Or Asc("I") << 16 Or Asc("T") << 8 Or Asc("3")    'Subtitle/Description refinement
    ID3F_TKEY = Asc("T") << 24 Or Asc("K") << 16 Or Asc("E") << 8 Or Asc("Y")    'Initial key
    ID3F_TLAN = Asc("T") << 24 Or Asc("L") << 16 Or Asc("A") << 8 Or Asc("N")    'Language(s)
    ID3F_TLEN = Asc("T") << 24 Or Asc("L") << 16 Or Asc("E") << 8 Or Asc("N")    'Length
    ID3F_TMCL = Asc("T") << 24 Or Asc("M") << 16 Or Asc("C") << 8 Or Asc("L")    'Musician credits list
    ID3F_TMED = Asc("T") << 24 Or Asc("M") << 16 Or Asc("E") << 8 Or Asc("D")    'Media type
    ID3F_TMOO = Asc("T") << 24 Or Asc("M") << 16 Or Asc("O") << 8 Or Asc("O")    'Mood
    ID3F_TOAL = Asc("T") << 24 Or Asc("O") << 16 Or Asc("A") << 8 Or Asc("L")    'Original album/movie/show title
    ID3F_TOFN = Asc("T") << 24 Or Asc("O") << 16 Or Asc("F") << 8 Or Asc("N")    'Original filename
    ID3F_TOLY = Asc("T") << 24 Or Asc("O") << 16 Or Asc("L") << 8 Or Asc("Y")    'Original lyricist(s)/text writer(s)
    ID3F_TOPE = Asc("T") << 24 Or Asc("O") << 16 Or Asc("P") << 8 Or Asc("E")    'Original artist(s)/performer(s)
    ID3F_TORY = Asc("T") << 24 Or Asc("O") << 16 Or Asc("R") << 8 Or Asc("Y")    'Original release year
    ID3F_TOWN = Asc("T") << 24 Or Asc("O") << 16 Or Asc("W") << 8 Or Asc("N")    'File owner/licensee
    ID3F_TPE1 = Asc("T") << 24 Or Asc("P") << 16 Or Asc("E") << 8 Or Asc("1")    'Lead performer(s)/Soloist(s)
    ID3F_TPE2 = Asc("T") << 24 Or Asc("P") << 16 Or Asc("E") << 8 Or Asc("2")    'Band/orchestra/accompaniment
    ID3F_TPE3 = Asc("T") << 24 Or Asc("P") << 16 Or Asc("E") << 8 Or Asc("3")    'Conductor/performer refinement
    ID3F_TPE4 = Asc("T") << 24 Or Asc("P") << 16 Or Asc("E") << 8 Or Asc("4")    'Interpreted,remixed,or otherwise modified by
    ID3F_TPOS = Asc("T") << 24 Or Asc("P") << 16 Or Asc("O") << 8 Or Asc("S")    'Part of a set
    ID3F_TPRO = Asc("T") << 24 Or Asc("P") << 16 Or Asc("R") << 8 Or Asc("O")    'PRODUCED (nonstandard)
    ID3F_TPUB = Asc("T") << 24 Or Asc("P") << 16 Or Asc("U") << 8 Or Asc("B")    'Publisher
    ID3F_TRCK = Asc("T") << 24 Or Asc("R") << 16 Or Asc("C") << 8 Or Asc("K")    'Track number/Position in set
    ID3F_TRDA = Asc("T") << 24 Or Asc("R") << 16 Or Asc("D") << 8 Or Asc("A")    'Recording dates
    ID3F_TRSN = Asc("T") << 24 Or Asc("R") << 16 Or Asc("S") << 8 Or Asc("N")    'Internet radio station name
    ID3F_TRSO = Asc("T") << 24 Or Asc("R") << 16 Or Asc("S") << 8 Or Asc("O")    'Internet radio station owner
    ID3F_TSIZ = Asc("T") << 24 Or Asc("S") << 16 Or Asc("I") << 8 Or Asc("Z")    'Size
    ''' <summary>
    ''' TSO2 and TSOC, like TCMP, are iTunes additions found in neither ID3v2.3 nor ID3v2.4.
    ''' </summary>
    ID3F_TSO2 = Asc("T") << 24 Or Asc("S") << 16 Or Asc("O") << 8 Or Asc("2")    'Album artist sort order
    ID3F_TSOA = Asc("T") << 24 Or Asc("S") << 16 Or Asc("O") << 8 Or Asc("A")    'Album sort order
    ID3F_TSOC = Asc("T") << 24 Or Asc("S") << 16 Or Asc("O") << 8 Or Asc("C")    'Composer sort order
    ID3F_TSOP = Asc("T") << 24 Or Asc("S") << 16 Or Asc("O") << 8 Or Asc("P")    'Performer sort order
    ID3F_TSOT = Asc("T") << 24 Or Asc("S") << 16 Or Asc("O") << 8 Or Asc("T")    'Title sort order
    ID3F_TSRC = Asc("T") << 24 Or Asc("S") << 16 Or Asc("R") << 8 Or Asc("C")    'ISRC (international standard recording code)
    ID3F_TSSE = Asc("T") << 24 Or Asc("S") << 16 Or Asc("S") << 8 Or Asc("E")    'Software/Hardware and settings used for encoding
    ID3F_TSST = Asc("T") << 24 Or Asc("S") << 16 Or Asc("S") << 8 Or Asc("T")    'Set subtitle
    ''' <summary>
    ''' TXXX and WXXX are the user-defined forms; each frame carries a description before its value,
    ''' so several may appear in one tag, told apart by that description.
    ''' </summary>
    ID3F_TXXX = Asc("T") << 24 Or Asc("X") << 16 Or Asc("X") << 8 Or Asc("X")    'User defined text information frame
    ID3F_TYER = Asc("T") << 24 Or Asc("Y") << 16 Or Asc("E") << 8 Or Asc("R")    'Year
    ID3F_UFID = Asc("U") << 24 Or Asc("F") << 16 Or Asc("I") << 8 Or Asc("D")    'Unique file identifier
    ID3F_USER = Asc("U") << 24 Or Asc("S") << 16 Or Asc("E") << 8 Or Asc("R")    'Terms of use
    ID3F_USLT = Asc("U") << 24 Or Asc("S") << 16 Or Asc("L") << 8 Or Asc("T")    'Unsychronised lyric/text transcription
    ID3F_WCOM = Asc("W") << 24 Or Asc("C") << 16 Or Asc("O") << 8 Or Asc("M")    'Commercial information
    ID3F_WCOP = Asc("W") << 24 Or Asc("C") << 16 Or Asc("O") << 8 Or Asc("P")    'Copyright/Legal information
    ID3F_WOAF = Asc("W") << 24 Or Asc("O") << 16 Or Asc("A") << 8 Or Asc("F")    'Official audio file webpage
    ID3F_WOAR = Asc("W") << 24 Or Asc("O") << 16 Or Asc("A") << 8 Or Asc("R")    'Official artist/performer webpage
    ID3F_WOAS = Asc("W") << 24 Or Asc("O") << 16 Or Asc("A") << 8 Or Asc("S")    'Official audio souce webpage
    ID3F_WORS = Asc("W") << 24 Or Asc("O") << 16 Or Asc("R") << 8 Or Asc("S")    'Official Internet radio station homepage
    ID3F_WPAY = Asc("W") << 24 Or Asc("P") << 16 Or Asc("A") << 8 Or Asc("Y")    'Payment
    ID3F_WPUB = Asc("W") << 24 Or Asc("P") << 16 Or Asc("U") << 8 Or Asc("B")    'Official publisher webpage
    ID3F_WXXX = Asc("W") << 24 Or Asc("X") << 16 Or Asc("X") << 8 Or Asc("X")    'User defined URL frame
End Enum

''' <summary>
''' Values are iTunes metadata atom types with the first byte on top, the big-endian order in which
''' MP4 stores box types. Most start with &amp;HA9, which lies above Int32.MaxValue; without the UI
''' suffix &amp;HA9616C62 would be a negative Integer and could not initialise a UInt32 member.
''' </summary>
Public Enum MP4FRAMES As UInt32
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Standard-Frames für MP4-Dateien (iTunes-Metadaten)
    '
    ' Constants-Name | Identifier | QTCode | Product-Name | Type
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    MP4_ALBUM =         &HA9616C62UI 'having a____ as QTCode  |Album               |Text
    MP4_ARTIST =        &HA9415254UI 'having A____ as QTCode  |Interpreter         |Text
    MP4_AUTHOR =        &HA9617574UI 'having a____ as QTCode  |Author              |Text
    MP4_ALBUMARTIST =   &H61415254UI 'aART as QTCode          |Performers          |Text
    MP4_BEATSPERMINUTE = &H746D706FUI 'not used yet             |Beats per Minute    |u16
    MP4_CATEGORY =      &H63617467UI 'catg as QTCode          |Category            |Text
    MP4_CDSETNUMBER =   &H2064736BUI 'I have no better idea   |CD Set Number       |u16
    MP4_DISCNUMBER =    &H6469736BUI 'disk as QTCode          |CD Number           |u16
    MP4_COMMENT =       &HA9636D74UI 'having c____ as QTCode  |Comment             |Text
    MP4_COMPOSER =      &HA9777274UI 'having w____ as QTCode  |Composer            |Text
    MP4_COMPILATION =   &H6370696CUI 'having c____ as QTCode  |Compilation         |u16
    ' Bei Aufnahme des Titels
    MP4_DAY =           &HA9646179UI 'having d____ as QTCode  |Recording Date      |Text/u16
    MP4_COPYRIGHT =     &HA9637079UI 'having c____ as QTCode  |Copyright           |Text
    ''' <summary>
    ''' MP4_DAY and MP4_CREATEDATE share &amp;HA9646179UI, so they are aliases: one value read from
    ''' a file matches both, and ToString or Enum.GetName returns only one of the two names.
    ''' </summary>
    MP4_CREATEDATE =    &HA9646179UI 'having d____ as QTCode  |Recording Date      |Text/u16
    MP4_DESCRIPTION =   &HA9646573UI 'having d____ as QTCode  |Description         |Text
    MP4_INFORMATION =   &HA9696E66UI 'having i____ as QTCode  |Information         |Text
    MP4_DIRECTOR =      &HA9646972UI 'having d____ as QTCode  |Director            |Text
    MP4_DISCLAIMER =    &HA9646973UI 'having d____ as QTCode  |Disclaimer          |Text
    MP4_ENCODER =       &HA9746F6FUI 'having t____ as QTCode  |Encoder             |Text
    MP4_GROUPING =      &HA9677270UI 'having g____ as QTCode  |Grouping            |Text
    MP4_KEYWORD =       &H6B657977UI 'seemed as Keyword text  |Keyword             |Text
    MP4_LYRICS =        &HA96C7972UI 'having l____ as QTCode  |Lyrics              |Text
    MP4_TITLE =         &HA96E616DUI 'having n____ as QTCode  |Title               |Text
    MP4_NETURL =        &HA975726CUI 'having u____ as QTCode  |Net URL             |Text
    MP4_ORIGINALARTIST = &HA96F7065UI 'having o____ as QTCode  |Original Artists    |Text
    MP4_ORIGINALFORMAT = &HA9666D74UI 'having f____ as QTCode  |Original Format     |Text
    MP4_ORIGINALSOURCE = &HA9737263UI 'having s____ as QTCode  |Original Source     |Text
    MP4_PERFORMER =     &HA9707266UI 'having p____ as QTCode  |Performer           |Text
    MP4_PRODUCER =      &HA9707264UI 'having p____ as QTCode  |Producer            |Text
    MP4_RATING =        &H72617465UI 'rate as QTCode          |Rating/Advisory     |u8
    MP4_WARNING =       &HA977726EUI 'having w____ as QTCode  |Warning             |Text
End Enum

''' <summary>
''' Each value holds an INFO chunk ID with its first character in the top byte, e.g. WAV_IART =
''' &amp;H49415254 for the bytes I, A, R, T in file order. RIFF integers are little-endian, so
''' reading those four bytes as a little-endian UInt32 yields &amp;H54524149 instead; IDs must be
''' assembled big-endian to compare.
''' </summary>
Public Enum WAVFRAMES As UInt32
    '''''''''''''''''''''''''''''''''''''''''''''
    ' Standard Frames für RIFF Wave Dateien
    '
    ' In der Spalte Identifier stehen die Werte der
    ' vier Buchstaben des INFO-Chunks
    '
    ' Constants-Name|Identifier | Product-Name |Type
    '''''''''''''''''''''''''''''''''''''''''''''
    WAV_IARL =          &H4941524C 'iARL |Archival Location           |String
    ''' <summary>
    ''' No UI suffix is needed here: every top byte is &amp;H49, below &amp;H80, so each literal is
    ''' a positive Integer fitting UInt32. A member with a top byte of &amp;H80 or more would need
    ''' it.
    ''' </summary>
    WAV_IART =          &H49415254 'iART |Artist                       |String
    WAV_ICMS =          &H49434D53 'iCMS |Commision                    |String
    WAV_ICMT =          &H49434D54 'iCMT |Comments                     |String
    WAV_ICOP =          &H49434F50 'iCOP |Copyright                    |String
    WAV_ICRD =          &H49435244 'iCRD |Creation Date/Time           |String
    WAV_ICRP =          &H49435250 'iCRP |Research-Cropped             |String
    WAV_IDIM =          &H4944494D 'iDIM |Dimentsions                  |String
    WAV_IDPI =          &H49445049 'iDPI |Dots per Inch                |String
    WAV_IENG =          &H49454E47 'iENG |Research-Engineer            |String
    WAV_IGNR =          &H49474E52 'iGNR |Genre                         |String
    WAV_IKEY =          &H494B4559 'iKEY |Keywords                      |String
    WAV_ILGT =          &H494C4754 'iLGT |Research-Lighting            |String
    WAV_IMED =          &H494D4544 'iMED |Subject  maybe medium        |String
    WAV_INAM =          &H494E414D 'iNAM |Name Title                   |String
    WAV_IPLT =          &H49504C54 'iPLT |Color (Palette) Description |String
    WAV_IPRD =          &H49505244 'iPRD |Product (Album)              |String
    WAV_IRTD =          &H49525444 'iRTD |Rating Description           |String
    WAV_ISBJ =          &H4953424A 'iSBJ |Subject                       |String
    WAV_ISFT =          &H49534654 'iSFT |Software                      |String
    WAV_ISHP =          &H49534850 'iSHP |Sharpness                     |String
    WAV_ISRC =          &H49535243 'iSRC |Source                        |String
    WAV_ISRF =          &H49535246 'iSRF |Source form                   |String
    WAV_ITCH =          &H49544348 'iTCH |Technition                    |String
    WAV_ITRK =          &H4954524B 'iTRK |Track or CD-Number           |String
End Enum
