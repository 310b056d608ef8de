' A help dialog that shows fixed German text about firewalls and the TCP ports the program may use
' when it is opened with the port-selection content type, and otherwise shows empty labels. The
' constructor fixes the content type and start position. Load then applies system colors, sets the
' caption and fills the labels. A nested PrintDocument subclass copies the label texts into a
' library print document so the page can be printed through a print dialog, and each Paint resizes
' the help panel and the form.
Imports daldatro.library
Imports daldatro.library.winforms
Imports daldatro.tortefen.settings.classBaseData
Imports daldatro.tortefen.settings
Imports System.Drawing.Printing


Public Class frmHelpPageSimple
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' hpcUnknown is 0, so it is also the default of an unset variable of this type.
    ''' </summary>
    Public Enum enumHelpPageContents
        hpcUnknown = 0
        hpcPortSelection
    End Enum

    Private iContentType As enumHelpPageContents

    Sub New(ByVal iContentType As enumHelpPageContents)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.iContentType = enumHelpPageContents.hpcUnknown
        ' Any value other than hpcPortSelection collapses to hpcUnknown, so an out-of-range cast
        ' such as 5 is treated like unknown content everywhere else in the form.
        If iContentType = enumHelpPageContents.hpcPortSelection Then Me.iContentType = enumHelpPageContents.hpcPortSelection

        If Me.iContentType = enumHelpPageContents.hpcPortSelection Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
    End Sub

    ''' <summary>
    ''' Colors are applied before initControls, which then replaces the fonts of lbLineC and lbLineF
    ''' for port content.
    ''' </summary>
    Private Sub frmHelpPageSimple_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        classWinFormsHandling.setSystemColorsOnControls(Me)
        Me.setWindowCaption()
        Me.initControls()
    End Sub

    '
    ' One click on button 'OK' just closes this form dialog!
    ' 
    Private Sub btnDialogOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDialogOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' For port content the caption becomes "Hilfe - Firewalls und TCP-Ports", and the printed
    ''' title is taken from it.
    ''' </summary>
    Private Sub setWindowCaption()
        Me.Text = "Hilfe"
        If Me.iContentType = enumHelpPageContents.hpcPortSelection Then
            Me.Text = Me.Text & " - " & "Firewalls und TCP-Ports"
        End If
    End Sub

    Private Sub initControls()
        ' Every label is cleared first so unknown content leaves a blank page; lbLineG and lbLineH
        ' are never filled by this method.
        Me.lbTitle.Text = ""
        Me.lbLineA.Text = ""
        Me.lbLineB.Text = ""
        Me.lbLineC.Text = ""
        Me.lbLineD.Text = ""
        Me.lbLineE.Text = ""
        Me.lbLineF.Text = ""
        Me.lbLineG.Text = ""
        Me.lbLineH.Text = ""

        If Me.iContentType = enumHelpPageContents.hpcPortSelection Then
            Me.lbTitle.Text = "Firewalls und TCP-Ports"
            Me.lbLineA.Text = "Da " & classBaseData.ProgName & " Ihre persönlichen Daten von einem Server der daldatro bezieht, ist es notwendig, ihm die Kommunikation über das Internet zu ermöglichen. " & classBaseData.ProgName & " nutzt hierfür jeweils einen der unten aufgeführten TCP-Ports. Um Ausfällen vorzubeugen, wurde " & classBaseData.ProgName & " absichtlich die Möglichkeit gegeben, verschiedene TCP-Ports nutzen zu können."
            Me.lbLineB.Text = "Firewalls, egal ob auf Ihrem Rechner oder in Ihrem Netzwerk, blockieren einige TCP-Ports, um so Sicherheit zu schaffen. Sollte Ihre Firewall die unten aufgeführten Ports blockieren, ist es notwendig, die Konfiguration der Firewall entsprechend zu ändern."
            Me.lbLineC.Text = "Kontaktieren Sie hierfür bitte Ihren Systemadministrator."
            Me.lbLineD.Text = "Es ist auch möglich, auch wenn nicht empfohlen, nur einen der aufgeführten TCP-Ports zu nutzen. Sollten Sie von dieser Option Gebrauch machen wollen, sollten Sie diesen in den Optionen von " & classBaseData.ProgName & " fest vorauswählen."
            Me.lbLineE.Text = "Folgende Ports werden von " & classBaseData.ProgName & " unterstützt:"
            ' The supported ports come as one string from the constants handler and fill a single
            ' label.
            Me.lbLineF.Text = classConstantsHandler.AvailableTransferPortsOfDataServer

            ' Builds a new font from the label's current one, with bold added to its style.
            Me.lbLineC.Font = New Font(Me.lbLineC.Font, Me.lbLineC.Font.Style + FontStyle.Bold)
            ' Adds 12 px above the ports intro and sets its bottom padding to 2 px, so the port
            ' list below sits close to it.
            Me.lbLineE.Padding = New Padding(Me.lbLineE.Padding.Left, Me.lbLineE.Padding.Top + 12, Me.lbLineE.Padding.Right, 2)
            ' Indents the port list 6 px further than its current left padding.
            Me.lbLineF.Padding = New Padding(Me.lbLineF.Padding.Left + 6, Me.lbLineF.Padding.Top, Me.lbLineF.Padding.Right, Me.lbLineF.Padding.Bottom)
            Me.lbLineF.Font = New Font(Me.lbLineF.Font, Me.lbLineF.Font.Style + FontStyle.Bold)
        End If
    End Sub

    '
    ' Print the text lines on sub level?
    '
    Private Sub llbPrinting_LinkClicked(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles llbPrinting.LinkClicked
        ' The document reads the label texts while it is being constructed, so it prints what
        ' initControls put there.
        Dim objDoc As New classTextDocument(Me)
        AddHandler objDoc.PrintPage, New PrintPageEventHandler(AddressOf objDoc.doPagePrinting)

        Dim objPrintDlg As New PrintDialog
        objPrintDlg.Document = objDoc
        ' Printing starts only when the user confirms the print dialog.
        If objPrintDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            objPrintDlg.Document.Print()
        End If
    End Sub

    ''' <summary>
    ''' Turns the dialog's labels into text blocks of the library print document and prints them
    ''' page by page.
    ''' </summary>
    Private Class classTextDocument
        Inherits PrintDocument

        Private objParentForm As frmHelpPageSimple
        Private sTitle As String
        Private arrobjFont() As Font
        Private objPrintDocument As daldatro.library.printing.classPrintDocument

        ''' <summary>
        ''' The form caption becomes the printed title.
        ''' </summary>
        Sub New(ByVal objParentForm As frmHelpPageSimple)
            Me.objParentForm = objParentForm
            sTitle = Me.objParentForm.Text

            Me.initDocument()
        End Sub

        ''' <summary>
        ''' Chains to the first constructor, which already runs initDocument. It then sets the given
        ''' title and runs initDocument again, so the rebuilt library document uses that title.
        ''' </summary>
        Sub New(ByVal objParentForm As frmHelpPageSimple, ByVal sTitle As String)
            Me.New(objParentForm)
            Me.sTitle = sTitle

            Me.initDocument()
        End Sub

        Public Sub initDocument()
            ' Margins are in hundredths of an inch: left 70 + 30 = 100, right 70, top and bottom
            ' 55.
            Me.DefaultPageSettings.Margins.Left = 70
            Me.DefaultPageSettings.Margins.Right = Me.DefaultPageSettings.Margins.Left
            Me.DefaultPageSettings.Margins.Left += 30
            Me.DefaultPageSettings.Margins.Top = 55
            Me.DefaultPageSettings.Margins.Bottom = Me.DefaultPageSettings.Margins.Top

            ' ReDim with upper bound 2 gives three fonts: 10 pt normal text, a 12 pt bold title,
            ' and 10 pt bold for emphasized lines.
            ReDim Me.arrobjFont(2)
            Me.arrobjFont(0) = New Font("Arial", 10)
            Me.arrobjFont(1) = New Font("Arial", 12, FontStyle.Bold)
            Me.arrobjFont(2) = New Font("Arial", 10, FontStyle.Bold)
            Me.objPrintDocument = New daldatro.library.printing.classPrintDocument(Me.sTitle, Me.arrobjFont(0))

            ' add title
            Me.objPrintDocument.addTextblock(Me.sTitle, Me.arrobjFont(1), 0, 0, 20, 0)

            ' add headline
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineA.Text, Me.arrobjFont(0), 18, 0, 40, 0)

            ' add content
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineB.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            ' For port content, line C prints in bold, as it appears on screen.
            If Me.objParentForm.iContentType = enumHelpPageContents.hpcPortSelection Then
                Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineC.Text, Me.arrobjFont(2), 18, 0, 40, 0)
            Else
                Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineC.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            End If
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineD.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineE.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            If Me.objParentForm.iContentType = enumHelpPageContents.hpcPortSelection Then
                ' For port content the port list prints in bold and gets layout arguments of its
                ' own instead of the 18, 0, 40, 0 used by the other blocks.
                Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineF.Text, Me.arrobjFont(2), 2, 0, 55, 0)
            Else
                Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineF.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            End If
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineG.Text, Me.arrobjFont(0), 18, 0, 40, 0)
            Me.objPrintDocument.addTextblock(Me.objParentForm.lbLineH.Text, Me.arrobjFont(0), 18, 0, 40, 0)
        End Sub

        Public Sub doPagePrinting(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' Calls printTextBlock repeatedly with this page's event args until it returns True.
            Do Until Me.objPrintDocument.printTextBlock(e) = True
                If Me.objPrintDocument.CurrentTextblockEmpty = False Then
                    Dim objCurrentTextblock = Me.objPrintDocument.CurrentTextblockInProcess
                End If
            Loop
        End Sub
    End Class

    ''' <summary>
    ''' The size limits are applied again on every repaint, not only once.
    ''' </summary>
    Private Sub frmHelpPageSimple_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        Me.limitFormSizeByScreenSize()
    End Sub

    '
    ' Dependent by screen size including editing window.
    ' Limit size of this window to the visible screen area.
    '
    Private Sub limitFormSizeByScreenSize()
        With Me.panHelp
            If Me.iContentType = enumHelpPageContents.hpcPortSelection Then
                ' For port content the help panel becomes 350 x 391 px at (2, 2).
                .Size = New Drawing.Size(250 + 100, 250 + 100 + 41)
                .Location = New Point(2, 2)
            End If
        End With

        Dim objSize As Drawing.Size = classWinFormsHandling.getMaxVisibleFormSize

        ' The form ends 40 px smaller than the largest visible size in each direction; for
        ' example, 1280 x 1000 gives 1240 x 960.
        Me.Size = New Drawing.Size(objSize.Width - 40, objSize.Height - 40)
    End Sub

End Class
