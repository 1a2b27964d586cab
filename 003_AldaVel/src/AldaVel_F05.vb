Imports AldaVel.AldaVel_M01

Public Class AldaVel_F05

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AldaVel_F05_Load(sender As Object, e As EventArgs) Handles Me.Load

        PRS_SetLabel()

        ' FileVersionInfo reads the version resource of the assembly file on disk, so this shows
        ' the file version, which can differ from the assembly version.
        Dim info As FileVersionInfo = (FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location))

        LabelVersion.Text = info.FileVersion
        LabelCopyRight.Text = My.Application.Info.Copyright

    End Sub

    ''' <summary>
    ''' URLリンククリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lnkURL1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkURL1.LinkClicked
        lnkURL1.LinkVisited = True
        ' The link's own text is the target, so changing the URL1 row in the label table changes
        ' where the click goes.
        System.Diagnostics.Process.Start(lnkURL1.Text)
    End Sub


    ''' <summary>
    ''' URLリンククリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lnkURL2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkURL2.LinkClicked
        lnkURL2.LinkVisited = True
        System.Diagnostics.Process.Start(lnkURL2.Text)
    End Sub


    ''' <summary>
    ''' URLリンククリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lnkURL3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkURL3.LinkClicked
        lnkURL3.LinkVisited = True
        System.Diagnostics.Process.Start(lnkURL3.Text)
    End Sub

    ''' <summary>
    ''' OKボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' No. : F03-000-007
    ''' 処理   フォーム表示文言設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PRS_SetLabel()
        ' This name is passed with the exception message so the error dialog names the routine
        ' that failed.
        Const CST_SRCNAME As String = "PRS_SetLabel"

        ' 表示する文言が格納されている行を取得
        Dim dr() As DataRow

        Try
            ' フォーム・タイトル
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'ScreenTitle'")
            If dr.Length > 0 Then
                Me.Text = dr(0).Item(PUstLanguage).ToString
            Else
                ' When no row matches, the title and the OK button fall back to fixed English
                ' text, while the URL titles and links are blanked.
                Me.Text = "VersionInfo"
            End If
            ' URLタイトル１
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URLTitle1'")
            If dr.Length > 0 Then
                lblURLTitle1.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lblURLTitle1.Text = ""
            End If
            ' URL１
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URL1'")
            If dr.Length > 0 Then
                lnkURL1.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lnkURL1.Text = ""
            End If
            ' URLタイトル２
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URLTitle2'")
            If dr.Length > 0 Then
                lblURLTitle2.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lblURLTitle2.Text = ""
            End If
            ' URL２
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URL2'")
            If dr.Length > 0 Then
                lnkURL2.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lnkURL2.Text = ""
            End If
            ' URLタイトル３
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URLTitle3'")
            If dr.Length > 0 Then
                lblURLTitle3.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lblURLTitle3.Text = ""
            End If
            ' URL３
            dr = PUdtLabel.Select("ScreenID = 'VersionInfo' AND ControlID = 'URL3'")
            If dr.Length > 0 Then
                lnkURL3.Text = dr(0).Item(PUstLanguage).ToString
            Else
                lnkURL3.Text = ""
            End If
            ' ＯＫボタン
            dr = PUdtLabel.Select("ScreenID = 'Common' AND ControlID = 'OK'")
            ' The OK caption comes from the shared Common screen rows rather than the VersionInfo
            ' rows.
            If dr.Length > 0 Then
                btnOk.Text = dr(0).Item(PUstLanguage).ToString
            Else
                btnOk.Text = "OK"
            End If

        Catch ex As Exception
            ' An exception, for example a missing language column, skips every remaining lookup,
            ' so the later controls keep their designer text.
            PUF_ShowMessage("E001", CST_SRCNAME & vbCrLf & ex.Message)
        Finally
            dr = Nothing
        End Try

    End Sub


End Class
