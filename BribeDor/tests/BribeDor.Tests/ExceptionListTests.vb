Imports Xunit

''' <summary>
''' Exception lists: a sample matrix with its IsA / IsNot characters, saved and read back.
''' </summary>
Public Class ExceptionListTests

    <Fact>
    Public Sub SavedExceptionsAreFoundForTheirSample()
        Dim lSample As String = SegmentPage(RenderText("HELLO 123")).HashedSampleMatrix(0).ToString
        Dim lList As New ExceptionList
        Assert.True(lList.AddMatrix(lList.ConvertStringToBytes(lSample)))
        Assert.True(lList.AddCharacter(0, AscW("H"c), ExceptionList.ISA_StatusType.IsA))
        Assert.True(lList.AddCharacter(0, AscW("N"c), ExceptionList.ISA_StatusType.IsNotA))
        Dim lFile As String = ScratchFile("exceptions.bin")
        Assert.True(lList.SerializeExceptions(lFile))

        Dim lRead As New ExceptionList
        Assert.True(lRead.DeSerializeExceptions(lFile))
        Dim lIsA(0), lIsNot(0) As Integer
        Dim lHasIsA, lHasIsNot As Boolean
        lRead.GetExceptionList(lSample, lIsA, lIsNot, lHasIsA, lHasIsNot)

        Assert.True(lHasIsA)
        Assert.True(lHasIsNot)
        Assert.Contains(AscW("H"c), lIsA)
        Assert.Contains(AscW("N"c), lIsNot)
        Assert.Equal(lSample, lRead.ConvertBytesToString(lRead.ConvertStringToBytes(lSample)))
    End Sub

    <Fact>
    Public Sub UnknownSampleHasNoExceptions()
        Dim lList As New ExceptionList
        lList.AddMatrix(lList.ConvertStringToBytes(New String("1"c, 144)))
        Dim lIsA(0), lIsNot(0) As Integer
        Dim lHasIsA, lHasIsNot As Boolean

        lList.GetExceptionList(New String("0"c, 144), lIsA, lIsNot, lHasIsA, lHasIsNot)

        Assert.False(lHasIsA)
        Assert.False(lHasIsNot)
    End Sub

End Class
