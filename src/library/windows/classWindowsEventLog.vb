' Writes entries to the Windows event log through System.Diagnostics.EventLog and reports success
' as True and any exception as False instead of throwing. Every add overload ends in the
' four-argument shared addEntryOnIndividualLog, which registers the source under the given log if
' it does not exist and then writes with it. Instances hold a source name and log name, defaulting
' to the assembly title and the Application log, and pass them on in addEntry. Deleting removes a
' whole event log, not a single source.
Option Strict On

Namespace library.windows
Public Class classWindowsEventLog
  ''' <summary>
  ''' Event source name used when this instance writes.
  ''' </summary>
  Dim _sApplicationName As String
  ''' <summary>
  ''' Log under which the source is created if it is new.
  ''' </summary>
  Dim _sLogName As String

#Region "Constructors"
  Sub New()
    _sApplicationName = daldatro.library.application.classAssemblyAttributeInfo.getTitle(Nothing)
    _sLogName = "Application"
  End Sub
  Sub New(ByVal sApplicationName As String)
    _sApplicationName = sApplicationName
    _sLogName = "Application"
  End Sub
  Sub New(ByVal sLogName As String, ByVal sApplicationName As String)
    _sApplicationName = sApplicationName
    _sLogName = sLogName
  End Sub
#End Region

#Region "Shared methods"
  ''' <summary>
  ''' Source defaults to the assembly title.
  ''' </summary>
  Public Shared Function addEntryOnApplicationLog(ByVal sMessageText As String,
                                                  Optional ByVal objEventType As _
                                                    EventLogEntryType = _
                                                      EventLogEntryType.Information) As Boolean
    Return addEntryOnIndividualLog(daldatro.library.application.classAssemblyAttributeInfo.getTitle(Nothing),
                                   "Application", sMessageText, objEventType)
  End Function

  ''' <summary>
  ''' Called with two strings, this overload is chosen over the one above, so the first string is
  ''' the source, not the message.
  ''' </summary>
  Public Shared Function addEntryOnApplicationLog(ByVal sApplicationName As String,
                                                  ByVal sMessageText As String,
                                                  Optional ByVal objEventType As _
                                                    EventLogEntryType = _
                                                      EventLogEntryType.Information) As Boolean
    Return addEntryOnIndividualLog(sApplicationName, "Application", sMessageText, objEventType)
  End Function

  ''' <summary>
  ''' Two strings here mean log name and message, with the assembly title as source.
  ''' </summary>
  Public Shared Function addEntryOnIndividualLog(ByVal sLogName As String,
                                                 ByVal sMessageText As String,
                                                 Optional ByVal objEventType As _
                                                   EventLogEntryType = _
                                                     EventLogEntryType.Information) As Boolean
    Return addEntryOnIndividualLog(daldatro.library.application.classAssemblyAttributeInfo.getTitle(Nothing),
                                   sLogName, sMessageText, objEventType)
  End Function


  ''' <summary>
  ''' The log name only matters when the source is created; an existing source writes to the log it
  ''' is registered with. Creating a source may need administrative rights, and that failure comes
  ''' back as False.
  ''' </summary>
  Public Shared Function addEntryOnIndividualLog(ByVal sApplicationName As String,
                                                 ByVal sLogName As String,
                                                 ByVal sMessageText As String,
                                                 Optional ByVal objEventType As _
                                                   EventLogEntryType = _
                                                     EventLogEntryType.Information) As Boolean
    Dim objEventLog As System.Diagnostics.EventLog
    Dim bReturn As Boolean = False

    Try
      If Not (System.Diagnostics.EventLog.SourceExists(sApplicationName)) Then
        System.Diagnostics.EventLog.CreateEventSource(sApplicationName, sLogName)
      End If

      objEventLog = New System.Diagnostics.EventLog()
      objEventLog.Source = sApplicationName
      objEventLog.WriteEntry(sMessageText, objEventType)

      bReturn = True
    Catch ex As Exception
      bReturn = False
    End Try

    Return bReturn
  End Function
#End Region

#Region "Public methods"
  Public Function addEntry(ByVal sMessageText As String,
                                  Optional ByVal objEventType As _
                                    EventLogEntryType = _
                                      EventLogEntryType.Information) As Boolean
    ' A new source is registered in the log of this instance, "Application" by default.
    Return addEntryOnIndividualLog(_sApplicationName, _sLogName, sMessageText, objEventType)
  End Function
  ''' <summary>
  ''' Exceptions from EventLog.Delete, such as for a missing log, reach the caller.
  ''' </summary>
  Public Shared Sub deleteIndividualLog(ByVal sLogName As String)
    System.Diagnostics.EventLog.Delete(sLogName)
  End Sub
  Public Sub deleteIndividualLog()
    ' The shared Application log is no individual log of this instance and stays
    If _sLogName <> "Application" Then System.Diagnostics.EventLog.Delete(_sLogName)
  End Sub
#End Region
End Class
End Namespace
