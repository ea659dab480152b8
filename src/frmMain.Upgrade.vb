' Handles the main form's module actions: reading the module, a channel setting write, and
' switching the module into upgrade mode after a password prompt. Commands go through
' SendZaldedorCommand, and each reply counts as success only if it contains OK. After a successful
' upgrade command the port is closed before the form, so nothing else talks to the device.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Delegate Sub EventButton(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Structure tmr_t
        Public status As Boolean
    End Structure

    Private Function set_ovf(ByVal ch As String, ByVal cmd As String) As Boolean
        Dim Response As String = String.Empty
        Dim value As String = String.Empty
        Dim cmd_set As String

        ' The value written is the channel text followed by 01; a reply with no extracted value or
        ' without OK returns False.
        cmd_set = ch + "01"
        Response = SendZaldedorCommand("W", cmd, cmd_set, tsslblstatus, -1, 3000)
        value = extract_value(cmd, Response)
        If value = String.Empty Then
            Return False
        ElseIf Not value.Contains("OK") Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Drops leading characters or adds leading zeros until the length equals len, e.g. "12345"
    ''' with len 3 gives "345" and "7" gives "007".
    ''' </summary>
    Public Function chkLen(ByVal s As String, ByVal len As Int16) As String
        While s.Length > len
            s = s.Remove(0, 1)
        End While
        While s.Length < len
            s = s.Insert(0, "0")
        End While
        Return s
    End Function

    Private Sub tsmiRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiRead.Click
        read_module(True)
    End Sub
    Private Sub tsmiUpgrade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiUpgrade.Click
        Dim response As String
        Dim frm As New frmUpgradePassword
        Dim ret As DialogResult

        ret = frm.ShowDialog()
        If ret = Windows.Forms.DialogResult.OK Then
            ' An OK dialog result is not enough; the entered text must also match a fixed value
            ' before the command is sent.
            If frm.Pass <> "00000000" Then
                MessageBox.Show("Incorrect password.", "Error", MessageBoxButtons.OK)
                Exit Sub
            End If
            response = SendZaldedorCommand("UPGRD", -1, 3000)
            If Not response.Contains("OK") Then
                MessageBox.Show("Command Error.", "Error", MessageBoxButtons.OK)
                Exit Sub
            End If
            ClosePort()
            Close()
        End If


    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Not frmConnect1 Is Nothing Then
            My.Forms.frmConnect = Nothing
        End If
    End Sub

    Private Sub SerialSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SerialSetting.Load

    End Sub
End Class
