' Implements a login dialog that checks the typed credentials by binding to an LDAP directory. On
' load it fills every caption from the shared label table in the current language, falling back to
' English literals, and pre-fills the user ID remembered in the current user's registry key. A
' successful bind writes the user ID back to that key and sets the shared login flag of
' AldaVel_M01 to True before closing; Cancel sets it to False. GetGroups walks memberOf links to
' collect an entry's groups, including nested ones.
Imports System.DirectoryServices
Imports Microsoft.Win32

Public Class AldaVel_F06

    ''' <summary>
    ''' ==========================================================================================
    '''     【処 理 名】:AldaVel_F06_Load
    '''     【処理説明】:LOADイベント
    '''     【  返り値】:N/A
    '''     【      備考】:
    ''' ==========================================================================================
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AldaVel_F06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'コントロール初期表示
            Dim ArrayRows() As DataRow
            ' Each caption is looked up by screen ID and control ID, and the column named by the
            ' current language supplies the text. Only the first matching row is used, and when no
            ' row matches, the literal in the Else branch is shown.
            ArrayRows = AldaVel_M01.PUdtLabel.Select("ScreenID = 'Login' AND ControlID = 'Title'")
            If ArrayRows.Length > 0 Then
                lblTitle.Text = ArrayRows(0).Item(AldaVel_M01.PUstLanguage).ToString
            Else
                lblTitle.Text = "Login"
            End If
            ' The window title copies the label after the fallback has been chosen, so both match
            ' even when the table has no 'Title' row.
            Me.Text = lblTitle.Text
            ArrayRows = AldaVel_M01.PUdtLabel.Select("ScreenID = 'Login' AND ControlID = 'UserID'")
            If ArrayRows.Length > 0 Then
                lblUserID.Text = ArrayRows(0).Item(AldaVel_M01.PUstLanguage).ToString
            Else
                lblUserID.Text = "UserID"
            End If
            ArrayRows = AldaVel_M01.PUdtLabel.Select("ScreenID = 'Login' AND ControlID = 'PassWord'")
            If ArrayRows.Length > 0 Then
                lblPassWord.Text = ArrayRows(0).Item(AldaVel_M01.PUstLanguage).ToString
            Else
                lblPassWord.Text = "PassWord"
            End If
            ArrayRows = AldaVel_M01.PUdtLabel.Select("ScreenID = 'Login' AND ControlID = 'Login'")
            If ArrayRows.Length > 0 Then
                btnLogin.Text = ArrayRows(0).Item(AldaVel_M01.PUstLanguage).ToString
            Else
                btnLogin.Text = "Login"
            End If
            ' The Cancel caption comes from the rows under the 'Common' screen ID rather than
            ' 'Login'.
            ArrayRows = AldaVel_M01.PUdtLabel.Select("ScreenID = 'Common' AND ControlID = 'Cancel'")
            If ArrayRows.Length > 0 Then
                btnCancel.Text = ArrayRows(0).Item(AldaVel_M01.PUstLanguage).ToString
            Else
                btnCancel.Text = "Cancel"
            End If
            '
            Dim regkeyAldaVel As Microsoft.Win32.RegistryKey
            ' OpenSubKey returns Nothing while the key has not yet been written (before the first
            ' successful login), so the user ID field then stays empty.
            regkeyAldaVel = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AldaVel_M01.PUcoRegistryKey)
            If regkeyAldaVel IsNot Nothing Then
                'ユーザー情報
                txtUserID.Text = CType(regkeyAldaVel.GetValue(AldaVel_M01.PUcoRegistryUserID), String)
                regkeyAldaVel.Close()
            End If
        Catch ex As Exception
            '例外をログ出力
            Call AldaVel_M01.PUF_ShowMessage(astMessageID:="E001", astMessage:=ex.Message)
        End Try
    End Sub

    Private Sub AldaVel_F06_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Refresh paints the form before focus moves, so that when load filled in a remembered
        ' user ID, the user can type the password straight away.
        Me.Refresh()
        If txtUserID.Text.Length > 0 Then
            txtPassWord.Focus()
        End If
    End Sub
    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim comm_c01 As New HCOSIMSC01_C01   '共通関数
        Try
            ' In debug mode the login succeeds without checking input, without contacting the
            ' directory and without updating the registry.
            If AldaVel_M01.PUboDebug Then
                AldaVel_M01.PUboLogin = True
                Me.Close()
                Return
            End If

            ' The user ID is trimmed only for this check; the untrimmed text is what gets bound
            ' and stored. The password is not trimmed, so a password of spaces counts as entered.
            If String.IsNullOrEmpty(txtUserID.Text.Trim) Then
                txtUserID.Focus()
                Return
            End If
            If String.IsNullOrEmpty(txtPassWord.Text) Then
                txtPassWord.Focus()
                Return
            End If

            Dim server As String = comm_c01.GetConfig(AldaVel_M01.PUstConfigIxvilio, "/ADServer/Server")
            Dim domain1 As String = comm_c01.GetConfig(AldaVel_M01.PUstConfigIxvilio, "/ADServer/Domain1")
            Dim domain2 As String = comm_c01.GetConfig(AldaVel_M01.PUstConfigIxvilio, "/ADServer/Domain2")

            Dim LDAP As String
            Dim de As DirectoryEntry
            Dim obj As Object
            Try
                LDAP = "LDAP://" & server & "/DC=" & domain1 & ",DC=" & domain2
                de = New DirectoryEntry(LDAP, txtUserID.Text, txtPassWord.Text)
                ' Creating the entry does not contact the server; reading NativeObject forces the
                ' bind with the typed credentials. A wrong password or an unreachable server
                ' therefore throws here, and the handler shows the message, returns and leaves the
                ' login flag unchanged.
                obj = de.NativeObject
            Catch ex As Exception
                Call AldaVel_M01.PUF_ShowMessage(astMessageID:="E001", astMessage:=ex.Message)
                txtUserID.Focus()
                Return
            Finally
                ' The entry only checks the sign-in, so it is released whether the bind worked.
                If Not de Is Nothing Then de.Dispose()
            End Try

            ' $>  HKEYCURRENTUSER
            ' +-  SOFTWARE
            '     +--- AldaVel
            Dim regkeyAldaVel As Microsoft.Win32.RegistryKey
            ' This point is reached only after a successful bind. CreateSubKey opens the key or
            ' creates it, so the next load can pre-fill this user ID.
            regkeyAldaVel = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AldaVel_M01.PUcoRegistryKey)
            regkeyAldaVel.SetValue(AldaVel_M01.PUcoRegistryUserID, txtUserID.Text)
            regkeyAldaVel.Close()

            ' This is the only path on which a real sign-in sets the flag to True.
            AldaVel_M01.PUboLogin = True
            Me.Close()

        Catch ex As Exception
            '例外をログ出力
            Call AldaVel_M01.PUF_ShowMessage(astMessageID:="E001", astMessage:=ex.Message)
        Finally
            comm_c01 = Nothing
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        'X処理なし。ログインをキャンセルする。
        AldaVel_M01.PUboLogin = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' When memberOf holds one value it comes back as a String, and when it holds several it comes
    ''' back as an Object array, hence the two branches. Each distinguished name is searched under
    ''' root, and the group found is then passed back in, so the list holds parent groups after each
    ''' direct group. A group reached through two paths is added once per path.
    ''' </summary>
    Private Function GetGroups(ByVal root As DirectoryEntry, ByVal de As DirectoryEntry) As List(Of DirectoryEntry)

        Dim lstGroups As New List(Of DirectoryEntry)

        ' An entry without memberOf yields an empty list, which is where the recursion stops.
        If Not de.Properties("memberOf").Value Is Nothing Then
            If de.Properties("memberOf").Value.GetType Is GetType(String) Then
                ' データが1件のとき

                ' ユーザが属するグループ名
                Dim GroupNames As String = CType(de.Properties("memberOf").Value, String)

                ' DirectorySearcherオブジェクトを作成
                Dim ds_Groups As New DirectorySearcher(root, String.Format("(&(objectCategory=Group)(distinguishedName={0}))", GroupNames))

                ' SearchResult オブジェクトを取得
                Dim result As SearchResult = ds_Groups.FindOne()

                ' DirectoryEntryオブジェクトを取得
                Dim deTmp As DirectoryEntry = result.GetDirectoryEntry()
                lstGroups.Add(deTmp)

                ' 上位グループをリストに追加（再帰）
                lstGroups.AddRange(GetGroups(root, deTmp))
            Else
                ' データが複数のとき

                ' ユーザが属するグループ名の配列
                Dim GroupNames As Object() = CType(de.Properties("memberOf").Value, Object())

                ' 所属するグループ数分ループ処理
                For Each GroupName As String In GroupNames

                    ' DirectorySearcherオブジェクトを作成
                    Dim ds_Groups As New DirectorySearcher(root, String.Format("(&(objectCategory=Group)(distinguishedName={0}))", GroupName))

                    ' SearchResult オブジェクトを取得
                    Dim result As SearchResult = ds_Groups.FindOne()

                    ' ユーザが属している各グループに対してDirectoryEntryオブジェクトを取得
                    Dim deTmp As DirectoryEntry = result.GetDirectoryEntry()
                    lstGroups.Add(deTmp)

                    ' 上位グループをリストに追加（再帰）
                    lstGroups.AddRange(GetGroups(root, deTmp))
                Next
            End If
        End If

        Return lstGroups

    End Function
    ''' <summary>
    ''' Writes the current user ID text under the same per-user key that the load handler reads,
    ''' using the same steps as the successful login path.
    ''' </summary>
    Private Sub SetUserIDRegstry()
        Dim regkeyAldaVel As Microsoft.Win32.RegistryKey
        regkeyAldaVel = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AldaVel_M01.PUcoRegistryKey)
        regkeyAldaVel.SetValue(AldaVel_M01.PUcoRegistryUserID, txtUserID.Text)
        regkeyAldaVel.Close()
    End Sub
End Class
