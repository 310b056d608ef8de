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

    Public Sub New()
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
