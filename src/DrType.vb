' Lets the user pick one of two driver models and writes the choice to the device. Radio buttons
' map to indices 0 and 1. On load, the button matching StsSerial.CodeDriver is preselected and
' captions come from GetStr. OK sends the command and Cancel closes without sending.
Option Explicit On
Option Strict On

Public Class DrType

    Private Sub DrType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When FlgINF is not 1, OK stays disabled and no model is preselected, so nothing can be
        ' written.
        If StsSerial.FlgINF = 1 Then
            BtnOK.Enabled = True
            UpdateRadioButton(StsSerial.CodeDriver)
        Else
            BtnOK.Enabled = False
        End If

        '--- 言語対応 ---------------------------------------
        Me.Text = GetStr("DrModelStr", 0 + Lang_Offset)
        RadioBtn02DT.Text = GetStr("DrModelStr", 1 + Lang_Offset)
        RadioBtn05DT.Text = GetStr("DrModelStr", 2 + Lang_Offset)
        BtnOK.Text = GetStr("BtnOK", 0 + Lang_Offset)
        BtnCancel.Text = GetStr("BtnCancel", 0 + Lang_Offset)
        BtnCancel.Enabled = True
        BtnCancel.Focus()
        '----------------------------------------------------
    End Sub

    Private Sub RadioBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBtn02DT.Click, RadioBtn05DT.Click
        If sender Is RadioBtn02DT Then
            UpdateRadioButton(0)
        Else
            UpdateRadioButton(1)
        End If
    End Sub

    Private Sub UpdateRadioButton(ByVal drtype As UShort)
        Dim RadioBtnList() As RadioButton = {RadioBtn02DT, RadioBtn05DT}
        Try
            ' drtype indexes the two-button array. A value above 1 throws an out-of-range
            ' exception, which is swallowed and leaves both buttons as they were.
            RadioBtnList(drtype).Checked = True
        Catch ex As Exception
            'スルー
        End Try
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim drtype As Integer

        ' checked RadioButton
        drtype = If(RadioBtn02DT.Checked = True, 0, 1)
        ' Sends, for example, "DRTYPWR;1" when the second button is checked. If neither is
        ' checked, 1 is sent as well.
        Send_Cmd("DRTYPWR;" & drtype)
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
