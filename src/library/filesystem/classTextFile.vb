Option Compare Text

#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"
#End Region

Namespace library.filesystem

    '@Description("Reading and writing of text files.") _
    '@ModuleType("public") _
    Public Class classTextFile
        Inherits classFile

#Region "Constants"
#End Region

#Region "Variables"

        ''' <summary>
        ''' Used by all read and write methods.
        ''' </summary>
        Private _objEncoding As System.Text.Encoding

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(objEncoding As System.Text.Encoding, sFileposition As String)
            MyBase.New(sFileposition)

            ' set file object attributes
            _objEncoding = objEncoding
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("2") _
        Public Sub New(objEncoding As System.Text.Encoding, sBasePath As String, sFilename As String)
            MyBase.New(sBasePath, sFilename)

            ' set file object attributes
            _objEncoding = objEncoding
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(sFileposition As String)
            Me.New(System.Text.Encoding.UTF8, sFileposition)
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("2") _
        Public Sub New(sBasePath As String, sFilename As String)
            Me.New(System.Text.Encoding.UTF8, sBasePath, sFilename)
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Private subs"
#End Region

#Region "Public subs"

        '@Description("Reads complete file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function readFileContent(ByRef lstsFileContent As List(Of String)) As Byte

            ' initials vars
            readFileContent = 0

            ' checks file existence
            If Not ExistsFile Then

                ' set the error file not found
                readFileContent = 254

            Else
                ' read file
                Try

                    ' build reader and reads all lines in file
                    Using objStreamReader As New System.IO.StreamReader(sFilePosition, _objEncoding)
                        ' Returns 0 on success and 254 when the file is missing or an IOException
                        ' occurs. Other exceptions, such as UnauthorizedAccessException,
                        ' propagate. On 254 lstsFileContent may be unchanged, and so possibly
                        ' Nothing, or only partly filled.
                        With objStreamReader

                            lstsFileContent = New List(Of String)
                            ' Peek returns -1 only at the end of the stream, so an empty file
                            ' gives an empty list; ReadLine drops the line terminators.
                            Do While .Peek >= 0

                                ' read next line from file and add
                                lstsFileContent.Add(.ReadLine)
                            Loop

                            ' close and dispose
                            .Close()
                        End With
                    End Using

                Catch ioEx As System.IO.IOException

                    ' set the error file not found
                    readFileContent = 254

                End Try
            End If
        End Function

        '@Description("Reads complete file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function readFileContent(ByRef arrsFileContent() As String) As Byte

            Dim i As Integer
            Dim lstsFileContent As List(Of String) = Nothing

            ' check existence
            readFileContent = readFileContent(lstsFileContent)
            If readFileContent = 0 Then

                ' get file content
                ReDim arrsFileContent(lstsFileContent.Count - 1)
                i = 0
                For Each sLine As String In lstsFileContent

                    ' get the next line
                    arrsFileContent(i) = sLine
                    i = i + 1
                Next
            End If
        End Function

        '@Description("Reads complete file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function readFileContent(ByRef sFileContent As String) As Byte

            Dim lstsFileContent As List(Of String) = Nothing

            ' read file
            readFileContent = readFileContent(lstsFileContent)

            ' build file conten
            sFileContent = ""
            ' The list is Nothing when the read failed before it was created; sFileContent then
            ' stays "".
            If lstsFileContent IsNot Nothing Then
                For Each sLine As String In lstsFileContent

                    ' read next line from file and add
                    If sFileContent <> "" Then : sFileContent = sFileContent & vbNewLine : End If
                    sFileContent = sFileContent & sLine
                Next
            End If
        End Function

        '@Description("Reads complete file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function readandworkFileContent() As Byte

            ' check existence
            readandworkFileContent = 0
            ' Uses the same result codes as readFileContent, but hands each line to
            ' workingWithFileContentLine instead of collecting it. A subclass overrides that
            ' method to process lines as they are read; the base version ignores them.
            If Not ExistsFile Then

                ' set the error file not found
                readandworkFileContent = 254

            Else
                ' read file
                Try

                    ' build reader and reads all lines in file
                    Using objStreamReader As New System.IO.StreamReader(sFilePosition, _objEncoding)
                        With objStreamReader
                            Do While .Peek >= 0

                                ' read next line from file and add
                                workingWithFileContentLine(.ReadLine)
                            Loop

                            ' close and dispose
                            .Close()
                        End With
                    End Using

                Catch ioEx As System.IO.IOException

                    ' set the error file not found
                    readandworkFileContent = 254
                End Try
            End If
        End Function

        '@Description("working with a single line.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overridable Sub workingWithFileContentLine(sLine As String)

        End Sub

        '@Description("Save string into a file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function writeFileContent(sFileContent As String) As Byte

            ' Replaces the file with exactly sFileContent in _objEncoding. Returns 0 on success
            ' and 254 for any exception while writing. The delete below is outside the Try, so an
            ' exception from it reaches the caller.
            writeFileContent = 0

            ' delete file if it exists
            If ExistsFile Then : System.IO.File.Delete(sFilePosition) : End If

            ' write file
            Try

                ' build writer and write line in file
                Using objStreamwriter As New System.IO.StreamWriter(New System.IO.FileStream(sFilePosition, System.IO.FileMode.Create), _objEncoding)
                    With objStreamwriter
                        .Write(sFileContent)

                        ' close and dispose
                        .Close()

                    End With
                End Using

            Catch ioEx As Exception

                ' set the error file not found
                writeFileContent = 254

            End Try
        End Function

        '@Description("Save string into a file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function writeFileContent(arrsFileContent() As String) As Byte

            Dim i As Integer
            Dim sFileContent As String

            sFileContent = ""
            ' Lines are joined with vbNewLine and no line break after the last one: {"a", "b"}
            ' gives "a" & vbNewLine & "b". An empty array writes an empty file.
            For i = 0 To arrsFileContent.Length - 1

                ' get file content
                sFileContent = sFileContent & arrsFileContent(i)
                If i < arrsFileContent.Length - 1 Then : sFileContent = sFileContent & vbNewLine : End If
            Next

            ' used write file content
            writeFileContent = writeFileContent(sFileContent)
        End Function

        '@Description("Save string into a file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function writeFileContent(lstsFileContent As List(Of String)) As Byte

            Dim sFileContent As String

            ' get file content
            sFileContent = ""
            For Each sLine As String In lstsFileContent

                ' read next line from file and add
                If sFileContent <> "" Then : sFileContent = sFileContent & vbNewLine : End If
                sFileContent = sFileContent & sLine
            Next

            ' used write file content
            writeFileContent = writeFileContent(sFileContent)
        End Function

        '@Description("Add the next line into a file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function addLineOnFile(sNewLine As String) As Byte

            ' build returnvalue
            addLineOnFile = addSimpleTextOnFile(vbNewLine & sNewLine)
        End Function

        '@Description("Add the next text into a file.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function addSimpleTextOnFile(sNewText As String) As Byte

            ' initials vars
            addSimpleTextOnFile = 0

            ' write file
            Try

                ' builds more than 1 class (open a file and get a stream)
                Dim objFileStream As New System.IO.FileStream(sFilePosition, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
                ' OpenOrCreate creates a missing file and does not truncate an existing one, and
                ' the seek to the end makes the write an append in _objEncoding; seeking before the
                ' writer is made keeps it from putting a preamble inside the file. Any exception
                ' gives 254.
                objFileStream.Seek(0, System.IO.SeekOrigin.End)
                Dim objStreamWriter As New System.IO.StreamWriter(objFileStream, _objEncoding)

                ' set value to true so the file is written to disk as lines are committed
                ' (no need to call Flush by this object)
                objStreamWriter.AutoFlush = True

                ' build writer and write line in file
                Using objStreamWriter
                    ' Disposing the writer also closes objFileStream.
                    With objStreamWriter
                        ' The seek happens before anything is buffered, so the text lands after
                        ' the existing content.
                        .BaseStream.Seek(0, System.IO.SeekOrigin.End)
                        .Write(sNewText)

                        ' close and dispose
                        .Close()

                    End With
                End Using

            Catch ioEx As Exception

                ' set the error file not found
                addSimpleTextOnFile = 254

            End Try
        End Function

#End Region

#Region "Properties"
#End Region

    End Class
End Namespace
