Imports System.IO
Imports daldatro.tortefen.dataloading
Imports DataServerStandIn
Imports daldatro.tortefen.settings

Public Class DataLoadingTests


    ''' <summary>
    ''' Installs into a new temporary folder whose last part is "ra-connect". The caller owns the
    ''' returned helper and disposes it with Using.
    ''' </summary>
    Private Shared Function installWizard() As WizardHelper
        Dim objWizard As New WizardHelper()
        objWizard.install(Path.Combine(newTempFolder(), "ra-connect"))
        Return objWizard
    End Function

    <Fact>
    Public Sub GoodCredentialsFetchAndStoreTheTransferData()
        ' Only 47011 listens. It is the first port of ListOfAvailableTransferPortsOfDataServer, so
        ' the default port order succeeds on its first try, and 47011 is the port expected as last
        ' used.
        Using objServer As New DataServer(UsersFile, {47011}), objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "geheim123")

            Assert.Equal("Gratulation", objWizard.Title)
            Assert.Empty(objWizard.Messages)
            Assert.True(classRegistryHandler.areTransferDataDefined())
            Assert.Equal(Date.Today, classRegistryHandler.TransferDate.Date)
            Assert.Contains("Autohaus Mustermann GmbH", classRegistryHandler.TransferData)
            Assert.Equal(47011US, classRegistryHandler.LastUsedPort)
            Assert.Equal("mustermann", classRegistryHandler.UserID)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordLeadsToTheRetryPageWhereAChosenPortGetsThrough()
        ' Only 47012 listens, so in the default order 47011 is refused first and 47012 then
        ' answers. The failure this test provokes is the login answer 941, not the connection.
        Using objServer As New DataServer(UsersFile, {47012}), objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "falsch")

            Assert.Equal("Ihre Logindaten sind ungültig", Assert.Single(objWizard.Messages))
            Assert.Equal("Überprüfen Sie Ihre Eingaben !", objWizard.Title)
            Assert.False(classRegistryHandler.areTransferDataDefined())

            objWizard.Find(Of CheckBox)("chkbxOptionalSelection").Checked = True
            ' With the box ticked, getUsablePortlist returns just {47012} instead of the whole
            ' list, so the retry can only succeed through the chosen port.
            objWizard.Find(Of ComboBox)("cmbbxOptionalSelection").SelectedItem = 47012US
            objWizard.logIn("mustermann", "geheim123", "btnDialogRetryStep")

            Assert.Equal("Gratulation", objWizard.Title)
            Assert.True(classRegistryHandler.isManualPortSelectionActivated())
            Assert.Equal(47012US, classRegistryHandler.LastUsedPort)
        End Using
    End Sub

    <Fact>
    Public Sub ThePortChoiceOnTheRetryPageCountsOnlyWhileTicked()
        Using objServer As New DataServer(UsersFile, {47011}), objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "falsch")

            ' the first port of the list can be chosen
            objWizard.Find(Of CheckBox)("chkbxOptionalSelection").Checked = True
            objWizard.Find(Of ComboBox)("cmbbxOptionalSelection").SelectedItem = 47011US
            ' The password is still wrong here. The assertions below show that the port choice is
            ' stored even when the login that follows it fails.
            objWizard.logIn("mustermann", "falsch", "btnDialogRetryStep")
            Assert.True(classRegistryHandler.isManualPortSelectionActivated())
            Assert.Equal(47011US, classRegistryHandler.SelectedPort)

            ' a port still selected but no longer ticked leaves the choice to the wizard
            objWizard.Find(Of ComboBox)("cmbbxOptionalSelection").SelectedItem = 47012US
            objWizard.Find(Of CheckBox)("chkbxOptionalSelection").Checked = False
            ' Only 47011 listens while 47012 is selected, so reaching "Gratulation" shows the
            ' unticked choice was ignored and the full list, starting with 47011, was tried.
            objWizard.logIn("mustermann", "geheim123", "btnDialogRetryStep")
            Assert.False(classRegistryHandler.isManualPortSelectionActivated())
            Assert.Equal("Gratulation", objWizard.Title)
        End Using
    End Sub

    <Fact>
    Public Sub TheLoaderDialogHasHandedOnItsResultWhenItReturns()
        Using New DataServer(UsersFile, {47011})
            Dim bHandedOn As Boolean = False
            ' the handler stands for the wizard's, which stores the result in the registry
            Using frmLoader As New frmClientDataLoader(classRegistryHandler.ApplicationMode, classRegistryHandler.DebugMode, False, classConstantsHandler.HostOfDataServer, {47011US}, "mustermann", "geheim123",
                                                       Sub()
                                                           ' The delay makes the test fail if ShowDialog
                                                           ' returns before this handler has finished.
                                                           Threading.Thread.Sleep(300)
                                                           bHandedOn = True
                                                       End Sub)
                frmLoader.ShowDialog()

                Assert.True(frmLoader.DataLoadingCompleted)
                Assert.True(bHandedOn)
                ' 1 is enumInternalErrorCode.ieEverythingOK, the only result that saveTransferData
                ' stores.
                Assert.Equal(1S, frmLoader.Result.ErrorCode)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheTransferDataAreTextAndFilesWithNothingButTheirContent()
        Dim objData As New classSmallTransferDataHandler.classTransferData()
        For i As Integer = 1 To 40
            objData.objAdvertisingBlock.addEntry("Willkommen " & i)
        Next
        Dim sXML As String = objData.serializeToXMLstring()
        ' The first and last characters rule out anything around the XML, such as a byte-order
        ' mark, leading whitespace or a trailing line break.
        Assert.Equal("<"c, sXML.First())
        Assert.Equal(">"c, sXML.Last())

        ' a folder with a link of a one-digit ID and an empty subfolder, as text and as file
        Dim objFolder As New classSmallTransferDataHandler.classTransferData.classFolderInHierarchy(1, "Start", Nothing, 0)
        ' ID 5 is the only one-digit ID and IDs 10 to 50 follow it. The assertion below checks
        ' that the first entry still reads back as 5.
        objFolder.addLinkToContent(5)
        For i As Integer = 10 To 50
            objFolder.addLinkToContent(i)
        Next
        objFolder.addSubfolderToContent(New classSmallTransferDataHandler.classTransferData.classFolderInHierarchy(2, "Leer", Nothing, 0))
        Assert.Equal(5, objFolder.objFolderContent(0).getDecID())
        ' The last entry is the empty subfolder "Leer", whose child IDs come back as Nothing
        ' rather than as an empty list.
        Assert.Null(objFolder.objFolderContent.Last().getDecChildIDs())
        Assert.Equal(">"c, objFolder.serializeToXMLstring().Last())
        Dim sFile As String = Path.Combine(newTempFolder(), "folder.xml")
        Assert.True(objFolder.serializeToXMLfile(sFile))
        Assert.True(objFolder.deserializeFromXMLfile(sFile))
        ' A second write onto the file that already exists must succeed as well.
        Assert.True(objFolder.serializeToXMLfile(sFile))

        ' the data file of a user whose name is only a part of a folder name is the user's own
        classRegistryHandler.InstallDirectory = Path.Combine(newTempFolder(), "x" & Environment.UserName & "x", "ra-connect")
        Assert.EndsWith("\" & Environment.UserName & "_transferData.dat", CStr(classFilesInUserProfileHandler.getFilePositionOfTransferData()))
    End Sub

    <Fact>
    Public Sub TransferDataComeBackWholeWithAndWithoutPictures()
        Dim objData As New classSmallTransferDataHandler.classTransferData()
        objData.objAdvertisingBlock.addEntry("Willkommen")
        Dim objCopy As New classSmallTransferDataHandler.classTransferData()
        Assert.True(objCopy.deserializeFromXMLstring(objData.serializeToXMLstring()))
        Assert.Contains("Willkommen", objCopy.serializeToXMLstring())

        ' a picture made in memory
        Assert.True(objData.objPictureList.addPicture(New Drawing.Bitmap(2, 2)))
        objCopy = New classSmallTransferDataHandler.classTransferData()
        Assert.True(objCopy.deserializeFromXMLstring(objData.serializeToXMLstring()))
        Dim sCopy As String = objCopy.serializeToXMLstring()
        ' After the round trip, the picture comes back under key "#1" with its data inline behind
        ' the "(bitmap):" prefix.
        Assert.Contains("<raoTD:picture key=""#1"" data=""(bitmap):iVBOR", sCopy)
        Assert.Contains("Willkommen", sCopy)
    End Sub

    <Fact>
    Public Sub TheRetryPageOpensThePortHelpAndSkipGoesToTheInstalledPage()
        ' No DataServer runs here, so every port fails and the retry page shows the connection
        ' message.
        Using objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "geheim123")

            Assert.Equal("Es konnte keine Verbindung zum Server hergestellt werden.", Assert.Single(objWizard.Messages))
            objWizard.clickLink("llbOpenHelp")
            ' The port text is AvailableTransferPortsOfDataServer, which is the port list joined
            ' with ", ".
            Assert.Equal("Hilfe - Firewalls und TCP-Ports: 47011, 47012, 47013", objWizard.Messages.Last())
            objWizard.Click("btnDialogSkipStep")
            Assert.Equal("Gratulation", objWizard.Title)
        End Using
    End Sub

    <Fact>
    Public Sub ThePortsAreTriedInOrderUntilOneAnswers()
        Using New DataServer(UsersFile, {47013})
            ' 47011 and 47012 have no listener, so only the third port answers, and TCPport
            ' reports it.
            Dim objResult As classResultOfClientDataLoader = loadAccountData(47011, 47012, 47013)

            Assert.Equal(1S, objResult.ErrorCode)
            Assert.Equal(47013, objResult.TCPport)
            Assert.Contains("Autohaus Mustermann GmbH", objResult.TransferData)
        End Using
        Assert.Equal(902S, loadAccountData(47011).ErrorCode)
        ' An empty port list is the case for which classDataLoadingClient.openConnection returns
        ' 901 before trying to connect.
        Assert.Equal(901S, loadAccountData().ErrorCode)
    End Sub

End Class
