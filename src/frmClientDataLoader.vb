Imports daldatro.tortefen.dataloading.classClientDataLoader
Imports daldatro.tortefen.dataloading
Imports daldatro.tortefen.settings
Imports daldatro.library.winforms
Imports daldatro.library.application
Imports System.Threading

Public Class frmClientDataLoader
    Private _bUseAsyncProcess As Boolean
    Private _objWorkingTask As classClientDataLoader
    Private _objEvaluateResultHandler As EvaluateResultHandler

    Private _objResult As classResultOfClientDataLoader
    Private _bDataLoadingCompleted As Boolean

    Private _objApplicationMode As enumApplicationModes
    Private _objDebugMode As enumDebugModes
    Private _bUseLogFile As Boolean
    Private _sHostOfDataServer As String
    Private _arrushAvailableTransferPorts As UInt16()
    Private _sUsername As String
    Private _sPassword As String

    Public Sub New(ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean, ByVal sHostOfDataServer As String, ByVal arrushAvailableTransferPorts As UInt16(), ByVal sUsername As String, ByVal sPassword As String)
        ' Overloads without bUseAsyncProcess default to asynchronous loading; those without a
        ' handler pass Nothing.
        Me.New(True, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, sUsername, sPassword, Nothing)
    End Sub

    Public Sub New(ByVal bUseAsyncProcess As Boolean, ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean, ByVal sHostOfDataServer As String, ByVal arrushAvailableTransferPorts As UInt16(), ByVal sUsername As String, ByVal sPassword As String)
        Me.New(bUseAsyncProcess, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, sUsername, sPassword, Nothing)
    End Sub

    Public Sub New(ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean, ByVal sHostOfDataServer As String, ByVal arrushAvailableTransferPorts As UInt16(), ByVal sUsername As String, ByVal sPassword As String, ByVal objEvaluateResultHandler As EvaluateResultHandler)
        Me.New(True, objApplicationMode, objDebugMode, bUseLogFile, sHostOfDataServer, arrushAvailableTransferPorts, sUsername, sPassword, objEvaluateResultHandler)
    End Sub

    Public Sub New(ByVal bUseAsyncProcess As Boolean, ByVal objApplicationMode As enumApplicationModes, ByVal objDebugMode As enumDebugModes, ByVal bUseLogFile As Boolean, ByVal sHostOfDataServer As String, ByVal arrushAvailableTransferPorts As UInt16(), ByVal sUsername As String, ByVal sPassword As String, ByVal objEvaluateResultHandler As EvaluateResultHandler)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'When using sub-threads and need to get back information from the method executed on these thres you always need to create EventHandlers and Delegation methods to be able to access the resources on the UI-thread (for example the forms but also controls or labels within the forms) in a secure way.
        Me._bUseAsyncProcess = bUseAsyncProcess
        Me._objWorkingTask = Nothing
        Me._objEvaluateResultHandler = objEvaluateResultHandler
        Me._objResult = Nothing
        Me._bDataLoadingCompleted = False

        Me._objApplicationMode = objApplicationMode
        Me._objDebugMode = objDebugMode
        Me._bUseLogFile = bUseLogFile
        Me._sHostOfDataServer = sHostOfDataServer
        Me._arrushAvailableTransferPorts = arrushAvailableTransferPorts
        Me._sUsername = sUsername
        Me._sPassword = sPassword
        ' The OK button appears only after a failed load.
        Call hideOKbutton()
        ' Clears the designer placeholder text of the label.
        Call outputStatus("")
    End Sub

    Private Sub frmClientDataLoader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Needed for VisualStyles to be used!
        classWinFormsHandling.setSystemColorsOnControls(Me)
    End Sub

    Private Sub frmClientDataLoader_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Created on Shown rather than in the constructor, so the dialog is visible before loading
        ' starts.
        Me._objWorkingTask = New classClientDataLoader(Me, Me._objApplicationMode, Me._objDebugMode, Me._bUseLogFile, Me._sHostOfDataServer, Me._arrushAvailableTransferPorts, AddressOf evaluateResult, AddressOf Me.outputStatus)
        ' Only the sync branch calls evaluateResult here; in async mode evaluation is left to the
        ' evaluateResult delegate handed to the loader.
        If (Me._bUseAsyncProcess = True) Then
            Call Me._objWorkingTask.startASyncProcess(Me._sUsername, Me._sPassword)
        Else
            Call Me._objWorkingTask.startSyncProcess(Me._sUsername, Me._sPassword)
            Call evaluateResult()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call closeMe()
    End Sub

    Public Sub outputStatus(ByVal sMessage As String)
        Me.lbStatus.Text = sMessage
        Me.Refresh()
        ' Refresh repaints the label at once, so the message shows even while the UI thread is
        ' busy with a synchronous load; the short sleep gives up the rest of the time slice.
        Thread.Sleep(1)
    End Sub

    Public Sub evaluateResult()
        Me._objResult = Me._objWorkingTask.objResult
        ' Keeps the last status message readable for one second before the form may close itself.
        Thread.Sleep(1000)

        ' Set and handled before the form closes, so the handler already sees DataLoadingCompleted
        ' as True and Result filled in, and so does the caller once the dialog returns.
        Me._bDataLoadingCompleted = True
        If (Not Me._objEvaluateResultHandler Is Nothing) Then
            Me._objEvaluateResultHandler()
        End If

        ' Success closes the form; any other ErrorCode leaves it open until OK is pressed.
        If (Me._objResult.ErrorCode = classDataEvaluation.enumInternalErrorCode.ieEverythingOK) Then
            'There is no error. Let's just close everythin and go on...
            Call closeMe()
        Else
            'Do not close this form until the user pressed the OK button!
            Call showOKbutton()
        End If
    End Sub

    Private Sub closeMe()
        ' May be reached from a worker thread; Invoke re-enters this method on the UI thread and
        ' waits for it.
        If Me.InvokeRequired Then
            Dim objCloseMeHandler As New closeMeHandler(AddressOf Me.closeMe)
            Me.Invoke(objCloseMeHandler)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub showOKbutton()
        If Me.InvokeRequired Then
            Dim objShowOKbuttonHandler As New showOKbuttonHandler(AddressOf Me.showOKbutton)
            Me.Invoke(objShowOKbuttonHandler)
        Else
            btnOK.Visible = True
        End If
    End Sub

    Private Sub hideOKbutton()
        If btnOK.InvokeRequired Then
            Dim objHideOKbuttonHandler As New hideOKbuttonHandler(AddressOf Me.hideOKbutton)
            btnOK.Invoke(objHideOKbuttonHandler)
        Else
            btnOK.Visible = False
        End If
    End Sub

    Public ReadOnly Property Result As classResultOfClientDataLoader
        Get
            ' Nothing until evaluateResult has run.
            Return Me._objResult
        End Get
    End Property

    Public ReadOnly Property DataLoadingCompleted As Boolean
        Get
            Return Me._bDataLoadingCompleted
        End Get
    End Property

    Public Delegate Sub closeMeHandler()
    Public Delegate Sub hideOKbuttonHandler()
    Public Delegate Sub showOKbuttonHandler()

End Class
