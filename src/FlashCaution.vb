''' <summary>
''' Asks Yes or No, after point-table data is written to the driver, whether to save it to
''' non-volatile memory. The checkbox is loaded from FrmPtbl.ChkAutoFlash, and the answer goes back
''' to the caller as DialogResult.
''' </summary>
Public Class FlashCaution

    Private Sub FlashCaution_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChkAutoFlash.Checked = FrmPtbl.ChkAutoFlash.Checked
        Me.Text = "ポイントテーブルデータ書込終了"
        ' Chr(13) and Chr(10) break the message into three lines.
        Label1.Text = "ポイントテーブルデータをSi servoドライバに書き込みました。" & Chr(13) & Chr(10) _
                    & "書き込んだデータをドライバの不揮発性メモリに保存しますか？" & Chr(13) & Chr(10) _
                    & "（保存しない場合、ドライバの電源をOFFするとデータは破棄されます）"
        ChkAutoFlash.Text = "次回からは自動的に保存する"
    End Sub

    Private Sub BtnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnYes.Click
        ' The checkbox is copied back on both Yes and No, so the auto-save choice is kept
        ' whichever answer is given.
        FrmPtbl.ChkAutoFlash.Checked = ChkAutoFlash.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        FrmPtbl.ChkAutoFlash.Checked = ChkAutoFlash.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
End Class
