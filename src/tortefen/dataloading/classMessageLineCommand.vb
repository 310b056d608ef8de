' Message line whose command part is a textual command word: numeric commands are rejected, and
' getCommand hands back the word upper-cased.
Option Explicit On
Option Strict On
Option Infer Off


Namespace tortefen.dataloading
Public Class classMessageLineCommand
    Inherits classMessageLine


    Public Sub New(ByVal sMessageLine As String)
        MyBase.New(sMessageLine)
    End Sub

    ''' <summary>
    ''' Once upper-cased, only the letters A to Z and digits are allowed, and the whole word must
    ''' not be numeric. Example: "login" and "A1" pass, while "12" and "GET-DATA" fail.
    ''' </summary>
    Public Overrides Function isAccepted() As Boolean
        Dim bReturnValue As Boolean = MyBase.isAccepted()

        If bReturnValue Then
            'nur bei Kommandocodes
            '----------------------------------------------------------------------------------
            If IsNumeric(sCommand) Then
                bReturnValue = False
            Else
                'Kommandocode enthält nur zulässige Zeichen
                '----------------------------------------------------------------------------------
                For i As Integer = 1 To sCommand.Length
                    If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", sCommand.Substring(i - 1, 1).ToUpper, CompareMethod.Text) <= 0 Then
                        bReturnValue = False
                        Exit For
                    End If
                Next i
                '----------------------------------------------------------------------------------
            End If
            '----------------------------------------------------------------------------------
        End If


        Return bReturnValue
    End Function

    ''' <summary>
    ''' Overloads with the base signature hides the base getCommand. A call through a
    ''' classMessageLine reference reaches the base version and gets the word in its original case.
    ''' </summary>
    Public Overloads Function getCommand() As String
        Dim sReturnValue As String

        sReturnValue = MyBase.getCommand()
        If sReturnValue IsNot Nothing Then sReturnValue = sReturnValue.ToUpper

        Return sReturnValue
    End Function

End Class
End Namespace
