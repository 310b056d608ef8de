Imports System.Drawing
Imports System.Reflection
Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.library.general
Imports daldatro.library.math
Imports daldatro.tortefen.settings

''' <summary>The library's rules that the wizard's jobs rest on: start parameters, ciphers, dates, digits, logs, controls.</summary>
Public Class LibraryTests

    <Fact>
    Public Sub TheTestModeIsFoundAlsoAsTheFirstStartParameter()
        ' The method is private and shared, so it is found by reflection and invoked with a null
        ' target; its arguments are the parameter text and a Boolean.
        Dim objExtract As MethodInfo = GetType(classParametersOfApplicationBase).GetMethod("extractApplicationMode", BindingFlags.NonPublic Or BindingFlags.Static)
        Assert.Equal(enumApplicationModes.appmTestMode, objExtract.Invoke(Nothing, {"-execmode=test", False}))
        ' The mode must also be recognized when another word precedes it.
        Assert.Equal(enumApplicationModes.appmTestMode, objExtract.Invoke(Nothing, {"start -execmode=test", False}))
    End Sub

    <Fact>
    Public Sub EncryptedTextsComeBackAsTheyWere()
        Dim sEncrypted As String = Nothing, sDecrypted As String = Nothing
        ' The Rijndael helper reports success and returns the text through a ByRef argument, while
        ' the RC4 helper returns the text and takes the encoding; both get umlauts in text and
        ' key.
        Assert.True(classRijndael128Encryption.encryptString("Jürgen Müßig", sEncrypted, "Schlüssel"))
        Assert.True(classRijndael128Encryption.decryptString(sEncrypted, sDecrypted, "Schlüssel"))
        Assert.Equal("Jürgen Müßig", sDecrypted)

        sEncrypted = classRC4Encryption.encryptString("Schlüssel", "Jürgen Müßig", System.Text.Encoding.UTF8)
        Assert.Equal("Jürgen Müßig", classRC4Encryption.decryptString("Schlüssel", sEncrypted, System.Text.Encoding.UTF8))
    End Sub

    <Fact>
    Public Sub PingStatisticsDescribeTheLastSeries()
        Dim objPing As New daldatro.library.network.Ping("127.0.0.1")
        For i As Integer = 1 To 3
            Assert.True(objPing.send())
        Next
        ' Three successful sends to loopback give a success rate of 100 percent.
        Assert.Equal(CByte(100), objPing.SuccessRateInPercent)
    End Sub

    <Fact>
    Public Sub AWeekBeginsOnItsMondayAndEndsOnItsSunday()
        ' 1 January 2026 is a Thursday, 2022 a Saturday, 2023 a Sunday
        Assert.Equal(New Date(2025, 12, 29), classDateTime.getFirstDayInWeek(2026, 1))
        Assert.Equal(New Date(2022, 1, 3), classDateTime.getFirstDayInWeek(2022, 1))
        Assert.Equal(New Date(2023, 1, 2), classDateTime.getFirstDayInWeek(2023, 1))
        ' With Sunday as the first day, week 10 begins on the Sunday that closes the Monday-based
        ' week 10, six days after that week's Monday.
        Assert.Equal(New Date(2026, 3, 8), classDateTime.getFirstDayInWeek(2026, 10, DayOfWeek.Sunday))
    End Sub

    <Fact>
    Public Sub DigitOperationsGiveDigitsAndErrorsStayErrors()
        ' The operations work bit by bit on digit strings: EQV gives 1 where both bits are equal
        ' (1100, 1010 → 1001); IMP is (not a) or b, so 0 only where a 1 implies a 0 (→ 1011).
        Assert.Equal("1001", classMath.applyLogicalOperation("1100", "1010", "EQV"))
        Assert.Equal("1011", classMath.applyLogicalOperation("1100", "1010", "IMP"))
        ' X and Z are no decimal digits, so an error code comes back as text instead of an
        ' exception.
        Assert.Equal("ERR:03", classMath.convertNumberingSystem("XZ", 10, 16, 8))
    End Sub

    <Fact>
    Public Sub TheInternalLogReadsBackBeyondItsFirstSlot()
        ' Clearing the log's registry key starts the test from an empty log; False suppresses an
        ' error if the key is missing.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\daldatro\ra-connect\log", False)
        Dim objLog As New classInternalLog()
        objLog.addLine(1, "eins")
        ' With a single line written, index -1 yields it and -3 yields Nothing.
        Assert.Contains("eins", objLog.getLine(-1))
        Assert.Null(objLog.getLine(-3))
    End Sub

    <Fact>
    Public Sub AControlAtTheTopLeftOfItsFormHasTheFormsScreenPosition()
        ' A manual start position makes the form honour Location; the expected value is the client
        ' area's origin on screen, not the outer Location, because the border and title bar lie in
        ' between.
        Using frmForm As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(120, 80)}
            Dim btnButton As New Button With {.Location = Point.Empty}
            frmForm.Controls.Add(btnButton)
            frmForm.Show()
            Assert.Equal(frmForm.PointToScreen(Point.Empty), classControls.getScreenPositionOfControl(btnButton))
        End Using
    End Sub

End Class
