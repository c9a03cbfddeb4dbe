Public Class MotorTypeSelect
    ' Encoder resolution [pulse/rev] of each listed motor, by list index.
    Private EncResoList As New List(Of Integer)

    Public Sub New()
        InitializeComponent()
        ' The motors that the texts name (InfMotor), each with its resolution (MotorEncReso).
        For code As Integer = 0 To 255
            Dim name As String = GetStr("InfMotor", code)
            Dim reso As String = GetStr("MotorEncReso", code)
            If name IsNot Nothing AndAlso reso IsNot Nothing Then
                LstMotor.Items.Add(name & " (" & reso & ")")
                EncResoList.Add(CInt(reso))
            End If
        Next
        If LstMotor.Items.Count > 0 Then LstMotor.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Encoder resolution of the chosen motor.
    ''' </summary>
    Friend ReadOnly Property EncReso() As Integer
        Get
            Return EncResoList(LstMotor.SelectedIndex)
        End Get
    End Property
End Class
