' Parses and builds single text lines of the form command, space, then semicolon-separated
' parameters, as used in the data exchange. The constructor splits a line into a command word and
' its parameters. It also undoes the escapes that generateMessageLine applies to percent and
' semicolon characters. The getters consult the overridable isAccepted first, so subclasses decide
' which lines yield anything at all.
Option Explicit On
Option Strict On
Option Infer Off


Namespace tortefen.dataloading
Public MustInherit Class classMessageLine
    Protected sCommand As String
    Protected arrsParameters() As String

    ''' <summary>
    ''' The command is the text before the first space; a line with no space, or one that starts
    ''' with a space, gets neither command nor parameters. Example: "CMD a; b%2c" gives command
    ''' "CMD" and parameters "a" and "b;c", while "CMD " gives one empty parameter.
    ''' </summary>
    Public Sub New(ByVal sMessageLine As String)
        Dim iPos As Integer


        Me.sCommand = Nothing
        Me.arrsParameters = Nothing

        '----------------------------------------------------------------------------------
        'das eventuelle Kommando extrahieren
        '----------------------------------------------------------------------------------
        iPos = sMessageLine.IndexOf(" ")
        If iPos > 0 Then
            Me.sCommand = sMessageLine.Substring(0, iPos)
            sMessageLine = sMessageLine.Substring(iPos + 1)
        Else
            ' Without a command the rest of the line is dropped too, so isAccepted will reject it.
            sMessageLine = Nothing
        End If
        '----------------------------------------------------------------------------------


        If sMessageLine IsNot Nothing Then
            Dim arrsParameters() As String = sMessageLine.Split(";"c)

            'Überflüssige Leerzeichen am Beginn und Ende entfernen
            '----------------------------------------------------------------------------------
            For i As Integer = 1 To arrsParameters.Length
                'die Parameter um Leerzeichen am Beginn bzw. Ende bereinigen
                arrsParameters(i - 1) = arrsParameters(i - 1).Trim()
                'Sonderzeichen zurückwandeln
                arrsParameters(i - 1) = arrsParameters(i - 1).Replace("%2", ";")
                ' Decoding runs in the reverse order of encoding: %2 is restored first, then %1.
                ' Example: "50%;x" is sent as "50%1%2x" and comes back as "50%;x". A literal "%2"
                ' in the data is sent as "%12" and is not mistaken for a semicolon.
                arrsParameters(i - 1) = arrsParameters(i - 1).Replace("%1", "%")
            Next i
            '----------------------------------------------------------------------------------

            'die Parameter abspeichern
            Me.arrsParameters = arrsParameters
        End If

    End Sub

    ''' <summary>
    ''' Base rule: the command must be neither empty nor blank, and no parameter may be Nothing; a
    ''' line without parameters passes. Subclasses narrow this further.
    ''' </summary>
    Public Overridable Function isAccepted() As Boolean
        Dim bReturnValue As Boolean = True

        'das Kommando ist zwingend erforderlich
        '----------------------------------------------------------------------------------
        If sCommand Is Nothing Then
            bReturnValue = False
        ElseIf sCommand.Trim.Length = 0 Then
            bReturnValue = False
        End If
        '----------------------------------------------------------------------------------

        'die Parameter sind Zeichenfolgen ungleich NULL
        '----------------------------------------------------------------------------------
        If arrsParameters IsNot Nothing Then
            For i As Integer = 1 To arrsParameters.Length
                If arrsParameters(i - 1) Is Nothing Then
                    bReturnValue = False
                    Exit For
                End If
            Next i
        End If
        '----------------------------------------------------------------------------------

        Return bReturnValue
    End Function

    Public Function getCommand() As String
        Dim sReturnValue As String = Nothing

        If isAccepted() Then
            If sCommand IsNot Nothing Then sReturnValue = sCommand
        End If

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Parameters are numbered from 1, and 0 is treated as 1. A number past the last parameter, or
    ''' a rejected line, gives Nothing.
    ''' </summary>
    Public Function getParameter(ByVal byID As Byte) As String
        Dim sReturnValue As String = Nothing


        If isAccepted() Then
            If byID = 0 Then
                byID = 1
            End If

            If arrsParameters IsNot Nothing Then
                If byID <= arrsParameters.Length Then
                    sReturnValue = arrsParameters(byID - 1)
                End If
            End If
        End If

        Return sReturnValue
    End Function

    Public Shared Function generateMessageLine(ByVal sCommand As String, ByVal sParameterA As String) As String
        Dim arrsParameters(0) As String

        arrsParameters(0) = sParameterA
        Return generateMessageLine(sCommand, arrsParameters)
    End Function

    Public Shared Function generateMessageLine(ByVal sCommand As String, ByVal sParameterA As String, _
                                               ByVal sParameterB As String) As String
        Dim arrsParameters(1) As String

        arrsParameters(0) = sParameterA
        arrsParameters(1) = sParameterB
        Return generateMessageLine(sCommand, arrsParameters)
    End Function

    Public Shared Function generateMessageLine(ByVal sCommand As String, ByVal sParameterA As String, _
                                               ByVal sParameterB As String, ByVal sParameterC As String) As String
        Dim arrsParameters(2) As String

        arrsParameters(0) = sParameterA
        arrsParameters(1) = sParameterB
        arrsParameters(2) = sParameterC
        Return generateMessageLine(sCommand, arrsParameters)
    End Function

    Public Shared Function generateMessageLine(ByVal sCommand As String, ByVal sParameterA As String, _
                                               ByVal sParameterB As String, ByVal sParameterC As String, _
                                               ByVal sParameterD As String) As String
        Dim arrsParameters(3) As String

        arrsParameters(0) = sParameterA
        arrsParameters(1) = sParameterB
        arrsParameters(2) = sParameterC
        arrsParameters(3) = sParameterD
        Return generateMessageLine(sCommand, arrsParameters)
    End Function

    ''' <summary>
    ''' Each parameter is trimmed, then percent becomes %1, and only after that does semicolon
    ''' become %2, so the constructor can undo it. Parameters are joined with semicolons and placed
    ''' after the command and one space. No element may be Nothing, because Trim is called on it. A
    ''' Nothing command or array gives Nothing; an empty array gives the command followed by a
    ''' space.
    ''' </summary>
    Public Shared Function generateMessageLine(ByVal sCommand As String, ByVal arrsParameters() As String) As String
        Dim sReturnValue As String

        If (sCommand Is Nothing) Or (arrsParameters Is Nothing) Then
            sReturnValue = Nothing
        Else
            sReturnValue = ""
            For i As Integer = 1 To arrsParameters.Length
                Dim sParameter As String = arrsParameters(i - 1)
                sParameter = sParameter.Trim
                'Sonderfall behandeln: normales Prozent- bzw. Strichpunktzeichen
                sParameter = sParameter.Replace("%", "%1")
                sParameter = sParameter.Replace(";", "%2")
                If sReturnValue.Length > 0 Then sReturnValue = sReturnValue & ";"
                sReturnValue = sReturnValue & sParameter
            Next i
            sReturnValue = sCommand & " " & sReturnValue
        End If

        Return sReturnValue
    End Function

End Class
End Namespace
