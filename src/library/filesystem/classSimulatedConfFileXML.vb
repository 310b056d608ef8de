' Exposes the path-based option API of classConfFileXML while keeping every value in an INI file
' held in _objConfFileINI. The base class is constructed with Nothing, and the members here never
' call back into it. Each getter and setter first turns a '>'-separated path into an INI
' section/key address through translateAddress, then hands the typed read or write to the INI
' object. A path that cannot be translated never reaches the INI: setters and Boolean-returning
' getters return False, and value-returning getters return a fixed default. The application-mode
' constructor looks for an INI file in the application folder before falling back to a built-in
' location.
Option Compare Text

Imports System.Text.RegularExpressions

Imports daldatro.library.application
Imports daldatro.library.filesystem.classFile
Imports daldatro.library.filesystem.classConfFileINI.classAddressOfINIvalue

Namespace library.filesystem

    ''' <summary>classSimulatedConfFileXML
    ''' <para>XML configuration interface backed by an INI file</para>
    ''' </summary>
    Public Class classSimulatedConfFileXML : Inherits classConfFileXML


        ''' <summary>
        ''' INI conf file
        ''' </summary>
        Private _objConfFileINI As classConfFileINI


        Public Sub New(ByVal sFileposition As String)
            ' The base XML object gets no file. All later storage goes through _objConfFileINI,
            ' which must be assigned in every constructor before any option method runs.
            MyBase.New(Nothing)
            _objConfFileINI = New classConfFileINI(sFileposition)
        End Sub


        Public Sub New(ByVal sBasePath As String, ByVal sFilename As String)
            MyBase.New(Nothing)

            _objConfFileINI = New classConfFileINI(sBasePath, sFilename)
        End Sub


        ''' <summary>
        ''' 
        ''' </summary>
        ''' <param name="objApplicationMode">application mode</param>
        Public Sub New(ByVal objApplicationMode As enumApplicationModes)

            MyBase.New(Nothing)

            Dim strDefaultFileposition As String = "\\fileserver.example\tools\Jura\Juris\NewTools\Projekt2004.ini"
            ' Test mode swaps the built-in fallback location. That fallback is used only when none
            ' of the candidates in the application folder exist.
            If objApplicationMode = enumApplicationModes.appmTestMode Then
                strDefaultFileposition = "\\fileserver.example\Programmierung\Projekte\Projekt2004.ini"
            End If
            Dim objFoundFileInfo As classFile
            Dim colPossibleConfFiles As New List(Of String)
            ' Candidates are checked in list order and the first existing one wins. In test mode,
            ' "<app name>.test.ini" beats "<app name>.ini". In any other mode only "<app
            ' name>.ini" is considered.
            If objApplicationMode = enumApplicationModes.appmTestMode Then
                colPossibleConfFiles.Add(classPath.normalizePathInWindowsStyle(classAssemblyAttributeInfo.getAppPath(Nothing), True) & _
                                         classAssemblyAttributeInfo.getAppFilenameWithoutExtension(Nothing) & _
                                         ".test.ini")
                colPossibleConfFiles.Add(classPath.normalizePathInWindowsStyle(classAssemblyAttributeInfo.getAppPath(Nothing), True) & _
                                         classAssemblyAttributeInfo.getAppFilenameWithoutExtension(Nothing) & _
                                         ".ini")
            Else
                colPossibleConfFiles.Add(classPath.normalizePathInWindowsStyle(classAssemblyAttributeInfo.getAppPath(Nothing), True) & _
                                                         classAssemblyAttributeInfo.getAppFilenameWithoutExtension(Nothing) & _
                                                         ".ini")
            End If
            ' Each candidate is wrapped in a classFile only to ask ExistsFile; the wrapper is
            ' discarded afterwards.
            For Each sConfFilename As String In colPossibleConfFiles
                objFoundFileInfo = New classFile(sConfFilename)
                If objFoundFileInfo.ExistsFile Then
                    strDefaultFileposition = sConfFilename
                    Exit For
                End If
            Next sConfFilename

            ' The INI wrapper is created even if the chosen path does not exist. Whether it can be
            ' read is decided later by readXMLfile.
            _objConfFileINI = New classConfFileINI(strDefaultFileposition)
        End Sub


        '/**
        ' * Creates XML file
        ' *
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function createXMLfile() As Boolean
            ' The XML-named entry points are mapped onto INI operations. createXMLfile and
            ' writeXMLfile both call createINIfile, so they behave the same.
            Return _objConfFileINI.createINIfile()
        End Function


        '/**
        ' * Writes XML file
        ' *
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function writeXMLfile() As Boolean
            Return _objConfFileINI.createINIfile()
        End Function


        '/**
        ' * Reads XML file
        ' *
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function readXMLfile() As Boolean
            ' Must be called before the getters if they are to see the file's contents, since the
            ' constructors only create the INI wrapper.
            Return _objConfFileINI.readINIfile()
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param String $sValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Function setOptionAsString(ByVal sPath As String, ByVal sValue As String) As Boolean
            ' All setters follow this pattern: translate the path, return False when
            ' translateAddress gives Nothing, otherwise return the INI layer's own success flag.
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsString(objAddress, sValue)
            End If
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param Boolean $bValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function setOptionAsBoolean(ByVal sPath As String, ByVal bValue As Boolean) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsBoolean(objAddress, bValue)
            End If
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param Integer $iValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function setOptionAsInteger(ByVal sPath As String, ByVal iValue As Integer) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsInteger(objAddress, iValue)
            End If
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param Double $dblValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function setOptionAsDouble(ByVal sPath As String, ByVal dblValue As Double) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsDouble(objAddress, dblValue)
            End If
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param Long $lValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function setOptionAsLong(ByVal sPath As String, ByVal lValue As Long) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsLong(objAddress, lValue)
            End If
        End Function


        '/**
        ' * Sets option
        ' *
        ' * @param String $sPath Path of option
        ' * @param DateTime $dtValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function setOptionAsDate(ByVal sPath As String, ByVal dtValue As DateTime) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.setOptionAsDate(objAddress, dtValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param String $sValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean
            ' The ByRef getters report success through their return value. On a failed translation
            ' sValue is left exactly as the caller passed it in.
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsString(objAddress, sValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return String Value of option
        ' */
        Public Overloads Function getOptionAsString(ByVal sPath As String) As String
            ' The value-returning getters cannot signal failure. An untranslatable path yields the
            ' type's neutral value (here an empty string), which looks the same as a stored empty
            ' value.
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return ""
            Else
                Return _objConfFileINI.getOptionAsString(objAddress)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param Boolean $bValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsBoolean(objAddress, bValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return Boolean Value of option
        ' */
        Public Overloads Function getOptionAsBoolean(ByVal sPath As String) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsBoolean(objAddress)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param Integer $iValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsInteger(objAddress, iValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return Integer Value of option
        ' */
        Public Overloads Function getOptionAsInteger(ByVal sPath As String) As Integer
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return 0
            Else
                Return _objConfFileINI.getOptionAsInteger(objAddress)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param Double $dblValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsDouble(objAddress, dblValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return Double Value of option
        ' */
        Public Overloads Function getOptionAsDouble(ByVal sPath As String) As Double
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return 0
            Else
                Return _objConfFileINI.getOptionAsDouble(objAddress)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param Long $lValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsLong(objAddress, lValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return Long Value of option
        ' */
        Public Overloads Function getOptionAsLong(ByVal sPath As String) As Long
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return 0
            Else
                Return _objConfFileINI.getOptionAsLong(objAddress)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @param DateTime $dtValue Value of option
        ' * @return Boolean Returns successful
        ' */
        Public Overloads Function getOptionAsDate(ByVal sPath As String, ByRef dtValue As DateTime) As Boolean
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                Return False
            Else
                Return _objConfFileINI.getOptionAsDate(objAddress, dtValue)
            End If
        End Function


        '/**
        ' * Getter
        ' *
        ' * @param String $sPath Path of option
        ' * @return DateTime Value of option
        ' */
        Public Overloads Function getOptionAsDate(ByVal sPath As String) As DateTime
            Dim objAddress As classConfFileINI.classAddressOfINIvalue = translateAddress(sPath)

            If objAddress Is Nothing Then
                ' Untranslatable paths yield a fixed date that CDate parses from a literal using
                ' the current culture's date format.
                Return CDate("01.01.2009 00:00:00")
            Else
                Return _objConfFileINI.getOptionAsDate(objAddress)
            End If
        End Function


        ''' <summary>
        ''' Converts an option path into an INI address in two stages. First, paths of the form
        ''' "database&gt;TEST|REAL&gt;name&gt;field" are rewritten into a two-part "section&gt;key"
        ''' form. Then the (possibly rewritten) path is matched as "section&gt;key", or as a single
        ''' segment without '&gt;'. Paths with more than one '&gt;' that are not database paths
        ''' produce Nothing.
        ''' </summary>
        Private Function translateAddress(ByVal sPath As String) As classConfFileINI.classAddressOfINIvalue

            Dim objAddress As classConfFileINI.classAddressOfINIvalue = Nothing

            Dim objRegExpr As Regex
            Dim objMatches As Match
            Dim strSection As String
            Dim strKey As String

            ' Regex matching ignores Option Compare Text, so this is case-sensitive. "database"
            ' and the field names must be lowercase and the mode must be exactly TEST or REAL,
            ' otherwise the path skips the rewrite and goes straight to the generic patterns.
            objRegExpr = New Regex("^database\>(?<applicationmode>(TEST|REAL))\>(?<database>[A-z0-9ÄÖÜäöü]+)\>(?<field>(host|database|username|password))$")
            objMatches = objRegExpr.Match(sPath)

            If objMatches.Success Then

                'relink to virtual file system
                If objMatches.Groups("database").Value = "FiBuRAMICRO" Then
                    sPath = "RA-MICRO>"
                Else
                    sPath = "Database>"

                    strSection = objMatches.Groups("applicationmode").Value
                    ' The regex already allows only uppercase TEST or REAL here, so the mode goes
                    ' into the path exactly as matched.
                    strSection = strSection.ToUpper()

                    sPath = sPath & strSection
                End If

                'relink to virtual file system
                strSection = objMatches.Groups("database").Value
                ' Maps the logical database name to the INI key fragment. The mode and this
                ' fragment are appended without a '>' between them, so they become one key, not a
                ' section.
                Select Case strSection
                    Case "raoOrganisationDB"
                        strSection = "OrganisationDB"
                    Case "raoProduktverwaltung"
                        strSection = "Produktverwaltung"
                    Case "raoKundenlogin"
                        strSection = "Kundenlogin"
                    Case "RAnet"
                        strSection = "AbrechnungsdatenGRL"
                    Case "raoAnwalt"
                        strSection = "Anwalt"
                    Case "raoBuchShop"
                        strSection = "BuchShop"
                    Case "raoRaNewsflash"
                        strSection = "RaNewsflash"
                    Case "raoCallManagementDB"
                        strSection = "CallManagement"
                    Case "raoMassendrucksachen"
                        strSection = "BulkMail"
                    Case "raoBWI"
                        strSection = "Bwi"
                    Case "raoSynonymWörterbuch"
                        strSection = "SynonymWordbook"
                    Case "raoKRL"
                        strSection = "AbrechnungsdatenKRL"
                    Case "raoExperimente"
                        strSection = "TESTExperimente"
                    Case "raoÜbermittlungsDienste"
                        strSection = "TransmissionServices"
                    Case "organizeKLU"
                        strSection = "organizeKLU"
                    Case "categorySyncKLU"
                        strSection = "categorySyncKLU"
                    Case "categoryAllocationsKLU"
                        strSection = "categoryAllocationsKLU"
                    Case "raoLexwareFibuSupport"
                        strSection = "lexwareFibuSupport"

                    Case "FiBuRAMICRO"
                        strSection = "RAMICROfibu2"

                    ' An unknown database name still produces an address (with "???" in the key),
                    ' so the lookup reaches the INI and does not return Nothing.
                    Case Else
                        strSection = "???"
                End Select
                sPath = sPath & strSection

                ' The field name becomes the final suffix of the key. The regex allows only four
                ' fields, so the "???" branch cannot be reached from a matched path.
                strKey = objMatches.Groups("field").Value
                Select Case strKey
                    Case "host"
                        strKey = "Server"
                    Case "database"
                        strKey = "Database"
                    Case "username"
                        strKey = "User"
                    Case "password"
                        strKey = "Password"
                    Case Else
                        strKey = "???"
                End Select
                ' Example: "database>TEST>raoAnwalt>host" becomes "Database>TEST" + "Anwalt" +
                ' "Server" = "Database>TESTAnwaltServer". The pattern below then splits this into
                ' section "Database" and key "TESTAnwaltServer".
                sPath = sPath & strKey
            End If

            ' Exactly one '>' with non-empty text on both sides gives a section plus key. A
            ' leading, trailing or doubled '>' fails this match.
            objRegExpr = New Regex("^(?<caption>[^\>]+){1}\>(?<key>[^\>]+){1}$")
            objMatches = objRegExpr.Match(sPath)

            If objMatches.Success Then
                objAddress = New classConfFileINI.classAddressOfINIvalue(objMatches.Groups("caption").Value, _
                                                                          objMatches.Groups("key").Value)
            Else

                'ggf. auch als globaler Schlüssel ansprechbar..

                objRegExpr = New Regex("^(?<key>[^\>]+){1}$")
                ' A path with no '>' at all is treated as a key outside any section, through the
                ' single-argument address constructor.
                objMatches = objRegExpr.Match(sPath)

                If objMatches.Success Then
                    objAddress = New classConfFileINI.classAddressOfINIvalue(objMatches.Groups("key").Value)
                End If

            End If

            ' Nothing here means the path had two or more '>' (or an empty segment) and was not a
            ' recognised database path. Every public caller turns Nothing into False or a default
            ' value.
            Return objAddress

        End Function

    End Class

End Namespace
