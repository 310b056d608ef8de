' A small news-search dialog that opens a web search page through openBrowser, using the browser
' type passed to the constructor. The close button is built in code at load time and placed in the
' command bar layout. The warning panel is hidden when the form is shown and is toggled by each
' search attempt, with the form height kept in step. Focus events highlight the search box while
' it is active.
Option Explicit On
Imports System.Text
Imports daldatro.library.web.classBrowserSupport
Imports daldatro.tortefen.settings.classRegistryHandler

Namespace tortefen.modules
Public Class	frmModuleKLUsearchform

	' EIGENSCHAFTEN


	Protected imgCloseFormButtonSymbol			As Image																																			' Icon zur Kennzeichnung der Formularschliessung
	Protected WithEvents	btnCloseForm	As	Button																														' Zuweisungsvariable für die Button-Komponente "Formular schliessen"
	Protected objBrowserType								As enumBrowserType																														' Informationen zum Aufrufkontext


	' EIGENE METHODEN


	Public Sub	New (objBrowserType As enumBrowserType)
		InitializeComponent()

		Me.objBrowserType				= objBrowserType

    ' The close icon is read from the image list here, before Load runs, because the Load handler
    ' needs it to build the close button.
    imgCloseFormButtonSymbol = imglstCloseButton.Images(0)

    Me.Opacity = OpacityAbsolute
  End Sub

	Private	Sub	frmModuleKLUsearchform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Prozeduraufgabe:	Klasse initialisieren

		btnCloseForm		= createButtonInCommandBar("btnCloseForm", 0, imgCloseFormButtonSymbol)

	End Sub

	Private	Sub frmModuleKLUsearchform_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
		disableWarning()
		txtNewsSearch.Focus()
	End Sub

	Private	Sub	btnNewsSearch_Click(sender As Object, e As EventArgs) Handles btnNewsSearch.Click
		' Only the trimmed length is checked, so " ab " counts as 2 characters and shows the
		' warning. The URL below encodes the untrimmed text.
		If	txtNewsSearch.Text.Trim.Length >= 3	Then
			Dim	eTextEnc		As Encoding	=	System.Text.Encoding.GetEncoding("UTF-8")
			' The search text is UTF-8 URL-encoded into the st parameter, and ref always carries
			' the same fixed value.
			openBrowser("http://www.rechtsportal.example/" & "smart.newssearch.htm?" & "st=" & System.Web.HttpUtility.UrlEncode(txtNewsSearch.Text, eTextEnc) & "&" & "ref=" & System.Web.HttpUtility.UrlEncode("rac", eTextEnc), Me.objBrowserType)
			Me.disableWarning()
		Else
			Me.enableWarning()
		End If
		txtNewsSearch.Focus()
	End Sub

	Private	Sub	txtNewsSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNewsSearch.KeyPress
		' Pressing Enter goes through the click handler, so it gets the same length check and the
		' same warning handling.
		If	e.KeyChar = ControlChars.Cr	Then
			btnNewsSearch_Click(sender, e)
		End If
	End Sub
	Private	Sub	txtNewsSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewsSearch.Enter
		Me.changeBackColorOfAllTextBoxes(Me.txtNewsSearch)
	End Sub
	Private	Sub	txtNewsSearch_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewsSearch.Leave
		Me.changeBackColorOfAllTextBoxes(Nothing)
	End Sub
	''' <summary>
	''' The box is reset to ControlLight and gets the Window colour only when the passed box is the
	''' search box, matched by hash code. Leave passes Nothing, so the box always ends up
	''' ControlLight.
	''' </summary>
	Private	Sub	changeBackColorOfAllTextBoxes(txtActiveTextBox As TextBox)
		Me.txtNewsSearch.BackColor	=	System.Drawing.SystemColors.ControlLight
		If txtActiveTextBox IsNot Nothing AndAlso txtActiveTextBox.GetHashCode() = Me.txtNewsSearch.GetHashCode()	Then
			Me.txtNewsSearch.BackColor	=	System.Drawing.SystemColors.Window
		End If
	End Sub

	Public	Sub	btnCloseForm_Click(sender As Object, e As EventArgs) Handles btnCloseForm.Click
		Me.Close()																																															'Dialog schliessen
	End Sub

	''' <summary>
	''' Builds a square 20-by-20 button with no text and places it in column 0 of the given row.
	''' </summary>
	Private Function	createButtonInCommandBar(sName As String, iRow As Int32, Optional imgButtonSymbol As Image = Nothing) As Button
		Dim	btnReturn		As New Button																																'Returnvariable festlegen und zuweisen
		With btnReturn																																												'Eigenschaften der ButtonVariable festlegen
			.Name															= sName
			.Text															= ""
			.Height														= 20
			.Width														= .Height
			If imgButtonSymbol		IsNot Nothing	Then
				.BackgroundImage						= imgButtonSymbol
				.BackgroundImageLayout				= ImageLayout.Center
			End If
			.BackColor												= SystemColors.Control
		End With

		Me.tbllpCommandBarLayout.Controls.Add(btnReturn, 0, iRow)

		Return	btnReturn
	End Function

	Private	Sub enableWarning()
		' The Visible guard means the height grows by 50 only when the panel actually appears.
		' disableWarning mirrors this, so repeated calls never add up.
		If Not Me.tbllpWarningLayout.Visible	Then
			Me.tbllpWarningLayout.Visible	= True
			Me.Height											= Me.Height + 50
		End If
	End Sub
	Private	Sub disableWarning()
		If Me.tbllpWarningLayout.Visible	Then
			Me.tbllpWarningLayout.Visible	= False
			Me.Height											= Me.Height - 50
		End If
	End Sub

End Class
End Namespace
