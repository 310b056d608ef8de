<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpPageSimple
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelpPageSimple))
        Me.tbllpBaseForm = New System.Windows.Forms.TableLayoutPanel()
        Me.llbPrinting = New System.Windows.Forms.LinkLabel()
        Me.btnDialogOK = New System.Windows.Forms.Button()
        Me.panScrollingHelp = New System.Windows.Forms.Panel()
        Me.panHelp = New System.Windows.Forms.Panel()
        Me.tbllpBox = New System.Windows.Forms.TableLayoutPanel()
        Me.tbllpText = New System.Windows.Forms.TableLayoutPanel()
        Me.lbLineH = New System.Windows.Forms.Label()
        Me.lbLineG = New System.Windows.Forms.Label()
        Me.lbLineF = New System.Windows.Forms.Label()
        Me.lbLineD = New System.Windows.Forms.Label()
        Me.lbLineE = New System.Windows.Forms.Label()
        Me.lbLineC = New System.Windows.Forms.Label()
        Me.lbLineB = New System.Windows.Forms.Label()
        Me.lbLineA = New System.Windows.Forms.Label()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.picboxHelpBoxProgramLogo = New System.Windows.Forms.PictureBox()
        Me.printprevdlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        Me.tbllpBaseForm.SuspendLayout()
        Me.panScrollingHelp.SuspendLayout()
        Me.panHelp.SuspendLayout()
        Me.tbllpBox.SuspendLayout()
        Me.tbllpText.SuspendLayout()
        CType(Me.picboxHelpBoxProgramLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbllpBaseForm
        '
        Me.tbllpBaseForm.ColumnCount = 3
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBaseForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBaseForm.Controls.Add(Me.llbPrinting, 0, 1)
        Me.tbllpBaseForm.Controls.Add(Me.btnDialogOK, 2, 1)
        Me.tbllpBaseForm.Controls.Add(Me.panScrollingHelp, 0, 0)
        Me.tbllpBaseForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpBaseForm.Location = New System.Drawing.Point(4, 4)
        Me.tbllpBaseForm.Name = "tbllpBaseForm"
        Me.tbllpBaseForm.Padding = New System.Windows.Forms.Padding(4)
        Me.tbllpBaseForm.RowCount = 2
        Me.tbllpBaseForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBaseForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tbllpBaseForm.Size = New System.Drawing.Size(364, 390)
        Me.tbllpBaseForm.TabIndex = 4
        '
        'llbPrinting
        '
        Me.llbPrinting.AutoSize = True
        Me.llbPrinting.Location = New System.Drawing.Point(7, 359)
        Me.llbPrinting.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.llbPrinting.Name = "llbPrinting"
        Me.llbPrinting.Size = New System.Drawing.Size(125, 13)
        Me.llbPrinting.TabIndex = 18
        Me.llbPrinting.TabStop = True
        Me.llbPrinting.Text = "Drucke diese Information"
        '
        'btnDialogOK
        '
        Me.btnDialogOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDialogOK.Location = New System.Drawing.Point(290, 360)
        Me.btnDialogOK.Name = "btnDialogOK"
        Me.btnDialogOK.Size = New System.Drawing.Size(67, 23)
        Me.btnDialogOK.TabIndex = 8
        Me.btnDialogOK.Text = "OK"
        '
        'panScrollingHelp
        '
        Me.panScrollingHelp.AutoScroll = True
        Me.tbllpBaseForm.SetColumnSpan(Me.panScrollingHelp, 3)
        Me.panScrollingHelp.Controls.Add(Me.panHelp)
        Me.panScrollingHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panScrollingHelp.Location = New System.Drawing.Point(7, 7)
        Me.panScrollingHelp.Name = "panScrollingHelp"
        Me.panScrollingHelp.Size = New System.Drawing.Size(350, 341)
        Me.panScrollingHelp.TabIndex = 19
        '
        'panHelp
        '
        Me.panHelp.BackgroundImage = CType(resources.GetObject("panHelp.BackgroundImage"), System.Drawing.Image)
        Me.panHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panHelp.Controls.Add(Me.tbllpBox)
        Me.panHelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHelp.Location = New System.Drawing.Point(0, 0)
        Me.panHelp.Name = "panHelp"
        Me.panHelp.Size = New System.Drawing.Size(350, 341)
        Me.panHelp.TabIndex = 18
        '
        'tbllpBox
        '
        Me.tbllpBox.BackColor = System.Drawing.Color.Transparent
        Me.tbllpBox.ColumnCount = 1
        Me.tbllpBox.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBox.Controls.Add(Me.tbllpText, 0, 0)
        Me.tbllpBox.Controls.Add(Me.picboxHelpBoxProgramLogo, 0, 1)
        Me.tbllpBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpBox.Location = New System.Drawing.Point(0, 0)
        Me.tbllpBox.Name = "tbllpBox"
        Me.tbllpBox.RowCount = 2
        Me.tbllpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tbllpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBox.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbllpBox.Size = New System.Drawing.Size(348, 339)
        Me.tbllpBox.TabIndex = 4
        '
        'tbllpText
        '
        Me.tbllpText.ColumnCount = 1
        Me.tbllpText.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpText.Controls.Add(Me.lbLineH, 0, 8)
        Me.tbllpText.Controls.Add(Me.lbLineG, 0, 7)
        Me.tbllpText.Controls.Add(Me.lbLineF, 0, 6)
        Me.tbllpText.Controls.Add(Me.lbLineD, 0, 4)
        Me.tbllpText.Controls.Add(Me.lbLineE, 0, 5)
        Me.tbllpText.Controls.Add(Me.lbLineC, 0, 3)
        Me.tbllpText.Controls.Add(Me.lbLineB, 0, 2)
        Me.tbllpText.Controls.Add(Me.lbLineA, 0, 1)
        Me.tbllpText.Controls.Add(Me.lbTitle, 0, 0)
        Me.tbllpText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpText.Location = New System.Drawing.Point(3, 3)
        Me.tbllpText.Name = "tbllpText"
        Me.tbllpText.RowCount = 10
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpText.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpText.Size = New System.Drawing.Size(342, 291)
        Me.tbllpText.TabIndex = 19
        '
        'lbLineH
        '
        Me.lbLineH.AutoSize = True
        Me.lbLineH.BackColor = System.Drawing.Color.Transparent
        Me.lbLineH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineH.Location = New System.Drawing.Point(3, 164)
        Me.lbLineH.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineH.Name = "lbLineH"
        Me.lbLineH.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineH.Size = New System.Drawing.Size(336, 19)
        Me.lbLineH.TabIndex = 13
        Me.lbLineH.Text = "lbLineH"
        '
        'lbLineG
        '
        Me.lbLineG.AutoSize = True
        Me.lbLineG.BackColor = System.Drawing.Color.Transparent
        Me.lbLineG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineG.Location = New System.Drawing.Point(3, 145)
        Me.lbLineG.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineG.Name = "lbLineG"
        Me.lbLineG.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineG.Size = New System.Drawing.Size(336, 19)
        Me.lbLineG.TabIndex = 12
        Me.lbLineG.Text = "lbLineG"
        '
        'lbLineF
        '
        Me.lbLineF.AutoSize = True
        Me.lbLineF.BackColor = System.Drawing.Color.Transparent
        Me.lbLineF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineF.Location = New System.Drawing.Point(3, 126)
        Me.lbLineF.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineF.Name = "lbLineF"
        Me.lbLineF.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineF.Size = New System.Drawing.Size(336, 19)
        Me.lbLineF.TabIndex = 11
        Me.lbLineF.Text = "lbLineF"
        '
        'lbLineD
        '
        Me.lbLineD.AutoSize = True
        Me.lbLineD.BackColor = System.Drawing.Color.Transparent
        Me.lbLineD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineD.Location = New System.Drawing.Point(3, 88)
        Me.lbLineD.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineD.Name = "lbLineD"
        Me.lbLineD.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineD.Size = New System.Drawing.Size(336, 19)
        Me.lbLineD.TabIndex = 10
        Me.lbLineD.Text = "lbLineD"
        '
        'lbLineE
        '
        Me.lbLineE.AutoSize = True
        Me.lbLineE.BackColor = System.Drawing.Color.Transparent
        Me.lbLineE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineE.Location = New System.Drawing.Point(3, 107)
        Me.lbLineE.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineE.Name = "lbLineE"
        Me.lbLineE.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineE.Size = New System.Drawing.Size(336, 19)
        Me.lbLineE.TabIndex = 9
        Me.lbLineE.Text = "lbLineE"
        '
        'lbLineC
        '
        Me.lbLineC.AutoSize = True
        Me.lbLineC.BackColor = System.Drawing.Color.Transparent
        Me.lbLineC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineC.Location = New System.Drawing.Point(3, 69)
        Me.lbLineC.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineC.Name = "lbLineC"
        Me.lbLineC.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineC.Size = New System.Drawing.Size(336, 19)
        Me.lbLineC.TabIndex = 8
        Me.lbLineC.Text = "lbLineC"
        '
        'lbLineB
        '
        Me.lbLineB.AutoSize = True
        Me.lbLineB.BackColor = System.Drawing.Color.Transparent
        Me.lbLineB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineB.Location = New System.Drawing.Point(3, 50)
        Me.lbLineB.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineB.Name = "lbLineB"
        Me.lbLineB.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineB.Size = New System.Drawing.Size(336, 19)
        Me.lbLineB.TabIndex = 7
        Me.lbLineB.Text = "lbLineB"
        '
        'lbLineA
        '
        Me.lbLineA.AutoSize = True
        Me.lbLineA.BackColor = System.Drawing.Color.Transparent
        Me.lbLineA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLineA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLineA.Location = New System.Drawing.Point(3, 31)
        Me.lbLineA.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbLineA.Name = "lbLineA"
        Me.lbLineA.Padding = New System.Windows.Forms.Padding(5, 0, 3, 6)
        Me.lbLineA.Size = New System.Drawing.Size(336, 19)
        Me.lbLineA.TabIndex = 6
        Me.lbLineA.Text = "lbLineA"
        '
        'lbTitle
        '
        Me.lbTitle.AutoSize = True
        Me.lbTitle.BackColor = System.Drawing.Color.Transparent
        Me.lbTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.Location = New System.Drawing.Point(3, 0)
        Me.lbTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 6)
        Me.lbTitle.MaximumSize = New System.Drawing.Size(340, 500)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Padding = New System.Windows.Forms.Padding(0, 5, 0, 3)
        Me.lbTitle.Size = New System.Drawing.Size(336, 25)
        Me.lbTitle.TabIndex = 5
        Me.lbTitle.Text = "lbTitle"
        '
        'picboxHelpBoxProgramLogo
        '
        Me.picboxHelpBoxProgramLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picboxHelpBoxProgramLogo.Image = CType(resources.GetObject("picboxHelpBoxProgramLogo.Image"), System.Drawing.Image)
        Me.picboxHelpBoxProgramLogo.Location = New System.Drawing.Point(222, 308)
        Me.picboxHelpBoxProgramLogo.Margin = New System.Windows.Forms.Padding(6)
        Me.picboxHelpBoxProgramLogo.Name = "picboxHelpBoxProgramLogo"
        Me.picboxHelpBoxProgramLogo.Size = New System.Drawing.Size(120, 25)
        Me.picboxHelpBoxProgramLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picboxHelpBoxProgramLogo.TabIndex = 6
        Me.picboxHelpBoxProgramLogo.TabStop = False
        '
        'printprevdlgPrintPreview
        '
        Me.printprevdlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printprevdlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printprevdlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.printprevdlgPrintPreview.Enabled = True
        Me.printprevdlgPrintPreview.Icon = CType(resources.GetObject("printprevdlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.printprevdlgPrintPreview.Name = "printprevdlgLicenceText"
        Me.printprevdlgPrintPreview.Visible = False
        '
        'frmHelpPageSimple
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 398)
        Me.Controls.Add(Me.tbllpBaseForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(376, 500)
        Me.MinimizeBox = False
        Me.Name = "frmHelpPageSimple"
        Me.Padding = New System.Windows.Forms.Padding(4, 4, 2, 4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmHelpPageSimple"
        Me.tbllpBaseForm.ResumeLayout(False)
        Me.tbllpBaseForm.PerformLayout()
        Me.panScrollingHelp.ResumeLayout(False)
        Me.panHelp.ResumeLayout(False)
        Me.tbllpBox.ResumeLayout(False)
        Me.tbllpText.ResumeLayout(False)
        Me.tbllpText.PerformLayout()
        CType(Me.picboxHelpBoxProgramLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbllpBaseForm As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnDialogOK As System.Windows.Forms.Button
    Friend WithEvents llbPrinting As System.Windows.Forms.LinkLabel
    Friend WithEvents printprevdlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents panScrollingHelp As System.Windows.Forms.Panel
    Friend WithEvents panHelp As System.Windows.Forms.Panel
    Friend WithEvents tbllpBox As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbllpText As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbLineH As System.Windows.Forms.Label
    Friend WithEvents lbLineG As System.Windows.Forms.Label
    Friend WithEvents lbLineF As System.Windows.Forms.Label
    Friend WithEvents lbLineD As System.Windows.Forms.Label
    Friend WithEvents lbLineE As System.Windows.Forms.Label
    Friend WithEvents lbLineC As System.Windows.Forms.Label
    Friend WithEvents lbLineB As System.Windows.Forms.Label
    Friend WithEvents lbLineA As System.Windows.Forms.Label
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents picboxHelpBoxProgramLogo As System.Windows.Forms.PictureBox
End Class
