Imports Microsoft.Win32

Public Class LoginTests

    ''' <summary>
    ''' Shows the login form, types id and password and presses Login. Returns the ID the form showed
    ''' first and the control that has the focus afterwards; seen gets the title and text of any
    ''' message.
    ''' </summary>
    Private Shared Function Login(id As String, password As String, seen As List(Of String)) As (Shown As String, Focused As String)
        ' The lambda assigns to this captured tuple, so what it writes inside the dialog is what
        ' gets returned.
        Dim result As (Shown As String, Focused As String) = (Nothing, Nothing)
        Dim messages As Timer = Nothing
        ' The timer must start before ShowDialog, because the dialog's own message loop is where
        ' its Tick runs.
        OnForm(Of AldaVel_F06)(
            Sub(f)
                ' Read before the text is overwritten, so Shown is the ID the form filled in
                ' itself.
                result.Shown = f.txtUserID.Text
                f.txtUserID.Text = id
                f.txtPassWord.Text = password
                ' Started just before the click, since any message box opens during it; it is
                ' disposed after the dialog closes so a timer that found no message stops ticking.
                messages = OnMessage(seen)
                f.btnLogin.PerformClick()
                result.Focused = f.ActiveControl?.Name
                f.Close()
            End Sub)
        Using form As New AldaVel_F06
            form.ShowDialog()
        End Using
        messages.Dispose()
        Return result
    End Function

    Private Shared Property SavedUserID As String
        Get
            ' When the key does not exist yet, regkey is Nothing and the getter returns Nothing.
            Using regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(PUcoRegistryKey)
                Return CStr(regkey?.GetValue(PUcoRegistryUserID))
            End Using
        End Get
        Set(value As String)
            Using regkey As RegistryKey = Registry.CurrentUser.CreateSubKey(PUcoRegistryKey)
                regkey.SetValue(PUcoRegistryUserID, value)
            End Using
        End Set
    End Property

    <Fact>
    Public Sub ARightLoginSignsInAndTheNextLoginShowsTheSavedID()
        StartAndCancelLogin()
        SavedUserID = ""
        Dim seen As New List(Of String)
        Login("demo", "demo123", seen)
        Assert.True(PUboLogin)
        Assert.Equal("demo", SavedUserID)
        Assert.Empty(seen)
        ' The second login, with an empty password, only serves to show whether the saved ID was
        ' filled in.
        Assert.Equal("demo", Login("demo", "", seen).Shown)
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsE001AndSavesNothing()
        StartAndCancelLogin()
        PUstLanguage = PUcoLEnglish
        SavedUserID = "someone"
        Dim seen As New List(Of String)
        Login("demo", "wrong", seen)
        Assert.False(PUboLogin)
        Assert.Equal("System error", seen(0))
        Assert.Equal("someone", SavedUserID)
    End Sub

    <Fact>
    Public Sub AnEmptyIDOrPasswordStopsInThatBoxAndCancelLeavesLoginFalse()
        StartAndCancelLogin()
        Dim seen As New List(Of String)
        ' An ID of one space counts as empty, and focus is left in the box that needs input.
        Assert.Equal("txtUserID", Login(" ", "demo123", seen).Focused)
        Assert.Equal("txtPassWord", Login("demo", "", seen).Focused)
        Assert.False(PUboLogin)
        Assert.Empty(seen)

        ' Cancel must reset the flag even when it was True beforehand.
        PUboLogin = True
        StartAndCancelLogin()
        Assert.False(PUboLogin)
    End Sub

End Class
