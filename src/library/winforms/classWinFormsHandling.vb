' Provides Windows Forms helpers. One derives a 4:3 window size from a screen's working area. Two
' walk a control tree depth-first through the Controls collections, calling themselves for each
' child. setSystemColorsOnControls sets system colors on forms, buttons and tab pages, depending
' on whether visual styles are active in the client area.
Namespace library.winforms
    Public Class classWinFormsHandling

        ''' <summary>
        ''' Fits the largest 4:3 rectangle into a screen's working area. Each pass overwrites
        ''' retValue, so only the last screen in Screen.AllScreens decides the result; with no
        ''' screens the result is an empty Size. Example: a 1920x1040 area has a ratio of about
        ''' 1.85, above 4/3, so the height stays and the width becomes CInt(1040 * 4 / 3) = 1387.
        ''' </summary>
        Public Shared Function getMaxVisibleFormSize() As Size
            Dim retValue As Size
            Dim v_objScreen As Screen
            Dim ubCounterScreen As Int32
            Dim fQuote As Single

            For ubCounterScreen = 1 To Screen.AllScreens.Length
                v_objScreen = Screen.AllScreens(ubCounterScreen - 1)

                fQuote = CSng(v_objScreen.WorkingArea.Width / v_objScreen.WorkingArea.Height)
                If fQuote > 4 / 3 Then
                    retValue = New Size(CInt(v_objScreen.WorkingArea.Height * 4 / 3), _
                                        v_objScreen.WorkingArea.Height)
                ElseIf fQuote < 4 / 3 Then
                    retValue = New Size(v_objScreen.WorkingArea.Width, _
                                        CInt(v_objScreen.WorkingArea.Width * 3 / 4))
                Else
                    retValue = New Size(v_objScreen.WorkingArea.Width, _
                                        v_objScreen.WorkingArea.Height)
                End If
                v_objScreen = Nothing
            Next ubCounterScreen
            Return retValue
        End Function

        Public Shared Sub getControlNames(ByVal objControl As Control)
            Dim ubCounter As Integer

            With objControl
                If .Controls.Count > 0 Then
                    For ubCounter = 1 To .Controls.Count
                        classWinFormsHandling.getControlNames(.Controls(ubCounter - 1))
                    Next ubCounter
                End If
            End With
        End Sub

        ''' <summary>
        ''' Type checks match only the exact type or its direct base type, so a class two levels
        ''' below Form or Button is skipped, though its children are still visited. Children are
        ''' processed after their parent, so every descendant is reached.
        ''' </summary>
        Public Shared Sub setSystemColorsOnControls(ByVal objControl As Control)
            Dim ubCounter As Integer
            Dim v_objButton As System.Windows.Forms.Button
            Dim v_objTabControl As System.Windows.Forms.TabControl
            Dim v_objTabPage As System.Windows.Forms.TabPage

            With objControl
                If objControl.GetType Is GetType(Form) Or _
                   objControl.GetType.BaseType Is GetType(Form) Then
                    objControl.BackColor = SystemColors.Control
                    objControl.ForeColor = SystemColors.ControlText
                ElseIf objControl.GetType Is GetType(Button) Or _
                       objControl.GetType.BaseType Is GetType(Button) Then
                    v_objButton = CType(objControl, Button)
                    ' When visual styles are enabled for the client area, buttons get explicit
                    ' system colors; otherwise they fall back to the visual-style back color.
                    If System.Windows.Forms.Application.VisualStyleState = System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled Then
                        v_objButton.BackColor = SystemColors.Control
                        v_objButton.ForeColor = SystemColors.ControlText
                    Else
                        v_objButton.UseVisualStyleBackColor = True
                    End If
                ElseIf objControl.GetType Is GetType(TabControl) Or _
                       objControl.GetType.BaseType Is GetType(TabControl) Then
                    v_objTabControl = CType(objControl, TabControl)
                ElseIf objControl.GetType Is GetType(TabPage) Or _
                       objControl.GetType.BaseType Is GetType(TabPage) Then
                    v_objTabPage = CType(objControl, TabPage)
                    If System.Windows.Forms.Application.VisualStyleState <> System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled Then
                        v_objTabPage.UseVisualStyleBackColor = True
                    End If
                    ' Tab pages always end up with the Window background color, which is set after
                    ' the visual-style flag is set for the case where client-area styles are off.
                    v_objTabPage.BackColor = SystemColors.Window
                End If
                If .Controls.Count > 0 Then
                    For ubCounter = 1 To .Controls.Count
                        classWinFormsHandling.setSystemColorsOnControls(.Controls(ubCounter - 1))
                    Next ubCounter
                End If
            End With
        End Sub

    End Class

End Namespace
