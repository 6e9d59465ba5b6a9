Imports Xunit

''' <summary>
''' Image handling of OCR: loading a file, regions, and the wrapped PictureBox.
''' </summary>
Public Class ImageTests

    <Fact>
    Public Sub RegionIsCroppedAndRotatedInPlace()
        Dim lOCR As OCR = RegistrationTests.UnregisteredOCR()
        lOCR.BitmapImage = RenderText("HELLO 123")

        Assert.True(lOCR.SetRegion(10, 5, 100, 30, 90))

        Assert.Equal(New Size(30, 100), lOCR.BitmapImage.Size)
    End Sub

    <Fact>
    Public Sub PictureBoxLoadsTheFileAndLassoCropsIt()
        Dim lFile As String = ScratchFile("line.png")
        RenderText("HELLO 123").Save(lFile, Imaging.ImageFormat.Png)
        Dim lOCR As OCR = RegistrationTests.UnregisteredOCR()
        Dim lBox As New PictureBox

        lOCR.SetPictureBox(lBox)
        lOCR.LoadPictureBox(lFile)

        Assert.Equal(1, lOCR.PageCount)
        Assert.Same(lOCR.PictureBox.ImageOriginal, lOCR.BitmapImage)
        Assert.Same(lOCR.BitmapImage, lBox.Image)
        Dim lSize As Size = New Bitmap(lFile).Size
        Assert.Equal(lSize, lOCR.BitmapImage.Size)

        lOCR.PictureBox.MouseDown(lBox, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        lOCR.PictureBox.MouseMove(lBox, New MouseEventArgs(MouseButtons.Left, 0, 45, 25, 0))
        lOCR.PictureBox.MouseUp(lBox, New MouseEventArgs(MouseButtons.Left, 1, 45, 25, 0))
        Assert.Equal(New Size(40, 20), lOCR.PictureBox.ImageOriginal.Size)
    End Sub

End Class
