' Builds downscaled thumbnail images and caches them in a dictionary keyed by a folder path joined
' to an MD5 hex digest of a length value and the file name. GetThumbnail checks the dictionary
' first, then a file at the key path. Failing both, it renders the source image through
' CreateThumbnail, which adds the new bitmap to the dictionary. Callers share one instance through
' Default. The Clear methods dispose cached bitmaps before removing them, so the dictionary owns
' the images it holds.
Imports DevExpress.Utils.Svg
Imports DevExpress.Utils.Drawing
Imports System.Security.Cryptography
Imports System.Text
Imports DevExpress.Utils.Frames.FrameProviders
Imports DevExpress.Utils
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraBars.Ribbon.Handler
Imports DevExpress.XtraBars.Docking2010.Customization
Imports DevExpress.Internal
Imports System.Runtime.Remoting.Messaging
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Forms
Imports System.Resources
Imports System.IO
Imports GalbeRio

Public Class ThumbnailHelper
    Private tempThumbPath As String = Path.GetTempPath() & "\Thumbs\"
    Private Shared defaultHelper As ThumbnailHelper

    ''' <summary>
    ''' Created on first use by Thumbnails. Every value is a Bitmap made by CreateThumbnail, which
    ''' is why the Clear methods can cast entries to Bitmap.
    ''' </summary>
    Private _thumbnails As Dictionary(Of String, Image)

    ' The view a thumbnail is made for; it is part of the cache key.
    Public Enum mode As Integer
        ''' <summary>
        ''' Same value as the literal 208 prefix that ClearSelectedThumbnails hashes.
        ''' </summary>
        DocumentView = 208
    End Enum

    Public Sub New()
    End Sub

    Public Shared ReadOnly Property [Default]() As ThumbnailHelper
        Get
            If defaultHelper Is Nothing Then
                defaultHelper = New ThumbnailHelper()
            End If
            Return defaultHelper
        End Get
    End Property

    Protected ReadOnly Property Thumbnails() As Dictionary(Of String, Image)
        Get
            If _thumbnails Is Nothing Then
                _thumbnails = New Dictionary(Of String, Image)()
            End If
            Return _thumbnails
        End Get
    End Property

    Public Sub ClearThumbnails()
        For i As Integer = 0 To Thumbnails.Count - 1
            Dim bm = CType(Thumbnails(Thumbnails.Keys(i)), Bitmap)
            If bm IsNot Nothing Then
                bm.Dispose()
            End If
        Next i

        Thumbnails.Clear()
    End Sub

    Public Sub ClearSelectedThumbnails(ByVal fileName As String)
        ' Rebuilds the key that GetThumbnail produces for length 208 with tempThumbPath as the
        ' folder. Entries cached under another folder or length are not matched and stay in the
        ' dictionary.
        Dim filepart As String = "208_" & fileName
        Dim filePathhash As String = CalculateMD5Hash(filepart)
        If Thumbnails.ContainsKey(tempThumbPath & filePathhash) Then
            Dim bm = CType(Thumbnails(tempThumbPath & filePathhash), Bitmap)
            If bm IsNot Nothing Then
                bm.Dispose()
            End If
            Thumbnails.Remove(tempThumbPath & filePathhash)
        End If
    End Sub

    Public Function CreateThumbnail(ByVal image As Image, ByVal thumbsize As Size) As Image
        ' ZoomInside fits the image in the box and keeps its aspect ratio, so a 400x200 image in a
        ' 100x100 box gives bounds of 100x50, offset 25 down.
        Dim frameImageBounds As Rectangle = ImageLayoutHelper.GetImageBounds(New Rectangle(0, 0, thumbsize.Width, thumbsize.Height), image.Size, ImageLayoutMode.ZoomInside)
        Dim thumbnailImage As New Bitmap(frameImageBounds.Width, frameImageBounds.Height)
        Using g As Graphics = Graphics.FromImage(thumbnailImage)
            ' The bitmap is only as large as the fitted bounds, so drawing must start at the
            ' origin rather than at the centering offset.
            frameImageBounds.X = 0
            frameImageBounds.Y = 0
            g.DrawImage(image, frameImageBounds)
        End Using
        Return thumbnailImage
    End Function

    Public Function CreateThumbnail(ByVal image As Image, ByVal fileName As String, ByVal length As Integer, ByVal thumbPath As String, ByVal thumbsize As Size) As Image
        Dim thumb As Image = CreateThumbnail(image, thumbsize)
        Dim filepart As String = length.ToString & "_" & fileName
        Dim filePathhash As String = CalculateMD5Hash(filepart)
        Try
            If Not IO.Directory.Exists(thumbPath) Then
                IO.Directory.CreateDirectory(thumbPath)
            End If
            Dim filePathThumb As String = thumbPath & filePathhash
            ' Add throws on a key that is already present. That is caught and logged, and the new
            ' thumbnail is still returned but not cached.
            Thumbnails.Add(filePathThumb, thumb)
        Catch ex As Exception
            ModMain.WriteLog(ex.ToString)
            If ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

        Return thumb
    End Function

    Public Function CalculateMD5Hash(ByVal input As String) As String
        ' The 16 digest bytes become 32 uppercase hex characters through the X2 format.
        Dim md5 As MD5 = MD5.Create()
        ' UTF-8 keeps every character distinct, and ASCII-only paths give the same bytes as before.
        Dim inputBytes As Byte() = Encoding.UTF8.GetBytes(input)
        Dim hash As Byte() = md5.ComputeHash(inputBytes)
        Dim sb As New StringBuilder()
        For i As Integer = 0 To hash.Length - 1
            sb.Append(hash(i).ToString("X2"))
        Next i
        Return sb.ToString()
    End Function

    Public Function GetThumbnail(ByVal fileName As String, ByVal length As Integer, ByVal thumbPath As String, ByVal thumbSize As Size) As Image
        Dim thumb As Image
        Dim filepart As String = length.ToString & "_" & fileName
        Dim filePathhash As String = CalculateMD5Hash(filepart)
        filePathhash = thumbPath & filePathhash
        If Thumbnails.ContainsKey(filePathhash) Then
            thumb = Thumbnails(filePathhash)
        Else
            Try
                If File.Exists(filePathhash) Then
                    ' A thumbnail read from disk is returned without being added to the
                    ' dictionary. If the read fails, the error is logged and the thumbnail is
                    ' rebuilt from the source.
                    thumb = Image.FromFile(filePathhash)
                    Return thumb
                End If
            Catch ex As Exception
                ModMain.WriteLog(ex.ToString)
                If ModMain.show_error Then
                    MsgBox(ex.ToString)
                End If
            End Try

            ' Reached when no cached or readable thumbnail exists. A missing source file throws
            ' here and is not caught. The page's Windows-style name is read with the platform's separator.
            Using img As Image = Image.FromFile(fileName.Replace("\"c, Path.DirectorySeparatorChar))
                ' The thumbnail is a separate bitmap drawn from img, so it stays usable after the
                ' Using block disposes the source.
                thumb = CreateThumbnail(img, fileName, length, thumbPath, thumbSize)
            End Using
        End If

        ' A cached image is returned as the shared instance, so a later Clear call disposes it
        ' even while a caller still holds it.
        Return thumb
    End Function

End Class
