' STAND-IN for the installed program ra-connect (and, as copies, for ra-connect-go and the
' uninstaller): it records that it was started, and with which arguments, as a line in
' "<its file name>.started" in the user's home folder, then stays running for a while as the tray
' program would and ends by itself. Its build, gzipped, is what the download stand-in serves (see
' README).
Module Program
    Sub Main(ByVal args() As String)
        Dim sRecord As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile),
                                                IO.Path.GetFileName(Environment.GetCommandLineArgs()(0)) & ".started")
        IO.File.AppendAllText(sRecord, Date.Now.ToString("s") & " " & String.Join(" ", args) & Environment.NewLine)
        Threading.Thread.Sleep(30000)
    End Sub
End Module
