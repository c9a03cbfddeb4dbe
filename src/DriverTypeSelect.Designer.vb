<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriverTypeSelect
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadioBtn02DT = New System.Windows.Forms.RadioButton
        Me.RadioBtn05DT = New System.Windows.Forms.RadioButton
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'RadioBtn02DT
        '
        Me.RadioBtn02DT.AutoSize = True
        Me.RadioBtn02DT.Checked = True
        Me.RadioBtn02DT.Location = New System.Drawing.Point(20, 15)
        Me.RadioBtn02DT.Name = "RadioBtn02DT"
        Me.RadioBtn02DT.Text = "Si-02DT"
        '
        'RadioBtn05DT
        '
        Me.RadioBtn05DT.AutoSize = True
        Me.RadioBtn05DT.Location = New System.Drawing.Point(20, 40)
        Me.RadioBtn05DT.Name = "RadioBtn05DT"
        Me.RadioBtn05DT.Text = "Si-05DT"
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(60, 75)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(70, 25)
        Me.BtnOK.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(140, 75)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(70, 25)
        Me.BtnCancel.Text = "キャンセル"
        '
        'DriverTypeSelect
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(224, 111)
        Me.Controls.Add(Me.RadioBtn02DT)
        Me.Controls.Add(Me.RadioBtn05DT)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DriverTypeSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ドライバ機種の選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioBtn02DT As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBtn05DT As System.Windows.Forms.RadioButton
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
