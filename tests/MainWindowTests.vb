Imports Microsoft.Win32

Public Class MainWindowTests

    <Fact>
    Public Sub TwoCalculationsAddTwoRowsAndTwoCurvesForTheOutput()
        ' Using disposes the window at the end, so each test works on a fresh window from
        ' OpenMainWindow.
        Using f As AldaVel_F01 = OpenMainWindow()
            Calculate(f, "R-60", "1")
            Calculate(f, "IR-72", "2")

            Assert.Equal(2, f.dgvResult.Rows.Count)
            ' The cells are glass name, target thickness with two decimals, and the glass's own
            ' thickness from the master, 2.5 mm for R-60.
            Assert.Equal({"R-60", "1.00", "2.5"}, f.dgvResult.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString()))
            Assert.Equal("IR-72", f.dgvResult.Rows(1).Cells(PUcoGLGlassName).Value)
            ' R-60 has 380-780 nm, IR-72 400-800 nm
            Assert.Equal(Enumerable.Range(0, 43).Select(Function(i) 380.0 + i * 10), PUlsF03X)
            ' The X axis is the union of both ranges, 380 to 800 nm in 10 nm steps, so each curve
            ' holds NaN where its glass has no data.
            Assert.True(Double.IsNaN(CDbl(PUlsF03Y(0)(800.0))))
            Assert.True(Double.IsNaN(CDbl(PUlsF03Y(1)(380.0))))
            Dim master As DataRow = PUdtTransmittanceSingle.Select("GlassName = 'R-60' AND WaveLength = 600")(0)
            ' Repeats the conversion: transmittance raised to 1 / 2.5 for 2.5 mm to 1 mm, cut to
            ' four decimals, then multiplied by PFactor and 100.
            Dim expected As Double = Math.Floor(CDbl(master("Transmittance")) ^ (1 / 2.5) * 10000) / 10000 * CDbl(master("PFactor")) * 100
            Assert.Equal(expected, CDbl(PUlsF03Y(0)(600.0)), 10)
            ' Line points leave out NaN: R-60 has 41 points, and index 22 is 380 + 22 * 10 = 600
            ' nm.
            Assert.Equal(41, PUlsF03LineXY(0).Count)
            Assert.Equal({600.0, expected}, PUlsF03LineXY(0)(22))
            Assert.Equal({"R-60", "IR-72"}, PUlsF03LegendText)
            Assert.Equal({"Glass", "R-60", "IR-72"}, PUlsF03Grid(0))
            Assert.Equal({"Target thickness (mm)", "1.00", "2.00"}, PUlsF03Grid(1))
            Assert.Equal({"IR-72", "2.00"}, PUlsF03GridCsv(1))
            Assert.Empty(PUlsF03MarkXY)
            Assert.Equal({380.0, 800.0, 50.0, 0.0, 100.0, 10.0}, {PUdbF03XMin, PUdbF03XMax, PUdbF03XPitch, PUdbF03YMin, PUdbF03YMax, PUdbF03YPitch})
            Assert.Equal("Wavelength (nm)", PUstF03XTitle)
        End Using
    End Sub

    <Fact>
    Public Sub ATargetThicknessThatIsNotANumberAboveZeroIsRefused()
        Using f As AldaVel_F01 = OpenMainWindow()
            Dim seen As New List(Of String)
            OnMessage(seen)
            Calculate(f, "R-60", "abc")
            OnMessage(seen)
            Calculate(f, "R-60", "0")
            ' Each message adds a title and then a text to seen, so indexes 0 and 2 are the two
            ' titles; a timer is started before each Calculate because it stops after one box.
            Assert.Equal({"Input error", "Input error"}, {seen(0), seen(2)})
            Assert.Equal(0, f.dgvResult.Rows.Count)
            Assert.Empty(PUlsF03Y)
        End Using
    End Sub

    <Fact>
    Public Sub TheLanguageMenuSavesTheLanguageAndRelabelsTheWindow()
        Using f As AldaVel_F01 = OpenMainWindow()
            f.mnuGerman.PerformClick()
            Assert.Equal(PUcoLGerman, PUstLanguage)
            Using regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(PUcoRegistryKey)
                ' The chosen language is stored under PUcoRegistryItemName as well as in
                ' PUstLanguage.
                Assert.Equal(PUcoLGerman, regkey.GetValue(PUcoRegistryItemName))
            End Using
            Assert.Equal({"Transmissionssimulation", "Glas", "Berechnen", "Glas"},
                         {f.Text, f.lblGlassName.Text, f.btnCalculation.Text, f.dgvResult.Columns(PUcoGLGlassName).HeaderText})
        End Using
    End Sub

    <Fact>
    Public Sub VersionInformationOpensInTheChosenLanguage()
        Using f As AldaVel_F01 = OpenMainWindow()
            f.mnuJapanese.PerformClick()
            Dim shown As String() = Nothing
            ' Started before the menu click, which shows the dialog modally; pressing OK closes it
            ' so the click can return.
            OnForm(Of AldaVel_F05)(
                Sub(v)
                    shown = {v.Text, v.lblURLTitle2.Text, v.LabelVersion.Text, v.LabelCopyRight.Text}
                    v.btnOk.PerformClick()
                End Sub)
            f.mnuVersionInfo.PerformClick()
            Assert.Equal({"バージョン情報", "EXAMPLE LENS INC. フィルターユニット :", "1.0.0.0", "Copyright © 2026 Obnovik"}, shown)
        End Using
    End Sub

End Class
