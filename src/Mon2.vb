''' <summary>
''' Mon2 window; Mon2_Visible is the only visibility setting defaulting to True.
''' </summary>
Public Class Mon2
    Inherits System.Windows.Forms.Form
End Class
