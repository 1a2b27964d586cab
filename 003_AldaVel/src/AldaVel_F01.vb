''' <summary>
''' A plain form: AldaVel_M01 creates it as frm01.
''' </summary>
Public Class AldaVel_F01
    Inherits System.Windows.Forms.Form
End Class
