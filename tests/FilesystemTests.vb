Imports System.Globalization
Imports System.IO
Imports System.Text
Imports daldatro.library.filesystem

''' <summary>The library's files: text, log, INI and XML configuration files, paths and feeds.</summary>
Public Class FilesystemTests

    ''' <summary>
    ''' Single-byte Latin-1 code page (ISO-8859-1), in which ö and ß are one byte each, so the
    ''' umlaut lines below come back intact only if the classes read and write in the encoding they
    ''' are given.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    ''' <summary>Runs fnTest under the given culture.</summary>
    Private Shared Sub underCulture(sCulture As String, fnTest As Action)
        ' The previous culture is kept and restored in Finally, so a failing assertion inside
        ' fnTest still leaves the thread's culture unchanged for later tests.
        Dim objCulture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(sCulture)
        Try
            fnTest()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = objCulture
        End Try
    End Sub

    <Fact>
    Public Sub TextAndLogFilesReadAndAppendEveryLineInTheirEncoding()
        Dim sFile As String = Path.Combine(newTempFolder(), "zeilen.txt")
        ' File.WriteAllLines ends the last line with a line break, so the count and last entry
        ' asserted below pin down how addLineOnFile appends to such a file and how readFileContent
        ' splits it.
        File.WriteAllLines(sFile, Enumerable.Range(1, 40000).Select(Function(i) "Zeile " & i), Latin1)
        Dim objText As New classTextFile(Latin1, sFile)
        objText.addLineOnFile("Größe")
        Dim arrsLines() As String = Nothing
        ' readFileContent reports success as 0 and fills the array passed by reference.
        Assert.Equal(0, objText.readFileContent(arrsLines))
        Assert.Equal(40002, arrsLines.Length)
        Assert.Equal("Größe", arrsLines.Last())

        Dim objLog As New classLogFile(Latin1, classLogFile.enumLogFileTypes.lftOnlyOneFile, newTempFolder())
        objLog.addLine(1, "Prüfung")
        Dim sContent As String = Nothing
        objLog.readFileContent(sContent)
        Assert.Contains("Prüfung", sContent)
        ' The raw bytes are decoded here with Latin1, apart from the class, so this checks the
        ' encoding on disk and not only the class's own round trip.
        Assert.Contains("Prüfung", Latin1.GetString(File.ReadAllBytes(objLog.sFilePosition)))

        ' a copy of the message outputs keeps them
        Dim objOutputs As structLogMessageDelegates
        ' The variable is declared without New and then a field is assigned, which works because
        ' the type is a structure; the lambda ignores every argument but the message.
        objOutputs.objConsoleMessage = Sub(objMode, byPriority, sMessage, byLevel, iStyle) Console.WriteLine(sMessage)
        Assert.Same(objOutputs.objConsoleMessage, New structLogMessageDelegates(objOutputs).objConsoleMessage)
    End Sub

    <Fact>
    Public Sub FilesAreRenamedIntoANewNameAndPathsNormalized()
        Dim sFolder As String = newTempFolder()
        File.WriteAllText(Path.Combine(sFolder, "alt.txt"), "Inhalt")
        Dim objFile As New classTextFile(Path.Combine(sFolder, "alt.txt"))
        ' reinitFileInfo moves the existing file to the given folder and name and repoints the
        ' object, so ExistsFile afterwards refers to the new file.
        objFile.reinitFileInfo(sFolder, "neu.txt")
        Assert.False(File.Exists(Path.Combine(sFolder, "alt.txt")))
        Assert.Equal("Inhalt", File.ReadAllText(Path.Combine(sFolder, "neu.txt")))
        Assert.True(objFile.ExistsFile)

        ' Doubled and forward separators collapse into single backslashes and a trailing backslash
        ' is added: "C:\\daten//a" becomes "C:\daten\a\".
        Assert.Equal("C:\daten\a\", classPath.normalizePathInWindowsStyle("C:\\daten//a"))
    End Sub

    <Fact>
    Public Sub TheINIfileKeepsWhatItReadsAndFindsWhatItWrote()
        Dim sFile As String = Path.Combine(newTempFolder(), "test.ini")
        ' Parsing edge cases: blanks after a section header, a value that itself contains '='
        ' (only the first one splits key from value), and a '#' comment after a value, which is
        ' dropped so port reads as 5.
        File.WriteAllLines(sFile, {"[server]   ", "url=http://host/?a=b", "port=5 #Standard", "[client]", "name=x"})
        Dim objURL As New classConfFileINI.classAddressOfINIvalue("server", "url")
        Dim objPort As New classConfFileINI.classAddressOfINIvalue("server", "port")
        ' One option in a section the file lacks and one new option in an existing section;
        ' writeINIfile has to add both.
        Dim objColour As New classConfFileINI.classAddressOfINIvalue("neu", "farbe")
        Dim objDate As New classConfFileINI.classAddressOfINIvalue("client", "datum")
        ' A fixed culture makes the date text that setOptionAsDate writes and getOptionAsDate
        ' parses independent of the machine's culture.
        underCulture("en-US",
            Sub()
                Dim objINI As New classConfFileINI(sFile)
                Assert.True(objINI.readINIfile())
                Assert.Equal("http://host/?a=b", objINI.getOptionAsString(objURL))
                Assert.Equal("5", objINI.getOptionAsString(objPort))
                objINI.setOptionAsString(objColour, "blau")
                objINI.setOptionAsDate(objDate, New Date(2026, 3, 4))
                Assert.True(objINI.writeINIfile())

                ' A fresh instance reads the written file, so these checks see what reached the
                ' disk, including that the original values survived the rewrite.
                objINI = New classConfFileINI(sFile)
                Assert.True(objINI.readINIfile())
                Assert.Equal("http://host/?a=b", objINI.getOptionAsString(objURL))
                Assert.Equal("5", objINI.getOptionAsString(objPort))
                Assert.Equal("blau", objINI.getOptionAsString(objColour))
                Assert.Equal(New Date(2026, 3, 4), objINI.getOptionAsDate(objDate))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheXMLconfigurationTakesFilesWithoutGroupsOrOptionsAndReleasesOthers()
        Dim sFile As String = Path.Combine(newTempFolder(), "conf.xml")
        Dim objConf As New classConfFileXML(sFile)
        ' Option paths separate groups with '>': the last part names the option and the parts
        ' before it nest groups, which are created in an empty configuration.
        Assert.True(objConf.setOptionAsString("netz>server>port", "47011"))
        Assert.True(objConf.writeXMLfile())
        ' the group "netz" holds only a group when it is read back
        objConf = New classConfFileXML(sFile)
        Assert.True(objConf.readXMLfile())
        Assert.True(objConf.setOptionAsString("netz>host", "localhost"))
        Assert.Equal("47011", objConf.getOptionAsString("netz>server>port"))

        File.WriteAllText(sFile, "<?xml version=""1.0""?><confFileXML />")
        objConf = New classConfFileXML(sFile)
        Assert.True(objConf.readXMLfile())
        Assert.False(objConf.isReaded)
        Assert.True(objConf.setOptionAsString("netz>host", "localhost"))

        ' a file that is no configuration is not held open
        File.WriteAllText(sFile, "keine Konfiguration")
        Assert.False(objConf.readXMLfile())
        Assert.True(objConf.writeXMLfile())
    End Sub

    <Fact>
    Public Sub AtomFeedEntriesWithoutATimeCarryTheBuildTimeInAtomForm()
        Dim objFeed As New classNewsfeedBuilder With {.title = "Neuigkeiten", .link = New Uri("http://localhost/"), .copyright = "daldatro"}
        objFeed.setManagingEditor("Redaktion", "redaktion@localhost")
        objFeed.addItem(New classNewsfeedBuilder.classNewsfeedItem("Eins", "Erster Eintrag"))
        objFeed.addItem(New classNewsfeedBuilder.classNewsfeedItem("Zwei", "Zweiter Eintrag"))
        Dim sFeed As String = Nothing
        underCulture("en-US", Sub() sFeed = objFeed.buildATOMfeed(1))

        ' The updated elements are looked up in the Atom namespace: one for the feed and one for
        ' each of the two items, hence three, and each must be UTC in the yyyy-MM-ddTHH:mm:ssZ
        ' form.
        Dim arrsTimes() As String = Xml.Linq.XDocument.Parse(sFeed).Descendants("{http://www.w3.org/2005/Atom}updated").Select(Function(x) x.Value).ToArray()
        Assert.Equal(3, arrsTimes.Length)
        Assert.All(arrsTimes, Sub(s) Assert.Matches("^20\d\d-\d\d-\d\dT\d\d:\d\d:\d\dZ$", s))
    End Sub

End Class
