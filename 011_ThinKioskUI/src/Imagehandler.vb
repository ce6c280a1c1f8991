Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D

''' <summary>
''' Provides some methods to work with images.
''' </summary>
Module ImageHandler

    ''' <summary>
    ''' Resize the image to the specified size - option to preserve aspect ratio.
    ''' </summary>
    ''' <param name="image">The image to be resized.</param>
    ''' <param name="size">The size it should be resized to.</param>
    ''' <param name="preserveAspectRatio">True to preserve the image's aspect ratio.</param>
    ''' <remarks>Don't forget to <c>Dispose</c> the returned <c>Image</c> when done with it.</remarks>
    Public Function ResizeImage(image As Image, size As Size, Optional preserveAspectRatio As Boolean = True) As Image
        Dim newWidth As Integer
        Dim newHeight As Integer

        If preserveAspectRatio Then

            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height

            Dim percentWidth As Single = CSng(size.Width) / CSng(originalWidth)
            Dim percentHeight As Single = CSng(size.Height) / CSng(originalHeight)

            ' The smaller of the two ratios keeps both sides within the target. For example,
            ' 200x100 into 100x100 gives ratios 0.5 and 1.0, so 0.5 is used and the result is
            ' 100x50.
            Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)

            ' CInt rounds to the nearest integer, with halves going to the even number, so one
            ' side can land a pixel off the exact ratio.
            newWidth = CInt((originalWidth * percent))
            newHeight = CInt((originalHeight * percent))

        Else
            newWidth = size.Width
            newHeight = size.Height

        End If

        ' This is a new bitmap owned by the caller. The source image is only read and is left for
        ' the caller to dispose.
        Dim newImage As Image = New Bitmap(newWidth, newHeight)
        Using graphicsHandle As Graphics = Graphics.FromImage(newImage)
            graphicsHandle.InterpolationMode = InterpolationMode.HighQualityBicubic
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using

        Return newImage

    End Function

End Module
