<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prm_Motor
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridViewMotor = New System.Windows.Forms.DataGridView
        Me.SuspendLayout()
        '
        'GridViewMotor
        '
        Me.GridViewMotor.AllowUserToAddRows = False
        Me.GridViewMotor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridViewMotor.Name = "GridViewMotor"
        Me.GridViewMotor.ReadOnly = True
        '
        'Prm_Motor
        '
        Me.ClientSize = New System.Drawing.Size(580, 391)
        Me.Controls.Add(Me.GridViewMotor)
        Me.Name = "Prm_Motor"
        Me.Text = "モータパラメータ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridViewMotor As System.Windows.Forms.DataGridView
End Class
