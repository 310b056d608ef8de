Imports System.IO
Imports daldatro.tortefen.dataloading
Imports DataServerStandIn
Imports daldatro.tortefen.settings

Public Class DataLoadingTests


    Private Shared Function installWizard() As WizardHelper
        Dim objWizard As New WizardHelper()
        objWizard.install(Path.Combine(newTempFolder(), "ra-connect"))
        Return objWizard
    End Function

    <Fact>
    Public Sub GoodCredentialsFetchAndStoreTheTransferData()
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
        Using objServer As New DataServer(UsersFile, {47012}), objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "falsch")

            Assert.Equal("Ihre Logindaten sind ungültig", Assert.Single(objWizard.Messages))
            Assert.Equal("Überprüfen Sie Ihre Eingaben !", objWizard.Title)
            Assert.False(classRegistryHandler.areTransferDataDefined())

            objWizard.Find(Of CheckBox)("chkbxOptionalSelection").Checked = True
            objWizard.Find(Of ComboBox)("cmbbxOptionalSelection").SelectedItem = 47012US
            objWizard.logIn("mustermann", "geheim123", "btnDialogRetryStep")

            Assert.Equal("Gratulation", objWizard.Title)
            Assert.True(classRegistryHandler.isManualPortSelectionActivated())
            Assert.Equal(47012US, classRegistryHandler.LastUsedPort)
        End Using
    End Sub

    <Fact>
    Public Sub TheRetryPageOpensThePortHelpAndSkipGoesToTheInstalledPage()
        Using objWizard As WizardHelper = installWizard()
            objWizard.logIn("mustermann", "geheim123")

            Assert.Equal("Es konnte keine Verbindung zum Server hergestellt werden.", Assert.Single(objWizard.Messages))
            objWizard.clickLink("llbOpenHelp")
            Assert.Equal("Hilfe - Firewalls und TCP-Ports: 47011, 47012, 47013", objWizard.Messages.Last())
            objWizard.Click("btnDialogSkipStep")
            Assert.Equal("Gratulation", objWizard.Title)
        End Using
    End Sub

    <Fact>
    Public Sub ThePortsAreTriedInOrderUntilOneAnswers()
        Using New DataServer(UsersFile, {47013})
            Dim objResult As classResultOfClientDataLoader = loadAccountData(47011, 47012, 47013)

            Assert.Equal(1S, objResult.ErrorCode)
            Assert.Equal(47013, objResult.TCPport)
            Assert.Contains("Autohaus Mustermann GmbH", objResult.TransferData)
        End Using
        Assert.Equal(902S, loadAccountData(47011).ErrorCode)
        Assert.Equal(901S, loadAccountData().ErrorCode)
    End Sub

End Class
