<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TblWrit
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ChkAutoFlash = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'ChkAutoFlash
        '
        Me.ChkAutoFlash.AutoSize = True
        Me.ChkAutoFlash.Location = New System.Drawing.Point(10, 10)
        Me.ChkAutoFlash.Name = "ChkAutoFlash"
        Me.ChkAutoFlash.Text = "書込後に自動的に保存する"
        '
        'TblWrit
        '
        Me.ClientSize = New System.Drawing.Size(659, 411)
        Me.Controls.Add(Me.ChkAutoFlash)
        Me.Name = "TblWrit"
        Me.Text = "ポイントテーブル"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkAutoFlash As System.Windows.Forms.CheckBox
End Class
