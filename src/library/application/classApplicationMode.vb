Namespace library.application
Public Class classApplicationMode
    ''' <summary>
    ''' Returns the fixed text for an application mode, and only Test and Real mode differ between
    ''' English and German. A value with no Case below leaves the result Nothing, so callers get
    ''' Nothing instead of an error.
    ''' </summary>
    Public Shared Function getShortDescription(objValue As enumApplicationModes, Optional bUseGermanLanguage As Boolean = False) As String
        'default values
        Dim sResult As String = Nothing

        ' Only appmNormal, appmTestMode and appmRealMode are handled here; a new enum member needs
        ' its own Case or it maps to Nothing.
        Select Case objValue

            ' Both languages give "normal", so this mode reads the same whichever flag is passed.
            Case enumApplicationModes.appmNormal
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "normal"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "normal"
                End If

            Case enumApplicationModes.appmTestMode
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "Test-Mode"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "Test-Modus"
                End If

            Case enumApplicationModes.appmRealMode
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "Real-Mode"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "Real-Modus"
                End If
        End Select

        'return result
        Return sResult
    End Function
End Class
End Namespace
