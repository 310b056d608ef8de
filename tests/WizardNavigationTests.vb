''' <summary>
''' Walks a fresh wizard from Welcome to the folder page, checking titles and when Next is enabled,
''' and ends with the folder page refusing a blank path with exactly one warning.
''' </summary>
Public Class WizardNavigationTests

    <Fact>
    Public Sub WalksFromWelcomeOverTheLicenceToTheFolderPageWhichRefusesAnEmptyPath()
        ' By default the helper clears earlier installation keys from the registry first.
        Using objWizard As New WizardHelper()
            Assert.StartsWith("Willkommen zum ra-connect", objWizard.Title)
            ' One Next button serves every page, so this reference is checked after each step.
            Dim btnNext As Button = objWizard.Find(Of Button)("btnDialogNextStep")

            objWizard.Click("btnDialogNextStep")
            Assert.Equal("Lizenzvereinbarung", objWizard.Title)
            Assert.Contains("ra-connect", objWizard.Find(Of Label)("lbLicencetext").Text)
            ' The licence page opens with the second option chosen, so Next stays disabled.
            Assert.True(objWizard.Find(Of RadioButton)("radioOption2").Checked)
            Assert.False(btnNext.Enabled)

            ' Back after rejecting leaves Next on the Welcome page usable
            objWizard.Click("btnDialogPreviousStep")
            Assert.True(btnNext.Enabled)
            objWizard.Click("btnDialogNextStep")
            Assert.False(btnNext.Enabled)

            objWizard.Find(Of RadioButton)("radioOption1").Checked = True
            Assert.True(btnNext.Enabled)
            ' Back and Next stand side by side, both inside their panel
            Assert.Equal(objWizard.Find(Of Button)("btnDialogPreviousStep").Top, btnNext.Top)
            Assert.True(btnNext.Right <= btnNext.Parent.ClientSize.Width)
            objWizard.Click("btnDialogNextStep")
            Assert.Equal("Ziel-Ordner wählen", objWizard.Title)
            Assert.False(objWizard.Find(Of Label)("lbLineA1").Visible, "the licence page's scroll hint is left on the folder page")

            ' an empty path is refused with a warning
            objWizard.Find(Of TextBox)("txtInstallPath").Text = "  "
            objWizard.Click("btnDialogNextStep")
            ' The helper's timer answers the warning box and records its text; Assert.Single fails
            ' unless exactly one message appeared.
            Assert.Contains("gültigen Pfad", Assert.Single(objWizard.Messages))
            Assert.Equal("Ziel-Ordner wählen", objWizard.Title)
        End Using
    End Sub

End Class
