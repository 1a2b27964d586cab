Imports System.Globalization
Imports System.Threading
Imports Microsoft.Win32

Public Class StartTests

    <Fact>
    Public Sub MainLoadsTheMastersAndOpensTheLoginInTheSavedLanguage()
        Dim title As String = Nothing
        ' German is written to the registry and then the in-memory value is cleared, so the login
        ' can only take its language from the registry.
        PUstLanguage = PUcoLGerman
        PUS_SetLanguageRegstry()
        PUstLanguage = ""
        StartAndCancelLogin(Sub(f) title = f.lblTitle.Text)
        Assert.Equal(PUcoLGerman, PUstLanguage)
        Assert.Equal("Anmeldung", title)
        Assert.False(PUboLogin)
        Assert.True(PUdtLabel.Rows.Count > 0 AndAlso PUdtMessage.Rows.Count > 0)
        ' Five glasses with 41 wavelengths each are expected from the master files.
        Assert.Equal(5, PUdtGlassMaster.Rows.Count)
        Assert.Equal(5 * 41, PUdtTransmittanceSingle.Rows.Count)
        Assert.Equal("2", PUstNumberDecimalPlace)
        Assert.Equal("AldaVel_Template.xlsx", PUstExcelFileName)

        Using regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(PUcoRegistryKey, True)
            ' With the stored value deleted, the next start falls back to English.
            regkey.DeleteValue(PUcoRegistryItemName)
        End Using
        StartAndCancelLogin(Sub(f) title = f.lblTitle.Text)
        Assert.Equal(PUcoLEnglish, PUstLanguage)
        Assert.Equal("Login", title)
    End Sub

    <Fact>
    Public Sub LoadersSkipBlankAndHeaderRowsAndReadNumbersUnderTheCurrentCulture()
        Dim labels As DataTable = New BRINERIX_C01().GetLabel()
        ' Blank rows and the header row are left out of the labels.
        Assert.Empty(labels.Select("ScreenID = ''"))
        Assert.Empty(labels.Select("ControlID = '(Login)'"))

        Dim messages As DataTable = New BRINERIX_C02().GetMessage()
        Assert.Empty(messages.Select("ID = ''"))
        ' the header line is loaded as a message, and its non-numeric Buttons becomes a null
        Assert.Equal(DBNull.Value, messages.Select("ID = 'ID'")(0)("Buttons"))
        Assert.Equal(48, messages.Select("ID = 'E001'")(0)("Buttons"))

        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            ' Under de-DE the comma is the decimal separator, yet the glass master must still give
            ' 2.5 and 1.5; the culture is restored in Finally so later tests are unaffected.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim glasses As DataTable = New BRINERIX_C03().GetGlassMaster()
            Assert.Empty(glasses.Select("GlassName = 'GlassName'"))
            Assert.Equal(2.5, glasses.Select("GlassName = 'R-60'")(0)("Thickness"))
            Assert.Equal(1.5, glasses.Select("GlassName = 'O-56'")(0)("TargetThickness1"))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ShowMessageUsesTheChosenLanguageAndFallsBackForAnUnknownID()
        StartAndCancelLogin()
        Dim seen As New List(Of String)
        PUstLanguage = PUcoLJapanese
        ' One timer per call, since each stops after answering one box; each box adds its title
        ' and then its text to seen.
        OnMessage(seen)
        Assert.Equal(MsgBoxResult.Ok, PUF_ShowMessage("E001", "detail"))
        PUstLanguage = PUcoLGerman
        OnMessage(seen)
        PUF_ShowMessage("E001")
        PUstLanguage = PUcoLEnglish
        OnMessage(seen)
        ' An unknown ID still shows a box, and its text ends with the ID itself.
        PUF_ShowMessage("X999")
        Assert.Equal({"システムエラー", "システムエラーが発生しました。" & vbCrLf & "detail",
                      "Systemfehler", "Ein Systemfehler ist aufgetreten."}, seen.Take(4))
        Assert.EndsWith("X999", seen(5))
    End Sub

End Class
