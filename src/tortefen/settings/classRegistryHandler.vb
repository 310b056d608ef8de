Option Compare Text
Option Explicit On
Option Strict On


Imports System.Text.RegularExpressions

Imports daldatro.tortefen

Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.library.filesystem
Imports daldatro.library.general
Imports daldatro.library.windows
Imports daldatro.library.windows.classRegistry


Namespace tortefen.settings


    Public Class classRegistryHandler

#Region "Constants"

        'Pfad für Einstellungen und Daten in der Registry;
        ' Warnung: Wenn das Argument "jemals" geändert wird wegen Umbenennung des Programms, dann so ändern
        ' dass möglichst keine Rückschlüsse auf "torteFen" gezogen werden können!

        ' Präfix der Registry für allgemeine Informationen und Daten zum Arbeiten des Admin-Programms
        Private Const constSoftwarePathUser As String = _
            "HKEY_CURRENT_USER\Software\daldatro"

        ' Anwendungsmodus
        Private Const constPathApplicationMode As String = _
            "appmode"

        ' Debugmodus
        Private Const constPathDebugMode As String = _
            "debugmode"

        ' Versionsnummer des Programms
        Private Const constPathVersion As String = _
            "version"               'Release, Weitere mögliche Ergänzungen: Beta, RC1 ...

        ' Präfix der Registry, in welches Verzeichnis und  wann das Programm installiert wurde
        Private Const constPathInstallDirectory As String = _
            "installDir"
        Private Const constPathInstallInfo As String = _
            "installInfo"

        ' Implizit definierter Input/Output-Prefix für Instruktionen
        Private Const constPathData As String = _
            "data"

        ' Nutzerdaten für den Dateiserver
        Private Const constPathDataUserID As String = _
            "userID"
        Private Const constPathDataUserPassword As String = _
            "userPassword"

        ' Zeitpunkt, Code und Daten der letzten Übertragung
        Private Const constPathDataTransferDate As String = _
            "transferDate"
        Private Const constPathDataTransferCode As String = _
            "transferCode"
        Private Const constPathDataTransferData As String = _
            "transferData"

        ' Einstellen von allgemeinen Parametern der Anwendung, welche also den Nutzer nichts angehen
        Private Const constPathSettings As String = _
            "settings"

        ' Aktive Hierarchieebenen-Definitionsdatei
        Private Const constPathSettingsActiveHierarchy As String = _
            "activeHierarchy"

        ' Port-Selektion und zuletzt verwendeter Port
        Private Const constPathSettingsPortSelection As String = _
            "portselection"
        Private Const constPathSettingsPortSelectionMethode As String = _
            "methode"               'MANUAL (Manuelle Selektion), AUTO (Automatische Selektion)
        Private Const constPathSettingsPortSelectionSelectedPort As String = _
            "selectedPort"          '<USHORT> gewünschte Portnummer
        Private Const constPathSettingsPortSelectionLastUsedPort As String = _
            "lastUsedPort"          '<USHORT> zuletzt von der Anwendung eingenommene Portnummer


        'Selbsdefinierte Parameter
        Private Const constPathRepresentation As String = _
            "representation"

        ' Opazität/Transparenz des Beispielprogramms
        Private Const constPathRepresentationOpacity As String = _
            "opacity"
        Private Const constOpacityStandardValueInPercent As Integer = 80
        Private Const constOpacityMinimumInPercent As Integer = 30
        Private Const constOpacityMaximumInPercent As Integer = 100

        ' Größe des Buttons
        Private Const constPathRepresentationButtonSize As String = _
            "buttonSize"
        Private Const constButtonSizeStandardValueInPixel As Integer = 80
        Private Const constButtonSizeMinimumInPixel As Integer = 210
        Private Const constButtonSizeMaximumInPixel As Integer = 450


        'Log-Informationen
        Private Const constPathInternalLog As String = _
            "log"


        'String wenn kein Eintrag vorhanden wäre
        Private Const constNullEncryptionKey As String = "Es wurde keine Zeit definiert."

#End Region 'Konstanten               ........................................................................

#Region "Properties"

        ''' <summary>
        ''' Liefert den Pfad in die Registrystruktur ab HKEY_CURRENT_USER.
        ''' </summary>
        ''' <returns>Pfad, beginnend ab 'HKEY_CURRENT_USER'</returns>
        Public Shared ReadOnly Property SoftwarePathUser() As String
            Get
                Return constSoftwarePathUser
            End Get
        End Property

#End Region 'Eigenschaften        ........................................................................

#Region "Functions"

        ''' <summary>
        ''' Initialisiert die programmspezifischen Registry-Daten.
        ''' Wichtiger Hinweis: Es sollte explizit die Functions-Überladung mit den zwei Parametern verwendet werden!
        ''' </summary>
        Private Shared Sub initializeProgramData()
            initializeProgramData(Nothing, False)
        End Sub


        ''' <summary>
        ''' Initialisiert die programmspezifischen Registry-Daten.
        ''' </summary>
        ''' <param name="objInternalLog">Log-Objekt, um Informationen über den Prozess zu schreiben</param>
        Public Shared Sub initializeProgramData(ByRef objInternalLog As classInternalLog)
            initializeProgramData(objInternalLog, False)
        End Sub

        ''' <summary>
        ''' Initialisiert die programmspezifischen Registry-Daten.
        ''' Wichtiger Hinweis: Es sollte explizit die Functions-Überladung mit den zwei Parametern verwendet werden!
        ''' </summary>
        ''' <param name="bOverwriteData">True, wenn die Konfigurations-Zeichenketten mit Default-Werten überschrieben werden sollen</param>
        Private Shared Sub initializeProgramData(ByVal bOverwriteData As Boolean)
            initializeProgramData(Nothing, bOverwriteData)
        End Sub

        ''' <summary>
        ''' Initialisiert die programmspezifischen Registry-Daten.
        ''' </summary>
        ''' <param name="objInternalLog">Log-Objekt, um Informationen über den Prozess zu schreiben</param>
        ''' <param name="bOverwriteData">True, wenn die Konfigurations-Zeichenketten mit Default-Werten überschrieben werden sollen</param>
        Public Shared Sub initializeProgramData(ByRef objInternalLog As classInternalLog, _
                                                ByVal bOverwriteData As Boolean)

            ' Dies ist die Basis-Initialisierungsroutine, welche für alle Programmarten aufgerufen werden muss!

            Dim strRegKey As String
            Dim strRegValue As String


            ' Programmspezifische Registry-Pfade definieren:
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName

            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If

            ' Version des Programms
            strRegValue = constPathVersion

            If Not (existsValue(strRegKey, strRegValue)) _
            Or bOverwriteData Then
                setStringValue(strRegKey, strRegValue, classBaseData.Version)
            End If

            ' Verzeichnis, in welchem das Programm installiert wurde
            strRegValue = constPathInstallDirectory

            If Not (existsValue(strRegKey, strRegValue)) _
            Or bOverwriteData Then
                setStringValue(strRegKey, strRegValue, "")
            End If

            ' Installationsinformationen (Zeitpunkt, Verzeichnisse etc.)
            strRegValue = constPathInstallInfo

            If Not (existsValue(strRegKey, strRegValue)) _
            Or bOverwriteData Then
                setStringValue(strRegKey, strRegValue, "")
            End If


            ' Implizit definierter Input/Output-Prefix für Nutzerdaten unsw.
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & "\" & constPathData

            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If

            ' UserID des Adminprogramms, Passwort, Datum usw.
            strRegValue = constPathDataUserID

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If

            strRegValue = constPathDataUserPassword

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If

            strRegValue = constPathDataTransferDate

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If


            strRegValue = constPathDataTransferData

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If


            ' Einstellen von Startmodi und weiterer allgemeiner Parameter der Anwendung
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings


            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If


            strRegValue = constPathSettingsActiveHierarchy

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If


            ' Auswahl der Port-Nummern
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & _
                        "\" & constPathSettingsPortSelection

            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If


            ' Erzeuge relevante Werte für aktuelle Anwendungsnutzung
            strRegValue = constPathSettingsPortSelectionMethode

            If Not (existsValue(strRegKey, strRegValue)) Then
                setStringValue(strRegKey, strRegValue, "")
            End If


            strRegValue = constPathSettingsPortSelectionSelectedPort

            If Not (existsValue(strRegKey, strRegValue)) Then
                setDWordValue(strRegKey, strRegValue, 0)
            End If

            strRegValue = constPathSettingsPortSelectionLastUsedPort

            If Not (existsValue(strRegKey, strRegValue)) Then
                setDWordValue(strRegKey, strRegValue, 0)
            End If


            ' Parameter für die Repräsentation des Programms mit Standardwerten belegen
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathRepresentation

            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If


            ' Opazität/Transparenz des Beispielprogramms
            strRegValue = constPathRepresentationOpacity

            If Not (existsValue(strRegKey, strRegValue)) Then
                setDWordValue(strRegKey, strRegValue, OpacityStandardValueInPercent)
            End If

            ' Größe des Buttons
            strRegValue = constPathRepresentationButtonSize

            If Not (existsValue(strRegKey, strRegValue)) Then
                setDWordValue(strRegKey, strRegValue, ButtonSizeStandardValueInPixel)
            End If

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathInternalLog

            If Not (existsKey(strRegKey)) Then
                createKey(strRegKey)
            End If


            ' Log-Reset
            If Not (objInternalLog Is Nothing) Then
                objInternalLog.reset()
            End If

        End Sub


        ''' <summary>
        ''' Löscht alle Daten für das Programm aus der Registry;
        ''' Es wird die allgemeinste Einstufigkeit von Konfigurationsdaten angenommen;
        ''' sprich: es wird - falls vorhanden - immer nur auf die Nutzerdaten zugegriffen.
        ''' </summary>
        Public Shared Sub deleteProgramData()
            Dim strRegKey As String
            Dim strRegValue As String
            Dim byVariation As Byte
            Dim arrsSubKeys() As String

            ' 1. Zunächst die Daten von den untersten Ebenen hierarchisch aufwärts löschen


            ' Zunächst Programm-Logdaten löschen
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathInternalLog

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If

            ' Repräsentationsdaten löschen

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathRepresentation

            For byVariation = 1 To 2
                strRegValue = ""

                Select Case byVariation
                    Case 1
                        strRegValue = constPathRepresentationOpacity
                    Case 2
                        strRegValue = constPathRepresentationButtonSize
                End Select

                If strRegValue <> "" Then
                    If existsValue(strRegKey, strRegValue) Then
                        deleteValue(strRegKey, strRegValue)
                    End If
                End If
            Next byVariation

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If


            ' Einstellen von allgemeinen Parametern der Anwendung, welche also den Nutzer nicht angehen
            ' Muss vor den settings gelöscht werden
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & _
                        "\" & constPathSettingsPortSelection

            For byVariation = 1 To 3
                strRegValue = ""

                Select Case byVariation
                    Case 1
                        strRegValue = constPathSettingsPortSelectionMethode
                    Case 2
                        strRegValue = constPathSettingsPortSelectionSelectedPort
                    Case 3
                        strRegValue = constPathSettingsPortSelectionLastUsedPort
                End Select

                If strRegValue <> "" Then
                    If existsValue(strRegKey, strRegValue) Then
                        deleteValue(strRegKey, strRegValue)
                    End If
                End If
            Next byVariation

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If


            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings

            For byVariation = 1 To 1
                strRegValue = ""

                If byVariation = 1 Then
                    strRegValue = constPathSettingsActiveHierarchy
                End If

                If strRegValue <> "" Then
                    If existsValue(strRegKey, strRegValue) Then
                        deleteValue(strRegKey, strRegValue)
                    End If
                End If
            Next byVariation

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If


            ' Implizit definierter Input/Output-Prefix für Nutzerdaten unsw.
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathData


            For byVariation = 1 To 4
                strRegValue = ""

                Select Case byVariation
                    Case 1
                        strRegValue = constPathDataUserID
                    Case 2
                        strRegValue = constPathDataUserPassword

                    Case 3
                        strRegValue = constPathDataTransferDate
                    Case 4
                        strRegValue = constPathDataTransferData
                End Select


                If strRegValue <> "" Then
                    If existsValue(strRegKey, strRegValue) Then
                        deleteValue(strRegKey, strRegValue)
                    End If
                End If
            Next byVariation

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If

            ' Basisdaten des Programms
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName

            For byVariation = 1 To 3
                strRegValue = ""

                Select Case byVariation
                    Case 1
                        strRegValue = constPathVersion
                    Case 2
                        strRegValue = constPathApplicationMode
                    Case 3
                        strRegValue = constPathDebugMode
                End Select


                If strRegValue <> "" Then
                    If existsValue(strRegKey, strRegValue) Then
                        deleteValue(strRegKey, strRegValue)
                    End If
                End If
            Next byVariation

            If existsKey(strRegKey) Then
                deleteKey(strRegKey)
            End If


            ' 2. dann den übergeordneten Schlüssel löschen, wenn er keine
            ' weiteren Unterschlüssel mehr enthält

            strRegKey = constSoftwarePathUser

            arrsSubKeys = classRegistry.getSubKeyList(strRegKey)

            If Not arrsSubKeys Is Nothing Then
                If arrsSubKeys.Length = 0 Then
                    classRegistry.deleteKey(strRegKey)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Überprüft ob die Umgebung-Daten in der Registry definiert sind
        ''' (Registry-Manipulation-Funktionen verwenden, um das zu überprüfen).
        ''' </summary>
        ''' <returns>True, wenn die Umgebungsdaten vorhanden sind, sonst False </returns>
        ''' <remarks>---</remarks>
        Public Shared Function areProgrammDataDefined() As Boolean
            Dim bDefined As Boolean = False

            Dim strRegKey As String

            ' Muss hier als Argument kein zusätzlicher Check gemacht werden, weil das Programm selbst
            ' nur diese Daten in dieser Lage im Registry hinterlassen soll und überhaupt einen konstanten Übergang
            ' und keine temporären Sprünge der Daten zu anderen Registry-Levels schafft
            strRegKey = "HKEY_CURRENT_USER\Software\daldatro\" & _
                        classBaseData.ProgName

            ' let's check if path is available as it is supposed to be
            If existsKey(strRegKey) Then
                bDefined = True
            End If

            Return bDefined
        End Function


        ''' <summary>
        ''' Erstellt einen Key mit dem die Werte der zu verschlüsselnden Daten ver- bzw. entschlüsselt
        ''' werden können. Dieser Key ist nicht im Registry zu finden.
        ''' </summary>
        ''' <returns>Schlüssel als SHA1Hash</returns>
        Public Shared Function generateEncryptionKeyForUserData() As String
            Dim strEncryptionKey As String
            Dim dtmTransferDate As DateTime

            ' Zeitpunkt der letzten Übertragung als Dateneingabestring für einen relativ
            ' starken Hashwert verwenden --- als Verschlüsselung der Daten der Benutzerdaten
            strEncryptionKey = constNullEncryptionKey
            dtmTransferDate = TransferDate

            ' Aber nur, wenn der zugehörige Zeitpunkt auch bekannt ist
            If dtmTransferDate <> Nothing Then
                strEncryptionKey = CStr(dtmTransferDate.ToUniversalTime)
            End If

            strEncryptionKey = classHashfunctions.generateSHA1hash(strEncryptionKey, False)

            Return strEncryptionKey
        End Function


        ''' <summary>
        ''' Liefert oder setzt den Programmstart-Modus.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Property ApplicationMode() As enumApplicationModes
            Get
                Dim objApplicationMode As enumApplicationModes
                Dim strValue As String
                Dim strRegKey As String
                Dim strRegValue As String

                objApplicationMode = enumApplicationModes.appmRealMode
                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathApplicationMode

                If existsValue(strRegKey, strRegValue) Then
                    strValue = getStringValue(strRegKey, strRegValue)

                    If strValue = "normal" Then
                        objApplicationMode = enumApplicationModes.appmNormal
                    ElseIf strValue = "realmode" Or strValue = "real" Then
                        objApplicationMode = enumApplicationModes.appmRealMode
                    ElseIf strValue = "testmode" Or strValue = "test" Then
                        objApplicationMode = enumApplicationModes.appmTestMode
                    End If
                End If

                Return objApplicationMode
            End Get
            Set(ByVal objApplicationMode As enumApplicationModes)
                Dim strRegKey As String
                Dim strRegValue As String

                Dim strValue As String

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathApplicationMode

                If Not (existsKey(strRegKey)) Then
                    initializeProgramData(False)
                End If

                Select Case objApplicationMode
                    Case enumApplicationModes.appmNormal
                        strValue = "normal"
                        setStringValue(strRegKey, strRegValue, strValue)
                    Case enumApplicationModes.appmRealMode
                        strValue = "realmode"
                        setStringValue(strRegKey, strRegValue, strValue)
                    Case enumApplicationModes.appmTestMode
                        strValue = "testmode"
                        setStringValue(strRegKey, strRegValue, strValue)
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Löscht den Programmstart-Modus.
        ''' </summary>
        ''' <remarks>---</remarks>
        Public Shared Sub deleteApplicationMode()
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
            strRegValue = constPathApplicationMode

            If existsValue(strRegKey, strRegValue) Then
                deleteValue(strRegKey, strRegValue)
            End If
        End Sub


        ''' <summary>
        ''' Liefert oder setzt den Debug-Modus des Programms.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Property DebugMode() As enumDebugModes
            Get
                Dim objDebugMode As enumDebugModes
                Dim strValue As String
                Dim strRegKey As String
                Dim strRegValue As String

                objDebugMode = enumDebugModes.debmNone
                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathDebugMode

                If existsValue(strRegKey, strRegValue) Then
                    strValue = getStringValue(strRegKey, strRegValue)

                    If strValue = "none" Then
                        objDebugMode = enumDebugModes.debmNone
                    ElseIf strValue = "normal" Then
                        objDebugMode = enumDebugModes.debmNormal
                    ElseIf strValue = "extended" Then
                        objDebugMode = enumDebugModes.debmExtended
                    ElseIf strValue = "complete" Then
                        objDebugMode = enumDebugModes.debmComplete
                    End If
                End If

                Return objDebugMode
            End Get
            Set(ByVal objDebugMode As enumDebugModes)
                Dim strRegKey As String
                Dim strRegValue As String

                Dim strValue As String

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathDebugMode

                If Not (existsKey(strRegKey)) Then
                    initializeProgramData(False)
                End If

                Select Case objDebugMode
                    Case enumDebugModes.debmNone
                        strValue = "none"
                        setStringValue(strRegKey, strRegValue, strValue)
                    Case enumDebugModes.debmNormal
                        strValue = "normal"
                        setStringValue(strRegKey, strRegValue, strValue)
                    Case enumDebugModes.debmExtended
                        strValue = "extended"
                        setStringValue(strRegKey, strRegValue, strValue)
                    Case enumDebugModes.debmComplete
                        strValue = "complete"
                        setStringValue(strRegKey, strRegValue, strValue)
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Löscht den Debug-Modus.
        ''' </summary>
        ''' <remarks>---</remarks>
        Public Shared Sub deleteDebugMode()
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
            strRegValue = constPathDebugMode

            If existsValue(strRegKey, strRegValue) Then
                deleteValue(strRegKey, strRegValue)
            End If
        End Sub


        ''' <summary>
        ''' Liefert die Versionsnummer des Adminprogramms.
        ''' </summary>
        ''' <remarks>Default-Wert = classBaseData.Version</remarks>
        Public Shared Property Version() As classProgramVersion
            Get
                Dim objVersion As classProgramVersion
                Dim strVersion As String
                Dim strRegKey As String
                Dim strRegValue As String

                objVersion = Nothing

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathVersion

                If existsValue(strRegKey, strRegValue) Then
                    strVersion = getStringValue(strRegKey, strRegValue)

                    objVersion = New classProgramVersion(strVersion)
                End If

                Return objVersion
            End Get
            Set(ByVal objVersion As classProgramVersion)
                Dim strRegKey As String
                Dim strRegValue As String

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathVersion

                If Not (existsValue(strRegKey, strRegValue)) Then
                    initializeProgramData(False)
                End If

                If Not (objVersion Is Nothing) Then
                    setStringValue(strRegKey, strRegValue, objVersion.ToString)
                Else
                    setStringValue(strRegKey, strRegValue, classBaseData.Version)
                End If
            End Set
        End Property


        ''' <summary>
        ''' Liefert das Verzeichnis, in welchem das Programm installiert wurde; Gibt es
        ''' keinen definierten Wert für dieses Verzeichnis, dann wird Nothing zurückgegeben.
        ''' </summary>
        Public Shared Property InstallDirectory() As String
            Get
                Dim strInstallDirectory As String
                Dim strRegKey As String
                Dim strRegValue As String

                strInstallDirectory = Nothing
                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathInstallDirectory

                If existsValue(strRegKey, strRegValue) Then
                    strInstallDirectory = getStringValue(strRegKey, strRegValue)

                    strInstallDirectory = classPath.normalizePathInWindowsStyle(strInstallDirectory, True)
                End If

                Return strInstallDirectory
            End Get
            Set(ByVal strInstallDirectory As String)
                Dim strRegKey As String
                Dim strRegValue As String

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathInstallDirectory

                If Not (existsValue(strRegKey, strRegValue)) Then
                    initializeProgramData(False)
                End If

                If Not (strInstallDirectory Is Nothing) Then
                    setStringValue(strRegKey, strRegValue, strInstallDirectory)
                Else
                    setStringValue(strRegKey, strRegValue, "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Liefert die Liste mit Verzeichnissen, welche bei der Installation durch das Programm
        ''' angelegt wurden; Gibt es keinen Eintrag in der Registry, dann wird eine leere
        ''' Liste zurückgegeben.
        ''' </summary>
        Public Shared Property CreatedDirectories() As List(Of String)
            Get
                Dim strCombinedValue As String
                Dim strCDvalue As String
                Dim strRegKey As String
                Dim strRegValue As String

                Dim lstCD As New List(Of String)

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathInstallInfo

                If existsValue(strRegKey, strRegValue) Then
                    strCombinedValue = getStringValue(strRegKey, strRegValue)

                    ' Interessanten Block auslesen
                    strCDvalue = readValueFromCombinedValue(strCombinedValue, "CreatedDirectories")

                    If Not (strCDvalue Is Nothing) Then
                        classGenericLists.splitToList(lstCD, strCDvalue, New Regex("\|"))
                    End If
                End If

                Return lstCD
            End Get
            Set(ByVal lstCD As List(Of String))
                Dim strFusion As String
                Dim strCombinedValue As String

                Dim strRegKey As String
                Dim strRegValue As String

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
                strRegValue = constPathInstallInfo

                If Not (existsValue(strRegKey, strRegValue)) Then
                    initializeProgramData(False)
                End If

                If Not (lstCD Is Nothing) Then
                    strFusion = classGenericLists.fusionToString(lstCD, "|")

                    strCombinedValue = getStringValue(strRegKey, strRegValue)
                    strCombinedValue = writeValueInCombinedValue(strCombinedValue, "CreatedDirectories", strFusion)

                    setStringValue(strRegKey, strRegValue, strCombinedValue)
                Else
                    setStringValue(strRegKey, strRegValue, "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Hilfsfunktion, die aus einem kombinierten Wert (aus dem Registry) einen Inhalt
        ''' von einem Key ausliest.
        ''' </summary>
        ''' <param name="sInfoBlock">String mit Datenblock</param>
        ''' <param name="sKey">Schlussel, dessen Inhalt ausgelesen werden soll</param>
        ''' <returns>Zeichenkette als Datenblock oder Nothing, falls er nicht gefunden wurde</returns>
        Private Shared Function readValueFromCombinedValue(ByVal sInfoBlock As String, ByVal sKey As String) As String
            Dim strData As String
            Dim objMatch As Match

            strData = Nothing

            If Not (Regex.Match(sInfoBlock, "^[ ]*$").Success) Then
                sInfoBlock = classBase64Encoding.convertUTF8textFromBase64(sInfoBlock)

                objMatch = Regex.Match(sInfoBlock, "<" & sKey & ">(?<CD>[^<]+)<" & sKey & "/>")

                If objMatch.Success Then
                    strData = objMatch.Groups.Item("CD").Value
                End If
            End If

            Return strData
        End Function


        ''' <summary>
        ''' Hilfsfunktion, die einen Datenblock in einen kombinierten Wert einschreibt
        ''' </summary>
        ''' <param name="sInfoBlock">String mit Datenblock</param>
        ''' <param name="sKey">Schlussel, dessen Inhalt geschrieben werden soll</param>
        ''' <param name="sValue">Zeichenkette als Datenblock</param>
        ''' <returns>String als kombinierter Wert mit dem neuen Datenblock</returns>
        Private Shared Function writeValueInCombinedValue(ByVal sInfoBlock As String, _
                                                          ByVal sKey As String, ByVal sValue As String) As String
            Dim strText As String

            strText = readValueFromCombinedValue(sInfoBlock, sKey)
            sInfoBlock = classBase64Encoding.convertUTF8textFromBase64(sInfoBlock)

            If Not (strText Is Nothing) Then
                sInfoBlock = sInfoBlock.Replace("<" & sKey & ">" & strText & "<" & sKey & "/>", "")
            End If

            sInfoBlock = sInfoBlock & "<" & sKey & ">" & sValue & "<" & sKey & "/>"

            sInfoBlock = classBase64Encoding.convertUTF8textToBase64(sInfoBlock)

            Return sInfoBlock
        End Function


        ''' <summary>
        ''' Überprüft die Versionsnummer in der Registry gegen die Main-Version (einfacher Modus).
        ''' </summary>
        ''' <returns>0, wenn keine Daten in der Registry definiert wurden<br/>
        ''' 1, wenn die Versionsnummern gleich sind<br/>
        ''' 2, wenn die Version in der Registry höher ist<br/>
        ''' 3, wenn die Version in der Registry niedriger ist</returns>
        Public Shared Function identifyVersionChange() As Int16
            Return identifyVersionChange(True)
        End Function


        ''' <summary>
        ''' Überprüft die Versionsnummer gegen die Main-Version, ob eventuelle
        ''' Probleme auftauchen können beim Übergang nach einer Downgrade/Upgrade-Operation,
        ''' einfach bei einer Veränderung der Versionsnummer
        ''' </summary>
        ''' <returns>0, wenn keine Daten in der Registry definiert wurden<br/>
        ''' 1, wenn die Versionsnummern gleich sind<br/>
        ''' 2, bei einer Downdate-Operation (im einfachen Modus: Version in der Registry höher)<br/>
        ''' 3, bei einer Downgrade-Operation (im einfachen Modus: Version in der Registry niedriger)<br/>
        ''' 4, bei einer Update-Operation<br/>
        ''' 5, bei einer Upgrade-Operation</returns>
        Public Shared Function identifyVersionChange(ByVal bSimpleMode As Boolean) As Int16
            Dim objVersion1 As classProgramVersion
            Dim objVersion2 As classProgramVersion

            Dim strVersionRegistry As String
            Dim strRegKey As String
            Dim strRegValue As String

            Dim iState As Int16

            iState = 0

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName
            strRegValue = constPathVersion

            If existsValue(strRegKey, strRegValue) Then
                strVersionRegistry = getStringValue(strRegKey, strRegValue)

                objVersion1 = New classProgramVersion(strVersionRegistry)

                Dim objVersion1R, objVersion2R As classProgramVersion

                objVersion1R = New classProgramVersion(objVersion1.ToString)
                objVersion1R.reduceToMajorAndMinorVersion()

                objVersion2 = New classProgramVersion(classBaseData.Version)
                objVersion2R = New classProgramVersion(objVersion2.ToString)
                objVersion2R.reduceToMajorAndMinorVersion()


                If objVersion1 = objVersion2 Then
                    ' In Registry gleiche Version als Main-Version
                    iState = 1
                ElseIf objVersion1 > objVersion2 Then
                    ' In Registry höhere Version als Main-Version
                    If bSimpleMode Then
                        iState = 2
                    Else
                        If objVersion1R > objVersion2R Then
                            iState = 3
                        Else
                            iState = 2
                        End If
                    End If
                ElseIf objVersion1 < objVersion2 Then
                    ' In Registry geringere Version als Main-Version
                    If bSimpleMode Then
                        iState = 3
                    Else
                        If objVersion1R < objVersion2R Then
                            iState = 5
                        Else
                            iState = 4
                        End If
                    End If
                End If
            Else
                ' keine oder nicht genügende Definition in der Registry
            End If

            Return iState
        End Function

        ''' <summary>
        ''' Stellt fest, ob das Programm bereits initialisiert wurde (Versionsdaten in der Registry vorhanden).
        ''' </summary>
        ''' <returns>True, wenn eine Versionsnummer in der Registry definiert ist.</returns>
        Public Shared Function wasProgramInitialized() As Boolean
            Dim bChangeState As Boolean = False

            If identifyVersionChange() > 0 And identifyVersionChange() <= 3 Then
                bChangeState = True
            End If

            Return bChangeState
        End Function

        ''' <summary>
        ''' Stellt fest, ob das Programm downgedatet wurde
        ''' </summary>
        ''' <returns>True, wenn das Programm downgedatet wurde.</returns>
        Public Shared Function wasProgramDowndated() As Boolean
            Dim bChangeState As Boolean = False

            Select Case identifyVersionChange(False)
                Case 2
                    bChangeState = True
            End Select

            Return bChangeState
        End Function

        ''' <summary>
        ''' Stellt fest, ob das Programm gedowngradet wurde
        ''' </summary>
        ''' <returns>True, wenn das Programm gedowngradet wurde.</returns>
        Public Shared Function wasProgramDowngraded() As Boolean
            Dim bChangeState As Boolean = False

            Select Case identifyVersionChange(False)
                Case 3
                    bChangeState = True
            End Select

            Return bChangeState
        End Function

        ''' <summary>
        ''' Stellt fest, ob das Programm upgedatet wurde
        ''' </summary>
        ''' <returns>True, wenn das Programm upgedatet wurde.</returns>
        Public Shared Function wasProgramUpdated() As Boolean
            Dim bChangeState As Boolean = False

            Select Case identifyVersionChange(False)
                Case 4
                    bChangeState = True
            End Select

            Return bChangeState
        End Function

        ''' <summary>
        ''' Stellt fest, ob das Programm upgegradet wurde
        ''' </summary>
        ''' <returns>True, wenn das Programm upgegradet wurde.</returns>
        Public Shared Function wasProgramUpgrated() As Boolean
            Dim bChangeState As Boolean = False

            Select Case identifyVersionChange(False)
                Case 5
                    bChangeState = True
            End Select

            Return bChangeState
        End Function

        ''' <summary>
        ''' Liefert die Benutzer-ID für den Dateidienst.
        ''' </summary>
        ''' <returns>Entschlüsselte Benutzer-ID oder Leerstring</returns>
        Public Shared ReadOnly Property UserID() As String
            Get
                Dim strUserID As String
                Dim strRegKey As String
                Dim strRegValue As String

                strUserID = ""

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathData
                strRegValue = constPathDataUserID

                If existsValue(strRegKey, strRegValue) Then
                    strUserID = getStringValue(strRegKey, strRegValue)

                    ' die Daten mit dem Entschlüsselungs-Hashwert entschlüsseln
                    strUserID = classRC4Encryption.decryptString(generateEncryptionKeyForUserData(), _
                                                                 strUserID, _
                                                                 System.Text.Encoding.UTF8, True)
                    strUserID = CStr(strUserID)
                End If

                Return strUserID
            End Get
        End Property

        ''' <summary>
        ''' Liefert das letzte Passwort für den Dateidienstbenutzer.
        ''' </summary>
        ''' <returns>Entschlüsseltes Passwort oder Leerzeichenkette, wenn keine Daten vorhanden</returns>
        Public Shared ReadOnly Property UserPassword() As String
            Get
                Dim strUserPassword As String
                Dim strRegKey As String
                Dim strRegValue As String

                strUserPassword = ""

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathData
                strRegValue = constPathDataUserPassword

                If existsValue(strRegKey, strRegValue) Then
                    strUserPassword = getStringValue(strRegKey, strRegValue)

                    ' die Daten mit dem Entschlüsselungs-Hashwert entschlüsseln
                    strUserPassword = classRC4Encryption.decryptString(generateEncryptionKeyForUserData(), _
                                                                       strUserPassword, _
                                                                       System.Text.Encoding.UTF8, True)

                    strUserPassword = CStr(strUserPassword)
                End If

                Return strUserPassword
            End Get
        End Property

        ''' <summary>
        ''' Überprüft ob die Benutzer-ID gefüllt ist (Registry-Manipulation-Funktionen
        ''' verwenden, um das zu überprüfen).
        ''' </summary>
        ''' <returns>True, wenn die Benutzer-ID gefüllt ist, sonst False </returns>
        Public Shared Function areUserDataDefined() As Boolean
            Dim bDefined As Boolean = False

            If UserID.Trim.Length > 0 Then
                bDefined = True
            End If

            Return bDefined
        End Function

        ''' <summary>
        ''' Stellt die aktuellen Nutzerdaten verschlüsselt in der Registry bereit.
        ''' </summary>
        ''' <param name="sUserID"></param>
        ''' <param name="sUserPassword"></param>
        ''' <remarks>Da die so abgelegten Nutzerdaten der Statusbildung dienen, die
        ''' bei einem Deinstallationsvorgang gelöscht werden sollen, liegen diese Daten über
        ''' der InstallInfo-Ebene im Registry</remarks>
        Public Shared Sub setUserData(ByVal sUserID As String, _
                                      ByVal sUserPassword As String)
            Dim strEncryptionKey As String
            Dim objEncObject As classRC4Encryption

            Dim strRegKey As String
            Dim strRegValue1, strRegValue2 As String

            ' Verschlüsseln
            strEncryptionKey = generateEncryptionKeyForUserData()
            objEncObject = New classRC4Encryption(strEncryptionKey, System.Text.Encoding.UTF8, True)

            sUserID = objEncObject.encryptString(sUserID)
            sUserPassword = objEncObject.encryptString(sUserPassword)

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathData

            strRegValue1 = constPathDataUserID
            strRegValue2 = constPathDataUserPassword

            If Not (existsValue(strRegKey, strRegValue1)) _
            Or Not (existsValue(strRegKey, strRegValue2)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue1, sUserID)
            setStringValue(strRegKey, strRegValue2, sUserPassword)
        End Sub


        ''' <summary>
        ''' Liefert den Zeitpunkt der letzten FTP-Strukturübertragung;
        ''' Wenn keine als Date definierte Zeichenkette vorhanden ist, wird 00:00:00 Uhr,
        ''' 1.1.0001 zurückgegeben.
        ''' </summary>
        Public Shared ReadOnly Property TransferDate() As DateTime
            Get
                Dim dtTransferDate As DateTime
                Dim strTransferDate As String
                Dim strRegKey As String
                Dim strRegValue As String

                dtTransferDate = New DateTime(0)

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathData
                strRegValue = constPathDataTransferDate

                If existsValue(strRegKey, strRegValue) Then
                    strTransferDate = getStringValue(strRegKey, strRegValue)

                    Dim cultInfo As New System.Globalization.CultureInfo("de-DE", True)

                    Try
                        dtTransferDate = DateTime.ParseExact(strTransferDate, "R", cultInfo)
                    Catch
                        dtTransferDate = Nothing
                    End Try
                End If

                Return dtTransferDate
            End Get
        End Property

        ''' <summary>
        ''' Liefert den Code der letzten FTP-Strukturübertragung;
        ''' Wenn kein Code definiert ist, dann wird Nothing zurückgegeben.
        ''' </summary>
        Public Shared ReadOnly Property TransferCode() As String
            Get
                Dim strTransferCode As String
                Dim strRegKey As String
                Dim strRegValue As String

                strTransferCode = Nothing

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathData
                strRegValue = constPathDataTransferCode

                If existsValue(strRegKey, strRegValue) Then
                    strTransferCode = getStringValue(strRegKey, strRegValue)
                End If

                Return strTransferCode
            End Get
        End Property

        ''' <summary>
        ''' Liefert das Infoblock der letzten FTP-Strukturübertragung;
        ''' Wenn kein Infoblock definiert ist, dann wird eine Leerzeichenkette zurückgegeben.
        ''' </summary>
        ''' <returns>Infoblock oder Leerzeichenkette, wenn der Wert nicht definiert ist</returns>
        Public Shared ReadOnly Property TransferData() As String
            Get
                Dim strTransferData As String

                strTransferData = ""

                If classFilesInUserProfileHandler.areTransferDataDefined Then
                    strTransferData = classFilesInUserProfileHandler.TransferData
                End If

                Return strTransferData
            End Get
        End Property

        ''' <summary>
        ''' Überprüft, ob die Dateidienst-relevanten Daten, also Infoblock, Zeitpunkt und Code, der letzten FTP-Strukturübertragung definiert sind.
        ''' </summary>
        ''' <returns>True, wenn die Dateidienst-Daten der letzten FTP-Strukturübertragung definiert sind, sonst False</returns>
        Public Shared Function areTransferDataDefined() As Boolean
            Dim bDefined As Boolean = False

            Dim dtTransferDate As DateTime
            Dim strTransferCode, strTransferData As String

            dtTransferDate = TransferDate
            strTransferCode = TransferCode
            strTransferData = ""

            If classFilesInUserProfileHandler.areTransferDataDefined Then
                strTransferData = classFilesInUserProfileHandler.TransferData
            End If

            ' Wenn alle nicht Leer sind und definiert so geben wir True zurück
            If strTransferCode Is Nothing Or strTransferData Is Nothing Then
                ' Skip area
            Else
                If dtTransferDate <> New DateTime(0) _
                And strTransferCode.Trim.Length > 0 _
                And strTransferData.Trim.Length > 0 Then
                    bDefined = True
                End If
            End If

            Return bDefined
        End Function

        ''' <summary>
        ''' Setzt die Daten zu der aktuell durchzuführenden Strukturübertragung und
        ''' zur Zuordnung zu einem Zeitpunkt.
        ''' </summary>
        ''' <param name="sTransferCode">Übertragungs-Code</param>
        ''' <param name="sTransferData">Informationen zu der Richtung und Ziel der Übertragung (Infoblock)</param>
        Public Shared Sub setTransferData(ByVal sTransferCode As String, _
                                          ByVal sTransferData As String)
            setTransferData(Now, sTransferCode, sTransferData)
        End Sub


        ''' <summary>
        ''' Setzt die Daten zu der aktuell durchzuführenden Strukturübertragung und
        ''' zur Zuordnung zu einem Zeitpunkt.
        ''' </summary>
        ''' <param name="dtTransferDate">Zeitstempel</param>
        ''' <param name="sTransferCode">Übertragungs-Code</param>
        ''' <param name="sTransferData">Informationen zu der Richtung und Ziel der Übertragung (Infoblock)</param>
        Public Shared Sub setTransferData(ByVal dtTransferDate As DateTime, _
                                          ByVal sTransferCode As String, _
                                          ByVal sTransferData As String)
            Dim strUserID As String
            Dim strUserPassword As String

            Dim strHierarchy As String
            Dim cultInfo As System.Globalization.CultureInfo
            Dim strTimeStamp As String

            Dim strRegKey As String
            Dim strRegValue As String

            ' Nutzerdaten mit dem alten Schlüssel lesen, da sich der Schlüssel mit dem
            ' neuen Zeitpunkt ändert; danach werden sie neu verschlüsselt abgelegt
            strUserID = UserID
            strUserPassword = UserPassword

            ' Aktive Hierarchie ebenfalls vorab sichern
            strHierarchy = ""

            If isActiveHierarchyDefined() Then
                strHierarchy = ActiveHierarchy
            End If

            ' Zeitpunkt als Zeichenkette im RFC1123-Format
            cultInfo = New System.Globalization.CultureInfo("de-DE", True)
            strTimeStamp = dtTransferDate.ToString("R", cultInfo)

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathData

            ' Zeitpunkt der Übertragung
            strRegValue = constPathDataTransferDate

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue, strTimeStamp)


            setUserData(strUserID, strUserPassword)


            If isActiveHierarchyDefined() Then
                setActiveHierarchy(strHierarchy)
            End If


            ' Übertragungs-Code
            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathData

            strRegValue = constPathDataTransferCode

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue, sTransferCode)


            ' Position der Übertragungsdaten in der Datei im Benutzerprofil
            strRegValue = constPathDataTransferData

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue, _
                           classFilesInUserProfileHandler.getFilePositionOfTransferData)

            classFilesInUserProfileHandler.setTransferData(sTransferData)
        End Sub


        ''' <summary>
        ''' Liefert die Definition der Aktiven Hierarchie.
        ''' </summary>
        ''' <returns>Zeichenkette mit Inhalt des Definitionsfeldes oder ein Leerzeichenkette, falls
        ''' der Wert nicht definiert ist</returns>
        ''' <remarks>Die Pfade sollten dabei mit einem Backslash bzw. Rückstrich (\) beginnen.</remarks>
        Public Shared ReadOnly Property ActiveHierarchy() As String
            Get
                Dim strActiveHierarchy As String

                strActiveHierarchy = ""

                If classFilesInUserProfileHandler.isActiveHierarchyDefined Then
                    strActiveHierarchy = classFilesInUserProfileHandler.ActiveHierarchy
                End If

                Return strActiveHierarchy
            End Get
        End Property

        ''' <summary>
        ''' Überprüft, ob eine nicht leere Aktive Hierarchie definiert wurde.
        ''' </summary>
        ''' <returns>True, wenn die Aktive Hierarchie definiert ist, sonst False</returns>
        Public Shared Function isActiveHierarchyDefined() As Boolean
            Dim bDefined As Boolean = False

            Dim strAHdefinition As String

            strAHdefinition = ""

            ' wenn die befragten Werte nicht gleich Null oder Nothing sind
            If classFilesInUserProfileHandler.isActiveHierarchyDefined Then
                strAHdefinition = classFilesInUserProfileHandler.ActiveHierarchy
            End If

            If Not (strAHdefinition Is Nothing) Then
                If strAHdefinition.Trim.Length > 0 Then
                    bDefined = True
                End If
            End If

            Return bDefined
        End Function

        ''' <summary>
        ''' Legt die Daten der Aktiven Hierarchie fest.
        ''' </summary>
        ''' <param name="sActiveHierarchy">Festzulegende Daten der Aktiven Hierarchie-ID</param>
        Public Shared Sub setActiveHierarchy(ByVal sActiveHierarchy As String)
            Dim strRegKey As String
            Dim strRegValue As String


            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings

            strRegValue = constPathSettingsActiveHierarchy

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            ' Position der Hierarchiedaten in der Datei im Benutzerprofil ablegen
            setStringValue(strRegKey, strRegValue, classFilesInUserProfileHandler.getFilePositionOfActiveHierarchy)

            classFilesInUserProfileHandler.setActiveHierarchy(sActiveHierarchy)
        End Sub


        ''' <summary>
        ''' Liefert den im Moment zur Selektion aktuell gestellten Port; ist keiner
        ''' definiert, wird 0 zurückgegeben.
        ''' </summary>
        ''' <returns>0, wenn keine Daten vorhanden sind, sonst den aktuellen Port.</returns>
        Public Shared ReadOnly Property SelectedPort() As UInt16
            Get
                Dim usValue, usRegistryValue As UInt16
                Dim strRegKey As String
                Dim strRegValue As String

                usValue = 0

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathSettings & _
                            "\" & constPathSettingsPortSelection

                strRegValue = constPathSettingsPortSelectionSelectedPort

                If existsValue(strRegKey, strRegValue) Then
                    usRegistryValue = CType(getDWordValue(strRegKey, strRegValue), UInt16)

                    Try
                        usValue = usRegistryValue
                    Catch
                    End Try
                End If

                Return usValue
            End Get
        End Property

        ''' <summary>
        ''' Liefert den im Moment gerade verwendeten Port, sonst wird 0 zurückgegeben.
        ''' </summary>
        ''' <returns>0, wenn keine Daten vorhanden sind, sonst den zuletzt verwendeten Port.</returns>
        Public Shared ReadOnly Property LastUsedPort() As UInt16
            Get
                Dim usValue, usRegistryValue As UInt16
                Dim strRegKey As String
                Dim strRegValue As String

                usValue = 0

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathSettings & _
                            "\" & constPathSettingsPortSelection

                strRegValue = constPathSettingsPortSelectionLastUsedPort

                If existsValue(strRegKey, strRegValue) Then
                    usRegistryValue = CType(getDWordValue(strRegKey, strRegValue), UInt16)

                    Try
                        usValue = usRegistryValue
                    Catch
                    End Try
                End If

                Return usValue
            End Get
        End Property

        ''' <summary>
        ''' Überprüft, ob die automatische Port-Selektion aktiviert ist.
        ''' </summary>
        ''' <returns>True, wenn die automatische Port-Selektion aktiv ist, sonst False</returns>
        Public Shared Function isAutomaticPortSelectionActivated() As Boolean
            Dim bActivated As Boolean = False

            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionMethode

            If existsValue(strRegKey, strRegValue) Then
                If Not getStringValue(strRegKey, strRegValue) = "MANUAL" Then
                    bActivated = True
                End If
            End If

            Return bActivated
        End Function

        ''' <summary>
        ''' Überprüft, ob die manuelle Port-Selektion aktiviert ist.
        ''' </summary>
        ''' <returns>True, wenn die manuelle Port-Selektion aktiv ist, sonst False</returns>
        Public Shared Function isManualPortSelectionActivated() As Boolean
            Dim bActivated As Boolean = False

            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionMethode

            If existsValue(strRegKey, strRegValue) Then
                If getStringValue(strRegKey, strRegValue) = "MANUAL" Then
                    bActivated = True
                End If
            End If

            Return bActivated
        End Function

        ''' <summary>
        ''' Aktiviert die automatische Port-Selektion durch die Setup-Applikation.
        ''' </summary>
        Public Shared Sub activateAutomaticPortSelection()
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionMethode

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue, "AUTO")
        End Sub

        ''' <summary>
        ''' Aktiviert die manuelle Port-Selektion durch die Setup-Applikation.
        ''' </summary>
        Public Shared Sub activateManualPortSelection(ByVal ushPort As UInt16)
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionMethode

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setStringValue(strRegKey, strRegValue, "MANUAL")

            setSelectedPort(ushPort)
        End Sub

        ''' <summary>
        ''' Setzt den angegebenen Port als den von der Setup-Applikation manuell selektierten.
        ''' </summary>
        Public Shared Sub setSelectedPort(ByVal ushPort As UInt16)
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionSelectedPort

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setDWordValue(strRegKey, strRegValue, ushPort)
        End Sub

        ''' <summary>
        ''' Setzt den aktuell von der Setup-Applikation verwendeten Port.
        ''' </summary>
        Public Shared Sub setLastUsedPort(ByVal ushPort As UInt16)
            Dim strRegKey As String
            Dim strRegValue As String

            strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                        "\" & constPathSettings & "\" & constPathSettingsPortSelection
            strRegValue = constPathSettingsPortSelectionLastUsedPort

            If Not (existsValue(strRegKey, strRegValue)) Then
                initializeProgramData(False)
            End If

            setDWordValue(strRegKey, strRegValue, ushPort)
        End Sub


        ''' <summary>
        ''' Liefert oder setzt die Deckungsabsolutmaßzahl der Opazität/Transparenz der Main-Form;
        ''' Der Wert liegt dann zwischen 0 (Nichts ist zu sehen) bis 1,0 (100%ige Opazität).
        ''' </summary>
        ''' <returns>Wert zwischen 0 und 1,0</returns>
        Public Shared Property OpacityAbsolute() As Double
            Get
                Return OpacityInPercent / 100
            End Get
            Set(ByVal dblValue As Double)
                OpacityInPercent = CByte(Math.Round(dblValue * 100, 0))
            End Set
        End Property

        ''' <summary>
        ''' Liefert die Deckung in Prozent (Wert >= constOpacityMinimumInPercent % 
        ''' und &lt;= constOpacityMaximumInPercent %, standardmäßig 30 % bis 100 %) 
        ''' der Main-Form.
        ''' </summary>
        ''' <returns>Wert zwischen 30 und 100</returns>
        Public Shared Property OpacityInPercent() As Byte
            Get
                Dim byValue As Byte
                Dim strRegKey As String
                Dim strRegValue As String

                byValue = OpacityStandardValueInPercent

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathRepresentation
                strRegValue = constPathRepresentationOpacity

                If existsValue(strRegKey, strRegValue) Then
                    Try
                        byValue = CType(getDWordValue(strRegKey, strRegValue), Byte)
                    Catch
                    End Try
                End If

                If byValue > OpacityMaximumInPercent Then
                    byValue = OpacityMaximumInPercent
                ElseIf byValue < OpacityMinimumInPercent Then
                    byValue = OpacityMinimumInPercent
                End If

                Return byValue
            End Get
            Set(ByVal byValue As Byte)
                Dim strRegKey As String
                Dim strRegValue As String

                If byValue > constOpacityMaximumInPercent Then
                    byValue = constOpacityMaximumInPercent
                ElseIf byValue < constOpacityMinimumInPercent Then
                    byValue = constOpacityMinimumInPercent
                End If

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathRepresentation
                strRegValue = constPathRepresentationOpacity

                If Not (existsValue(strRegKey, strRegValue)) Then
                    initializeProgramData(False)
                End If

                setDWordValue(strRegKey, strRegValue, byValue)
            End Set
        End Property

        ''' <summary>
        ''' Liefert die Mindest-Deckungsabsolutmaßzahl der Opazität/Transparenz der Main-Form;
        ''' Der Wert liegt dann zwischen 0 (Nichts ist zu sehen) bis 1,0 (100%ige Opazität).
        ''' </summary>
        ''' <returns>Wert zwischen 0 und 1,0</returns>
        Public Shared ReadOnly Property OpacityMinimumAbsolute() As Double
            Get
                Return OpacityMinimumInPercent / 100
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Mindest-Deckung in Prozent der Main-Form.
        ''' </summary>
        ''' <returns>Wert in Prozent</returns>
        Public Shared ReadOnly Property OpacityMinimumInPercent() As Byte
            Get
                Return constOpacityMinimumInPercent
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Maximal-Deckungsabsolutmaßzahl der Opazität/Transparenz der Main-Form;
        ''' Der Wert liegt dann zwischen 0 (Nichts ist zu sehen) bis 1,0 (100%ige Opazität).
        ''' </summary>
        ''' <returns>Wert zwischen 0 und 1,0</returns>
        Public Shared ReadOnly Property OpacityMaximumAbsolute() As Double
            Get
                Return OpacityMaximumInPercent / 100
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Maximal-Deckung in Prozent der Main-Form.
        ''' </summary>
        ''' <returns>Wert in Prozent</returns>
        Public Shared ReadOnly Property OpacityMaximumInPercent() As Byte
            Get
                Return constOpacityMaximumInPercent
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Standard-Deckungsabsolutmaßzahl der Opazität/Transparenz der Main-Form;
        ''' Der Wert liegt dann zwischen 0 (Nichts ist zu sehen) bis 1,0 (100%ige Opazität).
        ''' </summary>
        ''' <returns>Wert zwischen 0 und 1,0</returns>
        Public Shared ReadOnly Property OpacityStandardValueAbsolute() As Double
            Get
                Return OpacityStandardValueInPercent / 100
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Standard-Deckung in Prozent (30 % bis 100 %) der Main-Form.
        ''' </summary>
        ''' <returns>Wert in Prozent</returns>
        Public Shared ReadOnly Property OpacityStandardValueInPercent() As Byte
            Get
                Dim byValue As Byte = constOpacityStandardValueInPercent

                If byValue > OpacityMaximumInPercent Then
                    byValue = OpacityMinimumInPercent
                ElseIf byValue < OpacityMinimumInPercent Then
                    byValue = OpacityMinimumInPercent
                End If

                Return byValue
            End Get
        End Property


        ''' <summary>
        ''' Liefert die Größe des Buttons oder des Serverlist-Bereichs der Main-Form.
        ''' </summary>
        ''' <returns>Wert ab 210, maximal bis 450 Pixel (Größe anstatt Durchmesser)</returns>
        Public Shared Property ButtonSizeInPixel() As UInt16
            Get
                Dim ushValue As UInt16
                Dim strRegKey As String
                Dim strRegValue As String

                ushValue = ButtonSizeStandardValueInPixel

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathRepresentation
                strRegValue = constPathRepresentationButtonSize

                If existsValue(strRegKey, strRegValue) Then
                    Try
                        ushValue = CType(getDWordValue(strRegKey, strRegValue), UInt16)
                    Catch
                    End Try
                End If

                If ushValue > ButtonSizeMaximumInPixel Then
                    ushValue = ButtonSizeMaximumInPixel
                ElseIf ushValue < ButtonSizeMinimumInPixel Then
                    ushValue = ButtonSizeMinimumInPixel
                End If

                Return ushValue
            End Get
            Set(ByVal ushValue As UInt16)
                Dim strRegKey As String
                Dim strRegValue As String

                If ushValue > constButtonSizeMaximumInPixel Then
                    ushValue = constButtonSizeMaximumInPixel
                ElseIf ushValue < constButtonSizeMinimumInPixel Then
                    ushValue = constButtonSizeMinimumInPixel
                End If

                strRegKey = constSoftwarePathUser & "\" & classBaseData.ProgName & _
                            "\" & constPathRepresentation
                strRegValue = constPathRepresentationButtonSize

                If Not (existsValue(strRegKey, strRegValue)) Then
                    initializeProgramData(False)
                End If

                setDWordValue(strRegKey, strRegValue, ushValue)
            End Set
        End Property

        ''' <summary>
        ''' Liefert die Minimal-Größe des Buttons oder des Serverlist-Bereichs der Main-Form.
        ''' </summary>
        ''' <returns>Wert in Pixel</returns>
        Public Shared ReadOnly Property ButtonSizeMinimumInPixel() As UInt16
            Get
                Return constButtonSizeMinimumInPixel
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Maximal-Größe des Buttons oder des Serverlist-Bereichs der Main-Form.
        ''' </summary>
        ''' <returns>Wert in Pixel</returns>
        Public Shared ReadOnly Property ButtonSizeMaximumInPixel() As UInt16
            Get
                Return constButtonSizeMaximumInPixel
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Standard-Größe des Buttons oder des Serverlist-Bereichs der Main-Form.
        ''' </summary>
        ''' <returns>Wert ab 210, maximal bis 450 Pixel (Größe anstatt Durchmesser)</returns>
        Public Shared ReadOnly Property ButtonSizeStandardValueInPixel() As UInt16
            Get
                Dim ushValue As UInt16 = constButtonSizeStandardValueInPixel

                If ushValue > ButtonSizeMaximumInPixel Then
                    ushValue = ButtonSizeMinimumInPixel
                ElseIf ushValue < ButtonSizeMinimumInPixel Then
                    ushValue = ButtonSizeMinimumInPixel
                End If

                Return CUShort(ushValue)
            End Get
        End Property

#End Region 'Funktionen           ........................................................................

    End Class 'classRegistryHandler

End Namespace
