' Sends log and console messages through three optional delegates that share the
' delegateLogMessage signature and are bundled in structLogMessageDelegates.
' classLogMessageSupport is a MustInherit base class that keeps its own copy of that bundle from
' construction. Each of its three set methods passes its arguments unchanged to the matching
' delegate and does nothing when that delegate is Nothing. Whether a message is shown for a debug
' mode, how it is formatted and where it ends up all depend on the delegate targets.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"

Imports daldatro.library.application

#End Region

Namespace library.filesystem

    ''' <summary>
    ''' Shared by all three outputs, so one method can serve any of them; iLineStyle uses the line
    ''' styles defined in classLogFile.
    ''' </summary>
    Public Delegate Sub delegateLogMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, byLevel As Byte, iLineStyle As classLogFile.enumLogFileLineStyles)

    '@Description("standard set for message out") _
    '@ModuleType("public") _
    Public Structure structLogMessageDelegates
        ''' <summary>
        ''' May be Nothing, in which case setLogMessage drops the message.
        ''' </summary>
        Public objLogMessage As delegateLogMessage
        Public objConsoleMessage As delegateLogMessage
        Public objLogAndConsoleMessage As delegateLogMessage

        '@Description("Constructor.") _
        '@FunctionType("constructor") _
        '@IsOverloaded("0") _
        Sub New(objOutputFunctions As structLogMessageDelegates)

            ' initials vars
            objLogMessage = objOutputFunctions.objLogMessage
            ' Copies the three delegate references, so the new structure calls the same targets as
            ' the one passed in.
            objConsoleMessage = objOutputFunctions.objConsoleMessage
            objLogAndConsoleMessage = objOutputFunctions.objLogAndConsoleMessage
        End Sub
    End Structure

    '@Description("Handling log in file and also knows to get direct output on the console.") _
    '@ModuleType("public") _
    Public MustInherit Class classLogMessageSupport

#Region "Constants"
#End Region

#Region "Variables"

        ''' <summary>
        ''' Because this is a structure, the constructor stores a copy; later reassigning the
        ''' caller's fields does not change which delegates this object calls.
        ''' </summary>
        Protected _objOutputFunctions As structLogMessageDelegates

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(objOutputFunctions As structLogMessageDelegates)

            ' set output functions
            _objOutputFunctions = objOutputFunctions
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Public subs"

        '@Description("Passes a message to the log output.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub setLogMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, Optional byLevel As Byte = 1, Optional iLineStyle As classLogFile.enumLogFileLineStyles = classLogFile.enumLogFileLineStyles.lfltSimpleLine)

            ' With this check a subclass can be built with only some outputs set; calls to the
            ' unset outputs are silently ignored.
            If _objOutputFunctions.objLogMessage IsNot Nothing Then

                ' logging the call
                _objOutputFunctions.objLogMessage(objLowestDebugModeForOutput, byPriority, sMessage, byLevel, iLineStyle)
            End If
        End Sub

        '@Description("Passes a message to the console output.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub setConsoleMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, Optional byLevel As Byte = 1, Optional iLineStyle As classLogFile.enumLogFileLineStyles = classLogFile.enumLogFileLineStyles.lfltSimpleLine)

            ' The optional defaults (level 1, lfltSimpleLine) are the same as those of
            ' classLogFile.addLine.
            If _objOutputFunctions.objConsoleMessage IsNot Nothing Then

                ' logging the call
                _objOutputFunctions.objConsoleMessage(objLowestDebugModeForOutput, byPriority, sMessage, byLevel, iLineStyle)
            End If
        End Sub

        '@Description("Passes a message to the log and console output.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub setLogAndConsoleMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, Optional byLevel As Byte = 1, Optional iLineStyle As classLogFile.enumLogFileLineStyles = classLogFile.enumLogFileLineStyles.lfltSimpleLine)

            ' There is no fallback to the separate log and console delegates; if only this
            ' combined one is Nothing, nothing is output.
            If _objOutputFunctions.objLogAndConsoleMessage IsNot Nothing Then

                ' logging the call
                _objOutputFunctions.objLogAndConsoleMessage(objLowestDebugModeForOutput, byPriority, sMessage, byLevel, iLineStyle)
            End If
        End Sub

#End Region

#Region "Private subs"
#End Region

#Region "Inner classes"
#End Region

    End Class
End Namespace
