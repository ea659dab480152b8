''' <summary>
''' Dialog for editing connection settings: picking connection type index 1 makes the form 279
''' pixels tall and enables the communication group, while any other index shrinks it to 78 and
''' disables the group. The timeout and station fields are checked when they lose focus, and bad
''' entries are replaced by the values held in frmMain.saveportCfg. The title gets
''' frmMain.ProgramName appended at construction, and OK only closes the form.
''' </summary>
Public Class frmConnect
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
    Private Sub cmbTypCon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTypCon.SelectedIndexChanged
        If Me.cmbTypCon.SelectedIndex = 1 Then
            Me.Size = New Size(300, 279)
            Me.gpbComm.Enabled = True
        Else
            Me.Size = New Size(300, 78)
            Me.gpbComm.Enabled = False
        End If
    End Sub
    Private Sub txtTMOut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTMOut.KeyPress
        ' Any key other than a period, a digit or backspace is turned into Chr(0), which cancels
        ' the keystroke. Repeated periods still get through, so the full check happens on
        ' LostFocus.
        Select Case Asc(e.KeyChar)
            Case 46 ' Period allowed
            Case 48 To 57 ' Digits Cases [ 0 To 9 ]
            Case Keys.Back ' Backspace key
            Case Else
                e.KeyChar = Chr(0)
        End Select
    End Sub
    Private Sub txtTMOut_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTMOut.LostFocus

        If IsNumeric(Me.txtTMOut.Text) = False Then
            Me.txtTMOut.Text = FormatNumber(frmMain.saveportCfg.TMOut.ToString, 2)
        Else
            Dim tmout As Double = Double.Parse(Me.txtTMOut.Text)
            ' Both bounds are inclusive, so 0.2 and 15 are accepted and 0.19 is rejected. A valid
            ' "3" is reformatted to "3.00".
            If tmout < 0.2 Or tmout > 15 Then
                MessageBox.Show("Please Enter Value : 0.20 - 15.00 Second.", "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK)
                Me.txtTMOut.Text = FormatNumber(frmMain.saveportCfg.TMOut.ToString, 2)
            Else
                Me.txtTMOut.Text = FormatNumber(Me.txtTMOut.Text, 2)
            End If
        End If
    End Sub


    Private Sub cmbStation_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStation.LostFocus
        If IsNumeric(Me.cmbStation.Text) = False Then
            MessageBox.Show("Station Incorrect. Please Insert Station and then Try again.", "Warning! - " & frmMain.ProgramName, MessageBoxButtons.OK)
            Me.cmbStation.Text = frmMain.saveportCfg.StationNo.ToString
            Exit Sub
        Else
            Dim station As Integer = 0
            ' IsNumeric accepts decimals such as "1.5" that Integer.TryParse rejects. The -1 sends
            ' them into the out-of-range branch.
            If Not Integer.TryParse(Me.cmbStation.Text, station) Then station = -1
            If station < 0 Or station > 254 Then
                MessageBox.Show("Station out of range. Please Insert Station and then Try again.", "Warning! - " & frmMain.ProgramName, MessageBoxButtons.OK)
                Me.cmbStation.Text = frmMain.saveportCfg.StationNo.ToString
                Exit Sub
            End If
        End If
    End Sub
    Public Sub New()
        InitializeComponent()
        ' This runs after InitializeComponent so that the title set in the designer exists before
        ' the program name is appended.
        Me.Text = Me.Text & " - " & frmMain.ProgramName
    End Sub
End Class
