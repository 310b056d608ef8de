Imports daldatro.tortefen.settings
Imports daldatro.library.filesystem
Imports MSjogren.Samples.ShellLink.VB
Imports Microsoft.Win32
Imports daldatro.library.windows

Namespace tortefen.methodes
    ''' <summary>
    ''' Turns autostart at Windows start on or off and reports its state by writing, deleting or
    ''' testing a named string value under one of two keys: constSoftwarePathCurrentUser for mode 1
    ''' or constSoftwarePathAllUser for mode 2.
    ''' </summary>
    Public Class classWindowsAutostartOfProgram
        Inherits classWindowsAutostart

#Region "Hilfsroutinen"
        ''' <summary>
        ''' Value name under the autostart key: a fixed prefix followed by ProgName with each space
        ''' replaced by an underscore, so "My Tool" gives the prefix plus My_Tool.
        ''' </summary>
        Protected Shared Function getRegistryValueForApplication() As String
            Return "daldatro_" & classBaseData.ProgName.Replace(" ", "_")
        End Function
#End Region

#Region "Autostart aktivieren"
        ''' <summary>
        ''' Bewirkt, dass das Programm für den aktuellen Benutzer beim Windowsstart gestartet wird.
        ''' </summary>
        ''' <remarks>Gilt NUR für den aktuellen Benutzer.
        ''' Diese Funktion ist für den Gebrauch in der Datei aracsetup_installer vorgesehen.</remarks>
        Public Shared Function enableAutostartForCurrentUser() As Boolean
            ' The parameterless overloads all use this value name and the program executable in
            ' the install directory.
            Return enableAutostartForCurrentUser(getRegistryValueForApplication(),
                                                 classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        ''' <summary>
        ''' Mode 1 makes enableAutostart use constSoftwarePathCurrentUser.
        ''' </summary>
        Public Shared Function enableAutostartForCurrentUser(sApplicationName As String, sExePath As String) As Boolean
            Return enableAutostart(1, sApplicationName, sExePath)
        End Function


        Public Shared Function enableAutostartForAllUser() As Boolean
            Return enableAutostartForAllUser(getRegistryValueForApplication(),
                                             classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        ''' <summary>
        ''' Mode 2 makes enableAutostart use constSoftwarePathAllUser.
        ''' </summary>
        Public Shared Function enableAutostartForAllUser(sApplicationName As String, sExePath As String) As Boolean
            Return enableAutostart(2, sApplicationName, sExePath)
        End Function

        ''' <summary>
        ''' Shared by both enable overloads: it stores sExePath, wrapped in double quotes, as the
        ''' value's data and returns True only if the key already exists and setStringValue reports
        ''' success. A missing key is not created and gives False.
        ''' </summary>
        Private Shared Function enableAutostart(byMode As Byte,
                                                ByVal sApplicationName As String,
                                                ByVal sExePath As String) As Boolean
            Dim bnOK As Boolean = False
            ' Prüfe Wert von byMode
            If byMode <> 1 And byMode <> 2 Then : byMode = 1 : End If

            ' Bestimme Zielort anhand des Modus
            Dim sKeyPath As String
            ' Any mode other than 2 ends up at the current-user key, since the check above turns
            ' e.g. 0 or 5 into 1.
            If byMode = 1 Then : sKeyPath = constSoftwarePathCurrentUser : Else : sKeyPath = constSoftwarePathAllUser : End If

            Dim sKeyValue As String = sApplicationName

            If classRegistry.existsKey(sKeyPath) = True Then
                ' The quotes keep a path with spaces in one piece, e.g. C:\Program
                ' Files\App\app.exe is stored as "C:\Program Files\App\app.exe".
                If classRegistry.setStringValue(sKeyPath, sKeyValue, """" & sExePath & """") = True Then : bnOK = True : End If
            End If

            Return bnOK
        End Function
#End Region

#Region "Autostart deaktivieren"
        ''' <summary>
        ''' Bewirkt, dass das Programm für den aktuellen Benutzer beim Windowsstart *nicht* mehr gestartet wird.
        ''' </summary>
        ''' <remarks>Gilt NUR für den aktuellen Benutzer.
        ''' Diese Funktion ist für den Gebrauch in der Datei aracsetup_installer vorgesehen.</remarks>
        Public Shared Function disableAutostartForCurrentUser() As Boolean
            Return disableAutostartForCurrentUser(getRegistryValueForApplication(),
                                                  classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        Public Shared Function disableAutostartForCurrentUser(sApplicationName As String, sExePath As String) As Boolean
            Return disableAutostart(1, sApplicationName, sExePath)
        End Function


        Public Shared Function disableAutostartForAllUser() As Boolean
            Return disableAutostartForAllUser(getRegistryValueForApplication(),
                                              classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        Public Shared Function disableAutostartForAllUser(sApplicationName As String, sExePath As String) As Boolean
            Return disableAutostart(2, sApplicationName, sExePath)
        End Function

        ''' <summary>
        ''' Returns True when the value was deleted or was never there, and False when the key is
        ''' missing or deleteValue fails.
        ''' </summary>
        Private Shared Function disableAutostart(byMode As Byte,
                                                 ByVal sApplicationName As String,
                                                 ByVal sExePath As String) As Boolean
            Dim bnOK As Boolean = False

            ' Prüfe Wert von byMode
            If byMode <> 1 And byMode <> 2 Then : byMode = 1 : End If

            ' Bestimme Zielort anhand des Modus
            Dim sKeyPath As String
            If byMode = 1 Then : sKeyPath = constSoftwarePathCurrentUser : Else : sKeyPath = constSoftwarePathAllUser : End If

            Dim sKeyValue As String = sApplicationName

            If classRegistry.existsKey(sKeyPath) = True Then
                If classRegistry.existsValue(sKeyPath, sKeyValue) = True Then
                    If classRegistry.deleteValue(sKeyPath, sKeyValue) = True Then : bnOK = True : End If

                Else
                    ' Nothing to delete counts as success, so calling disable twice returns True
                    ' both times as long as the key exists.
                    bnOK = True
                End If
            End If

            Return bnOK
        End Function
#End Region

#Region "Abfrage ob aktiviert"
        ''' <summary>
        ''' Uses the same value name and executable defaults as the enable and disable overloads.
        ''' </summary>
        Public Shared Function isAutostartForCurrentUserEnabled() As Boolean
            Return isAutostartForCurrentUserEnabled(getRegistryValueForApplication(),
                                                    classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        Public Shared Function isAutostartForCurrentUserEnabled(sApplicationName As String, sExePath As String) As Boolean
            Return isAutostartEnabled(1, sApplicationName, sExePath)
        End Function


        Public Shared Function isAutostartForAllUserEnabled() As Boolean
            Return isAutostartForAllUserEnabled(getRegistryValueForApplication(),
                                                classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram)
        End Function


        Public Shared Function isAutostartForAllUserEnabled(sApplicationName As String, sExePath As String) As Boolean
            Return isAutostartEnabled(2, sApplicationName, sExePath)
        End Function

        ''' <summary>
        ''' A value with this name counts as enabled whatever data it holds, since the stored path
        ''' is not compared; a missing key or value gives False.
        ''' </summary>
        Private Shared Function isAutostartEnabled(byMode As Byte,
                                                   ByVal sApplicationName As String,
                                                   ByVal sExePath As String) As Boolean
            Dim bnOK As Boolean = False

            ' Prüfe Wert von byMode
            If byMode <> 1 And byMode <> 2 Then : byMode = 1 : End If

            ' Bestimme Zielort anhand des Modus
            Dim sKeyPath As String
            If byMode = 1 Then : sKeyPath = constSoftwarePathCurrentUser : Else : sKeyPath = constSoftwarePathAllUser : End If

            Dim sKeyValue As String = sApplicationName

            If classRegistry.existsKey(sKeyPath) = True Then
                If classRegistry.existsValue(sKeyPath, sKeyValue) = True Then : bnOK = True : End If
            End If

            Return bnOK

        End Function
#End Region

#Region "Abfrage ob deaktiviert"
        ''' <summary>
        ''' The disabled checks are plain negations, so a missing autostart key makes them return
        ''' True, while disableAutostart returns False in that same case.
        ''' </summary>
        Public Shared Function isAutostartForCurrentUserDisabled() As Boolean
            Return Not isAutostartForCurrentUserEnabled()
        End Function


        Public Shared Function isAutostartForCurrentUserDisabled(sApplicationName As String, sExePath As String) As Boolean
            Return Not isAutostartForCurrentUserEnabled(sApplicationName, sExePath)
        End Function


        Public Shared Function isAutostartForAllUserDisabled() As Boolean
            Return Not isAutostartForAllUserEnabled()
        End Function


        Public Shared Function isAutostartForAllUserDisabled(sApplicationName As String, sExePath As String) As Boolean
            Return Not isAutostartForAllUserEnabled(sApplicationName, sExePath)
        End Function
#End Region

    End Class

End Namespace
