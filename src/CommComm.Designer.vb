<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommComm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtJogPrm_V = New System.Windows.Forms.TextBox
        Me.txtJogPrm_A = New System.Windows.Forms.TextBox
        Me.TxtPulse0 = New System.Windows.Forms.TextBox
        Me.TxtPulse1 = New System.Windows.Forms.TextBox
        Me.TxtPulse2 = New System.Windows.Forms.TextBox
        Me.TxtPulse3 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtJogPrm_V, txtJogPrm_A (jog speed and acceleration), TxtPulse0-3 (move pulses)
        '
        Me.txtJogPrm_V.Location = New System.Drawing.Point(10, 10)
        Me.txtJogPrm_V.Name = "txtJogPrm_V"
        Me.txtJogPrm_A.Location = New System.Drawing.Point(10, 40)
        Me.txtJogPrm_A.Name = "txtJogPrm_A"
        Me.TxtPulse0.Location = New System.Drawing.Point(10, 70)
        Me.TxtPulse0.Name = "TxtPulse0"
        Me.TxtPulse1.Location = New System.Drawing.Point(10, 100)
        Me.TxtPulse1.Name = "TxtPulse1"
        Me.TxtPulse2.Location = New System.Drawing.Point(10, 130)
        Me.TxtPulse2.Name = "TxtPulse2"
        Me.TxtPulse3.Location = New System.Drawing.Point(10, 160)
        Me.TxtPulse3.Name = "TxtPulse3"
        '
        'CommComm
        '
        Me.ClientSize = New System.Drawing.Size(519, 431)
        Me.Controls.Add(Me.txtJogPrm_V)
        Me.Controls.Add(Me.txtJogPrm_A)
        Me.Controls.Add(Me.TxtPulse0)
        Me.Controls.Add(Me.TxtPulse1)
        Me.Controls.Add(Me.TxtPulse2)
        Me.Controls.Add(Me.TxtPulse3)
        Me.Name = "CommComm"
        Me.Text = "シリアル通信指令"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtJogPrm_V As System.Windows.Forms.TextBox
    Friend WithEvents txtJogPrm_A As System.Windows.Forms.TextBox
    Friend WithEvents TxtPulse0 As System.Windows.Forms.TextBox
    Friend WithEvents TxtPulse1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtPulse2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtPulse3 As System.Windows.Forms.TextBox
End Class
