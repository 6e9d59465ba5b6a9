Imports Xunit

''' <summary>
''' The licence stays in force: an unregistered caller gets the demo message and its code, and
''' every class behind the check refuses a wrong daily code.
''' </summary>
Public Class RegistrationTests

    Friend Shared Function UnregisteredOCR() As OCR
        Dim lOCR As New OCR()
        lOCR.ProductName = "Demo"
        lOCR.CustomerName = "Demo"
        lOCR.OrderID = "Demo"
        lOCR.RegistrationCodes = "Demo"
        lOCR.ActivationKey = "Demo"
        Return lOCR
    End Function

    ''' <summary>
    ''' Register(0) stops at the module-name check (code 11), before the product check that
    ''' would wipe RegistrationCodes (codes 98/99): the module name it compares with is a string
    ''' of c, which has no value.
    ''' </summary>
    <Fact>
    Public Sub UnregisteredProcessGivesDemoMessageWithoutException()
        Dim lOCR As OCR = UnregisteredOCR()
        lOCR.BitmapImage = RenderText("HELLO 123")

        lOCR.Process()

        Assert.Equal(11, lOCR.BitmapType)
        Assert.Equal("[11", lOCR.Text)
        Assert.Equal(lOCR.DemoMessage, lOCR.ToString)
        Assert.Equal(0, lOCR.Count)
        Assert.Equal(New Size(1, 1), lOCR.ToBitmap.Size)
        Assert.Equal("Demo", lOCR.RegistrationCodes)
    End Sub

    <Fact>
    Public Sub ClassesBehindTheCheckRefuseAWrongDailyCode()
        Dim lWrong As Integer = Z + 1
        Assert.ThrowsAny(Of Exception)(Function() New BMP(lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New Segment(lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New Page(lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New DBG(lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New AutoScaleImage(lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New Chez(New AutoScaleImage(Z), lWrong))
        Assert.ThrowsAny(Of Exception)(Function() New BPN(lWrong, 144, 1, 4, 2, 1, 4))
        Assert.ThrowsAny(Of Exception)(Function() New Picture(lWrong, New PictureBox))
    End Sub

End Class
