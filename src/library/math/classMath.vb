Option Compare Text

Namespace library.math
''' <summary>
''' Base conversion between bases 2 and 36, plus digit-wise logical operations on digit strings.
''' Option Compare Text makes the string comparisons in this file case-insensitive.
''' </summary>
Public Class classMath

    Public Enum enumMathNotationPositionalSystems As Byte
        mnps10_decimal = 10
        mnps16_hexadecimal = 16
    End Enum

#Region "Statische Funktionen"

    ''' <summary>
    ''' Konvertiert eine Zeichenfolge mit einer Zahl von einem Zahlensystem in ein anderes.
    ''' </summary>
    ''' <param name="sNumberIn">Zeichenfolge mit der Zahl.</param>
    ''' <param name="byNumberingSystemIn">Eingehendes Zahlensystem. Verschieden von 1.</param>
    ''' <param name="byNumberingSystemOut">Ausgehendes Zahlensystem. Verschieden von 1.</param>
    ''' <param name="byNecessaryOutputDigits">Erforderliche Stellen der konvertierte Zahl.</param>
    ''' <returns>Konvertierte Zahl als Zeichenfolge oder eine Zeichenfolge mit einer Fehleridentifikation.</returns>
    Public Overloads Shared Function convertNumberingSystem(sNumberIn As String, _
         byNumberingSystemIn As Byte, _
         byNumberingSystemOut As Byte, _
          Optional byNecessaryOutputDigits As Byte = 0) As String


        ' Variablendeklaration
        Dim i As Integer
        Dim iNumberInASCII As Integer
        Dim iUpperLimitDigits As Integer
        Dim iUpperLimitLetters As Integer
        Dim dblNumber As Double
        Dim dblNumberTmp As Double
        Dim sReturnValue As String = ""
        ' Holds one entry per digit. First it holds the input characters, then their values, and
        ' after step 5 the output digits, least significant first.
        Dim sOutputDigit(0) As String


        ' 1. Schritt:    Eingabeüberprüfung
        If sNumberIn Is Nothing Then
            ' Errors are returned as strings: ERR:01 for Nothing or empty input, ERR:02 for a base
            ' outside 2..36, ERR:03 for a character that is not a digit of the input base. Later
            ' steps run only while sReturnValue is still empty.
            sReturnValue = "ERR:01"
        ElseIf sNumberIn = "" Then
            sReturnValue = "ERR:01"
        ElseIf byNumberingSystemIn < 2 Or byNumberingSystemIn > 36 Or byNumberingSystemOut < 2 Or byNumberingSystemOut > 36 Then
            sReturnValue = "ERR:02"
        End If


        ' 2. Schritt:    Großbuchstabenumwandlung und Zahlenzeichenumwandlung in ein Array einer jeden Stelle
        If sReturnValue = "" Then

            ' umschließende Leerzeichen werden ausgelassen
            sNumberIn = sNumberIn.Trim()
            ' Kleinbuchstaben in Großbuchstaben umwandeln
            sNumberIn = sNumberIn.ToUpper()

            ' Array einer jeden Stelle vorbereiten
            ReDim sOutputDigit(sNumberIn.Length - 1)
            For i = 0 To sOutputDigit.Length - 1

                ' Zeichen kopieren
                sOutputDigit(i) = sNumberIn.Substring(i, 1)

            Next

        End If


        ' 3. Schritt:    Konvertierung der Zeichenzahl (A, H, C, M, ...) in ASCII-Zahlen
        If sReturnValue = "" Then

            ' obere Zeichen-Umwandlungsgrenzen einsetzen, welche beachtet werden müssen
            If byNumberingSystemIn <= 10 Then
                ' For a base up to 10, allowed characters run from '0' (48) to 48+base-1, e.g.
                ' base 8 ends at 55 ('7'). A letter limit of 0 rejects every letter.
                iUpperLimitDigits = 48 + (byNumberingSystemIn - 1)
                iUpperLimitLetters = 0
            Else
                iUpperLimitDigits = 57
                ' For a base above 10, all ten digits are allowed plus 'A' (65) up to 65+base-11,
                ' e.g. base 16 ends at 70 ('F') and base 36 at 90 ('Z'). Input was upper-cased, so
                ' lower-case letters pass too. A leading '-' gives ERR:03.
                iUpperLimitLetters = 65 + (byNumberingSystemIn - 11)
            End If

            ' jedes Feld im Array abarbeiten
            For i = 0 To sOutputDigit.Length - 1

                ' Char konvertieren und ASCII-Zeichen als Zahl abrufen
                iNumberInASCII = Asc(sOutputDigit(i))

                ' Variable zurücksetzen
                sOutputDigit(i) = "-1"

                ' prüfen, ob die Zahl über oder innerhalb der oberen Umwandlungsgrenzen liegt
                If iNumberInASCII >= 48 And iNumberInASCII <= iUpperLimitDigits Then

                    ' innerhalb des ASCII-Zeichenbereichs für numerische Zeichen
                    sOutputDigit(i) = iNumberInASCII - 48

                ElseIf iNumberInASCII >= 65 And iNumberInASCII <= iUpperLimitLetters Then

                    ' innerhalb des ASCII-Zeichenbereichs für alphanumerische Zeichen
                    sOutputDigit(i) = iNumberInASCII - 65 + 10

                Else

                    ' Error 03
                    sReturnValue = "ERR:03"

                End If

            Next

        End If


        ' 4. Schritt:    Konvertierung der eingegebenen Zahl in Dezimalsystem
        dblNumber = 0
        ' Positional sum in Double, e.g. "1F" in base 16 is 1*16 + 15 = 31. Double holds integers
        ' exactly only up to 2^53, so longer inputs can lose low digits.
        If sReturnValue = "" Then

            ' jedes Zeichen in die Dezimalzahl umwandeln (Bsp.: 0B 0C 0D    =>    13 12 11)
            For i = 0 To sOutputDigit.Length - 1

                ' Alle Zeichen konvertieren
                dblNumber += CInt(sOutputDigit(i)) * (byNumberingSystemIn ^ (UBound(sOutputDigit) - i))

            Next

        End If


        ' 5. Schritt:    Konvertierung der eingegebenen Zahl in "nummerisches" Zahlensystem
        '                (Bsp.: c=8 x=10 z=14 a=6)
        If sReturnValue = "" Then

            ' Repeated division: after dividing by the output base, the fractional part times the
            ' base is the next digit. E.g. 31 to base 16: 31/16 = 1.9375 gives 0.9375*16 = 15
            ' ('F'), then 1/16 = 0.0625 gives 1, so the result is "1F". Round absorbs
            ' floating-point error in the fraction.
            i = -1
            ReDim sOutputDigit(0)

            ' neues Element im Array hinzufügen
            Do
                ' Starts at -1 so the first ReDim creates index 0. The loop body runs at least
                ' once, so an input of 0 yields "0".
                i = i + 1
                ReDim Preserve sOutputDigit(i)

                ' Divisionsrestwert ermitteln und diesen als Argument der Stelle übergeben
                dblNumber /= byNumberingSystemOut
                dblNumberTmp = Fix(dblNumber)
                sOutputDigit(i) = CStr(System.Math.Round((dblNumber - dblNumberTmp) * byNumberingSystemOut, 0))

                ' eine Stufe nach unten gehen und sicherstellen, dass das Array nicht durchlaufen wird
                dblNumber = dblNumberTmp

            Loop Until dblNumber = 0


            ' jede Zahl ab 11 als alphanummerisches Zeichen darstellen
            For i = 0 To sOutputDigit.Length - 1

                ' prüfen, ob eine umzuwandelnde Stelle dies erfordert
                If CInt(sOutputDigit(i)) >= 10 Then

                    ' eine alphanumerischen Stelle aus der Zeichenliste auslesen und im Array austauschen
                    sOutputDigit(i) = Chr(CInt(sOutputDigit(i)) - 10 + 65)

                End If

            Next

            ' Rückgabewert mit dem leeren Element befüllen
            sReturnValue = ""


            ' 9. Schritt:    Ausgabefeld zusammensetzen (Bsp.: id=x0 bin=00010000)
            For i = 0 To UBound(sOutputDigit)

                ' Prepending reverses the least-significant-first order into reading order.
                sReturnValue = sOutputDigit(i) & sReturnValue

            Next

        End If


        ' 10. Schritt:    Stellenergänzung durchführen (erforderliche Ausgabestellenlänge)
        If byNecessaryOutputDigits > 0 AndAlso byNecessaryOutputDigits > sReturnValue.Length AndAlso Not sReturnValue.StartsWith("ERR:") Then


            ' Stellen hinzufügen
            For i = sReturnValue.Length To byNecessaryOutputDigits - 1

                ' Stellen 0 (null) hinzufügen und Ausgabefeld zusammensetzen (Bsp.: id=00x0)
                sReturnValue = "0" & sReturnValue

            Next

        End If


        ' 11. Schritt:    Ergebnis zurückgeben
        Return sReturnValue

    End Function

    ''' <summary>
    ''' Konvertiert eine Zahl vom dezimalen Zahlensystem in ein anderes.
    ''' </summary>
    ''' <param name="iNumberIn">Zahl.</param>
    ''' <param name="byNumberingSystemOut">Ausgehendes Zahlensystem. Verschieden von 1.</param>
    ''' <param name="byNecessaryOutputDigits">Erforderliche Stellen der konvertierte Zahl.</param>
    ''' <returns>Konvertierte Zahl als Zeichenfolge oder eine Zeichenfolge mit einer Fehleridentifikation.</returns>
    Public Overloads Shared Function convertNumberingSystem(iNumberIn As Integer, _
        byNumberingSystemOut As Byte, _
         Optional byNecessaryOutputDigits As Byte = 0) As String

        ' Goes through the decimal string, so a negative number gives ERR:03.
        Return convertNumberingSystem(CStr(iNumberIn), enumMathNotationPositionalSystems.mnps10_decimal, byNumberingSystemOut, byNecessaryOutputDigits)

    End Function

    ''' <summary>
    ''' Konvertiert eine Zahl vom dezimalen Zahlensystem in ein anderes.
    ''' </summary>
    ''' <param name="iNumberIn">Dezimale Zahl.</param>
    ''' <param name="iNumberingSystemOut">Ausgehendes Zahlensystem. Verschieden von 1.</param>
    ''' <param name="iNecessaryOutputDigits">Erforderliche Stellen der konvertierte Zahl.</param>
    ''' <returns>Konvertierte Zahl als Zeichenfolge oder eine Zeichenfolge mit einer Fehleridentifikation.</returns>
    Public Overloads Shared Function convertNumberingSystem(iNumberIn As Integer, _
                                 iNumberingSystemOut As Integer, _
                                  Optional iNecessaryOutputDigits As Integer = 0) As String

        ' CByte throws OverflowException for values outside 0..255, before the base check could
        ' return ERR:02.
        Return convertNumberingSystem(iNumberIn, CByte(iNumberingSystemOut), CByte(iNecessaryOutputDigits))

    End Function

    ''' <summary>
    ''' Konvertiert eine Zeichenfolge mit einer Zahl in ein anderes Zahlensystem.
    ''' </summary>
    ''' <param name="sNumberIn">Zeichenfolge mit der Zahl.</param>
    ''' <param name="byNumberingSystemIn">Eingehendes Zahlensystem. Verschieden von 1.</param>
    ''' <returns>Konvertierte Zahl als Integer oder die negative Fehlernummer im Fehlerfall.</returns>
    Public Overloads Shared Function convertNumberingSystem(sNumberIn As String, _
     byNumberingSystemIn As Byte) As Integer

        ' Variablendeklaration
        Dim sConvertedNumber As String
        Dim iReturnValue As Integer = -999


        ' zuerst konvertierte Zahl abrufen
        sConvertedNumber = convertNumberingSystem(sNumberIn, byNumberingSystemIn, enumMathNotationPositionalSystems.mnps10_decimal, 0)


        ' prüfen, ob die Zeichenfolge eine Fehleridentifikation beinhaltet (ERR:XY)
        If sConvertedNumber.Length > 4 Then

            ' Error strings are exactly "ERR:NN", so they become -1, -2 or -3, e.g. "ERR:03" gives
            ' -3. Results of up to four characters are always plain decimal digits. CInt throws
            ' OverflowException for results beyond Integer range.
            If sConvertedNumber.ToUpper.Substring(0, 3) = "ERR" Then
                iReturnValue = -1 * CInt(sConvertedNumber.Substring(4))
            Else
                iReturnValue = CInt(sConvertedNumber)
            End If

        Else

            iReturnValue = CInt(sConvertedNumber)

        End If


        ' neue Zahl zurückgeben
        Return iReturnValue

    End Function

    ''' <summary>
    ''' Konvertiert eine Zeichenfolge mit einer Zahl in ein anderes Zahlensystem.
    ''' </summary>
    ''' <param name="sNumberIn">Zeichenfolge mit der Zahl.</param>
    ''' <param name="iNumberingSystemIn">Eingehendes Zahlensystem. Verschieden von 1.</param>
    ''' <returns>Konvertierte Zahl als Integer oder die negative Fehlernummer im Fehlerfall.</returns>
    Public Overloads Shared Function convertNumberingSystem(sNumberIn As String, _
               iNumberingSystemIn As Integer) As Integer

        Return convertNumberingSystem(sNumberIn, CByte(iNumberingSystemIn))

    End Function

    ''' <summary>
    ''' Konvertiert eine dezimale ID in eine hexadezimale ID.
    ''' </summary>
    ''' <param name="iDecID">Dezimale ID.</param>
    ''' <returns>Hexadezimale ID oder eine Zeichenfolge mit einer Fehleridentifikation.</returns>
    Public Shared Function convertDecIDtoHexID(iDecID As Integer) As String

        ' Ergebnis zurückgeben
        Return convertNumberingSystem(CStr(iDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0)

    End Function

    ''' <summary>
    ''' Konvertiert eine hexadezimale ID in eine dezimale ID.
    ''' </summary>
    ''' <param name="sHexID">Hexadezimale ID.</param>
    ''' <returns>Dezimale ID oder der Wert '-1' im Fehlerfall.</returns>
    Public Shared Function convertHexIDtoDecID(sHexID As String) As Integer

        ' Variablendeklaration
        Dim sConvertedNumber As String
        ' -1 cannot collide with a real result, as the converter produces no negative numbers.
        Dim iReturnValue As Integer = -1


        ' zuerst konvertierte Zahl abrufen
        sConvertedNumber = convertNumberingSystem(sHexID, enumMathNotationPositionalSystems.mnps16_hexadecimal, enumMathNotationPositionalSystems.mnps10_decimal, 0)


        ' Ergebnis prüfen
        Try
            ' IsNumeric rejects error strings. A value above Integer.MaxValue, e.g. "FFFFFFFF" =
            ' 4294967295, makes CInt throw, which is caught. Both cases leave -1.
            If IsNumeric(sConvertedNumber) Then iReturnValue = CInt(sConvertedNumber)
        Catch ex As Exception

        End Try


        ' Ergebnis zurückgeben
        Return iReturnValue

    End Function

    ''' <summary>
    ''' Konvertiert eine dezimale ID in eine hexadezimale ID mit beginnenden Char.
    ''' </summary>
    ''' <param name="iDecID">Dezimale ID.</param>
    ''' <returns>Hexadezimale ID oder eine Zeichenfolge mit einer Fehleridentifikation.</returns>
    Public Shared Function convertDecIDtoHexIDwithChar(iDecID As Integer) As String

        ' Variablendeklaration
        Dim sReturnValue As String


        ' Methode aufrufen
        sReturnValue = convertDecIDtoHexID(iDecID)


        ' beginnenden Char hinzufügen, da die statische Funktion "convertNumberingSystem()" 
        ' keine Fehlermeldung ausgibt, falls der Char nicht vorhanden sein sollte
        sReturnValue = "#" & sReturnValue


        ' Ergebnis zurückgeben
        Return sReturnValue

    End Function

    ''' <summary>
    ''' Konvertiert eine hexadezimale ID in eine dezimale ID.
    ''' </summary>
    ''' <param name="sHexID">Hexadezimale ID.</param>
    ''' <returns>Dezimale ID oder der Wert '-1' im Fehlerfall.</returns>
    Public Shared Function convertHexIDtoDecIDwithChar(sHexID As String) As Integer

        ' Variablendeklaration
        Dim iReturnValue As Integer = -1


        ' ID prüfen
        If Not IsNothing(sHexID) AndAlso sHexID.Length > 1 AndAlso sHexID.Substring(0, 1) = "#" Then
            ' String-Konvertierung ausführen
            iReturnValue = convertHexIDtoDecID(sHexID.Substring(1))
        End If


        ' Ergebnis zurückgeben
        Return iReturnValue

    End Function

    ''' <summary>
    ''' Führt mit Dezimalzahlen Logikoperationen aus.
    ''' </summary>
    ''' <param name="sValue1">Wert 1.</param>
    ''' <param name="sValue2">Wert 2.</param>
    ''' <param name="sOperation">Konstante, welche einem logischen Operator entspricht.</param>
    ''' <returns>Ergebniswert</returns>
    Public Shared Function applyLogicalOperation(sValue1 As String, sValue2 As String, sOperation As String) As String

        ' Variablendeklaration
        Dim i As Integer
        Dim iShift As Integer
        Dim iValue1 As Integer
        Dim iValue2 As Integer
        Dim sReturnValue As String


        ' Werte anpassen
        iShift = Len(sValue1) - Len(sValue2)
        ' Left-pads the shorter value with zeros so the digits line up from the right, e.g. "101"
        ' and "1" become "101" and "001".
        If iShift > 0 Then
            sValue2 = New String("0"c, System.Math.Abs(iShift)) & sValue2
        ElseIf iShift < 0 Then
            sValue1 = New String("0"c, System.Math.Abs(iShift)) & sValue1
        End If


        ' Variablen initialisieren
        sReturnValue = ""


        ' Argument in Großbuchstaben und trimmen
        sOperation = UCase(Trim$(sOperation))

        ' auszuführende Operation
        For i = 1 To Len(sValue1)

            ' Each character is converted to Integer and combined digit by digit with the integer
            ' operator. A non-digit character throws InvalidCastException. For 0/1 digits, AND, OR
            ' and XOR give 0/1 again, e.g. "1100" AND "1010" is "1000".
            iValue1 = Mid$(sValue1, i, 1)
            iValue2 = Mid$(sValue2, i, 1)

            ' An unknown operation matches no case, and the result stays empty.
            Select Case sOperation

                ' AND-Operation
                Case "AND"
                    sReturnValue = sReturnValue & (iValue1 And iValue2)

                    ' OR-Operation
                Case "OR"
                    sReturnValue = sReturnValue & (iValue1 Or iValue2)

                    ' EQV-Operation
                Case "EQV"
                    ' Equal digits give 1, others 0.
                    sReturnValue = sReturnValue & If(iValue1 = iValue2, 1, 0)

                    ' IMP-Operation
                Case "IMP"
                    ' The negated digit is 1 - digit, so only digits 1 and 0 give 0.
                    sReturnValue = sReturnValue & ((1 - iValue1) Or iValue2)

                    ' XOR-Operation
                Case "XOR"
                    sReturnValue = sReturnValue & (iValue1 Xor iValue2)

            End Select

        Next


        ' Rückgabewert
        Return sReturnValue

    End Function

#End Region

End Class
End Namespace
