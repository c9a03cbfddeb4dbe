''' <summary>
''' Class named CommComm; the settings keep CommComm_Left, _Top, _Width, _Height and _Visible for
''' it.
''' </summary>
Public Class CommComm
End Class
