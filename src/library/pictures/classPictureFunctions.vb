Imports System.Drawing.Imaging
Imports System.IO

Namespace library.pictures

    ''' <summary>
    ''' Klasse für Bildoperationen
    ''' </summary>
    Public Class classPictureFunctions

        ''' <summary>
        ''' Funktion, die als objektorientierter Konstruktor fungiert.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Funktion, die das Bildformat des Bitmap-Objekts zurückgibt.
        ''' </summary>
        Public Shared Function getImageFormat(ByVal objBitmap As Bitmap) As ImageFormat

            ' Returns one of the shared ImageFormat instances rather than RawFormat itself, or
            ' Nothing when the bitmap is Nothing or its raw format matches none of the ten listed
            ' formats.
            Dim objReturnedFormat As ImageFormat = Nothing
            Dim objTestedFormat As ImageFormat

            If objBitmap IsNot Nothing Then

                objTestedFormat = objBitmap.RawFormat

                ' ImageFormat.Equals compares the format GUIDs, so each check matches one format
                ' and the order of checks does not change the result.
                If objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp) Then
                    objReturnedFormat = ImageFormat.Bmp

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf) Then
                    objReturnedFormat = ImageFormat.Emf

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Exif) Then
                    objReturnedFormat = ImageFormat.Exif

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Gif) Then
                    objReturnedFormat = ImageFormat.Gif

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Icon) Then
                    objReturnedFormat = ImageFormat.Icon

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
                    objReturnedFormat = ImageFormat.Jpeg

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.MemoryBmp) Then
                    objReturnedFormat = ImageFormat.MemoryBmp

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
                    objReturnedFormat = ImageFormat.Png

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Tiff) Then
                    objReturnedFormat = ImageFormat.Tiff

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf) Then
                    objReturnedFormat = ImageFormat.Wmf

                End If

            End If

            Return objReturnedFormat

        End Function

        ''' <summary>
        ''' Funktion, die von einem Bitmap-Objekt das enthaltene Bildformat als String zurückgibt.
        ''' </summary>
        Public Shared Function getImageFormatAsString(ByVal objBitmap As Bitmap) As String

            ' Same checks as getImageFormat, but the result is the format's name as text such as
            ' "ImageFormat.Png", or Nothing in the same cases.
            Dim sReturnedFormat As String = Nothing
            Dim objTestedFormat As ImageFormat

            If objBitmap IsNot Nothing Then

                objTestedFormat = objBitmap.RawFormat

                If objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp) Then
                    sReturnedFormat = "ImageFormat.Bmp"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf) Then
                    sReturnedFormat = "ImageFormat.Emf"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Exif) Then
                    sReturnedFormat = "ImageFormat.Exif"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Gif) Then
                    sReturnedFormat = "ImageFormat.Gif"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Icon) Then
                    sReturnedFormat = "ImageFormat.Icon"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
                    sReturnedFormat = "ImageFormat.Jpeg"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.MemoryBmp) Then
                    sReturnedFormat = "ImageFormat.MemoryBmp"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
                    sReturnedFormat = "ImageFormat.Png"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Tiff) Then
                    sReturnedFormat = "ImageFormat.Tiff"

                ElseIf objTestedFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf) Then
                    sReturnedFormat = "ImageFormat.Wmf"

                End If

            End If

            Return sReturnedFormat

        End Function

        ''' <summary>
        ''' Funktion, die ein Icon in einen String verwandelt.
        ''' </summary>
        Public Shared Function convertIconToString(ByVal objIcon As Icon) As String

            ' Produces the icon's bytes as Base64 text, or Nothing when the icon cannot be saved,
            ' for instance when objIcon is Nothing.
            Dim sIcon As String = Nothing
            Dim objMemoryStream As New MemoryStream()
            Dim arrbyPicture As Byte()

            Try
                ' Icon.Save writes the icon in its own file format, which convertStringToIcon
                ' reads back.
                objIcon.Save(objMemoryStream)
                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception
                ' Dropping the stream is the failure signal checked by both steps below.
                objMemoryStream = Nothing

            End Try

            arrbyPicture = Nothing

            If objMemoryStream IsNot Nothing Then
                ' ToArray copies the whole stream content regardless of the current position.
                arrbyPicture = objMemoryStream.ToArray()
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    sIcon = Convert.ToBase64String(arrbyPicture)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                End Try

            End If

            Return sIcon

        End Function

        ''' <summary>
        ''' Funktion, die ein Bitmap-Objekt in einen String verwandelt.
        ''' </summary>
        Public Shared Function convertBitmapToString(ByVal objBitmap As Bitmap) As String

            ' Encodes the bitmap in its own raw format, or PNG for the formats switched below, and
            ' returns the bytes as Base64; any failure returns Nothing.
            Dim sBitmap As String = Nothing
            Dim objMemoryStream As New MemoryStream()
            Dim objImageFormat As ImageFormat
            Dim arrbyPicture As Byte()

            Try
                ' For a Nothing bitmap or an unrecognised format this is Nothing, so the Equals
                ' call below throws and the Catch turns it into a Nothing result.
                objImageFormat = getImageFormat(objBitmap)

                ' These formats have no encoder, so such a bitmap is stored as PNG
                If (objImageFormat.Equals(ImageFormat.Exif) Or _
                        objImageFormat.Equals(ImageFormat.MemoryBmp) Or _
                        objImageFormat.Equals(ImageFormat.Icon)) Then
                    objImageFormat = ImageFormat.Png
                End If

                ' A JPEG bitmap is thus stored as JPEG bytes and an Exif one as PNG bytes;
                ' convertStringToBitmap accepts either, since the decoder detects the format from
                ' the data.
                objBitmap.Save(objMemoryStream, objImageFormat)

                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception
                objMemoryStream = Nothing

            End Try

            arrbyPicture = Nothing

            If objMemoryStream IsNot Nothing Then
                arrbyPicture = objMemoryStream.ToArray()
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    sBitmap = Convert.ToBase64String(arrbyPicture)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                End Try

            End If

            Return sBitmap

        End Function

        ''' <summary>
        ''' Funktion, die einen String wieder in ein Icon verwandelt.
        ''' </summary>
        Public Shared Function convertStringToIcon(ByVal sIcon As String) As Icon

            ' Reverses convertIconToString: Base64 text to bytes, bytes to a stream, stream to an
            ' Icon; Nothing is returned when the text is not valid Base64 or the bytes are not an
            ' icon.
            Dim objIcon As Icon = Nothing

            Dim arrbyPicture As Byte()
            Dim objMemoryStream As MemoryStream

            Try
                ' FromBase64String throws on Nothing or malformed text, which is turned into a
                ' Nothing byte array.
                arrbyPicture = System.Convert.FromBase64String(sIcon)

            Catch ex As System.Exception
                arrbyPicture = Nothing

            End Try

            objMemoryStream = Nothing

            If arrbyPicture IsNot Nothing Then
                objMemoryStream = New MemoryStream()
                objMemoryStream.Write(arrbyPicture, 0, arrbyPicture.Length)
                objMemoryStream.Flush()
                ' Write left the position at the end, so it is reset for the decoder to read from
                ' the first byte.
                objMemoryStream.Seek(0, SeekOrigin.Begin)
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    ' Bytes that are not an icon make the constructor throw, and the Catch leaves
                    ' objIcon as Nothing.
                    objIcon = New Icon(objMemoryStream)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                    arrbyPicture = Nothing

                End Try

            End If

            Return objIcon

        End Function

        ''' <summary>
        ''' Funktion, die einen String wieder in ein Bitmap-Objekt verwandelt.
        ''' </summary>
        Public Shared Function convertStringToBitmap(ByVal sBitmap As String) As Bitmap

            ' Same pipeline as convertStringToIcon, ending in Image.FromStream, which picks the
            ' decoder from the data itself.
            Dim objBitmap As Bitmap = Nothing
            Dim arrbyPicture As Byte()
            Dim objMemoryStream As MemoryStream

            Try
                arrbyPicture = System.Convert.FromBase64String(sBitmap)

            Catch ex As System.Exception
                arrbyPicture = Nothing

            End Try

            objMemoryStream = Nothing

            If arrbyPicture IsNot Nothing Then
                objMemoryStream = New MemoryStream()
                objMemoryStream.Write(arrbyPicture, 0, arrbyPicture.Length)
                objMemoryStream.Flush()
                ' Rewound after Write so Image.FromStream starts at the first byte.
                objMemoryStream.Seek(0, SeekOrigin.Begin)
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    ' The stream is not closed because an image from Image.FromStream needs its
                    ' stream for its whole lifetime; a decoded metafile such as EMF is not a
                    ' Bitmap, so the cast throws and Nothing is returned.
                    objBitmap = CType(Image.FromStream(objMemoryStream), Bitmap)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                    arrbyPicture = Nothing

                End Try

            End If

            Return objBitmap

        End Function

    End Class

End Namespace
