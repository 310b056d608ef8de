Namespace library.web
''' <summary>
''' Starts a URL either through the shell's default handler or through a named browser executable.
''' </summary>
Public Class classBrowserSupport

#Region "Enums"

    ''' <summary>
    ''' Deklariert die Typenaufzählung der bekannten Browser.
    ''' </summary>
    Public Enum enumBrowserType

        ''' <summary>
        ''' Only these values matter for the path lookup. brwstUnknown and brwstDefault have no
        ''' executable name there.
        ''' </summary>
        brwstUnknown = 0        ' unbekannt
        brwstDefault = 1        ' Standardbrowser
        brwstMSIE = 11          ' Microsoft Internet Explorer
        brwstMSIE7 = 12         ' Microsoft Internet Explorer 7
        brwstFirefox = 20       ' Firefox
        brwstOpera = 30         ' Opera

    End Enum

#End Region


#Region "Statische Methoden"

    ''' <summary>
    ''' Gibt den Pfad zum gewählten Webbrowser im Standartfall zurück.
    ''' Die Funktion arbeitet ohne Registryeinträge oder Suchfunktion. Verwendet wird hier eine einfache Rückgabe der Browserdaten.
    ''' </summary>
    ''' <param name="objBrowserType">Konstante zur Identifikation des Browsers.</param>
    ''' <returns>Pfad zur ausführbaren Browserdatei.</returns>
    Public Shared Function getPathToBrowserSimpleMethode(objBrowserType As enumBrowserType) As String

        ' Stays Nothing for brwstUnknown and brwstDefault. openBrowser does not use the path for
        ' those two.
        Dim result As String = Nothing


        ' Only file names, no directories. Finding the executable is left to Process.Start and the
        ' system search path.
        Select Case objBrowserType
            Case enumBrowserType.brwstMSIE
                result = "iexplore.exe"

            ' Shares the executable with brwstMSIE.
            Case enumBrowserType.brwstMSIE7
                result = "iexplore.exe"

            Case enumBrowserType.brwstFirefox
                result = "firefox.exe"

            Case enumBrowserType.brwstOpera
                result = "opera.exe"

        End Select

        ' Ergebnis zurückgeben
        Return result

    End Function

    ''' <summary>
    ''' Öffnet denn durch den Systembenutzer definierten Standardbrowser.
    ''' </summary>
    ''' <param name="sURL">Absolute URL, welche zu öffnen ist.</param>
    Public Shared Sub openStandardBrowser(sURL As String)

        ' Browser starten
        openBrowser(sURL, enumBrowserType.brwstDefault)

    End Sub

    ''' <summary>
    ''' Öffnet den gewünschten Webbrowser.
    ''' </summary>
    ''' <param name="sURL">Absolute URL, welche zu öffnen ist.</param>
    ''' <param name="objBrowserType">Konstante zur Identifikation des Browsers.</param>
    Public Shared Sub openBrowser(sURL As String, objBrowserType As enumBrowserType)


        ' Variablendeklaration
        Dim sPathToBrowser As String


        ' Ermittlung des Pfad zu ausführbaren Browserdatei
        sPathToBrowser = getPathToBrowserSimpleMethode(objBrowserType)


        ' Browser auswertung
        If objBrowserType = enumBrowserType.brwstDefault Then

            ' Browser starten
            Process.Start(sURL)


        ElseIf objBrowserType <> enumBrowserType.brwstUnknown Then


            ' Browser starten
            Process.Start(sPathToBrowser, sURL)

        End If

    End Sub

#End Region


End Class
End Namespace
