Public Class DriverTypeSelect
    ''' <summary>
    ''' The chosen driver type: Si-02DT is 0, Si-05DT is 1.
    ''' </summary>
    Friend ReadOnly Property DriverType() As Integer
        Get
            Return If(RadioBtn05DT.Checked, 1, 0)
        End Get
    End Property
End Class
