''' <summary>
''' Shows a dialog whose title joins a write-module caption with the main form's program name.
''' </summary>
Public Class frmQuestion

    Private Sub frmQuestion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Write Module - " + frmMain.ProgramName
    End Sub
End Class
