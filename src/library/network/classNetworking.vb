Imports System.Net

Namespace library.network
''' <summary>
''' Host name and address helpers built on Environment and System.Net.Dns.
''' </summary>
Public Class classNetworking

#Region "Statische Methoden"

    ''' <summary>
    ''' Gibt den Computernamen der lokalen Workstation zurück.
    ''' </summary>
    ''' <returns>Zeichenfolge mit dem Computernamen der lokalen Workstation.</returns>
    Public Shared Function getComputername() As String

        Return Environment.MachineName

    End Function

    ''' <summary>
    ''' Gibt den Domainnamen zurück, zu der die lokalen Workstation gehört.
    ''' </summary>
    ''' <returns>Zeichenfolge mit dem Domainnamen, zu der die lokalen Workstation gehört.</returns>
    Public Shared Function getDomainname() As String

        Return Environment.UserDomainName

    End Function

    ''' <summary>
    ''' Gibt die erste IP-Adresse des lokalen Rechners zurück.
    ''' </summary>
    ''' <returns>IP-Adresse auf dem lokalen Rechner.</returns>
    Public Shared Function getIPaddressOfLocalhost() As IPAddress

        ' Takes the first address in resolver order, which may be IPv6 or IPv4.
        Return getIPaddressByHostname(Dns.GetHostName)

    End Function

    ''' <summary>
    ''' Gibt alle IP adressen des lokalen Rechners zurück.
    ''' </summary>
    ''' <returns>IP-Adressen auf dem lokalen Rechner.</returns>
    Public Shared Function getAllIPaddressesOfLocalhost() As IPAddress()

        ' The local name goes through DNS, so the result depends on name resolution, not only on
        ' the network adapters.
        Return getAllIPaddressesByHostname(Dns.GetHostName)

    End Function

    ''' <summary>
    ''' Gibt die erste IP-Adresse des angegebenen Hosts zurück.
    ''' </summary>
    ''' <param name="sHostname">Zeichenfolge, die den Hostnamen beinhaltet (z.B. "localhost").</param>
    ''' <returns>IP-Adresse des Hosts.</returns>
    Public Shared Function getIPaddressByHostname(sHostname As String) As IPAddress

        Dim objReturnIPAddress() As System.Net.IPAddress = Nothing


        ' Alle IP adressen des Hosts abrufen
        objReturnIPAddress = getAllIPaddressesByHostname(sHostname)

        ' IP-Adresse auswählen
        If Not IsNothing(objReturnIPAddress) AndAlso objReturnIPAddress.Length >= 1 Then
            ' Nur die erste ermittelte IP adresse zurückgeben
            Return objReturnIPAddress(0)
        Else
            ' Nothing when resolution failed or returned no address.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Gibt alle IP adressen des angegebenen Hosts zurück.
    ''' </summary>
    ''' <param name="sHostname">Zeichenfolge, die den Hostnamen beinhaltet (z.B. "localhost").</param>
    ''' <returns>IP-Adressen des Hosts.</returns>
    Public Shared Function getAllIPaddressesByHostname(sHostname As String) As IPAddress()

        Dim objReturnIPAddress() As System.Net.IPAddress = Nothing
        Dim objEntry As System.Net.IPAddress()


        ' 1. Schritt:    Host auflösen und alle IP adressen abrufen
        Try
            ' Resolves twice: GetHostEntry yields the canonical host name, whose addresses are
            ' then fetched. Any exception, e.g. an unknown host or a Nothing name, is swallowed.
            ' Callers therefore get Nothing instead of an exception.
            objEntry = System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostEntry(sHostname).HostName)
        Catch ex As Exception
            objEntry = Nothing
        End Try


        ' 2. Schritt:    IP-Adressen abrufen und Fehler verwalten
        If Not IsNothing(objEntry) Then

            ' Rückgabewert setzen
            objReturnIPAddress = objEntry

        End If


        ' 3. Schritt:    IP-Adressen zurückgeben
        Return objReturnIPAddress

    End Function

    ''' <summary>
    ''' Prüft, ob die IP-Adresse zum lokalen Rechner gehört.
    ''' </summary>
    ''' <param name="objIPaddress">IP-Adressen.</param>
    ''' <returns>Wahrheitswert, ob die IP-Adresse zum lokalen Rechner gehört.</returns>
    Public Shared Function isIPaddressFromLocalhost(objIPaddress As IPAddress) As Boolean

        ' Remains False when the local addresses cannot be resolved or none of them matches.
        Dim bReturnValue As Boolean = False
        Dim iLoopCount As Integer
        Dim objIPaddressesFromLocalhost() As IPAddress


        ' 1. Schritt:    Ermittlung aller IP-Adressen vom lokalen Rechner
        objIPaddressesFromLocalhost = getAllIPaddressesOfLocalhost()


        ' 2. Schritt:    IP-Adressen vergleichen
        If Not IsNothing(objIPaddressesFromLocalhost) AndAlso objIPaddressesFromLocalhost.Length >= 1 Then

            ' jede Adresse prüfen
            For iLoopCount = 0 To objIPaddressesFromLocalhost.Length - 1

                ' Adresse vergleichen
                If objIPaddressesFromLocalhost(iLoopCount).Equals(objIPaddress) Then
                    ' IPAddress.Equals compares address values, not references. The first match
                    ' ends the search.
                    bReturnValue = True
                    Exit For
                End If

            Next

        End If


        ' 3. Schritt:    Ergebnis zurückgeben
        Return bReturnValue

    End Function

#End Region

End Class
End Namespace
