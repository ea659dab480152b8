Imports AI20Module

Public Class HelpAboutTests
    <Fact>
    Public Sub AboutShowsTheProgramsAndTheModulesVersionAndSerialNumber()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7", serialNumber:="AB123456", version:="AI20 V2.3")
                       Dim main As frmMain = StartConnected(stub)
                       Dim shown As String() = Nothing
                       ' The handler is set before the menu click because the About box opens
                       ' modally, so the click returns only after the timer-driven answer has read
                       ' the labels and pressed OK.
                       Answer(Of frmAbout)(Sub(about)
                                               shown = {about.lblVersion.Text, about.lblProductver.Text, about.lblSerialNum.Text}
                                               about.OK_Button.PerformClick()
                                           End Sub)
                       main.tsmiAbout.PerformClick()
                       Assert.Equal({"Version : 2.1.0", "Module Version : 2.3", "Serial Number : AB123456"}, shown)
                   End Using
               End Sub)
    End Sub
End Class
