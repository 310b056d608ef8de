' Wraps a file path as a picture and loads it as a GDI+ Bitmap or Icon. If the path has no
' extension and does not exist, the constructors try the .jpg, .gif and .ico extensions in that
' order. Option Compare Text makes the extension Select Case in getPictureAsObject
' case-insensitive, so "JPG" and "jpg" are handled the same way.
Option Compare Text

Namespace library.filesystem
    Public Class classPictureFile : Inherits classFile

#Region "Constructors"
        Public Sub New(ByVal sFileposition As String)
            MyBase.New(sFileposition)

            ' Probing happens only when the path has no extension and the plain path is missing.
            ' Each candidate is tried only if the one before it was not found. If none exist, the
            ' object is left on the ".ico" candidate, so ExistsFile stays False and every getter
            ' returns Nothing.
            If Me.sFileExtention.Length = 0 AndAlso Not Me.ExistsFile Then
                Me.initFileInfo(sFileposition & ".jpg")
                If Not Me.ExistsFile Then
                    Me.initFileInfo(sFileposition & ".gif")
                    If Not Me.ExistsFile Then
                        Me.initFileInfo(sFileposition & ".ico")
                    End If
                End If
            End If
        End Sub

        Public Sub New(ByVal sBasePath As String, ByVal sFilename As String)
            MyBase.New(sBasePath, sFilename)

            ' Same probing order as the single-path constructor, but the extension is added to the
            ' file name only and the base path stays separate.
            If Me.sFileExtention.Length = 0 AndAlso Not Me.ExistsFile Then
                Me.initFileInfo(sBasePath, sFilename & ".jpg")
                If Not Me.ExistsFile Then
                    Me.initFileInfo(sBasePath, sFilename & ".gif")
                    If Not Me.ExistsFile Then
                        Me.initFileInfo(sBasePath, sFilename & ".ico")
                    End If
                End If
            End If
        End Sub
#End Region

#Region "Public Methods"
        Public Function getPictureAsBitmap() As System.Drawing.Bitmap
            Dim objReturn As System.Drawing.Bitmap = Nothing

            ' A missing file, or any exception from the Bitmap constructor (for example an
            ' unreadable image), yields Nothing. The caller owns the returned Bitmap and should
            ' dispose it, because GDI+ keeps the source file open while the Bitmap is alive.
            If Me.ExistsFile Then
                Try
                    objReturn = New System.Drawing.Bitmap(Me.sFilePosition)
                Catch
                End Try
            End If

            Return objReturn
        End Function

        Public Function getPictureAsIcon() As System.Drawing.Icon
            Dim objReturn As System.Drawing.Icon = Nothing

            ' The Icon constructor throws for files that are not icons. That exception is
            ' swallowed, so calling this on a jpg or gif returns Nothing.
            If Me.ExistsFile Then
                Try
                    objReturn = New System.Drawing.Icon(Me.sFilePosition)
                Catch
                End Try
            End If

            Return objReturn
        End Function

        Public Function getPictureAsObject() As Object
            Dim objReturn As Object = Nothing

            If Me.ExistsFile Then
                ' Only jpg, gif and ico are recognised. A file that exists with any other
                ' extension returns Nothing without any load being attempted.
                Select Case Me.sFileExtention
                    Case "jpg", "gif"
                        Try
                            objReturn = New System.Drawing.Bitmap(Me.sFilePosition)
                        Catch
                        End Try
                    Case "ico"
                        Try
                            objReturn = New System.Drawing.Icon(Me.sFilePosition)
                        Catch
                        End Try
                End Select
            End If

            Return objReturn
        End Function
#End Region

    End Class
End Namespace
