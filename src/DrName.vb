' Dialog that shows the driver and motor identity held in grob_serial.StsSerial and lets the user
' rewrite the axis name and driver serial. Load fills the fields only when FlgINF is 1; otherwise
' each field shows a placeholder string and OK stays disabled. OK sends both values to the device
' in one DRSERWR command, or, with Shift+Ctrl+Alt held, passes the serial text to
' EncodeMotorModelString instead; either way the dialog then closes.
Option Strict Off
Option Explicit On
Public Class DrName

    '=========================================================================
    ' Si-02DT 軸名称の設定
    '=========================================================================
    Const ADD_NAMEAXIS As UShort = 31272
    Const ADD_NAMESERIAL As UShort = 8237

    Private Sub FrmDrName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '文字列設定
        Call InitStrDrName()
        ' Both text boxes start locked; the axis name opens only when serial info is present, and
        ' the serial only for a super user.
        TxtAxisName.Enabled = False
        TxtSerial.Enabled = False

        If grob_serial.StsSerial.FlgINF = 1 Then
            TxtAxisName.Enabled = True
            BtnOK.Enabled = True
            TxtAxisName.Text = grob_serial.StsSerial.NameDriver
            TxtSerial.Text = grob_serial.StsSerial.SerialDriver
            LblDrvModel.Text = GetStr("InfDriver", grob_serial.StsSerial.CodeDriver)
            ' When the motor code is 200, SerialMotor is shown as the model and the serial label
            ' gets a dash; otherwise it is the serial and the model comes from the InfMotor table.
            If grob_serial.StsSerial.CodeMotor = 200 Then
                LblMotorSerial.Text = "-"
                LblMotorModel.Text = grob_serial.StsSerial.SerialMotor
            Else
                LblMotorSerial.Text = grob_serial.StsSerial.SerialMotor
                LblMotorModel.Text = GetStr("InfMotor", grob_serial.StsSerial.CodeMotor)
            End If

            If grob_debug.FlgSuperUser = True Then
                TxtSerial.Enabled = grob_debug.FlgSuperUser
            End If
        Else
            BtnOK.Enabled = False
            ' Index 3 of DrNameStr fills every field as the text shown when no serial info is
            ' loaded.
            TxtAxisName.Text = GetStr("DrNameStr", 3 + Lang_Offset)
            TxtSerial.Text = GetStr("DrNameStr", 3 + Lang_Offset)
            LblDrvModel.Text = GetStr("DrNameStr", 3 + Lang_Offset)
            LblMotorModel.Text = GetStr("DrNameStr", 3 + Lang_Offset)
            LblMotorSerial.Text = GetStr("DrNameStr", 3 + Lang_Offset)
        End If
        BtnCancel.Enabled = True

        '名称入力へカーソル移動
        If TxtAxisName.Enabled Then
            TxtAxisName.Focus()
        End If

        'ラベルの大きさをテスト
        LblNameModel.Text = CStr(LblNameAxis.Width)
        LblNameSerial.Text = CStr(LblMotorModel.Width)

        ' The three caption labels get a fixed 65x17 size passed through DpiScale so they scale
        ' with the display setting.
        LblNameAxis.Size = New Size(DpiScale(65), DpiScale(17))
        LblNameDriver.Size = New Size(DpiScale(65), DpiScale(17))
        LblNameMotor.Size = New Size(DpiScale(65), DpiScale(17))
    End Sub


    Private Sub InitStrDrName()
        Me.Text = GetStr("DrNameStr", 0 + Lang_Offset)
        LblNameAxis.Text = GetStr("DrNameStr", 1 + Lang_Offset)
        LblNameSerial.Text = GetStr("DrNameStr", 2 + Lang_Offset)
        LblNameDriver.Text = GetStr("DrNameStr", 4 + Lang_Offset)
        LblNameMotor.Text = GetStr("DrNameStr", 5 + Lang_Offset)
        BtnOK.Text = GetStr("BtnOK", 0 + Lang_Offset)
        BtnCancel.Text = GetStr("BtnCancel", 0 + Lang_Offset)
    End Sub

    Private Sub FrmDrName_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '閉じる理由  e.CloseReason
        Select Case e.CloseReason

        End Select

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim str_ser As String
        Dim str_name As String

        str_ser = TxtSerial.Text
        str_name = TxtAxisName.Text
        ' Empty entries become the literal "blank" so the command always carries two non-empty
        ' fields, e.g. serial "A1" and an empty name give "DRSERWR;A1;blank".
        If str_ser = "" Then
            str_ser = "blank"
        End If
        If str_name = "" Then
            str_name = "blank"
        End If

        ' All three modifiers must be held together; Shift+Ctrl alone still takes the write path.
        If (Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt)) = (Keys.Shift Or Keys.Control Or Keys.Alt) Then
            'モータ型式文字列ダンプ
            grob_tbl.FrmMprm.EncodeMotorModelString(str_ser)
            Me.Close()
        Else
            '名称・シリアル書込み
            Call Send_Cmd("DRSERWR;" & str_ser & ";" & str_name)

            Me.Close()
        End If
    End Sub
End Class
