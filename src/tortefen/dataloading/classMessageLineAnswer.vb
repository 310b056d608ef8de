' Message line whose command part is a numeric answer code. It narrows the base acceptance rule to
' commands made only of the digits 0 to 9 and reads the code back as an unsigned 16-bit number. It
' also builds lines from such a number by turning it into text and handing it to the base builder.
Option Explicit On
Option Strict On
Option Infer Off


Namespace tortefen.dataloading
Public Class classMessageLineAnswer
    Inherits classMessageLine


    Public Sub New(ByVal sMessageLine As String)
        MyBase.New(sMessageLine)
    End Sub

    ''' <summary>
    ''' IsNumeric alone would let through text such as "-5", so each character is also checked
    ''' against the digits. Example: "200" passes, while "-5" passes IsNumeric but fails at the
    ''' minus sign.
    ''' </summary>
    Public Overrides Function isAccepted() As Boolean
        Dim bReturnValue As Boolean = MyBase.isAccepted()

        If bReturnValue Then
            'nur bei numerischen Kommandocodes
            '----------------------------------------------------------------------------------
            If IsNumeric(sCommand) Then
                'es sind nur Ziffern zulässig
                '----------------------------------------------------------------------------------
                For i As Integer = 1 To sCommand.Length
                    If InStr("0123456789", sCommand.Substring(i - 1, 1).ToUpper, CompareMethod.Text) <= 0 Then
                        bReturnValue = False
                        Exit For
                    End If
                Next i
                '----------------------------------------------------------------------------------
            Else
                bReturnValue = False
            End If
            '----------------------------------------------------------------------------------
        End If


        Return bReturnValue
    End Function

    ''' <summary>
    ''' Gives 0 for a rejected line, and also for digit strings above 65535, where CUShort throws
    ''' OverflowException and the empty catch swallows it; so 0 also stands for these cases.
    ''' </summary>
    Public Function getAnswerNumber() As UInt16
        Dim ushReturnValue As UInt16 = 0

        If isAccepted() Then
            If sCommand IsNot Nothing Then
                Try
                    ushReturnValue = CUShort(sCommand)
                Catch
                End Try
            End If
        End If

        Return ushReturnValue
    End Function

    ''' <summary>
    ''' These overloads match the base builders' parameter counts but take the code as a number.
    ''' Example: 200 with "ok" yields "200 ok".
    ''' </summary>
    Public Overloads Shared Function generateMessageLine(ByVal ushAnswerNumber As UInt16, ByVal sParameterA As String) As String
        Dim arrsParameters(0) As String
        Dim sReturnValue As String


        sReturnValue = classMessageLine.generateMessageLine(CStr(ushAnswerNumber), sParameterA)
        Return sReturnValue
    End Function

    Public Overloads Shared Function generateMessageLine(ByVal ushAnswerNumber As UInt16, ByVal sParameterA As String, _
                                                         ByVal sParameterB As String) As String
        Dim arrsParameters(1) As String
        Dim sReturnValue As String


        sReturnValue = classMessageLine.generateMessageLine(CStr(ushAnswerNumber), sParameterA, sParameterB)
        Return sReturnValue
    End Function

    Public Overloads Shared Function generateMessageLine(ByVal ushAnswerNumber As UInt16, ByVal sParameterA As String, _
                                                         ByVal sParameterB As String, ByVal sParameterC As String) As String
        Dim arrsParameters(2) As String
        Dim sReturnValue As String


        sReturnValue = classMessageLine.generateMessageLine(CStr(ushAnswerNumber), sParameterA, sParameterB, sParameterC)
        Return sReturnValue
    End Function

    Public Overloads Shared Function generateMessageLine(ByVal ushAnswerNumber As UInt16, ByVal sParameterA As String, _
                                                         ByVal sParameterB As String, ByVal sParameterC As String, _
                                                         ByVal sParameterD As String) As String
        Dim arrsParameters(3) As String
        Dim sReturnValue As String

        sReturnValue = classMessageLine.generateMessageLine(CStr(ushAnswerNumber), sParameterA, sParameterB, sParameterC, sParameterD)
        Return sReturnValue
    End Function

    ''' <summary>
    ''' The number goes through CStr, so it is written in plain decimal without leading zeros.
    ''' </summary>
    Public Overloads Shared Function generateMessageLine(ByVal ushAnswerNumber As UInt16, ByVal arrsParameters() As String) As String
        Dim sReturnValue As String

        sReturnValue = classMessageLine.generateMessageLine(CStr(ushAnswerNumber), arrsParameters)
        Return sReturnValue
    End Function

End Class
End Namespace
