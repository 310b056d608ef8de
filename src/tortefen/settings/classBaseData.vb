Namespace tortefen.settings
''' <summary>
''' Fixed data of the program that this wizard installs: its name, its version and the files it
''' consists of.
''' </summary>
Public Class classBaseData

    ''' <summary>The main program; the process name is this name without ".exe".</summary>
    Public Const ExecFileProgram As String = "ra-connect.exe"
    ''' <summary>Starts a single function of the program (see classMethodesPool.createFunctionShortcut).</summary>
    Public Const ExecFileGo As String = "ra-connect-go.exe"
    Public Const ExecFileUninstaller As String = "ra-connect-uninstall.exe"

    Public Shared ReadOnly Property ProgName() As String
        Get
            Return "ra-connect"
        End Get
    End Property

    Public Shared ReadOnly Property Version() As String
        Get
            Return "3.1.0.0"
        End Get
    End Property

    ''' <summary>
    ''' The files that are downloaded (as .gz), checked and unpacked into the install folder. Each
    ''' call returns a new list, so a caller may add to it.
    ''' </summary>
    Public Shared Function getUsedFiles() As List(Of classUsedFile)
        Return New List(Of classUsedFile) From {
            New classUsedFile(ExecFileProgram, "76ff9c8b599a7c2267502e37d3e10a573705647d"),
            New classUsedFile(ExecFileGo, "76ff9c8b599a7c2267502e37d3e10a573705647d"),
            New classUsedFile(ExecFileUninstaller, "76ff9c8b599a7c2267502e37d3e10a573705647d"),
            New classUsedFile("daldatro.library.dll", "7477c5d478c704a3807402b51d27adf3f7f6e750")
        }
    End Function

    Public Class classUsedFile
        Private ReadOnly _sFilename As String
        Private ReadOnly _sChecksumOfZippedFile As String

        Public Sub New(ByVal sFilename As String, ByVal sChecksumOfZippedFile As String)
            _sFilename = sFilename
            _sChecksumOfZippedFile = sChecksumOfZippedFile
        End Sub

        Public ReadOnly Property Filename As String
            Get
                Return _sFilename
            End Get
        End Property

        ''' <summary>The name on the download server and in the install folder before unpacking.</summary>
        Public ReadOnly Property FilenameZipped As String
            Get
                Return _sFilename & ".gz"
            End Get
        End Property

        ''' <summary>SHA1 (40 hex digits) of the .gz file.</summary>
        Public ReadOnly Property ChecksumOfZippedFile As String
            Get
                Return _sChecksumOfZippedFile
            End Get
        End Property
    End Class

End Class
End Namespace
