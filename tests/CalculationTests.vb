''' <summary>
''' Checks the parameter calculation of SYLANIX_C02 and the thickness conversion chart of
''' SYLANIX_C03 against small transmittance tables whose expected values can be worked out by hand.
''' Table builds a WaveLength/Transmittance/PFactor table from flat pairs, and Input wraps it in the
''' Hashtable the library takes. Both Calculate and Chart go through Input, so every case starts in
''' Mode "1" unless a key overrides it. Each call creates a new library object, so no state passes
''' from one case to the next.
''' </summary>
Public Class CalculateParameterTests

    ''' <summary>
    ''' A transmittance table: wavelength -> transmittance, PFactor 1.
    ''' </summary>
    Friend Shared Function Table(ParamArray points() As Double) As DataTable
        ' Arguments are read as (wavelength, transmittance) pairs, so Table(400, 10, 410, 20)
        ' gives two rows; the count must be even because points(i + 1) is read for each i.
        Dim dt As New DataTable
        dt.Columns.Add("WaveLength", GetType(Integer))
        dt.Columns.Add("Transmittance", GetType(Double))
        dt.Columns.Add("PFactor", GetType(Double))
        For i As Integer = 0 To points.Length - 1 Step 2
            dt.Rows.Add(points(i), points(i + 1), 1.0)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The library's input: the table, Mode "1", then the given key/value pairs (a later one wins).
    ''' </summary>
    Friend Shared Function Input(data As DataTable, ParamArray keys() As Object) As Hashtable
        ' Keys are assigned after the defaults, so passing "Mode", "2" replaces the default mode;
        ' keys likewise come as name/value pairs.
        Dim ht As New Hashtable From {{"TransmittanceData", data}, {"Mode", "1"}}
        For i As Integer = 0 To keys.Length - 1 Step 2
            ht(keys(i)) = keys(i + 1)
        Next
        Return ht
    End Function

    Private Shared Function Calculate(data As DataTable, ParamArray keys() As Object) As Hashtable
        Return New SYLANIX_C02().CalculateParameter(Input(data, keys))
    End Function

    <Fact>
    Public Sub EachParameterAndNothingForAWavelengthNotInTheTable()
        Dim data As DataTable = Table(400, 10, 410, 20, 420, 40, 430, 60, 440, 80)
        ' Start and end may come in either order: TMax runs from 440 to 400 and still finds 80,
        ' the highest of the five rows.
        Dim result As Hashtable = Calculate(data, "T", 420, "TMaxStart", 440, "TMaxEnd", 400, "TMinStart", 400, "TMinEnd", 440,
                                            "TavStart", 400, "TavEnd", 420, "ODStart", 400, "ODEnd", 410)
        Assert.Equal(40.0, result("T"))
        Assert.Equal(80.0, result("TMax"))
        Assert.Equal(10.0, result("TMin"))
        ' Tav is the mean of the rows from 400 to 420: (10 + 20 + 40) / 3 = 70/3.
        Assert.Equal(70 / 3, CDbl(result("Tav")), 10)
        ' In mode 1 each row's OD is -log10(T / 100): 10 % gives 1 and 20 % gives log10 5, about
        ' 0.699, and OD is their mean.
        Assert.Equal((1 + Math.Log10(5)) / 2, CDbl(result("OD")), 10)

        ' 405 and 395 are not table wavelengths, so T, Tav and Lamda each come back as Nothing; a
        ' count of 3 shows the result holds only the requested parameters.
        result = Calculate(data, "T", 405, "TavStart", 400, "TavEnd", 405, "Lamda", 20, "LamdaStart", 395, "LamdaEnd", 440)
        Assert.Equal(3, result.Count)
        Assert.True(result.Values.Cast(Of Object).All(Function(v) v Is Nothing))
    End Sub

    <Fact>
    Public Sub LamdaTakesAnExactHitOrTheLowestOfOneRunAndRefusesASecondRun()
        Assert.Equal(410, Calculate(Table(400, 10, 410, 20, 420, 30, 430, 40), "Lamda", 20, "LamdaStart", 400, "LamdaEnd", 430)("Lamda"))
        Assert.Equal(410, Calculate(Table(400, 10, 410, 20, 420, 30, 430, 40), "Lamda", 20, "LamdaStart", 430, "LamdaEnd", 400)("Lamda"))
        ' 25.2 and 25.7 are not exact hits but form one run of neighbouring rows near 25, and the
        ' lowest wavelength of that run, 410, is expected.
        Assert.Equal(410, Calculate(Table(400, 10, 410, 25.2, 420, 25.7, 430, 40), "Lamda", 25, "LamdaStart", 400, "LamdaEnd", 430)("Lamda"))
        ' Here transmittance rises past 20 between 400 and 410 and falls past it again between 420
        ' and 430; this second run gives Integer.MaxValue.
        Assert.Equal(Integer.MaxValue, Calculate(Table(400, 10, 410, 30, 420, 35, 430, 10), "Lamda", 20, "LamdaStart", 400, "LamdaEnd", 430)("Lamda"))
    End Sub

    <Fact>
    Public Sub ODTakesPercentInMode1AndFractionsInMode2()
        ' Mode 1 reads 10 % and 1 % as ODs 1 and 2; mode 2 reads 0.1 and 0.01 as the same
        ' fractions, so both average to 1.5.
        Assert.Equal(1.5, CDbl(Calculate(Table(400, 10, 410, 1), "ODStart", 400, "ODEnd", 410)("OD")), 10)
        Assert.Equal(1.5, CDbl(Calculate(Table(400, 0.1, 410, 0.01), "Mode", "2", "ODStart", 400, "ODEnd", 410)("OD")), 10)
    End Sub

    <Fact>
    Public Sub LimitWaveLengthFromTheRowsNearest5And72AndNothingWhen5IsNeverReached()
        ' The rows nearest 5 % and 72 % are 620 and 660 nm: LamdaW is their distance 40, LamdaT
        ' their midpoint 640, and AverageTH the mean of the rows from 660 on.
        Dim result As Hashtable = Calculate(Table(600, 1, 620, 5, 640, 40, 660, 72, 680, 80, 800, 90), "LimitWaveLength", True)
        Assert.Equal(40, result("LamdaW"))
        Assert.Equal(640, result("LamdaT"))
        Assert.Equal((72 + 80 + 90) / 3, CDbl(result("AverageTH")), 10)
        result = Calculate(Table(600, 1, 620, 2, 640, 3), "LimitWaveLength", True)
        Assert.Null(result("LamdaW"))
        Assert.Null(result("AverageTH"))
    End Sub

    <Fact>
    Public Sub MiredFromTheThreePointAveragesAndMinus999ForAMissingWavelength()
        ' Three wavelengths at 10 %, three at 40 % and three at 80 %: MiredV follows from the
        ' ratio 80 / 10 = 8 and MiredW from 80 / 40 = 2, scaled by 221 and 616.
        Dim points As New List(Of Double) From {405, 10, 435, 10, 465, 10, 510, 40, 545, 40, 565, 40, 610, 80, 635, 80, 655, 80}
        Dim result As Hashtable = Calculate(Table(points.ToArray()), "Mired", True)
        Assert.Equal(221 * Math.Log10(8), CDbl(result("MiredV")), 8)
        Assert.Equal(616 * Math.Log10(2), CDbl(result("MiredW")), 8)
        ' Skip(2) drops the 405 nm point, so only MiredV, which needs it, falls back to -999.
        result = Calculate(Table(points.Skip(2).ToArray()), "Mired", True)
        Assert.Equal(-999.0, result("MiredV"))
        Assert.Equal(616 * Math.Log10(2), CDbl(result("MiredW")), 8)
    End Sub

End Class

Public Class ThicknessConversionChartTests

    ''' <summary>
    ''' Three samples at 1, 2 and 3 mm whose transmittance is 10^(-0.2 t + 1.9) % at every
    ''' wavelength, or, for Mired, whose Mired values are 100 t (V) and 50 t (W).
    ''' </summary>
    Private Shared Function Samples(mired As Boolean) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("WaveLength", GetType(Integer))
        dt.Columns.Add("PFactor", GetType(Double))
        For i As Integer = 1 To 3
            dt.Columns.Add("Transmittance" & i, GetType(Double))
        Next
        For Each wavelength As Integer In If(mired, {405, 435, 465, 510, 545, 565, 610, 635, 655}, {400, 500, 700})
            ' Columns are WaveLength, PFactor, then Transmittance1 to Transmittance3, so sample t
            ' sits in column 1 + t.
            Dim row As DataRow = dt.Rows.Add(wavelength, 1.0)
            For t As Integer = 1 To 3
                Select Case wavelength
                    ' These values make 221 * log10(100 / T) equal 100 t for the first group and
                    ' 616 * log10(100 / T) equal 50 t for the second, with the third group fixed
                    ' at 100 %.
                    Case 405, 435, 465 : row(1 + t) = 10 ^ (2 - 100 * t / 221)
                    Case 510, 545, 565 : row(1 + t) = 10 ^ (2 - 50 * t / 616)
                    Case 610, 635, 655 : row(1 + t) = 100
                    Case Else : row(1 + t) = 10 ^ (-0.2 * t + 1.9)
                End Select
            Next
        Next
        Return dt
    End Function

    Private Shared Function Chart(type As String, ParamArray keys() As Object) As Hashtable()
        Return Chart(Samples(False), type, keys)
    End Function

    Private Shared Function Chart(data As DataTable, type As String, ParamArray keys() As Object) As Hashtable()
        Dim ht As Hashtable = CalculateParameterTests.Input(data, keys)
        ht("ConversionType") = type
        ht("TargetThickness") = New Double() {1, 2, 3}
        Return New SYLANIX_C03().ThicknessConversionChart(ht)
    End Function

    <Fact>
    Public Sub TheFourConversionsGiveTheirFormulaAndResult()
        Dim type1 As Hashtable = Chart("1", "Lamda", 10.0)(0)
        ' log10(10) = 1, so t = (1 - 1.9) / -0.2 = 4.5 mm.
        Assert.Equal({"t=(LOG(TAV)-1.9)/-0.2", "t4.50mm=10.00%"}, {type1("CalculationFormula"), type1("CalculationResult")})
        Dim type21 As Hashtable = Chart("2", "ThicknessConvertType", "1", "Thickness", 2.0)(0)
        ' At 2 mm the fitted line gives 10^(-0.4 + 1.9) = 10^1.5, about 31.62 %.
        Assert.Equal({"t=(LOG(TAV)-1.9)/-0.2", "t2.00mm=31.62%"}, {type21("CalculationFormula"), type21("CalculationResult")})
        Dim type22() As Hashtable = Chart(Samples(True), "2", "ThicknessConvertType", "2", "Thickness", 2.0)
        Assert.EndsWith(")/100", type22(0)("CalculationFormula").ToString())
        ' MiredV is 100 t, so 2 mm gives 200; the second table, for MiredW at 50 t, gives 100.
        Assert.Equal("t2.00mm=200.00", type22(0)("CalculationResult"))
        Assert.Equal("t2.00mm=100.00", type22(1)("CalculationResult"))
        Dim type3 As Hashtable = Chart("3", "T", 500.0)(0)
        ' The expected 25.12 % is 10^(-0.2 * 2.5 + 1.9) = 10^1.4.
        Assert.Equal({"t=(LOG(T500)-1.9)/-0.2", "t2.50mm=25.12%"}, {type3("CalculationFormula"), type3("CalculationResult")})
    End Sub

    <Fact>
    Public Sub AMissingRequiredParameterThrows()
        ' Type 1 needs Lamda and type 3 needs T; giving Lamda to type 3 does not satisfy it.
        Assert.Throws(Of ArgumentException)(Function() Chart("1"))
        Assert.Throws(Of ArgumentException)(Function() Chart("3", "Lamda", 10.0))
    End Sub

    <Fact>
    Public Sub TheDefaultChartRunsFrom1ToTheThickestPlus1WithMarksAtTheTargets()
        Dim result As Hashtable = Chart("1", "Lamda", 10.0)(0)
        Dim chartData As DataTable = CType(result("ChartData"), DataTable)
        ' 301 rows span 1 to 4 mm, the thickest target 3 plus 1, in steps of 3 / 300 = 0.01.
        Assert.Equal(301, chartData.Rows.Count)
        Assert.Equal({1.0, 4.0}, {chartData.Rows(0)("X"), chartData.Rows(300)("X")})
        Dim marks As DataTable = CType(result("MarkData"), DataTable)
        Assert.Equal({1.0, 2.0, 3.0}, marks.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("X"))))
        Assert.Equal(10 ^ 1.5, CDbl(marks.Rows(1)("Y")), 8)
    End Sub

    <Fact>
    Public Sub GetRegressionFitsAStraightLine()
        ' The points (1, -0.1), (2, -0.3) and (3, -0.5) lie on y = -0.2 x + 0.1, so slope and
        ' intercept come back exactly.
        Dim fit() As Double = New SYLANIX_C03().GetRegression({1, 2, 3}, 2, {-0.1, -0.3, -0.5}, 1)
        Assert.Equal(-0.2, fit(0), 10)
        Assert.Equal(0.1, fit(1), 10)
    End Sub

End Class
