Option Compare Text

Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.library.filesystem
Imports daldatro.library.filesystem.classLogFile
Imports daldatro.library.network

Imports System.IO
Imports System.Net.Sockets

Namespace library.networkClient

    ''' <summary>
    ''' Klasse zum Herstellen einer Netzwerkverbindung zu einem Server über das TCP-Netzwerkprotokoll.
    ''' </summary>
    Public Class classNetworkClient

        ' Allgemeine Variablen
        Protected objApplicationMode As enumApplicationModes
        ''' <summary>
        ''' Current console verbosity; setConsoleAndLogMessage compares each message's minimum mode
        ''' against it to decide whether the message is shown and logged.
        ''' </summary>
        Protected objDebugMode As enumDebugModes
        ''' <summary>
        ''' Stays Nothing when the constructor was told not to log, in which case messages only go
        ''' to the console.
        ''' </summary>
        Protected objLogFile As classLogFile
        
        ''' <summary>
        ''' Host text and port of the last successful connection, set only by openConnection on
        ''' success; the host is stored upper-cased with spaces removed, and "*" or an empty host is
        ''' replaced by the resolved localhost address.
        ''' </summary>
        Protected sHostname As String
        Protected iTCPport As Integer
        Protected objTCPclient As TcpClient
        ''' <summary>
        ''' Created on first use by receiveMessage and reset to Nothing on every new connection, so
        ''' a reader never outlives the stream it was built on.
        ''' </summary>
        Protected objTCPstreamreader As StreamReader

        ''' <summary>
        ''' When True, sendMessage encrypts and receiveMessage decrypts each line with
        ''' sEncryptionKey through the Rijndael helper; the constructor starts with encryption off
        ''' and no key.
        ''' </summary>
        Protected bActiveEncryption As Boolean
        Protected sEncryptionKey As String

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        ''' <param name="objApplicationMode">Modus, mit dem die Anwendung läuft (Development, Production)</param>
        ''' <param name="objDebugMode">Modus, der die Ausgaben der Konsole steuert</param>
        ''' <param name="bUseLogFile">Soll eine Protokolldatei benutzt werden?</param>
        Public Sub New(ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean)

            Me.objApplicationMode = objApplicationMode
            Me.objDebugMode = objDebugMode
            Me.bActiveEncryption = False
            Me.sEncryptionKey = Nothing

            If bUseLogFile Then
                ' A single log file of type lftOnlyOneFile serves the whole client.
                objLogFile = New classLogFile(enumLogFileTypes.lftOnlyOneFile, Nothing)
            Else
                objLogFile = Nothing
            End If

        End Sub

        ''' <summary>
        ''' Ausgabe einer Bildschirm- und Protokoll mitteilung
        ''' </summary>
        Public Sub setConsoleAndLogMessage(ByVal objLowestDebugModeForOutput As enumDebugModes, ByVal byPriority As Byte, ByVal sMessage As String, _
                                           Optional ByVal byLevel As Byte = 1, Optional ByVal iLineStyle As enumLogFileLineStyles = enumLogFileLineStyles.lfltSimpleLine)

            Dim iCount As Integer
            Dim sPreString As String
            Dim bDoOutput As Boolean = False

            ' Ist für die Meldung eine Bildschirmausgabe erwünscht?
            If objLowestDebugModeForOutput = enumDebugModes.debmNone Then
                ' Each branch lets the message through only when the current debug mode is at or
                ' above the requested minimum in the order None, Normal, Extended, Complete; e.g.
                ' minimum debmExtended with current debmNormal gives no output, with debmComplete
                ' it does. A current mode outside these four values never outputs.
                If objDebugMode = enumDebugModes.debmNone Or _
                    objDebugMode = enumDebugModes.debmNormal Or _
                    objDebugMode = enumDebugModes.debmExtended Or _
                    objDebugMode = enumDebugModes.debmComplete Then _
                    bDoOutput = True
            ElseIf objLowestDebugModeForOutput = enumDebugModes.debmNormal Then
                If objDebugMode = enumDebugModes.debmNormal Or _
                    objDebugMode = enumDebugModes.debmExtended Or _
                    objDebugMode = enumDebugModes.debmComplete Then _
                    bDoOutput = True
            ElseIf objLowestDebugModeForOutput = enumDebugModes.debmExtended Then
                If objDebugMode = enumDebugModes.debmExtended Or _
                    objDebugMode = enumDebugModes.debmComplete Then _
                    bDoOutput = True
            ElseIf objLowestDebugModeForOutput = enumDebugModes.debmComplete Then
                If objDebugMode = enumDebugModes.debmComplete Then _
                    bDoOutput = True
            End If

            ' Ausgabe tätigen
            If bDoOutput Then

                ' Meldung in das Protokoll schreiben
                If objLogFile IsNot Nothing Then
                    ' The log gets the raw message with priority, level and line style; the
                    ' console prefix built below is not written to it. Logging is gated by the
                    ' same debug mode check as the console.
                    objLogFile.addLine(byPriority, sMessage, byLevel, iLineStyle)
                End If

                ' Meldung an die Konsole ausgeben
                sPreString = ""

                ' The level sets an indent arrow: level 1 has no prefix, level 2 gives "> ", level
                ' 3 "-> ", level 5 "---> ", one dash per level above 2.
                If byLevel > 1 Then

                    If byLevel > 2 Then
                        For iCount = 3 To byLevel
                            sPreString &= "-"
                        Next iCount
                    End If

                    sPreString &= "> "
                End If

                ' Priority 2 marks a warning and 3 an error; priorities 0 and 1 add no tag.
                If byPriority = 2 Then
                    sPreString &= " (?!?) "
                ElseIf byPriority = 3 Then
                    sPreString &= " (ERR) "
                End If

                Console.WriteLine(sPreString & sMessage)

            End If

        End Sub

        ''' <summary>
        ''' Funktion, um auf einer oder mehreren IPs einen Port zu öffnen.
        ''' </summary>
        Public Function openConnection(ByVal arrsUsableIPs As String()) As Short

            ' Return codes: 1 connected, 901 entry without exactly one colon, 902 port not a
            ' number, 903 port out of range, 801 the last tried entry refused the connection, -1
            ' for Nothing or an empty array.
            Dim iErrorcode As Short = -1

            If arrsUsableIPs IsNot Nothing Then

                Dim iIndex As Integer
                Dim sData() As String
                Dim sIP As String
                Dim iPort As Integer

                ' Entries are tried in order until one connects; a connection failure moves on to
                ' the next entry, while any format error stops the whole loop at that entry.
                For iIndex = 0 To arrsUsableIPs.Length - 1

                    sData = arrsUsableIPs(iIndex).Replace(" ", "").ToUpper.Split(":"c)

                    If sData.Length <> 2 Then
                        iErrorcode = 901
                        setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "Fehler {openConnection}: Für die IP-Adresse / den Hostname """ & sData(0) & _
                                                """ wurde keine Portnummer festgelegt und wird daher ignoriert!", 2, enumLogFileLineStyles.lfltSimpleLine)
                        Exit For
                    Else
                        sIP = sData(0)

                        ' The null-conditional leaves sIP as Nothing when no localhost address is
                        ' found, which makes the TcpClient constructor throw and is then handled
                        ' as code 801.
                        If (sIP = "*") Or (sIP = "") Then _
                            sIP = classNetworking.getIPaddressOfLocalhost?.ToString
                    End If

                    Try
                        ' A non-numeric port such as "http" throws on conversion and is reported
                        ' as 902.
                        iPort = CType(sData(1), Integer)
                    Catch ex As Exception
                        iErrorcode = 902
                        setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "Fehler {openConnection}: Die Angabe " & sData(1) & " ist keine Zahl und daher keine gültige Portnummer!", 2, enumLogFileLineStyles.lfltSimpleLine)
                        Exit For
                    End Try

                    ' A port of 0 passes this check; 65536 or a negative value gives 903.
                    If (iPort < 0) Or (iPort > 65535) Then
                        iErrorcode = 903
                        setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "Fehler {openConnection}: Die Portnummer " & iPort & " ist ungültig!", 2, enumLogFileLineStyles.lfltSimpleLine)
                        Exit For
                    End If

                    Try

                        ' The TcpClient constructor resolves the host and connects synchronously;
                        ' any failure lands in the Catch below.
                        objTCPclient = New TcpClient(sIP, iPort)
                        ' A previous reader belongs to the older stream, so it is dropped and
                        ' rebuilt on the next receive.
                        objTCPstreamreader = Nothing

                        sHostname = sIP
                        iTCPport = iPort

                        iErrorcode = 1
                        setConsoleAndLogMessage(enumDebugModes.debmExtended, 1, "Verbindung etabliert: Host: " & sHostname & " / Port: " & iTCPport, 2, enumLogFileLineStyles.lfltSimpleLine)

                    Catch ex As Exception
                        iErrorcode = 801
                        setConsoleAndLogMessage(enumDebugModes.debmExtended, 2, "Warnung {openConnection}: Es konnte keine Verbindung zum Server hergestellt werden. (" & sIP & "/" & iPort & ")", 2, enumLogFileLineStyles.lfltSimpleLine)
                        ' Keeps code 801 and tries the next entry; if this was the last entry the
                        ' loop ends with 801 and the summary error below is logged.
                        Continue For
                    End Try

                    ' Reached only after a successful connect, so the first working entry wins and
                    ' later entries are never tried.
                    Exit For

                Next iIndex

            End If

            ' Format errors have already logged their own message, so only a run ending on a
            ' refused connection adds this summary.
            If iErrorcode = 801 Then
                setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "Fehler {openConnection}: Es konnte keine Verbindung etabliert werden!", 2, enumLogFileLineStyles.lfltSimpleLine)
            End If

            Return iErrorcode

        End Function

        ''' <summary>
        ''' Funktion, um die Verbindung zum Server zu schließen.
        ''' </summary>
        Public Function closeConnection() As Short

            Dim iErrorcode As Short = -1

            Try

                ' With no connection ever opened objTCPclient is Nothing, the property access
                ' throws, and the Catch logs it while -1 is returned.
                If objTCPclient.Connected Then

                    ' Code 2 means an open connection was closed, 1 that it was already closed;
                    ' the "CLOSE" line goes through sendMessage, so it is encrypted when
                    ' encryption is active and its return code is not checked.
                    iErrorcode = 2

                    ' Es ist eine Verbindung vorhanden, sende die Abschlussmeldung
                    sendMessage("CLOSE")

                    ' Verbindung ist vorhanden, trenne die Verbindung
                    objTCPclient.Close()

                    setConsoleAndLogMessage(enumDebugModes.debmExtended, 1, "Verbindung wurde geschlossen.", 2, enumLogFileLineStyles.lfltSimpleLine)

                Else

                    iErrorcode = 1
                    setConsoleAndLogMessage(enumDebugModes.debmExtended, 2, "Verbindung ist geschlossen.", 2, enumLogFileLineStyles.lfltSimpleLine)

                End If

            Catch ex As Exception
                setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "unbekannter Fehler {closeConnection}: " & ex.Message, 1, enumLogFileLineStyles.lfltSimpleLine)
            End Try

            Return iErrorcode

        End Function

        ''' <summary>
        ''' Funktion, die Rückgabe, auf welchem Hostname eine Verbindung aufgebaut wurde.
        ''' </summary>
        Public Function getUsedHostname() As String

            ' Nothing until the first successful openConnection; it keeps its value after
            ' closeConnection.
            Return sHostname

        End Function

        ''' <summary>
        ''' Funktion, die Rückgabe, auf welchem TCP-Port eine Verbindung aufgebaut wurde.
        ''' </summary>
        Public Function getUsedTCPport() As Integer

            Return iTCPport

        End Function

        ''' <summary>
        ''' Funktion, um vom Client eine Mitteilung vom Server zu erhalten.
        ''' </summary>
        Public Function receiveMessage(ByRef sMessage As String) As Short

            ' Return codes: 1 line received, 811 not connected, 813 stream ended, 931 decryption
            ' failed, 999 unexpected exception such as reading before any connection was opened.
            Dim iErrorcode As Short = -1

            ' Cleared first, so on 811 and 813 the caller gets an empty string.
            sMessage = ""

            Try

                If objTCPclient.Connected Then

                    ' One reader per connection, as it may already hold the next lines in its buffer
                    If objTCPstreamreader Is Nothing Then objTCPstreamreader = New StreamReader(objTCPclient.GetStream)
                    ' ReadLine blocks until a full line arrives and returns it without its
                    ' terminator; Nothing means the server ended the stream.
                    Dim sTCPread As String = objTCPstreamreader.ReadLine()

                    If sTCPread Is Nothing Then

                        iErrorcode = 813
                        setConsoleAndLogMessage(enumDebugModes.debmExtended, 2, "Warnung {receiveMessage}: Der Server hat nichts gesendet.", 2, enumLogFileLineStyles.lfltSimpleLine)

                    Else

                        sMessage = sTCPread
                        iErrorcode = 1

                        If bActiveEncryption Then
                            ' Decryption is only attempted when encryption is active; a failed
                            ' decrypt turns the code from 1 into 931 while the line is still
                            ' logged.
                            If classRijndael128Encryption.decryptString(sMessage, sMessage, sEncryptionKey) Then
                                setConsoleAndLogMessage(enumDebugModes.debmExtended, 0, "Empfangen vom Server (verschlüsselt): " & sMessage, 1, enumLogFileLineStyles.lfltSimpleLine)
                            Else
                                ' The line stays encrypted: an answer that does not decrypt is refused
                                iErrorcode = 931
                                setConsoleAndLogMessage(enumDebugModes.debmExtended, 0, "Empfangen vom Server (doch unverschlüsselt): " & sMessage, 1, enumLogFileLineStyles.lfltSimpleLine)
                            End If
                        Else
                            setConsoleAndLogMessage(enumDebugModes.debmExtended, 0, "Empfangen vom Server: " & sMessage, 1, enumLogFileLineStyles.lfltSimpleLine)
                        End If

                    End If

                Else

                    iErrorcode = 811
                    setConsoleAndLogMessage(enumDebugModes.debmExtended, 2, "Warnung {receiveMessage}: Verbindung wurde bereits vom Server geschlossen.", 2, enumLogFileLineStyles.lfltSimpleLine)

                End If

            Catch ex As Exception
                iErrorcode = 999
                setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "unbekannter Fehler {receiveMessage}: " & ex.Message, 1, enumLogFileLineStyles.lfltSimpleLine)
            End Try

            Return iErrorcode

        End Function

        ''' <summary>
        ''' Funktion, um eine Mitteilung an den Server zu senden.
        ''' </summary>
        Public Function sendMessage(ByVal sMessage As String) As Short

            ' Return codes: 1 sent, 811 not connected, 912 encryption failed and nothing written,
            ' 999 unexpected exception such as a write on a broken stream or no client at all.
            Dim iErrorcode As Short = -1

            Try

                If objTCPclient.Connected Then

                    Dim sSource As String
                    ' A fresh writer is built on each call with AutoFlush so every line is pushed
                    ' to the socket at once; it is not disposed, since disposing a StreamWriter
                    ' also closes the shared network stream that receiveMessage reads from.
                    Dim objTCPstreamwriter As New StreamWriter(objTCPclient.GetStream)
                    objTCPstreamwriter.AutoFlush = True

                    iErrorcode = 1

                    If bActiveEncryption Then

                        ' The readable text is kept so the log shows it rather than what actually
                        ' goes over the wire.
                        sSource = sMessage

                        If classRijndael128Encryption.encryptString(sMessage, sMessage, sEncryptionKey) Then
                            objTCPstreamwriter.WriteLine(sMessage)
                            setConsoleAndLogMessage(enumDebugModes.debmExtended, 1, "Gesendet an Server (verschlüsselt): " & sSource, 2, enumLogFileLineStyles.lfltSimpleLine)
                        Else
                            iErrorcode = 912
                            setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "Fehler 912 {sendMessage}: Die Verschlüsselung der Mitteilung war nicht möglich.", 1, enumLogFileLineStyles.lfltSimpleLine)
                        End If

                    Else
                        objTCPstreamwriter.WriteLine(sMessage)
                        setConsoleAndLogMessage(enumDebugModes.debmExtended, 1, "Gesendet an Server: " & sMessage, 2, enumLogFileLineStyles.lfltSimpleLine)
                    End If

                Else

                    iErrorcode = 811
                    ' Unlike the same case in receiveMessage, this warning already appears at
                    ' debmNormal.
                    setConsoleAndLogMessage(enumDebugModes.debmNormal, 2, "Warnung {sendMessage}: Verbindung wurde bereits vom Server geschlossen.", 2, enumLogFileLineStyles.lfltSimpleLine)

                End If

            Catch ex As Exception
                iErrorcode = 999
                setConsoleAndLogMessage(enumDebugModes.debmNone, 3, "unbekannter Fehler {sendMessage}: " & ex.Message, 1, enumLogFileLineStyles.lfltSimpleLine)
            End Try

            Return iErrorcode

        End Function

    End Class

End Namespace
