' Helpers for Windows Forms controls: escaping ampersands so label text shows them literally,
' locating a control relative to its form or to the screen, and joining list box items into one
' string. getScreenPositionOfControl builds on getFormPositionOfControl and converts its
' form-relative point with the form's PointToScreen. Both throw ArgumentException when the control
' is not on a form.
Option Compare Text

Imports System.Windows
Imports System.Windows.Forms

Namespace library.general
Public Class classControls
    ''' <summary>
    ''' The Label and LinkLabel overloads pass Text ByRef, so Visual Basic writes the escaped string
    ''' back into the control's Text property after the call.
    ''' </summary>
    Public Shared Sub convertStringsForLabel(ByRef lbControl As Label)
        convertStringsForLabel(lbControl.Text)
    End Sub

    Public Shared Sub convertStringsForLabel(ByRef lbControl As LinkLabel)
        convertStringsForLabel(lbControl.Text)
    End Sub

    Public Shared Sub convertStringsForLabel(ByRef sText As String)
        ' A single & marks a mnemonic in label text, while && shows one literal ampersand; for
        ' example "A & B" becomes "A && B".
        sText = sText.Replace("&", "&&")
    End Sub

    Public Shared Function getFormPositionOfControl(ByVal objControl As Control) As Point
        Dim formParent As Form
        Dim parentControl As Control

        getFormPositionOfControl = New Point()

        formParent = objControl.FindForm
        If formParent IsNot Nothing Then
            getFormPositionOfControl = objControl.Location
            parentControl = objControl.Parent
            ' Adds each ancestor's Location until the form is reached. For example, a control at
            ' (5,10) inside a panel at (20,30) yields (25,40) in the form's client area.
            While Not parentControl.Equals(formParent)
                getFormPositionOfControl.X += parentControl.Location.X
                getFormPositionOfControl.Y += parentControl.Location.Y
                parentControl = parentControl.Parent
            End While
        Else
            Throw New ArgumentException("Das übergebene Steuerelement besitzt kein Parent-Formular")
        End If
    End Function

    Public Shared Function getScreenPositionOfControl(ByVal objControl As Control) As Point
        Dim formParent As Form

        getScreenPositionOfControl = New Point()

        formParent = objControl.FindForm
        If formParent IsNot Nothing Then
            getScreenPositionOfControl = getFormPositionOfControl(objControl)
            getScreenPositionOfControl = formParent.PointToScreen(getScreenPositionOfControl)
        Else
            Throw New ArgumentException("Das übergebene Steuerelement besitzt kein Parent-Formular")
        End If
    End Function

    Public Shared Function fusionListBoxToString(ByVal lstbxList As ListBox, Optional ByVal sDelimiter As String = "") As String
        Dim itmCurr As Object

        fusionListBoxToString = ""
        For Each itmCurr In lstbxList.Items
            ' The delimiter is inserted only once text has been collected, so leading empty items
            ' add none: "", "a", "b" with "," give "a,b".
            If fusionListBoxToString <> "" Then fusionListBoxToString &= sDelimiter
            fusionListBoxToString &= itmCurr
        Next
    End Function
End Class
End Namespace
