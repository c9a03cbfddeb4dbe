<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HMon
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmbTrig = New System.Windows.Forms.ComboBox
        Me.CmbStatus = New System.Windows.Forms.ComboBox
        Me.UDOffsetV_CH1 = New System.Windows.Forms.NumericUpDown
        Me.UDOffsetV_CH2 = New System.Windows.Forms.NumericUpDown
        Me.UDOffsetH = New System.Windows.Forms.NumericUpDown
        Me.UpDownTrgLv = New System.Windows.Forms.NumericUpDown
        Me.SuspendLayout()
        '
        'CmbTrig
        '
        Me.CmbTrig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTrig.Items.AddRange(New Object() {"CH1", "CH2", "STATUS"})
        Me.CmbTrig.Location = New System.Drawing.Point(10, 10)
        Me.CmbTrig.Name = "CmbTrig"
        '
        'CmbStatus
        '
        Me.CmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStatus.Items.AddRange(New Object() {"bit0", "bit1", "bit2", "bit3", "bit4", "bit5", "bit6", "bit7"})
        Me.CmbStatus.Location = New System.Drawing.Point(10, 40)
        Me.CmbStatus.Name = "CmbStatus"
        '
        'UDOffsetV_CH1, UDOffsetV_CH2, UDOffsetH, UpDownTrgLv
        '
        Me.UDOffsetV_CH1.Location = New System.Drawing.Point(10, 70)
        Me.UDOffsetV_CH1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.UDOffsetV_CH1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UDOffsetV_CH1.Name = "UDOffsetV_CH1"
        Me.UDOffsetV_CH2.Location = New System.Drawing.Point(10, 100)
        Me.UDOffsetV_CH2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.UDOffsetV_CH2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UDOffsetV_CH2.Name = "UDOffsetV_CH2"
        Me.UDOffsetH.Location = New System.Drawing.Point(10, 130)
        Me.UDOffsetH.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.UDOffsetH.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UDOffsetH.Name = "UDOffsetH"
        Me.UpDownTrgLv.Location = New System.Drawing.Point(10, 160)
        Me.UpDownTrgLv.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.UpDownTrgLv.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UpDownTrgLv.Name = "UpDownTrgLv"
        '
        'HMon
        '
        Me.ClientSize = New System.Drawing.Size(584, 481)
        Me.Controls.Add(Me.CmbTrig)
        Me.Controls.Add(Me.CmbStatus)
        Me.Controls.Add(Me.UDOffsetV_CH1)
        Me.Controls.Add(Me.UDOffsetV_CH2)
        Me.Controls.Add(Me.UDOffsetH)
        Me.Controls.Add(Me.UpDownTrgLv)
        Me.Name = "HMon"
        Me.Text = "波形モニタ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmbTrig As System.Windows.Forms.ComboBox
    Friend WithEvents CmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents UDOffsetV_CH1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDOffsetV_CH2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDOffsetH As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownTrgLv As System.Windows.Forms.NumericUpDown
End Class
