''' <summary>
''' The public globals of the Database Manager: frmMain sets the paths at load; frmNewDB, frmRemoveDB
''' and frmPickTemplate read them.
''' </summary>
Module modGlobals
    ''' <summary>The AMPS root, "C:\AMPS\"; libraries are in database\4\ under it.</summary>
    Public sRootPath As String = ""
    ''' <summary>The template folder beside the program, ending with "\".</summary>
    Public sTemplateSource As String = ""
    ''' <summary>Characters taken out of a new library's name, each on its own.</summary>
    Public rgPattern As String = "[\\/:\*\?""'<>|],."

    ''' <summary>
    ''' The name of a file without its folder and its three-letter extension: "C:\a\Standard.rtf" gives
    ''' "Standard".
    ''' </summary>
    Public Function TrimFSOName(ByVal fullpath As String) As String
        Dim sName As String = fullpath.Remove(fullpath.Length - 4)
        Return sName.Remove(0, sName.LastIndexOf("\") + 1)
    End Function
End Module
