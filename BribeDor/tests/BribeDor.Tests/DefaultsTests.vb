Imports Xunit

''' <summary>
''' SetDefaults and the licence-plate preset.
''' </summary>
Public Class DefaultsTests

    <Fact>
    Public Sub SetDefaultsRestoresTheFilterSettings()
        Dim lOCR As New OCR()
        lOCR.Brightness = 3
        lOCR.MaximumWidth = 20

        lOCR.SetDefaults()

        Assert.Equal(7.0, lOCR.Brightness)
        Assert.Equal(150, lOCR.MaximumWidth)
    End Sub

    <Fact>
    Public Sub LicensePlatesReadUpperCaseAndDigitsOfLargeGlyphs()
        Dim lOCR As New OCR()

        lOCR.LicensePlates = True

        Assert.True(lOCR.AnalyzeUpperCaseCharacters AndAlso lOCR.AnalyzeNumericCharacters)
        Assert.False(lOCR.AnalyzeLowerCaseCharacters OrElse lOCR.AnalyzeSpecialCharacters)
        Assert.Equal(40, lOCR.MinimumHeight)
        Assert.Equal(20, lOCR.MinimumSpace)
    End Sub

End Class
