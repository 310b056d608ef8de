Imports daldatro.library.windows
Imports daldatro.library.crypto
Imports daldatro.tortefen.settings
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Security.Cryptography

Namespace tortefen.bugfixing
    ''' <summary>
    ''' Bugfix 11.a:
    ''' Die Bibliothek "daldatro.library.crypto.dll" wurde mit is diesem Versionsrelease geupdatet.
    ''' Die Sache ist verschlüsselt, wenn eine Benutzerkonfiguration schief läuft. Es muß also der verschlüsselte Wert
    ''' der Registry entnommen werden, der unverschlüsselt in die Textdatei zu schreiben ist.
    ''' </summary>
    Friend Class classBugfix2011a
        Const constSoftwarePathUser As String = "HKEY_CURRENT_USER\Software\daldatro"

        ''' <summary>
        ''' Names of the registry values under the data subkey; checkData reads only the user ID,
        ''' while compensate reads both values.
        ''' </summary>
        Const constPathData As String = "data"
        Const constPathDataUserID As String = "userID"
        Const constPathDataUserPassword As String = "userPassword"

        ''' <summary>
        ''' Fixed text whose SHA-1 hash, as Base64, is the key compensate decrypts with, so changing
        ''' this text changes that key.
        ''' </summary>
        Const constNullEncryptionKey As String = "Es wurde keine Zeit definiert."


#Region "Routine zur Fehlerbehebung"
        ''' <summary>
        ''' Repairs the stored login data: if checkData cannot read the user ID with the key from
        ''' classRegistryHandler, both values are decrypted with the key derived from
        ''' constNullEncryptionKey and passed to classRegistryHandler.setUserData.
        ''' </summary>
        Public Shared Sub compensate()
            If checkData() = True Then
                Exit Sub
            End If

            Dim sBasePath As String
            Dim sDataPath As String
            Dim sValue As String

            sBasePath = "HKEY_CURRENT_USER\Software\daldatro\" & classBaseData.ProgName
            sDataPath = sBasePath & "\" & constPathData

            ' Wenn ein Zugangsdaten-Wert ermittelt werden kann, soll der bereinigte Wert
            '  ersetzt werden
            If classRegistry.existsValue(sDataPath, constPathDataUserID) = True And
                classRegistry.existsValue(sDataPath, constPathDataUserPassword) = True Then

                ' The same key decrypts both the ID and the password.
                Dim sEncryptionKey As String = generateEncryptionKeyForUserData()

                sValue = classRegistry.getStringValue(sDataPath, constPathDataUserID)
                Dim sUserID As String = classRC4Encryption.decryptString(sEncryptionKey, sValue, Text.Encoding.UTF8, True)

                sValue = classRegistry.getStringValue(sDataPath, constPathDataUserPassword)
                Dim sUserPassword As String = classRC4Encryption.decryptString(sEncryptionKey, sValue, Text.Encoding.UTF8, True)

                classRegistryHandler.setUserData(sUserID, sUserPassword)
            End If

        End Sub

        ''' <summary>
        ''' Returns True only when the user ID value exists and, decrypted with the key from
        ''' classRegistryHandler, consists of letters, digits, German umlauts, ß, underscores or
        ''' hyphens; the password is not checked. A missing value gives False, and compensate then
        ''' finds nothing to rewrite either.
        ''' </summary>
        Private Shared Function checkData() As Boolean
            Dim bnOK As Boolean = False
            Dim sDataPath As String
            Dim sValue As String

            sDataPath = "HKEY_CURRENT_USER\Software\daldatro\" & classBaseData.ProgName & "\" & constPathData

            If classRegistry.existsValue(sDataPath, constPathDataUserID) = True Then
                sValue = classRegistry.getStringValue(sDataPath, constPathDataUserID)

                ' Example: a decrypted max_mueller-1 matches, but an empty string or one with a
                ' space fails, because the pattern is anchored at both ends and needs at least one
                ' character.
                If Regex.Match(classRC4Encryption.decryptString(classRegistryHandler.generateEncryptionKeyForUserData(),
                                                                sValue,
                                                                Text.Encoding.UTF8,
                                                                True),
                               "^[0-9a-zA-ZäüößÄÜÖ_-]+$").Success = True Then
                    bnOK = True
                End If

            End If

            Return bnOK
        End Function

        Private Shared Function generateEncryptionKeyForUserData() As String
            Return generateSHA1hash(constNullEncryptionKey)
        End Function

        ''' <summary>
        ''' Hashes the UTF-16 little-endian bytes of the text (e.g. "ab" gives 61 00 62 00) and
        ''' returns the 20-byte SHA-1 digest as a 28-character Base64 string.
        ''' </summary>
        Private Shared Function generateSHA1hash(ByVal sText As String) As String
            Dim byaText() As Byte = (New UnicodeEncoding()).GetBytes(sText)
            Dim instSHA1 As New SHA1CryptoServiceProvider()

            Return Convert.ToBase64String(instSHA1.ComputeHash(byaText))
        End Function
#End Region
    End Class
End Namespace
