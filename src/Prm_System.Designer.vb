<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prm_System
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridViewLinkUnit = New System.Windows.Forms.DataGridView
        Me.NameLinkUnit1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ValueLinkUnit1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GridViewSystem = New System.Windows.Forms.DataGridView
        Me.NameSystemPrm1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ValueSystemPrm1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridViewLinkUnit
        '
        Me.GridViewLinkUnit.AllowUserToAddRows = False
        Me.GridViewLinkUnit.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameLinkUnit1, Me.ValueLinkUnit1})
        Me.GridViewLinkUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridViewLinkUnit.Name = "GridViewLinkUnit"
        Me.GridViewLinkUnit.ReadOnly = True
        Me.NameLinkUnit1.HeaderText = "リンクユニット"
        Me.NameLinkUnit1.Name = "NameLinkUnit1"
        Me.NameLinkUnit1.Width = 200
        Me.ValueLinkUnit1.HeaderText = "値"
        Me.ValueLinkUnit1.Name = "ValueLinkUnit1"
        '
        'GridViewSystem
        '
        Me.GridViewSystem.AllowUserToAddRows = False
        Me.GridViewSystem.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameSystemPrm1, Me.ValueSystemPrm1})
        Me.GridViewSystem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridViewSystem.Name = "GridViewSystem"
        Me.GridViewSystem.ReadOnly = True
        Me.NameSystemPrm1.HeaderText = "システムパラメータ"
        Me.NameSystemPrm1.Name = "NameSystemPrm1"
        Me.NameSystemPrm1.Width = 200
        Me.ValueSystemPrm1.HeaderText = "値"
        Me.ValueSystemPrm1.Name = "ValueSystemPrm1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.Controls.Add(Me.GridViewLinkUnit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridViewSystem)
        '
        'Prm_System
        '
        Me.ClientSize = New System.Drawing.Size(455, 361)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Prm_System"
        Me.Text = "システムパラメータ"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridViewLinkUnit As System.Windows.Forms.DataGridView
    Friend WithEvents NameLinkUnit1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueLinkUnit1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridViewSystem As System.Windows.Forms.DataGridView
    Friend WithEvents NameSystemPrm1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueSystemPrm1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
End Class
