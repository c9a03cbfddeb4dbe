''' <summary>
''' GainSearch window, a Windows Forms Form subclass.
''' </summary>
Public Class GainSearch
    Inherits System.Windows.Forms.Form
End Class
