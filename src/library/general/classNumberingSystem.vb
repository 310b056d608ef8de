' Converts a number written in one base from 2 to 36 into another base, using digits 0–9 followed
' by letters A–Z. Problems are reported in the returned string itself. Each stage runs only while
' the result is still empty, so the first error stops the remaining stages. The value passes
' through a Double between the input digits and the output digits.
Option Compare Text

Namespace library.general
Public Class classNumberingSystem
    Public Shared Function convert(ByVal sNumberIn As String, _
                                   ByVal iNumberingSystemIn As Byte, _
                                   ByVal iNumberingSystemOut As Byte) As String
        Dim iZiffer As Integer
        Dim iLoop As Integer
        Dim iMaxFromNSI As Integer
        Dim iMaxCharFromNSI As Integer
        Dim sNumberOnlyChar(0) As String
        Dim dblRemainder As Double
        Dim dblTemp As Double
        Dim dblIntegerPart As Double


        '*** init errormessage
        convert = ""

        '*** check Eingangswerte
        If sNumberIn = "" Then
            '-01- übergebenes Argument nicht vorhanden
            convert = "ERR:01"
        ElseIf (iNumberingSystemIn < 2 Or iNumberingSystemIn > 36) Or (iNumberingSystemOut < 2 Or iNumberingSystemOut > 36) Then
            '-02- etwaige Zahlensysteme kleiner 2 oder größer 36 sind nicht möglich
            convert = "ERR:02"
        End If

        '*** splitt NumberIn to Char
        If convert = "" Then
            ' Upper-casing lets lower-case letters count as digits above 9.
            sNumberIn = Trim(UCase(sNumberIn))
            ReDim sNumberOnlyChar(Len(sNumberIn) - 1)
            For iLoop = 0 To UBound(sNumberOnlyChar)
                sNumberOnlyChar(iLoop) = Mid(sNumberIn, iLoop + 1, 1)
            Next iLoop
        End If

        '*** erlaubte Wert definieren und immer in Char convertieren
        If convert = "" Then
            ' For bases up to 10, the allowed codes run from 48 up to 47 plus the base, so base 2
            ' allows only '0' and '1'. Larger bases allow all of 0–9 plus letters from 65 up to 64
            ' plus the base minus 10, such as A–F for base 16.
            If iNumberingSystemIn <= 10 Then
                iMaxFromNSI = 47 + iNumberingSystemIn
                iMaxCharFromNSI = 0
            Else
                iMaxFromNSI = 57
                iMaxCharFromNSI = 64 + (iNumberingSystemIn - 10)
            End If
            For iLoop = 0 To UBound(sNumberOnlyChar)
                iZiffer = Asc(sNumberOnlyChar(iLoop))
                ' Each slot then holds the digit's value as text. A rejected character leaves "-1"
                ' and sets ERR:03.
                sNumberOnlyChar(iLoop) = "-1"
                If iZiffer >= 48 And iZiffer <= iMaxFromNSI Then
                    sNumberOnlyChar(iLoop) = iZiffer - 48
                ElseIf iZiffer >= 65 And iZiffer <= iMaxCharFromNSI Then
                    sNumberOnlyChar(iLoop) = iZiffer - 65 + 10
                    '-03- falsche Zeichen in übergebener Zahl
                Else
                    convert = "ERR:03"
                End If
            Next iLoop
        End If

        '*** to Dezimal
        dblTemp = 0
        If convert = "" Then
            For iLoop = 0 To UBound(sNumberOnlyChar)
                ' Sums each digit times the base raised to its position from the right: "1F" in
                ' base 16 is 1×16 + 15 = 31.
                dblTemp = dblTemp + (CInt(sNumberOnlyChar(iLoop)) * (iNumberingSystemIn ^ (UBound(sNumberOnlyChar) - iLoop)))
            Next iLoop
        End If

        '*** to outNumberingSystem
        If convert = "" Then
            iLoop = -1
            ReDim sNumberOnlyChar(0)
            Do
                iLoop = iLoop + 1
                ReDim Preserve sNumberOnlyChar(iLoop)
                ' Dividing by the target base leaves the next digit in the fractional part.
                ' Multiplying back and rounding recovers it despite floating-point error.
                ' Converting 31 to base 2 yields a 1 five times. A zero input still produces one
                ' digit, "0".
                dblTemp = dblTemp / iNumberingSystemOut
                dblIntegerPart = Fix(dblTemp)
                dblRemainder = (dblTemp - dblIntegerPart) * iNumberingSystemOut
                sNumberOnlyChar(iLoop) = CStr(System.Math.Round(dblRemainder, 0))
                dblTemp = dblIntegerPart
            Loop While dblTemp <> 0

            For iLoop = 0 To UBound(sNumberOnlyChar)
                If CInt(sNumberOnlyChar(iLoop)) >= 10 Then
                    ' Digit values of 10 and above become letters, with 10 becoming A.
                    sNumberOnlyChar(iLoop) = Chr(CInt(sNumberOnlyChar(iLoop)) - 10 + 65)
                End If
            Next iLoop
            convert = ""
            ' Digits were produced least significant first, so prepending each one puts them in
            ' reading order.
            For iLoop = 0 To UBound(sNumberOnlyChar)
                convert = sNumberOnlyChar(iLoop) & convert
            Next iLoop
        End If

    End Function
End Class
End Namespace
