' A base for step-by-step dialogs: it applies the system colours to all child controls, runs the
' initControls hook, and on Load enters page 1. Each page change stores the mode, sets the
' caption, hides and relabels every navigation button, then runs executeAfterFormModeChange so
' subclasses can show the buttons they need. All six navigation buttons share one click handler
' that passes the button to an overridable dispatcher; a click it does not handle raises an error.
Option Compare Text

Imports daldatro.library.winforms

Public Class frmBaseDialog

    Protected Enum enumFormMode As Byte
        frmmPage1 = 1
    End Enum

    ''' <summary>
    ''' Current page, written only by changeFormMode.
    ''' </summary>
    Protected byFormMode As enumFormMode

    ''' <summary>
    ''' Subclass overrides of initControls run here, before the subclass's own constructor body.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Initialisierungen für App-Standards
        classWinFormsHandling.setSystemColorsOnControls(Me)
        '   nach Windows-Vorgabe bei allen Kind-Controls die Farben übernehmen!
        initControls()
    End Sub
    Protected Overridable Sub frmBaseDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        changeFormMode(enumFormMode.frmmPage1)
    End Sub

    Protected Overridable Sub initControls()
    End Sub

    Protected Overridable Sub setWindowCaption()
        Me.Text = "Basis-Dialog"
    End Sub

    '
    'Main Control Management
    '  Navigation-Buttons 
    '
    Protected Overloads Sub btnDialogMainButton_Click(objSender As Object, objEventArgs As EventArgs) Handles btnDialogNextStep.Click, btnDialogCancel.Click, btnDialogPreviousStep.Click, btnDialogComplete.Click, btnDialogSkipStep.Click, btnDialogRetryStep.Click
        ' Error 9901 is raised when no override of the dispatcher claims the button.
        If Not doClickOnDialogMainButton(CType(objSender, Button)) Then
            Err.Raise(9901, "btnDialogMainButton_Click", "button undefined")
        End If
    End Sub
    ''' <summary>
    ''' Returns True only for a button it handled, so overrides should call the base for Cancel and
    ''' return True for their own buttons. Under Option Compare Text the name match ignores case.
    ''' </summary>
    Protected Overridable Function doClickOnDialogMainButton(btnSender As Button) As Boolean
        doClickOnDialogMainButton = False
        If btnSender.Name = "btnDialogCancel" Then
            doClickOnDialogMainButton = True
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Function

    ''' <summary>
    ''' Buttons are reset before the hook runs, so the hook starts with all of them hidden.
    ''' </summary>
    Protected Overridable Sub changeFormMode(iNewFormMode As enumFormMode)
        byFormMode = iNewFormMode
        setWindowCaption()
        initControlsOnFormModeChange()
        executeAfterFormModeChange()

        ' Focus only once the page has shown its buttons again
        Select Case byFormMode
            Case enumFormMode.frmmPage1
                btnDialogNextStep.Focus()
        End Select
    End Sub

    Protected Overridable Sub initControlsOnFormModeChange()

        With btnDialogCancel
            .Visible = False
            .Text = "Abbrechen"
        End With

        With btnDialogSkipStep
            .Visible = False
            .Text = "Überspringen >>"
        End With

        With btnDialogRetryStep
            .Visible = False
            .Text = "Wiederholen >"
        End With

        With btnDialogPreviousStep
            .Visible = False
            .Text = "< Zurück"
        End With

        With btnDialogNextStep
            .Visible = False
            .Text = "Weiter >"
            ' Only Next is re-enabled here, which undoes blockForm for that button alone.
            .Enabled = True
        End With

        With btnDialogComplete
            .Visible = False
            .Text = "Fertig"
        End With

    End Sub

    Protected Overridable Sub executeAfterFormModeChange()

    End Sub

    Protected Overridable Sub blockForm(bActive As Boolean)
        ' Passing True disables four buttons; Skip and Retry keep their state.
        Dim bEnabledStatus As Boolean = Not bActive
        btnDialogCancel.Enabled = bEnabledStatus
        btnDialogPreviousStep.Enabled = bEnabledStatus
        btnDialogNextStep.Enabled = bEnabledStatus
        btnDialogComplete.Enabled = bEnabledStatus
    End Sub

End Class
