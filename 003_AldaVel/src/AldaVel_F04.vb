' Fills the wait form's caption and message from the shared label table on load, falling back to
' fixed English text when no row matches.
Imports AldaVel.AldaVel_M01
Public Class AldaVel_F04
    Private Sub AldaVel_F04_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        'ラベル更新処理
        PRS_SetLabel()
    End Sub

    ''' <summary>
    ''' 画面のラベル更新処理を行う
    ''' </summary>
    Private Sub PRS_SetLabel()
        ' 処理名
        Const cFunctionNm As String = "PRS_SetLabel"
        Dim drWork() As DataRow

        Try
            'タイトル
            drWork = PUdtLabel.Select("ScreenID = 'Wait' AND ControlID = 'ScreenTitle'")
            If drWork.Length > 0 Then
                ' Only the first matching row is used; its text comes from the column named by
                ' PUstLanguage.
                Me.Text = drWork(0)(PUstLanguage).ToString
            Else
                Me.Text = "Transmissivity simulator File output"
            End If

            drWork = PUdtLabel.Select("ScreenID = 'Wait' AND ControlID = 'Message'")
            If drWork.Length > 0 Then
                Me.lblMsg.Text = drWork(0)(PUstLanguage).ToString
            Else
                Me.lblMsg.Text = "Now creating file..."
            End If
        Catch ex As Exception
            ' A missing column or other error is reported under code E001 with the method name
            ' prefixed.
            PUF_ShowMessage("E001", cFunctionNm & ControlChars.CrLf & ex.Message)
        Finally
            drWork = Nothing
        End Try

    End Sub

End Class
