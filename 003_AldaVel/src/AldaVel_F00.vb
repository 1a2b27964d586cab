''' <summary>
''' A plain form: AldaVel_M01 creates it as frm00.
''' </summary>
Public Class AldaVel_F00
    Inherits System.Windows.Forms.Form
End Class
