Imports daldatro.tortefen.settings
Imports daldatro.library.printing
Imports daldatro.library.filesystem
Imports System.IO
Imports MSjogren.Samples.ShellLink.VB
Imports Microsoft.Win32
Imports System.Threading
Imports daldatro.library.windows

Namespace tortefen.methodes

    ''' <summary>
    ''' Shared helpers for installation: printing the licence text, Start menu and desktop
    ''' shortcuts, the per-user uninstall entry, ending running copies of the program and removing
    ''' installed files.
    ''' </summary>
    Friend Class classMethodesPool

        Public Shared Sub printLicenceText()
            ' The constructor already builds the title and licence text blocks, so the document is
            ' ready before the dialog opens.
            Dim docPrint As New classLicenceTextDocument("Lizenzvereinbarung zu " & classBaseData.ProgName)

            ' Printdialog öffnen
            AddHandler docPrint.PrintPage, AddressOf docPrint.doPagePrinting

            ' doPagePrinting was attached to PrintPage just before this, so Print below raises
            ' PrintPage and runs it.
            Dim objPrintDialog As New PrintDialog()
            objPrintDialog.Document = docPrint

            ' On Cancel nothing is printed; on OK the dialog has stored the chosen printer in the
            ' document's PrinterSettings, which Print then uses.
            If objPrintDialog.ShowDialog() = DialogResult.OK Then
                objPrintDialog.Document.Print()
            End If
        End Sub

        ''' <summary>
        ''' Writes a .lnk named after the program into the current user's Start menu Programs
        ''' folder, pointing at the program executable and starting in the install directory;
        ''' deleteShortcut builds the same path and must stay in step with it.
        ''' </summary>
        Public Shared Sub createShortcut()
            Dim sPath As String
            sPath = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
            ' No separator is added between the normalized folder and the file name, so this call
            ' decides how the two are joined.
            sPath = classPath.normalizePathInWindowsStyle(sPath, True)
            sPath = sPath & classBaseData.ProgName & ".lnk"

            Dim sTarget As String
            sTarget = classRegistryHandler.InstallDirectory
            sTarget = classPath.normalizePathInWindowsStyle(sTarget, True)
            sTarget = sTarget & classBaseData.ExecFileProgram

            Dim objLink As New ShellShortcut(sPath)
            Using objLink
                objLink.Path = sTarget
                objLink.WorkingDirectory = classRegistryHandler.InstallDirectory
                objLink.Description = "Starten Sie hier Ihr " & classBaseData.ProgName
                objLink.WindowStyle = ProcessWindowStyle.Normal

                objLink.Save()
            End Using
        End Sub

        ''' <summary>
        ''' Any exception while deleting is swallowed, so a missing or locked shortcut never stops
        ''' the caller; the path is the one createShortcut writes.
        ''' </summary>
        Public Shared Sub deleteShortcut()
            Dim sPath As String
            sPath = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
            sPath = classPath.normalizePathInWindowsStyle(sPath, True)
            sPath = sPath & classBaseData.ProgName & ".lnk"

            Try
                If File.Exists(sPath) = True Then
                    File.Delete(sPath)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Puts a desktop shortcut that starts ExecFileGo with the argument to= followed by sHexID;
        ''' the file name comes from the cleaned label and never replaces an existing file.
        ''' </summary>
        Public Shared Sub createFunctionShortcut(sHexID As String, sLabel As String)
            Dim byCounter As Byte = 0

            ' Keeps letters a to z in either case, ä ö ü ß, digits, spaces and hyphens; e.g.
            ' "Konto: Übersicht/Neu" becomes "Konto ÜbersichtNeu". A label with none of these
            ' leaves an empty name, giving ".lnk", then "(2).lnk".
            Dim sReplacedLabel As String = System.Text.RegularExpressions.Regex.Replace(sLabel,
                                                                                         "[^a-zäöüÄÖÜß0-9 \-]",
                                                                                         System.String.Empty,
                                                                                         System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            ' Link-Datei anlegen
            Dim sPath As String
            ' The first candidate is Label.lnk, later ones Label(2).lnk, Label(3).lnk and so on;
            ' the loop stops at the first name not yet on the desktop.
            Do
                byCounter = byCounter + 1

                sPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                sPath = classPath.normalizePathInWindowsStyle(sPath, True)

                If byCounter = 1 Then
                    sPath = sPath & sReplacedLabel & ".lnk"
                Else
                    sPath = sPath & sReplacedLabel & "(" & byCounter & ").lnk"
                End If
            Loop While File.Exists(sPath)

            Dim sTarget As String
            sTarget = classRegistryHandler.InstallDirectory
            sTarget = classPath.normalizePathInWindowsStyle(sTarget, True)
            sTarget = sTarget & classBaseData.ExecFileGo

            Dim objLink As New ShellShortcut(sPath)
            Using objLink
                objLink.Arguments = "to=" & sHexID
                objLink.Path = sTarget
                objLink.WorkingDirectory = classRegistryHandler.InstallDirectory
                ' The description shows the original, uncleaned label in quotes.
                objLink.Description = "Starten Sie hier """ & sLabel & """ aus Ihrem " & classBaseData.ProgName
                objLink.WindowStyle = ProcessWindowStyle.Minimized

                objLink.Save()
            End Using
        End Sub

        ''' <summary>
        ''' Registers the program in the current user's Uninstall key, which Windows reads for its
        ''' list of installed programs; the key is named after ProgName so
        ''' deleteUninstallerRegistration can remove it by the same name.
        ''' </summary>
        Public Shared Sub createUninstallerRegistration()
            Dim sUninstaller As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Uninstall\" & classBaseData.ProgName

            classRegistry.setStringValue(sUninstaller, "DisplayName", classBaseData.ProgName)
            classRegistry.setStringValue(sUninstaller, "DisplayVersion", classBaseData.Version)
            ' The ,0 suffix selects the first icon inside the executable.
            classRegistry.setStringValue(sUninstaller, "DisplayIcon", classRegistryHandler.InstallDirectory & classBaseData.ExecFileProgram & ",0") '!mit Backslash abschließen!
            classRegistry.setStringValue(sUninstaller, "InstallLocation", classRegistryHandler.InstallDirectory)
            classRegistry.setStringValue(sUninstaller, "Publisher", "daldatro GmbH")
            classRegistry.setStringValue(sUninstaller, "UninstallString", classRegistryHandler.InstallDirectory & classBaseData.ExecFileUninstaller) '!Pfad mit Backslash abschließen!
            classRegistry.setStringValue(sUninstaller, "URLInfoAbout", "http://www.daldatro.de")
            classRegistry.setStringValue(sUninstaller, "URLUpdateInfo", classConstantsHandler.UpdateLink)
            classRegistry.setStringValue(sUninstaller, "Comments", classBaseData.ProgName & " - der problemlose Zugriff auf alle Online-Dienstleistungen bei daldatro, ganz ohne lästiges Eingeben von Benutzerkennungen oder Passwörtern.")
        End Sub

        ''' <summary>
        ''' Removes the whole key written by createUninstallerRegistration, together with all its
        ''' values.
        ''' </summary>
        Public Shared Sub deleteUninstallerRegistration()
            classRegistry.deleteKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Uninstall\" & classBaseData.ProgName)
        End Sub

#Region "Prozesse behandeln"
        ''' <summary>
        ''' Process names are looked up without their extension, so a trailing .exe is stripped
        ''' first; e.g. program.exe becomes program.
        ''' </summary>
        Private Shared Function getOpenInstances() As Process()
            Dim sProgIdentifier As String = Text.RegularExpressions.Regex.Replace(classBaseData.ExecFileProgram,
                                                                        "\.exe$",
                                                                        String.Empty)
            Return Process.GetProcessesByName(sProgIdentifier)
        End Function

        Public Shared Function countOpenInstances() As Short
            Return getOpenInstances().Length
        End Function

        ''' <summary>
        ''' Kills every matching process, then checks up to 101 times, 100 ms apart, whether all
        ''' have exited, so it waits about ten seconds at most and 100 ms at least; with no running
        ''' copy, the first check finds none open and True comes back after one pause. An exception
        ''' from Kill or HasExited, such as Kill on a process that has already ended, gives False
        ''' and leaves the remaining processes unkilled.
        ''' </summary>
        Public Shared Function terminateOpenInstances() As Boolean
            Dim bnOK As Boolean = True

            Dim arrobjProcesses() As Process = getOpenInstances()
            Dim byCtr As Byte
            Dim siNonClosing As Short

            Try
                For Each objProcess As Process In arrobjProcesses
                    objProcess.Kill()
                Next

                ' Bis zu 100 Versuche, um zu prüfen, ob alle Prozesse geschlossen sind
                byCtr = 0
                Do
                    byCtr = byCtr + 1

                    siNonClosing = 0
                    For Each objProcess As Process In arrobjProcesses
                        If objProcess.HasExited = False Then
                            siNonClosing = siNonClosing + 1
                        End If
                    Next
                    ' Eine kurze Zeitspanne lang warten
                    Threading.Thread.Sleep(100)
                Loop While byCtr <= 100 And siNonClosing > 0

                ' siNonClosing holds the count from the last check, so any process still running
                ' then makes the result False.
                If siNonClosing > 0 Then : bnOK = False : End If
            Catch ex As Exception
                bnOK = False
            End Try

            Return bnOK

        End Function
#End Region

#Region "Installation er- und verneuern"
        ''' <summary>
        ''' With bUpdateMode True, the plain files and the program data stay and only the zipped
        ''' copies go; with False, both forms are deleted and deleteProgramData runs at the end. Any
        ''' exception ends the whole routine silently, so the later files, the folders and the
        ''' program data are then left in place.
        ''' </summary>
        Public Shared Sub redoInstallation(bUpdateMode As Boolean)
            ' Einfach alle zuvor übertragenen Dateien löschen, die zur Laufzeit nicht wieder hergestellt werden
            '  müssen, sowie alle vom Programm angelegten Verzeichnisse
            Try
                Dim lstFiles As List(Of classBaseData.classUsedFile) = classBaseData.getUsedFiles()
                For Each objFile As classBaseData.classUsedFile In lstFiles
                    If bUpdateMode = False AndAlso File.Exists(classRegistryHandler.InstallDirectory & objFile.Filename) Then
                        File.Delete(classRegistryHandler.InstallDirectory & objFile.Filename)
                    End If
                    If File.Exists(classRegistryHandler.InstallDirectory & objFile.FilenameZipped) Then
                        File.Delete(classRegistryHandler.InstallDirectory & objFile.FilenameZipped)
                    End If
                Next

                Dim lstDirectories As List(Of String) = classRegistryHandler.CreatedDirectories
                ' After reversing, the entries added last are tried first, so a folder listed
                ' after its parent is removed before the parent is tried.
                lstDirectories.Reverse()
                ' A folder that is not empty or in use stays; the others and the program data go
                For Each sDirectory As String In lstDirectories
                    Try : Directory.Delete(sDirectory) : Catch : End Try
                Next
                If bUpdateMode = False Then : classRegistryHandler.deleteProgramData() : End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Works like redoInstallation without update mode, plus three files the program writes at
        ''' runtime; the same silent stop on any exception applies.
        ''' </summary>
        Public Shared Sub doDeinstallation()
            ' Einfach alle zuvor übertragenen Dateien löschen, die zur Laufzeit nicht wieder hergestellt werden
            '  müssen, sowie alle vom Programm angelegten Verzeichnisse
            Try
                Dim lstFiles As List(Of classBaseData.classUsedFile) = classBaseData.getUsedFiles()

                ' These entries have an empty zipped name, so the second check tests the install
                ' directory itself, which File.Exists reports as False, and nothing more is
                ' deleted for them.
                lstFiles.Add(New classBaseData.classUsedFile("receivedTransferData.xml", ""))
                lstFiles.Add(New classBaseData.classUsedFile("transferData.dat", ""))
                lstFiles.Add(New classBaseData.classUsedFile("activeHierarchy.dat", ""))

                For Each objFile As classBaseData.classUsedFile In lstFiles
                    If File.Exists(classRegistryHandler.InstallDirectory & objFile.Filename) Then
                        File.Delete(classRegistryHandler.InstallDirectory & objFile.Filename)
                    End If
                    If File.Exists(classRegistryHandler.InstallDirectory & objFile.FilenameZipped) Then
                        File.Delete(classRegistryHandler.InstallDirectory & objFile.FilenameZipped)
                    End If
                Next

                Dim lstDirectories As List(Of String) = classRegistryHandler.CreatedDirectories
                lstDirectories.Reverse()
                ' A folder that is not empty or in use stays; the others and the program data go
                For Each sDirectory As String In lstDirectories
                    Try : Directory.Delete(sDirectory) : Catch : End Try
                Next
                classRegistryHandler.deleteProgramData()
            Catch ex As Exception

            End Try
        End Sub
#End Region

#Region "Class classLicenceTextDocument"
        ''' <summary>
        ''' Print document for the licence: it holds the title and the licence text as blocks in a
        ''' classPrintDocument and prints them from the PrintPage handler.
        ''' </summary>
        Private Class classLicenceTextDocument
            Inherits Printing.PrintDocument

            Private sTitle As String
            Private arrobjFont() As Font
            Private objPrintDocument As classPrintDocument

            Public Sub New(sTitle As String)
                Me.sTitle = sTitle
                Me.initDocument()
            End Sub

            Public Sub initDocument()
                ' Druck-Einstellungen vornehmen
                Me.DefaultPageSettings.Margins.Left = 70
                ' Margins are in hundredths of an inch: right becomes 70 and left is then raised
                ' to 100, giving 1.0 inch left, 0.7 inch right and 0.55 inch at top and bottom.
                Me.DefaultPageSettings.Margins.Right = Me.DefaultPageSettings.Margins.Left
                Me.DefaultPageSettings.Margins.Left = Me.DefaultPageSettings.Margins.Left + 30
                Me.DefaultPageSettings.Margins.Top = 55
                Me.DefaultPageSettings.Margins.Bottom = Me.DefaultPageSettings.Margins.Top

                ' Schriften festlegen
                ReDim Me.arrobjFont(1)
                ' Index 0 is used for the licence text and passed to the classPrintDocument
                ' constructor; index 1 is used only for the title.
                Me.arrobjFont(0) = New Font("Arial", 10)
                Me.arrobjFont(1) = New Font("Arial", 12, FontStyle.Bold)

                ' printDocument vorbereiten
                Me.objPrintDocument = New classPrintDocument(Me.sTitle, Me.arrobjFont(0))
                Me.objPrintDocument.addTextblock(Me.sTitle, Me.arrobjFont(1), 0, 0, 20, 0)
                Me.objPrintDocument.addTextblock(classLicenceText.getText(), Me.arrobjFont(0), 18, 0, 40, 0)
            End Sub

            ''' <summary>
            ''' Calls printTextBlock with the same page arguments until it returns True.
            ''' </summary>
            Public Sub doPagePrinting(sender As Object, e As Printing.PrintPageEventArgs)
                Do While objPrintDocument.printTextBlock(e) = False
                    If objPrintDocument.CurrentTextblockEmpty = False AndAlso objPrintDocument.CurrentTextblockInProcess = True Then
                    End If
                Loop
            End Sub
        End Class
#End Region

    End Class
End Namespace
