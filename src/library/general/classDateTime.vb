' Date helpers: turning a duration written as number-unit pairs into seconds, finding the first
' and last day of a month or year, and finding a given weekday in a numbered week.
' getFirstDayInWeek uses getFirstDayInYear to start from 1 January and then moves to a Monday.
' That matches the ISO 8601 rule that week 1 contains the year's first Thursday. The month and
' year helpers return dates with no time of day.
Option Compare Text

Imports System.Text.RegularExpressions

Namespace library.general
Public Class classDateTime
    Public Shared Function parseTimeValue(ByVal sTimeValue As String) As Long
        Dim reData As Match
        Dim reUnit As Match
        Dim mcUnitList As MatchCollection
        Dim exArgument As New ArgumentException()
        Dim lTimer As Long
        Dim sUnit As String

        parseTimeValue = 0

        ' A string of digits only, such as "90", is returned as that number. Spaces or other
        ' characters send it on to the unit parsing.
        reData = Regex.Match(sTimeValue, "^(?<value>[0-9]+)$")
        If reData.Success Then
            parseTimeValue = reData.Groups("value").Value
        Else
            '-- extract values from string
            parseTimeValue = 0
            ' Each number may be followed by one space and then letters. Only s, min and h count,
            ' case-insensitively, and any other unit adds nothing. "1h 30min" gives 3600 + 1800 =
            ' 5400, while "5 days" gives 0.
            mcUnitList = Regex.Matches(sTimeValue, "(?<value>[0-9]+)[ ]?(?<unit>[A-Z]+)", RegexOptions.IgnoreCase)
            If mcUnitList.Count > 0 Then
                For Each reUnit In mcUnitList
                    sUnit = reUnit.Groups("unit").Value.ToLower
                    lTimer = reUnit.Groups("value").Value

                    Select Case sUnit
                        Case "s"
                            '-- second
                            parseTimeValue += lTimer
                        Case "min"
                            '-- minute
                            parseTimeValue += lTimer * 60
                        Case "h"
                            '-- hour
                            parseTimeValue += lTimer * 60 * 60
                    End Select
                Next
            Else
                ' Thrown only when not a single number-unit pair is found.
                Throw exArgument
            End If
        End If
    End Function

    Public Shared Function getFirstDayInMonth(ByVal dtDate As Date) As Date
        Dim i As Integer
        Dim j As Integer

        i = dtDate.Month
        j = dtDate.Year

        getFirstDayInMonth = New Date(j, i, 1)
    End Function

    Public Shared Function getLastDayInMonth(ByVal dtDate As Date) As Date
        Dim i As Integer
        Dim j As Integer

        ' AddMonths clamps to the end of the month, so 31 January gives 28 or 29 February; its
        ' first day minus one is 31 January. December rolls into January of the next year.
        dtDate = dtDate.AddMonths(1)
        i = dtDate.Month
        j = dtDate.Year

        dtDate = New Date(j, i, 1)
        getLastDayInMonth = dtDate.AddDays(-1)
    End Function

    Public Shared Function getFirstDayInYear(ByVal dtDate As Date) As Date
        Dim j As Integer

        j = dtDate.Year

        getFirstDayInYear = New Date(j, 1, 1)
    End Function

    Public Shared Function getLastDayInYear(ByVal dtDate As Date) As Date
        Dim j As Integer

        j = dtDate.Year

        getLastDayInYear = New Date(j, 12, 31)
    End Function

    Public Shared Function getFirstDayInWeek(ByVal iYear As Integer, _
                                             ByVal byWeeknumber As Byte, _
                                             Optional ByVal iDayOfWeek As DayOfWeek = DayOfWeek.Monday) As Date
        Dim dateTemp As Date
        Dim iDaysTemp As Integer
        Dim iDayOfWeekJDLV As Byte

        getFirstDayInWeek = New Date()

        ' Week numbers outside 1–53 return New Date(), which is 1 January 0001.
        If byWeeknumber >= 1 And byWeeknumber <= 53 Then
            ' The month and day here do not matter, because getFirstDayInYear turns the date into
            ' 1 January of iYear.
            dateTemp = New Date(iYear, 5, 1)
            dateTemp = getFirstDayInYear(dateTemp)
            iDaysTemp = (byWeeknumber - 1) * 7
            dateTemp = dateTemp.AddDays(iDaysTemp)
            ' Weekday of that date counted from Monday (1) to Sunday (7): Monday to Thursday go
            ' back to the Monday of their week, Friday to Sunday on to the next Monday.
            If dateTemp.DayOfWeek = 0 Then
                iDayOfWeekJDLV = 7
            Else
                iDayOfWeekJDLV = dateTemp.DayOfWeek
            End If
            ' For example, 1 January 2021 is a Friday (5), so 3 days are added to reach Monday 4
            ' January. 1 January 2020 is a Wednesday (3), so it goes back 2 days to 30 December
            ' 2019.
            If iDayOfWeekJDLV <= 4 Then
                dateTemp = dateTemp.AddDays(-1 * (iDayOfWeekJDLV - 1))
            Else
                dateTemp = dateTemp.AddDays(8 - iDayOfWeekJDLV)
            End If

            ' The requested weekday, again counted from Monday (1) to Sunday (7)
            If iDayOfWeek = 0 Then
                iDayOfWeekJDLV = 7
            Else
                iDayOfWeekJDLV = iDayOfWeek
            End If
            ' Monday adds 0 days and Sunday adds 6, so the result stays inside the Monday-based
            ' week.
            getFirstDayInWeek = dateTemp.AddDays(iDayOfWeekJDLV - 1)
        End If
    End Function

End Class
End Namespace
