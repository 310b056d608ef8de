Namespace tortefen.settings
''' <summary>
''' Chooses the ports for loading the account data and stores the result of a load.
''' </summary>
Public Class classDataEvaluation

    ''' <summary>The ErrorCode values of classResultOfClientDataLoader that the wizard tells apart.</summary>
    Public Enum enumInternalErrorCode As Short
        ieEverythingOK = 1
    End Enum

    ''' <summary>
    ''' The port the user chose while manual port selection is active, else all ports of the data
    ''' server. Nothing when there is no port at all.
    ''' </summary>
    Public Shared Function getUsablePortlist() As UInt16()
        Dim arrushPorts() As UInt16 = classConstantsHandler.ListOfAvailableTransferPortsOfDataServer

        If classRegistryHandler.isManualPortSelectionActivated() AndAlso classRegistryHandler.SelectedPort > 0 Then
            arrushPorts = New UInt16() {classRegistryHandler.SelectedPort}
        End If

        If arrushPorts Is Nothing OrElse arrushPorts.Length = 0 Then
            Return Nothing
        End If
        Return arrushPorts
    End Function

    ''' <summary>
    ''' Stores transfer date, code and data and the port that was used, if the load succeeded. Runs
    ''' on the loader's worker thread, so it shows nothing.
    ''' </summary>
    Public Shared Sub saveTransferData(ByVal objInternalLog As classInternalLog, ByVal objResult As dataloading.classResultOfClientDataLoader)
        If objResult.ErrorCode = enumInternalErrorCode.ieEverythingOK Then
            classRegistryHandler.setTransferData(objResult.TransferDate, objResult.TransferCode, objResult.TransferData)
            classRegistryHandler.setLastUsedPort(CUShort(objResult.TCPport))

            If objInternalLog IsNot Nothing Then
                objInternalLog.addLine(1, "Transferdaten gespeichert")
            End If
        End If
    End Sub

    ''' <summary>Writes the outcome of a load into the internal log.</summary>
    Public Shared Sub completeInternalLogAfterDataLoading(ByVal objResult As dataloading.classResultOfClientDataLoader)
        Dim objInternalLog As New classInternalLog

        If objResult.ErrorCode = enumInternalErrorCode.ieEverythingOK Then
            objInternalLog.addLine(1, "Daten abgerufen von " & objResult.Hostname & ":" & objResult.TCPport)
        Else
            objInternalLog.addLine(3, "Daten nicht abgerufen: " & objResult.ErrorCode & " " & objResult.Message)
        End If
    End Sub

End Class
End Namespace
