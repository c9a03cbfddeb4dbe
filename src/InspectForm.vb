Public Class InspectForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The inspection files of one driver type.
    ''' </summary>
    Friend Structure InspectFiles
        Dim inspect_prm As String
        Dim inspect_tbl As String
        Dim motor_prm As String
        Dim default_prm As String
        Dim default_tbl As String
    End Structure

    ' DrvType selects FilePath(0) (Si-02DT) or FilePath(1) (Si-05DT).
    Friend DrvType As Integer
    Friend FilePath(1) As InspectFiles
End Class
