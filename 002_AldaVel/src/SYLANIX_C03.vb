''' <summary>
''' Builds thickness conversion results and chart data from three measured transmittance spectra,
''' each paired with a known sample thickness. ThicknessConversionChart splits the input table into
''' one spectrum per sample and can pass each through SYLANIX_C01. It then asks SYLANIX_C02 for one
''' value per spectrum and fits a straight line of that value, or of its log10 for Tav and T,
''' against thickness with GetRegression. GetRegression forms the least-squares normal equations and
''' solves them with Inverse, which starts from the identity built by E, and with Multiply. The
''' fitted slope and intercept, rounded to four decimals, drive the formula text, one converted
''' value and a curve sampled every 0.01 mm, returned in one Hashtable per fitted quantity.
''' </summary>
Public Class SYLANIX_C03

    ''' <summary>
    ''' Reads its inputs from htData: TargetThickness (a Double array), ConversionType,
    ''' TransmittanceData, Mode, and the optional ThicknessConvertType and ChartThickness.
    ''' ConversionType 1 also needs Lamda, type 2 needs Thickness and type 3 needs T. Each returned
    ''' Hashtable holds CalculationFormula, CalculationResult, ChartData and MarkData. Types 1 and
    ''' 3, and type 2 with ThicknessConvertType 1, return one entry. ThicknessConvertType 2 returns
    ''' two, V then W. An unrecognised type code matches no branch and returns the initial
    ''' two-element array with both entries Nothing.
    ''' </summary>
    Public Function ThicknessConversionChart(htData As Hashtable) As Hashtable()

        Dim clsBW01_C01 As SYLANIX_C01
        Dim clsBW01_C02 As SYLANIX_C02
        Dim TargetThickness() As Double
        Dim Lamda As Double
        Dim Thickness As Double
        Dim T As Double

        Dim dtTransmittanceData As DataTable
        ' Three slots, one per sample column of the input table.
        Dim dtTransmittance(2) As DataTable
        Dim dtNewTransmittance As DataTable
        Dim dtTmpTransmittance As DataTable
        Dim htCalTav As Hashtable
        Dim htCalT As Hashtable
        Dim htCalMired As Hashtable
        ' TransmittanceTav, MiredV and MiredW are re-dimensioned to the number of target
        ' thicknesses before they are filled.
        Dim TransmittanceTav(2) As Double
        Dim MiredV(2) As Double
        Dim MiredW(2) As Double
        Dim MiredSelected() As Double
        Dim RegressionCoefficientValue() As Double

        Dim CalculationFormula As String
        Dim CalculationResult As String

        Dim MinThickness As Double
        Dim MaxThickness As Double
        Dim CalculateT As Double
        Dim ResultT As Double

        Dim dtChartData As DataTable
        Dim dtMarkData As DataTable
        Dim htCalPoint As Hashtable
        ' Starts with two entries, which the V/W path fills as is and every other path shrinks to
        ' one.
        Dim htReturns(1) As Hashtable

        Try

            ' TargetThickness is required for every type, and its entries pair by position with
            ' the split spectra. Entry i is the thickness of column Transmittance(i+1), so more
            ' than three entries run past the end of dtTransmittance.
            If htData.ContainsKey("TargetThickness") Then
                TargetThickness = htData("TargetThickness")
            Else
                Throw New ArgumentException("Parameter(TargetThickness) Nothing")
            End If

            ' Each type-specific value is checked only when its ConversionType is selected; the
            ' unselected ones keep their default of 0.
            If htData("ConversionType") = "1" Then
                If htData.ContainsKey("Lamda") Then
                    Lamda = htData("Lamda")
                Else
                    Throw New ArgumentException("Parameter(Lamda) Nothing")
                End If
            End If

            If htData("ConversionType") = "2" Then
                If htData.ContainsKey("Thickness") Then
                    Thickness = htData("Thickness")
                Else
                    Throw New ArgumentException("Parameter(Thickness) Nothing")
                End If
            End If

            If htData("ConversionType") = "3" Then
                If htData.ContainsKey("T") Then
                    T = htData("T")
                Else
                    Throw New ArgumentException("Parameter(T) Nothing")
                End If
            End If

            ' TransmittanceData is expected to carry WaveLength, PFactor and one column per sample
            ' named Transmittance1, Transmittance2 and Transmittance3.
            dtTransmittanceData = htData("TransmittanceData")

            dtTmpTransmittance = New DataTable
            With dtTmpTransmittance
                .Columns.Add("WaveLength", Type.GetType("System.Int32"))
                .Columns.Add("Transmittance", Type.GetType("System.Double"))
                .Columns.Add("PFactor", Type.GetType("System.Double"))
            End With

            ' Splits the wide table into three narrow tables that share one Transmittance column,
            ' the layout the conversion and parameter calls receive. The scratch table is cleared
            ' and refilled on each pass, so Copy is required: storing the table itself would leave
            ' all three slots pointing at the last sample.
            For i As Integer = 0 To dtTransmittance.Length - 1
                dtTmpTransmittance.Clear()
                For j As Integer = 0 To dtTransmittanceData.Rows.Count - 1
                    dtTmpTransmittance.Rows.Add()
                    With dtTmpTransmittance.Rows(j)
                        .Item("WaveLength") = dtTransmittanceData.Rows(j).Item("WaveLength")
                        .Item("Transmittance") = dtTransmittanceData.Rows(j).Item("Transmittance" & (i + 1).ToString)
                        .Item("PFactor") = dtTransmittanceData.Rows(j).Item("PFactor")
                    End With
                Next
                dtTransmittance(i) = dtTmpTransmittance.Copy

            Next

            ' Mode 2 converts each spectrum through SYLANIX_C01 before any fitting. The first
            ' table found holding a value of 1 or more ends the loop, so that table and all later
            ' ones stay as they are, while earlier ones remain converted.
            If htData("Mode") = "2" Then
                clsBW01_C01 = New SYLANIX_C01
                For i As Integer = 0 To dtTransmittance.Length - 1
                    Dim drSelects() As DataRow = dtTransmittance(i).Select("Transmittance >= 1")
                    If drSelects.Length > 0 Then
                        Exit For
                    End If

                    Dim ht As New Hashtable
                    ht.Add("TransmittanceData", dtTransmittance(i))
                    ' ConvertTransmittance receives a Hashtable holding only TransmittanceData,
                    ' and a copy of its returned table replaces the spectrum in its slot.
                    dtNewTransmittance = clsBW01_C01.ConvertTransmittance(ht)
                    dtTransmittance(i) = dtNewTransmittance.Copy
                Next
            End If

            ' ChartData holds the fitted curve as thickness X against predicted value Y. MarkData
            ' holds the subset of those points whose X equals a target thickness. Every branch
            ' reuses these same two tables.
            dtChartData = New DataTable
            With dtChartData
                .Columns.Add("X", Type.GetType("System.Double"))
                .Columns.Add("Y", Type.GetType("System.Double"))
            End With

            dtMarkData = New DataTable
            With dtMarkData
                .Columns.Add("X", Type.GetType("System.Double"))
                .Columns.Add("Y", Type.GetType("System.Double"))
            End With

            Select Case htData("ConversionType")
                Case "1"
                    ' One log10(Tav) per target thickness, where Tav comes from SYLANIX_C02 with
                    ' TavStart 400 and TavEnd 700. A Nothing result aborts the whole conversion.
                    ReDim TransmittanceTav(TargetThickness.Length - 1)
                    clsBW01_C02 = New SYLANIX_C02

                    For i As Integer = 0 To TargetThickness.Length - 1
                        Dim ht As New Hashtable
                        ht.Add("TavStart", 400)
                        ht.Add("TavEnd", 700)
                        ht.Add("Mode", "1")
                        ht.Add("TransmittanceData", dtTransmittance(i))
                        htCalTav = clsBW01_C02.CalculateParameter(ht)
                        If htCalTav("Tav") Is Nothing Then
                            Throw New ArgumentException("Can Not Get Tav")
                        Else
                            TransmittanceTav(i) = Math.Log10(htCalTav("Tav"))
                        End If
                    Next
                    '求迴歸方程式
                    RegressionCoefficientValue = GetRegression(TargetThickness, 2, TransmittanceTav, 1)
                    ' GetRegression(x, 2, y, 1) fits y = a·t + b and returns {a, b}. Passing each
                    ' coefficient through Format rounds it to four decimals when the string is
                    ' converted back to Double, so 0.123456 becomes 0.1235. The formula text and
                    ' every value computed below therefore use exactly the printed coefficients.
                    RegressionCoefficientValue(0) = Format(RegressionCoefficientValue(0), "0.0000")
                    RegressionCoefficientValue(1) = Format(RegressionCoefficientValue(1), "0.0000")
                    ' A NaN slope means the fit could not be solved, and it stops the conversion;
                    ' only the slope is tested.
                    If Double.IsNaN(RegressionCoefficientValue(0)) Then
                        Throw New ArgumentException("Can Not Get Regression")
                    End If

                    ' Shrinks the result array to a single Hashtable, since this type yields one
                    ' formula and one result.
                    ReDim htReturns(0)
                    htReturns(0) = New Hashtable

                    ' Both branches compute the same thickness; the sign test only keeps the
                    ' formula text from showing a double minus, so b = -0.05 prints as +0.05. The
                    ' thickness inverts the fit as t = (log10(Lamda) - b) / a. With a = -0.1, b =
                    ' 2 and Lamda = 50 this gives (1.699 - 2) / -0.1 ≈ 3.01 mm.
                    If RegressionCoefficientValue(1) >= 0 Then
                        CalculationFormula = "t=(LOG(TAV)-" & RegressionCoefficientValue(1) & ")/" & RegressionCoefficientValue(0)
                        Thickness = (Math.Log10(Lamda) - RegressionCoefficientValue(1)) / RegressionCoefficientValue(0)
                    Else
                        CalculationFormula = "t=(LOG(TAV)+" & Math.Abs(RegressionCoefficientValue(1)) & ")/" & RegressionCoefficientValue(0)
                        Thickness = (Math.Log10(Lamda) - RegressionCoefficientValue(1)) / RegressionCoefficientValue(0)
                    End If
                    htReturns(0).Add("CalculationFormula", CalculationFormula)
                    ' Values of at most 1 get three decimals and larger ones get two, so Lamda 0.5
                    ' prints as 0.500 and 85 prints as 85.00.
                    If Lamda <= 1 Then
                        CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(Lamda, "0.000") & "%"
                    Else
                        CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(Lamda, "0.00") & "%"
                    End If
                    htReturns(0).Add("CalculationResult", CalculationResult)

                    ' When ChartThickness is present, its element 0 is the lower end of the
                    ' plotted range and element 1 the upper end. Otherwise the lower end is 1 when
                    ' every target is at least 1 and 0.1 when any is below 1. The upper end is the
                    ' largest target plus 1, rounded half away from zero. Targets 2, 3 and 4.5
                    ' give a range of 1 to 6, since 5.5 rounds up, and targets 0.5 and 1.2 give
                    ' 0.1 to 2.
                    If htData.ContainsKey("ChartThickness") Then
                        MinThickness = htData("ChartThickness")(0)
                        MaxThickness = htData("ChartThickness")(1)
                    Else
                        MinThickness = TargetThickness.Min
                        If MinThickness >= 1 Then
                            MinThickness = 1
                        Else
                            MinThickness = 0.1
                        End If
                        MaxThickness = Math.Round(TargetThickness.Max + 1, MidpointRounding.AwayFromZero)
                    End If

                    ' Samples the fitted curve every 0.01 mm. Reassigning i through Format rounds
                    ' the loop variable to two decimals on each pass. In a Visual Basic For loop
                    ' that rounded value is also the base for the next step, so repeated 0.01
                    ' additions do not drift and i can exactly equal a two-decimal target.
                    For i As Double = MinThickness To MaxThickness Step 0.01
                        i = Format(i, "0.00")
                        ' When every target is the same there is no slope to plot. This empty
                        ' branch leaves CalculateT at whatever it last held, starting from 0, so
                        ' every sampled point gets that Y.
                        If TargetThickness.Min = TargetThickness.Max Then

                        Else
                            ' Predicted Tav at thickness i, undoing the log10 of the fit as
                            ' 10^(a·i + b); with a = -0.1 and b = 2, i = 3 gives 10^1.7 ≈ 50.1.
                            ' Points that are not numeric or not above zero are left off the
                            ' chart.
                            CalculateT = Math.Pow(10, i * RegressionCoefficientValue(0) + RegressionCoefficientValue(1))
                            If Not IsNumeric(CalculateT) OrElse CalculateT <= 0 Then
                                Continue For
                            End If
                        End If

                        dtChartData.Rows.Add()
                        With dtChartData.Rows(dtChartData.Rows.Count - 1)
                            .Item("X") = i
                            .Item("Y") = CalculateT
                        End With

                        ' Every target equal to i adds a mark at the same point, so a thickness
                        ' listed twice is marked twice. A target with more than two decimals never
                        ' equals a sampled i and gets no mark.
                        For j As Integer = 0 To TargetThickness.Length - 1
                            If i = TargetThickness(j) Then
                                dtMarkData.Rows.Add()
                                With dtMarkData.Rows(dtMarkData.Rows.Count - 1)
                                    .Item("X") = i
                                    .Item("Y") = CalculateT
                                End With
                            End If

                        Next
                    Next

                    ' Copies are stored so the returned Hashtable keeps its own snapshot of the
                    ' chart tables.
                    htReturns(0).Add("ChartData", dtChartData.Copy)
                    htReturns(0).Add("MarkData", dtMarkData.Copy)

                Case "2"
                    ' ThicknessConvertType selects between the forward Tav conversion (1) and the
                    ' linear V/W fit (2).
                    Select Case htData("ThicknessConvertType")
                        Case "1"
                            ' Same Tav fit as ConversionType 1, but run forward: the supplied
                            ' Thickness goes into the fitted line instead of the line being solved
                            ' for thickness.
                            ReDim TransmittanceTav(TargetThickness.Length - 1)
                            clsBW01_C02 = New SYLANIX_C02

                            For i As Integer = 0 To TargetThickness.Length - 1
                                Dim ht As New Hashtable
                                ht.Add("TavStart", 400)
                                ht.Add("TavEnd", 700)
                                ht.Add("Mode", "1")
                                ht.Add("TransmittanceData", dtTransmittance(i))
                                htCalTav = clsBW01_C02.CalculateParameter(ht)
                                If htCalTav("Tav") Is Nothing Then
                                    Throw New ArgumentException("Can Not Get Tav")
                                Else
                                    TransmittanceTav(i) = Math.Log10(htCalTav("Tav"))
                                End If
                            Next
                            '求迴歸方程式
                            RegressionCoefficientValue = GetRegression(TargetThickness, 2, TransmittanceTav, 1)
                            RegressionCoefficientValue(0) = Format(RegressionCoefficientValue(0), "0.0000")
                            RegressionCoefficientValue(1) = Format(RegressionCoefficientValue(1), "0.0000")
                            If Double.IsNaN(RegressionCoefficientValue(0)) Then
                                Throw New ArgumentException("Can Not Get Regression")
                            End If

                            ReDim htReturns(0)
                            htReturns(0) = New Hashtable

                            If RegressionCoefficientValue(1) >= 0 Then
                                CalculationFormula = "t=(LOG(TAV)-" & RegressionCoefficientValue(1) & ")/" & RegressionCoefficientValue(0)
                            Else
                                CalculationFormula = "t=(LOG(TAV)+" & Math.Abs(RegressionCoefficientValue(1)) & ")/" & RegressionCoefficientValue(0)
                            End If
                            htReturns(0).Add("CalculationFormula", CalculationFormula)
                            ' Predicted Tav at the given thickness, 10^(a·Thickness + b); with a =
                            ' -0.1, b = 2 and Thickness 3 it is 10^1.7 ≈ 50.12, printed as
                            ' t3.00mm=50.12%.
                            ResultT = Math.Pow(10, Thickness * RegressionCoefficientValue(0) + RegressionCoefficientValue(1))
                            ' Same decimals rule as the Lamda text in type 1: three places up to
                            ' 1, two places above.
                            If ResultT <= 1 Then
                                CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(ResultT, "0.000") & "%"
                            Else
                                CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(ResultT, "0.00") & "%"
                            End If
                            htReturns(0).Add("CalculationResult", CalculationResult)

                            If htData.ContainsKey("ChartThickness") Then
                                MinThickness = htData("ChartThickness")(0)
                                MaxThickness = htData("ChartThickness")(1)
                            Else
                                MinThickness = TargetThickness.Min
                                If MinThickness >= 1 Then
                                    MinThickness = 1
                                Else
                                    MinThickness = 0.1
                                End If
                                MaxThickness = Math.Round(TargetThickness.Max + 1, MidpointRounding.AwayFromZero)
                            End If

                            For i As Double = MinThickness To MaxThickness Step 0.01
                                i = Format(i, "0.00")
                                If TargetThickness.Min = TargetThickness.Max Then

                                Else
                                    CalculateT = Math.Pow(10, i * RegressionCoefficientValue(0) + RegressionCoefficientValue(1))
                                    If Not IsNumeric(CalculateT) OrElse CalculateT <= 0 Then
                                        Continue For
                                    End If
                                End If

                                dtChartData.Rows.Add()
                                With dtChartData.Rows(dtChartData.Rows.Count - 1)
                                    .Item("X") = i
                                    .Item("Y") = CalculateT
                                End With

                                For j As Integer = 0 To TargetThickness.Length - 1
                                    If i = TargetThickness(j) Then
                                        dtMarkData.Rows.Add()
                                        With dtMarkData.Rows(dtMarkData.Rows.Count - 1)
                                            .Item("X") = i
                                            .Item("Y") = CalculateT
                                        End With
                                    End If

                                Next
                            Next

                            htReturns(0).Add("ChartData", dtChartData.Copy)
                            htReturns(0).Add("MarkData", dtMarkData.Copy)

                        Case "2"
                            ' Collects the two values SYLANIX_C02 returns when Mired is set, one
                            ' pair per target thickness. Either value missing aborts the
                            ' conversion.
                            ReDim MiredV(TargetThickness.Length - 1)
                            ReDim MiredW(TargetThickness.Length - 1)
                            clsBW01_C02 = New SYLANIX_C02

                            For i As Integer = 0 To TargetThickness.Length - 1
                                Dim ht As New Hashtable
                                ht.Add("Mired", True)
                                ht.Add("Mode", "1")
                                ht.Add("TransmittanceData", dtTransmittance(i))
                                htCalMired = clsBW01_C02.CalculateParameter(ht)
                                If Not htCalMired("MiredV") Is Nothing Then
                                    MiredV(i) = htCalMired("MiredV")
                                Else
                                    Throw New ArgumentException("Can Not Get Mired V")
                                End If

                                If Not htCalMired("MiredW") Is Nothing Then
                                    MiredW(i) = htCalMired("MiredW")
                                Else
                                    Throw New ArgumentException("Can Not Get Mired W")
                                End If
                            Next

                            ' Runs the fit, formula, result and chart once for V (k = 0) and once
                            ' for W (k = 1). These fill htReturns(0) and htReturns(1) of the
                            ' two-element array declared at the top, which this path never
                            ' resizes.
                            For k As Integer = 0 To 1
                                If k = 0 Then
                                    MiredSelected = MiredV
                                Else
                                    MiredSelected = MiredW
                                End If

                                '求迴歸方程式
                                RegressionCoefficientValue = GetRegression(TargetThickness, 2, MiredSelected, 1)
                                ' Here the fit is plain linear, value = a·t + b, with no log10 on
                                ' the data.
                                RegressionCoefficientValue(0) = Format(RegressionCoefficientValue(0), "0.0000")
                                RegressionCoefficientValue(1) = Format(RegressionCoefficientValue(1), "0.0000")
                                If Double.IsNaN(RegressionCoefficientValue(0)) Then
                                    Throw New ArgumentException("Can Not Get Regression")
                                End If

                                ' CalculationResult briefly holds the label V or W so the formula
                                ' reads like t=(V-1.2)/0.35, and it is then overwritten with the
                                ' result text.
                                htReturns(k) = New Hashtable
                                If k = 0 Then
                                    CalculationResult = "V"
                                Else
                                    CalculationResult = "W"
                                End If
                                If RegressionCoefficientValue(1) >= 0 Then
                                    CalculationFormula = "t=(" & CalculationResult & "-" & RegressionCoefficientValue(1) & ")/" & RegressionCoefficientValue(0)
                                Else
                                    CalculationFormula = "t=(" & CalculationResult & "+" & Math.Abs(RegressionCoefficientValue(1)) & ")/" & RegressionCoefficientValue(0)
                                End If
                                htReturns(k).Add("CalculationFormula", CalculationFormula)
                                ' Forward value at the given thickness, with no power of 10 and no
                                ' percent sign; a = 0.35, b = 1.2 and Thickness 2 print as
                                ' t2.00mm=1.90.
                                ResultT = Thickness * RegressionCoefficientValue(0) + RegressionCoefficientValue(1)
                                If ResultT <= 1 Then
                                    CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(ResultT, "0.000")
                                Else
                                    CalculationResult = "t" & Format(Thickness, "0.00") & "mm=" & Format(ResultT, "0.00")
                                End If
                                htReturns(k).Add("CalculationResult", CalculationResult)

                                If htData.ContainsKey("ChartThickness") Then
                                    MinThickness = htData("ChartThickness")(0)
                                    MaxThickness = htData("ChartThickness")(1)
                                Else
                                    MinThickness = TargetThickness.Min
                                    If MinThickness >= 1 Then
                                        MinThickness = 1
                                    Else
                                        MinThickness = 0.1
                                    End If
                                    MaxThickness = Math.Round(TargetThickness.Max + 1, MidpointRounding.AwayFromZero)
                                End If
                                ' The shared chart tables are emptied before each pass so the W
                                ' curve does not include the V points; the copies already stored
                                ' for V are unaffected.
                                dtChartData.Clear()
                                dtMarkData.Clear()
                                For i As Double = MinThickness To MaxThickness Step 0.01
                                    i = Format(i, "0.00")
                                    If TargetThickness.Min = TargetThickness.Max Then

                                    Else
                                        ' Linear prediction at thickness i; non-positive values
                                        ' are skipped, as in the Tav curves.
                                        CalculateT = i * RegressionCoefficientValue(0) + RegressionCoefficientValue(1)
                                        If Not IsNumeric(CalculateT) OrElse CalculateT <= 0 Then
                                            Continue For
                                        End If
                                    End If

                                    dtChartData.Rows.Add()
                                    With dtChartData.Rows(dtChartData.Rows.Count - 1)
                                        .Item("X") = i
                                        .Item("Y") = CalculateT
                                    End With

                                    For j As Integer = 0 To TargetThickness.Length - 1
                                        If i = TargetThickness(j) Then
                                            dtMarkData.Rows.Add()
                                            With dtMarkData.Rows(dtMarkData.Rows.Count - 1)
                                                .Item("X") = i
                                                .Item("Y") = CalculateT
                                            End With
                                        End If

                                    Next
                                Next

                                htReturns(k).Add("ChartData", dtChartData.Copy)
                                htReturns(k).Add("MarkData", dtMarkData.Copy)
                            Next

                    End Select
                Case "3"
                    ' Repeats the log-linear fit, but on the value SYLANIX_C02 returns for the
                    ' requested T rather than on Tav.
                    ReDim TransmittanceTav(TargetThickness.Length - 1)
                    clsBW01_C02 = New SYLANIX_C02

                    For i As Integer = 0 To TargetThickness.Length - 1
                        Dim ht As New Hashtable
                        ht.Add("T", T)
                        ht.Add("Mode", "1")
                        ht.Add("TransmittanceData", dtTransmittance(i))
                        htCalT = clsBW01_C02.CalculateParameter(ht)
                        If htCalT("T") Is Nothing Then
                            Throw New ArgumentException("Can Not Get Transmittance")
                        Else
                            TransmittanceTav(i) = Math.Log10(htCalT("T"))
                        End If
                    Next
                    '求迴歸方程式
                    RegressionCoefficientValue = GetRegression(TargetThickness, 2, TransmittanceTav, 1)
                    RegressionCoefficientValue(0) = Format(RegressionCoefficientValue(0), "0.0000")
                    RegressionCoefficientValue(1) = Format(RegressionCoefficientValue(1), "0.0000")
                    If Double.IsNaN(RegressionCoefficientValue(0)) Then
                        Throw New ArgumentException("Can Not Get Regression")
                    End If

                    ReDim htReturns(0)
                    htReturns(0) = New Hashtable

                    If RegressionCoefficientValue(1) >= 0 Then
                        ' The formula names the requested value, so a T of 5 prints as
                        ' t=(LOG(T5)-b)/a.
                        CalculationFormula = "t=(LOG(T" & T & ")-" & RegressionCoefficientValue(1) & ")/" & RegressionCoefficientValue(0)
                    Else
                        CalculationFormula = "t=(LOG(T" & T & ")+" & Math.Abs(RegressionCoefficientValue(1)) & ")/" & RegressionCoefficientValue(0)
                    End If
                    htReturns(0).Add("CalculationFormula", CalculationFormula)
                    ' The result is always evaluated at a fixed 2.5 mm, whatever the inputs, as
                    ' 10^(2.5·a + b). With a = -0.1 and b = 2 this is 10^1.75 ≈ 56.23, shown as
                    ' t2.50mm=56.23%.
                    ResultT = Math.Pow(10, 2.5 * RegressionCoefficientValue(0) + RegressionCoefficientValue(1))
                    If ResultT <= 1 Then
                        CalculationResult = "t2.50mm=" & Format(ResultT, "0.000") & "%"
                    Else
                        CalculationResult = "t2.50mm=" & Format(ResultT, "0.00") & "%"
                    End If
                    htReturns(0).Add("CalculationResult", CalculationResult)

                    If htData.ContainsKey("ChartThickness") Then
                        MinThickness = htData("ChartThickness")(0)
                        MaxThickness = htData("ChartThickness")(1)
                    Else
                        MinThickness = TargetThickness.Min
                        If MinThickness >= 1 Then
                            MinThickness = 1
                        Else
                            MinThickness = 0.1
                        End If
                        MaxThickness = Math.Round(TargetThickness.Max + 1, MidpointRounding.AwayFromZero)
                    End If

                    For i As Double = MinThickness To MaxThickness Step 0.01
                        i = Format(i, "0.00")
                        If TargetThickness.Min = TargetThickness.Max Then

                        Else
                            CalculateT = Math.Pow(10, RegressionCoefficientValue(0) * i + RegressionCoefficientValue(1))
                            If Not IsNumeric(CalculateT) OrElse CalculateT <= 0 Then
                                Continue For
                            End If
                        End If

                        dtChartData.Rows.Add()
                        With dtChartData.Rows(dtChartData.Rows.Count - 1)
                            .Item("X") = i
                            .Item("Y") = CalculateT
                        End With

                        For j As Integer = 0 To TargetThickness.Length - 1
                            If i = TargetThickness(j) Then
                                dtMarkData.Rows.Add()
                                With dtMarkData.Rows(dtMarkData.Rows.Count - 1)
                                    .Item("X") = i
                                    .Item("Y") = CalculateT
                                End With
                            End If

                        Next
                    Next

                    htReturns(0).Add("ChartData", dtChartData.Copy)
                    htReturns(0).Add("MarkData", dtMarkData.Copy)

            End Select
            ' Only the entries filled by the chosen branch carry results.
            Return htReturns

        Catch ex As ArgumentException
            ' Both handlers rewrap the failure as text: the label ConvertThickness, then the
            ' original message and stack trace. Argument problems keep the ArgumentException type,
            ' all others become a plain Exception, and the original exception is not attached as
            ' InnerException.
            Throw New ArgumentException("ConvertThickness" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Catch ex As Exception
            Throw New Exception("ConvertThickness" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            ' Clearing these locals does not change what the caller gets. Return has already
            ' evaluated htReturns, and htData is a ByVal parameter, so the caller's Hashtable
            ' reference is untouched.
            clsBW01_C01 = Nothing
            clsBW01_C02 = Nothing
            dtTmpTransmittance = Nothing
            dtNewTransmittance = Nothing
            dtTransmittance = Nothing
            dtTransmittanceData = Nothing
            htData = Nothing
            htCalTav = Nothing
            htCalPoint = Nothing
            htReturns = Nothing
        End Try

    End Function

    ''' <summary>計算迴歸方程式
    ''' </summary>
    ''' <param name="Para1Count">例:1次式1項，2次式2項....</param>
    ''' <param name="Para2Count">例:1次式1項，2次式2項....</param>
    Public Function GetRegression(Para1() As Double, ByVal Para1Count As Integer, _
                                  Para2() As Double, ByVal Para2Count As Integer) As Double()

        ' Solves the least-squares normal equations for a polynomial of degree Para2Count, with
        ' Para1 as x and Para2 as y, and returns the coefficients highest power first. Para1Count
        ' must equal 2·Para2Count so the power sums reach x^(2·Para2Count), and both arrays need
        ' the same length. With Para1Count 2 and Para2Count 1, x = 1, 2, 3 and y = 3, 5, 7 give n
        ' 3, Σx 6, Σx² 14, Σxy 34 and Σy 15. The result is {2, 1}, i.e. y = 2x + 1.
        Dim RegressionCoefficient(Para1Count) As Double '回帰係数未知数
        Dim RegressionConstant() As Double '定数項
        Dim RegressionMatrix(,) As Double '正規方程式行列 左
        Dim RegressionMatrixReverse(,) As Double '正規方程式行列的逆矩陣 左
        Dim RegressionMatrixK() As Double '正規方程式行列矩陣 右
        Dim RegressionCoefficientValue() As Double '回帰係数値

        '正規方程式行列 左
        '未知数和方程式
        For i As Integer = Para1Count To 0 Step -1
            For j As Integer = 0 To Para1.Length - 1
                ' RegressionCoefficient(i) becomes the power sum Σx^i; index 0 is the point count
                ' n, because x^0 is 1.
                RegressionCoefficient(i) += (Para1(j) ^ i)
            Next
        Next

        '定数和方程式
        ReDim RegressionConstant(Para2Count)
        ' Fills the right-hand side backwards, so RegressionConstant(k) = Σ y·x^(Para2Count−k) and
        ' the highest power sits at index 0, matching the coefficient order.
        Dim ii As Integer = Para2Count
        For i As Integer = 0 To Para2Count
            For j As Integer = 0 To Para1.Length - 1
                RegressionConstant(ii) += (Para2(j) * (Para1(j) ^ i))
            Next
            ii -= 1
        Next

        ReDim RegressionMatrix(Para2Count, Para2Count)
        ' Row i, column j takes the power sum of exponent Para1Count − i − j, giving the symmetric
        ' normal-equation matrix; for a line this is [[Σx², Σx], [Σx, n]].
        For i As Integer = 0 To Para2Count
            ii = RegressionCoefficient.Length - 1 - i
            For j As Integer = 0 To Para2Count
                RegressionMatrix(i, j) = RegressionCoefficient(ii)
                ii -= 1
            Next
        Next

        '正規方程式行列的逆矩陣
        ReDim RegressionMatrixReverse(Para2Count, Para2Count)
        ' Inverse overwrites RegressionMatrix in place, reducing it to the identity, and the
        ' matrix is not read afterwards. For the example above, [[14, 6], [6, 3]] inverts to
        ' [[0.5, -1], [-1, 2.333]]. Multiplying that by [34, 15] gives [2, 1].
        RegressionMatrixReverse = Inverse(RegressionMatrix)

        '正規方程式行列 左乘 正規方程式行列 右
        RegressionMatrixK = Multiply(RegressionMatrixReverse, RegressionConstant)

        '回帰係数
        ReDim RegressionCoefficientValue(RegressionMatrixK.GetUpperBound(0))
        ' Copies the solved vector out; it holds Para2Count + 1 coefficients.
        For i As Integer = 0 To RegressionMatrixK.GetUpperBound(0)
            RegressionCoefficientValue(i) = RegressionMatrixK(i)
        Next

        Return RegressionCoefficientValue

    End Function

    ''' <summary>' 行列相乗算：被乗数行列×乗数行列　=　積行列
    ''' </summary>
    Public Shared Function Multiply(ByVal multiplicandMatrix(,) As Double, _
                                    ByVal multiplierMatrix() As Double) As Double()
        ' Multiplies a square matrix by a column vector: entry r is the sum over c of matrix(r,
        ' c)·vector(c). The result length comes from the vector, so the matrix must be square with
        ' as many rows as the vector has entries. A column count that differs from the vector
        ' length throws.
        Dim xx As Double(,) = multiplicandMatrix
        Dim yy As Double() = multiplierMatrix
        Dim maxRow As Integer = xx.GetUpperBound(0) '被乗数行列の行数
        Dim maxColumn As Integer = xx.GetUpperBound(1) '被乗数行列の列数
        Dim maxRow2 As Integer = yy.GetUpperBound(0) '乗数行列の行数
        '被乗数行列の列数と乗数行列の行数が異なる時エラー
        If (maxColumn <> maxRow2) Then
            Throw New ArgumentException("The number of multiplicand columns is different from the number of multiplier rows")
        End If
        '積行列の宣言
        Dim multiplicationMatrix As Double() = New Double(maxRow2) {}
        Dim row As Integer
        Dim column As Integer
        '積行列の作成
        For row = 0 To maxRow2
            For column = 0 To maxColumn
                multiplicationMatrix(row) += xx(row, column) * yy(column)
            Next
        Next
        Return multiplicationMatrix
    End Function

    ''' <summary>' 行列逆行列算：正則行列(n次)の逆行列
    ''' </summary>
    Public Shared Function Inverse(ByVal regularMatrix(,) As Double) As Double(,)
        ' Gauss-Jordan elimination: each row is divided by its diagonal entry, then that column is
        ' cleared from every other row. The same operations are applied to an identity matrix,
        ' which ends as the inverse. Rows are never swapped, so a zero diagonal at any step, as in
        ' a singular matrix, divides by zero and yields infinities or NaN rather than an
        ' exception. Because arrays are references, the caller's matrix is overwritten.
        Dim xx As Double(,) = regularMatrix
        Dim maxRow As Integer = xx.GetUpperBound(0)
        Dim inverseMatrix As Double(,) = E(maxRow + 1)
        Dim inv As Double
        Dim row As Integer
        Dim row2 As Integer
        Dim column As Integer
        Dim bai As Double

        For row = 0 To maxRow
            ' The diagonal entry is saved before the row is scaled, because the scaling loop turns
            ' xx(row, row) into 1 partway through.
            inv = xx(row, row)
            For column = 0 To maxRow
                xx(row, column) /= inv
                inverseMatrix(row, column) /= inv
            Next
            For row2 = 0 To maxRow
                If row2 <> row Then
                    ' bai is saved before the row update because that update sets xx(row2, row) to
                    ' zero partway through the column loop.
                    bai = xx(row2, row)
                    For column = 0 To maxRow
                        xx(row2, column) -= (xx(row, column) * bai)
                        inverseMatrix(row2, column) -= (inverseMatrix(row, column) * bai)
                    Next
                End If
            Next
        Next

        Return inverseMatrix

    End Function

    ''' <summary>' 行列単位行列算：n次の単位行列
    ''' </summary>
    Public Shared Function E(ByVal degree As Integer) As Double(,)
        ' Builds a degree-by-degree identity matrix; Inverse passes the matrix size, which is one
        ' more than its upper bound.
        Dim maxRow As Integer = degree - 1
        Dim unitMatrix As Double(,) = New Double(maxRow, maxRow) {}
        For row As Integer = 0 To maxRow
            unitMatrix(row, row) = 1.0
        Next
        Return unitMatrix
    End Function

End Class
