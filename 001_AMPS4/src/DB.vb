' Maps rows of an OleDb database's PlayListSongs and Settings tables into objects that hold each
' column value keyed by column name, and reads the History table for play times. Each read borrows
' a PooledConnection through MakeNew, reads through GetReader and releases it in a Finally block,
' so the connection goes back even when reading throws. Writes go through
' PooledConnection.ExecuteUpdate and then clear the class's shared cache field. Setting rebuilds
' that cache from the whole Settings table on the next GetAll.
Option Explicit On

Imports System.Data.OleDb
Imports System.Globalization


Namespace AMPS4


Public Class PlayListSong
	Private cols As New Collection
	Private Shared cache As Collection = Nothing


	''' <summary>
	''' Copies every field of the reader's current row into cols, keyed by column name, so the
	''' reader must already be positioned by Read; a duplicate column name in the result would make
	''' Collection.Add throw.
	''' </summary>
	Private Sub New(myReader As OleDbDataReader)
        Dim count As Integer = myReader.FieldCount 'Cache the value here

        For i As Integer = 0 To count - 1
            cols.Add(myReader.GetValue(i), myReader.GetName(i))
        Next

    End Sub

	''' <summary>
	''' Returns one object per row of the given playlist in zorder order, or an empty collection
	''' when it has no rows; the ID is concatenated into the SQL text.
	''' </summary>
	Public Shared Function GetAll(PlayListID As Integer) As Collection

		Dim ret As New Collection
		Dim myConnection As PooledConnection = PooledConnection.MakeNew
		Try

            Dim myReader As OleDbDataReader = myConnection.GetReader("select * from PlayListSongs where PlayListID=" & PlayListID & " Order by zorder")

            If (myReader.HasRows) Then
				While myReader.Read
					Dim os As New PlayListSong(myReader)
					ret.Add(os)
				End While
			End If

			Return ret

		Finally

			If myConnection IsNot Nothing Then myConnection.Release()

		End Try

	End Function

	'single object fetching
	Private Shared Function GetOne(sql As String) As PlayListSong
		Dim myConnection As PooledConnection = PooledConnection.MakeNew
		Try
			Dim myReader As OleDbDataReader = myConnection.GetReader(sql)

			If (myReader.HasRows) Then
				' Returns on the first pass of the loop, so only the first row is used and any
				' later rows are ignored.
				While myReader.Read
					Dim os As New PlayListSong(myReader)
					Return os
				End While
			End If

			Return Nothing

		Finally
			If myConnection IsNot Nothing Then myConnection.Release()
		End Try
	End Function

    ''' <summary>
    ''' Collection keys are matched case-insensitively, and an unknown column gives Nothing rather
    ''' than an error.
    ''' </summary>
    Public Function GetColumn(name As String)
        If cols.Contains(name) Then
            Return cols(name)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The column name is spliced into the SQL as is, while the value goes as a typed parameter.
    ''' The row is found by the ID loaded at construction, and cols is not updated, so GetColumn
    ''' keeps returning the old value.
    ''' </summary>
    Public Sub SetColumn(name As String, Value As String)
        PooledConnection.ExecuteUpdate("update PlayListSongs set " & name & "=? where ID=" & GetColumn("ID"), Value, OleDbType.VarChar)
        cache = Nothing
    End Sub

    Public Sub SetColumn(name As String, Value As Boolean)
        PooledConnection.ExecuteUpdate("update PlayListSongs set " & name & "=? where ID=" & GetColumn("ID"), Value, OleDbType.Boolean)
        cache = Nothing
    End Sub

    Public Sub SetColumn(name As String, Value As Integer)
        PooledConnection.ExecuteUpdate("update PlayListSongs set " & name & "=? where ID=" & GetColumn("ID"), Value, OleDbType.Integer)
        cache = Nothing
    End Sub

    Private _song As Song = Nothing
    Property SongObj As Song
		Get
			' The song is looked up by SongID on first access only and then reused, unless the
			' setter assigns Nothing again.
			If _song Is Nothing Then _song = fMain.library.FindSongByID(GetColumn("SongID"))
			Return _song
		End Get
		Set(value As Song)
			_song = value
		End Set
	End Property

    Public Function Clone(newPL As PlayList) As PlayListSong
		' If the source row no longer exists in the table, a fresh row for the same song is made
		' in the new playlist instead of copying settings.
		If PooledConnection.ExecuteInteger("select count(ID) from PlayListSongs where ID=" & GetColumn("ID")) = 0 Then Return MakeNew(newPL, SongObj)
		' The copy goes after the current last entry: with zorders 0, 1 and 4, newzorder is 5.
		Dim newzorder = PooledConnection.ExecuteInteger("select max(zorder)+1 from PlayListSongs where PlayListID=" & newPL.GetColumn("ID"))
		PooledConnection.ExecuteUpdate("INSERT INTO playlistsongs ( SongID, PlayListID, PitchAdjustment, SpeedAdjustment, StartPoint, EndPoint, zOrder, Stopafterplaying )" &
									   "SELECT [SongID], " & newPL.GetColumn("ID") & " AS PlayListID, [PitchAdjustment], [SpeedAdjustment], [StartPoint], [EndPoint], " & newzorder &
									   ", [StopAfterPlaying] " &
									   " FROM PlayListSongs WHERE ID=" & GetColumn("ID"))
		cache = Nothing

		' Takes the row with the highest ID as the one just inserted, which assumes IDs grow with
		' each insert and nothing else inserts in between.
		Dim newOne = GetOne("select * from PlayListSongs where ID in (select Max(ID) from PlayListSongs)")
		' Hands over the already resolved Song, so the clone needs no library lookup.
		newOne.SongObj = SongObj
		Return newOne

	End Function

	Public Shared Function MakeNew(Pl As PlayList, s As Song) As PlayListSong
		Dim zorder = PooledConnection.ExecuteInteger("select max(zorder)+1 from PlayListSongs where PlayListID=" & Pl.GetColumn("ID"))

		' The new row plays from 0 to the song's EndPoint field; pitch, speed and
		' stop-after-playing are left to the table's defaults.
		PooledConnection.ExecuteUpdate("insert into PlayListSongs (SongID, PlayListID, StartPoint, EndPoint, zOrder)  values (" & s.ID & "," & Pl.GetColumn("ID") & ",0," & s.GetField("#" & SongIndex.EndPoint) & "," & zorder & ")")

		cache = Nothing
		Dim newOne = GetOne("select * from PlayListSongs where ID in (select Max(ID) from PlayListSongs)")
		newOne.SongObj = s


		Return newOne

	End Function

	Private _Played As DateTime = Nothing
	''' <summary>
	''' History entries carry only a Song and a time; cols stays empty, so GetColumn returns Nothing
	''' for every name.
	''' </summary>
	Sub New(s As Song)
		_song = s
	End Sub

	Sub New(s As Song, Played As DateTime)
		_song = s
		_Played = Played
	End Sub

	ReadOnly Property Played As DateTime
		Get
			Return _Played
		End Get
	End Property

	Public Shared Function GetHistory(_From As DateTime, _To As DateTime, Optional GroupID As Integer = 0) As Collection

		Dim ret As New Collection
		Dim myConnection As PooledConnection = PooledConnection.MakeNew
		Try
			' Both bounds are inclusive, formatted with the invariant culture inside # delimiters
			' as date literals, so the query does not depend on the machine's locale.
			Dim sql = "select [At], SongID  from  History   where [At] >= #" & _From.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "# and [At] <= #" & _To.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "# "
			' A GroupID of 0 means no group filter.
			If GroupID <> 0 Then sql = sql & " and History.groupID=" & GroupID
			sql = sql & " order by [At]"

			Dim myReader As OleDbDataReader = myConnection.GetReader(sql)

			If (myReader.HasRows) Then
				While myReader.Read
					Dim s As Song = fMain.library.FindSongByID(myReader.GetInt32(1))
					Dim os As New PlayListSong(s, myReader.GetDateTime(0))
					ret.Add(os)
				End While
			End If

			Return ret

		Finally

			If myConnection IsNot Nothing Then myConnection.Release()

		End Try

	End Function

	''' <summary>
	''' Returns DateTime.MinValue when the song has no history. The default of -1 skips the group
	''' filter; for groupId 3, rows with GroupID 3, 0 or Null all count.
	''' </summary>
	Public Shared Function GetLastPlayed(s As Song, Optional groupId As Integer = -1) As DateTime

		Dim myConnection As PooledConnection = PooledConnection.MakeNew
		Dim lastPlayed As DateTime = DateTime.MinValue
		Try
			Dim sql = "select TOP 1 [At] from  History "
			sql = sql & " WHERE songID = " & s.ID
			If groupId >= 0 Then sql = sql & " AND (GroupID = " & groupId & " OR GroupID Is Null OR GroupID = 0)"
			sql = sql & " order by [At] DESC"

			Dim myReader As OleDbDataReader = myConnection.GetReader(sql)

			If (myReader.HasRows) Then
				While myReader.Read
					lastPlayed = myReader.GetDateTime(0)
				End While
			End If

			Return lastPlayed

		Finally

			If myConnection IsNot Nothing Then myConnection.Release()

		End Try

	End Function
End Class

Public Class Setting
	Private cols As New Collection
	Private Shared cache As Collection = Nothing


	Private Sub New(myReader As OleDbDataReader)
        Dim count As Integer = myReader.FieldCount 'Cache the value here

        For i As Integer = 0 To count - 1
            cols.Add(myReader.GetValue(i), myReader.GetName(i))
        Next

    End Sub

	''' <summary>
	''' The getter loads the cache if needed and returns the named setting's Value column, or
	''' DefaultValue when no such name exists.
	''' </summary>
	Public Shared Property Item(name As String, Optional DefaultValue As String = Nothing) As String
		Get
			GetAll()
			If cache.Contains(name) Then Return CType(cache(name), Setting).GetColumn("Value")
			Return DefaultValue
		End Get
		Set(value As String)
			' Doubling single quotes lets the name sit inside a quoted SQL literal; the count
			' decides between update and insert, and clearing the cache makes the next read
			' reload.
			Dim protectedName = name.Replace("'", "''")
			Dim sql = "update settings set [value]=? where [name]='" & protectedName & "'"
			If PooledConnection.ExecuteInteger("select count(*) from settings where [name]=?", name, OleDbType.VarChar) = 0 Then sql = "insert into settings ([name], [value]) VALUES ('" & protectedName & "',?)"
			PooledConnection.ExecuteUpdate(sql, value, OleDbType.VarChar)
			cache = Nothing
		End Set
	End Property

	Public Shared Function GetAll() As Collection

		'use the cached collection if we have it
		If cache IsNot Nothing Then Return cache

		Dim ret As New Collection
		Dim myConnection As PooledConnection = PooledConnection.MakeNew
		Try
			Dim myReader As OleDbDataReader = myConnection.GetReader("select * from Settings")

			If (myReader.HasRows) Then
				While myReader.Read
					Dim s As New Setting(myReader)
					' Keyed by Name so Item can look settings up directly; two rows with the same
					' name would make Add throw.
					ret.Add(s, s.GetColumn("Name"))
                End While
			End If

			cache = ret
            Return cache

		Finally

			If myConnection IsNot Nothing Then myConnection.Release()

		End Try

    End Function

    Public Function GetColumn(name As String) As String

        If cols.Contains(name) Then Return cols(name)
        Return Nothing

    End Function


End Class

End Namespace
