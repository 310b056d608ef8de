' Reports where an assembly's file lives, its descriptive attributes and its version, using shared
' functions. Each function takes an optional Assembly and falls back to the executing assembly
' when none is passed. The path functions split Assembly.Location with System.IO.Path, the
' attribute functions read the first attribute of the requested type, and getVersionString formats
' what getVersion returns.
Imports System.IO
Imports System.Reflection

Namespace library.application
Public Class classAssemblyAttributeInfo
    ''' <summary>
    ''' Holds the assembly chosen at construction: the executing one for the parameterless
    ''' constructor, or the caller's one otherwise.
    ''' </summary>
    Private _objAssemblyInfo As Assembly

    Public Sub New()
        ' GetExecutingAssembly gives the assembly that contains this class, which in a library is
        ' not necessarily the program's entry assembly.
        _objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()
    End Sub

    Public Sub New(ByRef objAssembly As Assembly)
        _objAssemblyInfo = objAssembly
    End Sub

    Public Shared Function getAppFileposition(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        ' Passing Nothing selects the assembly containing this class; Location is the full path of
        ' its loaded file.
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()
        Return objAssemblyInfo.Location
    End Function

    Public Shared Function getAppPath(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        ' A Location of C:\app\tool.dll gives C:\app, with no trailing separator.
        Return System.IO.Path.GetDirectoryName(objAssemblyInfo.Location)
    End Function

    Public Shared Function getAppFilename(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        ' A Location of C:\app\tool.dll gives tool.dll.
        Return System.IO.Path.GetFileName(objAssemblyInfo.Location)
    End Function

    Public Shared Function getAppFilenameWithoutExtension(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        ' Only the last extension is stripped, so tool.dll gives tool.
        Return System.IO.Path.GetFileNameWithoutExtension(objAssemblyInfo.Location)
    End Function

    Public Shared Function getTitle(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        ' GetCustomAttributes returns an array and index 0 takes the first match; an assembly
        ' without an AssemblyTitleAttribute yields an empty array, and the indexing then throws
        ' IndexOutOfRangeException. The other attribute getters work the same way.
        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)).Title
    End Function

    Public Shared Function getDescription(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)).Description
    End Function

    Public Shared Function getCompany(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)).Company
    End Function

    Public Shared Function getProduct(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)).Product
    End Function

    Public Shared Function getCopyright(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)).Copyright
    End Function

    Public Shared Function getTrademark(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()

        Return (CType(objAssemblyInfo.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)).Trademark
    End Function

    Public Shared Function getVersion(Optional ByVal objAssemblyInfo As Assembly = Nothing) As Version
        If (objAssemblyInfo Is Nothing) Then objAssemblyInfo = System.Reflection.Assembly.GetExecutingAssembly()
        ' The Version holds four parts in the order major, minor, build, revision.
        Return objAssemblyInfo.GetName.Version
    End Function

    Public Shared Function getVersionString(Optional ByVal objAssemblyInfo As Assembly = Nothing) As String
        Return getVersion(objAssemblyInfo).ToString()
    End Function
End Class
End Namespace
