''' <summary>
''' Drives the main window's file output end to end: two curves are calculated, the output dialog is
''' opened from the menu, and its Excel or CSV choice is confirmed by timers that act inside each
''' modal dialog in turn. Export schedules the dialog handler before the menu click and, inside that
''' handler, the save-dialog handler before OK, because each click returns only once its dialog has
''' closed. Standard output is captured around the menu click, and the CSV tests read the written
''' file back.
''' </summary>
Public Class OutputTests

    ''' <summary>
    ''' Starts the program (login cancelled) and calculates two curves in a main window:
    ''' R-60 (380-780 nm) at 1 mm and IR-72 (400-800 nm) at 2 mm.
    ''' </summary>
    Private Shared Function MainWindowWithTwoCurves() As AldaVel_F01
        Dim f As AldaVel_F01 = OpenMainWindow()
        Calculate(f, "R-60", "1")
        Calculate(f, "IR-72", "2")
        Return f
    End Function

    ''' <summary>
    ''' Opens the output dialog from the main window's menu, chooses Excel or CSV and presses OK;
    ''' atSave answers the save dialog. Returns what was written to standard output.
    ''' </summary>
    Private Shared Function Export(f As AldaVel_F01, excel As Boolean, Optional atSave As Action(Of Form) = Nothing) As String
        OnForm(Of AldaVel_F03)(
            Sub(d)
                d.rdbOutputExcel.Checked = excel
                d.rdbOutputCSV.Checked = Not excel
                ' Matched by the type name DialogForm so the handler acts on the save dialog and
                ' not on the output dialog that is already open.
                If atSave IsNot Nothing Then OnForm(atSave, "DialogForm")
                d.btnOk.PerformClick()
            End Sub)
        Dim out As New IO.StringWriter
        Dim console As IO.TextWriter = System.Console.Out
        ' Output is redirected only for the click and restored in Finally, so a failing export
        ' cannot leave the console captured.
        System.Console.SetOut(out)
        Try
            f.mnuOutput.PerformClick()
        Finally
            System.Console.SetOut(console)
        End Try
        Return out.ToString()
    End Function

    Private Shared Function SaveAs(path As String, Optional button As String = "Save") As Action(Of Form)
        Return Sub(dialog)
                   ' The editable combo box takes the file name; the one in DropDownList style is
                   ' passed over.
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
               End Sub
    End Function

    Private Shared Function NewPath() As String
        ' A new GUID per call keeps a file from an earlier run from being read back.
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
    End Function

    <Fact>
    Public Sub CsvWritesAPointALineWithTheConfiguredDecimals()
        Dim path As String = NewPath()
        Dim path2 As String = NewPath()
        Using f As AldaVel_F01 = MainWindowWithTwoCurves()
            Export(f, False, SaveAs(path))
            Dim lines() As String = IO.File.ReadAllLines(path)
            ' One line per plotted point: 41 for R-60 (380 to 780 nm) and 41 for IR-72 (400 to 800
            ' nm).
            Assert.Equal(41 + 41, lines.Length)
            Assert.Equal("R-60,1.00,380,0.00", lines(0))
            ' lines(22) is R-60 at 380 + 22 * 10 = 600 nm and lines(81), the last, is IR-72 at 800
            ' nm; values are rounded to two decimals.
            Assert.Equal("R-60,1.00,600," & Format(Math.Round(CDbl(PUlsF03Y(0)(600.0)), 2), "0.00"), lines(22))
            Assert.Equal("IR-72,2.00,800," & Format(Math.Round(CDbl(PUlsF03Y(1)(800.0)), 2), "0.00"), lines(81))

            ' With a comma as decimal separator, the fields are separated by semicolons instead.
            PustNumberDecimalSeparator = ","
            Export(f, False, SaveAs(path2))
            Assert.Equal("R-60;1.00;380;0.00", IO.File.ReadAllLines(path2)(0))
        End Using
    End Sub

    <Fact>
    Public Sub ACancelledSaveWritesNothingWhileTheWaitWindowShowsTheLanguage()
        Dim path As String = NewPath()
        Dim wait As String() = Nothing
        Using f As AldaVel_F01 = MainWindowWithTwoCurves()
            f.mnuGerman.PerformClick()
            Export(f, False,
                   Sub(dialog)
                       ' Read while the save dialog is open, when the wait window frm04 is already
                       ' showing in German.
                       wait = {frm04.Text, frm04.lblMsg.Text}
                       SaveAs(path, "Cancel")(dialog)
                   End Sub)
        End Using
        ' Cancelling the save dialog leaves no file behind.
        Assert.False(IO.File.Exists(path))
        Assert.Equal({"Transmissionssimulator Dateiausgabe", "Datei wird erstellt..."}, wait)
    End Sub

    <Fact>
    Public Sub ExcelFillsTheTemplateAndShowsTheWorkbook()
        Dim seen As New List(Of String)
        Dim shown() As String
        Using f As AldaVel_F01 = MainWindowWithTwoCurves()
            OnMessage(seen)
            shown = Export(f, True).Split({vbCrLf, vbLf}, StringSplitOptions.None)
        End Using
        ' information block at InformationStart (A2), two rows inserted, header, values from row 7
        For Each line As String In {"A2" & vbTab & "Glass" & vbTab, "B2" & vbTab & "R-60" & vbTab & "@", "C2" & vbTab & "IR-72" & vbTab & "@",
                                    "A3" & vbTab & "Target thickness (mm)" & vbTab, "B3" & vbTab & "1.00" & vbTab & "0.00_ ",
                                    "A6" & vbTab & "Wavelength (nm)" & vbTab, "C6" & vbTab & "Transmittance (%)" & vbTab,
                                    "A7" & vbTab & "380" & vbTab, "B7" & vbTab & "0" & vbTab & "0.00_ ",
                                    "C49" & vbTab & Math.Round(CDbl(PUlsF03Y(1)(800.0)), 2).ToString(Globalization.CultureInfo.InvariantCulture) & vbTab & "0.00_ "}
            Assert.Contains(line, shown)
        Next
        ' NaN: IR-72 has no 380 nm, R-60 no 800 nm
        Assert.DoesNotContain(shown, Function(line) line.StartsWith("C7" & vbTab) OrElse line.StartsWith("B49" & vbTab))
        ' The series ranges run from row 7 to row 49, one row for each of the 43 X values from 380
        ' to 800 nm.
        Assert.Contains(String.Join(vbTab, "series 1", "R-60", "X =Value!R7C1:R49C1", "Y =Value!R7C2:R49C2", "line 0000FF", "type 0", "marker 0"), shown)
        Assert.Contains(shown, Function(line) line.StartsWith("series 2" & vbTab & "IR-72" & vbTab))
        ' Axis bounds and major units match the chart settings the main window computed for these
        ' two curves.
        Assert.Contains(String.Join(vbTab, "axis 1", "Wavelength (nm)", "380 to 800", "major unit 50", "scale type -4132"), shown)
        Assert.Contains(String.Join(vbTab, "axis 2", "Transmittance (%)", "0 to 100", "major unit 10", "scale type -4132"), shown)
        ' Mono: ReleaseComObject of the stand-in throws, reported as E001
        Assert.Equal("System error", seen(0))
    End Sub

End Class
