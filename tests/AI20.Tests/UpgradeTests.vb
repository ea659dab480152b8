Imports AI20Module

Public Class UpgradeTests
    <Fact>
    Public Sub AWrongPasswordIsRefusedAndTheRightOneSendsUpgrdAndCloses()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       Dim messages As New List(Of String)
                       ' The wrong password goes first, so that pass can check that the main
                       ' window stays open before the right one closes it.
                       For Each password As String In {"12345678", "00000000"}
                           ' Answer is set up before the menu click because that click opens the
                           ' modal dialog and does not return until the dialog is answered.
                           Answer(Of frmUpgradePassword)(Sub(dialog)
                                                             dialog.txtPass.Text = password
                                                             dialog.btnOk.PerformClick()
                                                         End Sub)
                           ' Only the refused password is expected to bring up a message box.
                           If password <> "00000000" Then AnswerMessage("OK", messages)
                           main.tsmiUpgrade.PerformClick()
                           If password <> "00000000" Then
                               Assert.Equal("Incorrect password.", messages.Single())
                               Assert.DoesNotContain("UPGRD", stub.Received)
                               Assert.True(main.Visible)
                           End If
                       Next
                       ' After the right password, the last command sent should be UPGRD, the port
                       ' should be closed and the main window disposed.
                       Assert.Equal("UPGRD", stub.Received.Last())
                       Assert.False(main.SerialComm1.IsOpen)
                       Assert.True(main.IsDisposed)
                   End Using
               End Sub)
    End Sub
End Class
