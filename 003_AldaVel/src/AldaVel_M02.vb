Imports Microsoft.Win32

''' <summary>
''' プログラムの開始: settings, language, master tables, login, then the main window.
''' </summary>
Module AldaVel_M02

    ''' <summary>
    ''' Setup runs in order: settings path, language, decimal separator, master tables, output
    ''' settings. Any failure ends the program before the login dialog appears.
    ''' </summary>
    Public Sub Main()
        Const cFUNCTION_NAME As String = "Main"
        Dim config As New HCOSIMSC01_C01
        Try
            '定義ファイル
            PUstConfig = My.Application.Info.DirectoryPath & "\AldaVel.config"
            PUstConfigIxvilio = PUstConfig

            '言語(レジストリー)
            PUstLanguage = PUcoLEnglish
            ' English stays when the registry key is missing, and a key without the value item
            ' also yields English.
            Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(PUcoRegistryKey)
            If regkey IsNot Nothing Then
                PUstLanguage = CType(regkey.GetValue(PUcoRegistryItemName, PUcoLEnglish), String)
                regkey.Close()
            End If
            PustNumberDecimalSeparator = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            'マスター読込
            PUdtLabel = New BRINERIX_C01().GetLabel()
            PUdtMessage = New BRINERIX_C02().GetMessage()
            PUdtGlassMaster = New BRINERIX_C03().GetGlassMaster()
            PUdtTransmittanceSingle = New BRINERIX_C04().GetTransmittanceSingle()

            '設定値
            PUstExcelFileName = config.GetConfig(PUstConfig, "/Output/ExcelFileName")
            PUstNumberDecimalPlace = config.GetConfig(PUstConfig, "/Output/NumberDecimalPlace")
            PUstSimType1Mode1XMin = config.GetConfig(PUstConfig, "/SimType1Mode1/XMin")
            PUstSimType1Mode1XMax = config.GetConfig(PUstConfig, "/SimType1Mode1/XMax")
            PUstSimType1Mode1XPitch = config.GetConfig(PUstConfig, "/SimType1Mode1/XPitch")
            PUstSimType1Mode1YMin = config.GetConfig(PUstConfig, "/SimType1Mode1/YMin")
            PUstSimType1Mode1YMax = config.GetConfig(PUstConfig, "/SimType1Mode1/YMax")
            PUstSimType1Mode1yPitch = config.GetConfig(PUstConfig, "/SimType1Mode1/yPitch")
        Catch ex As Exception
            If PUdtMessage Is Nothing Then
                MsgBox(cFUNCTION_NAME & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            Else
                PUF_ShowMessage("E001", cFUNCTION_NAME & vbNewLine & ex.Message)
            End If
            Return
        End Try

        'ログイン
        Using frm06 As New AldaVel_F06
            frm06.ShowDialog()
        End Using
        If PUboLogin Then
            Application.Run(frm01)
        End If
    End Sub

End Module
