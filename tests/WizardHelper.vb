Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the wizard as a user does: clicks its buttons and answers the message boxes it shows.
''' </summary>
Friend Class WizardHelper
    Implements IDisposable

    Public ReadOnly Form As frmSetupDialog
    ''' <summary>Texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _objTimer As New Timer With {.Interval = 100}

    ''' <summary>Opens the wizard; with bFreshMachine, no earlier installation is left in the registry.</summary>
    Public Sub New(Optional bFreshMachine As Boolean = True)
        If bFreshMachine Then
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\daldatro", False)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Uninstall\ra-connect", False)
        End If
        Form = New frmSetupDialog()
        Form.Show()
        Application.DoEvents()
        ' a modal message box keeps pumping messages, so this timer can answer it
        AddHandler _objTimer.Tick, AddressOf answerMessageBoxes
        _objTimer.Start()
    End Sub

    Private Sub answerMessageBoxes(sender As Object, e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If objForm.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(objForm)))
                objForm.DialogResult = DialogResult.OK
            ElseIf TypeOf objForm Is frmHelpPageSimple AndAlso objForm.Visible Then
                Messages.Add(objForm.Text & ": " & objForm.Controls.Find("lbLineF", True)(0).Text)
                CType(objForm.Controls.Find("btnDialogOK", True)(0), Button).PerformClick()
            ElseIf TypeOf objForm Is frmClientDataLoader AndAlso objForm.Controls.Find("btnOK", True)(0).Visible Then
                ' a failed load waits for OK in the loader; a button made on another thread would not take a click
                Messages.Add(objForm.Controls.Find("lbStatus", True)(0).Text)
                If objForm.Controls.Find("btnOK", True)(0).InvokeRequired Then Messages.Add("OK belongs to another thread")
                CType(objForm.Controls.Find("btnOK", True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    Public Function Find(Of T As Control)(sName As String) As T
        Return CType(Form.Controls.Find(sName, True)(0), T)
    End Function

    Public Sub Click(sButton As String)
        Find(Of Button)(sButton).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>From the Welcome page over the accepted licence to the folder page.</summary>
    Public Sub goToFolderPage()
        Click("btnDialogNextStep")
        Find(Of RadioButton)("radioOption1").Checked = True
        Click("btnDialogNextStep")
    End Sub

    ''' <summary>Chooses the folder and runs the install step (Next on the folder page) against the download stand-in.</summary>
    Public Sub install(sInstallPath As String, Optional sServedFolder As String = Nothing)
        goToFolderPage()
        Find(Of TextBox)("txtInstallPath").Text = sInstallPath
        Dim objServer As Process = startDownloadServer(sServedFolder)
        Try
            Click("btnDialogNextStep")
        Finally
            [stop](objServer)
        End Try
    End Sub

    ''' <summary>Enters the credentials on the credentials page and presses the given button.</summary>
    Public Sub logIn(sUser As String, sPassword As String, Optional sButton As String = "btnDialogNextStep")
        Find(Of TextBox)("txtUserName").Text = sUser
        Find(Of MaskedTextBox)("mtxtUserPassword").Text = sPassword
        Dim sLastEntry As String = lastLogEntryID()
        Click(sButton)
        ' the loader stores the result on its worker thread, the log line last, while the wizard moves on
        For i As Integer = 1 To 100
            If lastLogEntryID() <> sLastEntry Then Return
            Threading.Thread.Sleep(50)
        Next
        Throw New TimeoutException("the loader wrote no log line")
    End Sub

    Private Shared Function lastLogEntryID() As String
        Using objKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\daldatro\ra-connect\log")
            Return CStr(objKey?.GetValue("lastEntryID"))
        End Using
    End Function

    Public Sub clickLink(sLinkLabel As String)
        Dim llbLink As LinkLabel = Find(Of LinkLabel)(sLinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(llbLink, {New LinkLabelLinkClickedEventArgs(llbLink.Links(0))})
        Application.DoEvents()
    End Sub

    Public ReadOnly Property Title As String
        Get
            Return Find(Of Label)("lbTitle").Text
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        _objTimer.Stop()
        If Not Form.IsDisposed Then Form.Close()
        Form.Dispose()
    End Sub
End Class
