' Lets the user export the current graph data in one of two ways: as a new Excel workbook built
' from a template, with a filled value sheet and a configured chart, or as a CSV file. Loading the
' form sets its captions from the shared label table. Pressing OK shows the progress form frm04,
' runs the export chosen by the radio buttons, then closes both forms whatever the outcome. The
' Excel path builds one value array from the shared X and Y data, writes it in a single call, and
' then blanks the cells that PointInValueTable entries recorded as missing. Errors are reported
' through PUF_ShowMessage with code E001 and the name of the failing method.
Option Explicit On                      '明示変数の強制

Partial Public Class AldaVel_F03

#Region " Fields定義 "

#End Region

#Region " I.イベント "

#Region "1.1. Load(読込時処理)"
    ''' <summary>
    ''' Captions are set once, on Load, before the form is first drawn.
    ''' </summary>
    Private Sub AldaVel_F03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PRS_SetLabel()
    End Sub
#End Region
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Either export reports its own errors and returns False. That result only decides whether to
    ''' leave early, and the Finally block closes this form either way.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        '-----------------------------
        '   ローカル定数定義
        '-----------------------------
        Const cFUNCTION_NAME As String = "btnOk_Click"
        ' The current cursor is saved so the Finally block can put it back after the wait cursor
        ' set below.
        Dim cprsCursor As Cursor = Cursor.Current

        '-----------------------------
        '   処理
        '-----------------------------
        Try
            frm04 = New AldaVel_F04
            frm04.StartPosition = FormStartPosition.Manual
            ' Centres the progress form over this one. With this form at Left 100 and Width 400
            ' and frm04 Width 200, frm04.Left becomes 100 + (400 - 200) \ 2 = 200; integer
            ' division keeps the position whole.
            frm04.Left = Me.Left + (Me.Width - frm04.Width) \ 2
            frm04.Top = Me.Top + (Me.Height - frm04.Height) \ 2
            frm04.Owner = Me
            ' The form is shown modelessly and redrawn at once, because the export below runs on
            ' this same thread and the forms would otherwise not paint until it finished.
            frm04.Show()        '進捗表示画面を表示
            frm04.Refresh()     '再描写
            Me.Refresh()        '再描写
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If rdbOutputExcel.Checked Then
                If Not PRF_ExcelOutPut() Then
                    ' Exit Sub inside Try still runs the Finally block, so the progress form and
                    ' this form are both closed on failure too.
                    Exit Sub
                End If
            Else
                If Not PRF_CsvOutPut() Then
                    Exit Sub
                End If
            End If
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
        Finally
            ' Runs after success, failure or early exit alike: the progress form is closed, the
            ' saved cursor restored and this selection form closed, so OK never returns the user
            ' to this form.
            frm04.Close()
            Cursor.Current = cprsCursor
            Me.Close()
        End Try
    End Sub
#End Region

#Region " II.各処理 "

#Region " 設定登録 "
    '''<summary>
    ''' <para>[名称]  : 画面に表示されているラベルを設定</para>
    ''' <para>[構文]  : PRS_SetLabel()</para>
    ''' <para>[機能]  : 画面に表示されているコントロールのラベルを言語設定に対応したラベルに設定する。</para>
    ''' <para>[戻値]  : </para>
    ''' <para>[機能説明] </para>
    '''  <para> 画面に表示されているラベルを言語設定に対応したラベルに設定する。</para>
    '''</summary>
    Private Sub PRS_SetLabel()
        '-----------------------------
        '   ローカル定数定義
        '-----------------------------
        Const cFUNCTION_NAME As String = "PRS_SetLabel"
        Dim cprsDataRow() As DataRow

        '-----------------------------
        '   処理
        '-----------------------------
        Try
            ' Each caption is looked up by screen ID 'OutputFormat' and the control's ID; if
            ' several rows match, only the first is used.
            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'ScreenTitle'")
            If cprsDataRow.Length > 0 Then
                ' The text comes from the column named by the current language, so each language's
                ' captions live in a column of that name.
                Me.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                ' With no matching row the English fallback text is used, so a missing label entry
                ' does not leave the control blank.
                Me.Text = "Output format selection"
            End If

            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'OutputType'")
            If cprsDataRow.Length > 0 Then
                lblOutputType.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                lblOutputType.Text = "OutputType"
            End If

            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'OutputExcel'")
            If cprsDataRow.Length > 0 Then
                rdbOutputExcel.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                rdbOutputExcel.Text = "OutputExcel"
            End If

            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'OutputCSV'")
            If cprsDataRow.Length > 0 Then
                rdbOutputCSV.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                rdbOutputCSV.Text = "OutputCSV"
            End If

            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'OK'")
            If cprsDataRow.Length > 0 Then
                btnOk.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                btnOk.Text = "OK"
            End If

            cprsDataRow = PUdtLabel.Select("ScreenID = 'OutputFormat' AND ControlID = 'Cancel'")
            If cprsDataRow.Length > 0 Then
                btnCancel.Text = cprsDataRow(0).Item(PUstLanguage).ToString
            Else
                btnCancel.Text = "Cancel"
            End If

        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
        Finally
            cprsDataRow = Nothing
        End Try
    End Sub
#End Region


#Region " 結果出力(Excel) "
    '''<summary>
    ''' <para>[名称]  : 結果出力</para>
    ''' <para>[構文]  : PRF_ExcelOutPut()</para>
    ''' <para>[機能]  : 結果出力する処理</para>
    ''' <para>[戻値]  : Boolean　結果出力確認フラグ</para>
    ''' <para>[機能説明] </para>
    '''  <para> 結果出力する処理</para>
    '''</summary>
    Private Function PRF_ExcelOutPut() As Boolean
        '-----------------------------
        '   ローカル定数定義
        '-----------------------------
        Const cFUNCTION_NAME As String = "PRF_ExcelOutPut"

        '-----------------------------
        '   変数定義
        '-----------------------------
        Dim cprsValue(PUlsF03X.Count - 1, PUlsF03Y.Count) As Double
        Dim cobjValueSheet As Object
        Dim cobjNewBook As Object
        Dim cobjBooks As Object
        Dim cobjTemplateBook As Object
        Dim cprsTitleRange As Object
        Dim cprsRange As Object
        Dim cprsRange1 As Object
        Dim cprsRange2 As Object
        Dim cprsRange3 As Object
        Dim cprsChart As Object
        Dim cintColor As Integer
        Dim cprsWorkRange As Object
        Dim cobjExcel As Object
        Dim cprsPointInValueList As New List(Of PointInValueTable)

        '-----------------------------
        '   処理
        '-----------------------------
        Try

            ' cprsValue has one row per X value and Y.Count + 1 columns: column 0 holds the X
            ' value and column j + 1 the value of Y series j. With 3 X values and 2 series it is a
            ' 3 × 3 array.
            For i As Integer = 0 To PUlsF03X.Count - 1
                'X軸の値を保存できvalueに保存
                cprsValue(i, 0) = PUlsF03X(i)
                ' Each Y series is looked up with the X value itself as the key, not by the
                ' position i.
                For j As Integer = 0 To PUlsF03Y.Count - 1
                    'Y軸の値を保存
                    Dim cprsYvalue As Double = PUlsF03Y.Item(j).Item(PUlsF03X.Item(i))
                    ' A missing point is written as 0 so the bulk array write has a number there,
                    ' and it is recorded so the cell can be cleared afterwards. For example, NaN
                    ' at X index 1 in series 0 gives array cell (1, 1) = 0 and
                    ' PointInValueTable(1, 0).
                    If Double.IsNaN(cprsYvalue) = True Then
                        'NaNの場合
                        cprsValue(i, j + 1) = 0
                        'データが存在しないポイントを保持しておく
                        cprsPointInValueList.Add(New PointInValueTable(i, j))
                    Else
                        ' Rounded to the configured number of decimal places; the logarithmic
                        ' check below tests the unrounded value.
                        cprsValue(i, j + 1) = System.Math.Round(cprsYvalue, CInt(PUstNumberDecimalPlace))

                        ' On a logarithmic Y axis every value below 1 is also recorded, so those
                        ' cells are blanked on the sheet just like NaN ones.
                        If PUblIsLogarithmic Then 'Y軸がログスケールの場合
                            'Y値が１以下の場合
                            If cprsYvalue < 1 Then
                                'データが存在しないポイントを保持しておく
                                cprsPointInValueList.Add(New PointInValueTable(i, j))
                            End If
                        End If
                    End If
                Next
            Next

            'エクセル作成
            cobjExcel = Nothing
            ' Late-bound Excel automation, so every Excel object here is typed as Object.
            cobjExcel = CreateObject("Excel.Application")
            ' Cleared before the inner Try so its Finally can tell which Excel objects were
            ' actually obtained before any failure.
            cobjBooks = Nothing
            cobjTemplateBook = Nothing
            cobjNewBook = Nothing
            cobjValueSheet = Nothing
            Try
                'テンプレート.Excelを開きます
                cobjTemplateBook = cobjExcel.Workbooks.Open(Filename:=My.Application.Info.DirectoryPath + "\" + PUstExcelFileName, [ReadOnly]:=True)

                cobjBooks = cobjExcel.Workbooks

                '新しいブック作成
                cobjNewBook = cobjBooks.Add()

                'テンプレート.Excelの中のGraphシートをコピーします
                cobjTemplateBook.Sheets("Graph").Move(Before:=cobjNewBook.Worksheets("Sheet1"))
                ' Both template sheets are moved ahead of the new book's Sheet1: Graph first, then
                ' Value. The book is therefore ordered Graph, Value, Sheet1 until Sheet1 is
                ' deleted.
                cobjTemplateBook.Sheets("Value").Move(Before:=cobjNewBook.Worksheets("Sheet1"))

                'Book1のデフォルトのSheet1を削除します
                cobjNewBook.Sheets("Sheet1").Delete()

                'Book1のデータ書き込み
                cobjValueSheet = cobjNewBook.Worksheets("Value")
                cobjExcel.CutCopyMode = 1

                ' Inserts cells at the template's named range ColumnNextToStart once per entry of
                ' PUlsF03Grid, so the template grows by one insertion per information row.
                For i = 0 To PUlsF03Grid.Count - 1
                    '挿入
                    cobjValueSheet.Range("ColumnNextToStart").Insert()
                Next

                'データ出力
                cprsRange = Nothing
                ' Information block: entry i of PUlsF03Grid fills one sheet row, i rows below
                ' InformationStart, with item 0 in the first column and items 1 onward to its
                ' right.
                cprsRange = cobjValueSheet.Range("InformationStart")
                For i = 0 To PUlsF03Grid.Count - 1
                    cprsRange.Offset(i, 0).Value = PUlsF03Grid(i)(0)
                    For j = 1 To PUlsF03Grid(i).Count - 1
                        cprsRange1 = Nothing
                        cprsRange1 = cprsRange.Offset(i, j)

                        ' Row 0 is written as text, row 1 uses the thickness decimals, and rows
                        ' from 2 on use the general number of decimal places. Column 0 of each row
                        ' keeps the template's format.
                        If i.Equals(0) Then
                            cprsRange1.NumberFormatLocal = "@"
                        ElseIf i > 1 Then
                            cprsRange1.NumberFormatLocal = MakeFormatString(PUstNumberDecimalPlace)
                        Else
                            cprsRange1.NumberFormatLocal = MakeFormatString(PUcoThicknessDecimals)
                        End If

                        If Not (PUlsF03Grid(i)(j) Is Nothing) AndAlso Not PUlsF03Grid(i)(j).Equals("") Then
                            ' The grid holds strings in the user's decimal style, and the
                            ' separator is swapped for "." before assigning. For example, with
                            ' separator "," the text "1,25" is written as "1.25".
                            cprsRange1.Value = Replace(PUlsF03Grid(i)(j), PustNumberDecimalSeparator, ".")

                            ' For rows from 2 on, a whole number switches to the zero-decimal
                            ' format. "12" gives 12 - Floor(12) = 0 and format "0_ ", while "12.5"
                            ' keeps the decimal format set above.
                            If i > 1 Then
                                If IsNumeric(PUlsF03Grid(i)(j)) Then
                                    Dim cdecGrid As Decimal = CType(PUlsF03Grid(i)(j), Decimal)
                                    If cdecGrid - System.Math.Floor(cdecGrid) = 0 Then
                                        cprsRange1.NumberFormatLocal = MakeFormatString(0)
                                    End If
                                End If
                            End If

                        Else
                            ' Empty or missing grid items leave the cell empty, but it keeps the
                            ' number format set above.
                            cprsRange1.Value = ""
                        End If

                    Next
                Next

                'タイトル書き込み
                cprsTitleRange = Nothing
                ' The X title goes in HeaderStart, and the same Y title is repeated over every Y
                ' column to its right.
                cprsTitleRange = cobjValueSheet.Range("HeaderStart").Offset(0, 0)
                cprsTitleRange.Value = PUstF03XTitle
                For j As Integer = 0 To PUlsF03Y.Count - 1
                    cprsWorkRange = Nothing
                    cprsWorkRange = cobjValueSheet.Range("HeaderStart").Offset(0, j + 1)
                    cprsWorkRange.Value = PUstF03YTitle
                Next

                'データ書込
                cprsRange1 = Nothing
                cprsRange2 = Nothing
                cprsRange3 = Nothing
                cprsRange1 = cobjValueSheet.Range("ValueStart")
                ' Bottom-right corner of the value block, taken from the array size. With
                ' ValueStart at row 5, column 1 and a 3 × 3 array, it is the cell at row 7, column
                ' 3.
                cprsRange2 = cobjValueSheet.Cells(cprsRange1.Row + cprsValue.GetLength(0) - 1, cprsRange1.Column + cprsValue.GetLength(1) - 1)
                cprsRange3 = cobjValueSheet.Range(cprsRange1, cprsRange2)

                ' The whole 2-D array is written in one assignment rather than cell by cell; its
                ' shape matches cprsRange3 exactly because of the corner calculation above.
                cprsRange3.Value = cprsValue

                ' Blanks each recorded point. The column offset is DataIndex + 1 because column 0
                ' of the block holds the X values.
                For Each currDataInValueObj As PointInValueTable In cprsPointInValueList
                    cprsRange1.Offset(currDataInValueObj.WavelengthIndex, currDataInValueObj.DataIndex + 1).ClearContents()
                Next

                'オートフィット
                cobjValueSheet.Range(cobjValueSheet.Cells(1, 1), cobjValueSheet.Cells(1, PUlsF03Y.Count + 1)).EntireColumn.AutoFit()

                '数値書式の設定
                cprsWorkRange = Nothing
                ' The decimal format covers only the Y columns, from one column right of
                ' ValueStart to the bottom-right corner; the X column is left as written.
                cprsWorkRange = cobjValueSheet.Range(cprsRange1.Offset(0, 1), cprsRange2)
                cprsWorkRange.NumberFormatLocal = MakeFormatString(PUstNumberDecimalPlace)

                'ワークシート'Graph'の取得
                cprsChart = Nothing
                ' Graph is a chart sheet from the template, so it is taken from Charts rather than
                ' Worksheets.
                cprsChart = cobjNewBook.Charts("Graph")

                'グラフのデータとXY範囲を設定
                cintColor = 0
                ' One line series is added per legend text, with series i reading its Y values
                ' from sheet column 2 + i. The legend list, not the Y list, decides how many
                ' series are drawn.
                For i = 0 To PUlsF03LegendText.Count - 1

                    cprsChart.SeriesCollection.NewSeries()
                    cprsChart.SeriesCollection(i + 1).Name = PUlsF03LegendText(i) '凡例のテキスト
                    ' Ranges are given as R1C1 formulas with X always in column 1. With data rows
                    ' 5 to 7, series 0 gets X "=Value!R5C1:R7C1" and Y "=Value!R5C2:R7C2".
                    cprsChart.SeriesCollection(i + 1).XValues = "=Value!R" & (cprsRange1.Row) & "C1:R" & cprsRange2.Row & "C1" 'X座標
                    cprsChart.SeriesCollection(i + 1).Values = "=Value!R" & (cprsRange1.Row) & "C" & (2 + i) & ":R" & cprsRange2.Row & "C" & (2 + i) 'Y座標
                    ' Colours cycle through PUcoColor: with three colours, series 3 wraps back to
                    ' colour 0.
                    If cintColor.Equals(PUcoColor.Length) Then
                        cintColor = 0
                    End If
                    ' ColorTranslator.ToWin32 gives the BGR-ordered integer that Excel's RGB
                    ' property expects.
                    cprsChart.SeriesCollection(i + 1).Format.Line.ForeColor.RGB = ColorTranslator.ToWin32(PUcoColor(cintColor)) 'ラインの色
                    cintColor += 1
                Next


                'グラフを設定する
                With cprsChart.Axes(1, 1) 'X軸について
                    'メインタイトル(軸名)表示
                    .HasTitle = True
                    'タイトルのセット
                    .AxisTitle.Caption = PUstF03XTitle
                    '実置数範囲の最小の目盛り値を設定
                    .minimumscale = PUdbF03XMin
                    '実置数範囲の最大の目盛り値を設定
                    .maximumscale = PUdbF03XMax
                    '長い目盛間隔の最小の目盛り値を設定
                    .MajorUnit = PUdbF03XPitch
                End With
                ' Axes(2, 1) is the primary value (Y) axis, just as Axes(1, 1) above is the
                ' primary category (X) axis. Both take their scale limits from the shared minimum
                ' and maximum values.
                With cprsChart.Axes(2, 1) 'Y軸について
                    'メインタイトル(軸名)表示
                    .HasTitle = True
                    'タイトルのセット
                    .AxisTitle.Caption = PUstF03YTitle
                    '実置数範囲の最小の目盛り値を設定
                    .minimumscale = PUdbF03YMin
                    '実置数範囲の最大の目盛り値を設定
                    .maximumscale = PUdbF03YMax

                    ' -4133 is Excel's logarithmic scale type. MajorUnit is only set on a linear
                    ' axis.
                    If PUblIsLogarithmic Then
                        'ログスケール
                        .ScaleType = -4133
                    Else
                        '長い目盛間隔の最小の目盛り値を設定
                        .MajorUnit = PUdbF03YPitch
                    End If
                End With

                'チャートタイプ設定(散布図)
                cprsChart.ChartType = 75  '散布図(点のみ)

                ' Marked points are drawn only when PUlsF03MarkXY has entries. In that case the
                ' line colours are applied again after the chart type change, and then one marker
                ' series is added per mark set.
                If Not PUlsF03MarkXY.Count.Equals(0) Then
                    cintColor = 0

                    For i As Object = 1 To cprsChart.SeriesCollection.count
                        If cintColor.Equals(PUcoColor.Length) Then
                            cintColor = 0
                        End If
                        cprsChart.SeriesCollection(i).Format.Line.ForeColor.RGB = ColorTranslator.ToWin32(PUcoColor(cintColor)) 'ラインの色
                        cintColor += 1
                    Next

                    ' Mark set intI becomes its own series of X-shaped markers. Its point pairs
                    ' are split into separate X and Y arrays that are passed directly instead of
                    ' as sheet ranges.
                    For intI As Integer = 0 To PUlsF03MarkXY.Count - 1
                        'ポイント設定
                        Dim cardblX(PUlsF03MarkXY(intI).Count - 1) As Double
                        Dim cardblY(PUlsF03MarkXY(intI).Count - 1) As Double
                        For cintRow = 0 To PUlsF03MarkXY(intI).Count - 1
                            cardblX(cintRow) = PUlsF03MarkXY(intI)(cintRow)(0)
                            cardblY(cintRow) = PUlsF03MarkXY(intI)(cintRow)(1)
                        Next
                        cprsChart.SeriesCollection.NewSeries()
                        With cprsChart.SeriesCollection(cprsChart.SeriesCollection.count)
                            .ChartType = -4169 'xlXYScatter
                            .MarkerStyle = 8 'xlMarkerStyleX
                            .MarkerSize = 6
                            ' The markers take the line colour of series intI + 1, so mark set k
                            ' is drawn in the colour of line series k.
                            .MarkerForegroundColor = cprsChart.SeriesCollection(intI + 1).Format.Line.ForeColor.RGB
                            .MarkerBackgroundColor = cprsChart.SeriesCollection(intI + 1).Format.Line.ForeColor.RGB
                            .XValues = cardblX
                            .Values = cardblY
                        End With
                    Next
                    If cprsChart.HasLegend = True Then
                        cprsChart.Legend.Border.LineStyle = -4142
                        ' Legend entries are deleted from the last one down to
                        ' PUlsF03LegendText.Count + 1, leaving only the line series; counting down
                        ' keeps the remaining indexes valid. With 3 legend texts and 3 mark
                        ' series, entries 6, 5 and 4 are removed.
                        For cintRowMix As Object = cprsChart.Legend.LegendEntries.count To PUlsF03LegendText.Count + 1 Step -1
                            '凡例の最後を削除する
                            cprsChart.Legend.LegendEntries(cintRowMix).delete()
                        Next cintRowMix
                    End If
                End If

                cprsChart.Select()
                cprsChart.Deselect()
                cprsChart.HasTitle = False
                cobjValueSheet.Select()

                ' The workbook is left open and unsaved for the user: Excel is maximised, made
                ' visible and its window brought forward by the new book's name.
                cobjExcel.WindowState = -4137 'xlMaximized
                cobjExcel.Visible = True
                AppActivate(cobjNewBook.Name)

                ' The Finally below still runs after this Return, releasing the .NET references
                ' while the visible Excel stays open.
                Return True
            Catch exp As Exception
                ' Excel that failed before it was shown is quit unasked, so that it does not keep
                ' running unseen. Rethrown so the outer handler shows the message and returns False.
                If Not cobjExcel.Visible Then
                    ' Alerts are turned off first so Quit does not stop on a prompt to save the
                    ' unsaved new book.
                    cobjExcel.DisplayAlerts = False
                    cobjExcel.Quit()
                End If
                Throw exp
            Finally

                ' Each Excel reference that was obtained is released with ReleaseComObject. The
                ' Nothing checks skip objects that were never reached before a failure.
                If Not cobjNewBook Is Nothing Then
                    'メッセージボックスを表示しない
                    cobjExcel.DisplayAlerts = False
                    'Book1(コピー先)を解放
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(cobjNewBook)
                    cobjNewBook = Nothing
                    'メッセージボックスを表示する
                    cobjExcel.DisplayAlerts = True
                End If

                If Not cobjBooks Is Nothing Then
                    'メッセージボックスを表示しない
                    cobjExcel.DisplayAlerts = False
                    '本番シート(開いたブック)を解放
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(cobjBooks)
                    cobjBooks = Nothing
                    'メッセージボックスを表示する
                    cobjExcel.DisplayAlerts = True
                End If

                If Not cobjTemplateBook Is Nothing Then
                    'メッセージボックスを表示しない
                    cobjExcel.DisplayAlerts = False
                    '本番シート(開いたブック)を解放
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(cobjTemplateBook)
                    cobjTemplateBook = Nothing
                    'メッセージボックスを表示する
                    cobjExcel.DisplayAlerts = True
                End If

                If Not cobjValueSheet Is Nothing Then
                    'メッセージボックスを表示しない
                    cobjExcel.DisplayAlerts = False
                    'ブックを解放
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(cobjValueSheet)
                    cobjValueSheet = Nothing
                    'メッセージボックスを表示する
                    cobjExcel.DisplayAlerts = True
                End If

                ' Releasing the application reference does not close Excel. A shown Excel stays
                ' open for the user, and one that failed was already quit above.
                If Not cobjExcel Is Nothing Then
                    'ブックを解放
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(cobjExcel)
                    'Excelアプリケーションを解放
                    cobjExcel = Nothing
                End If
            End Try
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
            ' False tells btnOk_Click to stop; the error has already been shown here.
            Return False
        Finally
            cprsValue = Nothing
            cprsPointInValueList = Nothing
        End Try
    End Function
#End Region

#Region " 結果出力(CSV) "
    '''<summary>
    ''' <para>[名称]  : 結果出力</para>
    ''' <para>[構文]  : PRF_CsvOutPut()</para>
    ''' <para>[機能]  : 結果出力する処理</para>
    ''' <para>[戻値]  : Boolean　結果出力確認フラグ</para>
    ''' <para>[機能説明] </para>
    '''  <para> 結果出力する処理</para>
    '''</summary>
    Private Function PRF_CsvOutPut() As Boolean
        '-----------------------------
        '   ローカル定数定義
        '-----------------------------
        Const cFUNCTION_NAME As String = "PRF_CsvOutPut"

        '-----------------------------
        '   変数定義
        '-----------------------------
        Dim cprsSb As New System.Text.StringBuilder
        ' The dialog starts in the user's documents folder, and RestoreDirectory puts the
        ' process's current directory back after it closes.
        Dim cprsSfd As New SaveFileDialog()
        Dim cprsCsvSeparator As String
        Dim cfsWriter As System.IO.StreamWriter
        Dim cdblValue As Double

        '-----------------------------
        '   処理
        '-----------------------------
        Try
            cprsSfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            cprsSfd.Filter = "CSV File(*.csv)|*.csv"
            cprsSfd.RestoreDirectory = True

            ' Cancelling the dialog counts as success: True is returned and nothing is written.
            If Not cprsSfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return True
            End If

            ' When the decimal separator is a comma, fields are separated by semicolons so that
            ' numbers like 1,5 are not split.
            If PustNumberDecimalSeparator = "," Then
                cprsCsvSeparator = ";"
            Else
                cprsCsvSeparator = ","
            End If

            '内容出力
            For i As Integer = 0 To PUlsF03GridCsv.Count - 1
                ' One CSV line is written per point of PUlsF03LineXY(i), each starting with the
                ' first two items of grid row i. PUlsF03LineXY is therefore indexed for every grid
                ' row.
                For j As Integer = 0 To PUlsF03LineXY(i).Count - 1
                    cprsSb.Append(PUlsF03GridCsv(i)(0).ToString)
                    cprsSb.Append(cprsCsvSeparator)
                    cprsSb.Append(PUlsF03GridCsv(i)(1).ToString)
                    cprsSb.Append(cprsCsvSeparator)
                    cprsSb.Append(PUlsF03LineXY(i)(j)(0).ToString)          'X軸
                    cprsSb.Append(cprsCsvSeparator)
                    ' Y is rounded and formatted to a fixed number of decimals, while X is written
                    ' as it is. With 3 places, 1.23456 becomes 1.235 under the pattern "0.000".
                    cdblValue = System.Math.Round(PUlsF03LineXY(i)(j)(1), CInt(PUstNumberDecimalPlace))
                    cprsSb.Append(Format(cdblValue, "0." + New String("0"c, PUstNumberDecimalPlace)))    'Y軸
                    cprsSb.Append(vbNewLine)
                Next
            Next

            'ファイルに出力
            cfsWriter = New System.IO.StreamWriter(cprsSfd.FileName, False, System.Text.Encoding.UTF8)
            ' Using disposes the writer, flushing and closing the file even if Write throws. The
            ' file is written as UTF-8 and overwritten if it already exists.
            Using cfsWriter
                cfsWriter.Write(cprsSb.ToString)
            End Using

            Return True
        Catch exp As Exception
            Call PUF_ShowMessage("E001", cFUNCTION_NAME + vbNewLine + exp.Message)
            Return False
        Finally
            cprsSb.Clear()
            cprsSb = Nothing
            cprsSfd.Dispose()
            cprsSfd = Nothing
        End Try
    End Function
#End Region

#Region "小数点以下の表示桁数を返す"

    ''' <summary>
    ''' Builds an Excel number format with the given number of decimals, using the user's decimal
    ''' separator because the format is applied through NumberFormatLocal. For example, 2 with
    ''' separator "," gives "0,00_ ", where the trailing "_ " reserves the width of one space after
    ''' the number.
    ''' </summary>
    Private Function MakeFormatString(ByVal decimals As Integer) As String
        Dim cprsBuffer As String

        ' Zero or negative counts give a whole-number format.
        If decimals <= 0 Then
            Return "0_ "
        Else
            cprsBuffer = "0" & PustNumberDecimalSeparator
            For i As Integer = 1 To decimals
                cprsBuffer &= "0"
            Next
            cprsBuffer &= "_ "
            Return cprsBuffer
        End If

    End Function

#End Region


    ''' <summary>
    ''' Holds the row and column of one value-array cell to blank after the bulk write:
    ''' WavelengthIndex is the X row i and DataIndex is the Y series j.
    ''' </summary>
    Private Class PointInValueTable
        Private _dataIndex As Integer = 0
        Public Property DataIndex() As Integer
            Get
                Return _dataIndex
            End Get
            Set(ByVal value As Integer)
                _dataIndex = value
            End Set
        End Property
        Private _wavelengthIndex As Integer = 0
        Public Property WavelengthIndex() As Integer
            Get
                Return _wavelengthIndex
            End Get
            Set(ByVal value As Integer)
                _wavelengthIndex = value
            End Set
        End Property
        ''' <summary>
        ''' The constructor takes the X index first and the series index second, the reverse of the
        ''' property order.
        ''' </summary>
        Sub New(ByVal wavelengthIndex As Integer, ByVal dataIndex As Integer)
            Me._wavelengthIndex = wavelengthIndex
            Me._dataIndex = dataIndex
        End Sub
    End Class

#End Region

End Class
