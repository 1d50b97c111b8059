' Wraps rows of the Types table as song-type objects, each holding its row's values in a
' Collection keyed by column name. Shared lookups by ID or name go through a static cache of the
' types whose subtype is 0, loaded on first use by GetAll. SetColumn, MakeNew and Delete write to
' the database and then clear that cache, so the next lookup reloads it. Each query opens a pooled
' connection and releases it in a Finally block, even when the query throws.
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.OleDb
Imports PlayProgressBar4.PlayProgressBarClass

Namespace AMPS4
Public Class SongType

    Private cols As Collection

    Public ReadOnly Property Name() As String
        Get
            If (AppState.sDisplayLanguage.Equals("HEB")) Then
                'Hebrew
                Dim ret = GetColumn("AltLangName")
                ' GetColumn turns DBNull into "", so the length check catches a null AltLangName;
                ' any empty value falls back to Name.
                If (ret Is Nothing OrElse ret.GetType().Name.Equals("DBNull") OrElse ret.length = 0) Then
                    Return GetColumn("Name")
                Else
                    Return ret
                End If
            Else
                'English
                Return GetColumn("Name")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies every field of the reader's current row; a duplicate column name would make
    ''' Collection.Add throw.
    ''' </summary>
    Private Sub New(ByVal myReader As OleDbDataReader)

        cols = New Collection
        For i As Integer = 0 To myReader.FieldCount - 1
            cols.Add(myReader.GetValue(i), myReader.GetName(i))
        Next i
    End Sub

    Public Shared Function GetAll(ByVal parent As SongType) As Collection
        Return GetAll(CInt(parent.GetColumn("ID")))
    End Function

    ''' <summary>
    ''' Holds only the subtype-0 list; the lists from GetAll(parent) are not cached.
    ''' </summary>
    Private Shared cache As Collection = Nothing
    Public Shared Function GetAll() As Collection
        If (cache Is Nothing) Then
            cache = GetAll(0)
        End If
        Return cache
    End Function

    'Return all the music types under the given parent
    Private Shared Function GetAll(ByVal parentID As Integer) As Collection

        Dim ret As New Collection

        Dim conn = PooledConnection.MakeNew()
        Try
            Dim myReader As OleDbDataReader = conn.GetReader("select * from types where subtype=" & parentID & " order by zorder")

            If (myReader.HasRows) Then
                While (myReader.Read)
                    Dim newSongType As New SongType(myReader)

                    ' Keyed by the ID as text, which is what GetSongTypeByID passes to Contains.
                    ret.Add(newSongType, newSongType.GetColumn("ID").ToString())
                End While
            End If

            Return ret

        Finally
            If conn IsNot Nothing Then conn.Release()
        End Try
    End Function

    Public Shared Function GetSongTypeByID(ByVal TypeID As Integer) As SongType
        GetAll()
        ' Only the cached subtype-0 types are searched. An unknown ID falls back to type 1, so
        ' GetSongTypeByID(99) with no row 99 returns type 1; Nothing comes back only when 1 is
        ' also absent.
        If (cache.Contains(TypeID.ToString())) Then
            Return CType(cache.Item(TypeID.ToString()), SongType)
        ElseIf (cache.Contains("1")) Then
            Return CType(cache.Item("1"), SongType)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetSongTypeByName(ByVal Name As String) As SongType
        GetAll()
        Dim one As SongType = Nothing
        If (Name Is Nothing) Then
            Return Nothing
        Else
            'distroy the "'" char from song.
            Name = Name.ToLower.Replace("'", "").Trim
            ' A case-insensitive Name match returns at once. An AltLangName match is only
            ' remembered, the last one winning, and is returned only if no Name matches.
            For Each curSongType As SongType In cache
                Dim curName As String = curSongType.GetColumn("Name").ToString.Trim
                Dim curAltLangName As String = curSongType.GetColumn("AltLangName").ToString.Replace("'", "").Trim
                If (curName.ToLower.Equals(Name)) Then
                    Return curSongType
                ElseIf (curAltLangName.ToLower.Equals(Name)) Then
                    one = curSongType
                End If
            Next
            Return one
        End If
    End Function

    Public Shared Function GetDefault() As SongType
        ' Returns the row with the lowest ID.
        Return GetOne("select * from Types order by ID")
    End Function

    Private Shared Function GetOne(ByVal sql As String) As SongType
        Dim conn = PooledConnection.MakeNew()
        Try
            Dim myReader As OleDbDataReader = conn.GetReader(sql)

            If (myReader.HasRows) Then
                ' Returns on the first row read, so any further rows are ignored.
                While (myReader.Read)
                    Return New SongType(myReader)
                End While
            End If

            Return Nothing

        Finally
            If conn IsNot Nothing Then conn.Release()
        End Try
    End Function

    ''' <summary>
    ''' A missing column and a DBNull value both give "".
    ''' </summary>
    Public Function GetColumn(ByVal name As String) As Object
        If (cols.Contains(name)) Then
            If (cols.Item(name).GetType().Name.Equals("DBNull")) Then
                Return ""
            Else
                Return cols.Item(name)
            End If
        End If
        Return ""
    End Function

    Public Sub SetColumn(ByVal name As String, ByVal Value As Object)
        Dim SQLType As OleDbType = OleDbType.VarChar
        If (Value Is Nothing) Then
            Value = ""
        Else
            ' Int32 and Boolean get matching parameter types. Everything else, including Nothing
            ' turned into "", is sent as VarChar.
            Select Case Value.GetType().Name
                Case "Int32" : SQLType = OleDbType.Integer
                Case "Boolean" : SQLType = OleDbType.Boolean
            End Select
        End If
        PooledConnection.ExecuteUpdate("update Types set " & name & "=? where id=" & GetColumn("ID"), Value, SQLType)
        ' Clears the shared cache so the next lookup re-reads the changed row.
        cache = Nothing
    End Sub

    Public Shared Function MakeNew(ByVal name As String, ByVal color As String, ByVal AltLangName As String) As SongType
        name = name.Replace("'", "")
        If color IsNot Nothing Then color = color.Replace("'", "''")
        PooledConnection.ExecuteUpdate("insert into Types (name, color, altlangname) values ('" & name & "','" & color & "',?)", AltLangName, OleDbType.VarChar)
        cache = Nothing
        ' Reads back the row with the highest ID as the one just inserted.
        Return GetOne("select * from Types where ID in (select max(ID) from Types)")
    End Function

    Public Sub Delete()
        'Move all songs in this genre to the default genre
        PooledConnection.ExecuteUpdate("Update Songs set TypeID=1 where TypeID=" & GetColumn("ID"))
        PooledConnection.ExecuteUpdate("Delete from Types where ID=" & GetColumn("ID"))
        cache = Nothing
    End Sub

End Class
End Namespace
