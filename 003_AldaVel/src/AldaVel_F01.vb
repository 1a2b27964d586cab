Option Explicit On                      '明示変数の強制

''' <summary>
''' メイン画面: converts a glass's transmittance curve to a target thickness, adds it as one more
''' curve for the output dialog (AldaVel_F03), and opens the version dialog and the language menu.
''' </summary>
Public Class AldaVel_F01

#Region " I.イベント "
    ''' <summary>
    ''' The combo box lists glass names in PUdtGlassMaster row order, so its SelectedIndex doubles
    ''' as the master row index that btnCalculation_Click uses.
    ''' </summary>
    Private Sub AldaVel_F01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const cFUNCTION_NAME As String = "AldaVel_F01_Load"
        Try
            For Each cprsRow As DataRow In PUdtGlassMaster.Rows
                cmbGlassName.Items.Add(cprsRow(PUcoGMGlassName).ToString)
            Next
            If cmbGlassName.Items.Count > 0 Then cmbGlassName.SelectedIndex = 0

            '出力データ
            PUlsF03X = New List(Of Double)
            PUlsF03Y = New List(Of Hashtable)
            PUlsF03Grid = New List(Of List(Of String)) From {New List(Of String) From {""}, New List(Of String) From {""}}
            PUlsF03GridCsv = New List(Of String())
            PUlsF03LineXY = New List(Of List(Of Double()))
            PUlsF03MarkXY = New List(Of List(Of Double()))
            PUlsF03LegendText = New List(Of String)
            ' The axis settings are strings read by Main; CDbl parses them in the current culture,
            ' and an empty or non-numeric setting throws and is reported as E001.
            PUdbF03XMin = CDbl(PUstSimType1Mode1XMin)
            PUdbF03XMax = CDbl(PUstSimType1Mode1XMax)
            PUdbF03XPitch = CDbl(PUstSimType1Mode1XPitch)
            PUdbF03YMin = CDbl(PUstSimType1Mode1YMin)
            PUdbF03YMax = CDbl(PUstSimType1Mode1YMax)
            PUdbF03YPitch = CDbl(PUstSimType1Mode1yPitch)

            PRS_SetLabel()
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
        End Try
    End Sub

    Private Sub btnCalculation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculation.Click
        Const cFUNCTION_NAME As String = "btnCalculation_Click"
        Dim cdblTargetThickness As Double

        Try
            ' TryParse follows the current culture; text that does not parse, zero and negative
            ' thicknesses all give warning W001 and return focus to the box without adding a
            ' curve.
            If Not Double.TryParse(txtTargetThickness.Text, cdblTargetThickness) OrElse cdblTargetThickness <= 0 Then
                Call PUF_ShowMessage("W001")
                txtTargetThickness.Focus()
                Exit Sub
            End If
            PRS_AddCurve(PUdtGlassMaster.Rows(cmbGlassName.SelectedIndex), cdblTargetThickness)
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
        End Try
    End Sub

    Private Sub mnuOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOutput.Click
        ' A new modal dialog is made each time and disposed once it closes.
        frm03 = New AldaVel_F03
        frm03.ShowDialog(Me)
        frm03.Dispose()
    End Sub

    Private Sub mnuVersionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVersionInfo.Click
        frm05 = New AldaVel_F05
        frm05.ShowDialog(Me)
        frm05.Dispose()
    End Sub

    ''' <summary>
    ''' One handler serves all three menu items, and any sender other than the Japanese or English
    ''' item selects German. The choice is stored first, then the labels are redrawn at once in the
    ''' new language.
    ''' </summary>
    Private Sub mnuLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJapanese.Click, mnuEnglish.Click, mnuGerman.Click
        If sender Is mnuJapanese Then
            PUstLanguage = PUcoLJapanese
        ElseIf sender Is mnuEnglish Then
            PUstLanguage = PUcoLEnglish
        Else
            PUstLanguage = PUcoLGerman
        End If
        PUS_SetLanguageRegstry()
        PRS_SetLabel()
    End Sub
#End Region

#Region " II.各処理 "
    '''<summary>
    ''' 計算: the glass's curve at the master's Thickness becomes percent at the target thickness,
    ''' and is added as a grid row and as one more curve of the output lists.
    '''</summary>
    Private Sub PRS_AddCurve(ByVal aprsGlass As DataRow, ByVal adblTargetThickness As Double)
        Dim cstGlassName As String = aprsGlass(PUcoGMGlassName).ToString
        ' The thickness text carries PUcoThicknessDecimals decimals; if that were 2, a thickness
        ' of 1.5 would become "1.50".
        Dim cstTargetThickness As String = Format(adblTargetThickness, "0." & New String("0"c, PUcoThicknessDecimals))
        Dim cprsCalc As New SYLANIX_C01
        Dim cprsData As New DataTable

        ' The work table takes this glass's points from the single transmittance master, matched
        ' on the exact glass name; points of other glasses are skipped.
        With cprsData.Columns
            .Add(PUcoBW01WaveLength, GetType(Integer))
            .Add(PUcoBW01Transmittance, GetType(Double))
            .Add(PUcoBW01PFactor, GetType(Double))
        End With
        For Each cprsRow As DataRow In PUdtTransmittanceSingle.Rows
            If cprsRow(PUcoTSGlassName).ToString = cstGlassName Then
                cprsData.Rows.Add(cprsRow(PUcoTSWaveLength), cprsRow(PUcoTSTransmittance), cprsRow(PFactor))
            End If
        Next
        ' ConvertThickness gets the master thickness, the target thickness and the work table, and
        ' its result goes on to ConvertTransmittance. Each returned table replaces cprsData, so
        ' only the final table is plotted.
        cprsData = cprsCalc.ConvertThickness(New Hashtable From {{PUcoBW01Thickness, aprsGlass(PUcoGMThickness)},
                                                                 {PUcoBW01TargetThickness, adblTargetThickness},
                                                                 {PUcoBW01TransmittanceData, cprsData}})
        cprsData = cprsCalc.ConvertTransmittance(New Hashtable From {{PUcoBW01TransmittanceData, cprsData}})

        dgvResult.Rows.Add(cstGlassName, cstTargetThickness, aprsGlass(PUcoGMThickness))

        ' cprsY maps wavelength to transmittance for this curve, while cprsLine keeps its points
        ' in table order; a repeated wavelength keeps only its last value in cprsY but both points
        ' in cprsLine.
        Dim cprsY As New Hashtable
        Dim cprsLine As New List(Of Double())
        For Each cprsRow As DataRow In cprsData.Rows
            Dim cdblX As Double = CDbl(cprsRow(PUcoBW01WaveLength))
            Dim cdblY As Double = CDbl(cprsRow(PUcoBW01Transmittance))
            cprsY(cdblX) = cdblY
            cprsLine.Add(New Double() {cdblX, cdblY})
            ' PUlsF03X gathers every wavelength of every curve and is sorted ascending after each
            ' addition.
            If Not PUlsF03X.Contains(cdblX) Then PUlsF03X.Add(cdblX)
        Next
        PUlsF03X.Sort()
        PUlsF03Y.Add(cprsY)
        'この曲線に値がないX軸はNaN
        For Each cprsCurve As Hashtable In PUlsF03Y
            For Each cdblX As Double In PUlsF03X
                If Not cprsCurve.ContainsKey(cdblX) Then cprsCurve(cdblX) = Double.NaN
            Next
        Next
        ' The lists stay parallel: the i-th entries of PUlsF03Y, PUlsF03LineXY, PUlsF03LegendText
        ' and PUlsF03GridCsv belong to one curve, which sits at index i + 1 of each grid row,
        ' after the header cell.
        PUlsF03LineXY.Add(cprsLine)
        PUlsF03LegendText.Add(cstGlassName)
        PUlsF03Grid(0).Add(cstGlassName)
        PUlsF03Grid(1).Add(cstTargetThickness)
        PUlsF03GridCsv.Add(New String() {cstGlassName, cstTargetThickness})
    End Sub

    '''<summary>
    ''' 画面に表示されているラベルを言語設定に対応したラベルに設定する。
    '''</summary>
    Private Sub PRS_SetLabel()
        Const cFUNCTION_NAME As String = "PRS_SetLabel"
        Try
            ' Each text comes from PRF_GetLabel, with an English fallback for controls missing
            ' from the label master.
            Me.Text = PRF_GetLabel("ScreenTitle", "Transmittance simulation")
            mnuFile.Text = PRF_GetLabel("File", "File")
            mnuOutput.Text = PRF_GetLabel("Output", "Output")
            mnuVersionInfo.Text = PRF_GetLabel("VersionInfo", "Version information")
            mnuLanguage.Text = PRF_GetLabel("Language", "Language")
            mnuJapanese.Text = PRF_GetLabel("Japanese", "Japanese")
            mnuEnglish.Text = PRF_GetLabel("English", "English")
            mnuGerman.Text = PRF_GetLabel("German", "German")
            lblGlassName.Text = PRF_GetLabel("GlassName", "Glass")
            lblTargetThickness.Text = PRF_GetLabel("TargetThickness", "Target thickness (mm)")
            btnCalculation.Text = PRF_GetLabel("Calculation", "Calculate")
            ' These grid column headers reuse label texts just set, so they change with the
            ' language.
            dgvResult.Columns(PUcoGLGlassName).HeaderText = lblGlassName.Text
            dgvResult.Columns(PUcoGLTargetThickness).HeaderText = lblTargetThickness.Text
            dgvResult.Columns(PUcoGLThickness).HeaderText = PRF_GetLabel("Thickness", "Reference thickness (mm)")
            dgvResult.Invalidate()
            ' Index 0 of each output grid row is its header cell, added blank by the Load handler.
            PUlsF03Grid(0)(0) = lblGlassName.Text
            PUlsF03Grid(1)(0) = lblTargetThickness.Text
            PUstF03XTitle = PRF_GetLabel("XTitle", "Wavelength (nm)")
            PUstF03YTitle = PRF_GetLabel("YTitle", "Transmittance (%)")
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The label of this screen's control in PUstLanguage, or the English default without a row.
    ''' </summary>
    Private Function PRF_GetLabel(ByVal astControlID As String, ByVal astDefault As String) As String
        ' Only rows of the calculation screen are searched; the first matching row wins, and its
        ' column named by the current language gives the text.
        Dim cprsDataRow() As DataRow = PUdtLabel.Select("ScreenID = '" & PUcoLKeyCalculation & "' AND ControlID = '" & astControlID & "'")
        If cprsDataRow.Length > 0 Then
            Return cprsDataRow(0).Item(PUstLanguage).ToString
        End If
        Return astDefault
    End Function
#End Region

End Class
