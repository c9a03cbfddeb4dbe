Public Class HMon
    ' Trace settings of the wave monitor, kept in the settings by grob_settings.
    Friend TrgSlope As Integer
    Friend TrgPosition As Integer
    Friend CursorVisible As Boolean
    Friend Zero(1) As Integer
    Friend DataSrc(1) As Integer
    Friend VertReso(1) As Integer
    Friend HorizReso(1) As Integer
    Friend CursorPosition(1) As Integer
End Class
