<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainPanel
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmbCOM = New System.Windows.Forms.ComboBox
        Me.CmbBaudRate = New System.Windows.Forms.ComboBox
        Me.BtnConnect = New System.Windows.Forms.Button
        Me.Auto_Connect = New System.Windows.Forms.CheckBox
        Me.LblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CmbCOM
        '
        Me.CmbCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCOM.Location = New System.Drawing.Point(10, 10)
        Me.CmbCOM.Name = "CmbCOM"
        Me.CmbCOM.Size = New System.Drawing.Size(130, 20)
        '
        'CmbBaudRate
        '
        Me.CmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBaudRate.Items.AddRange(New Object() {"115200", "57600", "38400", "19200", "9600"})
        Me.CmbBaudRate.Location = New System.Drawing.Point(150, 10)
        Me.CmbBaudRate.Name = "CmbBaudRate"
        Me.CmbBaudRate.Size = New System.Drawing.Size(90, 20)
        '
        'BtnConnect
        '
        Me.BtnConnect.Location = New System.Drawing.Point(250, 8)
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(80, 25)
        Me.BtnConnect.Text = "接続"
        '
        'Auto_Connect
        '
        Me.Auto_Connect.AutoSize = True
        Me.Auto_Connect.Location = New System.Drawing.Point(10, 40)
        Me.Auto_Connect.Name = "Auto_Connect"
        Me.Auto_Connect.Text = "起動時に自動接続"
        '
        'LblStatus
        '
        Me.LblStatus.Location = New System.Drawing.Point(10, 65)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(320, 20)
        '
        'MainPanel
        '
        Me.ClientSize = New System.Drawing.Size(340, 90)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmbCOM)
        Me.Controls.Add(Me.CmbBaudRate)
        Me.Controls.Add(Me.BtnConnect)
        Me.Controls.Add(Me.Auto_Connect)
        Me.Controls.Add(Me.LblStatus)
        Me.Name = "MainPanel"
        Me.Text = "メインパネル"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmbCOM As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents BtnConnect As System.Windows.Forms.Button
    Friend WithEvents Auto_Connect As System.Windows.Forms.CheckBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
End Class
