Module AldaVel_M02
    Sub Main()
    End Sub
End Module
