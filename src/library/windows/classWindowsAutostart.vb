Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports daldatro.library.windows

Namespace library.windows
    ''' <summary>
    ''' Turns start at logon on or off through the Run key. Each application has one value, under
    ''' HKEY_CURRENT_USER for the current user or HKEY_LOCAL_MACHINE for all users, and that value
    ''' holds the quoted path of the exe.
    ''' </summary>
    Public Class classWindowsAutostart

#Region "consts"

        ''' <summary>
        ''' Keeps the hive name inside the path, so this single string is the key path handed to
        ''' every classRegistry call for the current-user case.
        ''' </summary>
        Protected Const constSoftwarePathCurrentUser As String = _
                            "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
        ''' <summary>
        ''' The same Run path under HKEY_LOCAL_MACHINE, picked when byMode is 2, so one entry here
        ''' applies to every user of the machine.
        ''' </summary>
        Protected Const constSoftwarePathAllUser As String = _
                            "HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Run"

#End Region

#Region "private methods"

        ''' <summary>
        ''' The value name is "daldatro_" followed by the assembly title with spaces turned into
        ''' underscores, so the title "My Tool" gives "daldatro_My_Tool". Changing this rule leaves
        ''' entries written under the old name in place.
        ''' </summary>
        Protected Shared Function getRegistryValueForApplication() As String
            ' Only spaces are replaced, so every other character of the title goes into the value
            ' name unchanged; two titles that differ only by a space versus an underscore, such as
            ' "My Tool" and "My_Tool", map to the same entry.
            Return "daldatro_" & daldatro.library.application.classAssemblyAttributeInfo.getTitle(Nothing).Replace(" ", "_")
        End Function

#End Region

#Region "methods for enabling autostart"

#Region "for the current user"

        ''' <summary>
        ''' Takes both the value name and the exe path from the running assembly, so this overload
        ''' and the other parameterless ones always address the same entry for a given title.
        ''' </summary>
        Public Shared Function enableAutostartForCurrentUser() As Boolean
            Return classWindowsAutostart.enableAutostartForCurrentUser( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        ''' <summary>
        ''' Lets a caller register another program or use its own value name; the name is used
        ''' exactly as given, without the "daldatro_" prefix.
        ''' </summary>
        Public Shared Function enableAutostartForCurrentUser(ByVal sApplicationName As String, _
                                                             ByVal sExePath As String) As Boolean
            ' Mode 1 selects the current-user Run key inside enableAutostart.
            Return classWindowsAutostart.enableAutostart(1, sApplicationName, sExePath)
        End Function

#End Region

#Region "for all user"

        ''' <summary>
        ''' Goes through the same name and path lookup as the current-user overload and differs from
        ''' it only in the target hive.
        ''' </summary>
        Public Shared Function enableAutostartForAllUser() As Boolean
            Return classWindowsAutostart.enableAutostartForAllUser( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        Public Shared Function enableAutostartForAllUser(ByVal sApplicationName As String, _
                                                         ByVal sExePath As String) As Boolean
            ' Mode 2 selects the HKEY_LOCAL_MACHINE Run key.
            Return classWindowsAutostart.enableAutostart(2, sApplicationName, sExePath)
        End Function

#End Region

        ''' <summary>
        ''' byMode 1 means the current user and 2 means all users; any other number falls back to 1.
        ''' The Run key must already exist, because it is never created here. Writing below
        ''' HKEY_LOCAL_MACHINE needs administrative rights.
        ''' </summary>
        Private Shared Function enableAutostart(ByVal byMode As Byte, _
                                                ByVal sApplicationName As String, _
                                                ByVal sExePath As String) As Boolean
            ' Starts at False, so the result turns True only after the key check and the write
            ' have both succeeded.
            Dim retValue As Boolean = False
            Dim sSoftwarePath As String
            Dim sRegistryValue As String

            ' Or evaluates both comparisons, which is harmless here; a Byte of 0 or 3 becomes 1,
            ' so a bad mode writes to the current user rather than failing.
            If Not (byMode = 1 Or byMode = 2) Then byMode = 1
            If byMode = 1 Then
                sSoftwarePath = classWindowsAutostart.constSoftwarePathCurrentUser
            Else
                sSoftwarePath = classWindowsAutostart.constSoftwarePathAllUser
            End If
            ' The value name is the application name exactly as passed, with no prefix or cleanup
            ' added at this point.
            sRegistryValue = sApplicationName
            ' AndAlso skips the write entirely when the key is missing; the exe path is wrapped in
            ' double quotes, so C:\Program Files\My Tool\tool.exe is stored as "C:\Program
            ' Files\My Tool\tool.exe" and the space is not read as an argument break at logon.
            If classRegistry.existsKey(sSoftwarePath) AndAlso _
               classRegistry.setStringValue(sSoftwarePath, sRegistryValue, """" & sExePath & """") Then
                retValue = True
            End If
            Return retValue
        End Function

#End Region

#Region "methods for disabling autostart"

#Region "for the current user"

        ''' <summary>
        ''' The exe path is looked up and passed on, but disableAutostart never reads it, so the
        ''' entry is removed whatever path it holds.
        ''' </summary>
        Public Shared Function disableAutostartForCurrentUser() As Boolean
            Return classWindowsAutostart.disableAutostartForCurrentUser( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        Public Shared Function disableAutostartForCurrentUser(ByVal sApplicationName As String, _
                                                              ByVal sExePath As String) As Boolean
            ' Mode 1 means the current-user key; the sExePath argument has no effect on what gets
            ' deleted.
            Return classWindowsAutostart.disableAutostart(1, sApplicationName, sExePath)
        End Function

#End Region

#Region "for all user"

        Public Shared Function disableAutostartForAllUser() As Boolean
            Return classWindowsAutostart.disableAutostartForAllUser( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        Public Shared Function disableAutostartForAllUser(ByVal sApplicationName As String, _
                                                          ByVal sExePath As String) As Boolean
            ' Mode 2 targets HKEY_LOCAL_MACHINE, so deleting from there has the same rights needs
            ' as writing there.
            Return classWindowsAutostart.disableAutostart(2, sApplicationName, sExePath)
        End Function

#End Region

        ''' <summary>
        ''' Only the value name identifies the entry. A missing entry counts as already disabled and
        ''' returns True. False comes only from a missing Run key or a failed delete.
        ''' </summary>
        Private Shared Function disableAutostart(ByVal byMode As Byte, _
                                                 ByVal sApplicationName As String, _
                                                 ByVal sExePath As String) As Boolean
            Dim retValue As Boolean = False
            Dim sSoftwarePath As String
            Dim sRegistryValue As String

            ' Uses the same fallback to mode 1 as enableAutostart, so both methods resolve any
            ' given byMode to the same key.
            If Not (byMode = 1 Or byMode = 2) Then byMode = 1
            If byMode = 1 Then
                sSoftwarePath = constSoftwarePathCurrentUser
            Else
                sSoftwarePath = constSoftwarePathAllUser
            End If
            sRegistryValue = sApplicationName
            If classRegistry.existsKey(sSoftwarePath) Then
                ' Checking first keeps deleteValue from being called on an absent name and lets
                ' that case count as success.
                If classRegistry.existsValue(sSoftwarePath, sRegistryValue) Then
                    If classRegistry.deleteValue(sSoftwarePath, sRegistryValue) Then
                        retValue = True
                    End If
                Else
                    ' An entry that is already gone gives True, so calling disable twice in a row
                    ' returns True both times.
                    retValue = True
                End If
            End If
            Return retValue
        End Function

#End Region

#Region "methods for checking enabled autostart"

#Region "for the current user"

        ''' <summary>
        ''' With the assembly-derived name, this reports True when the entry was written by the
        ''' parameterless enable, even if the exe has moved since then.
        ''' </summary>
        Public Shared Function isAutostartForCurrentUserEnabled() As Boolean
            Return classWindowsAutostart.isAutostartForCurrentUserEnabled( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        Public Shared Function isAutostartForCurrentUserEnabled(ByVal sApplicationName As String, _
                                                                ByVal sExePath As String) As Boolean
            ' sExePath is forwarded but ignored, so two programs that pass the same name cannot be
            ' told apart here.
            Return isAutostartEnabled(1, sApplicationName, sExePath)
        End Function

#End Region

#Region "for all user"

        Public Shared Function isAutostartForAllUserEnabled() As Boolean
            Return classWindowsAutostart.isAutostartForAllUserEnabled( _
                getRegistryValueForApplication(), _
                daldatro.library.application.classAssemblyAttributeInfo.getAppFileposition(Nothing))
        End Function

        Public Shared Function isAutostartForAllUserEnabled(ByVal sApplicationName As String, _
                                                            ByVal sExePath As String) As Boolean
            ' Mode 2 checks HKEY_LOCAL_MACHINE, where the lookup uses the same existsKey and
            ' existsValue calls as in the current-user case.
            Return isAutostartEnabled(2, sApplicationName, sExePath)
        End Function

#End Region

        ''' <summary>
        ''' The entry counts as enabled as soon as the value name exists; the stored path is not
        ''' read.
        ''' </summary>
        Private Shared Function isAutostartEnabled(ByVal byMode As Byte, _
                                                   ByVal sApplicationName As String, _
                                                   ByVal sExePath As String) As Boolean
            ' Stays False unless both the key and the value name are found.
            Dim retValue As Boolean = False
            Dim sSoftwarePath As String
            Dim sRegistryValue As String

            If Not (byMode = 1 Or byMode = 2) Then byMode = 1
            If byMode = 1 Then
                sSoftwarePath = constSoftwarePathCurrentUser
            Else
                sSoftwarePath = constSoftwarePathAllUser
            End If
            sRegistryValue = sApplicationName
            ' AndAlso skips existsValue when the key is missing, and a missing key yields False
            ' rather than an error.
            If classRegistry.existsKey(sSoftwarePath) AndAlso _
               classRegistry.existsValue(sSoftwarePath, sRegistryValue) Then
                retValue = True
            End If
            Return retValue
        End Function

#End Region

#Region "methods for checking disabled autostart"

#Region "for the current user"

        ''' <summary>
        ''' This is the exact negation of the enabled check, so a missing Run key or entry reports
        ''' disabled.
        ''' </summary>
        Public Shared Function isAutostartForCurrentUserDisabled() As Boolean
            Return Not isAutostartForCurrentUserEnabled()
        End Function

        Public Shared Function isAutostartForCurrentUserDisabled(ByVal sApplicationName As String, _
                                                                 ByVal sExePath As String) As Boolean
            ' Because a missing key gives False in the enabled check, this returns True both for a
            ' removed entry and for a Run key that does not exist at all.
            Return Not isAutostartForCurrentUserEnabled(sApplicationName, sExePath)
        End Function

#End Region

#Region "for all user"

        Public Shared Function isAutostartForAllUserDisabled() As Boolean
            ' Resolves the default name through the enabled check, so it uses exactly the same
            ' value name as the parameterless enable and disable methods.
            Return Not isAutostartForAllUserEnabled()
        End Function

        Public Shared Function isAutostartForAllUserDisabled(ByVal sApplicationName As String, _
                                                             ByVal sExePath As String) As Boolean
            ' A plain negation: this can be True even after a disable that returned False because
            ' the key was missing.
            Return Not isAutostartForAllUserEnabled(sApplicationName, sExePath)
        End Function

#End Region

#End Region

    End Class

End Namespace
