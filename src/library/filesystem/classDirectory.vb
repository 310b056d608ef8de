' Holds one directory path, given at construction, and offers two operations on it: emptying the
' directory and creating it. clear deletes every file directly inside the path and then every
' subdirectory with all its contents, and reports through a single Boolean whether any deletion
' failed. ensureExistence hands the path to classPath.ensureExistence, which creates each missing
' level. The path is not checked or normalized when stored, and clear lists the path's contents
' before deleting anything, so ensureExistence should run first if the directory may not exist
' yet.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"
#End Region

Namespace library.filesystem

    '@Description("klassemgr") _
    '@ModuleType("private") _
    '@StartupClass("0") _
    '@BetaClass("0") _
    '@InternalVisible("0") _
    Public Class classDirectory

#Region "Constants"
#End Region

#Region "Variables"

        ''' <summary>
        ''' Kept exactly as passed in; only classPath.ensureExistence normalizes its own copy.
        ''' </summary>
        Private _sPath As String

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("0") _
        Public Sub New(sPath As String)

            ' set folder object attributes
            _sPath = sPath
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Properties"
#End Region

#Region "Public subs"

        '@Description("Delete all content from folder.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function clear() As Boolean

            ' Starts True and is only ever set to False, so one failed deletion makes the whole
            ' result False while the remaining entries are still tried.
            Dim bReturnValue As Boolean
            Dim sFile, sDir As String
            Dim arrsFiles, arrsDirs As String()

            ' invalidate return value
            bReturnValue = True

            ' delete files in folder
            arrsFiles = System.IO.Directory.GetFiles(_sPath)
            ' Files are removed before directories, and each deletion has its own Try, so one
            ' locked file does not stop the rest.
            For i As Integer = 0 To arrsFiles.Length - 1

                ' read filename
                sFile = arrsFiles(i)
                ' Skips an entry that has disappeared since GetFiles listed it.
                If System.IO.File.Exists(sFile) Then

                    ' delete file
                    Try
                        System.IO.File.Delete(sFile)

                    Catch ex As Exception
                        bReturnValue = False

                    End Try
                End If
            Next

            ' delete directories in folder
            arrsDirs = System.IO.Directory.GetDirectories(_sPath)
            For i As Integer = 0 To arrsDirs.Length - 1

                ' read dirname
                sDir = arrsDirs(i)
                ' Same check as for files, for subdirectories removed after the listing.
                If System.IO.Directory.Exists(sDir) Then

                    ' delete directory
                    Try
                        ' The True argument removes the subdirectory together with everything
                        ' inside it in one call.
                        System.IO.Directory.Delete(sDir, True)

                    Catch ex As Exception
                        bReturnValue = False

                    End Try
                End If
            Next

            ' set return value
            clear = bReturnValue
        End Function

        '@Description("CheckExistence of directory objekt.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub ensureExistence()

            ' The list of created folders that classPath.ensureExistence returns is dropped here.
            classPath.ensureExistence(_sPath)
        End Sub

#End Region

#Region "Private subs"
#End Region

    End Class
End Namespace
