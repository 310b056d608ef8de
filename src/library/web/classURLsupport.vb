' Asks a URL for its redirect target without following it, returning the Location header of a 301
' response and Nothing for any other status.
Imports System.Net


Namespace library.web
Public Class classURLsupport

#Region "Methoden"


    Public Shared Function getShortURL(sURL As String) As String

        ' Variablendeklaration
        Dim sTargetURL As String = Nothing
        Dim oRequest As HttpWebRequest = WebRequest.Create(sURL)
        oRequest.AllowAutoRedirect = False                      ' nicht automatisch eine Umleitung vornehmen
        Dim oResponse As HttpWebResponse = oRequest.GetResponse


        ' Only 301 counts; a 302 or 307 redirect also yields Nothing.
        If oResponse.StatusCode = HttpStatusCode.MovedPermanently Then

            Try
                sTargetURL = oResponse.Headers.Item("Location")

            Catch ex As Exception

            End Try

        End If
        oResponse.Close()

        Return sTargetURL

    End Function

#End Region


End Class
End Namespace
