Option Compare Text

Imports daldatro.tortefen
Imports daldatro.tortefen.settings

Public Class frmSetupDialog
    Inherits frmBaseDialog

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'initialize system colors
        daldatro.library.winforms.classWinFormsHandling.setSystemColorsOnControls(Me)

        'add control-segment from template to the appropriate container
        Me.panContentSegment.Controls.Add(tbllpContentSegment)

        ' Must be set before initControls, which uses it to prefill the install path and
        ' credentials. Later it is also used to lock the path field.
        bUpdateMode = False
        If (classRegistryHandler.areProgrammDataDefined) Then
            bUpdateMode = True
        End If

        'Compensate some bugs of ra-connect and its installer in older versions
        daldatro.tortefen.bugfixing.classBugfix2011a.compensate()

        'Initialize controls and form
        initControls()
    End Sub

    Protected Overrides Sub frmBaseDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'change the mode of the form
        changeFormMode(enumFormMode.frmmWelcome)
    End Sub

    Private bUpdateMode As Boolean
    Private objInternalLog As classInternalLog
    Private frmClientDataLoader As frmClientDataLoader
    Private bCancelExecution As Boolean

    Protected Shadows Sub initControls()
        'initialize controls on base form
        MyBase.initControls()

        'Minimum size of the form without a window title and a border
        Me.Size = Me.MinimumSize

        ' Default for a fresh install; in update mode it is overwritten below.
        Me.txtInstallPath.Text = classFilesInUserProfileHandler.getApplicationLocalDataPath

        Dim sInstallDirectory As String
        If (bUpdateMode = True) Then
            sInstallDirectory = classRegistryHandler.InstallDirectory
            ' By VB string rules, Nothing also equals "", so a missing registry value falls
            ' through to the uninstall entry. InstallLocationApp can itself be Nothing, which
            ' leaves the text box empty and makes handleButtonClickOnInput1 reject the page.
            If (sInstallDirectory = "") Then
                'no values stored in registry: find values for installdir in uninstallers registry entry
                Dim oSupportsForInnoSetupInstaller = New classSupportForInnoSetupInstaller
                sInstallDirectory = oSupportsForInnoSetupInstaller.InstallLocationApp
            End If

            Me.txtInstallPath.Text = sInstallDirectory
        End If


        Me.txtUserName.Text = ""
        Me.mtxtUserPassword.Text = ""

        ' Stored credentials are prefilled only in update mode; otherwise both fields stay empty.
        If (bUpdateMode = True AndAlso classRegistryHandler.areUserDataDefined = True) Then
            Me.txtUserName.Text = classRegistryHandler.UserID
            Me.mtxtUserPassword.Text = classRegistryHandler.UserPassword
        End If

        ' Autostart is offered as checked by default. The port override starts off, so the combo
        ' box stays disabled until the user checks it.
        Me.chkbxOption.Checked = True
        Me.chkbxOptionalSelection.Checked = False

        'fill the selection for the port to use with data from settings
        Dim ushPort As UInt16
        With cmbbxOptionalSelection
            .Items.Clear()
            ' The items are the UInt16 port values themselves; handleButtonClickOnInput2 reads the
            ' value back from this list by index.
            For Each ushPort In classConstantsHandler.ListOfAvailableTransferPortsOfDataServer
                .Items.Add(ushPort)
            Next
        End With
    End Sub

    Protected Overrides Sub setWindowCaption()
        Me.Text = "Setup-Assistent zu " & classBaseData.ProgName
    End Sub

    Protected Overrides Function doClickOnDialogMainButton(ByVal btnSender As Button) As Boolean
        'see declaration of parent method for informations.

        Select Case btnSender.Name
            Case "btnDialogCancel"
                'cancel the form
                'you can use "blockForm()" to prevent that the user closes the form while any processes on it

                doClickOnDialogMainButton = True

                'redo installation-changes
                daldatro.tortefen.methodes.classMethodesPool.redoInstallation(bUpdateMode)

                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()

            Case "btnDialogSkipStep"
                'jump to posteriors dialog maybe with not correct saved data

                doClickOnDialogMainButton = True

                'select current formmode
                Select Case Me.byFormMode
                    ' Skipping leaves frmmReInput2 for frmmInstalled even though loading the
                    ' account data failed.
                    Case enumFormMode.frmmReInput2
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmInstalled)
                End Select

            Case "btnDialogRetryStep"
                'try step again

                doClickOnDialogMainButton = True

                'select current formmode
                Select Case Me.byFormMode
                    Case enumFormMode.frmmReInput2
                        ' Retry passes False so that the port chosen in the combo box can be
                        ' stored.
                        handleButtonClickOnInput2(False)
                End Select

            Case "btnDialogPreviousStep"
                'return to former dialog sample

                doClickOnDialogMainButton = True

                'select current formmode
                Select Case Me.byFormMode
                    Case enumFormMode.frmmLicenceText
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmWelcome)

                    Case enumFormMode.frmmInput1
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmLicenceText)

                    Case enumFormMode.frmmInput2
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmInput1)
                End Select

            Case "btnDialogNextStep"
                'switch to later dialog sample

                doClickOnDialogMainButton = True

                'select current formmode
                Select Case Me.byFormMode
                    Case enumFormMode.frmmWelcome
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmLicenceText)

                    Case enumFormMode.frmmLicenceText
                        'change the mode of the form
                        changeFormMode(enumFormMode.frmmInput1)

                    Case enumFormMode.frmmInput1
                        'execute needed actions for this step
                        handleButtonClickOnInput1()

                    Case enumFormMode.frmmInput2
                        'execute needed actions for this step
                        handleButtonClickOnInput2(True)
                End Select

            Case "btnDialogComplete"
                'complete the form
                'see note on usage of "blockForm()" method on section "case "btnDialogCancel"".

                doClickOnDialogMainButton = True

                'select current formmode
                Select Case Me.byFormMode
                    Case enumFormMode.frmmInstalled
                        '2014-01-14:
                        'add program to windows autostart
                        Try
                            ' Each finishing step has its own empty Catch, so one failing step
                            ' does not stop the others or the program start. Process.Start below
                            ' has no Catch; if it throws, DialogResult and Close are not reached.
                            saveAutostart()
                        Catch
                        End Try

                        'create program shortcuts needed
                        Try
                            daldatro.tortefen.methodes.classMethodesPool.createShortcut()
                        Catch
                        End Try

                        'create uninstaller registration
                        Try
                            daldatro.tortefen.methodes.classMethodesPool.createUninstallerRegistration()
                        Catch
                        End Try

                        'start program process in special mode
                        Process.Start(daldatro.tortefen.settings.classRegistryHandler.InstallDirectory &
                                      classBaseData.ExecFileProgram,
                                      "-firstrun")

                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()

                    Case enumFormMode.frmmCanceled
                        ' redoInstallation already runs at each failure point of
                        ' executeInstallationStep1 before switching here. On those paths it runs a
                        ' second time and has to tolerate that.
                        daldatro.tortefen.methodes.classMethodesPool.redoInstallation(bUpdateMode)

                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                        'close this dialog
                        Me.Close()
                End Select
        End Select
    End Function

    Private Sub handleButtonClickOnInput1()
        'Check for correct inputs. If correct, then switch mode
        Me.txtInstallPath.Text = Me.txtInstallPath.Text.Trim

        ' Only emptiness is checked here. Whether the folder can be created is checked later in
        ' executeInstallationStep1.
        If (Me.txtInstallPath.Text.Length > 0) Then
            'form seems to be correctly filled
            changeFormMode(enumFormMode.frmmExecuting1)
        Else
            'make a complain to the user
            MessageBox.Show("Sie können nur fortfahren, wenn Sie einen gültigen Pfad eingetragen haben!",
                            "Achtung",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

            'go back to the control which missed correct data
            Me.btnSelectInstallPath.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Called with True from Next in frmmInput2 and with False from Retry in frmmReInput2. Only the
    ''' False path can store a manual port.
    ''' </summary>
    Private Sub handleButtonClickOnInput2(bOnlyAutomaticPortSelection As Boolean)
        'Automatic mode for port selection
        If (bOnlyAutomaticPortSelection = False) Then
            ' A manual port is stored only in frmmReInput2, and only while the option is ticked and
            ' a port is selected. Otherwise the selection is automatic.
            If (Me.byFormMode = enumFormMode.frmmReInput2 And Me.chkbxOptionalSelection.Checked And Me.cmbbxOptionalSelection.SelectedIndex >= 0) Then
                classRegistryHandler.setSelectedPort(cmbbxOptionalSelection.SelectedIndex)
                ' setSelectedPort receives the index, while activateManualPortSelection receives
                ' the UInt16 port value added to the list in initControls.
                classRegistryHandler.activateManualPortSelection(cmbbxOptionalSelection.Items.Item(cmbbxOptionalSelection.SelectedIndex))
            Else
                classRegistryHandler.activateAutomaticPortSelection()
            End If
        Else
            classRegistryHandler.activateAutomaticPortSelection()
        End If

        'Check for correct inputs. If correct, then switch mode
        Me.txtUserName.Text = Me.txtUserName.Text.Trim
        ' Leading and trailing spaces are stripped from the password before it is checked and
        ' saved.
        Me.mtxtUserPassword.Text = Me.mtxtUserPassword.Text.Trim

        If (Me.txtUserName.Text.Length > 0 And Me.mtxtUserPassword.Text.Length > 0) Then
            'form seems to be correctly filled
            changeFormMode(enumFormMode.frmmExecuting2)
        Else
            'make a complain to the user
            MessageBox.Show("Sie können nur fortfahren, wenn Sie Ihre Zugangsdaten eingetragen haben!",
                            "Achtung",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

            'go back to the control which missed correct data
            Me.txtUserName.Focus()
        End If
    End Sub

    Protected Overrides Sub initControlsOnFormModeChange()
        'used to initialize controls based on actual panel

        MyBase.initControlsOnFormModeChange()

        'hide all controls if they start the visible characteristics over
        Me.lbTitle.Visible = False
        ' Every mode change starts from this all-hidden state. A control used by a mode must be
        ' reset here and switched on in that mode's branch below, or it keeps the state of the
        ' previous page.
        Me.lbIntroduction.Visible = False
        Me.lbSeperationLine1.Visible = False

        'group 1
        With Me.lbLineA1
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            ' Resetting the font undoes the bold fonts that frmmReInput2 and frmmInstalled put on
            ' these labels.
            .Font = radioOption1.Font
        End With
        With Me.lbLineA2
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            .Font = radioOption1.Font
        End With
        With Me.lbLineA3
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            .Font = radioOption1.Font
        End With

        'group 2
        With Me.lbLineB1
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            .Font = radioOption1.Font
        End With
        With Me.lbLineB2
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            .Font = radioOption1.Font
        End With
        With Me.lbLineB3
            .Visible = False
            .Padding = New Padding(0)
            .ForeColor = SystemColors.ControlText
            .Font = radioOption1.Font
        End With

        Me.lbLabelUserName.Visible = False
        Me.lbLabelUserPassword.Visible = False
        Me.txtInstallPath.Visible = False
        ' frmmInput1 locks the path in update mode; this reset clears the lock for the other
        ' modes.
        Me.txtInstallPath.ReadOnly = False
        Me.txtUserName.Visible = False
        Me.mtxtUserPassword.Visible = False
        Me.radioOption1.Visible = False
        Me.radioOption2.Visible = False
        Me.btnSelectInstallPath.Visible = False
        Me.chkbxOption.Visible = False
        Me.flowlpScreenshots.Visible = False
        Me.llbOpenHelp.Visible = False
        Me.chkbxOptionalSelection.Visible = False
        Me.cmbbxOptionalSelection.Visible = False

        Me.pbarExecutionStatus.Visible = False

        Me.panLicencetext.Visible = False
        Me.llbPrintLicencetext.Visible = False

        'now show them for the actual panel type
        Select Case Me.byFormMode
            Case enumFormMode.frmmWelcome
                Me.lbTitle.Visible = True
                Me.lbTitle.Text = "Willkommen zum " & classBaseData.ProgName & " Setup-Assistenten"

                Me.lbLineA1.Visible = True
                Me.lbLineA2.Visible = True
                Me.lbLineA3.Visible = True
                Me.lbLineA1.Text = "Dieser Assistent wird jetzt " & classBaseData.ProgName & " " & classBaseData.Version & " auf Ihrem Computer installieren."
                Me.lbLineA2.Text = "Sie sollten alle anderen Anwendungen beenden, bevor Sie mit dem Setup fortfahren."
                Me.lbLineA2.Padding = New Padding(0, 0, 60, 0)
                Me.lbLineA3.Text = "Klicken Sie ""Weiter"" zum fortfahren bzw. ""Abbrechen"" zum Beenden dieses Assistenten."
                Me.lbLineA3.Padding = New Padding(0, 0, 60, 0)

                Me.btnDialogCancel.Visible = True
                Me.btnDialogNextStep.Visible = True

                'set focus for enhanced usability
                Me.btnDialogNextStep.Focus()

            Case enumFormMode.frmmLicenceText
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True
                Me.lbTitle.Text = "Lizenzvereinbarung"
                Me.lbIntroduction.Text = "Lesen Sie bitte die folgende, wichtige Informationen bevor Sie fortfahren."

                Me.lbLineA1.Visible = True
                Me.lbLineA1.Text = "Benutzen Sie bei Bedarf die Bildlaufleiste oder drücken Sie die ""BildAb""-Taste."

                Me.panLicencetext.Visible = True
                Me.lbLicencetext.Text = daldatro.tortefen.settings.classLicenceText.getText()
                ' The maximum width makes the auto-sized label wrap inside the scrolling panel.
                ' The large height lets it grow, so the panel scrolls.
                Me.lbLicencetext.MaximumSize = New Size(380, 100000)

                Me.llbPrintLicencetext.Visible = True

                Me.radioOption1.Visible = True
                Me.radioOption1.Text = "Ich akzeptiere die Vereinbarung"
                Me.radioOption2.Visible = True
                Me.radioOption2.Text = "Ich lehne die Vereinbarung ab"

                'preselect the reject option to avoid accidently acceptions
                Me.radioOption2.Checked = True
                Me.btnDialogNextStep.Enabled = False

                Me.btnDialogCancel.Visible = True
                Me.btnDialogPreviousStep.Visible = True
                Me.btnDialogNextStep.Visible = True

                'set focus for enhanced usability
                Me.radioOption2.Focus()

            Case enumFormMode.frmmInput1
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True
                Me.lbTitle.Text = "Ziel-Ordner wählen"
                Me.lbIntroduction.Text = "Wohin soll " & classBaseData.ProgName & " installiert werden?"

                Me.lbLineA1.Visible = bUpdateMode
                If (bUpdateMode = True) Then
                    Me.lbLineA1.Text = "In folgenden Ordner wird " & classBaseData.ProgName & " installiert werden. Klicken Sie auf ""Weiter"" um fortzufahren."
                End If

                Me.txtInstallPath.Visible = True
                If (bUpdateMode = True) Then
                    Me.txtInstallPath.ReadOnly = True
                Else
                    Me.btnSelectInstallPath.Visible = True

                    'prepare browsing dialog
                    Me.fbdlgSelectInstallPath.Description = "Wohin soll " & classBaseData.ProgName & " installiert werden?"
                End If

                Me.btnDialogCancel.Visible = True
                Me.btnDialogPreviousStep.Visible = True
                Me.btnDialogNextStep.Visible = True

                'set focus for enhanced usability
                Me.btnDialogNextStep.Focus()

            Case enumFormMode.frmmInput2, enumFormMode.frmmReInput2
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True

                If (Me.byFormMode = enumFormMode.frmmInput2) Then
                    Me.lbTitle.Text = "Benutzerdaten abrufen"
                    Me.lbIntroduction.Text = classBaseData.ProgName & " ruft automatisch Ihre Zugangsdaten ab"
                Else
                    Me.lbTitle.Text = "Überprüfen Sie Ihre Eingaben !"
                    Me.lbIntroduction.Text = "Leider ist das Abrufen Ihrer Daten vom Server der daldatro fehlgeschlagen."
                End If

                Me.lbLineA1.Visible = True
                Me.lbLineA2.Visible = True
                If (Me.byFormMode = enumFormMode.frmmInput2) Then
                    Me.lbLineA1.Text = classBaseData.ProgName & " wird Ihre persönlichen Daten direkt von einem Server der daldatro beziehen. Um diese verschlüsselte Übertragung nutzen zu können, benötigen Sie nur eine Kennung der daldatro."
                    Me.lbLineA2.Text = "Bitte geben Sie hier Ihre daldatro Kennung und Ihr Passwort an:"
                Else
                    Me.lbLineA1.Text = "Kontrollieren Sie bitte Ihre Angaben und wiederholen Sie den Vorgang."
                    Me.lbLineA2.Text = "Folgende Eingaben haben Sie für daldatro Kennung und Passwort gemacht:"

                    'emphase this message
                    Me.lbLineA1.ForeColor = Color.DarkRed
                    Me.lbLineA1.Font = New Font(Me.lbLineA1.Font, FontStyle.Bold)
                End If
                Me.lbLineA2.Padding = New Padding(0, 6, 0, 0)

                Me.lbLineB1.Visible = True
                If (Me.byFormMode = enumFormMode.frmmInput2) Then
                    Me.lbLineB1.Text = "Falls Sie eine Firewall auf Ihrem Rechner oder in ihrem Netzwerk einsetzen, ist es unter Umständen notwendig, auf dieser die einige TCP-Ports zu öffnen. Lesen Sie hierzu mehr, auf folgender Hilfeseite."
                Else
                    Me.lbLineB2.Visible = True
                    Me.lbLineB3.Visible = True

                    Me.lbLineB1.Text = "Falls Sie eine Firewall auf Ihrem Rechner oder in ihrem Netzwerk einsetzen, ist es unter Umständen notwendig, auf dieser die einige TCP-Ports zu öffnen. Lesen Sie hierzu mehr, auf folgender Hilfeseite."
                    Me.lbLineB2.Text = "Kontaktieren Sie hierfür bitte Ihren Systemadministrator."
                    Me.lbLineB3.Text = "Es ist auch möglich, auch wenn nicht empfohlen, nur einen dieser Ports zu nutzen. Sollten Sie von dieser Option Gebrauch machen wollen, aktivieren Sie folgende Option und wählen Sie einen Port aus."
                    Me.lbLineB2.Padding = New Padding(0, 6, 0, 6)
                    Me.lbLineB2.Font = New Font(Me.lbLineA1.Font, FontStyle.Bold)
                End If

                Me.lbLabelUserName.Visible = True
                Me.lbLabelUserPassword.Visible = True
                Me.txtUserName.Visible = True
                Me.mtxtUserPassword.Visible = True
                ' The help link and the manual port choice are offered only in frmmReInput2, after
                ' a failed attempt.
                If (Me.byFormMode <> enumFormMode.frmmInput2) Then
                    Me.llbOpenHelp.Visible = True
                    Me.llbOpenHelp.Text = "Hilfe zum Thema TCP-Ports und Firewall"
                    Me.chkbxOptionalSelection.Visible = True
                    Me.chkbxOptionalSelection.Text = classBaseData.ProgName & " soll folgenden TCP-Port verwenden:"
                    Me.cmbbxOptionalSelection.Visible = True

                    'use helper method to handle automatic mode
                    If (chkbxOptionalSelection.Checked) Then
                        disableAutomaticPortSelection()
                    Else
                        enableAutomaticPortSelection()
                    End If
                End If

                Me.btnDialogCancel.Visible = True
                If (Me.byFormMode = enumFormMode.frmmInput2) Then
                    Me.btnDialogPreviousStep.Visible = True
                    Me.btnDialogNextStep.Visible = True
                Else
                    Me.btnDialogSkipStep.Visible = True
                    Me.btnDialogRetryStep.Visible = True
                End If

                'set focus for enhanced usability
                Me.txtUserName.Focus()

            Case enumFormMode.frmmInstalled
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True
                Me.lbTitle.Text = "Gratulation"
                Me.lbIntroduction.Text = classBaseData.ProgName & " konnte Ihre Daten erfolgreich abrufen und ist jetzt einsatzbereit."

                Me.lbLineA1.Visible = True
                Me.lbLineA2.Visible = True
                Me.lbLineA3.Visible = True
                Me.lbLineA1.Text = "Sie brauchen sich übrigens keine Sorgen machen, dass Ihre Daten irgendwann veraltet sind. " & classBaseData.ProgName & " wird das Abrufen Ihrer Daten regelmäßig vollautomatisch wiederholen."
                Me.lbLineA2.Text = "Um die hilfreichen Funktionen von " & classBaseData.ProgName & " immer griffbereit zu haben, sollten Sie es automatisch zusammen mit Windows starten lassen."
                Me.lbLineA3.Text = "Wünschen Sie dies nicht, entfernen Sie bitte folgendes Häkchen."

                'emphase 1st message
                Me.lbLineA1.Font = New Font(Me.lbLineA1.Font, FontStyle.Bold)

                Me.lbLineB1.Visible = True
                Me.lbLineB2.Visible = True
                Me.lbLineB3.Visible = True
                Me.lbLineB1.Text = "Wir wünschen Ihnen viel Freude an " & classBaseData.ProgName & "."
                Me.lbLineB2.Text = "Um " & classBaseData.ProgName & " zu nutzen, klicken Sie (entweder mit der linken oder der rechten Maustaste) auf das " & classBaseData.ProgName & " Symbol im Systemtray-Bereich (rechts unten in Ihrer Startleiste neben der Uhr)."
                Me.lbLineB3.Text = "Beachten Sie bitte, dass seit Windows XP Symbole im System-Tray teilweise automatisch ausgeblendet werden."

                Me.chkbxOption.Visible = True
                Me.chkbxOption.Text = classBaseData.ProgName & " zusammen mit Windows starten"

                Me.flowlpScreenshots.Visible = True

                Me.btnDialogComplete.Visible = True

                'set focus for enhanced usability
                Me.btnDialogComplete.Focus()

            Case enumFormMode.frmmExecuting1, enumFormMode.frmmExecuting2
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True
                Me.lbTitle.Text = "Installiere " & classBaseData.ProgName & " ..."
                Me.lbIntroduction.Text = "Warten Sie bitte während " & classBaseData.ProgName & " auf Ihrem Computer installiert wird."

                ' Only the first execution step shows a status line and a progress bar; the second
                ' step shows just the title and introduction.
                If (Me.byFormMode = enumFormMode.frmmExecuting1) Then
                    Me.lbLineB1.Visible = True
                End If

                If (Me.byFormMode = enumFormMode.frmmExecuting1) Then
                    Me.pbarExecutionStatus.Visible = True
                End If

                Me.btnDialogCancel.Visible = True

                'set focus for enhanced usability
                Me.btnDialogNextStep.Focus()

            Case enumFormMode.frmmCanceled
                Me.lbTitle.Visible = True
                Me.lbIntroduction.Visible = True
                Me.lbSeperationLine1.Visible = True
                Me.lbTitle.Text = "Abbruch"
                Me.lbIntroduction.Text = "Die Installation wurde abgebrochen."

                Me.lbLineA1.Visible = True
                Me.lbLineA1.Text = "Alle Änderungen an Ihrem System wurden zurückgenommen."

                Me.btnDialogComplete.Visible = True

                'set focus for enhanced usability
                Me.btnDialogComplete.Focus()
        End Select
    End Sub

    Protected Overrides Sub executeAfterFormModeChange()
        'do the needed operations depending of actual form-mode

        If (Me.byFormMode = enumFormMode.frmmExecuting1) Then
            ' Only the two execution modes do work after a mode change; the other modes are driven
            ' by the button handlers.
            executeInstallationStep1()
        ElseIf (Me.byFormMode = enumFormMode.frmmExecuting2) Then
            executeInstallationStep2()
        End If
    End Sub

    Private Sub executeInstallationStep1()
        Dim sInfoText As String

        ' Both are reset so that a second run, after returning to frmmInput1, starts uncancelled
        ' with a fresh log.
        bCancelExecution = False

        objInternalLog = New classInternalLog

        Dim lstUsedFiles As List(Of classBaseData.classUsedFile)
        lstUsedFiles = classBaseData.getUsedFiles

        Me.pbarExecutionStatus.Value = 0
        ' Each file is weighted with 6 units. The shown steps add 1 per file for removing old
        ' versions, 1 for initialising, 2 per download and 1 per unpacked file, 5 in total. With 4
        ' files the maximum is 24 and these steps reach 20. Any new increment must keep the
        ' running sum within Maximum, because ProgressBar.Value throws ArgumentOutOfRangeException
        ' above it. With an empty file list the maximum is 0 and every increment adds 0.
        Me.pbarExecutionStatus.Maximum = lstUsedFiles.Count * (1 + 1 + 2 + 1 + 1)

        If (bCancelExecution = False) Then
            sInfoText = "Prüfe, ob " & classBaseData.ProgName & "  bereits gestartet wurde ..."
            Me.lbLineB1.Text = sInfoText
            ' The whole installation runs on the UI thread, so Refresh paints the new status text
            ' at once. Without it, the label would only change after the step is finished.
            Me.Refresh()

            Threading.Thread.Sleep(0)

            ' A running instance is either terminated or the installation stops. Declining the
            ' prompt and a failed termination both lead to frmmCanceled without a rollback call.
            If (daldatro.tortefen.methodes.classMethodesPool.countOpenInstances > 0) Then
                If (MessageBox.Show(classBaseData.ProgName & " wird bereits ausgeführt." & vbNewLine &
                                    "Um die Installation fortführen zu können," & vbNewLine &
                                    "wird der Setup-Assistent versuchen " & classBaseData.ProgName & " zu beenden.",
                                    classBaseData.ProgName & " muss beendet werden",
                                    MessageBoxButtons.OKCancel,
                                    MessageBoxIcon.Error) = Windows.Forms.DialogResult.OK) Then
                    'user wantet to terminatre all instances of program
                    sInfoText = "Versuche " & classBaseData.ProgName & " zu beenden ..."
                    Me.lbLineB1.Text = sInfoText
                    Me.Refresh()

                    Threading.Thread.Sleep(0)

                    If (daldatro.tortefen.methodes.classMethodesPool.terminateOpenInstances = False) Then
                        MessageBox.Show(classBaseData.ProgName & " wurde bereits gestartet und läßt sich nicht beenden." & vbNewLine &
                                        "Bitte beenden Sie " & classBaseData.ProgName & " bevor Sie die Installation neu starten.",
                                        classBaseData.ProgName & " läßt sich nicht beenden",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error)

                        'skip 2nd step at next mode
                        Me.changeFormMode(enumFormMode.frmmCanceled)

                        'prevent further code execution
                        bCancelExecution = True
                    End If
                Else
                    'skip 2nd step at next mode
                    Me.changeFormMode(enumFormMode.frmmCanceled)

                    'prevent further code execution
                    bCancelExecution = True
                End If
            End If
        End If

        If (bCancelExecution = False) Then
            sInfoText = "Prüfe auf ältere Installationen ..."
            Me.lbLineB1.Text = sInfoText
            Me.Refresh()

            Threading.Thread.Sleep(0)

            'do downgrade tasks (uninstall) if needed

            Dim oSupportsForInnoSetupInstaller As New classSupportForInnoSetupInstaller

            sInfoText = "Entferne eine ältere Installation ..."
            Me.lbLineB1.Text = sInfoText
            Me.Refresh()

            Threading.Thread.Sleep(0)

            ' Order matters: deleteAutostart and deleteFiles read InstallLocation from the old
            ' uninstall entry, so deleteUninstallerRegistration has to stay last.
            ' deleteStartmenuEntry, deleteFiles and deleteUninstallerRegistration do nothing when
            ' no older uninstall entry was found.
            oSupportsForInnoSetupInstaller.deleteAutostart()
            oSupportsForInnoSetupInstaller.deleteStartmenuEntry()
            oSupportsForInnoSetupInstaller.deleteFiles()
            oSupportsForInnoSetupInstaller.deleteUninstallerRegistration()

            Me.pbarExecutionStatus.Value += lstUsedFiles.Count
        End If

        If (bCancelExecution = False) Then
            sInfoText = "Initialisiere die Programmeinstellungen ..."
            Me.lbLineB1.Text = sInfoText
            Me.Refresh()

            Threading.Thread.Sleep(0)

            classRegistryHandler.initializeProgramData(objInternalLog, True)

            classRegistryHandler.InstallDirectory = Me.txtInstallPath.Text
            classRegistryHandler.CreatedDirectories =
                daldatro.library.filesystem.classPath.ensureExistence(classRegistryHandler.InstallDirectory)
            ' The outcome of ensureExistence is confirmed by checking the folder directly. On
            ' failure the changes are rolled back and the user is sent back to the path page.
            If (Not IO.Directory.Exists(classRegistryHandler.InstallDirectory)) Then
                daldatro.tortefen.methodes.classMethodesPool.redoInstallation(bUpdateMode)
                ' The mode switch comes before the message box, so the message appears over the
                ' path page with the path field focused.
                Me.changeFormMode(enumFormMode.frmmInput1)
                Me.txtInstallPath.Focus()
                MessageBox.Show("Der Installations-Ordner " & classRegistryHandler.InstallDirectory & vbNewLine &
                                "konnte nicht erstellt werden." & vbNewLine &
                                vbNewLine &
                                "Bitte korrigieren Sie ihre Eingabe! ",
                                "Installationsverzeichnis nicht erstellbar",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                'prevent further code execution
                bCancelExecution = True
            End If

            Me.pbarExecutionStatus.Value += lstUsedFiles.Count
        End If

        If (bCancelExecution = False) Then
            sInfoText = "die Dateien werden heruntergeladen ..."
            Me.lbLineB1.Text = sInfoText
            Me.Refresh()

            Threading.Thread.Sleep(0)

            Try
                Dim objWebClient As Net.WebClient
                objWebClient = New System.Net.WebClient

                Dim objCurrentFile As classBaseData.classUsedFile

                ' Any exception, including the checksum error below, leaves the loop at once and
                ' skips the remaining files.
                For Each objCurrentFile In lstUsedFiles
                    'Was BREAK - base: at first occurence close all following loops
                    If (bCancelExecution = False) Then
                        Me.lbLineB1.Text = sInfoText & " " & objCurrentFile.FilenameZipped
                        Me.Refresh()

                        Threading.Thread.Sleep(0)

                        ' The target path is plain concatenation of InstallDirectory and the file
                        ' name, so InstallDirectory must end with a path separator for the file to
                        ' land inside the folder. The same holds for the paths in the unpack loop
                        ' and for the program start on completion.
                        objWebClient.DownloadFile(New Uri(classConstantsHandler.InstallerDownloadLink & "/" & objCurrentFile.FilenameZipped),
                                                  classRegistryHandler.InstallDirectory & objCurrentFile.FilenameZipped)

                        ' Err.Raise throws inside the Try, so a checksum mismatch takes the same
                        ' cancel path as a failed download. Option Compare Text makes this <>
                        ' comparison ignore case, so digests that differ only in letter case count
                        ' as equal.
                        If (objCurrentFile.ChecksumOfZippedFile <> daldatro.library.crypto.classHashfunctions.generateSHA1hashOfFile(classRegistryHandler.InstallDirectory & objCurrentFile.FilenameZipped, True)) Then
                            'File is not OK
                            Err.Raise(9001, , "Die heruntergeladene Datei ist ungültig !")
                        End If

                        Me.pbarExecutionStatus.Value += 2
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("Es konnten nicht alle Dateien heruntergeladen werden." & vbNewLine &
                                vbNewLine &
                                "Der Installationsvorgang wird abgebrochen! ",
                                "Download fehlgeschlagen",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                daldatro.tortefen.methodes.classMethodesPool.redoInstallation(bUpdateMode)

                'skip 2nd step at next mode
                Me.changeFormMode(enumFormMode.frmmCanceled)

                'prevent further code execution
                bCancelExecution = True
            End Try
        End If

        If (bCancelExecution = False) Then
            sInfoText = "die Dateien werden entpackt ..."
            Me.lbLineB1.Text = sInfoText
            Me.Refresh()

            Threading.Thread.Sleep(0)

            'decompress all downloaded files
            Dim oCurrentFile As classBaseData.classUsedFile
            ' Once a missing file sets bCancelExecution, the guard inside skips all remaining
            ' files.
            For Each oCurrentFile In lstUsedFiles
                'Was BREAK - base: at first occurence close all following loops
                If (bCancelExecution = False) Then
                    Me.lbLineB1.Text = sInfoText & " " & oCurrentFile.FilenameZipped
                    Me.Refresh()

                    Threading.Thread.Sleep(0)

                    ' A compressed file missing at this point cancels the whole installation, with
                    ' the same rollback as a failed download.
                    If (IO.File.Exists(classRegistryHandler.InstallDirectory & oCurrentFile.FilenameZipped)) Then
                        daldatro.library.compression.classGZIPcompression.decompressFile(classRegistryHandler.InstallDirectory & oCurrentFile.FilenameZipped)

                        ' Deleting the compressed file is retried up to 100 times with 100 ms
                        ' after each failed attempt, so the wait is about 10 seconds at most. i is
                        ' a Byte, so the limit has to stay below 256. If the file still exists
                        ' after the last try, the loop ends without an error and the file counts
                        ' as unpacked.
                        Dim i As Byte = 0
                        Do
                            i += 1
                            Try
                                System.IO.File.Delete(classRegistryHandler.InstallDirectory & oCurrentFile.FilenameZipped)
                            Catch ex As Exception
                                Threading.Thread.Sleep(100)
                            End Try
                        Loop While (IO.File.Exists(classRegistryHandler.InstallDirectory & oCurrentFile.FilenameZipped) And i < 100)

                        Me.pbarExecutionStatus.Value += 1
                    Else
                        MessageBox.Show("Es konnten nicht alle Dateien entpackt werden." & vbNewLine &
                                        vbNewLine &
                                        "Der Installationsvorgang wird abgebrochen! ",
                                        "Download fehlgeschlagen",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)

                        daldatro.tortefen.methodes.classMethodesPool.redoInstallation(bUpdateMode)

                        'skip 2nd step at next mode
                        Me.changeFormMode(enumFormMode.frmmCanceled)

                        'prevent further code execution
                        bCancelExecution = True
                    End If
                End If
            Next
        End If

        If (bCancelExecution = False) Then
            'all downloads successfully done; go to next next form
            Me.changeFormMode(enumFormMode.frmmInput2)
        End If
    End Sub

    Private Sub executeInstallationStep2()
        'look for necessary data to complete
        loadTransferData()

        Dim iMaxRetrysOnNotLoadedData As UInt16
        iMaxRetrysOnNotLoadedData = 30
        ' Polls at most 30 times with 50 ms pauses, about 1.5 seconds in total. The counter is
        ' unsigned, so the loop must stop at zero before another decrement. Setting it to 0 after
        ' a result is how the loop is left. If DataLoadingCompleted never becomes true, the loop
        ' ends without changing the mode.
        Do Until iMaxRetrysOnNotLoadedData <= 0
            If (Me.frmClientDataLoader Is Nothing) Then
                'no loader without a port: unblock this form and make a retry step
                blockForm(False)
                changeFormMode(enumFormMode.frmmReInput2)
                iMaxRetrysOnNotLoadedData = 0
            ElseIf (Me.frmClientDataLoader.DataLoadingCompleted = True) Then
                'unblock this form
                blockForm(False)

                'User data seems to be successfully loaded
                If (Me.frmClientDataLoader.Result.ErrorCode = classDataEvaluation.enumInternalErrorCode.ieEverythingOK) Then
                    'change mode if loading was successfully
                    changeFormMode(enumFormMode.frmmInstalled)
                Else
                    'loading of this form failed. Make a retry step
                    changeFormMode(enumFormMode.frmmReInput2)
                End If

                iMaxRetrysOnNotLoadedData = 0
            Else
                iMaxRetrysOnNotLoadedData -= 1
                Threading.Thread.Sleep(50)
            End If
        Loop
    End Sub

    Private Sub loadTransferData()
        'block this form to prevent user interventions at this timeframe
        blockForm(True)

        'save data from form to registry
        daldatro.tortefen.settings.classRegistryHandler.setUserData(Me.txtUserName.Text,
                                                                     Me.mtxtUserPassword.Text)

        'try to find a valid port for communication with dataserver
        Dim bNoUsablePort As Boolean

        Dim arrushPossiblePortValues() As UInt16 = Nothing

        arrushPossiblePortValues = classDataEvaluation.getUsablePortlist()

        ' When getUsablePortlist returns Nothing there is no port to offer; the loader is then
        ' neither created nor shown, and no loader of an earlier attempt is kept.
        If (arrushPossiblePortValues Is Nothing) Then
            Me.frmClientDataLoader = Nothing
            MsgBox("Es war leider nicht möglich, einen verwendbaren Port auszumachen." & vbNewLine &
                   vbNewLine &
                   "Der Vorgang wird abgebrochen.",
                   MsgBoxStyle.Exclamation,
                   "FEHLER")

            bNoUsablePort = True
        End If

        'spawn the progress form
        If (bNoUsablePort = False) Then
            ' The loader reads user ID and password back from classRegistryHandler, so setUserData
            ' above must run first. evaluateResult is handed over as the callback that stores the
            ' result.
            Me.frmClientDataLoader = New frmClientDataLoader(classRegistryHandler.ApplicationMode,
                                                             classRegistryHandler.DebugMode,
                                                             False,
                                                             classConstantsHandler.HostOfDataServer,
                                                             arrushPossiblePortValues,
                                                             classRegistryHandler.UserID,
                                                             classRegistryHandler.UserPassword,
                                                             AddressOf evaluateResult)

            'show the progress form
            Me.frmClientDataLoader.ShowDialog()
        End If
    End Sub

    Public Sub evaluateResult()
        'saves the result of the frmClientDataLoader to registry

        With Me.frmClientDataLoader
            'write received values silent to registry and complete the internal log
            daldatro.tortefen.settings.classDataEvaluation.saveTransferData(Nothing, .Result)
            ' Runs as the loader's callback, so .Result is read from the loader instance created
            ' in loadTransferData.
            daldatro.tortefen.settings.classDataEvaluation.completeInternalLogAfterDataLoading(.Result)
        End With
    End Sub

    Private Sub saveAutostart()
        ' Disabling first means an existing entry is always replaced, and an unchecked box leaves
        ' no entry behind.
        daldatro.tortefen.methodes.classWindowsAutostartOfProgram.disableAutostartForCurrentUser()
        If (chkbxOption.Checked) Then
            daldatro.tortefen.methodes.classWindowsAutostartOfProgram.enableAutostartForCurrentUser()
        End If
    End Sub

    'handle keypress event for entire class
    Private Sub control_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtInstallPath.KeyPress, txtUserName.KeyPress, mtxtUserPassword.KeyPress, radioOption1.KeyPress, radioOption2.KeyPress
        'get the name of the control, which sent the event to this method
        Dim sControlName As String
        ' Dispatch is by control name. Under Option Compare Text the names match regardless of
        ' case, and renaming a control requires changing the matching Case.
        sControlName = CType(sender, Control).Name

        'select control
        Select Case sControlName
            Case "txtInstallPath"
                ' Chr(Keys.Enter) is the carriage return (13) that Enter produces as KeyChar.
                If (e.KeyChar = Chr(Keys.Enter) AndAlso Me.byFormMode = enumFormMode.frmmInput1) Then
                    'fake tab press
                    Me.btnDialogNextStep.Focus()
                End If


            Case "txtUserName"
                ' Only frmmInput2 is listed, so in frmmReInput2 Enter does not move focus between
                ' the credential fields.
                If (e.KeyChar = Chr(Keys.Enter) AndAlso Me.byFormMode = enumFormMode.frmmInput2) Then
                    'fake tab press
                    Me.mtxtUserPassword.Focus()

                    'select all text
                    Me.mtxtUserPassword.SelectAll()
                End If

            Case "mtxtUserPassword"
                If (e.KeyChar = Chr(Keys.Enter) AndAlso Me.byFormMode = enumFormMode.frmmInput2) Then
                    'fake tab press
                    Me.btnDialogNextStep.Focus()
                End If

            Case "radioOption1", "radioOption2"
                If (e.KeyChar = Chr(Keys.Enter) AndAlso Me.byFormMode = enumFormMode.frmmLicenceText) Then
                    'fake tab press
                    Me.btnDialogNextStep.Focus()
                End If
        End Select
    End Sub

    Private Sub llbPrintLicencetext_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llbPrintLicencetext.LinkClicked
        daldatro.tortefen.methodes.classMethodesPool.printLicenceText()
    End Sub

    Private Sub llbOpenHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llbOpenHelp.LinkClicked
        'spawn the helppage with the needed content
        Dim oFrmHelpPageSimple As frmHelpPageSimple
        oFrmHelpPageSimple = New frmHelpPageSimple(frmHelpPageSimple.enumHelpPageContents.hpcPortSelection)
        oFrmHelpPageSimple.ShowDialog()
    End Sub

    'handle radiobutton states
    Private Sub radioOption_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioOption1.CheckedChanged, radioOption2.CheckedChanged
        'find the current Frm-mode
        If (Me.byFormMode = enumFormMode.frmmLicenceText) Then
            'add control to further handling
            If (Me.radioOption1.Checked = True) Then
                ' Next is enabled only while the accept option is checked. Because frmmLicenceText
                ' preselects reject on each visit, returning from frmmInput1 requires accepting
                ' again.
                Me.btnDialogNextStep.Enabled = True
            Else
                Me.btnDialogNextStep.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnSelectInstallPath_Click(sender As Object, e As EventArgs) Handles btnSelectInstallPath.Click
        Dim sNewSelectedPath As String

        With Me.fbdlgSelectInstallPath
            'prepare browsing dialog with actual path
            .SelectedPath = Me.txtInstallPath.Text

            If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
                sNewSelectedPath = .SelectedPath

                'sanitize newly added path
                'remove "\"-mark at the end of path
                If (System.Text.RegularExpressions.Regex.Match(sNewSelectedPath, "\\" & classBaseData.ProgName & "\\$").Success) Then
                    sNewSelectedPath = sNewSelectedPath.Substring(0, sNewSelectedPath.Length - 1)
                End If

                If (Not System.Text.RegularExpressions.Regex.Match(sNewSelectedPath, "\\" & classBaseData.ProgName & "$").Success) Then
                    'add "\"-mark at the end of path
                    If (Not System.Text.RegularExpressions.Regex.Match(sNewSelectedPath, "\\$").Success) Then
                        sNewSelectedPath &= "\"
                    End If

                    'add progname to path
                    sNewSelectedPath &= classBaseData.ProgName
                End If

                Me.txtInstallPath.Text = sNewSelectedPath
            End If
        End With
    End Sub

    Private Sub chkbxOptionalSelection_CheckedChanged(sender As Object, e As EventArgs) Handles chkbxOptionalSelection.CheckedChanged
        If (chkbxOptionalSelection.Checked = True) Then
            disableAutomaticPortSelection()
        Else
            enableAutomaticPortSelection()
        End If
    End Sub

    ''' <summary>
    ''' Enabling automatic port selection disables the combo box. With bWithActiveChanging set,
    ''' changing Checked raises chkbxOptionalSelection_CheckedChanged, which calls this helper again
    ''' with the default False, so it stops after one round. The same holds for
    ''' disableAutomaticPortSelection.
    ''' </summary>
    Private Sub enableAutomaticPortSelection(Optional bWithActiveChanging As Boolean = False)
        'set options to hidden automatic mode
        If (bWithActiveChanging = True) Then
            chkbxOptionalSelection.Checked = False
        End If
        cmbbxOptionalSelection.Enabled = False
    End Sub

    Private Sub disableAutomaticPortSelection(Optional bWithActiveChanging As Boolean = False)
        'set options to optional visible automatic mode
        If (bWithActiveChanging = True) Then
            chkbxOptionalSelection.Checked = True
        End If
        cmbbxOptionalSelection.Enabled = True
    End Sub

    ''' <summary>
    ''' base-class to take care of settings and 
    ''' informations about inno-setup-installer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class classSupportForInnoSetupInstaller

#Region "Class specific datas"

        Private _sRegistryPath As String

        ''' <summary>
        ''' The machine-wide uninstall key is searched before the per-user key. A match under the
        ''' first one means the second is never read.
        ''' </summary>
        Private Const constRegistryBasePath1 As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        Private Const constRegistryBasePath2 As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

#End Region

        Public Sub New()
            findRegistryPath()
        End Sub

#Region "Private methods"

        ''' <summary>
        ''' The search runs only once, from the constructor. Deleting the key later does not reset
        ''' _sRegistryPath, so isInstalled keeps returning True for this instance.
        ''' </summary>
        Private Sub findRegistryPath()
            _sRegistryPath = Nothing

            Dim sRegPath As String
            Dim sSubKey As String

            If (_sRegistryPath Is Nothing) Then
                'Hint: WOW6432Node
                'is visible when a 32-bit application is running on a 64-bit system and when the key is accessed without Wow6432Node
                sRegPath = constRegistryBasePath1

                If (daldatro.library.windows.classRegistry.existsKey(sRegPath)) Then
                    For Each sSubKey In daldatro.library.windows.classRegistry.getSubKeyList(sRegPath)
                        sSubKey = sRegPath & "\" & sSubKey

                        'check if key of sub key "displayname" is filled properly
                        If (daldatro.library.windows.classRegistry.existsValue(sSubKey, "DisplayName") = True AndAlso System.Text.RegularExpressions.Regex.Match(daldatro.library.windows.classRegistry.getStringValue(sSubKey, "DisplayName"), "^" & daldatro.tortefen.settings.classBaseData.ProgName & " [0-9]+", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success) Then
                            'sub key seem to be valid: stop searching regsitry for others uninstall entry
                            _sRegistryPath = sSubKey

                            Exit For
                        End If
                    Next
                End If
            End If

            If (_sRegistryPath Is Nothing) Then
                'Hint: WOW6432Node
                'is visible when a 32-bit application is running on a 64-bit system and when the key is accessed without Wow6432Node
                sRegPath = constRegistryBasePath2

                If (daldatro.library.windows.classRegistry.existsKey(sRegPath)) Then
                    For Each sSubKey In daldatro.library.windows.classRegistry.getSubKeyList(sRegPath)
                        sSubKey = sRegPath & "\" & sSubKey

                        'check if key of sub key "displayname" is filled properly
                        If (daldatro.library.windows.classRegistry.existsValue(sSubKey, "DisplayName") = True AndAlso System.Text.RegularExpressions.Regex.Match(daldatro.library.windows.classRegistry.getStringValue(sSubKey, "DisplayName"), "^" & daldatro.tortefen.settings.classBaseData.ProgName & " [0-9]+", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success) Then
                            'sub key seem to be valid: stop searching regsitry for others uninstall entry
                            _sRegistryPath = sSubKey

                            Exit For
                        End If
                    Next

                    Exit Sub
                End If
            End If
        End Sub

#End Region

        Public Function isInstalled() As Boolean
            isInstalled = False

            ' Every delete method except deleteAutostart, and both location properties, depend on
            ' this. When no uninstall entry was found, they do nothing or return Nothing.
            If (_sRegistryPath IsNot Nothing) Then
                isInstalled = True
            End If
        End Function

        ''' <summary>
        ''' delete the program from the autostart
        ''' only keys of currentuser will be deleted
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub deleteAutostart()
            'remove autostart-entry of current user (in registry), if one was found
            daldatro.library.windows.classWindowsAutostart.disableAutostartForCurrentUser("daldatro_ra-connect",
                                                                                          Me.InstallLocationApp &
                                                                                          "ra-connect.exe")
        End Sub

        ''' <summary>
        ''' delete the registry entries for the allready installed version
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub deleteUninstallerRegistration()
            'inno-setup-installer creates hives in uninstall-key within currentuser hive in case of explicit installation within current user
            'inno-setup-installer creates hives in uninstall-key within localmachine hive in case of implicit install via a administrator

            If (isInstalled()) Then
                'registry key exist - "_sRegistryPath" should point to valid registry / path of uninstaller info
                Try
                    daldatro.library.windows.classRegistry.deleteKey(_sRegistryPath)
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' delete the program folders
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub deleteFiles()
            ' Only files directly inside each folder are deleted. Directory.Delete without the
            ' recursive flag throws when subfolders remain, and the Catch swallows that, leaving
            ' the folder in place. Directory.Exists returns False for Nothing, so a missing
            ' location is skipped.
            If (isInstalled()) Then
                'delete all files of inno-setup installer program folder
                If (IO.Directory.Exists(Me.InstallLocationApp)) Then
                    Try
                        'delete all files within directory
                        For Each sFile As String In IO.Directory.GetFiles(Me.InstallLocationApp)
                            System.IO.File.Delete(sFile)
                        Next

                        'Now delete directory to this installation
                        IO.Directory.Delete(Me.InstallLocationApp)
                    Catch ex As Exception
                        'this is not an critical exception because at this time this program has not load any content-files of the deleting directory
                    End Try
                End If

                'delete all files within directory "programdata"
                'a hint: the uninstaller and its datas are located in 2 different directorys
                If (IO.Directory.Exists(Me.InstallLocationData)) Then
                    Try
                        'delete all files within directory
                        For Each sFile As String In IO.Directory.GetFiles(Me.InstallLocationData)
                            System.IO.File.Delete(sFile)
                        Next

                        'Now delete directory to this installation
                        IO.Directory.Delete(Me.InstallLocationData)
                    Catch ex As Exception
                        'this is not an critical exception because at this time this program has not load any content-files of the deleting directory
                    End Try
                End If
            End If
        End Sub

        ''' <summary>
        ''' delete the startmenu-structure
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub deleteStartmenuEntry()
            Dim sUsedDirectoryPath As String

            ' Two start menu folders are handled independently: one built under ALLUSERSPROFILE
            ' from fixed folder names, and one in the current user's Programs folder. A failure in
            ' the first does not stop the second.
            If (isInstalled()) Then
                'delete startmenu-structure from inno-setup installer if it exists
                sUsedDirectoryPath = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)
                sUsedDirectoryPath &= "Startmenü"
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)
                sUsedDirectoryPath &= "Programme"
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)
                sUsedDirectoryPath &= "ra-connect"
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)

                If (IO.Directory.Exists(sUsedDirectoryPath)) Then
                    Try
                        'delete all files within directory
                        For Each sFile As String In IO.Directory.GetFiles(sUsedDirectoryPath)
                            System.IO.File.Delete(sFile)
                        Next

                        'Now delete directory to this installation
                        IO.Directory.Delete(sUsedDirectoryPath)
                    Catch ex As Exception
                        'this is not an critical exception because at this time this program has not load any content-files of the deleting directory
                    End Try
                End If
            End If

            If (isInstalled()) Then
                'delete startmenu-structure from inno-setup installer if it exists
                sUsedDirectoryPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Programs)
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)
                sUsedDirectoryPath &= "ra-connect"
                sUsedDirectoryPath = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sUsedDirectoryPath, True)

                If (IO.Directory.Exists(sUsedDirectoryPath)) Then
                    Try
                        'delete all files within directory
                        For Each sFile As String In IO.Directory.GetFiles(sUsedDirectoryPath)
                            System.IO.File.Delete(sFile)
                        Next

                        'Now delete directory to this startmenu dir
                        IO.Directory.Delete(sUsedDirectoryPath)
                    Catch ex As Exception
                        'this is not an critical exception because at this time this program has not load any content-files of the deleting directory
                    End Try
                End If
            End If
        End Sub

#Region "getters / setters"

        Public ReadOnly Property InstallLocationApp As String
            Get
                Dim sResult As String

                sResult = Nothing

                If (isInstalled()) Then
                    'found correct registry hive  -   so try to read properties "InstallLocation"
                    sResult = daldatro.library.windows.classRegistry.getStringValue(_sRegistryPath, "InstallLocation")
                End If

                ' Returns Nothing when no uninstall entry was found. VB concatenation treats
                ' Nothing as an empty string, so a caller that appends a file name then gets only
                ' the bare name.
                Return sResult
            End Get
        End Property

        Public ReadOnly Property InstallLocationData As String
            Get
                Dim sResult As String

                sResult = Nothing

                ' The data folder is derived from LocalApplicationData, not read from the
                ' uninstall entry, so it does not follow a custom install folder.
                If (isInstalled()) Then
                    'calculate the location of datafolder
                    'Hint: a system environment variable with specific locations of user-directories is not defined !
                    sResult = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
                    sResult = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sResult, True)
                    sResult &= "daldatro"
                    sResult = daldatro.library.filesystem.classPath.normalizePathInWindowsStyle(sResult, True)
                    sResult &= "ra-connect"
                End If

                Return sResult
            End Get
        End Property
#End Region

    End Class

    ''' <summary>
    ''' The values are only compared for equality in this class, never by order or arithmetic.
    ''' </summary>
    Protected Enum enumFormMode As Byte
        'description of form-panels
        frmmWelcome = 10
        frmmLicenceText = 20
        frmmInput1 = 31
        frmmInput2 = 32
        frmmReInput2 = 42
        frmmInstalled = 50

        frmmExecuting1 = 61
        frmmExecuting2 = 62
        frmmCanceled = 91

        frmmUNKNOWN = 99
    End Enum
End Class
