Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports daldatro.library.crypto
Imports daldatro.tortefen.crypto
Imports daldatro.tortefen.dataloading
Imports DataServerStandIn
Imports daldatro.library.application
Imports daldatro.tortefen.settings

''' <summary>The rules of the client side of the data server's line protocol.</summary>
Public Class ProtocolTests

    ''' <summary>
    ''' A port of its own for the scripted servers, apart from 47011, which the DataServer uses.
    ''' </summary>
    Private Const MisbehavingPort As UShort = 47014
    ''' <summary>
    ''' Kept so that loadFrom can wait for the thread that misbehavingServer started.
    ''' </summary>
    Private Shared objServerThread As Threading.Thread
    ''' <summary>The last line the misbehaving server read: the client's closing line.</summary>
    Private Shared sClosingLine As String

    ''' <summary>
    ''' A data server for one connection: it answers the KEY line with sKeyAnswer (Nothing: accepts
    ''' the offered key) and each later line with the next answer, made from the key text.
    ''' </summary>
    Private Shared Function misbehavingServer(sKeyAnswer As String, ParamArray arrfnAnswers() As Func(Of String, String)) As TcpListener
        ' Listening starts before the function returns, so the client cannot connect too early.
        Dim objListener As New TcpListener(IPAddress.Loopback, MisbehavingPort)
        objListener.Start()
        Dim objThread As New Threading.Thread(
            Sub()
                Using objClient As TcpClient = objListener.AcceptTcpClient()
                    Dim objReader As New StreamReader(objClient.GetStream())
                    Dim objWriter As New StreamWriter(objClient.GetStream()) With {.AutoFlush = True}
                    ' Parameter 1 of the client's KEY line is the offered key's hex ID; the
                    ' default answer, "1 " plus that ID, accepts it.
                    Dim sHexID As String = New classMessageLineCommand(objReader.ReadLine()).getParameter(1)
                    objWriter.WriteLine(If(sKeyAnswer, "1 " & sHexID))
                    ' The key is looked up by the same ID, so encrypted answers use the key the
                    ' client offered.
                    Dim sKey As String = New classMyBunchOfKeysPlus().getKey(sHexID)
                    For Each fnAnswer In arrfnAnswers
                        ' Each client line is read and ignored before the next scripted answer
                        ' goes out.
                        objReader.ReadLine()
                        objWriter.WriteLine(fnAnswer(sKey))
                    Next
                    ' Whatever the client sends after the last answer is kept as its closing line.
                    sClosingLine = objReader.ReadLine()
                End Using
            End Sub) With {.IsBackground = True}
        objThread.Start()
        objServerThread = objThread
        Return objListener
    End Function

    Private Shared Function encrypted(sLine As String) As Func(Of String, String)
        Return Function(sKey As String) As String
                   Dim sEncrypted As String = Nothing
                   classRijndael128Encryption.encryptString(sLine, sEncrypted, sKey)
                   Return sEncrypted
               End Function
    End Function

    ''' <summary>
    ''' Stops the listener and joins the server thread for up to five seconds, so sClosingLine is
    ''' written before a caller checks it and the port is free for the next server.
    ''' </summary>
    Private Shared Function loadFrom(objServer As TcpListener) As classResultOfClientDataLoader
        Try
            Return loadAccountData(MisbehavingPort)
        Finally
            objServer.Stop()
            objServerThread.Join(5000)
        End Try
    End Function

    <Fact>
    Public Sub PercentAndSemicolonInThePasswordTravelIntact()
        Using objServer As New DataServer(UsersFile, {47011})
            ' 1 is success; the same password with a ';' inserted must give 941 instead.
            Assert.Equal(1S, loadAccountData("schmidt", "Sommer%24", {47011US}).ErrorCode)
            Assert.Equal(941S, loadAccountData("schmidt", "Sommer%2;4", {47011US}).ErrorCode)
        End Using
    End Sub

    <Fact>
    Public Sub TheClientRefusesAnswersItCannotTrust()
        ' another key than the one offered
        Assert.Equal(922S, loadFrom(misbehavingServer("1 3E7")).ErrorCode)
        ' an answer without the agreed encryption; the line stays encrypted up to its closing line
        Assert.Equal(931S, loadFrom(misbehavingServer(Nothing, Function(sKey) "1 mustermann")).ErrorCode)
        Assert.NotEqual("CLOSE", sClosingLine)
        ' transfer data that do not match their checksum
        Dim sXML As String = New classSmallTransferDataHandler.classTransferData().serializeToXMLstring()
        Dim sData As String = classMessageLineAnswer.generateMessageLine(1US, Date.Now.ToString("o"), "0001010F", classHashfunctions.generateSHA1hash("other"), classBase64Encoding.convertUTF8textToBase64(sXML))
        Assert.Equal(913S, loadFrom(misbehavingServer(Nothing, encrypted("1 mustermann"), encrypted(sData))).ErrorCode)
    End Sub

    <Fact>
    Public Sub TwoAnswerLinesInOnePacketAreBothReceived()
        ' A bare listener takes the server's place, so the test controls exactly how the bytes
        ' arrive.
        Dim objListener As New TcpListener(IPAddress.Loopback, MisbehavingPort)
        objListener.Start()
        Try
            Dim objClient As New classDataLoadingClient(enumApplicationModes.appmRealMode, enumDebugModes.debmNone, False)
            Assert.Equal(1S, objClient.openConnection(classConstantsHandler.HostOfDataServer, {MisbehavingPort}))
            Using objServer As TcpClient = objListener.AcceptTcpClient()
                ' Both lines go out in one write and the sending side is then shut down, so the
                ' client gets them together followed by end of stream; the second receiveMessage
                ' must still return the second line.
                Dim arrbyLines() As Byte = Text.Encoding.ASCII.GetBytes("1 eins" & vbCrLf & "1 zwei" & vbCrLf)
                objServer.GetStream().Write(arrbyLines, 0, arrbyLines.Length)
                objServer.Client.Shutdown(SocketShutdown.Send)
                Dim sFirst As String = Nothing, sSecond As String = Nothing
                objClient.receiveMessage(sFirst)
                objClient.receiveMessage(sSecond)
                Assert.Equal({"1 eins", "1 zwei"}, {sFirst, sSecond})
            End Using
        Finally
            objListener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AFailureInsideAnAsynchronousLoadBecomesAFailedResult()
        ' the loader's form is gone while the worker sends it its first status
        Dim frmGone As New Form()
        frmGone.Dispose()
        Dim objDone As New Threading.ManualResetEvent(False)
        ' The done callback sets objDone; waiting on it with a timeout keeps a hung worker from
        ' blocking the test.
        Dim objLoader As New classClientDataLoader(frmGone, enumApplicationModes.appmRealMode, enumDebugModes.debmNone, False, classConstantsHandler.HostOfDataServer, {47011US},
                                                   Sub() objDone.Set(), Sub(sMessage As String) Diagnostics.Debug.WriteLine(sMessage))
        objLoader.startASyncProcess("mustermann", "geheim123")

        Assert.True(objDone.WaitOne(10000))
        ' The failure ends as a non-success code in objResult rather than as an unhandled
        ' exception.
        Assert.NotEqual(1S, objLoader.objResult.ErrorCode)
    End Sub

End Class
