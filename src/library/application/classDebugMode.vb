Namespace library.application
Public Class classDebugMode
    ''' <summary>
    ''' Returns the fixed text for a debug mode in English or, with bUseGermanLanguage, in German.
    ''' An enum value without a Case below returns Nothing rather than raising an error.
    ''' </summary>
    Public Shared Function getShortDescription(objValue As enumDebugModes, Optional bUseGermanLanguage As Boolean = False) As String
        'default values
        ' Stays Nothing when objValue matches none of the five cases, and that Nothing is what
        ' gets returned.
        Dim sResult As String = Nothing

        Select Case objValue
            ' The German text holds the non-ASCII "ä", so any file or command line receiving it
            ' needs an encoding that keeps that character.
            Case enumDebugModes.debmComplete
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "complete"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "vollständig"
                End If

            Case enumDebugModes.debmExtended
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "extended"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "erweitert"
                End If

            ' Both texts contain a space, so wherever they are placed in a command line they must
            ' be quoted to stay one argument.
            Case enumDebugModes.debmNone
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "no debug"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "kein Debuggen"
                End If

            ' Gives "normal" in both languages, the same text classApplicationMode returns for
            ' appmNormal, so the string alone does not tell which of the two enums it came from.
            Case enumDebugModes.debmNormal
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

            Case enumDebugModes.debmSimple
                If bUseGermanLanguage = False Then
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "simple"
                Else
                    '=====================================================
                    'DO NOT CHANGE THE VALUED RETURNED IN THIS SELECTION
                    'TO ENSURE A STABLE UNDERSTANDING OF LAUNCHED COMMANDS
                    '=====================================================
                    sResult = "einfach"
                End If
        End Select

        'return result
        Return sResult
    End Function
End Class
End Namespace
