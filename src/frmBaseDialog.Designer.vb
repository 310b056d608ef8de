<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBaseDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBaseDialog))
        Me.tbllpBaseForm = New System.Windows.Forms.TableLayoutPanel()
        Me.panContentSegment = New System.Windows.Forms.Panel()
        Me.panHelpBox = New System.Windows.Forms.Panel()
        Me.tbllpHelpBox = New System.Windows.Forms.TableLayoutPanel()
        Me.picboxHelpBoxProgramLogo = New System.Windows.Forms.PictureBox()
        Me.flowlpMainButtonsRight = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDialogSkipStep = New System.Windows.Forms.Button()
        Me.btnDialogRetryStep = New System.Windows.Forms.Button()
        Me.btnDialogPreviousStep = New System.Windows.Forms.Button()
        Me.btnDialogNextStep = New System.Windows.Forms.Button()
        Me.btnDialogComplete = New System.Windows.Forms.Button()
        Me.flowlpMainButtonsLeft = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDialogCancel = New System.Windows.Forms.Button()
        Me.tbllpBaseForm.SuspendLayout()
        Me.panHelpBox.SuspendLayout()
        Me.tbllpHelpBox.SuspendLayout()
        CType(Me.picboxHelpBoxProgramLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flowlpMainButtonsRight.SuspendLayout()
        Me.flowlpMainButtonsLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbllpBaseForm
        '
        Me.tbllpBaseForm.ColumnCount = 5
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBaseForm.Controls.Add(Me.panContentSegment, 2, 0)
        Me.tbllpBaseForm.Controls.Add(Me.panHelpBox, 0, 0)
        Me.tbllpBaseForm.Controls.Add(Me.flowlpMainButtonsRight, 4, 1)
        Me.tbllpBaseForm.Controls.Add(Me.flowlpMainButtonsLeft, 2, 1)
        Me.tbllpBaseForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpBaseForm.Location = New System.Drawing.Point(4, 4)
        Me.tbllpBaseForm.Name = "tbllpBaseForm"
        Me.tbllpBaseForm.Padding = New System.Windows.Forms.Padding(4)
        Me.tbllpBaseForm.RowCount = 2
        Me.tbllpBaseForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBaseForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tbllpBaseForm.Size = New System.Drawing.Size(748, 420)
        Me.tbllpBaseForm.TabIndex = 3
        '
        'panContentSegment
        '
        Me.panContentSegment.AutoScroll = True
        Me.panContentSegment.BackColor = System.Drawing.SystemColors.Window
        Me.panContentSegment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbllpBaseForm.SetColumnSpan(Me.panContentSegment, 3)
        Me.panContentSegment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panContentSegment.Location = New System.Drawing.Point(171, 7)
        Me.panContentSegment.Name = "panContentSegment"
        Me.panContentSegment.Padding = New System.Windows.Forms.Padding(8, 18, 8, 12)
        Me.panContentSegment.Size = New System.Drawing.Size(570, 371)
        Me.panContentSegment.TabIndex = 18
        '
        'panHelpBox
        '
        Me.panHelpBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panHelpBox.Controls.Add(Me.tbllpHelpBox)
        Me.panHelpBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panHelpBox.Location = New System.Drawing.Point(7, 7)
        Me.panHelpBox.Name = "panHelpBox"
        Me.tbllpBaseForm.SetRowSpan(Me.panHelpBox, 2)
        Me.panHelpBox.Size = New System.Drawing.Size(154, 406)
        Me.panHelpBox.TabIndex = 17
        '
        'tbllpHelpBox
        '
        Me.tbllpHelpBox.BackColor = System.Drawing.Color.Transparent
        Me.tbllpHelpBox.BackgroundImage = CType(resources.GetObject("tbllpHelpBox.BackgroundImage"), System.Drawing.Image)
        Me.tbllpHelpBox.ColumnCount = 1
        Me.tbllpHelpBox.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpHelpBox.Controls.Add(Me.picboxHelpBoxProgramLogo, 0, 1)
        Me.tbllpHelpBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpHelpBox.Location = New System.Drawing.Point(0, 0)
        Me.tbllpHelpBox.Name = "tbllpHelpBox"
        Me.tbllpHelpBox.RowCount = 2
        Me.tbllpHelpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpHelpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tbllpHelpBox.Size = New System.Drawing.Size(152, 404)
        Me.tbllpHelpBox.TabIndex = 4
        '
        'picboxHelpBoxProgramLogo
        '
        Me.picboxHelpBoxProgramLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picboxHelpBoxProgramLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picboxHelpBoxProgramLogo.Image = CType(resources.GetObject("picboxHelpBoxProgramLogo.Image"), System.Drawing.Image)
        Me.picboxHelpBoxProgramLogo.Location = New System.Drawing.Point(96, 338)
        Me.picboxHelpBoxProgramLogo.Margin = New System.Windows.Forms.Padding(6)
        Me.picboxHelpBoxProgramLogo.Name = "picboxHelpBoxProgramLogo"
        Me.picboxHelpBoxProgramLogo.Size = New System.Drawing.Size(50, 60)
        Me.picboxHelpBoxProgramLogo.TabIndex = 6
        Me.picboxHelpBoxProgramLogo.TabStop = False
        '
        'flowlpMainButtonsRight
        '
        Me.flowlpMainButtonsRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flowlpMainButtonsRight.AutoSize = True
        Me.flowlpMainButtonsRight.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flowlpMainButtonsRight.WrapContents = False
        Me.flowlpMainButtonsRight.Controls.Add(Me.btnDialogSkipStep)
        Me.flowlpMainButtonsRight.Controls.Add(Me.btnDialogRetryStep)
        Me.flowlpMainButtonsRight.Controls.Add(Me.btnDialogPreviousStep)
        Me.flowlpMainButtonsRight.Controls.Add(Me.btnDialogNextStep)
        Me.flowlpMainButtonsRight.Controls.Add(Me.btnDialogComplete)
        Me.flowlpMainButtonsRight.Location = New System.Drawing.Point(282, 387)
        Me.flowlpMainButtonsRight.Margin = New System.Windows.Forms.Padding(0)
        Me.flowlpMainButtonsRight.Name = "flowlpMainButtonsRight"
        Me.flowlpMainButtonsRight.Size = New System.Drawing.Size(462, 29)
        Me.flowlpMainButtonsRight.TabIndex = 21
        '
        'btnDialogSkipStep
        '
        Me.btnDialogSkipStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogSkipStep.Location = New System.Drawing.Point(3, 3)
        Me.btnDialogSkipStep.Name = "btnDialogSkipStep"
        Me.btnDialogSkipStep.Size = New System.Drawing.Size(96, 23)
        Me.btnDialogSkipStep.TabIndex = 21
        Me.btnDialogSkipStep.Text = "btnDialogSkipStep"
        '
        'btnDialogRetryStep
        '
        Me.btnDialogRetryStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogRetryStep.Location = New System.Drawing.Point(105, 3)
        Me.btnDialogRetryStep.Name = "btnDialogRetryStep"
        Me.btnDialogRetryStep.Size = New System.Drawing.Size(96, 23)
        Me.btnDialogRetryStep.TabIndex = 22
        Me.btnDialogRetryStep.Text = "btnDialogRetryStep"
        '
        'btnDialogPreviousStep
        '
        Me.btnDialogPreviousStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogPreviousStep.Location = New System.Drawing.Point(207, 3)
        Me.btnDialogPreviousStep.Name = "btnDialogPreviousStep"
        Me.btnDialogPreviousStep.Size = New System.Drawing.Size(80, 23)
        Me.btnDialogPreviousStep.TabIndex = 19
        Me.btnDialogPreviousStep.Text = "btnDialogLastStep"
        '
        'btnDialogNextStep
        '
        Me.btnDialogNextStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogNextStep.Location = New System.Drawing.Point(293, 3)
        Me.btnDialogNextStep.Name = "btnDialogNextStep"
        Me.btnDialogNextStep.Size = New System.Drawing.Size(80, 23)
        Me.btnDialogNextStep.TabIndex = 8
        Me.btnDialogNextStep.Text = "btnDialogNextStep"
        '
        'btnDialogComplete
        '
        Me.btnDialogComplete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogComplete.Location = New System.Drawing.Point(379, 3)
        Me.btnDialogComplete.Name = "btnDialogComplete"
        Me.btnDialogComplete.Size = New System.Drawing.Size(80, 23)
        Me.btnDialogComplete.TabIndex = 20
        Me.btnDialogComplete.Text = "btnDialogComplete"
        '
        'flowlpMainButtonsLeft
        '
        Me.flowlpMainButtonsLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.flowlpMainButtonsLeft.AutoSize = True
        Me.flowlpMainButtonsLeft.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flowlpMainButtonsLeft.Controls.Add(Me.btnDialogCancel)
        Me.flowlpMainButtonsLeft.Location = New System.Drawing.Point(168, 387)
        Me.flowlpMainButtonsLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.flowlpMainButtonsLeft.Name = "flowlpMainButtonsLeft"
        Me.flowlpMainButtonsLeft.Size = New System.Drawing.Size(86, 29)
        Me.flowlpMainButtonsLeft.TabIndex = 22
        '
        'btnDialogCancel
        '
        Me.btnDialogCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDialogCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDialogCancel.Location = New System.Drawing.Point(3, 3)
        Me.btnDialogCancel.Name = "btnDialogCancel"
        Me.btnDialogCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnDialogCancel.TabIndex = 9
        Me.btnDialogCancel.Text = "btnDialogCancel"
        '
        'frmBaseDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 428)
        Me.Controls.Add(Me.tbllpBaseForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(760, 560)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(620, 460)
        Me.Name = "frmBaseDialog"
        Me.Padding = New System.Windows.Forms.Padding(4, 4, 2, 4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBaseDialog"
        Me.tbllpBaseForm.ResumeLayout(False)
        Me.tbllpBaseForm.PerformLayout()
        Me.panHelpBox.ResumeLayout(False)
        Me.tbllpHelpBox.ResumeLayout(False)
        CType(Me.picboxHelpBoxProgramLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flowlpMainButtonsRight.ResumeLayout(False)
        Me.flowlpMainButtonsLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbllpBaseForm As TableLayoutPanel
    Friend WithEvents btnDialogNextStep As Button
    Friend WithEvents btnDialogCancel As Button
    Friend WithEvents panHelpBox As Panel
    Friend WithEvents tbllpHelpBox As TableLayoutPanel
    Friend WithEvents picboxHelpBoxProgramLogo As PictureBox
    Friend WithEvents btnDialogPreviousStep As Button
    Friend WithEvents btnDialogComplete As Button
    Friend WithEvents panContentSegment As Panel
    Friend WithEvents flowlpMainButtonsRight As FlowLayoutPanel
    Friend WithEvents flowlpMainButtonsLeft As FlowLayoutPanel
    Friend WithEvents btnDialogSkipStep As Button
    Friend WithEvents btnDialogRetryStep As Button
End Class
