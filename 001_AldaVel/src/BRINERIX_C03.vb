' Reads the glass master into an eleven-column table. The resource name comes from the
' /MasterFile/GlassMaster entry of AldaVel.config, and the embedded stream is decoded as Shift_JIS
' with comma delimiters. A line is dropped if its first field is empty or its second field is not
' numeric, so a header line is skipped. Six thickness fields are rewritten to the current
' culture's decimal separator before being stored as Double. An unreadable Thickness becomes
' DBNull, while the other five fall back to 0.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization

''' <summary>
''' Builds the glass master table from an embedded Shift_JIS comma-separated resource whose name is
''' read from AldaVel.config beside the exe.
''' </summary>
Public Class BRINERIX_C03

    ''' <summary>
    ''' ガラスマスタの定義ファイルからガラスマスタデータを取得する
    ''' </summary>
    ''' <returns>ガラスマスタデータ(データテーブル)</returns>
    ''' <remarks>ガラスマスタの定義ファイルからガラスマスタデータを取得する
    ''' </remarks>
    Public Function GetGlassMaster() As DataTable


        Dim ixvilioSimSC01_C01 As New HCOSIMSC01_C01
        Dim str_FullPath As String
        Dim str_Section As String
        Dim str_FilePath As String
        Dim ary_Buff() As String
        Dim dt As New DataTable

        Try

            '数字セパレータ記号を取得する
            Dim ch_separator As String = _
                CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            'exeファイルのパスを取得
            str_FullPath = _
                My.Application.Info.DirectoryPath _
                & "\AldaVel.config"
            'ガラスマスタファイル
            str_Section = "/MasterFile/GlassMaster"
            '定義ファイルよりガラスマスタファイルパスを取得する
            str_FilePath = "AldaVel." + ixvilioSimSC01_C01.GetConfig(str_FullPath, str_Section)

            With dt.Columns
                .Add("GlassName", System.Type.GetType("System.String"))
                .Add("GlassType", System.Type.GetType("System.String"))
                ' Thickness may hold DBNull. The other Double columns never do, because their
                ' parse failures are stored as 0.
                .Add("Thickness", System.Type.GetType("System.Double"))
                .Add("ThicknessConvertType", System.Type.GetType("System.String"))
                .Add("WaveLengthRangeType", System.Type.GetType("System.String"))
                .Add("TargetThickness1", System.Type.GetType("System.Double"))
                .Add("TargetThickness2", System.Type.GetType("System.Double"))
                .Add("TargetThickness3", System.Type.GetType("System.Double"))
                .Add("ExThicknessMax", System.Type.GetType("System.Double"))
                .Add("ExThickness", System.Type.GetType("System.Double"))
                .Add("Schott", System.Type.GetType("System.String"))
            End With
            ' 実行中のアセンブリへの参照を取得する
            Dim executingAssembly As System.Reflection.Assembly
            executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Scratch text that is reused while each numeric field is normalised.
            Dim buff As String

            ' The resource name is the config value prefixed with "AldaVel.", so the config entry
            ' must match the embedded name after that prefix.
            Using MyReader As New TextFieldParser( _
                executingAssembly.GetManifestResourceStream(str_FilePath), _
                              System.Text.Encoding.GetEncoding("shift_jis"))

                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(",")
                ' Quoting lets a field hold commas, such as thousands separators, without being
                ' split at them.
                MyReader.HasFieldsEnclosedInQuotes = True
                MyReader.TrimWhiteSpace = False

                While Not MyReader.EndOfData

                    ary_Buff = MyReader.ReadFields()
                    If ary_Buff(0).Trim().Length = 0 Then

                        'Null行は読み飛ばす
                        Continue While

                    End If
                    ' GlassType, the second field, must be numeric text for the line to count as
                    ' data; the caption on a header line fails this test. The value is still
                    ' stored as a string.
                    If Not IsNumeric(ary_Buff(1).Trim()) Then

                        'ID列が数字でない場合、ヘッダ行とみなして読み飛ばす
                        Continue While

                    End If

                    ' Each data line needs at least eleven fields. A shorter line raises
                    ' IndexOutOfRangeException, which leaves through the general Catch.
                    Dim dr As DataRow = dt.NewRow()
                    dr("GlassName") = ary_Buff(0)
                    dr("GlassType") = ary_Buff(1)
                    ' Commas are removed first, and then "." becomes the culture separator. For
                    ' example, "1,234.5" gives "1234.5" under en-US and "1234,5" under de-DE, and
                    ' each passes IsNumeric in its own culture. Doing the removal first keeps a
                    ' comma inserted by the swap from being stripped.
                    buff = Replace(ary_Buff(2), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("Thickness") = buff
                    Else
                        ' Unlike the later thickness fields, a blank or non-numeric Thickness
                        ' stays unknown and is not turned into 0.
                        dr("Thickness") = DBNull.Value
                    End If
                    dr("ThicknessConvertType") = ary_Buff(3)
                    dr("WaveLengthRangeType") = ary_Buff(4)
                    buff = Replace(ary_Buff(5), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("TargetThickness1") = buff
                    Else
                        ' A blank or non-numeric target thickness is stored as 0, so callers
                        ' cannot tell it apart from an explicit zero.
                        dr("TargetThickness1") = 0
                    End If
                    buff = Replace(ary_Buff(6), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("TargetThickness2") = buff
                    Else
                        dr("TargetThickness2") = 0
                    End If
                    buff = Replace(ary_Buff(7), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("TargetThickness3") = buff
                    Else
                        dr("TargetThickness3") = 0
                    End If
                    buff = Replace(ary_Buff(8), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("ExThicknessMax") = buff
                    Else
                        dr("ExThicknessMax") = 0
                    End If
                    buff = Replace(ary_Buff(9), ",", "")
                    buff = Replace(buff, ".", ch_separator)
                    If IsNumeric(buff) Then
                        dr("ExThickness") = buff
                    Else
                        dr("ExThickness") = 0
                    End If
                    ' Schott is copied exactly as read, including any surrounding spaces.
                    dr("Schott") = ary_Buff(10)

                    dt.Rows.Add(dr)

                End While
                MyReader.Close()

            End Using

            Return dt

        Catch FnfE As FileNotFoundException

            Throw FnfE

        Catch ex As Exception

            Throw ex

        Finally

            ixvilioSimSC01_C01 = Nothing
            ' Return has already taken the table reference, so clearing the local here leaves the
            ' caller's table intact.
            dt = Nothing

        End Try

    End Function

End Class
