Namespace library.crypto
    Friend Class classRC4Encryption
        ''' <summary>
        ''' Key after truncation to at most 256 characters; only setKey assigns it, and setKey
        ''' rebuilds the table from it each time.
        ''' </summary>
        Private _sKey As String
        Private _objEncoding As Text.Encoding
        ''' <summary>
        ''' Chooses the ciphertext text form for the instance methods: True means Base64, False
        ''' means one character per cipher byte.
        ''' </summary>
        Private _bSaveMode As Boolean
        ''' <summary>
        ''' Permutation of 0..255 built from the key. The encryption routine works on a copy of it,
        ''' so every call starts from the same state.
        ''' </summary>
        Private _arrshSubstitutionTable() As Short

        Public Sub New(ByVal sKey As String, ByVal objEncoding As Text.Encoding)
            ' setKey fills both the key and the table, so the instance can encrypt as soon as
            ' construction ends.
            Me.setKey(sKey)
            Me._objEncoding = objEncoding
            Me._bSaveMode = False
        End Sub

        Public Sub New(ByVal sKey As String, ByVal objEncoding As Text.Encoding, ByVal bSaveMode As Boolean)
            Me.setKey(sKey)
            Me._objEncoding = objEncoding
            Me._bSaveMode = bSaveMode
        End Sub

        ''' <summary>
        ''' Replacing the key also rebuilds the table. Text encrypted under the old key will not
        ''' decrypt after this call.
        ''' </summary>
        Public Sub setKey(ByVal sKey As String)
            Me._sKey = convertKey(sKey)
            Me.initSubstitutionTable()
        End Sub

        Private Shared Function convertKey(ByVal sUnconvertedKey As String) As String
            Dim sRet As String

            ' The schedule reads key characters only at positions i Mod length for i up to 255.
            ' Characters past 256 would never be used, so dropping them leaves the table
            ' unchanged.
            If sUnconvertedKey.Length > 256 Then
                sRet = sUnconvertedKey.Substring(0, 256)
            Else
                sRet = sUnconvertedKey
            End If

            Return (sRet)
        End Function

        Private Shared Function initSubstitutionTable(ByVal sKey As String) As Short()
            Dim arrshSubstitutionTable(255) As Short
            Dim i As Short = 0
            Dim shJ As Short = 0
            Dim sTemp As String
            Dim shTemp As Short

            ' Starts from the identity permutation, where entry n holds n.
            For i = 0 To 255
                arrshSubstitutionTable(i) = i
            Next

            ' Key schedule: each step swaps entry i with the entry at a running index j. The key
            ' must not be empty, because the position is taken Mod sKey.Length. Example: i=0 with
            ' first key character "A" (code 65) gives j = 0+0+65 = 65, so entries 0 and 65 are
            ' swapped.
            For i = 0 To 255
                sTemp = sKey.Substring(i Mod sKey.Length, 1)
                ' The sum is at most 255+255+255 = 765, so it fits in a Short before the Mod.
                shJ = shJ + arrshSubstitutionTable(i) + Asc(sTemp)
                shJ = shJ Mod 256
                shTemp = arrshSubstitutionTable(i)
                arrshSubstitutionTable(i) = arrshSubstitutionTable(shJ)
                arrshSubstitutionTable(shJ) = shTemp
            Next

            Return (arrshSubstitutionTable)
        End Function

        Private Sub initSubstitutionTable()
            Me._arrshSubstitutionTable = initSubstitutionTable(Me._sKey)
        End Sub

        ''' <summary>
        ''' Produces one keystream byte per input byte and XORs it in. The output has the same
        ''' length as the input, and an empty input gives an empty array.
        ''' </summary>
        Private Shared Function encryptString(ByVal arrshSubstitutionTable() As Short, ByVal arrbyDecryptedText() As Byte) As Byte()
            Dim arrshSubstitutionTableNew(arrshSubstitutionTable.Length) As Short
            'only copy elements from index 0 to the length of original substitution table array (that's why i made it one element larger)
            Array.Copy(arrshSubstitutionTable, arrshSubstitutionTableNew, arrshSubstitutionTable.Length)

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim shK As Short
            Dim iT As Integer
            Dim arrbyEncryptedText(arrbyDecryptedText.Length - 1) As Byte

            For u As Integer = 0 To arrbyDecryptedText.Length - 1
                ' i and j always stay within 0..255, so they are valid indexes into the 256 table
                ' entries.
                i = (i + 1) Mod 256
                j = j + arrshSubstitutionTableNew(i)
                j = j Mod 256
                shK = arrshSubstitutionTableNew(i)
                arrshSubstitutionTableNew(i) = arrshSubstitutionTableNew(j)
                arrshSubstitutionTableNew(j) = shK

                'iT= inneren teil übernehmen, damit innere teil der berechnung nicht nochmal berechnet werden muss  
                iT = (arrshSubstitutionTableNew(i) + arrshSubstitutionTableNew(j)) Mod 256
                ' Example: if entries i and j hold 200 and 100, then (200+100) Mod 256 = 44, and
                ' the keystream byte is the entry at index 44.
                iT = arrshSubstitutionTableNew(iT)
                'iT = inner part of algorithm

                arrbyEncryptedText(u) = arrbyDecryptedText(u) Xor iT
            Next

            Return (arrbyEncryptedText)
        End Function

        ''' <summary>
        ''' encrypts a text
        ''' </summary>
        ''' <param name="sKey"></param>
        ''' <param name="sDecryptedText"></param>
        ''' <param name="objEncoding"></param>
        ''' <param name="bSaveMode">default = false: one character per cipher byte (ISO-8859-1); true: a base64 encoded string</param>
        ''' <returns></returns>
        ''' <remarks>more info at many sites, e.g. <a href="http://www.4guysfromrolla.com/webtech/code/RC4impl.shtml">4guysfromrolla.com</a></remarks>
        Public Shared Function encryptString(ByVal sKey As String, ByVal sDecryptedText As String, ByVal objEncoding As Text.Encoding, Optional ByVal bSaveMode As Boolean = False) As String
            Dim sRet As String
            ' This line runs outside the Try, so a failure while building the table, such as from
            ' an empty key, is not turned into "".
            Dim arrshSubstitutionTable() As Short = initSubstitutionTable(classRC4Encryption.convertKey(sKey))

            Try
                Dim arrbyDecryptedText() As Byte
                Dim arrbyEncryptedText() As Byte

                arrbyDecryptedText = objEncoding.GetBytes(sDecryptedText)
                arrbyEncryptedText = encryptString(arrshSubstitutionTable, arrbyDecryptedText)
                If bSaveMode Then
                    sRet = Convert.ToBase64String(arrbyEncryptedText)
                Else
                    ' Code page 28591 maps each byte 0..255 to the character with the same code.
                    ' The byte-to-string step is therefore reversed exactly by GetBytes in
                    ' decryptString.
                    sRet = Text.Encoding.GetEncoding(28591).GetString(arrbyEncryptedText)
                End If
            Catch
                ' Any failure returns "". Since an empty plaintext also returns "", the result
                ' alone cannot tell the two cases apart.
                sRet = ""
            End Try

            Return (sRet)
        End Function

        Public Function encryptString(ByVal sDecryptedText As String) As String
            Dim sRet As String

            Try
                Dim arrbyDecryptedText() As Byte
                Dim arrbyEncryptedText() As Byte

                arrbyDecryptedText = Me._objEncoding.GetBytes(sDecryptedText)
                ' Uses the table built by setKey. Because the routine works on a copy, repeated
                ' calls produce the same keystream.
                arrbyEncryptedText = encryptString(Me._arrshSubstitutionTable, arrbyDecryptedText)
                If Me._bSaveMode Then
                    sRet = Convert.ToBase64String(arrbyEncryptedText)
                Else
                    sRet = Text.Encoding.GetEncoding(28591).GetString(arrbyEncryptedText)
                End If
            Catch
                sRet = ""
            End Try

            Return (sRet)
        End Function

        Private Shared Function decryptString(ByVal arrshSubstitutionTable() As Short, ByVal arrbyEncryptedText() As Byte) As Byte()
            ' XOR with the same keystream restores the input, so decryption is the same operation
            ' as encryption.
            Return (encryptString(arrshSubstitutionTable, arrbyEncryptedText))
        End Function

        Public Shared Function decryptString(ByVal sKey As String, ByVal sEncryptedText As String, ByVal objEncoding As Text.Encoding, Optional ByVal bSaveMode As Boolean = False) As String
            Dim sRet As String
            ' Both the key and bSaveMode must match the values used for encryption. Otherwise the
            ' bytes or the Base64 text will not map back.
            Dim arrshSubstitutionTable() As Short = initSubstitutionTable(classRC4Encryption.convertKey(sKey))

            Try
                Dim arrbyEncryptedText() As Byte
                Dim arrbyDecryptedText() As Byte

                If bSaveMode Then
                    ' Invalid Base64 throws here and falls through to the "" result.
                    arrbyEncryptedText = Convert.FromBase64String(sEncryptedText)
                Else
                    arrbyEncryptedText = Text.Encoding.GetEncoding(28591).GetBytes(sEncryptedText)
                End If
                arrbyDecryptedText = encryptString(arrshSubstitutionTable, arrbyEncryptedText)
                ' The plaintext bytes are decoded with the caller's encoding. It must be the same
                ' encoding that produced them in encryptString.
                sRet = objEncoding.GetString(arrbyDecryptedText)
            Catch
                sRet = ""
            End Try

            Return (sRet)
        End Function

        Public Function decryptString(ByVal sEncryptedText As String) As String
            Dim sRet As String

            Try
                Dim arrbyEncryptedText() As Byte
                Dim arrbyDecryptedText() As Byte

                If Me._bSaveMode Then
                    arrbyEncryptedText = Convert.FromBase64String(sEncryptedText)
                Else
                    arrbyEncryptedText = Text.Encoding.GetEncoding(28591).GetBytes(sEncryptedText)
                End If
                ' Works from the instance's fixed table, so it reverses any earlier encryptString
                ' call made on an instance with the same key.
                arrbyDecryptedText = encryptString(Me._arrshSubstitutionTable, arrbyEncryptedText)
                sRet = Me._objEncoding.GetString(arrbyDecryptedText)
            Catch
                sRet = ""
            End Try

            Return (sRet)
        End Function
    End Class
End Namespace
