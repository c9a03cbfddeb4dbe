''' <summary>
''' Holds the cancel button for a running operation. Clicking it sets the shared RequestCancel flag,
''' and code elsewhere must poll that flag.
''' </summary>
Public Class CommMonitor
    '-------------------------------------------------------------------------------
    '   グローバル定数
    '-------------------------------------------------------------------------------
    '文字列定数
    Friend StrCancel As String
    '
    Private Sub CommMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Restores the default colour and enabled state each time the form loads, undoing a
        ' previous cancel.
        BtnCancel.BackColor = System.Drawing.SystemColors.Control
        BtnCancel.Enabled = True
        lblProgress.Text = "" '進行中のコマ数は空(but,ゼロ クリア)
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        '==> RequestCancel有り
        RequestCancel = True
        ' The pink colour and the disabled state show that the request was taken and allow only
        ' one cancel per showing.
        BtnCancel.BackColor = System.Drawing.Color.Pink
        BtnCancel.Enabled = False
    End Sub
End Class
