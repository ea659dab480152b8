Imports AI20Module

Public Class ConnectTests
    <Fact>
    Public Sub UsbConnectFindsTheModulesPortAndDisconnectClosesIt()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       Assert.Equal("COM7", main.SerialComm1.PortName)
                       Assert.Equal(2.0F, DataConfig.ModuleVersion)
                       Assert.True(main.tsmiWrite.Enabled)
                       ' Once connected, the same button disconnects: it closes the port and turns
                       ' its text back to Connect.
                       main.tsbCon.PerformClick()
                       Assert.False(main.SerialComm1.IsOpen)
                       Assert.Equal("Connect", main.tsbCon.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SerialConnectUsesThePortAndStationOfTheSetup()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM3", usb:=False, station:=5)
                       stub.Start()
                       Dim main As frmMain = StartProgram()
                       SetUpSerial(main, "3", "5")
                       Assert.True(Connect(main), main.tsslblstatus.Text)
                       Assert.Equal("COM3", main.SerialComm1.PortName)
                       Assert.Equal(5, main.saveportCfg.StationNo)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongStationGetsNoAnswerAndThePortIsClosed()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM3", usb:=False, station:=5)
                       stub.Start()
                       Dim main As frmMain = StartProgram()
                       SetUpSerial(main, "3", "6")
                       Assert.False(Connect(main))
                       Assert.Equal("Can't Connect Module. Module not Response", main.tsslblstatus.Text)
                       Assert.False(main.SerialComm1.IsOpen)
                       Assert.Empty(stub.Received)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub UsbConnectWithNoModuleListedIsRefused()
        Ui.Run(Sub()
                   Dim main As frmMain = StartProgram()
                   Assert.False(Connect(main))
                   ' With no module listed, the status names the port failure. Only the start of
                   ' the text is checked.
                   Assert.StartsWith("Can't Open Port  (", main.tsslblstatus.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub TwoUsbModulesAreOfferedForTheUserToChoose()
        Ui.Run(Sub()
                   Using first As New ModuleStandIn("COM7"), second As New ModuleStandIn("COM8", serialNumber:="00000002")
                       first.Start()
                       second.Start()
                       Dim main As frmMain = StartProgram()
                       ' Two USB modules make the program offer a choice. The entry for serial
                       ' number 00000002 is picked, so COM8 must be used.
                       Answer(Of frmSelectUSB)(Sub(choice)
                                                   choice.cmbSelect.SelectedIndex = choice.cmbSelect.FindString("AI20-00000002")
                                                   choice.OK_Button.PerformClick()
                                               End Sub)
                       Assert.True(Connect(main), main.tsslblstatus.Text)
                       Assert.Equal("COM8", main.SerialComm1.PortName)
                       Assert.Equal("00000002", main.data.SerialNumber)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ConnectRefusesAnotherModelAndAVersionBelow12()
        ' Each version text gets a fresh program: AI30 is another model, and AI20 V1.1 is refused
        ' as too old.
        For Each version As String In {"AI30 V2.0", "AI20 V1.1"}
            Ui.Run(Sub()
                       Using stub As New ModuleStandIn("COM7", version:=version)
                           stub.Start()
                           Dim main As frmMain = StartProgram()
                           Dim messages As New List(Of String)
                           AnswerMessage("OK", messages)
                           Assert.False(Connect(main))
                           Assert.False(main.SerialComm1.IsOpen)
                           ' Exactly one message box is shown and answered OK, and its text names
                           ' the reason.
                           Assert.Equal(If(version.StartsWith("AI30"), "This module isn't AI20.",
                                           "This software isn't support this product version(1.1)."), messages.Single())
                       End Using
                   End Sub)
        Next
    End Sub

    <Fact>
    Public Sub SetupRefusesAStationOutOfRange()
        Ui.Run(Sub()
                   Dim main As frmMain = StartProgram()
                   Dim messages As New List(Of String)
                   Dim station As String = Nothing
                   Answer(Of frmConnect)(Sub(setup)
                                             setup.cmbTypCon.SelectedIndex = 1
                                             AnswerMessage("OK", messages)
                                             setup.cmbStation.Text = "255"
                                             ' Losing focus checks the typed station. 255 is out
                                             ' of range, so a message is shown and the box goes
                                             ' back to 1.
                                             Raise(setup.cmbStation, "OnLostFocus", EventArgs.Empty)
                                             station = setup.cmbStation.Text
                                             setup.OK_Button.PerformClick()
                                         End Sub)
                   main.tsmiSetup.PerformClick()
                   Assert.Equal("Station out of range. Please Insert Station and then Try again.", messages.Single())
                   Assert.Equal("1", station)
               End Sub)
    End Sub
End Class
