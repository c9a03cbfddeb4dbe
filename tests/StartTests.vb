''' <summary>
''' Checks that showing the main window after a settings reset makes it an MDI container, the parent
''' of FrmMainPanel and FrmUprm, and shows FrmMainPanel and FrmMon2.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowLoadsWithItsChildWindows()
        Ui(Sub()
               Global.Si3Wave.My.Settings.Reset()
               FrmParent.Show()
               Assert.True(FrmParent.IsMdiContainer)
               Assert.Same(FrmParent, FrmMainPanel.MdiParent)
               Assert.Same(FrmParent, FrmUprm.MdiParent)
               Assert.True(FrmMainPanel.Visible)
               Assert.True(FrmMon2.Visible)
           End Sub)
    End Sub
End Class
