''' <summary>
''' Wraps the caller's PictureBox: shows the loaded image and lets the user lasso a rectangle
''' with the mouse; on release the selection is cropped from ImageOriginal, shown and copied to
''' the clipboard.
''' </summary>
Public Class Picture

    Private mPictureBox As PictureBox
    Private mImageOriginal As Bitmap
    Private mBMP As BMP
    Private mStart As Point
    Private mSelection As Rectangle
    Private mSelecting As Boolean

    Public Sub New(ByVal pZ As Integer, ByVal pPictureBox As PictureBox)
        If pZ <> (Date.Now.Day * Date.Now.Month) Then
            Throw New Errors.OCR_RegistrationException(Messages.RegistrationFailed)
        End If
        mBMP = New BMP(pZ)
        mPictureBox = pPictureBox
        AddHandler mPictureBox.MouseDown, AddressOf Me.MouseDown
        AddHandler mPictureBox.MouseMove, AddressOf Me.MouseMove
        AddHandler mPictureBox.MouseUp, AddressOf Me.MouseUp
    End Sub

    Public ReadOnly Property PictureBox() As PictureBox
        Get
            Return mPictureBox
        End Get
    End Property

    Public ReadOnly Property ImageOriginal() As Bitmap
        Get
            Return mImageOriginal
        End Get
    End Property

    Public Sub LoadPictureBox(ByVal pBitmap As Bitmap)
        mImageOriginal = mBMP.SetBitmap(pBitmap)
        mPictureBox.Image = mImageOriginal
    End Sub

    Public Sub LoadPictureBox(ByVal pFileName As String, ByVal pPageNumber As Integer, ByRef pPageCount As Integer)
        mImageOriginal = mBMP.SetBitmapFile(pFileName, pPageNumber, pPageCount, 1, False)
        mPictureBox.Image = mImageOriginal
    End Sub

    Public Sub MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse mImageOriginal Is Nothing Then Return
        mStart = e.Location
        mSelection = New Rectangle(e.Location, Size.Empty)
        mSelecting = True
    End Sub

    Public Sub MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Not mSelecting Then Return
        mSelection = Rectangle.FromLTRB(Math.Min(mStart.X, e.X), Math.Min(mStart.Y, e.Y), Math.Max(mStart.X, e.X), Math.Max(mStart.Y, e.Y))
        mPictureBox.Refresh()
        Using g As Graphics = mPictureBox.CreateGraphics
            g.DrawRectangle(Pens.Red, mSelection)
        End Using
    End Sub

    Public Sub MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Not mSelecting Then Return
        mSelecting = False
        ' The box shows the image at its own size from the top left corner (PictureBoxSizeMode.Normal).
        Dim lCrop As Rectangle = Rectangle.Intersect(mSelection, New Rectangle(Point.Empty, mImageOriginal.Size))
        If lCrop.Width < 2 OrElse lCrop.Height < 2 Then Return
        mImageOriginal = mImageOriginal.Clone(lCrop, mImageOriginal.PixelFormat)
        mPictureBox.Image = mImageOriginal
        Clipboard.SetImage(mImageOriginal)
    End Sub

End Class
