''' <summary>
''' Opens the serial link to the driver: Load fills the port list, restores the saved port and baud
''' choices and may connect at once, and the button connects again through the same Connect.
''' </summary>
Public Class MainPanel

    Private Sub MainPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CmbCOM.Items.AddRange(SerialPort.GetPortNames())
        ' A saved index is used only while it fits the list, so a port that has vanished leaves no
        ' choice.
        If My.Settings.MainPanel_SelectCOM < CmbCOM.Items.Count Then CmbCOM.SelectedIndex = My.Settings.MainPanel_SelectCOM
        If My.Settings.MainPanel_SelectBaudRate < CmbBaudRate.Items.Count Then CmbBaudRate.SelectedIndex = My.Settings.MainPanel_SelectBaudRate
        If Auto_Connect.Checked Then Call Connect()
    End Sub

    Private Sub BtnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConnect.Click
        Call Connect()
    End Sub

    ''' <summary>
    ''' Opens the chosen port, keeps the choice in the settings and asks the driver who it is.
    ''' </summary>
    Friend Sub Connect()
        ' Stored before opening, so a failed open still keeps the choice; Max turns -1, meaning no
        ' choice, into 0.
        My.Settings.MainPanel_SelectCOM = Math.Max(CmbCOM.SelectedIndex, 0)
        My.Settings.MainPanel_SelectBaudRate = Math.Max(CmbBaudRate.SelectedIndex, 0)
        Try
            OpenPort(CmbCOM.Text, CInt(CmbBaudRate.Text))
            LblStatus.Text = CmbCOM.Text & " " & CmbBaudRate.Text
        Catch ex As Exception
            LblStatus.Text = ""
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
