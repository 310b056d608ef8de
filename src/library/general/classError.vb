Imports daldatro.library.filesystem
Imports daldatro.library.application


Namespace library.general
''' <summary>
''' Holds an error code and message and raises them as a VB runtime error. Both raiseFatalError
''' variants first write the log entry through the given delegate and then call Err.Raise, so they
''' never return normally. If the delegate itself throws, Err.Raise is not reached. The log text is
''' the message followed by the code in brackets, e.g. message "Disk full" with code 12 gives "Disk
''' full (12)". It is written with debug mode debmNone, priority 40 and level 1.
''' </summary>
Public Class classError

#Region "Member"

    ''' <summary>
    ''' Passed to Err.Raise as the error number. As a Short it is limited to -32768..32767.
    ''' </summary>
    Dim _shErrorCode As Short
    Dim _sMessage As String


#End Region


#Region "Konstruktoren"

    ''' <summary>
    ''' Erstellt eine neue Instanz der Klasse zur Behandlung von Fehlern.
    ''' </summary>
    Public Sub New()
        ' Default instance with code 0. The instance raiseFatalError logs and raises exactly these
        ' fields unless the other constructor was used.
        _shErrorCode = 0
        _sMessage = ""
    End Sub

    ''' <summary>
    ''' Erstellt eine neue Instanz der Klasse zur Behandlung von Fehlern.
    ''' </summary>
    ''' <param name="shErrorCode">Eine positive Ganzzahl, welche den Fehler eindeutig kennzeichnet (der Wert '0' ist unzulässig).</param>
    ''' <param name="sMessage">Eine Meldungszeichenfolge, die den Fehler beschreibt.</param>
    Public Sub New(shErrorCode As Short, sMessage As String)
        ' Stored as given, without checks. Both properties are read-only, so the values are fixed
        ' from here on.
        _shErrorCode = shErrorCode
        _sMessage = sMessage
    End Sub

#End Region


#Region "Eigenschaften"

    ''' <summary>
    ''' Positive Ganzzahlkennung, welche den Fehler eindeutig kennzeichnet (der Wert '0' ist unzulässig).
    ''' </summary>
    Public ReadOnly Property ErrorCode() As Short
        Get
            ' Rückgabewert setzen
            Return _shErrorCode
        End Get
    End Property

    ''' <summary>
    ''' Meldungszeichenfolge, die den Fehler beschreibt.
    ''' </summary>
    Public ReadOnly Property Message() As String
        Get
            ' Rückgabewert setzen
            Return _sMessage
        End Get
    End Property

#End Region


#Region "Methoden"

    ''' <summary>
    ''' Löst einen Fehler aus.
    ''' </summary>
    ''' <param name="objOutputFunction">Ausgabefunktion für Logeinträge.</param>
    ''' <param name="iLineStyle">Zeilenstyle für eine Logdatei.</param>
    Public Sub raiseFatalError(objOutputFunction As delegate_setLogMessage, _
                            Optional iLineStyle As classLogFile.enumLogFileLineStyles = classLogFile.enumLogFileLineStyles.lfltSimpleLine)

        ' Eintrag ins Logbuch vornehmen
        objOutputFunction.Invoke(enumDebugModes.debmNone, 40, _sMessage & " (" & _shErrorCode & ")", 1, iLineStyle)


        ' Fehler immer auslösen
        Err.Raise(_shErrorCode, , _sMessage)

    End Sub

    ''' <summary>
    ''' Löst einen Fehler aus.
    ''' </summary>
    ''' <param name="objOutputFunction">Ausgabefunktion für Logeinträge.</param>
    ''' <param name="shErrorCode">Eine positive Ganzzahl, welche den Fehler eindeutig kennzeichnet (der Wert '0' ist unzulässig).</param>
    ''' <param name="sMessage">Eine Meldungszeichenfolge, die den Fehler beschreibt.</param>
    ''' <param name="iLineStyle">Zeilenstyle für eine Logdatei.</param>
    Public Shared Sub raiseFatalError(objOutputFunction As delegate_setLogMessage, shErrorCode As Short, sMessage As String, _
                            Optional iLineStyle As classLogFile.enumLogFileLineStyles = classLogFile.enumLogFileLineStyles.lfltSimpleLine)

        ' Eintrag ins Logbuch vornehmen
        objOutputFunction.Invoke(enumDebugModes.debmNone, 40, sMessage & " (" & shErrorCode & ")", 1, iLineStyle)


        ' Fehler immer auslösen
        Err.Raise(shErrorCode, , sMessage)

    End Sub

#End Region


#Region "Delegaten"

    ''' <summary>
    ''' Deklariert eine Methode zur Ausgabe einer Debugmeldung auf der Konsole.
    ''' </summary>
    ''' <param name="objLowestDebugModeForOutput">Debugstufe, ab der die Meldung zur Ausgabe freigeschalten wird.</param>
    ''' <param name="byPriority">Priorität oder Wichtigkeit der Meldung (0=gering, 100=hoch, 255=kritisch).</param>
    ''' <param name="sMessage">Meldungszeichenfolge.</param>
    ''' <param name="byLevel">Verschachtelungsebene der Meldung (0=erste Ebene, 1=zweite Ebene, ..., 255=letzte Ebene).</param>
    ''' <param name="iLineStyle">Zeilenstyle für eine Logdatei.</param>
    Public Delegate Sub delegate_setConsoleMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, byLevel As Byte, iLineStyle As classLogFile.enumLogFileLineStyles)

    ''' <summary>
    ''' Deklariert eine Methode zur Ausgabe einer Debugmeldung in der Logdatei und auf der Konsole.
    ''' </summary>
    ''' <param name="objLowestDebugModeForOutput">Debugstufe, ab der die Meldung zur Ausgabe freigeschalten wird.</param>
    ''' <param name="byPriority">Priorität oder Wichtigkeit der Meldung (0=gering, 100=hoch, 255=kritisch).</param>
    ''' <param name="sMessage">Meldungszeichenfolge.</param>
    ''' <param name="byLevel">Verschachtelungsebene der Meldung (0=erste Ebene, 1=zweite Ebene, ..., 255=letzte Ebene).</param>
    ''' <param name="iLineStyle">Zeilenstyle für eine Logdatei.</param>
    Public Delegate Sub delegate_setLogAndConsoleMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, byLevel As Byte, iLineStyle As classLogFile.enumLogFileLineStyles)

    ''' <summary>
    ''' Deklariert eine Methode zur Ausgabe einer Debugmeldung in der Logdatei.
    ''' </summary>
    ''' <param name="objLowestDebugModeForOutput">Debugstufe, ab der die Meldung zur Ausgabe freigeschalten wird.</param>
    ''' <param name="byPriority">Priorität oder Wichtigkeit der Meldung (0=gering, 100=hoch, 255=kritisch).</param>
    ''' <param name="sMessage">Meldungszeichenfolge.</param>
    ''' <param name="byLevel">Verschachtelungsebene der Meldung (0=erste Ebene, 1=zweite Ebene, ..., 255=letzte Ebene).</param>
    ''' <param name="iLineStyle">Zeilenstyle für eine Logdatei.</param>
    Public Delegate Sub delegate_setLogMessage(objLowestDebugModeForOutput As enumDebugModes, byPriority As Byte, sMessage As String, byLevel As Byte, iLineStyle As classLogFile.enumLogFileLineStyles)

#End Region


End Class
End Namespace
