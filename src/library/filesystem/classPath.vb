#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"
#End Region

Namespace library.filesystem

    '@Description("Handling basic path functions.") _
    '@BetaClass("0") _
    '@ModuleType("private") _
    Public Class classPath

#Region "Constants"
#End Region

#Region "Variables"
#End Region

#Region "Constructor"
#End Region

#Region "Destructor"
#End Region

#Region "Private subs"
#End Region

#Region "Public subs"
#End Region

#Region "Inner classes"
#End Region

        '@Description("Normalizes a file system path to the backslash slash style and trim it by ending and start spaces.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Shared Function normalizePathInWindowsStyle(sPath As String, Optional ByVal bWithTerminationBackslash As Boolean = True) As String

            ' initializes the return value
            normalizePathInWindowsStyle = sPath

            ' replace all slashes to backslashes
            normalizePathInWindowsStyle = normalizePathInWindowsStyle.Replace("/", "\")

            ' replace all distributed backslashes with only backslashes
            Dim regSlash As System.Text.RegularExpressions.Regex
            regSlash = New System.Text.RegularExpressions.Regex("\\{2,}")
            normalizePathInWindowsStyle = regSlash.Replace(normalizePathInWindowsStyle, "\")

            ' replace all file system terminations backslashes
            Dim regTerminationSlash As System.Text.RegularExpressions.Regex
            ' Exactly one trailing backslash is removed and then added back when
            ' bWithTerminationBackslash is True. "C:/data/" and "C:/data" both give "C:\data\",
            ' or "C:\data" when the flag is False.
            regTerminationSlash = New System.Text.RegularExpressions.Regex("\\$")
            normalizePathInWindowsStyle = regTerminationSlash.Replace(normalizePathInWindowsStyle, "")

            ' enable slash by ending
            If bWithTerminationBackslash Then : normalizePathInWindowsStyle = normalizePathInWindowsStyle & "\" : End If
        End Function

        '@Description("Normalizes a file system path to the slash style and trim it by ending and start spaces.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Shared Function normalizePathInLinuxStyle(sPath As String, Optional ByVal bWithTerminationSlash As Boolean = True) As String

            ' initializes the return value
            normalizePathInLinuxStyle = sPath

            ' replace all backslashes to slashes
            normalizePathInLinuxStyle = normalizePathInLinuxStyle.Replace("\", "/")

            ' replace all distributed slashes with only slashes
            normalizePathInLinuxStyle = System.Text.RegularExpressions.Regex.Replace(normalizePathInLinuxStyle, "/{2,}", "/")

            ' replace all file system terminations slashes
            normalizePathInLinuxStyle = System.Text.RegularExpressions.Regex.Replace(normalizePathInLinuxStyle, "/$", "")

            ' enable slash by ending
            If bWithTerminationSlash Then : normalizePathInLinuxStyle = normalizePathInLinuxStyle & "/" : End If
        End Function

        '@Description("Ensures the file system path.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Shared Function ensureExistence(ByVal sPath As String) As List(Of String)

            ' Creates each missing level from the root down and returns only the levels it
            ' created, shallowest first; levels that already existed are not listed. The first
            ' level that cannot be created ends the walk, so the list holds only what was made
            ' before it. Example: "C:\a\b\c" with only "C:\a" present returns "C:\a\b" and
            ' "C:\a\b\c".
            Dim i As Byte
            Dim arrsLastPath() As String
            Dim sBuildPath As String
            Dim lstsReturnCreatedPath As New List(Of String)

            ' normalization basepath
            sPath = normalizePathInWindowsStyle(sPath, False)

            ' The normalization dropped the trailing backslash, so the last segment is the deepest
            ' folder rather than an empty string.
            arrsLastPath = System.Text.RegularExpressions.Regex.Split(sPath, "\\")
            ' The first segment, such as "C:", is the starting point and is never created. An
            ' empty path gives one empty segment, so nothing is created and the list is empty.
            If arrsLastPath.Length > 0 Then

                ' set start path
                sBuildPath = arrsLastPath(0)

                ' check possible existing dir levels
                For i = 1 To CByte(arrsLastPath.Length - 1)
                    sBuildPath = sBuildPath & "\" & arrsLastPath(i)

                    ' create folder if not exists
                    If Not System.IO.Directory.Exists(sBuildPath) Then
                        Try

                            ' create the next directory level
                            System.IO.Directory.CreateDirectory(sBuildPath)
                            lstsReturnCreatedPath.Add(sBuildPath)

                        Catch ex As Exception
                            Exit For

                        End Try
                    End If
                Next
            End If

            ' set return value
            Return lstsReturnCreatedPath
        End Function

    End Class
End Namespace
