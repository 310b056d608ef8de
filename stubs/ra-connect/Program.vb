' STAND-IN for the installed program ra-connect (and, as copies, for ra-connect-go and the
' uninstaller): it records that it was started, and with which arguments, in "<its file
' name>.started" beside itself, then stays running for a while as the tray program would and ends
' by itself. Its build, gzipped, is what the download stand-in serves (see README).
Module Program
    Sub Main(ByVal args() As String)
        Dim sSelf As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.AppendAllText(sSelf & ".started", Date.Now.ToString("s") & " " & String.Join(" ", args) & Environment.NewLine)
        Threading.Thread.Sleep(30000)
    End Sub
End Module
