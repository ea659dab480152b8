Public Class frmAbout
    Public version As String = String.Empty
    Public create_date As String = String.Empty

    ''' <summary>
    ''' The module lines show the last module connected: its version from DataConfig and its serial
    ''' number from frmMain's data.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About - " & frmMain.ProgramName
        lblProgram.Text = frmMain.ProgramName
        lblVersion.Text = "Version : " & version
        lblDate.Text = "Date : " & create_date
        lblProductver.Text = "Module Version : " & DataConfig.ModuleVersion.ToString("0.0", System.Globalization.CultureInfo.InvariantCulture)
        lblSerialNum.Text = "Serial Number : " & frmMain.data.SerialNumber
    End Sub
End Class
