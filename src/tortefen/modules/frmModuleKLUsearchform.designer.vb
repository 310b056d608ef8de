Option Explicit On
Namespace tortefen.modules
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmModuleKLUsearchform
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

	'Hinweis: Die nachfolgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components		= New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModuleKLUsearchform))
		Me.tbllpBaseLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.tbllpCommandBarLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.tbllpContentLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.lbHintToNewsSearch = New System.Windows.Forms.Label()
		Me.picbxModuleSymbol = New System.Windows.Forms.PictureBox()
		Me.txtNewsSearch = New System.Windows.Forms.TextBox()
		Me.btnNewsSearch = New System.Windows.Forms.Button()
		Me.lbIntroductionText = New System.Windows.Forms.Label()
		Me.tbllpWarningLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.lbWarningText = New System.Windows.Forms.Label()
		Me.picbxWarningSymbol = New System.Windows.Forms.PictureBox()
		Me.imglstCloseButton = New System.Windows.Forms.ImageList(Me.components)
		Me.tbllpBaseLayout.SuspendLayout()
		Me.tbllpContentLayout.SuspendLayout()
		CType(Me.picbxModuleSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbllpWarningLayout.SuspendLayout()
		CType(Me.picbxWarningSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tbllpBaseLayout
		'
		Me.tbllpBaseLayout.ColumnCount = 2
		Me.tbllpBaseLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpBaseLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.tbllpBaseLayout.Controls.Add(Me.tbllpCommandBarLayout, 1, 0)
		Me.tbllpBaseLayout.Controls.Add(Me.tbllpContentLayout, 0, 0)
		Me.tbllpBaseLayout.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tbllpBaseLayout.Location = New System.Drawing.Point(0, 0)
		Me.tbllpBaseLayout.Name = "tbllpBaseLayout"
		Me.tbllpBaseLayout.RowCount = 1
		Me.tbllpBaseLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpBaseLayout.Size = New System.Drawing.Size(357, 196)
		Me.tbllpBaseLayout.TabIndex = 0
		'
		'tbllpCommandBarLayout
		'
		Me.tbllpCommandBarLayout.AutoSize = True
		Me.tbllpCommandBarLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.tbllpCommandBarLayout.BackColor = System.Drawing.SystemColors.ControlDark
		Me.tbllpCommandBarLayout.ColumnCount = 1
		Me.tbllpCommandBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpCommandBarLayout.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tbllpCommandBarLayout.Location = New System.Drawing.Point(354, 3)
		Me.tbllpCommandBarLayout.Name = "tbllpCommandBarLayout"
		Me.tbllpCommandBarLayout.RowCount = 2
		Me.tbllpCommandBarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tbllpCommandBarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpCommandBarLayout.Size = New System.Drawing.Size(1, 190)
		Me.tbllpCommandBarLayout.TabIndex = 0
		'
		'tbllpContentLayout
		'
		Me.tbllpContentLayout.ColumnCount = 3
		Me.tbllpContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
		Me.tbllpContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.tbllpContentLayout.Controls.Add(Me.lbHintToNewsSearch, 0, 0)
		Me.tbllpContentLayout.Controls.Add(Me.picbxModuleSymbol, 0, 2)
		Me.tbllpContentLayout.Controls.Add(Me.txtNewsSearch, 0, 1)
		Me.tbllpContentLayout.Controls.Add(Me.btnNewsSearch, 2, 1)
		Me.tbllpContentLayout.Controls.Add(Me.lbIntroductionText, 1, 2)
		Me.tbllpContentLayout.Controls.Add(Me.tbllpWarningLayout, 0, 3)
		Me.tbllpContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tbllpContentLayout.Location = New System.Drawing.Point(3, 3)
		Me.tbllpContentLayout.Name = "tbllpContentLayout"
		Me.tbllpContentLayout.RowCount = 4
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tbllpContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tbllpContentLayout.Size = New System.Drawing.Size(345, 190)
		Me.tbllpContentLayout.TabIndex = 1
		'
		'lbHintToNewsSearch
		'
		Me.lbHintToNewsSearch.AutoSize = True
		Me.tbllpContentLayout.SetColumnSpan(Me.lbHintToNewsSearch, 3)
		Me.lbHintToNewsSearch.Location = New System.Drawing.Point(3, 4)
		Me.lbHintToNewsSearch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
		Me.lbHintToNewsSearch.Name = "lbHintToNewsSearch"
		Me.lbHintToNewsSearch.Size = New System.Drawing.Size(65, 13)
		Me.lbHintToNewsSearch.TabIndex = 11
		Me.lbHintToNewsSearch.Text = "Urteilssuche"
		'
		'picbxModuleSymbol
		'
		Me.picbxModuleSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.picbxModuleSymbol.Image = CType(resources.GetObject("picbxModuleSymbol.Image"), System.Drawing.Image)
		Me.picbxModuleSymbol.Location = New System.Drawing.Point(3, 66)
		Me.picbxModuleSymbol.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
		Me.picbxModuleSymbol.Name = "picbxModuleSymbol"
		Me.picbxModuleSymbol.Size = New System.Drawing.Size(64, 64)
		Me.picbxModuleSymbol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.picbxModuleSymbol.TabIndex = 0
		Me.picbxModuleSymbol.TabStop = False
		'
		'txtNewsSearch
		'
		Me.tbllpContentLayout.SetColumnSpan(Me.txtNewsSearch, 2)
		Me.txtNewsSearch.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtNewsSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNewsSearch.Location = New System.Drawing.Point(6, 23)
		Me.txtNewsSearch.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
		Me.txtNewsSearch.Name = "txtNewsSearch"
		Me.txtNewsSearch.Size = New System.Drawing.Size(295, 24)
		Me.txtNewsSearch.TabIndex = 0
		'
		'btnNewsSearch
		'
		Me.btnNewsSearch.Image = CType(resources.GetObject("btnNewsSearch.Image"), System.Drawing.Image)
		Me.btnNewsSearch.Location = New System.Drawing.Point(307, 20)
		Me.btnNewsSearch.Name = "btnNewsSearch"
		Me.btnNewsSearch.Size = New System.Drawing.Size(35, 28)
		Me.btnNewsSearch.TabIndex = 1
		Me.btnNewsSearch.UseVisualStyleBackColor = True
		'
		'lbIntroductionText
		'
		Me.lbIntroductionText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lbIntroductionText.AutoSize = True
		Me.tbllpContentLayout.SetColumnSpan(Me.lbIntroductionText, 2)
		Me.lbIntroductionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbIntroductionText.Location = New System.Drawing.Point(73, 104)
		Me.lbIntroductionText.Margin = New System.Windows.Forms.Padding(3, 12, 3, 6)
		Me.lbIntroductionText.Name = "lbIntroductionText"
		Me.lbIntroductionText.Size = New System.Drawing.Size(259, 26)
		Me.lbIntroductionText.TabIndex = 4
		Me.lbIntroductionText.Text = "Nutzen Sie die fehlertolerante Suchfunktion unseres Portals ""rechtsportal.exam" &
    "ple"""
		'
		'tbllpWarningLayout
		'
		Me.tbllpWarningLayout.AutoSize = True
		Me.tbllpWarningLayout.ColumnCount = 2
		Me.tbllpContentLayout.SetColumnSpan(Me.tbllpWarningLayout, 3)
		Me.tbllpWarningLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.tbllpWarningLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpWarningLayout.Controls.Add(Me.lbWarningText, 1, 0)
		Me.tbllpWarningLayout.Controls.Add(Me.picbxWarningSymbol, 0, 0)
		Me.tbllpWarningLayout.Location = New System.Drawing.Point(3, 139)
		Me.tbllpWarningLayout.Name = "tbllpWarningLayout"
		Me.tbllpWarningLayout.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
		Me.tbllpWarningLayout.RowCount = 1
		Me.tbllpWarningLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tbllpWarningLayout.Size = New System.Drawing.Size(339, 48)
		Me.tbllpWarningLayout.TabIndex = 13
		'
		'lbWarningText
		'
		Me.lbWarningText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbWarningText.ForeColor = System.Drawing.Color.DarkRed
		Me.lbWarningText.Location = New System.Drawing.Point(41, 10)
		Me.lbWarningText.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
		Me.lbWarningText.Name = "lbWarningText"
		Me.lbWarningText.Size = New System.Drawing.Size(295, 38)
		Me.lbWarningText.TabIndex = 0
		Me.lbWarningText.Text = "Bitte beachten Sie, dass alle Suchanfragen mindestens 3 Zeichen lang sein müssen." &
    ""
		'
		'picbxWarningSymbol
		'
		Me.picbxWarningSymbol.Image = CType(resources.GetObject("picbxWarningSymbol.Image"), System.Drawing.Image)
		Me.picbxWarningSymbol.Location = New System.Drawing.Point(3, 8)
		Me.picbxWarningSymbol.Name = "picbxWarningSymbol"
		Me.picbxWarningSymbol.Size = New System.Drawing.Size(32, 32)
		Me.picbxWarningSymbol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picbxWarningSymbol.TabIndex = 1
		Me.picbxWarningSymbol.TabStop = False
		'
		'imglstCloseButton
		'
		Me.imglstCloseButton.ImageStream = CType(resources.GetObject("imglstCloseButton.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imglstCloseButton.TransparentColor = System.Drawing.Color.Transparent
		Me.imglstCloseButton.Images.SetKeyName(0, "iconContextMenu1602.ico")
		'
		'frmModuleKLUsearchform
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(357, 196)
		Me.ControlBox = False
		Me.Controls.Add(Me.tbllpBaseLayout)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximumSize = New System.Drawing.Size(750, 550)
		Me.Name = "frmModuleKLUsearchform"
		Me.Opacity = 0.9R
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.tbllpBaseLayout.ResumeLayout(False)
		Me.tbllpBaseLayout.PerformLayout()
		Me.tbllpContentLayout.ResumeLayout(False)
		Me.tbllpContentLayout.PerformLayout()
		CType(Me.picbxModuleSymbol, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tbllpWarningLayout.ResumeLayout(False)
		Me.tbllpWarningLayout.PerformLayout()
		CType(Me.picbxWarningSymbol, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents tbllpBaseLayout As TableLayoutPanel
	Friend WithEvents tbllpCommandBarLayout As TableLayoutPanel
	Friend WithEvents imglstCloseButton As ImageList
	Friend WithEvents tbllpContentLayout As TableLayoutPanel
	Friend WithEvents picbxModuleSymbol As PictureBox
	Friend WithEvents txtNewsSearch As TextBox
	Friend WithEvents btnNewsSearch As Button
	Friend WithEvents tbllpWarningLayout As TableLayoutPanel
	Friend WithEvents lbWarningText As Label
	Friend WithEvents picbxWarningSymbol As PictureBox
	Friend WithEvents lbHintToNewsSearch As Label
	Friend WithEvents lbIntroductionText As Label
End Class
End Namespace
