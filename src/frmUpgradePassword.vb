''' <summary>
''' Collects the upgrade password. Typing any text enables OK, and OK copies the text box into Pass,
''' which the caller reads after ShowDialog returns.
''' </summary>
Public Class frmUpgradePassword
    Dim mPass As String = ""
    Public Property Pass() As String
        Get
            Return mPass
        End Get
        Set(ByVal value As String)
            mPass = value
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        mPass = txtPass.Text
    End Sub

    Private Sub txtPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPass.TextChanged
        Dim mysender As TextBox = sender
        If mysender Is Nothing Then Exit Sub
        btnOk.Enabled = True
    End Sub
End Class
