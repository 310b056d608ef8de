<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClientDataLoader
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
        Me.tbllpLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbllpLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbllpLayout
        '
        Me.tbllpLayout.ColumnCount = 2
        Me.tbllpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbllpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tbllpLayout.Controls.Add(Me.lbStatus, 0, 0)
        Me.tbllpLayout.Controls.Add(Me.btnOK, 1, 0)
        Me.tbllpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbllpLayout.Location = New System.Drawing.Point(0, 0)
        Me.tbllpLayout.Name = "tbllpLayout"
        Me.tbllpLayout.RowCount = 1
        Me.tbllpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbllpLayout.Size = New System.Drawing.Size(383, 40)
        Me.tbllpLayout.TabIndex = 2
        Me.tbllpLayout.UseWaitCursor = True
        '
        'lbStatus
        '
        Me.lbStatus.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbStatus.AutoSize = True
        Me.lbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStatus.Location = New System.Drawing.Point(10, 13)
        Me.lbStatus.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(53, 13)
        Me.lbStatus.TabIndex = 1
        Me.lbStatus.Text = "lbStatus"
        Me.lbStatus.UseWaitCursor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(338, 9)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 3, 13, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(30, 21)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.UseWaitCursor = True
        '
        'frmClientDataLoader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(383, 40)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbllpLayout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 440)
        Me.MinimizeBox = False
        Me.Name = "frmClientDataLoader"
        Me.Opacity = 0.9R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.UseWaitCursor = True
        Me.tbllpLayout.ResumeLayout(False)
        Me.tbllpLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbllpLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
