''' <summary>
''' A plain form: AldaVel_M01 creates it as frm02.
''' </summary>
Public Class AldaVel_F02
    Inherits System.Windows.Forms.Form
End Class
