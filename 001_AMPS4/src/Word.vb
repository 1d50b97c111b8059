' Wraps rows of the Dictionary table, each holding a word for a key, language and plural flag.
' Rows are read once into a shared cache keyed by the Word column. SetColumn, the public
' constructor, ClearDictionary and ReloadDictionary all set the cache to Nothing, so the next
' GetAll reloads from the table. ReloadDictionary rebuilds the table from an XML file of WORD
' nodes.
Imports System.Data.OleDb
Imports System.Xml
Namespace AMPS4
Public Class Word
	Private cols As New Collection 
	''' <summary>
	''' Copies every column of the reader's current row into cols, keyed by column name.
	''' </summary>
	Private Sub New(myReader As OleDbDataReader)
		For i As Integer = 0 To myReader.FieldCount -1
			cols.Add(myReader.GetValue(i), myReader.GetName(i))
		Next
	End Sub
	Private Shared cache As Collection = Nothing
	Private Shared Function GetAll() As Collection
		If Cache IsNot Nothing Then Return Cache
		Dim loaded As New Collection
		Dim pc As PooledConnection = pooledConnection.MakeNew()
		Try
			Dim myReader=pc.GetReader("select * from Dictionary")
			If myReader.HasRows then
				While myreader.Read
					Dim t As New Word(myReader)
					' Collection keys must be unique, so two rows with the same Word value make
					' Add throw and leave cache unset.
					loaded.Add(t, t.GetColumn("Word"))
				end while
			End If
			cache = loaded
			Return cache
		Finally
			If pc IsNot Nothing Then pc.release()
		End Try
	End Function
	
	Public Function GetColumn(name As String) As String
		' A column name absent from the loaded row yields Nothing rather than an error.
		If cols.Contains(name) Then Return cols(name)
		Return Nothing
	End Function
	Public Sub SetColumn(name As String, Value As String)
		Dim pc As PooledConnection = pooledConnection.MakeNew()
		Try
			Dim cmd As OleDbCommand = pc.GetCommand()
			' The row is matched by the Key, Language and Plural values loaded when this object
			' was built.
			cmd.CommandText = "update Dictionary set " & name & "=? where [Key]=? and [Language]=? and Plural=?"
			cmd.Parameters.Add("@p1", OleDbType.VarChar).Value = Value
			cmd.Parameters.Add("@p2", OleDbType.Integer).Value = cols("Key")
			cmd.Parameters.Add("@p3", OleDbType.VarChar).Value = cols("Language")
			cmd.Parameters.Add("@p4", OleDbType.Boolean).Value = cols("Plural")
			cmd.ExecuteNonQuery()
		Finally
			If pc IsNot Nothing Then pc.release()
		End Try
		cache = Nothing
	End Sub
	Public Sub New(Key As Integer, Language As String , Plural As Boolean, word as string)
		PooledConnection.ExecuteUpdate("insert into Dictionary ([Key], [Language], Plural, Word) values (" & key & ",'" & Replace(Language, "'", "''") & "'," & Plural & ",?)",word , OleDbType.VarChar)
		cache=nothing
	End Sub
	
	Private shared Sub ClearDictionary()
		PooledConnection.ExecuteUpdate("delete from Dictionary")
		cache=nothing
	End Sub
	Public shared Sub ReloadDictionary(file as string,optional clear as Boolean=true)
		Dim d As New XmlDocument
		' Setting XmlResolver to Nothing keeps the load from fetching external resources named in
		' the file.
		d.XmlResolver = Nothing
		d.Load(file)
		' The values read in this pass are discarded; it runs only so that those exceptions occur.
		For Each n As xmlnode In d.SelectNodes("/IDPDP/WORD")
			Dim k As Integer = CInt(n("KEY").InnerText)
			For Each c As String In New String() {"ENG", "ENGP", "ENGT", "ENGTP", "HEB", "HEBP"}
				Dim s As String = n(c).InnerText
			Next
		Next
		if clear then ClearDictionary()
		' Each WORD node inserts six rows; missing child elements and bad keys are caught
		' above, before any row is cleared or written.
		For Each n As xmlnode In d.SelectNodes("/IDPDP/WORD")
			dim x As New Word(CInt( n("KEY").InnerText), "ENG", False, n("ENG").InnerText)
			x=New Word(CInt( n("KEY").InnerText), "ENG", True, n("ENGP").InnerText)
			x=New Word(CInt( n("KEY").InnerText), "ENGT", False, n("ENGT").InnerText)
			x=New Word(CInt( n("KEY").InnerText), "ENGT", True, n("ENGTP").InnerText)
			x=New Word(CInt( n("KEY").InnerText), "HEB", False, n("HEB").InnerText)
			x=New Word(CInt( n("KEY").InnerText), "HEB", True, n("HEBP").InnerText)
		next
	End Sub
End Class
End Namespace
