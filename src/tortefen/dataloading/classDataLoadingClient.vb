Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.tortefen.crypto
Imports daldatro.tortefen.settings

Namespace tortefen.dataloading
''' <summary>
''' Client of the daldatro data server. One run is: openConnection, negotiatingEncryptionKey,
''' processGetData, closeConnection. Commands are lines of classMessageLineCommand, answers lines
''' of classMessageLineAnswer:
'''   KEY hexID;clientVersion   -> 1 hexID | 921 hexID | 923 hexID   (plain, then both use that key)
'''   LOGIN user;password       -> 1 user | 941 text                 (encrypted from here on)
'''   GETDATA user              -> 1 date;code;SHA1 of content;Base64 of the XML | 941 text
''' </summary>
Public Class classDataLoadingClient
    Inherits library.networkClient.classNetworkClient

    Private dtTransferDate As Date
    Private sTransferCode As String
    Private objTransferData As classSmallTransferDataHandler.classTransferData

    Public Sub New(ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean)
        MyBase.New(objApplicationMode, objDebugMode, bUseLogFile)
    End Sub

    ''' <summary>
    ''' Connects to the first of the ports that answers. Returns 1, 801 (no port answered) or
    ''' 901-903 (invalid address or port); 901 without any port.
    ''' </summary>
    Public Overloads Function openConnection(ByVal sHost As String, ByVal arrushPorts() As UInt16) As Short
        If arrushPorts Is Nothing OrElse arrushPorts.Length = 0 Then
            Return 901
        End If

        Dim arrsHosts(arrushPorts.Length - 1) As String
        For i As Integer = 0 To arrushPorts.Length - 1
            arrsHosts(i) = sHost & ":" & arrushPorts(i)
        Next
        Return MyBase.openConnection(arrsHosts)
    End Function

    ''' <summary>
    ''' Offers a random valid key of classMyBunchOfKeysPlus and switches the encryption on with it
    ''' once the server accepts. Returns 1, 911, 912, 913, 921, 922 or 923.
    ''' </summary>
    Public Function negotiatingEncryptionKey() As Short
        Dim objKeys As New classMyBunchOfKeysPlus
        Dim sHexID As String = Nothing
        Dim objAnswer As classMessageLineAnswer = Nothing
        Dim shReturnCode As Short

        ' ID 0 stands for "no id", so a draw of it is repeated
        For i As Integer = 1 To 3
            If sHexID Is Nothing Then sHexID = objKeys.getGuiltyHexIDRandomized()
        Next
        If sHexID Is Nothing Then
            Return 921
        End If

        shReturnCode = exchangeMessage(classMessageLine.generateMessageLine("KEY", sHexID, classBaseData.Version), objAnswer)
        If shReturnCode <> 1 Then
            Return shReturnCode
        End If

        Select Case objAnswer.getAnswerNumber()
            Case 1
                If objAnswer.getParameter(1) <> sHexID Then
                    Return 922
                End If
                sEncryptionKey = objKeys.getKey(sHexID)
                bActiveEncryption = True
                Return 1
            Case 921, 923
                Return CShort(objAnswer.getAnswerNumber())
        End Select
        Return 913
    End Function

    ''' <summary>
    ''' Logs in and fetches the transfer data; only over an encrypted line. Returns 1, 911, 912,
    ''' 913 (also for content that does not match its checksum), 931 or 941.
    ''' </summary>
    Public Function processGetData(ByVal sUser As String, ByVal sPassword As String) As Short
        Dim objAnswer As classMessageLineAnswer = Nothing
        Dim shReturnCode As Short

        shReturnCode = exchangeEncryptedMessage(classMessageLine.generateMessageLine("LOGIN", sUser, sPassword), objAnswer)
        If shReturnCode <> 1 Then
            Return shReturnCode
        End If

        shReturnCode = exchangeEncryptedMessage(classMessageLine.generateMessageLine("GETDATA", sUser), objAnswer)
        If shReturnCode <> 1 Then
            Return shReturnCode
        End If

        Try
            Dim dtDate As Date = Date.Parse(objAnswer.getParameter(1), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
            Dim objHandler As New classSmallTransferDataHandler(dtDate, objAnswer.getParameter(2),
                                                                classBase64Encoding.convertUTF8textFromBase64(objAnswer.getParameter(4)),
                                                                objApplicationMode)
            If objHandler.ContentAsObject Is Nothing OrElse objHandler.getChecksumOfContent() <> objAnswer.getParameter(3) Then
                Return 913
            End If

            dtTransferDate = objHandler.TransferDate
            sTransferCode = objHandler.Code
            objTransferData = objHandler.ContentAsObject
        Catch ex As Exception
            Return 913
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Sends one command over the encrypted line and takes its answer. Returns 1 for answer 1,
    ''' 931 when the line is unencrypted or the answer does not decrypt, 941 for answer 941, else
    ''' 911, 912 or 913.
    ''' </summary>
    Private Function exchangeEncryptedMessage(ByVal sMessage As String, ByRef objAnswer As classMessageLineAnswer) As Short
        Dim shReturnCode As Short

        If Not bActiveEncryption Then
            Return 931
        End If

        shReturnCode = exchangeMessage(sMessage, objAnswer)
        If shReturnCode <> 1 Then
            Return shReturnCode
        End If

        Select Case objAnswer.getAnswerNumber()
            Case 1
                Return 1
            Case 941
                Return 941
        End Select
        Return 913
    End Function

    ''' <summary>
    ''' Sends one line and reads the answer. Returns 1, 912 (send failed), 911 (nothing received),
    ''' 931 (answer not encrypted on the encrypted line) or 913 (no valid answer line).
    ''' </summary>
    Private Function exchangeMessage(ByVal sMessage As String, ByRef objAnswer As classMessageLineAnswer) As Short
        Dim sAnswer As String = Nothing
        Dim shReceived As Short

        If sendMessage(sMessage) <> 1 Then
            Return 912
        End If
        shReceived = receiveMessage(sAnswer)
        If shReceived = 931 Then
            Return 931
        ElseIf shReceived <> 1 Then
            Return 911
        End If

        objAnswer = New classMessageLineAnswer(sAnswer)
        If Not objAnswer.isAccepted() Then
            Return 913
        End If
        Return 1
    End Function

    Public ReadOnly Property TransferDate As Date
        Get
            Return dtTransferDate
        End Get
    End Property

    Public ReadOnly Property TransferCode As String
        Get
            Return sTransferCode
        End Get
    End Property

    Public ReadOnly Property TransferData As classSmallTransferDataHandler.classTransferData
        Get
            Return objTransferData
        End Get
    End Property

End Class
End Namespace
