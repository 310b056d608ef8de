' Converts between DateTime values and whole seconds counted from 1 January 1970, the Unix
' timestamp.
Namespace library.general
Public Class classLinuxTimestamp
    Private Shared Function getReferenceDate() As DateTime
        Return New DateTime(1970, 1, 1)
    End Function

    Public Shared Function getTimestamp() As Integer
        Return getTimestamp(Date.UtcNow)
    End Function

    Public Shared Function getTimestamp(ByVal dtDateTime As DateTime) As Long
        Dim dt1970 As DateTime
        Dim tsDuration As TimeSpan

        dt1970 = getReferenceDate()
        ' Ticks are subtracted regardless of DateTime.Kind, so only a UTC input yields Unix
        ' seconds. Convert.ToInt64 rounds fractional seconds to the nearest whole number.
        tsDuration = New TimeSpan(dtDateTime.Ticks - dt1970.Ticks)
        Return Convert.ToInt64(tsDuration.TotalSeconds)
    End Function

    Public Shared Function parseTimestamp(ByVal lTimestamp As Long) As DateTime
        Dim dt1970 As DateTime

        dt1970 = getReferenceDate()
        Return dt1970.AddSeconds(lTimestamp)
    End Function
End Class
End Namespace
