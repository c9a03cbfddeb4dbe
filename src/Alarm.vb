''' <summary>
''' Alarm window of the program, a Windows Forms Form subclass.
''' </summary>
Public Class Alarm
    Inherits System.Windows.Forms.Form
End Class
