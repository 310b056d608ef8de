Imports System.IO
Imports System.Net.Sockets
Imports daldatro.tortefen.dataloading
Imports daldatro.tortefen.settings

''' <summary>
''' Starts the stand-ins from stubs/ that a test needs and stops them again.
''' </summary>
Friend Module StandIns

    Public ReadOnly RepositoryRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly UsersFile As String = Path.Combine(RepositoryRoot, "stubs", "dataserver", "users.txt")

    ''' <summary>The download stand-in (python's http.server) over the given folder, on the port of InstallerDownloadLink.</summary>
    Public Function startDownloadServer(Optional sFolder As String = Nothing) As Process
        Dim objServer As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 47080 --directory """ & If(sFolder, Path.Combine(RepositoryRoot, "stubs", "download")) & """") With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        waitForPort(47080)
        Return objServer
    End Function

    ''' <summary>Loads the account data as the loader dialog does, on the calling thread.</summary>
    Public Function loadAccountData(ParamArray arrushPorts() As UInt16) As classResultOfClientDataLoader
        Return loadAccountData("mustermann", "geheim123", arrushPorts)
    End Function

    Public Function loadAccountData(sUser As String, sPassword As String, arrushPorts() As UInt16) As classResultOfClientDataLoader
        Dim objLoader As New classClientDataLoader(Nothing, classRegistryHandler.ApplicationMode, classRegistryHandler.DebugMode, False, classConstantsHandler.HostOfDataServer, arrushPorts)
        objLoader.startSyncProcess(sUser, sPassword)
        Return objLoader.objResult
    End Function

    Public Sub waitForPort(iPort As Integer)
        For i As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", iPort)
                End Using
                Return
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("nothing listens on port " & iPort)
    End Sub

    Public Sub [stop](objProcess As Process)
        If Not objProcess.HasExited Then objProcess.Kill()
        objProcess.WaitForExit()
    End Sub

    ''' <summary>A new empty folder below the temp folder; the install folder is a level below it.</summary>
    Public Function newTempFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

End Module
