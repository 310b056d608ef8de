' Fetches data from a data server for a Windows Forms client, either on a thread pool thread or on
' the calling thread. Each start call builds a fresh classWorker. The worker opens the connection,
' negotiates encryption, requests the data with the login and closes the connection. It then folds
' the numeric return codes into a classResultOfClientDataLoader with a German message. Progress
' text goes through the optional status handler, marshalled onto the form with Invoke. When a run
' ends the result lands in objResult, and then the optional evaluate handler is called with no
' arguments, so that handler reads objResult.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Threading


Namespace tortefen.dataloading
Public Class classClientDataLoader
    ''' <summary>
    ''' Form whose Invoke carries status messages onto its UI thread; it is passed on to every
    ''' worker.
    ''' </summary>
    Private frmBase As System.Windows.Forms.Form

    ''' <summary>
    ''' Set on each asynchronous start and read again by endASyncProcess, which needs the same
    ''' delegate instance to call EndInvoke; it stays Nothing on the synchronous path.
    ''' </summary>
    Private objWorkingTaskHandler As WorkingTaskHandler
    Private objResponseStatusHandler As ResponseStatusHandler
    Private objEvaluateResultHandler As EvaluateResultHandler

    ''' <summary>
    ''' Handle of the running asynchronous call, exposed so callers can poll IsCompleted or wait on
    ''' its handle.
    ''' </summary>
    Public objIAsyncResult As IAsyncResult
    ''' <summary>
    ''' Nothing until a run finishes; it is written just before the evaluate handler is invoked, so
    ''' the handler sees the finished result.
    ''' </summary>
    Public objResult As classResultOfClientDataLoader

    Private objApplicationMode As daldatro.library.application.enumApplicationModes
    Private objDebugMode As daldatro.library.application.enumDebugModes
    Private bUseLogFile As Boolean

    Private sHostOfDataServer As String
    ''' <summary>
    ''' Candidate ports handed unchanged to openConnection; the port actually used is read back
    ''' through getUsedTCPport into the result.
    ''' </summary>
    Private arrushAvailableTransferPorts() As UInt16


    ''' <summary>
    ''' The shorter overloads all delegate to the eight-argument constructor. They fill the handlers
    ''' they lack with Nothing, which turns off status output or result notification.
    ''' </summary>
    Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16)
        Me.New(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, Nothing, Nothing)
    End Sub

    Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16, objEvaluateResultHandler As EvaluateResultHandler)
        Me.New(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, objEvaluateResultHandler, Nothing)
    End Sub

    Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16, objResponseStatusHandler As ResponseStatusHandler)
        Me.New(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, Nothing, objResponseStatusHandler)
    End Sub

    Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16, objEvaluateResultHandler As EvaluateResultHandler, objResponseStatusHandler As ResponseStatusHandler)
        Me.frmBase = frmBase
        Me.objWorkingTaskHandler = Nothing
        Me.objResponseStatusHandler = objResponseStatusHandler
        Me.objEvaluateResultHandler = objEvaluateResultHandler

        Me.objResult = Nothing

        Me.objDebugMode = objDebugMode
        Me.objApplicationMode = objApplicationMode
        Me.bUseLogFile = bUseLogFile

        Me.sHostOfDataServer = sHostOfDataServer
        Me.arrushAvailableTransferPorts = arrushAvailableTransferPorts
    End Sub

    ''' <summary>
    ''' Runs workingTask through the delegate's BeginInvoke, so the work happens on a thread pool
    ''' thread and this method returns at once, with endASyncProcess registered as the completion
    ''' callback. The delegate field is shared with that callback, so a second start before the
    ''' callback has run replaces the delegate it will call EndInvoke on.
    ''' </summary>
    Public Sub startASyncProcess(sUsername As String, sPassword As String)
        Dim objCallback As System.AsyncCallback = AddressOf endASyncProcess
        Dim objClientDataLoaderWorker As New classWorker(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, objResponseStatusHandler)

        objWorkingTaskHandler = AddressOf objClientDataLoaderWorker.workingTask
        ' No state object is passed; the callback reaches the delegate through the field instead.
        objIAsyncResult = objWorkingTaskHandler.BeginInvoke(sUsername, sPassword, objCallback, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on the thread pool thread that executed workingTask, not on the form's thread. The
    ''' result handler must therefore marshal itself before touching controls. EndInvoke rethrows
    ''' any exception raised inside workingTask; it becomes a failed result with its message, as
    ''' nothing on this thread could catch it.
    ''' </summary>
    Public Sub endASyncProcess(ByVal objAsyncResult As IAsyncResult)
        Try
            objResult = objWorkingTaskHandler.EndInvoke(objAsyncResult)
        Catch ex As Exception
            ' The fresh result carries only the exception text; its other fields keep whatever the
            ' class gives them by default.
            objResult = New classResultOfClientDataLoader
            objResult.Message = ex.Message
        End Try
        If objEvaluateResultHandler IsNot Nothing Then
            objEvaluateResultHandler.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Does the same work as the asynchronous path but on the calling thread, which blocks until
    ''' the whole exchange is over. When called from the form's own thread, the status handler's
    ''' Invoke runs the handler directly. Exceptions from workingTask are not caught here and reach
    ''' the caller.
    ''' </summary>
    Public Sub startSyncProcess(sUsername As String, sPassword As String)
        Dim objClientDataLoaderWorker As New classWorker(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, objResponseStatusHandler)

        objResult = objClientDataLoaderWorker.workingTask(sUsername, sPassword)
        If objEvaluateResultHandler IsNot Nothing Then
            objEvaluateResultHandler.Invoke()
        End If
    End Sub


    ''' <summary>
    ''' Carries out one complete exchange with the server; a new instance is built for every run, so
    ''' no connection state carries over between runs.
    ''' </summary>
    Private Class classWorker
        Private frmBase As System.Windows.Forms.Form
        Private objResponseStatusHandler As ResponseStatusHandler
        Private objApplicationMode As daldatro.library.application.enumApplicationModes
        Private objDebugMode As daldatro.library.application.enumDebugModes
        Private bUseLogFile As Boolean

        Private sHostOfDataServer As String
        Private arrushAvailableTransferPorts() As UInt16

        Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As daldatro.library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16)
            Me.New(frmBase, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, Nothing)
        End Sub

        Public Sub New(frmBase As System.Windows.Forms.Form, objApplicationMode As daldatro.library.application.enumApplicationModes, objDebugMode As library.application.enumDebugModes, bUseLogFile As Boolean, sHostOfDataServer As String, arrushAvailableTransferPorts() As UInt16, objResponseStatusHandler As ResponseStatusHandler)
            Me.frmBase = frmBase
            Me.objResponseStatusHandler = objResponseStatusHandler
            Me.objApplicationMode = objApplicationMode
            Me.objDebugMode = objDebugMode
            Me.bUseLogFile = bUseLogFile

            Me.sHostOfDataServer = sHostOfDataServer
            Me.arrushAvailableTransferPorts = arrushAvailableTransferPorts
        End Sub

        ''' <summary>
        ''' Invoke waits until the form's thread has run the handler. On the asynchronous path that
        ''' thread must keep processing messages while the worker runs, or both sides wait on each
        ''' other.
        ''' </summary>
        Sub responseStatus(ByVal sMessage As String)
            If objResponseStatusHandler IsNot Nothing Then frmBase.Invoke(objResponseStatusHandler, New Object() {sMessage})
        End Sub

        ''' <summary>
        ''' The steps run strictly in order: connect, negotiate the key, fetch the data. Each later
        ''' step runs only while the return code is still 1. The connection is closed in every case,
        ''' even after a failed open, and the codes are then mapped onto ErrorCode and a message.
        ''' </summary>
        Public Function workingTask(ByVal sUsername As String, ByVal sPassword As String) As classResultOfClientDataLoader
            Dim objResult As classResultOfClientDataLoader

            Dim objDataLoadingClient As classDataLoadingClient

            Dim iReturnCode As Short


            responseStatus("Abholung der Daten vom Server begonnen ...")

            objResult = New classResultOfClientDataLoader
            objDataLoadingClient = New classDataLoadingClient(objApplicationMode, objDebugMode, bUseLogFile)


            responseStatus("Verbinde mit dem Server ...")
            objDataLoadingClient.setConsoleAndLogMessage(library.application.enumDebugModes.debmNormal, 0, "Verbinde mit dem Server ...", 1, library.filesystem.classLogFile.enumLogFileLineStyles.lfltSimpleLine)
            iReturnCode = objDataLoadingClient.openConnection(sHostOfDataServer, arrushAvailableTransferPorts)
            ' Open failures are renumbered: 901, 902 and 903 all become ErrorCode 901, and 801
            ' becomes ErrorCode 902. Example: if openConnection returns 801, the result holds 902
            ' with the no-connection message, and no later step runs.
            If iReturnCode = 1 Then
                objResult.Hostname = objDataLoadingClient.getUsedHostname
                objResult.TCPport = objDataLoadingClient.getUsedTCPport
            ElseIf iReturnCode = 901 Or iReturnCode = 902 Or iReturnCode = 903 Then
                objResult.ErrorCode = 901
                objResult.Message = "ungültige Serveradresse bzw. Portangabe"
            ElseIf iReturnCode = 801 Then
                objResult.ErrorCode = 902
                objResult.Message = "Es konnte keine Verbindung zum Server hergestellt werden."
            End If


            If iReturnCode = 1 Then
                responseStatus("Vereinbare die Verschlüsselung ...")
                objDataLoadingClient.setConsoleAndLogMessage(library.application.enumDebugModes.debmExtended, 0, "Vereinbare die Verschlüsselung ...", 1, library.filesystem.classLogFile.enumLogFileLineStyles.lfltSimpleLine)
                iReturnCode = objDataLoadingClient.negotiatingEncryptionKey
            End If


            If iReturnCode = 1 Then
                responseStatus("Rufe die Daten vom Server ab ...")
                objDataLoadingClient.setConsoleAndLogMessage(library.application.enumDebugModes.debmExtended, 0, "Rufe die Daten vom Server ab ...", 1, library.filesystem.classLogFile.enumLogFileLineStyles.lfltSimpleLine)
                ' Username and password are sent only here, after the key negotiation has returned
                ' 1.
                iReturnCode = objDataLoadingClient.processGetData(sUsername, sPassword)
                If iReturnCode = 1 Then
                    objResult.TransferDate = objDataLoadingClient.TransferDate
                    objResult.TransferCode = objDataLoadingClient.TransferCode
                    objResult.TransferData = objDataLoadingClient.TransferData.serializeToXMLstring
                End If
            End If

            responseStatus("Trenne die Verbindung ...")
            objDataLoadingClient.setConsoleAndLogMessage(library.application.enumDebugModes.debmExtended, 0, "Trenne die Verbindung ...", 1, library.filesystem.classLogFile.enumLogFileLineStyles.lfltSimpleLine)
            objDataLoadingClient.closeConnection()


            ' Codes from the later steps are copied unchanged. The open-failure codes 901, 902,
            ' 903 and 801 match none of these branches, so the values set after openConnection
            ' stay. Any other code leaves ErrorCode and Message as they were.
            If iReturnCode = 1 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Abholung der Daten vom Server erfolgreich beendet!"
            ElseIf iReturnCode = 911 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Fehler beim Empfang der Nachricht"
            ElseIf iReturnCode = 912 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Fehler beim Senden der Nachricht"
            ElseIf iReturnCode = 913 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "unverständliche/ungültige Nachricht empfangen"
            ElseIf iReturnCode = 921 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "kein gültiger Schlüssel verfügbar"
            ElseIf iReturnCode = 922 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Client lehnt Schlüssel ab"
            ElseIf iReturnCode = 923 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Schlüssel für diesen Client ungültig"
            ElseIf iReturnCode = 931 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Abbruch, weil Verschlüsselung nicht aktiv ist"
            ElseIf iReturnCode = 941 Then
                objResult.ErrorCode = iReturnCode
                objResult.Message = "Ihre Logindaten sind ungültig"
            End If
            ' The final message is also sent as the last status line, so the UI shows the success
            ' or error text.
            responseStatus(objResult.Message)


            Return objResult
        End Function


    End Class


    ''' <summary>
    ''' Delegate types used by the form: the status handler receives one text line, and the evaluate
    ''' handler takes nothing and reads objResult.
    ''' </summary>
    Public Delegate Sub ResponseStatusHandler(sMessage As String)
    Public Delegate Function WorkingTaskHandler(sUsername As String, sPassword As String) As classResultOfClientDataLoader
    Public Delegate Sub EvaluateResultHandler()

End Class
End Namespace
