Friend Class AssemblyRef

    '	Class containing information about how to dynamically connect 
    '	to other assemblies.

    '#####################################################################
    '	VERY IMPORTANT - NEW REQUIREMENT
    '#####################################################################
    '	As assemblies/namespaces continue to exist, it becomes 
    '	much harder to track all the places that references assemblies by
    '	name. Now that we have 4 different names for the WinGrid
    '	for 2.0, 1.1, design-time/run-time, the work gets much more scary.  
    '
    ' 	To help deal with this, I have placed a lot of the references to 
    ' 	assembly/namespace in constants in the first couple
    ' 	of lines. When changing the references to dependant assemblies,
    ' 	you should do it to these values. 
    '
    '	To make it easy to find the dependants on another
    ' 	assembly, use the Find in Files to find all references to the
    ' 	first two assembly name constants within the WinGrid
    ' 	directory. Make sure you search all sub-directories. 

    Public Const BaseResourceName As String = "Infragistics.Win.UltraWinGrid.strings"
    Private Const AssemblyPrefix As String = "Infragistics"
    ''' <summary>
    ''' Full assembly names bind only to an assembly whose name, version, culture and key token
    ''' all match, so every part must be updated together when that library is rebuilt.
    ''' </summary>
    Public Const Design As String = "Infragistics.Win.v8.3.Design, Version=8.3.20083.2021, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"
    Public Const FormulaBuilderDesign As String = "Infragistics.Win.UltraWinCalcManager.v8.3.FormulaBuilder, Version=8.3.20083.2021, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"
    ''' <summary>
    ''' Holds the same text as AssemblyName but is a separate constant; changing one leaves the
    ''' other unchanged.
    ''' </summary>
    Friend Const BinderAssemblyName As String = "Infragistics.Win.UltraWinGrid.v8.3"
    Friend Const AssemblyName As String = "Infragistics.Win.UltraWinGrid.v8.3"
    Friend Const AssemblyProduct As String = "Infragistics.Win.UltraWinGrid"
    Friend Const AssemblyDescriptionBase As String = "Infragistics UltraGrid control class library"
    Friend Const Configuration As String = "Release"
    Friend Const ProductTitleSuffix As String = ""

    ''' <summary>
    ''' ReadOnly fixes only the array reference; code in this assembly can still reassign its
    ''' elements.
    ''' </summary>
    Friend Shared ReadOnly AllowedAssemblyPrefixes As String() = New String() {"Infragistics"}

End Class
