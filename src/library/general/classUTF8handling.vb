' Converts text between the system ANSI code page and UTF-8 held in a string with one character
' per byte. All bit work is done on strings of binary digits through classNumberingSystem.convert
' and classLogicalOperation.apply. convertTextFromANSItoUTF8 takes each character's code, replaces
' codes 128–159 with their Unicode code points, and writes one to four UTF-8 byte characters.
' saveUTF8characters reads such byte characters back and buffers a multi-byte sequence until its
' last byte arrives. It then emits the decoded character or a hexadecimal character reference. The
' buffer structure and the charset enum are used only by saveUTF8characters.
Option Compare Text

Namespace library.general
Public Class classUTF8handling
    ''' <summary>
    ''' One buffered byte. sCharacterInBin holds its eight binary digits, and sRealCharacter holds
    ''' the text to emit. sRealCharacter stays empty for the bytes of a multi-byte sequence until
    ''' the sequence is decoded into the first entry.
    ''' </summary>
    Private Structure structCharacterInBuffer
        Dim sRealCharacter As String
        Dim sCharacterInBin As String
    End Structure

    ''' <summary>
    ''' Both members have the value 1, so they are interchangeable wherever the enum is compared.
    ''' </summary>
    Public Enum enumCharset
        charsetASCII = 1
        charsetISO88591 = 1
    End Enum

    ''' <summary>
    ''' Builds the result one input character at a time; an empty input returns an empty string.
    ''' </summary>
    Public Shared Function convertTextFromANSItoUTF8(ByVal sText As String) As String
        Dim lCnt As Long
        Dim iIndex As Byte
        Dim iANSI As Integer
        Dim sANSIinBin As String
        Dim sComp As String
        Dim sCurrentPart As String

        convertTextFromANSItoUTF8 = ""

        If Len(sText) > 0 Then
            For lCnt = 1 To Len(sText)
                ' Asc gives the character's code in the current ANSI code page. convert receives
                ' this integer implicitly as a decimal string.
                iANSI = Asc(sText.Substring(lCnt - 1, 1))
                sANSIinBin = classNumberingSystem.convert(iANSI, 10, 2)
                ' Pads with zeros to a multiple of eight digits, and a string already eight digits
                ' long gains eight more. So 65 becomes "01000001", while 233 becomes sixteen
                ' digits.
                sANSIinBin = New String("0", 8 - (Len(sANSIinBin) Mod 8)) & sANSIinBin
                iIndex = Nothing

                ' The top-bit masks are tested with a digit-wise AND. A code below 128 gives eight
                ' zeros and index 1. A code of 128 or more arrives as sixteen digits, so each AND
                ' result is sixteen digits long and equals none of the eight-digit patterns,
                ' leaving index 3.
                sComp = "10000000"
                If classLogicalOperation.apply(sComp, sANSIinBin, "and") = "00000000" Then
                    iIndex = 1
                Else
                    sComp = "11000000"
                    If classLogicalOperation.apply(sComp, sANSIinBin, "and") = "11000000" Then
                        iIndex = 2
                    Else
                        sComp = "11100000"
                        If classLogicalOperation.apply(sComp, sANSIinBin, "and") = "10100000" Then
                            iIndex = 2
                        Else
                            iIndex = 3
                        End If
                    End If
                End If

                If iIndex = 3 Then
                    '-- special characters (€ and at least)
                    '-- the  character-set by iso-8859-1 differs in the codes >= 128 and <= 159,
                    '-- so these codes have to be corrected
                    If iANSI = 128 Then
                        '-- euro-sign
                        iANSI = 8364
                    ElseIf iANSI = 130 Then
                        '-- low-9 quotation mark
                        iANSI = 8218
                    ElseIf iANSI = 131 Then
                        '-- latin small letter f with hook
                        iANSI = 402
                    ElseIf iANSI = 132 Then
                        '-- double low-9 quotation mark
                        iANSI = 8222
                    ElseIf iANSI = 133 Then
                        '-- horizontal ellipsis
                        iANSI = 8230
                    ElseIf iANSI = 134 Then
                        '-- dagger
                        iANSI = 8224
                    ElseIf iANSI = 135 Then
                        '-- double dagger
                        iANSI = 8225
                    ElseIf iANSI = 136 Then
                        '-- modifier letter circumflex accent
                        iANSI = 710
                    ElseIf iANSI = 137 Then
                        '-- per mille sign
                        iANSI = 8240
                    ElseIf iANSI = 138 Then
                        '-- latin capital letter s with caron
                        iANSI = 352
                    ElseIf iANSI = 139 Then
                        '-- single left-pointing angle quotation mark
                        iANSI = 8249
                    ElseIf iANSI = 140 Then
                        '-- latin capital ligature oe
                        iANSI = 338
                    ElseIf iANSI = 142 Then
                        '-- latin capital letter z with caron
                        iANSI = 381
                    ElseIf iANSI = 145 Then
                        '-- left single quotation mark
                        iANSI = 8216
                    ElseIf iANSI = 146 Then
                        '-- right single quotation mark
                        iANSI = 8217
                    ElseIf iANSI = 147 Then
                        '-- left double quotation mark
                        iANSI = 8220
                    ElseIf iANSI = 148 Then
                        '-- right double quotation mark
                        iANSI = 8221
                    ElseIf iANSI = 149 Then
                        '-- bullet
                        iANSI = 8226
                    ElseIf iANSI = 150 Then
                        '-- en dash
                        iANSI = 8211
                    ElseIf iANSI = 151 Then
                        '-- em dash
                        iANSI = 8212
                    ElseIf iANSI = 152 Then
                        '-- small tilde
                        iANSI = 732
                    ElseIf iANSI = 153 Then
                        '-- trade mark sign
                        iANSI = 8482
                    ElseIf iANSI = 154 Then
                        '-- latin small letter s with caron
                        iANSI = 353
                    ElseIf iANSI = 155 Then
                        '-- single right-pointing angle quotation mark
                        iANSI = 8250
                    ElseIf iANSI = 156 Then
                        '-- latin small ligature oe
                        iANSI = 339
                    ElseIf iANSI = 158 Then
                        '-- latin small letter z with caron
                        iANSI = 382
                    ElseIf iANSI = 159 Then
                        '-- latin capital letter y with diaeresis
                        iANSI = 376
                    End If
                    ' The possibly remapped code is converted and padded again, so 8364 gives
                    ' sixteen binary digits ready for the widening below.
                    sANSIinBin = classNumberingSystem.convert(iANSI, 10, 2)
                    sANSIinBin = New String("0", 8 - (Len(sANSIinBin) Mod 8)) & sANSIinBin
                End If
                ' Widening to 32 digits keeps every following mask the same width. Masks with 25,
                ' 21 and 16 leading ones test whether the code fits in 7, 11 or 16 bits, choosing
                ' one, two or three UTF-8 bytes; anything larger takes four.
                sANSIinBin = New String("0", 32 - Len(sANSIinBin)) & sANSIinBin

                sComp = New String("1", 25) & New String("0", 7)
                If classLogicalOperation.apply(sComp, sANSIinBin, "and") = New String("0", 32) Then
                    sANSIinBin = Right(sANSIinBin, 7)
                    ' One byte: a zero followed by the seven code bits.
                    sCurrentPart = "0" & sANSIinBin.Substring(0, 7)
                    ' convert returns a decimal string that Chr receives as an integer. Each UTF-8
                    ' byte thus becomes one character of the result.
                    sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                    convertTextFromANSItoUTF8 &= sCurrentPart
                Else
                    sComp = New String("1", 21) & New String("0", 11)
                    If classLogicalOperation.apply(sComp, sANSIinBin, "and") = New String("0", 32) Then
                        ' Two bytes, 110xxxxx and 10xxxxxx, are built from the low 11 bits. For
                        ' example, 233 gives 11000011 and 10101001, which are 195 and 169.
                        sANSIinBin = Right(sANSIinBin, 11)
                        sCurrentPart = "110" & sANSIinBin.Substring(0, 5)
                        sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                        convertTextFromANSItoUTF8 &= sCurrentPart
                        sCurrentPart = "10" & sANSIinBin.Substring(5, 6)
                        sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                        convertTextFromANSItoUTF8 &= sCurrentPart
                    Else
                        sComp = New String("1", 16) & New String("0", 16)
                        If classLogicalOperation.apply(sComp, sANSIinBin, "and") = New String("0", 32) Then
                            ' Three bytes, 1110xxxx followed by two 10xxxxxx, are built from 16
                            ' bits. The euro sign at 8364 gives 226, 130 and 172.
                            sANSIinBin = Right(sANSIinBin, 16)
                            sCurrentPart = "1110" & sANSIinBin.Substring(0, 4)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                            sCurrentPart = "10" & sANSIinBin.Substring(4, 6)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                            sCurrentPart = "10" & sANSIinBin.Substring(10, 6)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                        Else
                            ' Four bytes, 11110xxx followed by three 10xxxxxx, are built from the
                            ' low 21 bits.
                            sANSIinBin = Right(sANSIinBin, 21)
                            sCurrentPart = "11110" & sANSIinBin.Substring(0, 3)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                            sCurrentPart = "10" & sANSIinBin.Substring(3, 6)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                            sCurrentPart = "10" & sANSIinBin.Substring(9, 6)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                            sCurrentPart = "10" & sANSIinBin.Substring(15, 6)
                            sCurrentPart = Chr(classNumberingSystem.convert(sCurrentPart, 2, 10))
                            convertTextFromANSItoUTF8 &= sCurrentPart
                        End If
                    End If
                End If

            Next lCnt
        End If


    End Function

    ''' <summary>
    ''' Decodes a string holding one character per UTF-8 byte. Single-byte characters pass through
    ''' unchanged. A multi-byte sequence becomes the character itself for codes 160–255, and a
    ''' hexadecimal character reference otherwise.
    ''' </summary>
    Public Shared Function saveUTF8characters(ByVal sText As String, Optional ByVal iCharset As enumCharset = enumCharset.charsetASCII) As String
        Dim lTotalSign As Long
        Dim lCntSign As Long
        Dim sCurrentChar As String
        Dim sCurrentCodeHex As String
        Dim iPartsForCode As Integer
        Dim lststcCurrentChar As New List(Of structCharacterInBuffer)
        Dim stcCurrentChar As structCharacterInBuffer
        Dim lCurrPart As Long
        Dim sOutCurrent As String

        saveUTF8characters = ""

        ' The test passes for either enum member because both equal 1; any other value returns an
        ' empty string.
        If iCharset = enumCharset.charsetASCII Or iCharset = enumCharset.charsetASCII Then
            If Len(sText) > 0 Then
                lTotalSign = Len(sText)
                ' iPartsForCode counts the continuation bytes still expected for the sequence
                ' being buffered. Zero means the buffer holds a complete character.
                iPartsForCode = 0
                For lCntSign = 0 To lTotalSign - 1
                    sCurrentChar = sText.Substring(lCntSign, 1)
                    ' The code goes from decimal to hexadecimal and back before it is written in
                    ' binary. The digits reaching the masks therefore equal the character's Asc
                    ' code, padded to eight.
                    sCurrentChar = classNumberingSystem.convert(Asc(sCurrentChar), 10, 16)
                    sCurrentCodeHex = classNumberingSystem.convert(sCurrentChar, 16, 10)
                    sCurrentCodeHex = classNumberingSystem.convert(sCurrentCodeHex, 10, 2)
                    sCurrentCodeHex = New String("0", 8 - Len(sCurrentCodeHex)) & sCurrentCodeHex

                    sCurrentChar = ""
                    ' The first matching top-bit pattern classifies the byte. A plain ASCII byte
                    ' keeps its character, and a continuation byte counts down. Lead bytes
                    ' starting 110, 1110 or 11110 announce one, two or three continuation bytes.
                    If classLogicalOperation.apply("10000000", sCurrentCodeHex, "and") = "00000000" Then
                        sCurrentChar = Chr(classNumberingSystem.convert(sCurrentCodeHex, 2, 10))
                    ElseIf classLogicalOperation.apply("11000000", sCurrentCodeHex, "and") = "10000000" Then
                        iPartsForCode -= 1
                    ElseIf classLogicalOperation.apply("11100000", sCurrentCodeHex, "and") = "11000000" Then
                        iPartsForCode = 1
                    ElseIf classLogicalOperation.apply("11110000", sCurrentCodeHex, "and") = "11100000" Then
                        iPartsForCode = 2
                    ElseIf classLogicalOperation.apply("11111000", sCurrentCodeHex, "and") = "11110000" Then
                        iPartsForCode = 3
                    End If

                    ' Every byte is buffered. Adding the structure stores a copy, so reusing
                    ' stcCurrentChar for the next byte leaves the stored entry unchanged.
                    stcCurrentChar.sRealCharacter = sCurrentChar
                    stcCurrentChar.sCharacterInBin = sCurrentCodeHex
                    lststcCurrentChar.Add(stcCurrentChar)
                    ' The buffer is flushed only when no continuation byte is pending. Bytes still
                    ' buffered when the text ends add nothing to the result.
                    If iPartsForCode = 0 Then
                        If lststcCurrentChar.Count > 1 Then
                            sOutCurrent = ""
                            ' Continuation bytes are read from last to first, each contributing
                            ' its low six bits. The loop ends with lCurrPart at 0, which is the
                            ' lead byte.
                            For lCurrPart = lststcCurrentChar.Count - 1 To 1 Step -1
                                stcCurrentChar = lststcCurrentChar(lCurrPart)
                                sOutCurrent = stcCurrentChar.sCharacterInBin.Substring(stcCurrentChar.sCharacterInBin.Length - 6) & sOutCurrent
                            Next lCurrPart
                            stcCurrentChar = lststcCurrentChar(lCurrPart)
                            ' The lead byte contributes 6 minus the number of continuation bytes:
                            ' 5 bits after 110, 4 after 1110 and 3 after 11110. For example, 195
                            ' and 169 give 00011 and 101001, which is code 233.
                            sOutCurrent = stcCurrentChar.sCharacterInBin.Substring(stcCurrentChar.sCharacterInBin.Length - (6 - (lststcCurrentChar.Count - 1))) & sOutCurrent

                            sOutCurrent = classNumberingSystem.convert(sOutCurrent, 2, 10)
                            ' sOutCurrent is a decimal string compared as a number here. Codes
                            ' 160–255 become the character itself through Chr.
                            If sOutCurrent >= 160 And sOutCurrent <= 255 And iCharset = enumCharset.charsetASCII Then
                                ' List items of a structure type come back as copies, so the first
                                ' entry is changed in a local and then stored back.
                                stcCurrentChar = lststcCurrentChar(0)
                                stcCurrentChar.sRealCharacter = Chr(sOutCurrent)
                                lststcCurrentChar(0) = stcCurrentChar
                            Else
                                stcCurrentChar = lststcCurrentChar(0)
                                ' For example, 8364 becomes "&#x20AC;".
                                stcCurrentChar.sRealCharacter = "&#x" & UCase(classNumberingSystem.convert(sOutCurrent, 10, 16)) & ";"
                                lststcCurrentChar(0) = stcCurrentChar
                            End If
                        End If
                        ' For a single ASCII byte, the buffer's only entry already holds the
                        ' character. For a sequence, the first entry now holds the decoded text.
                        saveUTF8characters &= lststcCurrentChar(0).sRealCharacter
                        ' A fresh list starts the buffer for the next character.
                        lststcCurrentChar = New List(Of structCharacterInBuffer)
                    End If
                Next lCntSign
            End If
        End If
    End Function
End Class
End Namespace
