' STAND-IN for the daldatro data server. It speaks the wizard's line protocol (see
' classDataLoadingClient) with the project's own classes, on 127.0.0.1 and the given ports,
' checks users against its data file (users.txt) and builds each user's transfer data from it.
' Run as a program it stops by itself after thirty minutes.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.library.math
Imports daldatro.tortefen.crypto
Imports daldatro.tortefen.dataloading

Public Class DataServer
    Implements IDisposable

    Public Const ServerVersion As String = "1.0.0.0"

    ''' <summary>user -> password, customer, link label, link URL</summary>
    Private ReadOnly _dicUsers As New Dictionary(Of String, String())
    Private ReadOnly _lstListeners As New List(Of TcpListener)
    Private ReadOnly _objKeys As New classMyBunchOfKeysPlus

    Public Sub New(ByVal sDataFile As String, ByVal arriPorts As IEnumerable(Of Integer))
        For Each sLine As String In File.ReadAllLines(sDataFile)
            If sLine.Trim.Length > 0 AndAlso Not sLine.StartsWith("#") Then
                Dim arrsFields() As String = sLine.Split(";"c)
                _dicUsers(arrsFields(0)) = arrsFields.Skip(1).ToArray()
            End If
        Next

        For Each iPort As Integer In arriPorts
            Dim objListener As New TcpListener(IPAddress.Loopback, iPort)
            objListener.Start()
            _lstListeners.Add(objListener)
            Dim objThread As New Threading.Thread(Sub() acceptClients(objListener)) With {.IsBackground = True}
            objThread.Start()
        Next
    End Sub

    Private Sub acceptClients(ByVal objListener As TcpListener)
        Try
            Do
                Dim objClient As TcpClient = objListener.AcceptTcpClient()
                Dim objThread As New Threading.Thread(Sub() serveClient(objClient)) With {.IsBackground = True}
                objThread.Start()
            Loop
        Catch ex As SocketException
            ' the listener was stopped
        End Try
    End Sub

    Private Sub serveClient(ByVal objClient As TcpClient)
        Using objClient
            Dim objReader As New StreamReader(objClient.GetStream())
            Dim objWriter As New StreamWriter(objClient.GetStream()) With {.AutoFlush = True}
            Dim sKey As String = Nothing
            Dim sLoggedInUser As String = Nothing
            Dim sClientVersion As String = Nothing

            Try
                Do
                    Dim sLine As String = objReader.ReadLine()
                    If sLine Is Nothing Then Exit Do
                    If sKey IsNot Nothing AndAlso Not classRijndael128Encryption.decryptString(sLine, sLine, sKey) Then Exit Do
                    If sLine = "CLOSE" Then Exit Do

                    Dim objCommand As New classMessageLineCommand(sLine)
                    Dim sAnswer As String
                    Dim sNewKey As String = Nothing

                    Select Case objCommand.getCommand()
                        Case "KEY"
                            Dim sHexID As String = objCommand.getParameter(1)
                            Dim iDecID As Integer = classMath.convertNumberingSystem(sHexID, 16)
                            sClientVersion = objCommand.getParameter(2)
                            If iDecID <= 0 OrElse Not _objKeys.existsKey(CUShort(iDecID)) Then
                                sAnswer = classMessageLineAnswer.generateMessageLine(921US, sHexID)
                            ElseIf Not _objKeys.isKeyGuilty(CUShort(iDecID), sClientVersion) Then
                                sAnswer = classMessageLineAnswer.generateMessageLine(923US, sHexID)
                            Else
                                sAnswer = classMessageLineAnswer.generateMessageLine(1US, sHexID)
                                sNewKey = _objKeys.getKey(CUShort(iDecID))
                            End If
                        Case "LOGIN"
                            Dim sUser As String = objCommand.getParameter(1)
                            If sKey IsNot Nothing AndAlso _dicUsers.ContainsKey(sUser) AndAlso _dicUsers(sUser)(0) = objCommand.getParameter(2) Then
                                sLoggedInUser = sUser
                                sAnswer = classMessageLineAnswer.generateMessageLine(1US, sUser)
                            Else
                                sAnswer = classMessageLineAnswer.generateMessageLine(941US, "Benutzer oder Passwort falsch")
                            End If
                        Case "GETDATA"
                            If sLoggedInUser IsNot Nothing AndAlso objCommand.getParameter(1) = sLoggedInUser Then
                                sAnswer = generateTransferDataAnswer(sLoggedInUser, sClientVersion)
                            Else
                                sAnswer = classMessageLineAnswer.generateMessageLine(941US, "nicht angemeldet")
                            End If
                        Case Else
                            sAnswer = classMessageLineAnswer.generateMessageLine(913US, "unbekanntes Kommando")
                    End Select

                    If sKey IsNot Nothing Then classRijndael128Encryption.encryptString(sAnswer, sAnswer, sKey)
                    objWriter.WriteLine(sAnswer)
                    If sNewKey IsNot Nothing Then sKey = sNewKey
                Loop
            Catch ex As IOException
                ' the client went away
            End Try
        End Using
    End Sub

    ''' <summary>1 date;code;SHA1 of the content;Base64 of the content, for the user's data.</summary>
    Private Function generateTransferDataAnswer(ByVal sUser As String, ByVal sClientVersion As String) As String
        Dim arrsUser() As String = _dicUsers(sUser)
        Dim objData As New classSmallTransferDataHandler.classTransferData()

        objData.objInformationBlock = New classSmallTransferDataHandler.classTransferData.classInformationBlock(sClientVersion, ServerVersion)
        objData.objAdvertisingBlock.addEntry("Willkommen, " & arrsUser(1))
        objData.objPredefinedLinkList.addEntry(1, arrsUser(2), arrsUser(3), arrsUser(2), 0)

        Dim objHandler As New classSmallTransferDataHandler(Date.Now, _dicUsers.Keys.ToList().IndexOf(sUser) + 1, Nothing,
                                                            objData.serializeToXMLstring(), enumApplicationModes.appmRealMode)
        Return classMessageLineAnswer.generateMessageLine(1US, objHandler.TransferDate.ToString("o"), objHandler.Code,
                                                          objHandler.getChecksumOfContent(),
                                                          classBase64Encoding.convertUTF8textToBase64(objHandler.ContentAsString))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objListener As TcpListener In _lstListeners
            objListener.Stop()
        Next
    End Sub

End Class
