''' <summary>
''' Holds shared English and Hebrew autocomplete string lists, both starting empty.
''' </summary>
Module modDictionary
    Public ccdEnglish As New AutoCompleteStringCollection
    Public ccdHebrew As New AutoCompleteStringCollection

End Module
