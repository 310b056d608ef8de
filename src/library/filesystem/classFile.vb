#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"

Imports daldatro.library.application.classAssemblyAttributeInfo

#End Region

Namespace library.filesystem

    '@Description("klassemgr") _
    '@ModuleType("private") _
    '@StartupClass("0") _
    '@BetaClass("0") _
    '@InternalVisible("0") _
    Public Class classFile

#Region "Constants"
#End Region

#Region "Variables"

        ''' <summary>
        ''' This is Nothing when the file was set from a Nothing path or filename. The name
        ''' properties then return Nothing, and ExistsFile and IsAccessExclusiv return False.
        ''' </summary>
        Protected objFileInfo As System.IO.FileInfo

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(sFileposition As String)

            ' set file object attributes
            initFileInfo(sFileposition)
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("2") _
        Public Sub New(sBasePath As String, sFilename As String)

            ' set file object attributes
            initFileInfo(sBasePath, sFilename)
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Private subs"

        '@Description("Read and set mandatory file info object.") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Protected Sub initFileInfo(sFileposition As String)

            If sFileposition Is Nothing Then

                objFileInfo = Nothing

            Else

                objFileInfo = New System.IO.FileInfo(sFileposition)
            End If
        End Sub

        '@Description("Read and set mandatory file info object.") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Protected Sub initFileInfo(sBasePath As String, sFilename As String)

            ' check base path
            If sBasePath Is Nothing Then

                ' use the application basepath
                sBasePath = getAppPath(Nothing)
            End If

            ' check filename to set file information
            If sFilename Is Nothing Then

                objFileInfo = Nothing

            Else

                ' normalizePathInWindowsStyle ends the base path with a backslash, so the filename
                ' can be appended directly: "C:/data" and "a.txt" give "C:\data\a.txt".
                objFileInfo = New System.IO.FileInfo(classPath.normalizePathInWindowsStyle(sBasePath) & sFilename)
            End If
        End Sub

#End Region

#Region "Public subs"

        '@Description("Re-initial file info mandatory file info object.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub reinitFileInfo(ByVal sFileposition As String)

            ' check filename to set file information
            If System.IO.File.Exists(Me.sFilePosition) Then

                ' renaming file 
                System.IO.File.Move(Me.sFilePosition, sFileposition)
            End If

            ' rebuild file object attributes
            initFileInfo(sFileposition)
        End Sub

        '@Description("Re-initial file info mandatory file info object.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub reinitFileInfo(ByVal sBasePath As String, ByVal sFilename As String)

            ' check filename to set file information
            If System.IO.File.Exists(sFilePosition) Then

                ' renaming file 
                System.IO.File.Move(sFilePosition, classPath.normalizePathInWindowsStyle(If(sBasePath, getAppPath(Nothing))) & sFilename)
            End If

            ' rebuild file object attributes
            initFileInfo(sBasePath, sFilename)
        End Sub

        '@Description("Delete file if it exists.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub deleteFile()

            ' Going through ExistsFile means no file set and a file already gone both skip the
            ' Delete, so objFileInfo is never Nothing here.
            If ExistsFile Then

                ' delete file
                objFileInfo.Delete()
            End If
        End Sub

#End Region

#Region "Properties"

        '@Description("Receives file path.") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("Path") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property sPath() As String
            Get
                sPath = Nothing

                If objFileInfo IsNot Nothing Then

                    sPath = objFileInfo.DirectoryName
                End If
            End Get
        End Property

        '@Description("Receives file name.") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("Filename") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property sFileName() As String
            Get
                sFileName = Nothing

                If objFileInfo IsNot Nothing Then

                    sFileName = objFileInfo.Name
                End If
            End Get
        End Property

        '@Description("Receives file extention.") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("Extention") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property sFileExtention() As String
            Get
                sFileExtention = Nothing

                If objFileInfo IsNot Nothing Then

                    sFileExtention = objFileInfo.Extension
                    ' FileInfo.Extension keeps the leading dot, which is cut off: "report.txt"
                    ' gives "txt", and a name without an extension gives an empty string.
                    If sFileExtention.Length > 0 Then

                        sFileExtention = sFileExtention.Substring(1)
                    End If
                End If
            End Get
        End Property

        '@Description("Gets file position.") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("Fileposition") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property sFilePosition() As String
            Get
                ' A file must be set, because otherwise sPath is Nothing and
                ' normalizePathInWindowsStyle calls Replace on it.
                sFilePosition = classPath.normalizePathInWindowsStyle(sPath) & sFileName
            End Get
        End Property

        '@Description("Checks file existence.") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("ExistsFile") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property ExistsFile() As Boolean
            Get
                ExistsFile = False

                If objFileInfo IsNot Nothing Then

                    ' rebuild attributes because value could be modify by other programs
                    objFileInfo.Refresh()

                    ' checks for existence
                    ExistsFile = objFileInfo.Exists
                End If
            End Get
        End Property

        '@Description("Checks whether is file accessable (exclusiv-lock)?") _
        '@FunctionType("public") _
        '@ModuleType("property") _
        '@PropertySynonym("FileIsAccessExclusiv") _
        '@PropertyMode("read-only") _
        Public ReadOnly Property IsAccessExclusiv() As Boolean
            Get
                IsAccessExclusiv = False

                If objFileInfo IsNot Nothing Then
                    IsAccessExclusiv = checkExclusiveAccess(objFileInfo.FullName)
                End If
            End Get
        End Property

#End Region

#Region "Inner classes"
#End Region

#Region "Public functions"

        '@Description("Tries to open the file in exclusiv mode to check whether the file is open or not.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        '@IsSynchronized("0") _
        Public Shared Function checkExclusiveAccess(sFileposition As String) As Boolean

            ' Returns True when the file does not exist or can be opened read-write with no
            ' sharing. Any failure to open, such as another process holding the file, gives False.
            ' This uses the Visual Basic file-number I/O, so the number taken from FreeFile is
            ' closed again in Finally.
            Dim iFileNumber As Integer

            ' build return value
            checkExclusiveAccess = True
            iFileNumber = FreeFile()

            ' check existence
            If System.IO.File.Exists(sFileposition) Then

                ' try to open the file
                Try
                    ' LockReadWrite allows no sharing, so the open fails while any other handle to
                    ' the file is open.
                    FileOpen(iFileNumber, sFileposition, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)

                Catch ex As Exception
                    checkExclusiveAccess = False

                Finally

                    ' close file
                    FileClose(iFileNumber)
                End Try
            End If
        End Function

#End Region

    End Class
End Namespace
