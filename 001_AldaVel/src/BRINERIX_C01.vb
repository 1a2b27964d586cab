' Reads the label master into a table of five string columns. The resource name comes from the
' /MasterFile/Label entry of AldaVel.config in the exe's folder, through HCOSIMSC01_C01.GetConfig.
' Each kept line of the embedded stream becomes one row, with its fields mapped by position to
' ScreenID, ControlID, Japanese, English and German.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Builds the label table from an embedded UTF-16 tab-separated resource named in AldaVel.config.
''' Duplicate ScreenID and ControlID pairs are not checked, and all of them are added.
''' </summary>
Public Class BRINERIX_C01
   ''' <summary>
   ''' ラベルマスタの定義ファイルから表示データを取得する
   ''' </summary>
   ''' <returns>表示データ(データテーブル)</returns>
   ''' <remarks>ラベルマスタの定義ファイルから表示データを取得する
   ''' </remarks>
    Public Function GetLabel() As DataTable


        ' The config reader is created on each call and let go in Finally.
        Dim ixvilioSimSC01_C01 As New HCOSIMSC01_C01
        Dim str_FullPath As String
        Dim str_Section As String
        Dim str_FilePath As String
        Dim ary_Buff() As String
        Dim dt As New DataTable

        Try

            'exeファイルのパスを取得
            str_FullPath = _
                My.Application.Info.DirectoryPath _
                & "\AldaVel.config"
            '表示ラベルファイル
            str_Section = "/MasterFile/Label"
            '定義ファイルより表示ラベルファイルパスを取得する
            str_FilePath = "AldaVel." + ixvilioSimSC01_C01.GetConfig(str_FullPath, str_Section)

            With dt.Columns
                .Add("ScreenID", System.Type.GetType("System.String"))
                .Add("ControlID", System.Type.GetType("System.String"))
                .Add("Japanese", System.Type.GetType("System.String"))
                .Add("English", System.Type.GetType("System.String"))
                .Add("German", System.Type.GetType("System.String"))
            End With
            ' 実行中のアセンブリへの参照を取得する
            Dim executingAssembly As System.Reflection.Assembly
            executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()

            ' The resource is decoded as UTF-16 little-endian and split on tabs. Quoted fields may
            ' contain tabs. Because TrimWhiteSpace is False, leading and trailing spaces stay in
            ' the stored values.
            Using MyReader As New TextFieldParser( _
                executingAssembly.GetManifestResourceStream(str_FilePath), _
                              System.Text.Encoding.Unicode)
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                MyReader.HasFieldsEnclosedInQuotes = True
                MyReader.TrimWhiteSpace = False

                While Not MyReader.EndOfData

                    ary_Buff = MyReader.ReadFields()
                    ' The trim is used only for this test. A line whose first field is empty or
                    ' only whitespace is dropped, even if later fields hold text.
                    If ary_Buff(0).Trim().Length = 0 Then

                        'Null行は読み飛ばす
                        Continue While

                    End If

                    ' Each kept line must have at least five fields. A shorter line raises
                    ' IndexOutOfRangeException, which leaves through the general Catch, and no
                    ' table is returned. Fields after the fifth are ignored.
                    Dim dr As DataRow = dt.NewRow()
                    dr("ScreenID") = ary_Buff(0)
                    dr("ControlID") = ary_Buff(1)
                    dr("Japanese") = ary_Buff(2)
                    dr("English") = ary_Buff(3)
                    dr("German") = ary_Buff(4)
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
            ' Return has already taken the table reference, so clearing the local here does not
            ' change what the caller receives.
            dt = Nothing

        End Try

    End Function

End Class
