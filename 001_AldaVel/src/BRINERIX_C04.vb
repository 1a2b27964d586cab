Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization

''' <summary>
''' Builds the single transmittance master (one curve per glass) from an embedded Shift_JIS
''' comma-separated resource whose name is read from AldaVel.config beside the exe.
''' </summary>
Public Class BRINERIX_C04

    ''' <summary>
    ''' 透過率マスタの定義ファイルから透過率データを取得する
    ''' </summary>
    ''' <returns>透過率データ(データテーブル)</returns>
    Public Function GetTransmittanceSingle() As DataTable

        ' The helper is used only to read the resource name from the settings file; the rows
        ' themselves come from the resource embedded in this assembly.
        Dim ixvilioSimSC01_C01 As New HCOSIMSC01_C01
        Dim str_FilePath As String
        Dim ary_Buff() As String
        Dim dt As New DataTable

        '数字セパレータ記号を取得する
        Dim ch_separator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        '定義ファイルより透過率マスタファイルパスを取得する
        str_FilePath = "AldaVel." + ixvilioSimSC01_C01.GetConfig( _
            My.Application.Info.DirectoryPath & "\AldaVel.config", "/MasterFile/TransmittanceSingle")

        ' Values are assigned below as strings, and the DataRow converts each into its column's
        ' type, so a wavelength that is not a whole number or a transmittance that does not parse
        ' makes the assignment throw.
        With dt.Columns
            .Add("GlassName", System.Type.GetType("System.String"))
            .Add("WaveLength", System.Type.GetType("System.Int32"))
            .Add("Transmittance", System.Type.GetType("System.Double"))
            .Add("PFactor", System.Type.GetType("System.Double"))
        End With

        Using MyReader As New TextFieldParser( _
            System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(str_FilePath), _
                          System.Text.Encoding.GetEncoding("shift_jis"))
            MyReader.TextFieldType = FieldType.Delimited
            MyReader.SetDelimiters(",")
            MyReader.HasFieldsEnclosedInQuotes = True

            ' Rows are added in file order; a data line must carry at least four fields, since
            ' fields 1 to 3 are read by index.
            While Not MyReader.EndOfData
                ary_Buff = MyReader.ReadFields()
                'Null行とヘッダ行(波長列が数字でない)は読み飛ばす
                If ary_Buff(0).Trim().Length = 0 OrElse Not IsNumeric(ary_Buff(1).Trim()) Then
                    Continue While
                End If

                Dim dr As DataRow = dt.NewRow()
                dr("GlassName") = ary_Buff(0)
                dr("WaveLength") = ary_Buff(1)
                ' The resource writes decimals with a point. Swapping the point for the current
                ' culture's separator lets the conversion into the Double column read it, because
                ' that conversion follows the table's locale, which is the current culture by
                ' default. For example, "0.85" becomes "0,85" under a culture whose separator is a
                ' comma.
                dr("Transmittance") = Replace(ary_Buff(2), ".", ch_separator)
                dr("PFactor") = Replace(ary_Buff(3), ".", ch_separator)
                dt.Rows.Add(dr)
            End While
        End Using

        Return dt

    End Function

End Class
