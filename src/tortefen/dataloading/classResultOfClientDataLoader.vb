Option Explicit On
Imports daldatro.library.crypto

Namespace tortefen.dataloading
''' <summary>
''' Holds the result of one server request for a client data transfer, plus the connection details
''' it used.
''' </summary>
Public Class classResultOfClientDataLoader

	' ATTRIBUTE DER UEBERGEORDNETEN SERVERANFRAGE

	Private	shErrorCode				As Int16																												'Kennzahl für den Erfolg der Abfrage
	Private	sMessage					As String																												'Meldung bei Ausführung

	Private	sHostname					As String																												'Hostname oder IP-Adresse
	Private	iTCPport					As Int32																												'Angabe des TCP-Ports
	Private	dtTransferDate		As Date																												'Datum und Uhrzeit der Datenübertragung
	Private	sTransferCode			As String																												'Transportcode für die zu übertragenden Daten
	Private	sTransferData			As String																												'enthält die erhaltene SQL-Abfrage (wenn alles erfolgreich abgewickelt werden konnte)


	' METHODEN ZUM SETZEN UND ABFRAGEN DER ATTRIBUTE


	Public	Sub New()
		' ErrorCode starts at 999 and TCPport at -1; both keep these values until a caller sets
		' them.
		shErrorCode = 999
		sMessage		= ""
		sHostname		= Nothing
		iTCPport		= -1
	End Sub

	Public	Property ErrorCode()	As Int16
		Get
			Return shErrorCode
		End Get
		Set(Value As Int16)
			shErrorCode = Value
		End Set
	End Property

	Public	Property Message()	As String
		Get
			Return sMessage
		End Get
		Set(Value As String)
			sMessage = Value
		End Set
	End Property

	Public	Property Hostname()	As String
		Get
			Return sHostname
		End Get
		Set(Value As String)
			sHostname = Value
		End Set
	End Property

	Public	Property TCPport() 	As Int32
		Get
			Return iTCPport
		End Get
		Set(Value As Int32)
			iTCPport = Value
		End Set
	End Property

	Public	Property TransferDate()	As Date
		Get
			Dim dtReturn As Date = Nothing
			' An unset date equals the default Date value, so the getter returns that default when
			' no date was set.
			If dtTransferDate <> Nothing	Then	dtReturn = dtTransferDate																		'Datumswert übernehmen
			Return dtReturn
		End Get
		Set(Value As Date)
			dtTransferDate = Value
		End Set
	End Property

	Public	Property TransferCode()	As String
		Get
			Dim	sReturn As String = Nothing
			If sTransferCode IsNot Nothing	Then	sReturn = sTransferCode
			Return	sReturn
		End Get
		Set(Value As String)
			sTransferCode = Value
		End Set
	End Property

	Public	Property TransferData()	As String
		Get
			Dim	sReturn As String = Nothing
			If sTransferData IsNot Nothing	Then	sReturn = sTransferData
			Return	sReturn
		End Get
		Set(Value As String)
			sTransferData = Value
		End Set
	End Property

	''' <summary>
	''' The checksum is recomputed from the current TransferData on every call, so it changes
	''' whenever TransferData is reassigned.
	''' </summary>
	Public	Function	getChecksumOfTransferData()	As	String
		Return	classHashfunctions.generateSHA1hash(TransferData, False)
	End Function

End Class
End Namespace
