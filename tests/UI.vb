''' <summary>
''' Test helpers. A modal form or message box runs its own message loop, so a timer started before
''' the call finds the open form there and acts on it.
''' </summary>
Friend Module UI

    Public Function OnForm(Of T As Form)(act As Action(Of T), Optional typeName As String = Nothing) As Timer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) Then
                        timer.Stop()
                        act(CType(f, T))
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Answers the next message box with its button of that text; seen gets its title and text.
    ''' </summary>
    Public Function OnMessage(seen As List(Of String), Optional button As String = "OK") As Timer
        Return OnForm(Of Form)(
            Sub(box)
                seen.Add(box.Text)
                seen.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                box.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
            End Sub, "MessageBoxForm")
    End Function

    ''' <summary>
    ''' Runs the program's Sub Main and cancels its login: the masters and settings stay loaded.
    ''' </summary>
    Public Sub StartAndCancelLogin(Optional atLogin As Action(Of AldaVel_F06) = Nothing)
        OnForm(Of AldaVel_F06)(
            Sub(f)
                If atLogin IsNot Nothing Then atLogin(f)
                f.btnCancel.PerformClick()
            End Sub)
        AldaVel_M02.Main()
    End Sub

    ''' <summary>
    ''' Starts the program up to the login (cancelled), then opens a new main window in English.
    ''' </summary>
    Public Function OpenMainWindow() As AldaVel_F01
        StartAndCancelLogin()
        PUstLanguage = PUcoLEnglish
        Dim f As New AldaVel_F01
        f.Show()
        Return f
    End Function

    Public Sub Calculate(f As AldaVel_F01, glass As String, thickness As String)
        f.cmbGlassName.SelectedItem = glass
        f.txtTargetThickness.Text = thickness
        f.btnCalculation.PerformClick()
    End Sub

End Module
