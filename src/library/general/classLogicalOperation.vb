' Applies AND, OR or XOR digit by digit to two strings of binary digits, padding the shorter one
' with zeros on the left. The operation name is trimmed and case-insensitive, and any other name
' returns an empty string. Example: "101" and "11" with "and" give "001".
Option Compare Text

Namespace library.general
Public Class classLogicalOperation
    Public Shared Function apply(ByVal sValue1 As String, ByVal sValue2 As String, ByVal sOperation As String) As String
        Dim iLen As Integer
        Dim iLoop As Integer

        apply = ""

        iLen = Len(sValue1) - Len(sValue2)
        If iLen > 0 Then
            sValue2 = New String("0", System.Math.Abs(iLen)) & sValue2
        ElseIf iLen < 0 Then
            sValue1 = New String("0", System.Math.Abs(iLen)) & sValue1
        End If

        sOperation = UCase(Trim(sOperation))
        For iLoop = 1 To Len(sValue1)
            Select Case sOperation
                Case "AND"
                    apply &= CLng(Mid(sValue1, iLoop, 1)) And CLng(Mid(sValue2, iLoop, 1))
                Case "OR"
                    apply &= CLng(Mid(sValue1, iLoop, 1)) Or CLng(Mid(sValue2, iLoop, 1))
                Case "XOR"
                    apply &= CLng(Mid(sValue1, iLoop, 1)) Xor CLng(Mid(sValue2, iLoop, 1))
            End Select
        Next iLoop
    End Function
End Class
End Namespace
