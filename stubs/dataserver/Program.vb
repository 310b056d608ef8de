' STAND-IN data server, run as a program: dataserver.exe [data file] [port ...]
' Defaults: users.txt beside the program and the ports of classConstantsHandler. Stops by itself
' after thirty minutes.
Module Program
    Sub Main(ByVal args() As String)
        Dim sDataFile As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt"))
        Dim arriPorts As IEnumerable(Of Integer) = If(args.Length > 1, args.Skip(1).Select(Function(s) CInt(s)),
                                                      daldatro.tortefen.settings.classConstantsHandler.ListOfAvailableTransferPortsOfDataServer.Select(Function(p) CInt(p)))
        Using New DataServer(sDataFile, arriPorts)
            Console.WriteLine("data server stand-in on 127.0.0.1:" & String.Join(",", arriPorts))
            Threading.Thread.Sleep(TimeSpan.FromMinutes(30))
        End Using
    End Sub
End Module
