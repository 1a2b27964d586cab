''' <summary>
''' Checks HCOSIMSC01_C01.GetConfig reading an XML settings file, and the SYLANIX_C01 conversions of
''' a transmittance table to another thickness and to percent.
''' </summary>
Public Class GetConfigTests
    <Fact>
    Public Sub ReadsAnElementUnderConfigurationAndEmptyForAMissingOne()
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, "<configuration><MasterFile><Label>Label.txt</Label></MasterFile></configuration>")
        Dim config As New HCOSIMSC01_C01
        ' The path is taken below the configuration root; an absent element gives an empty string
        ' rather than an error.
        Assert.Equal("Label.txt", config.GetConfig(path, "/MasterFile/Label"))
        Assert.Equal("", config.GetConfig(path, "/MasterFile/Message"))
    End Sub
End Class

Public Class SYLANIX_C01Tests
    <Fact>
    Public Sub ConvertThicknessScalesByTheThicknessRatioTruncatesAndZeroesNonPositive()
        ' From 2 mm to 1 mm each transmittance is raised to 1/2: 0.81 gives 0.9, 0.123456^2 gives
        ' 0.123456, cut rather than rounded to 0.1234, while 0 and -0.5 both give 0.
        Dim ht As New Hashtable From {{"Thickness", 2}, {"TargetThickness", 1},
                                      {"TransmittanceData", CalculateParameterTests.Table(400, 0.81, 410, 0.123456 ^ 2, 420, 0, 430, -0.5)}}
        Dim result As DataTable = New SYLANIX_C01().ConvertThickness(ht)
        Assert.Equal(0.9, CDbl(result.Rows(0)("Transmittance")), 10)
        Assert.Equal(0.1234, CDbl(result.Rows(1)("Transmittance")), 10)
        Assert.Equal(0.0, CDbl(result.Rows(2)("Transmittance")))
        Assert.Equal(0.0, CDbl(result.Rows(3)("Transmittance")))
        Assert.Equal(410, CInt(result.Rows(1)("WaveLength")))
    End Sub

    <Fact>
    Public Sub ConvertTransmittanceGivesPercentTimesPFactor()
        Dim data As DataTable = CalculateParameterTests.Table(400, 0.5)
        data.Rows(0)("PFactor") = 0.9
        Dim ht As New Hashtable From {{"TransmittanceData", data}}
        ' 0.5 * 100 * 0.9 = 45.
        Assert.Equal(45.0, CDbl(New SYLANIX_C01().ConvertTransmittance(ht).Rows(0)("Transmittance")), 10)
    End Sub
End Class
