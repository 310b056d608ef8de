Option Compare Text
Option Explicit On
Option Infer Off
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports daldatro.library.filesystem.classTextFile
Imports System.Text.RegularExpressions

Namespace library.filesystem

''' <summary>
''' classConfFileINI - Diese Klasse dient zum Lesen und Beschreiben einer INI-Konfigurationsdatei.
''' Bestehende INI-Strukturen:
''' (visueller Aufbau)
''' [Captionname] #Kommentar
''' KEY=VALUE #Kommentar
''' 
''' ;Kommentare
''' ' Kommentar
'''
''' </summary>
Public Class classConfFileINI


#Region "attributes"

	''' <summary>Dateiverwaltung</summary>
	Private _objTextfile As classTextFile

	''' <summary>Inhalt der Datei</summary>
	Private _objFileContent As classFileContent

#End Region 'attributes

#Region "properties"

#End Region 'properties

#Region "constructors"

	''' <summary>Konstruktor für classConfFileINI</summary>
	''' <param name="sFileposition">Vollständiger Pfad + Dateiname und Extension, falls Konfiguration anderswo abweicht</param>
	Public Sub New(ByVal sFileposition As String)
		' Encoding.Default is the system's ANSI code page on .NET Framework. Characters outside it
		' do not survive the write.
		Me._objTextfile = New classTextFile(Encoding.Default, sFileposition)
		_objFileContent = New classFileContent()
	End Sub

	''' <summary>
	''' Standard-Konstruktor für classConfFileINI
	''' </summary>
	Public Sub New(ByVal sBasePath As String, ByVal sFilename As String)
		Me._objTextfile = New classTextFile(Encoding.Default, sBasePath, sFilename)
		Me._objFileContent = New classFileContent()
	End Sub

#End Region 'constructors

#Region "methods"

	''' <summary>
	''' Legt eine neue INI-Datei an
	''' </summary>
	Public Function createINIfile() As Boolean
		Dim bReturnValue As Boolean = True

		Try
			' Writes only the lines held in memory. Without a prior readINIfile, the existing file
			' content is replaced by just the values set since construction.
			Dim sFileContent As String = _objFileContent.buildRealFileContent()
			_objTextfile.writeFileContent(sFileContent)
		Catch ex As Exception
			' Any exception from building or writing is reduced to False; the cause is discarded.
			bReturnValue = False
		End Try

		Return bReturnValue
	End Function

	''' <summary>
	''' Schreibt eine INI-Datei
	''' </summary>
	Public Function writeINIfile() As Boolean
		' Identical to createINIfile: the whole file is rewritten from memory.
		Return createINIfile()
	End Function

	''' <summary>
	''' Liest die INI-Datei der Konfiguration
	''' </summary>
	Public Function readINIfile() As Boolean
		Dim bReturnValue As Boolean = True

		Try
			' REMARK: Wir können hier direkt den Konstruktor bemühen.
			Dim arrsFileContent(0) As String
			_objTextfile.readFileContent(arrsFileContent)
			' Replaces all held lines. If reading throws, this assignment is never reached and the
			' previous content stays.
			_objFileContent = New classFileContent(arrsFileContent)
		Catch ex As Exception
			bReturnValue = False
		End Try

		Return bReturnValue
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="sValue">Wert des Keys</param>
	Public Function setOptionAsString(ByVal objAddress As classAddressOfINIvalue, ByVal sValue As String) As Boolean
		Return _objFileContent.setOptionAsString(objAddress, sValue)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="bValue">Wert des Keys</param>
	Public Function setOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue, ByVal bValue As Boolean) As Boolean
		Return _objFileContent.setOptionAsBoolean(objAddress, bValue)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="iValue">Wert des Keys</param>
	Public Function setOptionAsInteger(ByVal objAddress As classAddressOfINIvalue, ByVal iValue As Integer) As Boolean
		Return _objFileContent.setOptionAsInteger(objAddress, iValue)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="dblValue">Wert des Keys</param>
	Public Function setOptionAsDouble(ByVal objAddress As classAddressOfINIvalue, ByVal dblValue As Double) As Boolean
		Return _objFileContent.setOptionAsDouble(objAddress, dblValue)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="lValue">Wert des Keys</param>
	Public Function setOptionAsLong(ByVal objAddress As classAddressOfINIvalue, ByVal lValue As Long) As Boolean
		Return _objFileContent.setOptionAsLong(objAddress, lValue)
	End Function

	Public Function setOptionAsDate(ByVal objAddress As classAddressOfINIvalue, ByVal dtValue As Date) As Boolean
		Return _objFileContent.setOptionAsDate(objAddress, dtValue)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="sValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsString(ByVal objAddress As classAddressOfINIvalue, ByRef sValue As String) As Boolean
		Return _objFileContent.getOptionAsString(objAddress, sValue)
	End Function
	Public Function getOptionAsString(ByVal objAddress As classAddressOfINIvalue) As String
		Return _objFileContent.getOptionAsString(objAddress)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="bValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue, ByRef bValue As Boolean) As Boolean
		Return _objFileContent.getOptionAsBoolean(objAddress, bValue)
	End Function
	Public Function getOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue) As Boolean
		Return _objFileContent.getOptionAsBoolean(objAddress)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="iValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsInteger(ByVal objAddress As classAddressOfINIvalue, ByRef iValue As Integer) As Boolean
		Return _objFileContent.getOptionAsInteger(objAddress, iValue)
	End Function
	Public Function getOptionAsInteger(ByVal objAddress As classAddressOfINIvalue) As Integer
		Return _objFileContent.getOptionAsInteger(objAddress)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="dblValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsDouble(ByVal objAddress As classAddressOfINIvalue, ByRef dblValue As Double) As Boolean
		Return _objFileContent.getOptionAsDouble(objAddress, dblValue)
	End Function
	Public Function getOptionAsDouble(ByVal objAddress As classAddressOfINIvalue) As Double
		Return _objFileContent.getOptionAsDouble(objAddress)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="lValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsLong(ByVal objAddress As classAddressOfINIvalue, ByRef lValue As Long) As Boolean
		Return _objFileContent.getOptionAsLong(objAddress, lValue)
	End Function
	Public Function getOptionAsLong(ByVal objAddress As classAddressOfINIvalue) As Long
		Return _objFileContent.getOptionAsLong(objAddress)
	End Function

	''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
	''' <param name="dtValue">Gelesener Wert des Keys</param>
	Public Function getOptionAsDate(ByVal objAddress As classAddressOfINIvalue, ByRef dtValue As Date) As Boolean
		Return _objFileContent.getOptionAsDate(objAddress, dtValue)
	End Function
	Public Function getOptionAsDate(ByVal objAddress As classAddressOfINIvalue) As Date
		Return _objFileContent.getOptionAsDate(objAddress)
	End Function

#End Region 'methods

#Region "inherited methods"

#End Region 'inherited methods

#Region "classes"

	''' <summary>Adresse einer Stelle des INI-Files</summary>
	Public Class classAddressOfINIvalue

		''' <summary>Attribut Caption</summary>
		Private _sCaption As String

		''' <summary>Attribut Key</summary>
		Private _sKey As String

		''' <param name="sKey">Key. Um einen Caption-Wechsel zu vollziehen, nutze classConfFileINI.classAddressOfINIvalue(sCaption, sKey)</param>
		Public Sub New(ByVal sKey As String)
			Me._sCaption = ""
			Me._sKey = sKey
		End Sub

		''' <param name="sCaption">Caption in welchem die Option steht. Soll die Option im root liegen, so lasse sCaption leer oder nutze die Konstruktor-Klasse classAddressOfINIvalue() </param>
		''' <param name="sKey">Key der INI-Datei</param>
		Public Sub New(ByVal sCaption As String, ByVal sKey As String)
			Me._sCaption = sCaption
			Me._sKey = sKey
		End Sub

		Public Function getCaption() As String
			' Lowercased so matches ignore case. A caption of Nothing throws here; "" addresses
			' the root section.
			Return Me._sCaption.ToLower()
		End Function

		Public Function getKey() As String
			' Lowercased for comparison only; setOptionAsString writes this lowercased key back to
			' the file.
			Return Me._sKey.ToLower()
		End Function

	End Class 'classAddressOfINIvalue

	''' <summary>Klasse für den Inhalt der Datei</summary>
	Private Class classFileContent

		''' <summary>Attribute Liste der Lines</summary>
		Private _lstobjLines As List(Of classLine)

		Public Sub New()
			Me._lstobjLines = New List(Of classLine)
		End Sub

		''' <param name="arrsFileContent">Inhalt der Konfigurationsdatei</param>
		Public Sub New(ByVal arrsFileContent() As String)
			Me._lstobjLines = New List(Of classLine)

			' Nothing entries are skipped, as are lines that match no pattern.
			For Each sLine As String In arrsFileContent
				If sLine IsNot Nothing Then
					Dim objLine As classLine = classLine.scanAndBuildNewLine(sLine)
					If objLine IsNot Nothing Then
						Me._lstobjLines.Add(objLine)
					End If
				End If
			Next
		End Sub

		''' <summary>
		''' Baut die Datei im Echten Format zusammen. E.g. für Ausgabe
		''' </summary>
		Public Function buildRealFileContent() As String
			Dim sRealFileContent As String = ""

			For Each objLine As classLine In Me._lstobjLines
				' CRLF goes only between lines, never after the last: three lines give two
				' separators. An empty list builds "".
				If sRealFileContent.Length > 0 Then sRealFileContent += Chr(13) + Chr(10)
				sRealFileContent += objLine.buildRealLine
			Next

			Return sRealFileContent
		End Function

		''' <param name="objAddress">Adresse wo der value stehen soll</param>
		''' <param name="sValue">Wert des Keys</param>
		Public Function setOptionAsString(ByVal objAddress As classAddressOfINIvalue, ByVal sValue As String) As Boolean
			Dim bSuccess As Boolean = False
			' Status 3 is the terminal state. From then on, every line is copied unchanged.
			Dim iStatus As Byte = 0
			' 0 = Seek Caption
			' 1 = Seek Key in Caption
			' 2 = Delete Key in Caption
			' 3 = Find next caption

			If objAddress.getCaption() = "" Then
				' An empty caption means the root section: the search starts at once in the lines
				' before the first caption.
				iStatus = 1
			End If

			' The list is rebuilt rather than edited in place, so the replacement and the inserted
			' line keep their position.
			Dim lstobjNewLines As New List(Of classLine)

			For Each loopobjLine As classLine In Me._lstobjLines

				If objAddress.getCaption() = "" Then
					'#######################################
					' 	C a p t i o n   =   n o t h i n g
					'#######################################

					If iStatus = 1 Then

						' Suche die to.do-Variable / den key
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							'*******************************************************************
							' 	N E W   C a p t i o n
							'*******************************************************************

							' Wir finden keine Option mehr, demnach eine neue Caption mit Option
							' erzeugen.

							' Option erstellen
							lstobjNewLines.Add(New classLineKeyValuePair(objAddress.getKey, sValue))
							' Reaching the next caption without a match inserts the new pair just
							' before that caption. The caption line itself is still added further
							' down, because status 3 falls into the copy branch.
							bSuccess = True
							iStatus = 3

						ElseIf loopobjLine.isKeyValuePair Then
							'*******************************************************************
							' 	D E F I N E    L i n e
							'*******************************************************************

							' Wir suchen im inneren-Loop nach dem Key. Demnach suchen wir hier nur die Keys.
							Dim objFoundLine As classLineKeyValuePair = CType(loopobjLine, classLineKeyValuePair)
							If objAddress.getKey = objFoundLine.getKey Then

								' Option aktualisieren, dabei den Kommentar unberührt lassen.
								lstobjNewLines.Add(New classLineKeyValuePair(objAddress.getKey, sValue, objFoundLine.getComment))
								bSuccess = True
								' Status 2 makes the copy step below skip the old line, so the
								' rebuilt pair replaces it in place. Status then drops to 3 and
								' every later line is copied unchanged.
								iStatus = 2

							End If
						End If

					End If

				Else
					'##################################################
					' 	C a p t i o n   =   S o m e t h i n g
					'##################################################

					If iStatus = 0 Then

						' Suche die richtige Caption
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							Dim objFoundLine As classLineCaption = CType(loopobjLine, classLineCaption)
							If objAddress.getCaption = objFoundLine.getCaption Then

								' Wir finden unsere Caption
								iStatus = 1

							End If
						End If

					ElseIf iStatus = 1 Then

						' Suche die variable / ab dann normal like
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							'*******************************************************************
							' 	N E W   C a p t i o n
							'*******************************************************************

							' Wir finden keine Option mehr, demnach eine neue Caption mit Option
							' erzeugen.

							' Option erstellen
							lstobjNewLines.Add(New classLineKeyValuePair(objAddress.getKey, sValue))
							bSuccess = True
							iStatus = 3

						ElseIf loopobjLine.isKeyValuePair Then
							'*******************************************************************
							' 	D E F I N E    L i n e
							'*******************************************************************

							' Wir suchen im inneren-Loop nach dem Key. Demnach suchen wir hier nur die Keys.
							Dim objFoundLine As classLineKeyValuePair = CType(loopobjLine, classLineKeyValuePair)
							' The key is rewritten from the address in lower case, so "Timeout=5
							' #sec" set to 10 becomes " timeout=10 #sec", keeping the comment.
							If objAddress.getKey = objFoundLine.getKey Then

								' Option aktualisieren, dabei den Kommentar unberührt lassen.
								lstobjNewLines.Add(New classLineKeyValuePair(objAddress.getKey, sValue, objFoundLine.getComment))
								bSuccess = True
								' Only the first matching key in the section is replaced; later
								' duplicates of the same key stay as they are.
								iStatus = 2

							End If
						End If

					End If
				End If

				' Alle normalen Zeilen werden nicht interpretiert und einfach in die neue Liste geschrieben.
				' -----------------------------------------------------------------------------------

				If iStatus = 2 Then
					' Option wurde abgeändert und befindet sich bereits in der neuen Liste.
					' Nichts mehr tun und auch nichts hinzufügen. Ab nun nur noch ganz normal arbeiten.
					iStatus = 3
				Else
					' Fall: Möglicher Trigger für neue Option, nichts tun, Originalszeile auch hinzufügen
					' Fall: Normale Zeile ab dem Trigger, nichts tun
					lstobjNewLines.Add(loopobjLine)
				End If

			Next

			' Status 0 or 1 here means no line was replaced or inserted during the loop, either
			' because the caption was never found or because the key was missing from the last
			' section. The pair is then appended after the last line, below a new caption line
			' when the caption was never found.
			If iStatus = 0 Or iStatus = 1 Then
				' Themen-Zeile wurde gefunden oder nicht gefunden, aber unsere Option/Key wurden nicht gefunden.
				If iStatus = 0 Then lstobjNewLines.Add(New classLineCaption(objAddress.getCaption))
				lstobjNewLines.Add(New classLineKeyValuePair(objAddress.getKey, sValue))
				bSuccess = True
			End If

			' Die Liste abändern.
			Me._lstobjLines = lstobjNewLines

			Return bSuccess
		End Function

		Public Function setOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue, ByVal bValue As Boolean) As Boolean

			' Konvertierung von bool auf String
			Dim sValue As String
			Try
				sValue = bValue.ToString()
				' Lowercasing gives "true"/"false" in the file.
				sValue = sValue.ToLower()
			Catch ex As Exception
				sValue = ""
			End Try

			Return setOptionAsString(objAddress, sValue)
		End Function

		Public Function setOptionAsInteger(ByVal objAddress As classAddressOfINIvalue, ByVal iValue As Integer) As Boolean

			' Konvertierung von Integer auf String
			Dim sValue As String
			Try
				sValue = iValue.ToString()
			Catch ex As Exception
				sValue = ""
			End Try

			Return setOptionAsString(objAddress, sValue)
		End Function

		Public Function setOptionAsDouble(ByVal objAddress As classAddressOfINIvalue, ByVal dblValue As Double) As Boolean
			' Konvertierung von Double auf String
			Dim sValue As String
			Try
				' Uses the current culture's decimal separator, for example "1,5" under de-DE.
				sValue = dblValue.ToString()
			Catch ex As Exception
				sValue = ""
			End Try

			Return setOptionAsString(objAddress, sValue)
		End Function

		Public Function setOptionAsLong(ByVal objAddress As classAddressOfINIvalue, ByVal lValue As Long) As Boolean
			' Konvertierung von Long auf String
			Dim sValue As String
			Try
				sValue = lValue.ToString()
			Catch ex As Exception
				sValue = ""
			End Try

			Return setOptionAsString(objAddress, sValue)
		End Function

		Public Function setOptionAsDate(ByVal objAddress As classAddressOfINIvalue, ByVal dtValue As Date) As Boolean
			' Konvertierung von Date auf String
			Dim sValue As String
			Try
				' Written in de-DE format, as it is read back in day.month.year order.
				sValue = dtValue.ToString(New System.Globalization.CultureInfo("de-DE"))
			Catch ex As Exception
				sValue = ""
			End Try

			Return setOptionAsString(objAddress, sValue)
		End Function

		Public Function getOptionAsString(ByVal objAddress As classAddressOfINIvalue, ByRef sValue As String) As Boolean
			Dim bSuccess As Boolean = False
			' On a miss the value is "" and the result is False, so callers can tell a missing key
			' from an empty value only by the return value.
			sValue = ""

			' 0 = Seek Caption
			' 1 = Seek Key in Caption
			' 2 = Finished, remove cursor

			Dim iStatus As Byte = 0
			For Each loopobjLine As classLine In Me._lstobjLines
				' INFO: Wir arbeiten schreibtechnisch getrennt, da wir einen selben Zustand aber an einer 
				'		verschiedenen Stelle abarbeiten.

				If objAddress.getCaption() = "" Then
					'#######################################
					' 	C a p t i o n   =   n o t h i n g
					'#######################################

					' automatisches Setzen.
					If iStatus = 0 Then
						' With an empty caption the search starts at the top of the file and ends
						' at the first caption, so only keys above any section count.
						iStatus = 1
					End If

					If iStatus = 1 Then

						' Suche die to.do-Variable / den key
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							'*******************************************************************
							' 	N E W   C a p t i o n
							'*******************************************************************

							' Wir finden keine Option mehr
							iStatus = 2

						ElseIf loopobjLine.isKeyValuePair Then
							'*******************************************************************
							' 	D E F I N E    L i n e
							'*******************************************************************

							' Wir suchen im inneren-Loop nach dem Key. Demnach suchen wir hier nur nach den Keys.
							Dim objFoundLine As classLineKeyValuePair = CType(loopobjLine, classLineKeyValuePair)
							If objAddress.getKey = objFoundLine.getKey Then

								' Option gefunden
								sValue = objFoundLine.getValue
								bSuccess = True
								' The first match wins. Status 2 ignores all further lines,
								' including duplicate keys.
								iStatus = 2

							End If
						End If

					End If

				Else
					'##################################################
					' 	C a p t i o n   =   S o m e t h i n g
					'##################################################

					If iStatus = 0 Then

						' Suche die richtige Caption
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							Dim objFoundLine As classLineCaption = CType(loopobjLine, classLineCaption)
							If objAddress.getCaption = objFoundLine.getCaption Then

								' Wir finden unsere Caption
								iStatus = 1

							End If
						End If

					ElseIf iStatus = 1 Then

						' Suche die variable / ab dann normal like
						' -----------------------------------------------------------------------------------

						If loopobjLine.isCaption Then
							'*******************************************************************
							' 	N E W   C a p t i o n
							'*******************************************************************

							' Wir finden keine Option mehr
							iStatus = 2

						ElseIf loopobjLine.isKeyValuePair Then
							'*******************************************************************
							' 	D E F I N E    L i n e
							'*******************************************************************

							' Wir suchen im inneren-Loop nach dem Key. Demnach suchen wir hier nur die Keys.
							Dim objFoundLine As classLineKeyValuePair = CType(loopobjLine, classLineKeyValuePair)
							If objAddress.getKey = objFoundLine.getKey Then

								' Option gefunden
								sValue = objFoundLine.getValue
								bSuccess = True
								iStatus = 2

							End If
						End If

					End If
				End If

			Next

			Return bSuccess
		End Function
		Public Function getOptionAsString(ByVal objAddress As classAddressOfINIvalue) As String
			Dim sValue As String = ""
			Dim sTempValue As String = ""
			' Returns "" both for a missing key and for an empty value.
			If Me.getOptionAsString(objAddress, sTempValue) Then
				sValue = sTempValue
			End If

			Return sValue
		End Function

		''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
		''' <param name="bValue">Value des Keys als Out-Argumentation</param>
		''' <remarks>Falls es zur Konvertierung von String nach Boolean zum Fehler kommt, gebe false zurück und setze value auf false.</remarks>
		Public Function getOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue, ByRef bValue As Boolean) As Boolean
			Dim bReturnSuccess As Boolean
			Dim sValue As String = ""
			bReturnSuccess = getOptionAsString(objAddress, sValue)

			' neuen Boolean-Value setzen.
			Try
				' The conversion also runs when the key was not found. Converting "" fails, so a
				' missing key yields False through the Catch. The setter stores "true" or "false".
				bValue = CType(sValue, Boolean)
			Catch ex As Exception
				bValue = False
				bReturnSuccess = False
			End Try

			Return bReturnSuccess
		End Function
		Public Function getOptionAsBoolean(ByVal objAddress As classAddressOfINIvalue) As Boolean
			Dim bValue As Boolean = False
			Dim bTempValue As Boolean = False
			' Returns False both for a missing or unreadable key and for a stored false.
			If Me.getOptionAsBoolean(objAddress, bTempValue) Then
				bValue = bTempValue
			End If

			Return bValue
		End Function

		''' <param name="objAddress">Adresse des Wertes: Caption / Key</param>
		''' <param name="iValue">Value des Keys als Out-Argumentation</param>
		Public Function getOptionAsInteger(ByVal objAddress As classAddressOfINIvalue, ByRef iValue As Integer) As Boolean
			Dim bReturnSuccess As Boolean
			Dim sValue As String = ""
			bReturnSuccess = getOptionAsString(objAddress, sValue)

			' neuen Integer-Value setzen.
			Try
				' Text that doesn't convert, or that lies outside the Integer range, yields 0 and
				' False.
				iValue = CType(sValue, Integer)
			Catch ex As Exception
				iValue = 0
				bReturnSuccess = False
			End Try

			Return bReturnSuccess
		End Function
		Public Function getOptionAsInteger(ByVal objAddress As classAddressOfINIvalue) As Integer
			Dim iValue As Integer = 0
			Dim iTempValue As Integer = 0
			If Me.getOptionAsInteger(objAddress, iTempValue) Then
				iValue = iTempValue
			End If

			Return iValue
		End Function

		Public Function getOptionAsDouble(ByVal objAddress As classAddressOfINIvalue, ByRef dblValue As Double) As Boolean
			Dim bReturnSuccess As Boolean
			Dim sValue As String = ""
			bReturnSuccess = getOptionAsString(objAddress, sValue)

			' neuen Double-Value setzen.
			Try
				' Parsed with the current culture, the same culture that setOptionAsDouble used to
				' write it. The value therefore round-trips only when reader and writer run under
				' the same culture.
				dblValue = CType(sValue, Double)
			Catch ex As Exception
				dblValue = 0
				bReturnSuccess = False
			End Try

			Return bReturnSuccess
		End Function
		Public Function getOptionAsDouble(ByVal objAddress As classAddressOfINIvalue) As Double
			Dim dblValue As Double = 0
			Dim dblTempValue As Double = 0

			If Me.getOptionAsDouble(objAddress, dblTempValue) Then
				dblValue = dblTempValue
			End If

			Return dblValue
		End Function

		Public Function getOptionAsLong(ByVal objAddress As classAddressOfINIvalue, ByRef lValue As Long) As Boolean
			Dim bReturnSuccess As Boolean
			Dim sValue As String = ""
			bReturnSuccess = getOptionAsString(objAddress, sValue)

			' neuen Long-Value setzen.
			Try
				lValue = CType(sValue, Long)
			Catch ex As Exception
				lValue = 0
				bReturnSuccess = False
			End Try

			Return bReturnSuccess
		End Function
		Public Function getOptionAsLong(ByVal objAddress As classAddressOfINIvalue) As Long
			Dim lValue As Long = 0
			Dim lTempValue As Long = 0

			If Me.getOptionAsLong(objAddress, lTempValue) Then
				lValue = lTempValue
			End If

			Return lValue
		End Function

		Public Function getOptionAsDate(ByVal objAddress As classAddressOfINIvalue, ByRef dtValue As Date) As Boolean
			Dim bReturnSuccess As Boolean
			Dim sValue As String = ""
			bReturnSuccess = getOptionAsString(objAddress, sValue)

			' neuen Date-Value setzen. ** Deutsches Datum
			Try
				' With True, user overrides of the de-DE settings on this machine apply when de-DE
				' is also the user's culture.
				Dim ci As New System.Globalization.CultureInfo("de-DE", True)
				' AdjustToUniversal converts to UTC only when the text carries a zone offset.
				dtValue = Date.Parse(sValue, ci, System.Globalization.DateTimeStyles.AdjustToUniversal)
			Catch ex As Exception
				' On failure, including a missing key, the result is Date.MinValue and False.
				dtValue = Date.MinValue
				bReturnSuccess = False
			End Try

			Return bReturnSuccess
		End Function
		Public Function getOptionAsDate(ByVal objAddress As classAddressOfINIvalue) As Date
			Dim dtValue As Date = Date.MinValue
			Dim dtTempValue As Date = Date.MinValue

			If Me.getOptionAsDate(objAddress, dtTempValue) Then
				dtValue = dtTempValue
			End If

			Return dtValue
		End Function

	End Class ' classFileContent

	''' <summary>Klasse für Zeilen-Objekte</summary>
	Private MustInherit Class classLine

		''' <summary>Kommentar attribute</summary>
		Protected _sComment As String

		''' <summary>Fügt die Zeile zusammen für Ausgabe</summary>
		Public MustOverride Function buildRealLine() As String

		''' <summary>Ist eine Caption</summary>
		Public MustOverride Function isCaption() As Boolean

		''' <summary>Ist eine Definition/Key-Value-Pair</summary>
		Public MustOverride Function isKeyValuePair() As Boolean

		''' <summary>Ist ein Kommentar</summary>
		Public MustOverride Function isComment() As Boolean

		Protected Sub New()
		End Sub

		Public Shared Function scanAndBuildNewLine(ByVal sLine As String) As classLine
			' Lines matching none of the three patterns return Nothing and are never stored, so
			' blank lines and malformed lines are lost when the file is written back.
			scanAndBuildNewLine = Nothing

			Dim objLine As classLine = interpretLineAsCaption(sLine)
			If objLine IsNot Nothing Then
				scanAndBuildNewLine = objLine
			Else
				' Order matters: a line is tested as a key pair only after the caption test fails,
				' and as a comment only after both fail. A comment line that contains '=' is
				' therefore kept as a key pair whose key starts with the marker.
				objLine = interpretLineAsKeyValuePair(sLine)
				If objLine IsNot Nothing Then
					scanAndBuildNewLine = objLine
				Else
					objLine = interpretLineAsComment(sLine)
					If objLine IsNot Nothing Then
						scanAndBuildNewLine = objLine
					End If
				End If
			End If
		End Function

		Public Shared Function interpretLineAsCaption(ByVal sLine As String) As classLine
			interpretLineAsCaption = Nothing

			' Prüfe zugehörigkeit
			' Bestehende INI-Strukturen:
			' (visueller Aufbau)
			'   [Captionname] #Kommentar
			'		KEY=VALUE #Kommentar
			Dim regexLine As Regex = New Regex("^[ \t]*(\[(?<caption>([^\]])+)\]){1}(\s*[#;](?<comment>.*))?[ \t]*$")
			Dim sComment As String
			' The pattern is built on every call; the caption may not contain ']'.
			Dim objMatch As Match = regexLine.Match(sLine)
			If (objMatch.Success) Then
				' Regular Expression matched
				Dim sCaption As String = objMatch.Groups("caption").Value
				sComment = objMatch.Groups("comment").Value

				' The caption is trimmed, so "[ Main ]" is found by the address caption "main".
				' Any text after ']' other than spaces must start with '#' or ';', otherwise the
				' line is not a caption.
				interpretLineAsCaption = New classLineCaption(sCaption.Trim(), sComment)
			End If
		End Function

		Public Shared Function interpretLineAsKeyValuePair(ByVal sLine As String) As classLine
			interpretLineAsKeyValuePair = Nothing

			' Prüfe zugehörigkeit
			' Bestehende INI-Strukturen:
			' (visueller Aufbau)
			'   [Captionname] #Kommentar
			'		KEY=VALUE #Kommentar
			Dim regexLine As Regex = New Regex("^[ \t]*(?<key>([^=])+)=(?<value>([^#;])+)?(\s*[#;](?<comment>.*))?$")
			Dim sComment, sValue As String
			' The key ends at the first '='; the value may contain '=' but not '#' or ';', so
			' "url=a=b" gives key "url" and value "a=b".
			Dim objMatch As Match = regexLine.Match(sLine)
			If (objMatch.Success) Then
				' Regular Expression matched
				Dim sKey As String = objMatch.Groups("key").Value
				' The key is trimmed and the value loses the spaces before a trailing comment:
				' "a = 5 #x" gives key "a" and value " 5".
				sValue = objMatch.Groups("value").Value.TrimEnd()
				sComment = objMatch.Groups("comment").Value

				interpretLineAsKeyValuePair = New classLineKeyValuePair(sKey.Trim(), sValue, sComment)
			End If
		End Function

		Public Shared Function interpretLineAsComment(ByVal sLine As String) As classLine
			interpretLineAsComment = Nothing

			' Prüfe zugehörigkeit
			' Bestehende INI-Strukturen:
			' (visueller Aufbau)
			'	 ;Kommentare
			'	 '#Kommentar
			Dim regexLine As Regex = New Regex("^[ \t]*[#;](?<comment>.*)?$")
			' Only '#' and ';' mark a comment line. The text after the marker is kept as is.
			Dim objMatch As Match = regexLine.Match(sLine)
			If (objMatch.Success) Then
				' Regular Expression matched

				' Hinzufügen
				interpretLineAsComment = New classLineComment(objMatch.Groups("comment").Value)
			End If
		End Function

		Public Function getComment() As String
			Return Me._sComment
		End Function

	End Class 'classLine

	''' <summary>Klasse für Caption-Objekte</summary>
	Private Class classLineCaption
		Inherits classLine

		''' <summary>Caption-Value</summary>
		Private _sCaption As String

		''' <param name="sCaption">Caption-Value</param>
		''' <param name="sComment">Kommentar</param>
		Public Sub New(ByVal sCaption As String, Optional ByVal sComment As String = "")
			Me._sCaption = sCaption
			Me._sComment = sComment
		End Sub

		Public Overrides Function buildRealLine() As String
			Dim sRealLine As String = "[" + Me._sCaption + "]"

			If Me._sComment.Length > 0 Then
				' The " #" separator is consumed again by \s* when read, so the comment text
				' round-trips unchanged.
				sRealLine += " #" + Me._sComment
			End If

			Return sRealLine
		End Function

		Public Overrides Function isCaption() As Boolean
			Return True
		End Function

		Public Overrides Function isKeyValuePair() As Boolean
			Return False
		End Function

		Public Overrides Function isComment() As Boolean
			Return False
		End Function

		''' <summary>
		''' The original spelling is kept for output; only comparisons use the lowercased form.
		''' </summary>
		Public Function getCaption() As String
			Return Me._sCaption.ToLower()
		End Function

	End Class

	''' <summary>Klasse für Key/Value-Pair-Objekte</summary>
	Private Class classLineKeyValuePair
		Inherits classLine

		''' <summary>Key</summary>
		Private _sKey As String

		''' <summary>Value</summary>
		Private _sValue As String


		''' <param name="sKey">Key</param>
		''' <param name="sValue">Value</param>
		''' <param name="sComment">Kommentar</param>
		Public Sub New(ByVal sKey As String, ByVal sValue As String, Optional ByVal sComment As String = "")
			Me._sKey = sKey
			Me._sValue = sValue
			Me._sComment = sComment
		End Sub

		Public Overrides Function buildRealLine() As String
			' The leading space indents pairs under their caption. The read pattern strips it
			' again through [ \t]*.
			Dim sRealLine As String = " " + Me._sKey + "=" + Me._sValue

			If Me._sComment.Length > 0 Then
				sRealLine += " #" + Me._sComment
			End If

			Return sRealLine
		End Function

		Public Overrides Function isCaption() As Boolean
			Return False
		End Function

		Public Overrides Function isKeyValuePair() As Boolean
			Return True
		End Function

		Public Overrides Function isComment() As Boolean
			Return False
		End Function

		Public Function getKey() As String
			Return Me._sKey.ToLower()
		End Function

		Public Function getValue() As String
			Return Me._sValue
		End Function

	End Class

	''' <summary>Klasse für Kommentar-Objekte</summary>
	Private Class classLineComment
		Inherits classLine

		''' <param name="sComment">Kommentar</param>
		Public Sub New(ByVal sComment As String)
			Me._sComment = sComment
		End Sub

		Public Overrides Function buildRealLine() As String
			' Always written with '#', so a ';' comment comes back as '#', and its leading
			' indentation is lost.
			Return "#" + Me._sComment
		End Function

		Public Overrides Function isCaption() As Boolean
			Return False
		End Function

		Public Overrides Function isKeyValuePair() As Boolean
			Return False
		End Function

		Public Overrides Function isComment() As Boolean
			Return True
		End Function

	End Class

#End Region

End Class
End Namespace
