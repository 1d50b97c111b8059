' Upgrades the database from an older program version by matching the stored version prefix and
' running every block that applies. Field rows are created through AddField or AddFieldH, which
' first count Fields rows with the given key, so a rerun skips keys already present. Table columns
' go through AddColumn, which checks existing column names with HasColumn before altering the
' table. An empty version means no migration.
Imports System.Data.OleDb
Namespace AMPS4
Module ModMigrate
	Public Sub Migrate(oldVersion As String, NewVersion As String)
		If String.IsNullOrEmpty(oldVersion) Then
			Log("Migrate: the database has no LastStartVersion; no migration run",LogLevels.Information)
			Return
		End If
		' Each block runs for its own version prefix and for every older prefix.
		If oldVersion.StartsWith("4.0.") Then
			AddField(36, "id3_Album")
			AddField(32, "id3_Artist")
			AddField(35, "id3_Comment")
			AddField(33, "id3_Genre")
			AddField(31, "id3_Title")
			AddField(34, "id3_Year")
			' f is Nothing when key 37 already exists, so the Categories column and the ImageID
			' setting run only on the run that creates the field.
			Dim f = AddField(37, "Categories")
			If f IsNot Nothing Then
				PooledConnection.ExecuteUpdate("ALTER TABLE Songs ADD COLUMN Categories Text")
				f.setColumn("ImageID",21) 'Re-Classified while in dev
			End If
		End If
		If oldVersion.StartsWith("4.2.") Or oldVersion.StartsWith("4.1.") Or oldVersion.StartsWith("4.0.") Then
			AddField(38, "vmm_Display")
			AddFieldH(39, "vmm_DisplayH")
			AddField(40, "id3_Track")
			AddField(41, "id3_BPM")
			AddColumn("BPM", "SongGroup", "Text(50)")
		End If
	End Sub

	Private Function AddField(key As Integer, name As String) As Field
		' A count of zero means no field has this key yet, so a new field is made and given the
		' key; otherwise Nothing is returned.
		If PooledConnection.ExecuteInteger("select count(ID) from Fields where key=" & key) = 0 Then
			dim f = Field.MakeNew(name,"ENG")
			f.setColumn ("Key", key)
			return f
		End If
		Return Nothing
	End Function
	Private Function AddColumn(column As String, table As String, type As String) As Boolean
		' An existing column is left alone, so the ALTER TABLE runs only when the name is not
		' found.
		If HasColumn(column, table) then Return true
		PooledConnection.ExecuteUpdate("alter table " & table & " add column " & column & " " & type)
	End Function
	Private Function HasColumn(column As string, table As String) As Boolean
		Dim  pc = pooledConnection.makeNew()
		Try
			Dim s = "select top 1 * from " & table
			Dim r = pc.getreader(s)
			If r.HasRows andalso r.Read Then
				For i As Integer = 0 To r.FieldCount -1
					If column = r.GetName(i) Then Return True
				next
			End If
			Return false
		Finally
			' The pooled connection is released on every exit, including the early Return True
			' inside the loop.
			if pc IsNot Nothing Then pc.Release()
		End Try
	End Function
	''' <summary>
	''' Same as AddField, except that the new field is created with language HEB.
	''' </summary>
	Private Function AddFieldH(key As Integer, name As String) As Field
		If PooledConnection.ExecuteInteger("select count(ID) from Fields where key=" & key) = 0 Then
			dim f = Field.MakeNew(name,"HEB")
			f.setColumn ("Key", key)
			return f
		End If
		Return Nothing
	End Function
End Module
End Namespace
