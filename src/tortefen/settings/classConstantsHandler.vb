Namespace tortefen.settings
''' <summary>
''' Addresses of the daldatro servers and other fixed settings of the installation. They point at
''' this machine, where the stand-ins from stubs/ serve them (see README).
''' </summary>
Public Class classConstantsHandler

    ''' <summary>Host of the data server, without a port.</summary>
    Public Shared ReadOnly Property HostOfDataServer As String
        Get
            Return "127.0.0.1"
        End Get
    End Property

    ''' <summary>The TCP ports of the data server, in the order they are tried.</summary>
    Public Shared ReadOnly Property ListOfAvailableTransferPortsOfDataServer As UInt16()
        Get
            Return New UInt16() {47011, 47012, 47013}
        End Get
    End Property

    ''' <summary>The port list as text for the user.</summary>
    Public Shared ReadOnly Property AvailableTransferPortsOfDataServer As String
        Get
            Return String.Join(", ", ListOfAvailableTransferPortsOfDataServer)
        End Get
    End Property

    ''' <summary>Base URL of the program files, without a trailing "/".</summary>
    Public Shared ReadOnly Property InstallerDownloadLink As String
        Get
            Return "http://127.0.0.1:47080"
        End Get
    End Property

    Public Shared ReadOnly Property UpdateLink As String
        Get
            Return "http://127.0.0.1:47080/update"
        End Get
    End Property

    ''' <summary>Number of lines the internal log in the registry keeps (1 to 4096).</summary>
    Public Shared ReadOnly Property InternalLogLength As UShort
        Get
            Return 100
        End Get
    End Property

End Class
End Namespace
