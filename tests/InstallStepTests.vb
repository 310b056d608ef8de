Imports System.IO
Imports daldatro.tortefen.settings

Public Class InstallStepTests

    <Fact>
    Public Sub DownloadsChecksAndUnpacksTheProgramFilesIntoANewFolder()
        Dim sParent As String = newTempFolder()
        Dim sInstallPath As String = Path.Combine(sParent, "a", "ra-connect")
        Using objWizard As New WizardHelper()
            objWizard.install(sInstallPath)

            Assert.Equal("Benutzerdaten abrufen", objWizard.Title)
            Assert.Empty(objWizard.Messages)
            ' Each program file must be present unpacked, and its zipped download must be removed.
            For Each objFile In classBaseData.getUsedFiles()
                Assert.True(File.Exists(Path.Combine(sInstallPath, objFile.Filename)), objFile.Filename)
                Assert.False(File.Exists(Path.Combine(sInstallPath, objFile.FilenameZipped)), objFile.FilenameZipped)
            Next
            Assert.Equal(sInstallPath.Replace("/", "\") & "\", classRegistryHandler.InstallDirectory)
            ' Both levels the install step created, outer one first; separators are turned to '/'
            ' because the stored paths may contain backslashes.
            Assert.Equal({Path.Combine(sParent, "a"), sInstallPath}, classRegistryHandler.CreatedDirectories.Select(Function(s) s.Replace("\", "/")).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AFileWithAWrongChecksumRollsBackToTheCancelledPage()
        Dim sServed As String = newTempFolder()
        ' The download files are copied into a folder of this test's own, so corrupting one leaves
        ' the shared stubs folder untouched.
        For Each sFile In Directory.GetFiles(Path.Combine(RepositoryRoot, "stubs", "download"))
            File.Copy(sFile, Path.Combine(sServed, Path.GetFileName(sFile)))
        Next
        ' Extra bytes after the compressed data make the file's checksum fail.
        File.AppendAllText(Path.Combine(sServed, "daldatro.library.dll.gz"), "corrupted")
        Dim sParent As String = newTempFolder()
        Using objWizard As New WizardHelper()
            objWizard.install(Path.Combine(sParent, "a", "ra-connect"), sServed)

            Assert.Equal("Abbruch", objWizard.Title)
            Assert.Contains("nicht alle Dateien heruntergeladen", Assert.Single(objWizard.Messages))
            ' Rollback leaves sParent empty and no program data defined.
            Assert.Empty(Directory.GetFileSystemEntries(sParent))
            Assert.False(classRegistryHandler.areProgrammDataDefined())
            ' On the cancelled page the complete button only closes the form.
            objWizard.Click("btnDialogComplete")
            Assert.False(objWizard.Form.Visible)
        End Using
    End Sub

End Class
