Imports System.Net.NetworkInformation
Imports System.Threading


Namespace library.network
''' <summary>
''' Sends a series of ICMP echo requests to one host and keeps success, timeout and round-trip
''' statistics. The class name shadows System.Net.NetworkInformation.Ping, which is why the
''' framework type is written fully qualified inside.
''' </summary>
Public Class Ping

#Region "Member"

    Dim sHost As String
    Dim byCountPings As Byte
    Dim iTimeout As Integer
    ''' <summary>
    ''' Success rate is this count divided by the configured count, e.g. 3 of 4 gives 0.75, i.e. 75
    ''' percent.
    ''' </summary>
    Dim byCountPingsSuccessfully As Byte
    Dim byCountPingsOutOfTime As Byte
    ''' <summary>
    ''' Min and max start at Integer.MaxValue and Integer.MinValue as "no value yet" markers. The
    ''' properties report 0 while a marker is still in place.
    ''' </summary>
    Dim iRequestTimeMinValue As Integer
    Dim iRequestTimeMaxValue As Integer
    ''' <summary>
    ''' Sum of successful round-trip times. The mean divides it by the success count, e.g. 10+11+12
    ''' ms over 3 replies gives 11 ms.
    ''' </summary>
    Dim iRequestTimeSum As Integer

#End Region


#Region "Konstruktoren"

    Public Sub New(sHost As String)
        Me.New(CByte(1), sHost, 1000)
    End Sub

    Public Sub New(iCountPings As Integer, sHost As String)
        ' CByte throws OverflowException for counts outside 0..255. A count of 0 sends nothing,
        ' and send then returns False.
        Me.New(CByte(iCountPings), sHost, 1000)
    End Sub

    Public Sub New(sHost As String, iTimeout As Integer)
        Me.New(CByte(1), sHost, iTimeout)
    End Sub

    Public Sub New(byCountPings As Byte, sHost As String, iTimeout As Integer)

        ' Member füllen und initialisieren
        Me.sHost = sHost
        Me.byCountPings = byCountPings
        Me.iTimeout = iTimeout
        byCountPingsSuccessfully = 0
        byCountPingsOutOfTime = 0
        iRequestTimeMinValue = Integer.MaxValue
        iRequestTimeMaxValue = Integer.MinValue
        iRequestTimeSum = 0

    End Sub

#End Region


#Region "Methoden"

    ''' <summary>
    ''' Returns True if at least one reply succeeded. Counters and times start anew with each call,
    ''' so they describe the last series. Each attempt is followed by a 200 ms pause, including the
    ''' last one.
    ''' </summary>
    Public Function send() As Boolean

        Dim bReturnValue As Boolean = False
        Dim iLoopCount As Integer
        Dim objPing As New System.Net.NetworkInformation.Ping()
        Dim pingOptions As New System.Net.NetworkInformation.PingOptions()
        Dim reply As PingReply
        ' The upper bound is 32, so the payload is 33 bytes.
        Dim buffer(32) As Byte


        byCountPingsSuccessfully = 0
        byCountPingsOutOfTime = 0
        iRequestTimeMinValue = Integer.MaxValue
        iRequestTimeMaxValue = Integer.MinValue
        iRequestTimeSum = 0

        ' Job starten
        For iLoopCount = 1 To byCountPings
            Try
                reply = objPing.Send(sHost, iTimeout, buffer, pingOptions)
                ' Only Success updates the times. Statuses other than Success and TimedOut are
                ' counted in neither counter.
                If reply.Status = IPStatus.Success Then

                    ' sicherstellen, dass die Ping-Meldung korrekt ist                          
                    bReturnValue = True

                    ' Zähler um 1 erhöhten
                    byCountPingsSuccessfully += 1

                    ' Zeiten setzen
                    If iRequestTimeMinValue > reply.RoundtripTime Then iRequestTimeMinValue = reply.RoundtripTime
                    If iRequestTimeMaxValue < reply.RoundtripTime Then iRequestTimeMaxValue = reply.RoundtripTime
                    iRequestTimeSum += reply.RoundtripTime
                ElseIf reply.Status = IPStatus.TimedOut Then
                    byCountPingsOutOfTime += 1
                End If
            Catch ex As Exception
                ' Any exception, e.g. an unresolvable host, ends the run and zeroes both counters.
                ' Min, max and sum keep their values, but the mean then reads 0.
                bReturnValue = False
                byCountPingsSuccessfully = 0
                byCountPingsOutOfTime = 0
                Exit For
            End Try

            ' kurze Pause
            Thread.Sleep(200)
        Next


        objPing.Dispose()

        ' Ergebnis zurückgeben
        Return bReturnValue

    End Function

#End Region


#Region "Eigenschaften"

    ''' <summary>
    ''' Stellt den schnellsten Ping in Millisekunden dar.
    ''' </summary>
    Public ReadOnly Property RequestTimeMinValue() As Integer
        Get

            ' Variblendeklaration
            Dim iReturnValue As Integer = 0

            ' Vor dem Rückgabewertsetzen prüfen
            If iRequestTimeMinValue <> Integer.MaxValue Then iReturnValue = iRequestTimeMinValue

            ' Ergebnis zurückgeben
            Return iReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Stellt den langsamsten Ping in Millisekunden dar.
    ''' </summary>
    Public ReadOnly Property RequestTimeMaxValue() As Integer
        Get

            ' Variblendeklaration
            Dim iReturnValue As Integer = 0

            ' Vor dem Rückgabewertsetzen prüfen
            If iRequestTimeMaxValue <> Integer.MinValue Then iReturnValue = iRequestTimeMaxValue

            ' Ergebnis zurückgeben
            Return iReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Stellt den Mittelwert aller Pingmeldungen in Millisekunden dar.
    ''' </summary>
    Public ReadOnly Property RequestTimeMeanValue() As Integer
        Get

            ' Variblendeklaration
            Dim iReturnValue As Integer = 0

            ' Mittelwert abrufen
            If byCountPingsSuccessfully > 0 Then iReturnValue = iRequestTimeSum / byCountPingsSuccessfully

            ' Ergebnis zurückgeben
            Return iReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Stellt die Anzahl an gesendeten Pingmeldungen dar.
    ''' </summary>
    Public ReadOnly Property CountPingsOverall() As Byte
        Get

            ' Rückgabewert setzen
            Return byCountPings

        End Get
    End Property

    ''' <summary>
    ''' Stellt die Anzahl an empfangenen Pingmeldungen dar.
    ''' </summary>
    Public ReadOnly Property CountPingsSuccessfully() As Byte
        Get

            ' Rückgabewert setzen
            Return byCountPingsSuccessfully

        End Get
    End Property

    ''' <summary>
    ''' Stellt die Anzahl an nicht zeitgerecht empfangener Pingmeldungen dar.
    ''' </summary>
    Public ReadOnly Property CountPingsOutOfTime() As Byte
        Get

            ' Rückgabewert setzen
            Return byCountPingsOutOfTime

        End Get
    End Property

    ''' <summary>
    ''' Stellt die absolute Erfolgsrate dar.
    ''' </summary>
    Public ReadOnly Property SuccessRateAbsolute() As Double
        Get

            ' Variblendeklaration
            Dim dblReturnValue As Double = 0.0

            ' Erfolgsrate berechnen
            If byCountPingsSuccessfully > 0 AndAlso CountPingsOverall > 0 Then dblReturnValue = byCountPingsSuccessfully / CountPingsOverall

            ' Ergebnis zurückgeben
            Return dblReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Stellt die relative Erfolgsrate in Prozent (0-100) dar.
    ''' </summary>
    Public ReadOnly Property SuccessRateInPercent() As Byte
        Get

            ' Rückgabewert setzen
            Return CByte(Fix(SuccessRateAbsolute * 100))

        End Get
    End Property

#End Region

End Class
End Namespace
