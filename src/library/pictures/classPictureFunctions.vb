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

            Dim objReturnedFormat As ImageFormat = Nothing
            Dim objTestedFormat As ImageFormat

            If objBitmap IsNot Nothing Then

                objTestedFormat = objBitmap.RawFormat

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

            Dim sIcon As String = Nothing
            Dim objMemoryStream As New MemoryStream()
            Dim bytFrombBMP As Byte()

            Try
                objIcon.Save(objMemoryStream)
                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception
                objMemoryStream = Nothing

            End Try

            bytFrombBMP = Nothing

            If objMemoryStream IsNot Nothing Then
                bytFrombBMP = objMemoryStream.ToArray()
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    sIcon = Convert.ToBase64String(bytFrombBMP)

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

            Dim sBitmap As String = Nothing
            Dim objMemoryStream As New MemoryStream()
            Dim enumImageFormat As ImageFormat
            Dim bytFrombBMP As Byte()

            Try
                enumImageFormat = getImageFormat(objBitmap)

                ' These formats have no encoder, so such a bitmap is stored as PNG
                If (enumImageFormat.Equals(ImageFormat.Exif) Or _
                        enumImageFormat.Equals(ImageFormat.MemoryBmp) Or _
                        enumImageFormat.Equals(ImageFormat.Icon)) Then
                    enumImageFormat = ImageFormat.Png
                End If

                objBitmap.Save(objMemoryStream, enumImageFormat)

                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception
                objMemoryStream = Nothing

            End Try

            bytFrombBMP = Nothing

            If objMemoryStream IsNot Nothing Then
                bytFrombBMP = objMemoryStream.ToArray()
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    sBitmap = Convert.ToBase64String(bytFrombBMP)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                End Try

            End If

            Return sBitmap

        End Function

        ''' <summary>
        ''' Funktion, die einen String wieder in ein Icon verwandelt.
        ''' </summary>
        Public Shared Function convertStringToIcon(ByVal sBitmap As String) As Icon

            Dim objIcon As Icon = Nothing

            Dim bytFrombBMP As Byte()
            Dim objMemoryStream As MemoryStream

            Try
                bytFrombBMP = System.Convert.FromBase64String(sBitmap)

            Catch ex As System.Exception
                bytFrombBMP = Nothing

            End Try

            objMemoryStream = Nothing

            If bytFrombBMP IsNot Nothing Then
                objMemoryStream = New MemoryStream()
                objMemoryStream.Write(bytFrombBMP, 0, bytFrombBMP.Length)
                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    objIcon = New Icon(objMemoryStream)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                    bytFrombBMP = Nothing

                End Try

            End If

            Return objIcon

        End Function

        ''' <summary>
        ''' Funktion, die einen String wieder in ein Bitmap-Objekt verwandelt.
        ''' </summary>
        Public Shared Function convertStringToBitmap(ByVal sBitmap As String) As Bitmap

            Dim objBitmap As Bitmap = Nothing
            Dim bytFrombBMP As Byte()
            Dim objMemoryStream As MemoryStream

            Try
                bytFrombBMP = System.Convert.FromBase64String(sBitmap)

            Catch ex As System.Exception
                bytFrombBMP = Nothing

            End Try

            objMemoryStream = Nothing

            If bytFrombBMP IsNot Nothing Then
                objMemoryStream = New MemoryStream()
                objMemoryStream.Write(bytFrombBMP, 0, bytFrombBMP.Length)
                objMemoryStream.Flush()
                objMemoryStream.Seek(0, SeekOrigin.Begin)
            End If

            If objMemoryStream IsNot Nothing Then

                Try
                    objBitmap = CType(Image.FromStream(objMemoryStream), Bitmap)

                Catch ex As System.Exception
                    ' Bild nicht konvertierbar
                    bytFrombBMP = Nothing

                End Try

            End If

            Return objBitmap

        End Function

    End Class

End Namespace
