<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDItbl
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFile_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetting_DrName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetting_DrType = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetting_ResetLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetting_ResetSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSystem_Password = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuWindow, Me.MenuSetting})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile_Exit})
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Text = "ファイル(&F)"
        Me.MenuFile_Exit.Name = "MenuFile_Exit"
        Me.MenuFile_Exit.Text = "終了(&X)"
        '
        'MenuWindow
        '
        Me.MenuWindow.Name = "MenuWindow"
        Me.MenuWindow.Text = "ウィンドウ(&W)"
        '
        'MenuSetting
        '
        Me.MenuSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSetting_DrName, Me.MenuSetting_DrType, Me.MenuSetting_ResetLayout, Me.MenuSetting_ResetSetting, Me.MenuSystem_Password})
        Me.MenuSetting.Name = "MenuSetting"
        Me.MenuSetting.Text = "設定(&S)"
        Me.MenuSetting_DrName.Name = "MenuSetting_DrName"
        Me.MenuSetting_DrName.Text = "軸名称の設定"
        Me.MenuSetting_DrType.Name = "MenuSetting_DrType"
        Me.MenuSetting_DrType.Text = "ドライバ機種の書き替え"
        Me.MenuSetting_ResetLayout.Name = "MenuSetting_ResetLayout"
        Me.MenuSetting_ResetLayout.Text = "ウィンドウレイアウト初期化"
        Me.MenuSetting_ResetSetting.Name = "MenuSetting_ResetSetting"
        Me.MenuSetting_ResetSetting.Text = "設定初期化"
        Me.MenuSystem_Password.Name = "MenuSystem_Password"
        Me.MenuSystem_Password.Text = "システム"
        '
        'MDItbl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDItbl"
        Me.Text = "Si3Wave"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetting_DrName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetting_DrType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetting_ResetLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetting_ResetSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSystem_Password As System.Windows.Forms.ToolStripMenuItem
End Class
