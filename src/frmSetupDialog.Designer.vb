<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupDialog
    Inherits frmBaseDialog

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetupDialog))
        Me.tbllpContentSegment = New System.Windows.Forms.TableLayoutPanel()
        Me.pbarExecutionStatus = New System.Windows.Forms.ProgressBar()
        Me.lbLineB3 = New System.Windows.Forms.Label()
        Me.chkbxOption = New System.Windows.Forms.CheckBox()
        Me.lbLineB2 = New System.Windows.Forms.Label()
        Me.txtInstallPath = New System.Windows.Forms.TextBox()
        Me.llbPrintLicencetext = New System.Windows.Forms.LinkLabel()
        Me.panLicencetext = New System.Windows.Forms.Panel()
        Me.lbLicencetext = New System.Windows.Forms.Label()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.lbIntroduction = New System.Windows.Forms.Label()
        Me.lbLineA1 = New System.Windows.Forms.Label()
        Me.lbLineA3 = New System.Windows.Forms.Label()
        Me.lbLineA2 = New System.Windows.Forms.Label()
        Me.lbSeperationLine1 = New System.Windows.Forms.Label()
        Me.lbLabelUserName = New System.Windows.Forms.Label()
        Me.lbLabelUserPassword = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.mtxtUserPassword = New System.Windows.Forms.MaskedTextBox()
        Me.radioOption2 = New System.Windows.Forms.RadioButton()
        Me.radioOption1 = New System.Windows.Forms.RadioButton()
        Me.btnSelectInstallPath = New System.Windows.Forms.Button()
        Me.flowlpScreenshots = New System.Windows.Forms.FlowLayoutPanel()
        Me.picbxScreenshot1 = New System.Windows.Forms.PictureBox()
        Me.picbxScreenshot2 = New System.Windows.Forms.PictureBox()
        Me.lbLineB1 = New System.Windows.Forms.Label()
        Me.llbOpenHelp = New System.Windows.Forms.LinkLabel()
        Me.flowlpOptionalSelection = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkbxOptionalSelection = New System.Windows.Forms.CheckBox()
        Me.cmbbxOptionalSelection = New System.Windows.Forms.ComboBox()
        Me.fbdlgSelectInstallPath = New System.Windows.Forms.FolderBrowserDialog()
        Me.tbllpContentSegment.SuspendLayout()
        Me.panLicencetext.SuspendLayout()
        Me.flowlpScreenshots.SuspendLayout()
        CType(Me.picbxScreenshot1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picbxScreenshot2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flowlpOptionalSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbllpContentSegment
        '
        Me.tbllpContentSegment.ColumnCount = 4
        Me.tbllpContentSegment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbllpContentSegment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 9.0!))
        Me.tbllpContentSegment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbllpContentSegment.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 91.0!))
        Me.tbllpContentSegment.Controls.Add(Me.pbarExecutionStatus, 0, 16)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineB3, 0, 14)
        Me.tbllpContentSegment.Controls.Add(Me.chkbxOption, 0, 9)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineB2, 0, 12)
        Me.tbllpContentSegment.Controls.Add(Me.txtInstallPath, 0, 6)
        Me.tbllpContentSegment.Controls.Add(Me.llbPrintLicencetext, 0, 18)
        Me.tbllpContentSegment.Controls.Add(Me.panLicencetext, 0, 17)
        Me.tbllpContentSegment.Controls.Add(Me.lbTitle, 0, 0)
        Me.tbllpContentSegment.Controls.Add(Me.lbIntroduction, 0, 1)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineA1, 0, 3)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineA3, 0, 5)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineA2, 0, 4)
        Me.tbllpContentSegment.Controls.Add(Me.lbSeperationLine1, 0, 2)
        Me.tbllpContentSegment.Controls.Add(Me.lbLabelUserName, 0, 7)
        Me.tbllpContentSegment.Controls.Add(Me.lbLabelUserPassword, 2, 7)
        Me.tbllpContentSegment.Controls.Add(Me.txtUserName, 0, 8)
        Me.tbllpContentSegment.Controls.Add(Me.mtxtUserPassword, 2, 8)
        Me.tbllpContentSegment.Controls.Add(Me.radioOption2, 0, 20)
        Me.tbllpContentSegment.Controls.Add(Me.radioOption1, 0, 19)
        Me.tbllpContentSegment.Controls.Add(Me.btnSelectInstallPath, 3, 6)
        Me.tbllpContentSegment.Controls.Add(Me.flowlpScreenshots, 0, 13)
        Me.tbllpContentSegment.Controls.Add(Me.lbLineB1, 0, 10)
        Me.tbllpContentSegment.Controls.Add(Me.llbOpenHelp, 0, 11)
        Me.tbllpContentSegment.Controls.Add(Me.flowlpOptionalSelection, 0, 15)
        Me.tbllpContentSegment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpContentSegment.Location = New System.Drawing.Point(8, 18)
        Me.tbllpContentSegment.Name = "tbllpContentSegment"
        Me.tbllpContentSegment.RowCount = 21
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpContentSegment.Size = New System.Drawing.Size(412, 509)
        Me.tbllpContentSegment.TabIndex = 4
        '
        'pbarExecutionStatus
        '
        Me.tbllpContentSegment.SetColumnSpan(Me.pbarExecutionStatus, 3)
        Me.pbarExecutionStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbarExecutionStatus.Location = New System.Drawing.Point(6, 462)
        Me.pbarExecutionStatus.Margin = New System.Windows.Forms.Padding(6, 9, 3, 3)
        Me.pbarExecutionStatus.MaximumSize = New System.Drawing.Size(30000, 14)
        Me.pbarExecutionStatus.Name = "pbarExecutionStatus"
        Me.pbarExecutionStatus.Size = New System.Drawing.Size(312, 14)
        Me.pbarExecutionStatus.TabIndex = 61
        '
        'lbLineB3
        '
        Me.lbLineB3.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineB3, 4)
        Me.lbLineB3.Location = New System.Drawing.Point(3, 394)
        Me.lbLineB3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineB3.MaximumSize = New System.Drawing.Size(400, 1000)
        Me.lbLineB3.Name = "lbLineB3"
        Me.lbLineB3.Size = New System.Drawing.Size(48, 13)
        Me.lbLineB3.TabIndex = 59
        Me.lbLineB3.Text = "lbLineB3"
        '
        'chkbxOption
        '
        Me.chkbxOption.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.chkbxOption, 4)
        Me.chkbxOption.Location = New System.Drawing.Point(30, 223)
        Me.chkbxOption.Margin = New System.Windows.Forms.Padding(30, 3, 3, 24)
        Me.chkbxOption.Name = "chkbxOption"
        Me.chkbxOption.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.chkbxOption.Size = New System.Drawing.Size(86, 19)
        Me.chkbxOption.TabIndex = 57
        Me.chkbxOption.Text = "chkbxOption"
        Me.chkbxOption.UseVisualStyleBackColor = True
        '
        'lbLineB2
        '
        Me.lbLineB2.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineB2, 4)
        Me.lbLineB2.Location = New System.Drawing.Point(3, 320)
        Me.lbLineB2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineB2.MaximumSize = New System.Drawing.Size(400, 1000)
        Me.lbLineB2.Name = "lbLineB2"
        Me.lbLineB2.Size = New System.Drawing.Size(48, 13)
        Me.lbLineB2.TabIndex = 54
        Me.lbLineB2.Text = "lbLineB2"
        '
        'txtInstallPath
        '
        Me.txtInstallPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbllpContentSegment.SetColumnSpan(Me.txtInstallPath, 3)
        Me.txtInstallPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtInstallPath.Location = New System.Drawing.Point(9, 136)
        Me.txtInstallPath.Margin = New System.Windows.Forms.Padding(9, 12, 6, 3)
        Me.txtInstallPath.MaxLength = 100
        Me.txtInstallPath.Name = "txtInstallPath"
        Me.txtInstallPath.Size = New System.Drawing.Size(306, 20)
        Me.txtInstallPath.TabIndex = 52
        '
        'llbPrintLicencetext
        '
        Me.llbPrintLicencetext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llbPrintLicencetext.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.llbPrintLicencetext, 4)
        Me.llbPrintLicencetext.Location = New System.Drawing.Point(296, 458)
        Me.llbPrintLicencetext.Name = "llbPrintLicencetext"
        Me.llbPrintLicencetext.Size = New System.Drawing.Size(113, 13)
        Me.llbPrintLicencetext.TabIndex = 51
        Me.llbPrintLicencetext.TabStop = True
        Me.llbPrintLicencetext.Text = "Drucke den Lizenztext"
        '
        'panLicencetext
        '
        Me.panLicencetext.AutoScroll = True
        Me.panLicencetext.BackColor = System.Drawing.SystemColors.Control
        Me.panLicencetext.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbllpContentSegment.SetColumnSpan(Me.panLicencetext, 4)
        Me.panLicencetext.Controls.Add(Me.lbLicencetext)
        Me.panLicencetext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panLicencetext.Location = New System.Drawing.Point(3, 487)
        Me.panLicencetext.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.panLicencetext.Name = "panLicencetext"
        Me.panLicencetext.Padding = New System.Windows.Forms.Padding(3)
        Me.panLicencetext.Size = New System.Drawing.Size(406, 1)
        Me.panLicencetext.TabIndex = 50
        '
        'lbLicencetext
        '
        Me.lbLicencetext.AutoSize = True
        Me.lbLicencetext.Location = New System.Drawing.Point(3, 3)
        Me.lbLicencetext.Name = "lbLicencetext"
        Me.lbLicencetext.Size = New System.Drawing.Size(70, 13)
        Me.lbLicencetext.TabIndex = 10
        Me.lbLicencetext.Text = "lbLicencetext"
        '
        'lbTitle
        '
        Me.lbTitle.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbTitle, 4)
        Me.lbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.Location = New System.Drawing.Point(3, 0)
        Me.lbTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 4)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(53, 18)
        Me.lbTitle.TabIndex = 1
        Me.lbTitle.Text = "lbTitle"
        '
        'lbIntroduction
        '
        Me.lbIntroduction.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbIntroduction, 4)
        Me.lbIntroduction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIntroduction.Location = New System.Drawing.Point(3, 26)
        Me.lbIntroduction.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.lbIntroduction.Name = "lbIntroduction"
        Me.lbIntroduction.Size = New System.Drawing.Size(71, 13)
        Me.lbIntroduction.TabIndex = 5
        Me.lbIntroduction.Text = "lbIntroduction"
        '
        'lbLineA1
        '
        Me.lbLineA1.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineA1, 4)
        Me.lbLineA1.Location = New System.Drawing.Point(3, 69)
        Me.lbLineA1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineA1.MaximumSize = New System.Drawing.Size(400, 1000)
        Me.lbLineA1.Name = "lbLineA1"
        Me.lbLineA1.Size = New System.Drawing.Size(48, 13)
        Me.lbLineA1.TabIndex = 2
        Me.lbLineA1.Text = "lbLineA1"
        '
        'lbLineA3
        '
        Me.lbLineA3.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineA3, 4)
        Me.lbLineA3.Location = New System.Drawing.Point(3, 111)
        Me.lbLineA3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineA3.Name = "lbLineA3"
        Me.lbLineA3.Size = New System.Drawing.Size(48, 13)
        Me.lbLineA3.TabIndex = 4
        Me.lbLineA3.Text = "lbLineA3"
        '
        'lbLineA2
        '
        Me.lbLineA2.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineA2, 4)
        Me.lbLineA2.Location = New System.Drawing.Point(3, 90)
        Me.lbLineA2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineA2.Name = "lbLineA2"
        Me.lbLineA2.Size = New System.Drawing.Size(48, 13)
        Me.lbLineA2.TabIndex = 3
        Me.lbLineA2.Text = "lbLineA2"
        '
        'lbSeperationLine1
        '
        Me.lbSeperationLine1.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbSeperationLine1, 4)
        Me.lbSeperationLine1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeperationLine1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lbSeperationLine1.Location = New System.Drawing.Point(3, 39)
        Me.lbSeperationLine1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 6)
        Me.lbSeperationLine1.MaximumSize = New System.Drawing.Size(10000, 16)
        Me.lbSeperationLine1.Name = "lbSeperationLine1"
        Me.lbSeperationLine1.Size = New System.Drawing.Size(403, 16)
        Me.lbSeperationLine1.TabIndex = 10
        Me.lbSeperationLine1.Text = resources.GetString("lbSeperationLine1.Text")
        '
        'lbLabelUserName
        '
        Me.lbLabelUserName.AutoSize = True
        Me.lbLabelUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLabelUserName.Location = New System.Drawing.Point(6, 161)
        Me.lbLabelUserName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lbLabelUserName.Name = "lbLabelUserName"
        Me.lbLabelUserName.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lbLabelUserName.Size = New System.Drawing.Size(53, 18)
        Me.lbLabelUserName.TabIndex = 45
        Me.lbLabelUserName.Text = "Kennung:"
        '
        'lbLabelUserPassword
        '
        Me.lbLabelUserPassword.AutoSize = True
        Me.lbLabelUserPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLabelUserPassword.Location = New System.Drawing.Point(171, 161)
        Me.lbLabelUserPassword.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lbLabelUserPassword.Name = "lbLabelUserPassword"
        Me.lbLabelUserPassword.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lbLabelUserPassword.Size = New System.Drawing.Size(53, 18)
        Me.lbLabelUserPassword.TabIndex = 46
        Me.lbLabelUserPassword.Text = "Passwort:"
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtUserName.Location = New System.Drawing.Point(9, 182)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(9, 3, 6, 15)
        Me.txtUserName.MaxLength = 100
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(141, 23)
        Me.txtUserName.TabIndex = 47
        '
        'mtxtUserPassword
        '
        Me.mtxtUserPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mtxtUserPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.mtxtUserPassword.HidePromptOnLeave = True
        Me.mtxtUserPassword.Location = New System.Drawing.Point(174, 182)
        Me.mtxtUserPassword.Margin = New System.Windows.Forms.Padding(9, 3, 6, 15)
        Me.mtxtUserPassword.Name = "mtxtUserPassword"
        Me.mtxtUserPassword.Size = New System.Drawing.Size(141, 23)
        Me.mtxtUserPassword.TabIndex = 48
        Me.mtxtUserPassword.UseSystemPasswordChar = True
        '
        'radioOption2
        '
        Me.radioOption2.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.radioOption2, 4)
        Me.radioOption2.Location = New System.Drawing.Point(6, 491)
        Me.radioOption2.Margin = New System.Windows.Forms.Padding(6, 1, 3, 1)
        Me.radioOption2.Name = "radioOption2"
        Me.radioOption2.Size = New System.Drawing.Size(85, 17)
        Me.radioOption2.TabIndex = 8
        Me.radioOption2.TabStop = True
        Me.radioOption2.Text = "radioOption2"
        Me.radioOption2.UseVisualStyleBackColor = True
        '
        'radioOption1
        '
        Me.radioOption1.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.radioOption1, 4)
        Me.radioOption1.Location = New System.Drawing.Point(6, 472)
        Me.radioOption1.Margin = New System.Windows.Forms.Padding(6, 1, 3, 1)
        Me.radioOption1.Name = "radioOption1"
        Me.radioOption1.Size = New System.Drawing.Size(85, 17)
        Me.radioOption1.TabIndex = 7
        Me.radioOption1.TabStop = True
        Me.radioOption1.Text = "radioOption1"
        Me.radioOption1.UseVisualStyleBackColor = True
        '
        'btnSelectInstallPath
        '
        Me.btnSelectInstallPath.Location = New System.Drawing.Point(321, 135)
        Me.btnSelectInstallPath.Margin = New System.Windows.Forms.Padding(0, 11, 3, 3)
        Me.btnSelectInstallPath.Name = "btnSelectInstallPath"
        Me.btnSelectInstallPath.Size = New System.Drawing.Size(86, 23)
        Me.btnSelectInstallPath.TabIndex = 53
        Me.btnSelectInstallPath.Text = "Durchsuchen"
        Me.btnSelectInstallPath.UseVisualStyleBackColor = True
        '
        'flowlpScreenshots
        '
        Me.flowlpScreenshots.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.flowlpScreenshots.AutoSize = True
        Me.flowlpScreenshots.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbllpContentSegment.SetColumnSpan(Me.flowlpScreenshots, 4)
        Me.flowlpScreenshots.Controls.Add(Me.picbxScreenshot1)
        Me.flowlpScreenshots.Controls.Add(Me.picbxScreenshot2)
        Me.flowlpScreenshots.Location = New System.Drawing.Point(52, 336)
        Me.flowlpScreenshots.Name = "flowlpScreenshots"
        Me.flowlpScreenshots.Size = New System.Drawing.Size(308, 47)
        Me.flowlpScreenshots.TabIndex = 58
        '
        'picbxScreenshot1
        '
        Me.picbxScreenshot1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picbxScreenshot1.Image = CType(resources.GetObject("picbxScreenshot1.Image"), System.Drawing.Image)
        Me.picbxScreenshot1.Location = New System.Drawing.Point(3, 7)
        Me.picbxScreenshot1.Name = "picbxScreenshot1"
        Me.picbxScreenshot1.Size = New System.Drawing.Size(102, 32)
        Me.picbxScreenshot1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picbxScreenshot1.TabIndex = 56
        Me.picbxScreenshot1.TabStop = False
        '
        'picbxScreenshot2
        '
        Me.picbxScreenshot2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picbxScreenshot2.Image = Global.daldatro.My.Resources.Resources.screenshot_systemtray_Win7
        Me.picbxScreenshot2.Location = New System.Drawing.Point(111, 3)
        Me.picbxScreenshot2.Name = "picbxScreenshot2"
        Me.picbxScreenshot2.Size = New System.Drawing.Size(194, 41)
        Me.picbxScreenshot2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picbxScreenshot2.TabIndex = 55
        Me.picbxScreenshot2.TabStop = False
        '
        'lbLineB1
        '
        Me.lbLineB1.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.lbLineB1, 4)
        Me.lbLineB1.Location = New System.Drawing.Point(3, 274)
        Me.lbLineB1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbLineB1.MaximumSize = New System.Drawing.Size(400, 1000)
        Me.lbLineB1.Name = "lbLineB1"
        Me.lbLineB1.Size = New System.Drawing.Size(48, 13)
        Me.lbLineB1.TabIndex = 49
        Me.lbLineB1.Text = "lbLineB1"
        '
        'llbOpenHelp
        '
        Me.llbOpenHelp.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.llbOpenHelp, 4)
        Me.llbOpenHelp.Location = New System.Drawing.Point(16, 293)
        Me.llbOpenHelp.Margin = New System.Windows.Forms.Padding(16, 6, 3, 6)
        Me.llbOpenHelp.Name = "llbOpenHelp"
        Me.llbOpenHelp.Size = New System.Drawing.Size(59, 13)
        Me.llbOpenHelp.TabIndex = 62
        Me.llbOpenHelp.TabStop = True
        Me.llbOpenHelp.Text = "LinkLabel1"
        '
        'flowlpOptionalSelection
        '
        Me.flowlpOptionalSelection.AutoSize = True
        Me.tbllpContentSegment.SetColumnSpan(Me.flowlpOptionalSelection, 4)
        Me.flowlpOptionalSelection.Controls.Add(Me.chkbxOptionalSelection)
        Me.flowlpOptionalSelection.Controls.Add(Me.cmbbxOptionalSelection)
        Me.flowlpOptionalSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowlpOptionalSelection.Location = New System.Drawing.Point(0, 407)
        Me.flowlpOptionalSelection.Margin = New System.Windows.Forms.Padding(0)
        Me.flowlpOptionalSelection.Name = "flowlpOptionalSelection"
        Me.flowlpOptionalSelection.Size = New System.Drawing.Size(412, 46)
        Me.flowlpOptionalSelection.TabIndex = 63
        '
        'chkbxOptionalSelection
        '
        Me.chkbxOptionalSelection.AutoSize = True
        Me.chkbxOptionalSelection.Location = New System.Drawing.Point(30, 3)
        Me.chkbxOptionalSelection.Margin = New System.Windows.Forms.Padding(30, 3, 3, 24)
        Me.chkbxOptionalSelection.Name = "chkbxOptionalSelection"
        Me.chkbxOptionalSelection.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.chkbxOptionalSelection.Size = New System.Drawing.Size(138, 19)
        Me.chkbxOptionalSelection.TabIndex = 58
        Me.chkbxOptionalSelection.Text = "chkbxOptionalSelection"
        Me.chkbxOptionalSelection.UseVisualStyleBackColor = True
        '
        'cmbbxOptionalSelection
        '
        Me.cmbbxOptionalSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbbxOptionalSelection.FormattingEnabled = True
        Me.cmbbxOptionalSelection.Location = New System.Drawing.Point(174, 3)
        Me.cmbbxOptionalSelection.Name = "cmbbxOptionalSelection"
        Me.cmbbxOptionalSelection.Size = New System.Drawing.Size(68, 21)
        Me.cmbbxOptionalSelection.TabIndex = 59
        '
        'fbdlgSelectInstallPath
        '
        Me.fbdlgSelectInstallPath.Description = "test a test"
        '
        'frmSetupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 598)
        Me.MaximumSize = New System.Drawing.Size(760, 1560)
        Me.MinimumSize = New System.Drawing.Size(620, 500)
        Me.Name = "frmSetupDialog"
        Me.Text = "frmSetupDialog"
        Me.tbllpContentSegment.ResumeLayout(False)
        Me.tbllpContentSegment.PerformLayout()
        Me.panLicencetext.ResumeLayout(False)
        Me.panLicencetext.PerformLayout()
        Me.flowlpScreenshots.ResumeLayout(False)
        Me.flowlpScreenshots.PerformLayout()
        CType(Me.picbxScreenshot1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picbxScreenshot2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flowlpOptionalSelection.ResumeLayout(False)
        Me.flowlpOptionalSelection.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbllpContentSegment As TableLayoutPanel
    Friend WithEvents lbLineA1 As Label
    Friend WithEvents lbTitle As Label
    Friend WithEvents lbLineA2 As Label
    Friend WithEvents lbLineA3 As Label
    Friend WithEvents lbIntroduction As Label
    Friend WithEvents radioOption1 As RadioButton
    Friend WithEvents radioOption2 As RadioButton
    Friend WithEvents lbSeperationLine1 As Label
    Friend WithEvents lbLabelUserName As Label
    Friend WithEvents lbLabelUserPassword As Label
    Friend WithEvents txtUserName As TextBox
    Friend WithEvents mtxtUserPassword As MaskedTextBox
    Friend WithEvents panLicencetext As Panel
    Friend WithEvents lbLicencetext As Label
    Friend WithEvents lbLineB1 As Label
    Friend WithEvents llbPrintLicencetext As LinkLabel
    Friend WithEvents txtInstallPath As TextBox
    Friend WithEvents btnSelectInstallPath As Button
    Friend WithEvents fbdlgSelectInstallPath As FolderBrowserDialog
    Friend WithEvents lbLineB2 As Label
    Friend WithEvents picbxScreenshot2 As PictureBox
    Friend WithEvents picbxScreenshot1 As PictureBox
    Friend WithEvents chkbxOption As CheckBox
    Friend WithEvents flowlpScreenshots As FlowLayoutPanel
    Friend WithEvents lbLineB3 As Label
    Friend WithEvents pbarExecutionStatus As ProgressBar
    Friend WithEvents llbOpenHelp As LinkLabel
    Friend WithEvents flowlpOptionalSelection As FlowLayoutPanel
    Friend WithEvents chkbxOptionalSelection As CheckBox
    Friend WithEvents cmbbxOptionalSelection As ComboBox
End Class
