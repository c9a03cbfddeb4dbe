''' <summary>
''' Declares a Windows Forms form class with no members of its own.
''' </summary>
Public Class Prm_Hosei
    Inherits System.Windows.Forms.Form
End Class
