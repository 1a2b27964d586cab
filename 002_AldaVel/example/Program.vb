''' <summary>
''' Example of the calculation library: reads a transmittance table (CSV with a header line:
''' WaveLength, PFactor, Transmittance1, Transmittance2, Transmittance3, in percent) and prints the
''' filter parameters of sample 1 and the thickness conversion charts of the three samples.
''' Usage: AldaVelExample.exe table.csv thickness1 thickness2 thickness3
''' </summary>
Module Program

    ''' <summary>
    ''' Returns 2 without reading anything when the argument count is not four, and 0 once every
    ''' chart is printed.
    ''' </summary>
    Function Main(args As String()) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: AldaVelExample table.csv thickness1 thickness2 thickness3")
            Return 2
        End If
        Dim table As New DataTable
        Dim lines() As String = IO.File.ReadAllLines(args(0))
        ' The header fixes column order and names; WaveLength becomes an Integer column and every
        ' other column Double, so data rows must list values in header order.
        For Each column As String In lines(0).Split(","c)
            table.Columns.Add(column, If(column = "WaveLength", GetType(Integer), GetType(Double)))
        Next
        For Each line As String In lines.Skip(1).Where(Function(l) l.Trim() <> "")
            ' Every field, the wavelength included, is parsed as Double with the invariant
            ' culture, so a point is the decimal mark whatever the machine's locale; the Integer
            ' column then takes the converted value.
            table.Rows.Add(line.Split(","c).Select(Function(v) CObj(Double.Parse(v, Globalization.CultureInfo.InvariantCulture))).ToArray())
        Next

        ' ToTable copies just these three columns of every row, keeping duplicates because
        ' distinct is False; only the copy's Transmittance1 column is renamed, so the full table
        ' stays as read for the charts.
        Dim sample1 As DataTable = table.DefaultView.ToTable(False, "WaveLength", "Transmittance1", "PFactor")
        sample1.Columns("Transmittance1").ColumnName = "Transmittance"
        Dim parameters As Hashtable = New SYLANIX_C02().CalculateParameter(New Hashtable From {
            {"TransmittanceData", sample1}, {"Mode", "1"},
            {"Lamda", 50}, {"LamdaStart", 380}, {"LamdaEnd", 800}, {"T", 600},
            {"TMaxStart", 400}, {"TMaxEnd", 700}, {"TMinStart", 400}, {"TMinEnd", 700},
            {"TavStart", 400}, {"TavEnd", 700}, {"LimitWaveLength", True},
            {"ODStart", 380}, {"ODEnd", 450}, {"Mired", True}})
        Console.WriteLine("CalculateParameter (Transmittance1, Mode 1)")
        For Each key As String In {"Lamda", "T", "TMax", "TMin", "Tav", "LamdaW", "LamdaT", "AverageTH", "OD", "MiredV", "MiredW"}
            ' A key that CalculateParameter left out or set to Nothing prints as the word Nothing.
            Console.WriteLine("  " & key & " = " & If(parameters(key) Is Nothing, "Nothing", parameters(key).ToString()))
        Next

        ' thicknesses(0) to thicknesses(2) are the three samples' thicknesses in argument order;
        ' both type-2 charts use thicknesses(1).
        Dim thicknesses() As Double = args.Skip(1).Select(Function(t) Double.Parse(t, Globalization.CultureInfo.InvariantCulture)).ToArray()
        ' Each tuple is ConversionType, ThicknessConvertType, one more key and its value: the
        ' first chart adds Lamda 50, the last adds T 600, and the middle two differ only in
        ' ThicknessConvertType.
        For Each chart In {("1", "", "Lamda", CObj(50.0)), ("2", "1", "Thickness", CObj(thicknesses(1))),
                           ("2", "2", "Thickness", CObj(thicknesses(1))), ("3", "", "T", CObj(600.0))}
            ' Unlike sample1, the whole table with all three transmittance columns is passed,
            ' together with every target thickness.
            Dim input As New Hashtable From {{"TransmittanceData", table}, {"Mode", "1"}, {"TargetThickness", thicknesses},
                                             {"ConversionType", chart.Item1}, {"ThicknessConvertType", chart.Item2}, {chart.Item3, chart.Item4}}
            Console.WriteLine("ThicknessConversionChart (ConversionType " & chart.Item1 &
                              If(chart.Item2 = "", "", ", ThicknessConvertType " & chart.Item2) & ", " & chart.Item3 & " " & chart.Item4.ToString() & ")")
            For Each result As Hashtable In New SYLANIX_C03().ThicknessConversionChart(input)
                Console.WriteLine("  " & result("CalculationFormula").ToString() & "    " & result("CalculationResult").ToString())
            Next
        Next
        Return 0
    End Function

End Module
