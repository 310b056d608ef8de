Namespace library.crypto
''' <summary>
''' Class for handling the base64 encoding
''' </summary>
Public Class classBase64Encoding

    ''' <summary>
    ''' Encode a ascii text with base64
    ''' </summary>
    ''' <param name="sText">The text to encode</param>
    ''' <returns>The base64 encoded text (or empty string if error)</returns>
    Public Shared Function convertASCIItextToBase64(sText As String) As String
        Dim sReturnValue As String = ""

        Try
            sReturnValue = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(sText))
        Catch
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Decodes a ascii text from base64 encoding
    ''' </summary>
    ''' <param name="sText">The base64 encoded text</param>
    ''' <returns>The decoded text (or empty string if error)</returns>
    Public Shared Function convertASCIItextFromBase64(sText As String) As String
        Dim sReturnValue As String = ""
        Dim aBytes() As Byte

        Try
            aBytes = Convert.FromBase64String(sText)
            sReturnValue = System.Text.Encoding.ASCII.GetString(aBytes)
        Catch
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Encode a UTF8 text with base64
    ''' </summary>
    ''' <param name="sText">The text to encode</param>
    ''' <returns>The base64 encoded text (or empty string if error)</returns>
    Public Shared Function convertUTF8textToBase64(sText As String) As String
        Dim sReturnValue As String = ""

        Try
            sReturnValue = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(sText))
        Catch
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Decodes a UTF8 text from base64 encoding
    ''' </summary>
    ''' <param name="sText">The base64 encoded text</param>
    ''' <returns>The decoded text (or empty string if error)</returns>
    Public Shared Function convertUTF8textFromBase64(sText As String) As String
        Dim sReturnValue As String = ""
        Dim aBytes() As Byte

        Try
            aBytes = Convert.FromBase64String(sText)
            sReturnValue = System.Text.Encoding.UTF8.GetString(aBytes)
        Catch
        End Try

        Return sReturnValue
    End Function

End Class

''' <summary>
''' Class for encryption using the advanced encryption standard
''' </summary>
Public Class classRijndael128Encryption

    ''' <summary>
    ''' Removes the string terminator (null) from a text read from an encrypting stream
    ''' </summary>
    ''' <param name="sText">The text to strip the string terminator</param>
    ''' <returns>The string which was stripped</returns>
    Public Shared Function stripNullCharacters(sText As String) As String
        Dim iPosNewChar As Integer = 1
        Dim sReturnValue As String = sText

        While iPosNewChar > 0
            iPosNewChar = InStr(iPosNewChar, sReturnValue, vbNullChar, vbTextCompare)
            If iPosNewChar > 0 Then
                sReturnValue = Left(sReturnValue, iPosNewChar - 1) & Right(sReturnValue, Len(sReturnValue) - iPosNewChar)
            End If
        End While

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Encrypts the given plain text string with an 128 Bit advanced encryption standard encoding
    ''' </summary>
    ''' <param name="sDecryptedText">The plain text to encrypt</param>
    ''' <param name="sKey">The encryption key for encrypting the plain text</param>
    ''' <returns>True if successful, false if error</returns>
    Public Shared Function encryptString(sDecryptedText As String, ByRef sEncryptedText As String, sKey As String) As Boolean
        Dim aEncrypted() As Byte
        Dim aText() As Byte
        Dim aKey() As Byte
        Dim oRijndael As Security.Cryptography.RijndaelManaged
        Dim objMemoryStream As IO.MemoryStream
        Dim objCryptoStream As Security.Cryptography.CryptoStream
        Dim aIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim bReturnValue As Boolean

        bReturnValue = True

        'Sanitize string
        sDecryptedText = stripNullCharacters(sDecryptedText)

        'Convert Strings to byte arrays
        aText = System.Text.Encoding.UTF8.GetBytes(sDecryptedText.ToCharArray)

        'Make sure the key is 32 bytes long
        If sKey.Length > 32 Then
            sKey = sKey.Substring(0, 32)
        ElseIf sKey.Length < 32 Then
            sKey = sKey & StrDup(32 - sKey.Length, "X")
        End If
        aKey = System.Text.Encoding.ASCII.GetBytes(sKey.ToCharArray)

        ' Encrypt string
        oRijndael = New Security.Cryptography.RijndaelManaged
        objMemoryStream = New IO.MemoryStream

        Try
            objCryptoStream = New Security.Cryptography.CryptoStream(objMemoryStream, oRijndael.CreateEncryptor(aKey, aIV), Security.Cryptography.CryptoStreamMode.Write)
            objCryptoStream.Write(aText, 0, aText.Length)
            objCryptoStream.FlushFinalBlock()
            aEncrypted = objMemoryStream.ToArray()
            objMemoryStream.Close()
            objCryptoStream.Close()
            sEncryptedText = Convert.ToBase64String(aEncrypted)
        Catch ex As Exception
            bReturnValue = False
        End Try

        If Not bReturnValue Then sEncryptedText = sDecryptedText
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Decrypts a plain text string which was encrypted with the 128 Bit advanced encryption standard
    ''' </summary>
    ''' <param name="sEncryptedText">The encrypted string</param>
    ''' <param name="sKey">The string to use as encryption key</param>
    ''' <returns>True if successful, false if error</returns>
    Public Shared Function decryptString(sEncryptedText As String, ByRef sDecryptedText As String, sKey As String) As Boolean
        Dim aEncrypted() As Byte = Nothing
        Dim aText() As Byte
        Dim aKey() As Byte
        Dim oRijndael As Security.Cryptography.RijndaelManaged
        Dim objMemoryStream As IO.MemoryStream
        Dim objCryptoStream As Security.Cryptography.CryptoStream
        Dim aIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim bReturnValue As Boolean
        Dim iRead, iCount As Integer

        bReturnValue = True

        ' Convert the encrypted string to a byte array.
        Try
            aEncrypted = Convert.FromBase64String(sEncryptedText)
        Catch ex As Exception
            bReturnValue = False
        End Try

        ' Make sure the key is 32 bytes long
        If sKey.Length > 32 Then
            sKey = sKey.Substring(0, 32)
        ElseIf sKey.Length < 32 Then
            sKey = sKey & StrDup(32 - sKey.Length, "X")
        End If

        ' Convert the key to a byte array.
        aKey = System.Text.Encoding.ASCII.GetBytes(sKey.ToCharArray)

        If bReturnValue Then

            ' Decrypt the string.
            oRijndael = New Security.Cryptography.RijndaelManaged
            ReDim aText(aEncrypted.Length)
            objMemoryStream = New IO.MemoryStream(aEncrypted)

            Try
                objCryptoStream = New Security.Cryptography.CryptoStream(objMemoryStream, oRijndael.CreateDecryptor(aKey, aIV), Security.Cryptography.CryptoStreamMode.Read)
                ' Read until the stream ends, as one Read may deliver only a part
                Do
                    iCount = objCryptoStream.Read(aText, iRead, aText.Length - iRead)
                    iRead += iCount
                Loop While iCount > 0 And iRead < aText.Length
                objMemoryStream.Close()
                objCryptoStream.Close()

                ' Convert the decrypted byte array to a string.
                sDecryptedText = System.Text.Encoding.UTF8.GetString(aText)

                'Clean up the string
                sDecryptedText = stripNullCharacters(sDecryptedText)

            Catch ex As Exception
                bReturnValue = False
            End Try

        End If

        If Not bReturnValue Then sDecryptedText = sEncryptedText
        Return bReturnValue
    End Function

End Class

''' <summary>
''' Class for handling hashfunctions
''' </summary>
Public Class classHashfunctions

    ''' <summary>
    ''' Generates a hashvalue for a given string by using MD5
    ''' </summary>
    ''' <param name="sText">The string to generate the hash value for</param>
    ''' <returns>A 32-digit hex string which represents the hash value,
    ''' or empty string if error.</returns>
    Public Shared Function generateMD5hash(sText As String, Optional bWithoutSeperators As Boolean = False) As String
        Dim aBytes() As Byte
        Dim oMd5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim sReturnValue As String = String.Empty

        Try
            aBytes = System.Text.Encoding.Default.GetBytes(sText)
            oMd5 = New System.Security.Cryptography.MD5CryptoServiceProvider

            sReturnValue = BitConverter.ToString(oMd5.ComputeHash(aBytes))
            If bWithoutSeperators Then sReturnValue = sReturnValue.Replace("-", "")
        Catch
            ' ignore error
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Generates a hash value for a file by using MD5
    ''' </summary>
    ''' <param name="sFilename">The file to generate the hash value for</param>
    ''' <returns>A 32-digit hex string which represents the hash value,
    ''' or empty string if error.</returns>
    Public Shared Function generateMD5hashOfFile(sFilename As String, Optional bWithoutSeperators As Boolean = False) As String
        Dim objFileStream As System.IO.FileStream
        Dim oMd5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim sReturnValue As String = String.Empty

        Try
            objFileStream = New System.IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
            oMd5 = New System.Security.Cryptography.MD5CryptoServiceProvider

            sReturnValue = BitConverter.ToString(oMd5.ComputeHash(objFileStream))
            If bWithoutSeperators Then sReturnValue = sReturnValue.Replace("-", "")
            objFileStream.Close()
        Catch
            ' ignore error
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Generates a hash value for a given string by using SHA1
    ''' </summary>
    ''' <param name="sText">The string to generate the hash value for</param>
    ''' <returns>A 40-digit hex string which represents the hash value,
    ''' or empty string if error.</returns>
    Public Shared Function generateSHA1hash(sText As String, Optional bWithoutSeperators As Boolean = False) As String
        Dim aBytes() As Byte
        Dim oSha As System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim sReturnValue As String = String.Empty

        Try
            aBytes = System.Text.Encoding.Default.GetBytes(sText)
            oSha = New System.Security.Cryptography.SHA1CryptoServiceProvider

            sReturnValue = BitConverter.ToString(oSha.ComputeHash(aBytes))
            If bWithoutSeperators Then sReturnValue = sReturnValue.Replace("-", "")
        Catch
            ' ignore error
        End Try

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Generates a hash value for a file by using SHA1
    ''' </summary>
    ''' <param name="sFilename">The file to generate the hash value for</param>
    ''' <returns>A 40-digit hex string which represents the hash value,
    ''' or empty string if error.</returns>
    Public Shared Function generateSHA1hashOfFile(sFilename As String, Optional bWithoutSeperators As Boolean = False) As String
        Dim objFileStream As System.IO.FileStream
        Dim oSha As System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim sReturnValue As String = String.Empty

        Try
            objFileStream = New System.IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
            oSha = New System.Security.Cryptography.SHA1CryptoServiceProvider

            sReturnValue = BitConverter.ToString(oSha.ComputeHash(objFileStream))
            If bWithoutSeperators Then sReturnValue = sReturnValue.Replace("-", "")
            objFileStream.Close()
        Catch
            ' ignore error
        End Try

        Return sReturnValue
    End Function

End Class
End Namespace
