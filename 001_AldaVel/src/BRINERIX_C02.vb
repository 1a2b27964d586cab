' Reads the message master into an eight-column table with one row per message ID. The resource
' name is taken from the /MasterFile/Message entry of AldaVel.config through
' HCOSIMSC01_C01.GetConfig. Each non-blank line of the embedded stream becomes one row. Buttons is
' the only column that is not text. The Japanese, English and German title and message pairs are
' copied as they stand.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Builds the message table from an embedded UTF-16 tab-separated resource whose name is read from
''' AldaVel.config.
''' </summary>
Public Class BRINERIX_C02

    ''' <summary>
    ''' メッセージマスタの定義ファイルからメッセージデータを取得する
    ''' </summary>
    ''' <returns>表示メッセージ(データテーブル)</returns>
    ''' <remarks>メッセージマスタの定義ファイルからメッセージデータを取得する
    ''' </remarks>
    Public Function GetMessage() As DataTable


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
            '表示メッセージファイル
            str_Section = "/MasterFile/Message"
            '定義ファイルより表示メッセージファイルパスを取得する
            str_FilePath = "AldaVel." + ixvilioSimSC01_C01.GetConfig(str_FullPath, str_Section)

            With dt.Columns
                .Add("ID", System.Type.GetType("System.String"))
                ' This is an Int32 column, so the text of the field is converted when it is
                ' assigned to the row.
                .Add("Buttons", System.Type.GetType("System.Int32"))
                .Add("JP_Title", System.Type.GetType("System.String"))
                .Add("JP_Message", System.Type.GetType("System.String"))
                .Add("EN_Title", System.Type.GetType("System.String"))
                .Add("EN_Message", System.Type.GetType("System.String"))
                .Add("GM_Title", System.Type.GetType("System.String"))
                .Add("GM_Message", System.Type.GetType("System.String"))
            End With
            ' 実行中のアセンブリへの参照を取得する
            Dim executingAssembly As System.Reflection.Assembly
            executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()

            ' The format matches the label resource: UTF-16, tab-delimited, quoted fields allowed,
            ' and surrounding whitespace kept in each value.
            Using MyReader As New TextFieldParser( _
                executingAssembly.GetManifestResourceStream(str_FilePath), _
                              System.Text.Encoding.Unicode)
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                MyReader.HasFieldsEnclosedInQuotes = True
                MyReader.TrimWhiteSpace = False

                While Not MyReader.EndOfData

                    ary_Buff = MyReader.ReadFields()
                    ' Lines whose ID is empty or only whitespace are skipped, whatever the other
                    ' fields hold.
                    If ary_Buff(0).Trim().Length = 0 Then

                        'Null行は読み飛ばす
                        Continue While

                    End If

                    ' Each kept line needs at least eight fields. A shorter line raises
                    ' IndexOutOfRangeException, which propagates through the general Catch, and no
                    ' table is returned.
                    Dim dr As DataRow = dt.NewRow()
                    dr("ID") = ary_Buff(0)
                    ' A non-numeric Buttons field is stored as DBNull instead of failing the load.
                    ' For example, "3" becomes 3, and an empty field becomes DBNull.
                    If IsNumeric(ary_Buff(1)) Then
                        dr("Buttons") = ary_Buff(1)
                    Else
                        dr("Buttons") = DBNull.Value
                    End If
                    dr("JP_Title") = ary_Buff(2)
                    dr("JP_Message") = ary_Buff(3)
                    dr("EN_Title") = ary_Buff(4)
                    dr("EN_Message") = ary_Buff(5)
                    dr("GM_Title") = ary_Buff(6)
                    dr("GM_Message") = ary_Buff(7)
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
            ' Return has already taken the reference, so the caller still gets the filled table.
            dt = Nothing

        End Try

    End Function

End Class
