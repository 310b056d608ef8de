' Stores two per-user text values, transfer data and the active hierarchy, in files next to the
' install directory, and creates the per-user folders under local application data. Each getter,
' setter and existence check first calls initializeProgramData(False) and then works on its file
' through classTextFile. On write, a value is converted from UTF-8 to Base64 and then encrypted
' with classRijndael128Encryption, using a key from
' classRegistryHandler.generateEncryptionKeyForUserData. Reading undoes these steps in reverse
' order. deleteProgramData removes both files, and then removes the folders only if they are
' empty.
Imports daldatro.library.filesystem
Imports daldatro.library.crypto

Namespace tortefen.settings
Public Class classFilesInUserProfileHandler

#Region "Variables"

    ''' <summary>
    ''' Base names of the two data files. The path builders append ".dat" and may add a
    ''' "&lt;user&gt;_" prefix.
    ''' </summary>
    Private Const constSubPathTransferData As String = "transferData"
    Private Const constSubPathActiveHierarchy As String = "activeHierarchy"

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub
#End Region

#Region "Initializing"

    ''' <summary>
    ''' Same as initializeProgramData(False): it creates the folders and leaves existing data files
    ''' in place.
    ''' </summary>
    Private Shared Sub initializeProgramData()
        initializeProgramData(False)
    End Sub

    ''' <summary>
    ''' Creates the daldatro folder and then the program folder inside it. With bOverwriteData True
    ''' it also deletes both data files. These files live under the install directory, not in the
    ''' folders created here.
    ''' </summary>
    Private Shared Sub initializeProgramData(bOverwriteData As Boolean)
        Dim currentDirectory As IO.DirectoryInfo
        Dim currentFile As classTextFile

        currentDirectory = New IO.DirectoryInfo(getDaldaTroLocalDataPath)
        If currentDirectory.Exists = False Then
            currentDirectory.Create()
        End If

        currentDirectory = New IO.DirectoryInfo(getApplicationLocalDataPath())
        If currentDirectory.Exists = False Then
            currentDirectory.Create()
        End If

        ' After these deletions, the getters return "" and the existence checks return False until
        ' a setter writes the files again.
        If bOverwriteData = True Then
            currentFile = New classTextFile(getFilePositionOfTransferData)
            If currentFile.ExistsFile = True Then
                currentFile.deleteFile()
            End If
            currentFile = New classTextFile(getFilePositionOfActiveHierarchy)
            If currentFile.ExistsFile = True Then
                currentFile.deleteFile()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes both data files, then the program folder if it has no files or subfolders. The
    ''' daldatro folder is checked only after the program folder was removed, and it is deleted only
    ''' if it is empty too. Folders that still hold other content are kept.
    ''' </summary>
    Public Shared Sub deleteProgramData()
        Dim oTextFile As classTextFile
        Dim oDirectory As IO.DirectoryInfo

        oTextFile = New classTextFile(getFilePositionOfTransferData())
        If oTextFile.ExistsFile = True Then oTextFile.deleteFile()
        oTextFile = New classTextFile(getFilePositionOfActiveHierarchy())
        If oTextFile.ExistsFile = True Then oTextFile.deleteFile()

        oDirectory = New IO.DirectoryInfo(getApplicationLocalDataPath())
        If oDirectory.Exists Then
            If oDirectory.GetDirectories.Length = 0 And oDirectory.GetFiles.Length = 0 Then
                oDirectory.Delete()
                oDirectory = New IO.DirectoryInfo(getDaldaTroLocalDataPath())
                If oDirectory.Exists Then
                    If oDirectory.GetDirectories.Length = 0 And oDirectory.GetFiles.Length = 0 Then
                        oDirectory.Delete()
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The LocalApplicationData folder is normalized with True before "daldatro" is appended, and
    ''' the combined path is normalized again with False. getApplicationLocalDataPath builds on this
    ''' path in the same way.
    ''' </summary>
    Public Shared Function getDaldaTroLocalDataPath() As String
        Return classPath.normalizePathInWindowsStyle(classPath.normalizePathInWindowsStyle(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), True) & "daldatro", False)
    End Function
    Public Shared Function getApplicationLocalDataPath() As String
        ' The program folder, named by classBaseData.ProgName, inside the daldatro folder.
        Return classPath.normalizePathInWindowsStyle(classPath.normalizePathInWindowsStyle(getDaldaTroLocalDataPath, True) & classBaseData.ProgName, False)
    End Function
    ''' <summary>
    ''' Builds &lt;install dir&gt;\&lt;user&gt;_transferData.dat unless the user name is one of the
    ''' folder names of the install path. IndexOf returns -1 when the name is absent, and the
    ''' prefix is added. The comparison is
    ''' culture-sensitive and case-sensitive. Examples: C:\Users\&lt;user&gt;\Prog gives
    ''' C:\Users\&lt;user&gt;\Prog\transferData.dat, and C:\Prog gives
    ''' C:\Prog\&lt;user&gt;_transferData.dat.
    ''' </summary>
    Public Shared Function getFilePositionOfTransferData() As String
        Dim sPathOfFile As String

        sPathOfFile = classRegistryHandler.InstallDirectory()
        sPathOfFile = classPath.normalizePathInWindowsStyle(sPathOfFile, True)
        ' The test is <= 0, so a match at index 0 adds the prefix just like no match.
        If sPathOfFile.IndexOf("\" & Environment.UserName & "\") <= 0 Then
            sPathOfFile = sPathOfFile & Environment.UserName & "_"
        End If
        sPathOfFile = sPathOfFile & constSubPathTransferData & ".dat"
        sPathOfFile = classPath.normalizePathInWindowsStyle(sPathOfFile, False)
        Return sPathOfFile
    End Function
    ''' <summary>
    ''' Uses the same prefix rule as getFilePositionOfTransferData, with the activeHierarchy base
    ''' name, so both files always share one folder and one prefix.
    ''' </summary>
    Public Shared Function getFilePositionOfActiveHierarchy() As String
        Dim sPathOfFile As String

        sPathOfFile = classRegistryHandler.InstallDirectory()
        sPathOfFile = classPath.normalizePathInWindowsStyle(sPathOfFile, True)
        If sPathOfFile.IndexOf("\" & Environment.UserName & "\") <= 0 Then
            sPathOfFile = sPathOfFile & Environment.UserName & "_"
        End If
        sPathOfFile = sPathOfFile & constSubPathActiveHierarchy & ".dat"
        sPathOfFile = classPath.normalizePathInWindowsStyle(sPathOfFile, False)
        Return sPathOfFile
    End Function
    ''' <summary>
    ''' Returns "" if the file is missing. Otherwise it reads the file, decrypts the content in
    ''' place and decodes the Base64 back to UTF-8 text, reversing setTransferData.
    ''' </summary>
    Public Shared ReadOnly Property TransferData() As String
        Get
            Dim sContent As String = ""
            Dim sKey As String
            Dim oFile As classTextFile

            initializeProgramData(False)

            oFile = New classTextFile(getFilePositionOfTransferData)
            If oFile.ExistsFile = True Then
                sContent = ""
                oFile.readFileContent(sContent)
                ' The key is generated again on every read. Files stay readable only while it
                ' matches the key used when the file was written.
                sKey = classRegistryHandler.generateEncryptionKeyForUserData()
                classRijndael128Encryption.decryptString(sContent, sContent, sKey)
                sContent = classBase64Encoding.convertUTF8textFromBase64(sContent)
            Else
                sContent = ""
            End If
            Return sContent
        End Get
    End Property
    ''' <summary>
    ''' Only checks that the file exists. It does not test whether the content decrypts.
    ''' </summary>
    Public Shared Function areTransferDataDefined() As Boolean
        Dim bReturn As Boolean = False
        Dim oFile As classTextFile
        initializeProgramData(False)
        oFile = New classTextFile(getFilePositionOfTransferData)
        If oFile.ExistsFile = True Then bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Converts to Base64 first, then encrypts in place, then writes the file. The TransferData
    ''' getter depends on exactly this order.
    ''' </summary>
    Public Shared Sub setTransferData(sTransferData As String)
        Dim oFile As classTextFile
        Dim sKey As String

        initializeProgramData(False)
        sTransferData = classBase64Encoding.convertUTF8textToBase64(sTransferData)
        sKey = classRegistryHandler.generateEncryptionKeyForUserData()
        classRijndael128Encryption.encryptString(sTransferData, sTransferData, sKey)
        oFile = New classTextFile(getFilePositionOfTransferData)
        oFile.writeFileContent(sTransferData)
    End Sub
    ''' <summary>
    ''' Same read steps as TransferData, applied to the active hierarchy file. A missing file gives
    ''' "".
    ''' </summary>
    Public Shared ReadOnly Property ActiveHierarchy() As String
        Get
            Dim sContent As String = ""
            Dim sKey As String
            Dim oFile As classTextFile

            initializeProgramData(False)

            oFile = New classTextFile(getFilePositionOfActiveHierarchy)
            If oFile.ExistsFile = True Then
                sContent = ""
                oFile.readFileContent(sContent)
                sKey = classRegistryHandler.generateEncryptionKeyForUserData()
                classRijndael128Encryption.decryptString(sContent, sContent, sKey)
                sContent = classBase64Encoding.convertUTF8textFromBase64(sContent)
            Else
                sContent = ""
            End If
            Return sContent
        End Get
    End Property
    ''' <summary>
    ''' Existence check only, like areTransferDataDefined.
    ''' </summary>
    Public Shared Function isActiveHierarchyDefined() As Boolean
        Dim bReturn As Boolean = False
        Dim oFile As classTextFile
        initializeProgramData(False)
        oFile = New classTextFile(getFilePositionOfActiveHierarchy)
        If oFile.ExistsFile = True Then bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Same write steps as setTransferData, applied to the active hierarchy file.
    ''' </summary>
    Public Shared Sub setActiveHierarchy(sActiveHierarchy As String)
        Dim oFile As classTextFile
        Dim sKey As String

        initializeProgramData(False)
        sActiveHierarchy = classBase64Encoding.convertUTF8textToBase64(sActiveHierarchy)
        sKey = classRegistryHandler.generateEncryptionKeyForUserData()
        classRijndael128Encryption.encryptString(sActiveHierarchy, sActiveHierarchy, sKey)
        oFile = New classTextFile(getFilePositionOfActiveHierarchy)
        oFile.writeFileContent(sActiveHierarchy)
    End Sub

#End Region

End Class
End Namespace
