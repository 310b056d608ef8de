Imports System.IO.Compression
Imports System.IO
Imports System.Text.RegularExpressions

Imports daldatro.library.filesystem

Namespace library.compression
''' <summary>
''' Class for compressing Files.
''' </summary>
''' <remarks>
'''  * classGZIPcompression can compress any type of file using gzip.
''' </remarks>
Public Class classGZIPcompression

    ''' <summary>Compress a file using the gzip compression scheme</summary>
    ''' <param name="sPath">The path to the file to compress</param>
    ''' <param name="sFilename">The filename to compress</param>
    ''' <remarks>
    ''' compressFile() will compress any file using the gzip compression
    ''' scheme.
    ''' </remarks>
    Public Shared Sub compressFile(ByVal sPath As String, ByVal sFilename As String)

        compressFile(classPath.normalizePathInWindowsStyle(sPath, True) & sFilename)

    End Sub

    ''' <summary>Compress a file using the gzip compression scheme</summary>
    ''' <param name="sFileposition">The path and filepath to compress</param>
    ''' <remarks>
    ''' compressFile() will compress any file using the gzip compression
    ''' scheme.
    ''' </remarks>
    Public Shared Sub compressFile(ByVal sFileposition As String)
        Dim objFilestream As FileStream
        Dim objCompressFile As FileStream
        Dim bBuffer() As Byte
        Dim iReadBytes As Integer
        Dim sOrigFilename As String
        Dim sZipFilename As String

        sOrigFilename = sFileposition
        sZipFilename = sFileposition & ".gz"

        bBuffer = New Byte(1024) {}

        objFilestream = File.OpenRead(sOrigFilename)
        Try
            objCompressFile = File.Create(sZipFilename)

            Using objGZipStream As New GZipStream(objCompressFile, CompressionMode.Compress)
                Do
                    iReadBytes = objFilestream.Read(bBuffer, 0, bBuffer.Length)

                    If iReadBytes > 0 Then objGZipStream.Write(bBuffer, 0, iReadBytes)
                Loop While iReadBytes <> 0
            End Using
        Finally
            objFilestream.Close()
        End Try

        objCompressFile.Close()

    End Sub

    ''' <summary>Decompress a file that was compressed using the gzip compression scheme</summary>
    ''' <param name="sPath">The path of the file to decompress (must have a ".gz" extension</param>
    ''' <param name="sFilename">The filename of the file to decompress (must have a ".gz" extension</param>
    ''' <remarks>
    ''' decompressFile() will decompress any file that was compressed using
    ''' the gzip compression scheme.
    ''' </remarks>
    Public Shared Sub decompressFile(ByVal sPath As String, ByVal sFilename As String)

        decompressFile(classPath.normalizePathInWindowsStyle(sPath, True) & sFilename)

    End Sub

    ''' <summary>Decompress a file that was compressed using the gzip compression scheme</summary>
    ''' <param name="sFileposition">The path and filename of the file to decompress (must have a ".gz" extension)</param>
    ''' <remarks>
    ''' decompressFile() will decompress any file that was compressed using
    ''' the gzip compression scheme.
    ''' </remarks>
    Public Shared Sub decompressFile(ByVal sFileposition As String)
        Dim objFilestream As FileStream
        Dim objDecompressFile As FileStream
        Dim bBuffer() As Byte
        Dim iReadBytes As Integer
        Dim sZipFilename As String
        Dim sOrigFilename As String

        sZipFilename = sFileposition

        If Regex.Match(sFileposition, "\.gz$", RegexOptions.IgnoreCase).Success Then
            sOrigFilename = sFileposition.Substring(0, sFileposition.Length - 3)
            bBuffer = New Byte(1024) {}

            objFilestream = File.OpenRead(sZipFilename)
            objDecompressFile = File.Create(sOrigFilename)

            Try
                Using objGZipStream As New GZipStream(objFilestream, CompressionMode.Decompress)
                    Do
                        iReadBytes = objGZipStream.Read(bBuffer, 0, bBuffer.Length)

                        If iReadBytes > 0 Then objDecompressFile.Write(bBuffer, 0, iReadBytes)
                    Loop While iReadBytes <> 0
                End Using
            Finally
                objFilestream.Close()
                objDecompressFile.Close()
            End Try

            objFilestream = Nothing
            objDecompressFile = Nothing
        End If

    End Sub

End Class
End Namespace
