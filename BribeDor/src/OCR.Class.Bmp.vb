' Prepares bitmaps for OCR with GDI+: it loads a page of an image file, converts it to 32bpp ARGB,
' can deskew, scale and crop it, renders text to images, marks boxes, and exports raw pixel bytes.
' A file load runs SetBitmapFile, which calls PreProcess to pick the page and rescale it and then
' ToStandardBitmap to fix the pixel format. PreProcess can also rotate the page by the angle that
' the nested Hough estimator reports. The producible flag, cleared by the constructor, gates
' PreProcess and SetBitmap, and THICKNESS sets SetSquare's line width. Ownership matters:
' PreProcess disposes its input, and several methods can return the same bitmap they were given.
Option Strict On

Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Drawing.Rectangle
Imports System.IO
Imports System.Runtime.InteropServices

Public NotInheritable Class BMP
    Implements IDisposable
    ''' <summary>
    ''' Only a successful constructor sets this to False; while it is True, PreProcess and SetBitmap
    ''' return a 1x1 bitmap instead of working.
    ''' </summary>
    Private producible As Boolean = True
    ''' <summary>
    ''' SetSquare paints this many lines plus one inward from each edge, so the default 7 gives
    ''' sides 8 pixels thick. It is public, so callers may change it between calls.
    ''' </summary>
    Public THICKNESS As Integer = 7

    ''' <summary>
    ''' Construction succeeds only when pZ equals the local clock's day of month times its month
    ''' number; day 5 of month 3 requires 15. Any other value throws OCR_RegistrationException, so
    ''' no instance exists.
    ''' </summary>
    Public Sub New(ByVal pZ As Integer)
        If pZ <> (Date.Now.Day * Date.Now.Month) Then
            Throw New Errors.OCR_RegistrationException("Registration check failed.")
        End If
        producible = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>
    ''' Returns a 32bpp ARGB bitmap. Nothing gives a new 1x1 bitmap, and an image already in that
    ''' format comes back as the same instance. Anything else is redrawn onto a new bitmap. Callers
    ''' must compare references before disposing both the input and the output, as SetBitmapFile
    ''' does.
    ''' </summary>
    Public Function ToStandardBitmap(ByVal pOriginal As Bitmap) As Bitmap

        Try
            If pOriginal Is Nothing Then
                Return New Bitmap(1, 1)
            End If

            If pOriginal.PixelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb Then
                Return pOriginal
            End If

            Dim lNewBitmap As New Bitmap(pOriginal.Width, pOriginal.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            ' DrawImageUnscaled draws at the image's physical size, so matching the source DPI
            ' keeps the copy at one source pixel per destination pixel.
            lNewBitmap.SetResolution(pOriginal.HorizontalResolution, pOriginal.VerticalResolution)
            Dim g As Graphics = Graphics.FromImage(lNewBitmap)
            g.DrawImageUnscaled(pOriginal, 0, 0)
            g.Dispose()

            Return lNewBitmap

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("Standardisation failed - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies the whole image as Width*Height*4 bytes in GDI+ memory order (blue, green, red,
    ''' alpha) and returns the locked row stride through pStride. For 32bpp, pixel (x, y) starts at
    ''' y*pStride + 4*x; a width of 10 gives stride 40 and puts pixel (3, 2) at byte 92.
    ''' </summary>
    Public Function ToByteArray(ByVal pBitmap As Bitmap, ByRef pStride As Integer) As Byte()

        Try

            Dim lRectangle As New Rectangle(0, 0, pBitmap.Width, pBitmap.Height)
            ' Asking for Format32bppArgb makes GDI+ supply the pixels in that layout whatever the
            ' bitmap's own format is.
            Dim lBitmapData As BitmapData = pBitmap.LockBits(lRectangle, ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim lPtr As System.IntPtr = lBitmapData.Scan0
            pStride = lBitmapData.Stride

            Dim lBytes As Integer = (pBitmap.Width * pBitmap.Height) * 4
            Dim lByteArray(lBytes - 1) As Byte

            Marshal.Copy(lPtr, lByteArray, 0, lBytes)

            ' The lock must be released before the bitmap is used by any other GDI+ call.
            pBitmap.UnlockBits(lBitmapData)

            Return lByteArray

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("ToByteArray failed - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Renders a Vector pixel by pixel as black where GetIndexPixel returns True and white
    ''' elsewhere, at the Vector's own size. A zero or negative width or height gives a 1x1 bitmap.
    ''' </summary>
    Public Function ToVectorBitmap(ByVal pVector As Vector) As Bitmap

        Dim X, Y As Integer
        Dim lBitmap As Bitmap
        Dim W, H As Integer

        W = pVector.Width
        H = pVector.Height

        If W <= 0 OrElse H <= 0 Then
            Return New Bitmap(1, 1)
        End If

        lBitmap = New Bitmap(W, H)

        For Y = 0 To H - 1
            For X = 0 To W - 1
                If pVector.GetIndexPixel(X, Y) Then
                    lBitmap.SetPixel(X, Y, Color.Black)
                Else
                    lBitmap.SetPixel(X, Y, Color.White)
                End If
            Next
        Next

        Return lBitmap

    End Function

    ''' <summary>
    ''' Draws the frame in red.
    ''' </summary>
    Public Sub SetSquare(ByRef pBitmap As Bitmap, ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X1 As Integer, ByVal Y1 As Integer)
        SetSquare(pBitmap, X0, Y0, X1, Y1, Color.Red)
    End Sub

    ''' <summary>
    ''' Paints a frame inside the inclusive box (X0,Y0)-(X1,Y1) in four passes: top rows downward,
    ''' bottom rows upward, left columns rightward and right columns leftward. Each pass stops after
    ''' THICKNESS+1 lines or at the opposite edge, so a narrow box is filled solid. With THICKNESS 7
    ''' and box 0..20, rows 0..7 and 13..20 are painted, and rows 8..12 stay open except in the side
    ''' bands.
    ''' </summary>
    Public Sub SetSquare(ByRef pBitmap As Bitmap, ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, _
            ByVal lColor As Color)

        Dim iX, iY As Integer
        Dim lThickness As Integer = 0

        ' A negative corner returns without drawing. If X0 > X1 or Y0 > Y1, the loops run zero
        ' times. Coordinates past the bitmap edge are not tested here and make SetPixel throw.
        If X0 < 0 OrElse X1 < 0 OrElse Y0 < 0 OrElse Y1 < 0 Then
            Exit Sub
        End If

        For iY = Y0 To Y1
            For iX = X0 To X1
                pBitmap.SetPixel(iX, iY, lColor)
            Next iX
            lThickness = lThickness + 1
            If lThickness > THICKNESS Then Exit For
        Next iY

        lThickness = 0
        For iY = Y1 To Y0 Step -1
            For iX = X0 To X1
                pBitmap.SetPixel(iX, iY, lColor)
            Next iX
            lThickness = lThickness + 1
            If lThickness > THICKNESS Then Exit For
        Next iY

        lThickness = 0
        For iX = X0 To X1
            For iY = Y0 To Y1
                pBitmap.SetPixel(iX, iY, lColor)
            Next iY
            lThickness = lThickness + 1
            If lThickness > THICKNESS Then Exit For
        Next iX

        lThickness = 0
        For iX = X1 To X0 Step -1
            For iY = Y0 To Y1
                pBitmap.SetPixel(iX, iY, lColor)
            Next iY
            lThickness = lThickness + 1
            If lThickness > THICKNESS Then Exit Sub
        Next iX

    End Sub

    ''' <summary>
    ''' Recolours the inclusive rectangle of pBitmap in place and returns the same instance. Pixels
    ''' with HSL brightness above 0.5 become LightBlue and the rest Blue. Grey 127,127,127 (0.498)
    ''' turns Blue, and grey 128,128,128 (0.502) turns LightBlue.
    ''' </summary>
    Public Function SetSampleColor(ByVal pBitmap As Bitmap, ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X1 As Integer, ByVal Y1 As Integer) As Bitmap

        Dim X, Y As Integer
        Dim lColor As Color

        Try
            If pBitmap Is Nothing Then
                Throw New Errors.OCR_BitmapException(LoadOptions.Txt.Ocr_Error_Load_NoFileSelected)
            End If

            For Y = Y0 To Y1
                For X = X0 To X1
                    lColor = pBitmap.GetPixel(X, Y)
                    If lColor.GetBrightness > 0.5 Then
                        pBitmap.SetPixel(X, Y, LightBlue)
                    Else
                        pBitmap.SetPixel(X, Y, Blue)
                    End If
                Next
            Next

            Return pBitmap

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Turns one page of pBitmap into a scaled bitmap, optionally deskewed, tagged 96 DPI.
    ''' pPageNumber is one-based, and pPageCount returns the frame count in the image's first frame
    ''' dimension. Once the Try block starts, lImage is pBitmap, so the caller's bitmap is disposed
    ''' in Finally and must not be used afterwards.
    ''' </summary>
    Public Function PreProcess(ByVal pBitmap As Bitmap, ByVal pPageNumber As Integer, ByRef pPageCount As Integer, _
            ByVal pTimes As Decimal, ByVal pDeskew As Boolean, _
            ByVal pDeskewMinimumAngle As Integer, ByVal pDeskewMaximumAngle As Integer) As Bitmap

        Dim Original, Enhanced As Bitmap
        Dim lImage As Image = Nothing
        Dim lGraphics As Graphics = Nothing
        Dim lImageComponent As Image = Nothing
        Dim lMemoryStream As MemoryStream = Nothing
        Dim lFrameDimension As FrameDimension = Nothing
        Dim New_VResolution, New_HResolution As Single
        Dim lVFactor As Integer
        Dim lPageIndex As Integer

        ' This is set before the guards so that every early return still reports one page.
        pPageCount = 1

        ' Don't break the evaluation license
        If producible Then
            Return New Bitmap(1, 1)
        End If

        If pBitmap Is Nothing Then
            Return New Bitmap(1, 1)
        End If

        ' A bitmap is rejected only when it is at most one pixel in both directions; 1x500 passes.
        If pBitmap.Height <= 1 AndAlso pBitmap.Width <= 1 Then
            Return New Bitmap(1, 1)
        End If

        Dim lVerticalFactor As Single
        Dim lNewHeight, lNewWidth As Integer
        Dim lHeight, lWidth As Integer

        Try

            lPageIndex = pPageNumber - 1

            lImage = pBitmap
            lMemoryStream = New MemoryStream
            ' Whichever dimension GDI+ lists first, such as pages in a multipage TIFF, decides
            ' what counts as a page.
            Dim lGuid As Guid = lImage.FrameDimensionsList(0)
            lFrameDimension = New FrameDimension(lGuid)
            pPageCount = lImage.GetFrameCount(lFrameDimension)

            ' Page numbers outside 1..pPageCount, including 0, go to the Else branch, which copies
            ' the currently active frame.
            If lPageIndex >= 0 AndAlso lPageIndex < pPageCount Then

                lImage.SelectActiveFrame(lFrameDimension, lPageIndex)
                ' Saving the chosen frame as BMP and reloading it gives a standalone single-frame
                ' bitmap that no longer depends on the multipage source.
                lImage.Save(lMemoryStream, ImageFormat.Bmp)
                lImageComponent = Bitmap.FromStream(lMemoryStream)

                ' Original and lImageComponent are the same object here, and Finally disposes it
                ' through both references.
                Original = CType(lImageComponent, Bitmap)
                ' libgdiplus (Mono) reloads the BMP with 0 DPI, which would make lVFactor NaN below.
                If Original.HorizontalResolution <= 0 OrElse Original.VerticalResolution <= 0 Then Original.SetResolution(96, 96)

            Else

                Original = New Bitmap(pBitmap)
                Original.Tag = "1"
                ' Restores the source DPI on the copy so that lVFactor below is computed from the
                ' page's own resolutions.
                Original.SetResolution(pBitmap.HorizontalResolution, pBitmap.VerticalResolution)

            End If

            If pDeskew Then

                Dim gmsedeskew As New selmelinDeskew(Original)
                Dim lDegrees As Double

                ' The estimate is negated so that rotating by lDegrees turns the skew back.
                lDegrees = (gmsedeskew.GetSkewAngle() * (-1))

                ' Both bounds are tested on the angle rounded to whole degrees. With a minimum of
                ' 1 and a maximum of 10, a skew of 3.4 becomes -3.4, which rounds to magnitude 3,
                ' so the page is rotated by -3.4. A skew of 0.4 rounds to 0, and no rotation
                ' happens.
                If Math.Abs(Convert.ToInt32(lDegrees)) >= pDeskewMinimumAngle _
                AndAlso Math.Abs(Convert.ToInt32(lDegrees)) < pDeskewMaximumAngle Then

                    Dim lRotated As Bitmap = RotateImage1(Original, CSng(lDegrees))
                    ' Only the Else-branch copy is disposed here, because the frame bitmap is
                    ' released in Finally through lImageComponent. The rotated bitmap then
                    ' replaces Original, so Finally disposes it too.
                    If Original IsNot lImageComponent Then
                        Original.Dispose()
                    End If
                    Original = lRotated

                End If

            End If


            lWidth = Original.Width
            lHeight = Original.Height
            New_HResolution = Original.HorizontalResolution
            New_VResolution = Original.VerticalResolution
            ' Height follows the aspect ratio of the width scaled by pTimes, then lVFactor
            ' stretches it by the rounded ratio of horizontal to vertical DPI. For example,
            ' 200x100 at pTimes 2 gives 400x200, and at 204x98 DPI the ratio 2.08 rounds to 2,
            ' which makes it 400x400.
            lVerticalFactor = CSng(Original.Height) / CSng(Original.Width)
            lNewWidth = Convert.ToInt32(Original.Width * pTimes)
            lNewHeight = Convert.ToInt32(lNewWidth * lVerticalFactor)
            lVFactor = Convert.ToInt32(New_HResolution / New_VResolution)

            ' Ratios below 0.5 round to 0, and this floor keeps the height from collapsing.
            If lVFactor < 1 Then
                lVFactor = 1
            End If

            lNewHeight = lNewHeight * lVFactor

            Enhanced = New Bitmap(lNewWidth, lNewHeight)

            Enhanced.SetResolution(New_HResolution, New_VResolution)

            lGraphics = Graphics.FromImage(Enhanced)
            lGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            lGraphics.DrawImage(Original, _
                New Rectangle(0, 0, lNewWidth, lNewHeight), _
                New Rectangle(0, 0, lWidth, lHeight), _
                 GraphicsUnit.Pixel)

            ' The output is tagged 96 DPI whatever the source was, after any height correction has
            ' already been applied in pixels.
            Enhanced.SetResolution(96, 96)

            Return Enhanced

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException(LoadOptions.Txt.Ocr_Error_Load_PreprocessFailure & ex.Message)
        Finally
            If Original IsNot Nothing Then
                Original.Dispose()
                Original = Nothing
            End If

            If lImage IsNot Nothing Then
                lImage.Dispose()
                lImage = Nothing
            End If

            If lImageComponent IsNot Nothing Then
                lImageComponent.Dispose()
                lImageComponent = Nothing
            End If

            If lGraphics IsNot Nothing Then
                lGraphics.Dispose()
                lGraphics = Nothing
            End If

            If lMemoryStream IsNot Nothing Then
                lMemoryStream.Close()
                lMemoryStream.Dispose()
                lMemoryStream = Nothing
            End If

            If lFrameDimension IsNot Nothing Then
                lFrameDimension = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Converts an in-memory bitmap to 32bpp ARGB with no paging, deskew or scaling. Nothing, or a
    ''' bitmap of at most 1x1, gives a new 1x1 bitmap. The result may be pBitmap itself when it is
    ''' already in that format.
    ''' </summary>
    Public Function SetBitmap(ByVal pBitmap As Bitmap) As Bitmap

        If producible Then
            Return New Bitmap(1, 1)
        End If

        Try
            If pBitmap Is Nothing Then
                Return New Bitmap(1, 1)
            End If

            If pBitmap.Height <= 1 AndAlso pBitmap.Width <= 1 Then
                Return New Bitmap(1, 1)
            End If

            Dim lBitmap As Bitmap = ToStandardBitmap(pBitmap)

            Return lBitmap

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("Bitmap load failure.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Loads an image file, runs page pPageNumber through PreProcess scaled by pTimes without
    ''' deskew, and returns it as 32bpp ARGB. A blank or whitespace path gives a 1x1 bitmap. Every
    ''' failure, including a missing file, reaches the caller rewrapped with the "Bitmap load
    ''' failure." prefix.
    ''' </summary>
    Public Function SetBitmapFile(ByVal pBitmapImageFile As String, _
            ByVal pPageNumber As Integer, ByRef pPageCount As Integer, _
            ByVal pTimes As Integer, ByVal pDeskew As Boolean) As Bitmap

        Dim lOriginal As Bitmap = Nothing
        Dim lPreProcessed As Bitmap = Nothing
        Dim lEnhanced As Bitmap = Nothing

        Try
            If pBitmapImageFile.Trim.Length = 0 Then
                Return New Bitmap(1, 1)
            End If

            If Not IO.File.Exists(pBitmapImageFile) Then
                Throw New Errors.OCR_BitmapException(LoadOptions.Txt.Ocr_Error_Load_FileNotFound1 & pBitmapImageFile.Trim & LoadOptions.Txt.Ocr_Error_Load_FileNotFound2)
            End If

            ' The True argument makes GDI+ apply the file's embedded colour management.
            lOriginal = New Bitmap(pBitmapImageFile, True)

            ' PreProcess disposes lOriginal once it enters its Try block; the Finally below
            ' disposes it again.
            lPreProcessed = PreProcess(lOriginal, pPageNumber, pPageCount, pTimes, False, 0, 0)

            lEnhanced = ToStandardBitmap(lPreProcessed)


            ' ToStandardBitmap returns its input unchanged when that input is already 32bpp ARGB,
            ' so the intermediate may be disposed only when a separate copy came back.
            If lEnhanced IsNot lPreProcessed Then
                lPreProcessed.Dispose()
                lPreProcessed = Nothing
            End If

            Return lEnhanced

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("Bitmap load failure.  " & ex.Message)
        Finally
            If lOriginal IsNot Nothing Then
                lOriginal.Dispose()
                lOriginal = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Copies the pWidth x pHeight rectangle at (pX0, pY0) into a new bitmap. The checks need a
    ''' non-zero size, an origin inside the image, and a width and height no larger than the
    ''' image's. A negative size passes them, but the Bitmap constructor rejects it. Every failure,
    ''' including these checks, is rethrown as OCR_LoadException with the region-failure prefix.
    ''' </summary>
    Public Function SetBitmapRegion(ByVal pBitmap As Bitmap, ByVal pX0 As Integer, ByVal pY0 As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer) As Bitmap

        Dim lBitmap As Bitmap
        Dim lRectangle As Rectangle

        Try
            If pBitmap Is Nothing Then
                Throw New Errors.OCR_LoadException(LoadOptions.Txt.Ocr_Error_Load_FileForRegionNotChosen)
            End If

            If pWidth = 0 OrElse pHeight = 0 OrElse _
               pX0 < 0 OrElse pY0 < 0 OrElse pX0 > pBitmap.Width - 1 OrElse pY0 > pBitmap.Height - 1 OrElse _
               pWidth > pBitmap.Width OrElse pHeight > pBitmap.Height Then
                Throw New Errors.OCR_LoadException(LoadOptions.Txt.Ocr_Error_Load_ImageRegionDimensionsBad)
            End If

            lBitmap = pBitmap

            lRectangle = New Rectangle(pX0, pY0, pWidth, pHeight)

            Dim lDestination As Bitmap = New Bitmap(lRectangle.Width, lRectangle.Height)
            ' Using the source resolution keeps the region copy pixel-for-pixel. libgdiplus (Mono)
            ' gives bitmaps made in memory 0 DPI, which SetResolution rejects; both then stay at 0.
            If pBitmap.HorizontalResolution > 0 AndAlso pBitmap.VerticalResolution > 0 Then lDestination.SetResolution(pBitmap.HorizontalResolution, pBitmap.VerticalResolution)

            Dim g As Graphics = Graphics.FromImage(lDestination)

            g.DrawImage(lBitmap, 0, 0, _
                        lRectangle, _
                        GraphicsUnit.Pixel)

            g.Dispose()
            g = Nothing

            Return lDestination

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(LoadOptions.Txt.Ocr_Error_Load_RegionContainerFailure & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Rotates pBitmap by rotationAngle degrees about its centre onto a new bitmap big enough for
    ''' the whole turned image. The scratch 1x1 Graphics only carries the transform used to map the
    ''' corners, and their bounding box sets the output size; for example, 100x50 turned 90 degrees
    ''' gives 50x100. Any failure becomes OCR_LoadException with the deskew prefix.
    ''' </summary>
    Shared Function RotateImage1( _
      ByVal pBitmap As Bitmap, _
      ByVal rotationAngle As Single) As Bitmap

        ' Create a Bitmap object and a Graphics object for the Bitmap.
        Dim bmpTemp As Bitmap = New Bitmap(1, 1)
        Dim GraphicsTemp As Graphics = Graphics.FromImage(bmpTemp)

        Dim Result As Bitmap

        Dim MinX As Integer = Integer.MaxValue
        Dim MinY As Integer = Integer.MaxValue
        Dim MaxX As Integer = Integer.MinValue
        Dim MaxY As Integer = Integer.MinValue
        Dim RotatedImage As Bitmap
        Dim GraphicsResult As Graphics

        ' We need to calculate the new widht and heigth of the temp bitmap
        ' Therefore we translate all edge points of the image and calculate the bounding box
        ' Transform the destination Bitmap and draw the source Bitmap
        Try
            GraphicsTemp.TranslateTransform( _
                pBitmap.Width / 2.0F, pBitmap.Height / 2.0F)
            GraphicsTemp.RotateTransform(rotationAngle)
            GraphicsTemp.TranslateTransform( _
                -pBitmap.Width / 2.0F, -pBitmap.Height / 2.0F)

            ' Calculate the transformed edge points
            Dim Corners() As System.Drawing.Point = New Point(3) {}
            Corners(0) = New Point(0, 0)
            Corners(1) = New Point(pBitmap.Width, 0)
            Corners(2) = New Point(pBitmap.Width, pBitmap.Height)
            Corners(3) = New Point(0, pBitmap.Height)
            ' The corners are Point rather than PointF, so the mapped corners come back as whole
            ' pixels before the box is measured.
            GraphicsTemp.TransformPoints(System.Drawing.Drawing2D.CoordinateSpace.Device, CoordinateSpace.World, Corners)

            ' Get the bounding box
            For Each Point As Point In Corners
                MinX = Math.Min(MinX, Point.X)
                MaxX = Math.Max(MaxX, Point.X)
                MinY = Math.Min(MinY, Point.Y)
                MaxY = Math.Max(MaxY, Point.Y)
            Next Point

            ' Create a new Bitmap with the correct size
            ' and draw the rotated Bitmap onto it.
            RotatedImage = New Bitmap(MaxX - MinX, MaxY - MinY)
            ' Keeping the source DPI makes the DrawImage below place the source at one pixel per
            ' pixel.
            RotatedImage.SetResolution(pBitmap.HorizontalResolution, pBitmap.VerticalResolution)

            GraphicsResult = Graphics.FromImage(RotatedImage)
            GraphicsResult.TranslateTransform( _
                RotatedImage.Width / 2.0F, RotatedImage.Height / 2.0F)
            GraphicsResult.RotateTransform(rotationAngle)
            GraphicsResult.TranslateTransform( _
                -RotatedImage.Width / 2.0F, -RotatedImage.Height / 2.0F)
            GraphicsResult.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            ' Integer halves centre the source, so an odd size difference leaves it half a pixel
            ' toward the top-left.
            GraphicsResult.DrawImage(pBitmap, RotatedImage.Width \ 2 - _
                pBitmap.Width \ 2, RotatedImage.Height \ 2 - pBitmap.Height \ 2)

            If GraphicsResult IsNot Nothing Then
                GraphicsResult.Dispose()
                GraphicsResult = Nothing
            End If

            Result = RotatedImage
            Return Result

        Catch ex As Exception
            Throw New Errors.OCR_LoadException(LoadOptions.Txt.Ocr_Error_Load_DeskewFailure & ex.Message)
        Finally
            If bmpTemp IsNot Nothing Then
                bmpTemp.Dispose()
                bmpTemp = Nothing
            End If

            If GraphicsTemp IsNot Nothing Then
                GraphicsTemp.Dispose()
                GraphicsTemp = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Rotates b by angle degrees about its centre onto a canvas of w*|cos|+h*|sin| by
    ''' w*|sin|+h*|cos|, truncated; 100x50 at 30 degrees gives 111x93. An angle of zero or less, or
    ''' NaN, returns b itself, so callers must not dispose both.
    ''' </summary>
    Public Function RotateImage2(ByVal b As Bitmap, ByVal angle As Single) As Bitmap

        If Not (angle > 0F) Then Return b

        Dim w As Integer = b.Width
        Dim h As Integer = b.Height

        Dim sin As Double = Math.Abs(Math.Sin(angle * Math.PI / 180))
        Dim cos As Double = Math.Abs(Math.Cos(angle * Math.PI / 180))
        Dim newW As Integer = CInt(Fix(w * cos + h * sin))
        Dim newH As Integer = CInt(Fix(w * sin + h * cos))

        Dim bmp As New Bitmap(newW, newH)
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' Move rotation point to center of image.
        g.TranslateTransform((newW - w) / 2.0F, (newH - h) / 2.0F)
        g.TranslateTransform(b.Width / 2.0F, b.Height / 2.0F)

        ' Rotate
        g.RotateTransform(angle)

        g.TranslateTransform(-b.Width / 2.0F, -b.Height / 2.0F)

        'draw passed in image onto graphics object
        g.DrawImage(b, New Point(0, 0))
        g.Dispose()

        Return bmp
    End Function

    ''' <summary>
    ''' Turns pOriginal 25 degrees about its centre on a canvas of the same size, so the corners
    ''' fall outside it and are cut off. It then disposes the passed bitmap and points the caller's
    ''' reference at a clone of the result.
    ''' </summary>
    Private Sub zRotateText(ByRef pOriginal As Bitmap)

        Dim lGraphics As Graphics = Nothing
        Dim lEnhanced As Bitmap = Nothing

        Try

            lEnhanced = New Bitmap(pOriginal.Width, pOriginal.Height)
            lEnhanced.SetResolution(pOriginal.HorizontalResolution, pOriginal.VerticalResolution)
            lGraphics = Graphics.FromImage(lEnhanced)

            lGraphics.TranslateTransform(Convert.ToSingle(pOriginal.Width) / 2, _
                Convert.ToSingle(pOriginal.Height) / 2)

            lGraphics.RotateTransform(25)

            lGraphics.TranslateTransform(-Convert.ToSingle(pOriginal.Width) / 2, _
                -Convert.ToSingle(pOriginal.Height) / 2)

            lGraphics.DrawImage(pOriginal, New Point(0, 0))

            pOriginal.Dispose()
            pOriginal = CType(lEnhanced.Clone, Bitmap)

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("Rotation failure.  " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the font family from LoadOptions.Txt.Font_FontFamily at size 12.
    ''' </summary>
    Public Function TextToImage(ByVal pText As String) As Bitmap
        Return zTextToImage(pText, LoadOptions.Txt.Font_FontFamily, 12)
    End Function

    Public Function TextToImage(ByVal pText As String, ByVal pFontFamily As String, ByVal pFontSize As Integer) As Bitmap

        Return zTextToImage(pText, pFontFamily, pFontSize)

    End Function

    ''' <summary>
    ''' Draws pText in black on white, at the top-left of a bitmap sized to the measured string
    ''' truncated to whole pixels. Whitespace-only text gives a 1x1 bitmap. Nothing fails at Trim
    ''' and surfaces as OCR_BitmapException, like any font or drawing error.
    ''' </summary>
    Private Function zTextToImage(ByVal pText As String, ByVal pFontFamily As String, ByVal pFontSize As Integer) As Bitmap

        Dim lText As String = pText
        Dim lBitmapSize As Bitmap = Nothing
        Dim lBitmap As Bitmap = Nothing
        Dim lGraphics As Graphics = Nothing
        Dim lImage As Graphics = Nothing

        Try

            If lText.Trim.Length = 0 Then
                Return New Bitmap(1, 1)
            End If

            Dim lFont As New Font(pFontFamily, CSng(pFontSize))

            ' A 1x1 scratch bitmap supplies a Graphics for MeasureString before the real size is
            ' known, and Finally disposes it.
            lBitmapSize = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            lGraphics = Graphics.FromImage(lBitmapSize)

            Dim lSize As SizeF = lGraphics.MeasureString(lText, lFont)
            Dim lWidth As Integer = CInt(Fix(lSize.Width))
            Dim lHeight As Integer = CInt(Fix(lSize.Height))

            ' Then with a new bitmap 
            lBitmap = New Bitmap(lWidth, lHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            lImage = Graphics.FromImage(lBitmap)

            ' draw the background
            Using lBackBrush As New SolidBrush(White)
                lImage.FillRectangle(lBackBrush, New Rectangle(0, 0, lWidth, lHeight))
            End Using

            ' create a brush for the text
            Using lTextBrush As New SolidBrush(Black)
                lImage.DrawString(lText, lFont, _
                    lTextBrush, 0, 0)
            End Using
            lFont.Dispose()

            If lBitmap Is Nothing Then
                Return New Bitmap(1, 1)
            Else
                Return lBitmap
            End If

        Catch ex As Exception
            Throw New Errors.OCR_BitmapException("Font to Bitmap fail= " & ex.Message)
        Finally
            If lGraphics IsNot Nothing Then
                lGraphics.Dispose()
                lGraphics = Nothing
            End If
            If lBitmapSize IsNot Nothing Then
                lBitmapSize.Dispose()
                lBitmapSize = Nothing
            End If
            If lImage IsNot Nothing Then
                lImage.Dispose()
                lImage = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Estimates page skew with a Hough transform over the lower edges of dark strokes.
    ''' GetSkewAngle is the entry point: it runs CumputeSumAngle, which builds the sine and cosine
    ''' tables and the histogram through PrepareSinCos and then votes, and it then ranks the
    ''' strongest cells. Angles are in degrees, starting at -20 in steps of 0.2.
    ''' </summary>
    Public Class selmelinDeskew

        ''' <summary>
        ''' One accumulator cell. Index packs the distance bucket and the angle step as
        ''' bucket*oStepsCount+step. Alpha is filled from GetAlpha and is in degrees. d is the
        ''' bucket shifted back by oMinDist.
        ''' </summary>
        Public Class HougLine
            Public Count As Integer '    //Число точек, лежащих на этой прямой
            Public Index As Integer '    //Номер угла
            Public Alpha As Double '      //Угол в радианах
            Public d As Double '          //Расстояние до начала координат
        End Class

        Private oSourceBmp As Bitmap
        Private oSin() As Double '        'Таблица синусов
        Private oCos As Double()
        Private oMinDist As Double '      'Минимальное расстояние d от начала координат
        Private oDistCount As Integer '   'Количество различных значений d
        Private oHistogram As Int32() '   'Гистограмма
        ''' <summary>
        ''' With 200 steps, the tables cover steps 0..198, which is -20 to 19.6 degrees.
        ''' </summary>
        Private oAlphaStart As Double = -20 '    //Начальный угол
        Private oAlphaStep As Double = 0.2 '      //Шаг изменения угла
        Private oStepsCount As Integer = 200 '   'Количество шагов, на которые делится интервал углов
        Private oDistStep As Double = 1 '         //Шаг изменения расстояния

        ''' <summary>
        ''' Returns the mean Alpha, in degrees, of ranked slots 0 through 18 from
        ''' GetMaxHougLines(20). A slot that never received a vote keeps Index 0, and so adds -20. A
        ''' page with no votes at all therefore gives -20.
        ''' </summary>
        Public Function GetSkewAngle() As Double
            Dim houglines As HougLine()

            GetSkewAngle = 0 '  //Возвращаемое значение
            Dim nLinesCount As Integer = 0 '     //Количество прямых, по которым считаем угол наклона
            CumputeSumAngle() '                    //Вычисляем гистограмму

            houglines = GetMaxHougLines(20) '  //Ищем 20 самых" xorошиx " прямых

            For i As Integer = 0 To 18
                GetSkewAngle += (houglines(i).Alpha)
                nLinesCount += 1
            Next


            Return GetSkewAngle / nLinesCount


        End Function

        ''' <summary>
        ''' Keeps the nMaxCount cells with the most votes, sorted by Count descending. A cell that
        ''' beats the last slot overwrites it and moves toward the front until an earlier slot has
        ''' at least its count, so on ties the cell found first ranks higher. Each Index is then
        ''' split back into a distance bucket (Y) and an angle step (x).
        ''' </summary>
        Private Function GetMaxHougLines(ByVal nMaxCount As Integer) As HougLine()

            'Поиск прямых и сохраняем в b лучшие
            Dim b(nMaxCount - 1) As HougLine
            'Выделяем память для массива c лучшими прямыми
            'Дальше c содержит nMaxCount самых длинных прямых

            For i As Integer = 0 To (nMaxCount - 1)
                b(i) = New HougLine      'выделяем           
            Next

            Dim temp As HougLine

            For i As Integer = 0 To (oHistogram.Length - 2)
                'находим для данного расстояния d все лучшие прямые с разными углами
                If (oHistogram(i) > b(nMaxCount - 1).Count) Then 'проверяем можно ли прямую
                    b(nMaxCount - 1).Count = oHistogram(i) '    //включить в этот набор
                    b(nMaxCount - 1).Index = i '                 //и включаем ее

                    For j As Integer = (nMaxCount - 1) To 1 Step -1
                        If (b(j).Count <= b(j - 1).Count) Then Exit For '   //перемещаем в
                        'начало если надо 
                        temp = b(j) '               
                        b(j) = b(j - 1)
                        b(j - 1) = temp
                    Next
                End If
            Next

            Dim x, Y As Integer

            'Теперь вычисляем d и Alpha
            For i As Integer = 0 To (nMaxCount - 1)
                ' For example, Index 40213 with 200 steps gives bucket 201 and step 13, so Alpha =
                ' -20 + 13*0.2 = -17.4 and d = 201 + oMinDist.
                Y = (b(i).Index \ oStepsCount)
                x = (b(i).Index - Y * oStepsCount)

                b(i).Alpha = GetAlpha(x)
                b(i).d = Y + oMinDist
            Next

            Return b

        End Function

        Public Sub New(ByVal bmp As Bitmap)
            oSourceBmp = bmp
        End Sub


        ''' <summary>
        ''' Scans only the middle half of the rows and columns 1 to Width-3; a height of 400 gives
        ''' rows 100..299. It votes for each dark pixel whose pixel one row down is light, which is
        ''' the lower edge of a dark stroke. Because the row range stops before the bottom, y+1
        ''' stays inside the image.
        ''' </summary>
        Private Sub CumputeSumAngle()
            'Переменные для работы с пикселами

            Dim y, Y0, Y1 As Integer
            'Ограничим область поиска по Y

            Y0 = oSourceBmp.Height \ 4
            Y1 = (oSourceBmp.Height * 3) \ 4

            'Подготавливаем данные для преобразования
            PrepareSinCos()


            'Выполняем преобразования
            For y = Y0 To Y1 - 1
                For x As Integer = 1 To oSourceBmp.Width - 3
                    'Рассматриваем точку, если она черная, а та, что выше белая
                    If (IsBlack(x, y) AndAlso Not IsBlack(x, y + 1)) Then CompureHough(x, y)
                Next
            Next

        End Sub

        ''' <summary>
        ''' For a line tilted by Alpha, every point on it gives the same y*cos - x*sin, so collinear
        ''' edge pixels pile into one cell. The value is rounded to a bucket and packed as
        ''' bucket*oStepsCount + step.
        ''' </summary>
        Private Sub CompureHough(ByVal x As Integer, ByVal Y As Integer)
            'Проходит по всем углам для заданной точки (x, Y)

            Dim nDist As Double '         //Расстояние от начала координат до прямой
            Dim nDistPos As Integer '     //Индекс d в массиве d
            Dim dist As Integer
            For dist = 0 To (oStepsCount - 2)
                nDist = (Y * oCos(dist) - x * oSin(dist)) '        //Вычисляем 
                nDistPos = CInt(GetDistIndex(nDist)) '      //расстояние до прямой и ее индекс
                Dim nIndex As Integer = (nDistPos * oStepsCount + dist)

                'Увеличиваем количество попаданий в гистограмму
                Try
                    oHistogram(nIndex) += 1
                Catch
                End Try
            Next

        End Sub

        ''' <summary>
        ''' Shifting by -oMinDist adds the width, so distances down to -Width land at bucket 0 or
        ''' above. Convert.ToInt32 rounds halves to even.
        ''' </summary>
        Private Function GetDistIndex(ByVal d As Double) As Double
            'вычисляет индекс d в гистограмме по расстоянию до начала координат
            Return Convert.ToInt32(d - oMinDist)
        End Function

        ''' <summary>
        ''' Dark means Rec. 601 luma below 140 on the 0-255 scale. Grey 139 is dark and grey 140 is
        ''' not, and pure red (255,0,0) gives about 76, so it counts as dark.
        ''' </summary>
        Private Function IsBlack(ByVal x As Integer, ByVal Y As Integer) As Boolean
            Dim c As Color = oSourceBmp.GetPixel(x, Y)

            Dim luma As Double = c.R * 0.299 + c.G * 0.587 + c.B * 0.114

            Return (luma < 140)
        End Function

        'Подготавливает данные для преобразования
        Private Sub PrepareSinCos()
            ' The tables hold oStepsCount-1 entries, converted from degrees to radians. oMinDist =
            ' -Width and oDistCount = 2*(Width+Height) bound the distance range; an 800x1000 page
            ' gives 3600 buckets and a histogram of 720000 cells.
            Dim Alpha As Double

            ReDim oSin(oStepsCount - 2)
            ReDim oCos(oStepsCount - 2)

            For i As Integer = 0 To (oStepsCount - 2)
                Alpha = GetAlpha(i) * Math.PI / 180
                oSin(i) = Math.Sin(Alpha)
                oCos(i) = Math.Cos(Alpha)
            Next

            'Получаем расстояние до начала координат
            oMinDist = (-oSourceBmp.Width)
            oDistCount = CInt(Fix(2 * (oSourceBmp.Width + oSourceBmp.Height) / oDistStep))

            'Выделяем память под гистограмму
            ReDim Me.oHistogram(oDistCount * oStepsCount - 1)
        End Sub

        ''' <summary>
        ''' Maps an angle step to degrees; step 100 gives -20 + 20 = 0.
        ''' </summary>
        Public Function GetAlpha(ByVal Index As Integer) As Double
            Return oAlphaStart + Index * oAlphaStep
        End Function

        ''' <summary>
        ''' Rotates about the top-left corner rather than the centre, onto a white 32bpp RGB canvas
        ''' of the original size, so any part turned outside the canvas is lost.
        ''' </summary>
        Public Shared Function RotateImage( _
         ByVal bmp As Bitmap, _
         ByVal angle As Double) As Bitmap

            'Создаем новое изображение
            Dim newBmp As Bitmap = New Bitmap(bmp.Width, bmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)

            newBmp.SetResolution _
             (bmp.HorizontalResolution, bmp.VerticalResolution)

            Dim g As Graphics = _
             Graphics.FromImage(newBmp)
            Try
                'очищаем
                g.FillRectangle _
                 (Brushes.White, 0, 0, bmp.Width, bmp.Height)

                'поворачиваем
                g.RotateTransform _
                 (CSng(angle))

                'рисуем
                g.DrawImage(bmp, 0, 0)
            Finally
                g.Dispose()
            End Try

            Return newBmp
        End Function
    End Class

End Class
