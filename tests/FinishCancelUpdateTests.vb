Imports System.IO
Imports Microsoft.Win32
Imports daldatro.library.filesystem
Imports daldatro.tortefen.settings
Imports DataServerStandIn

Public Class FinishCancelUpdateTests

    ''' <summary>
    ''' Autostart entries of the current user; UninstallKey ends in a backslash so an entry name can
    ''' be appended directly.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const UninstallKey As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\"

    ''' <summary>A wizard on the Installed page after a new installation into sInstallPath.</summary>
    Private Shared Function installedWizard(sInstallPath As String) As WizardHelper
        ' The DataServer on 47011 only lives for installation and login; the wizard is returned
        ' still open from inside Using, so the caller owns it and must dispose it.
        Using New DataServer(UsersFile, {47011})
            Dim objWizard As New WizardHelper()
            objWizard.install(sInstallPath)
            objWizard.logIn("mustermann", "geheim123")
            ' Gratulation is the title of the Installed page.
            Assert.Equal("Gratulation", objWizard.Title)
            Return objWizard
        End Using
    End Function

    <Fact>
    Public Sub FertigRegistersAutostartShortcutAndUninstallerAndStartsTheProgram()
        ' as on Windows, the Run key of the current user exists
        Registry.CurrentUser.CreateSubKey(RunKey).Dispose()
        ' The test expects the started program to write this file in the home folder, ending with
        ' its start arguments; it is deleted first so a file from an earlier run cannot satisfy
        ' the wait below.
        Dim sStarted As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "ra-connect.exe.started")
        File.Delete(sStarted)
        Dim sShortcut As String = classPath.normalizePathInWindowsStyle(Environment.GetFolderPath(Environment.SpecialFolder.Programs), True) & "ra-connect.lnk"
        Dim sInstallPath As String = Path.Combine(newTempFolder(), "ra-connect")

        Using objWizard As WizardHelper = installedWizard(sInstallPath)
            ' Read before the click; it ends in a backslash, so file names are appended to it
            ' without a separator.
            Dim sInstallDirectory As String = classRegistryHandler.InstallDirectory
            objWizard.Click("btnDialogComplete")

            Assert.False(objWizard.Form.Visible)
            Using objRun = Registry.CurrentUser.OpenSubKey(RunKey)
                Assert.Equal("""" & sInstallDirectory & "ra-connect.exe""", objRun.GetValue("daldatro_ra-connect"))
            End Using
            Using objUninstall = Registry.CurrentUser.OpenSubKey(UninstallKey & "ra-connect")
                Assert.Equal("ra-connect", objUninstall.GetValue("DisplayName"))
                Assert.Equal(sInstallDirectory, objUninstall.GetValue("InstallLocation"))
                Assert.Equal(sInstallDirectory & "ra-connect-uninstall.exe", objUninstall.GetValue("UninstallString"))
            End Using
            ' The shortcut is read as text and must name the installed program in a Path= line; it
            ' is deleted afterwards because it lies outside the temp folders.
            Assert.Contains("Path=" & sInstallDirectory & "ra-connect.exe", File.ReadAllText(sShortcut))
            File.Delete(sShortcut)
            ' Polls for up to 100 × 100 ms, about ten seconds, because the program may start only
            ' after the click has returned.
            For i As Integer = 1 To 100
                If File.Exists(sStarted) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.EndsWith(" -firstrun", File.ReadAllText(sStarted).Trim())
        End Using
    End Sub

    <Fact>
    Public Sub CancelRollsBackFilesFoldersAndProgramData()
        Dim sParent As String = newTempFolder()
        Using objWizard As New WizardHelper()
            ' Two folder levels below sParent that do not exist yet; after Cancel sParent has to
            ' be empty again, so both created levels must be removed along with the program files.
            objWizard.install(Path.Combine(sParent, "a", "ra-connect"))
            Assert.Equal("Benutzerdaten abrufen", objWizard.Title)

            objWizard.Click("btnDialogCancel")

            Assert.False(objWizard.Form.Visible)
            Assert.Empty(Directory.GetFileSystemEntries(sParent))
            Assert.False(classRegistryHandler.areProgrammDataDefined())
        End Using
    End Sub

    <Fact>
    Public Sub ASecondStartAfterAnInstallationPrefillsFolderAndCredentials()
        Dim sInstallPath As String = Path.Combine(newTempFolder(), "ra-connect")
        ' A complete first installation; the second wizard, created with bFreshMachine:=False,
        ' must prefill its pages from what this installation left behind.
        installedWizard(sInstallPath).Dispose()

        Using objWizard As New WizardHelper(bFreshMachine:=False)
            Assert.Equal("mustermann", objWizard.Find(Of TextBox)("txtUserName").Text)
            Assert.Equal("geheim123", objWizard.Find(Of MaskedTextBox)("mtxtUserPassword").Text)
            objWizard.goToFolderPage()
            Dim txtInstallPath As TextBox = objWizard.Find(Of TextBox)("txtInstallPath")
            ' Shown in Windows form, with backslashes and a trailing backslash.
            Assert.Equal(sInstallPath.Replace("/", "\") & "\", txtInstallPath.Text)
            ' The folder can no longer be changed: the box is read-only and the browse button is
            ' hidden.
            Assert.True(txtInstallPath.ReadOnly)
            Assert.False(objWizard.Find(Of Button)("btnSelectInstallPath").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheInstallStepEndsARunningCopyAndRemovesAnOlderInstallation()
        ' Mono names a managed process after its runtime, so a running copy is a native process named ra-connect
        Dim sRunning As String = Path.Combine(newTempFolder(), "ra-connect")
        ' A native executable copied under the program's name and kept alive for 60 seconds unless
        ' the install step ends it.
        File.Copy("/bin/sleep", sRunning)
        Dim objRunning As Process = Process.Start(sRunning, "60")
        ' an older installation, known by its uninstall entry; Windows sets ALLUSERSPROFILE, where its start menu folder is looked for
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", newTempFolder())
        Dim sOldFolder As String = newTempFolder()
        File.WriteAllText(Path.Combine(sOldFolder, "ra-connect.exe"), "old")
        ' An uninstall entry with the _is1 suffix whose InstallLocation ends in a slash.
        Using objOld = Registry.CurrentUser.CreateSubKey(UninstallKey & "ra-connect_is1")
            objOld.SetValue("DisplayName", "ra-connect 2.4")
            objOld.SetValue("InstallLocation", sOldFolder & "/")
        End Using
        Using objWizard As New WizardHelper()
            objWizard.install(Path.Combine(newTempFolder(), "ra-connect"))

            ' Exactly one message, about the running copy; after it, the old folder and its
            ' uninstall entry are gone and the wizard moves on to its next page.
            Assert.Contains("ra-connect wird bereits ausgeführt", Assert.Single(objWizard.Messages))
            Assert.True(objRunning.HasExited)
            Assert.False(Directory.Exists(sOldFolder))
            Assert.Null(Registry.CurrentUser.OpenSubKey(UninstallKey & "ra-connect_is1"))
            Assert.Equal("Benutzerdaten abrufen", objWizard.Title)
        End Using
    End Sub

End Class
