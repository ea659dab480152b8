Imports AI20Module

Public Class ModuleTests
    <Fact>
    Public Sub ReadModuleShowsTheModulesSettingsValueAndSerialNumber()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7", serialNumber:="12345678", input:=16)
                       Dim main As frmMain = StartConnected(stub)
                       ' The input of 8, set after connecting, replaces the 16 read at connect, so
                       ' the value shown must come from this read.
                       stub.Input = 8
                       ' Station 3 and unit uA change only in the registers, so the screen must
                       ' pick them up from the read.
                       stub.Registers(&H11C) = 3
                       stub.PutText(&H20C, "uA", 10)
                       main.tsmiRead.PerformClick()
                       Assert.Equal("8.000", main.ConfigAi.lbl_aiValue.Text)
                       Assert.Equal("uA", main.ConfigAi.AiUnit)
                       Assert.Equal("4 - 20mA", main.ConfigAi.AiType)
                       Assert.Equal(3, main.SerialSetting.station)
                       Assert.Equal("12345678", main.data.SerialNumber)
                       Assert.Equal(25.0F, main.data.AiData.Ambient)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ValuesBeyondTheInputRangeShowAsOvrAndUdr()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7", input:=25)
                       Dim main As frmMain = StartConnected(stub)
                       ' For the default 4-20 mA type, 25 is above the input range and shows as
                       ' OVR at connect, while 3 is below it and shows as UDR.
                       Assert.Equal("OVR", main.ConfigAi.lbl_aiValue.Text)
                       stub.Input = 3
                       main.tsbRead.PerformClick()
                       Assert.Equal("UDR", main.ConfigAi.lbl_aiValue.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub WriteModulePutsTheScreensAiSettingsIntoTheModuleAndTheyReadBackAfterItsReboot()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7", input:=5)
                       ' Decimals 2, type code 46, input range 0 to 10, span -0.25 and zero 0.5
                       ' are set before connecting, so the program reads them as the module's own.
                       stub.Registers(&H216) = 2
                       stub.Registers(&H217) = 46
                       stub.PutSingle(&H218, 10)
                       stub.PutSingle(&H21C, 0)
                       stub.PutSingle(&H22C, -0.25F)
                       stub.PutSingle(&H230, 0.5F)
                       Dim main As frmMain = StartConnected(stub)
                       ' Only these change on the screen; type, decimals and calibration stay as read.
                       main.ConfigAi.aiData.AiName = "Tank"
                       main.ConfigAi.aiData.MinScal = 0
                       main.ConfigAi.aiData.MaxScal = 200
                       Dim messages As New List(Of String)
                       ' Both answers are queued before the write: the question is answered with
                       ' Write and the closing message with OK.
                       Answer(Of frmQuestion)(Sub(question) question.btnWrite.PerformClick())
                       AnswerMessage("OK", messages)
                       main.tsbWrite.PerformClick()

                       Assert.Equal("Successfully. Write Module.", messages.Single())
                       ' The write ends with a reboot command, and the unchanged type, decimals
                       ' and calibration must be written back exactly as read.
                       Assert.Equal("RSTSYS", stub.Received.Last(Function(command) Not command.StartsWith("RREG")))
                       Assert.Equal("Tank", stub.GetText(&H200, 12))
                       Assert.Equal(200.0F, stub.GetSingle(&H220))
                       Assert.Equal({2, 46}, {CInt(stub.Registers(&H216)), CInt(stub.Registers(&H217))})
                       Assert.Equal({-0.25F, 0.5F}, {stub.GetSingle(&H22C), stub.GetSingle(&H230)})
                       Assert.True(main.SerialComm1.IsOpen)

                       ' The type is cleared on the screen before reading, so the read must
                       ' restore type 46 from the module.
                       main.ConfigAi.aiData.typeIndex = 0
                       main.tsbRead.PerformClick()
                       With main.ConfigAi.aiData
                           Assert.Equal(46, .AiType(clsAiData.enmTypeMode.Module_))
                           Assert.Equal(2, .Point)
                           Assert.Equal(200.0F, .MaxScal)
                           Assert.Equal(0.5F, .Zero)
                       End With
                       ' This follows the calibration tests' formula: (5 - (0 + 0.5)) * 10 / ((10
                       ' - 0.25) - 0.5) = 4.865 on the 0 to 10 range. Scaled to 0 to 200 that
                       ' gives 97.297, shown with 2 decimals as 97.30.
                       Assert.Equal("97.30", main.ConfigAi.lbl_aiValue.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub PortSettingsWrittenOverSerialTakeEffectAfterTheReboot()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM3", usb:=False, station:=5)
                       stub.Start()
                       Dim main As frmMain = StartProgram()
                       SetUpSerial(main, "3", "5")
                       Assert.True(Connect(main))
                       With main.SerialSetting
                           ' Index 12 gives station 12, and the other indexes are the list
                           ' positions that end up in the registers.
                           .cmbSetStation.SelectedIndex = 12
                           .cmbSetBaudRate.SelectedIndex = 2
                           .cmbSetDataBit.SelectedIndex = 1
                           ' The parity list is checked as it stands, with Odd twice, so index 2
                           ' is the one that picks Even.
                           Assert.Equal({"Odd", "Odd", "Even"}, .cmbSetParity.Items.Cast(Of String)())
                           .cmbSetParity.SelectedIndex = 2
                           .cmbSetStopBit.SelectedIndex = 1
                       End With
                       Answer(Of frmQuestion)(Sub(question) question.btnWrite.PerformClick())
                       AnswerMessage("OK")
                       main.tsbWrite.PerformClick()

                       Assert.Equal({12, 2, 1, 2, 1, 0}, stub.Registers.Skip(&H11C).Take(6).Select(Function(b) CInt(b)))
                       Assert.Equal(12, stub.Station)
                       ' The screen is changed back before reading, so the read must restore
                       ' station 12, and data bits index 1 shown as 7 with Even.
                       main.SerialSetting.station = 1
                       main.SerialSetting.cmbSetDataBit.SelectedIndex = 0
                       main.tsbRead.PerformClick()
                       Assert.Equal(12, main.SerialSetting.station)
                       Assert.Equal("7 Even", main.SerialSetting.cmbSetDataBit.Text & " " & main.SerialSetting.cmbSetParity.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RebootRestartsTheModuleAndReopensThePort()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       Dim messages As New List(Of String)
                       AnswerMessage("OK", messages)
                       ' Reboot must send RSTSYS as its very last command and leave the port open,
                       ' and a read of the new input 4 must still work.
                       main.tsmiReboot.PerformClick()
                       Assert.Equal("Successfully. Reboot Module.", messages.Single())
                       Assert.Equal("RSTSYS", stub.Received.Last())
                       Assert.True(main.SerialComm1.IsOpen)
                       stub.Input = 4
                       main.tsbRead.PerformClick()
                       Assert.Equal("4.000", main.ConfigAi.lbl_aiValue.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoReadUpdatesTheValueAndStopUnlocksTheControls()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       ' The interval is half a second, and WaitFor allows up to 5000 ms for the
                       ' timer to show the new 18.5 input.
                       main.nudInterval.Value = 0.5D
                       main.BtnAutoRead.PerformClick()
                       Assert.Equal("Stop", main.BtnAutoRead.Text)
                       ' While auto read runs, both the station box and the menu strip are locked.
                       Assert.False(main.SerialSetting.cmbSetStation.Enabled)
                       Assert.False(main.msp1.Enabled)
                       stub.Input = 18.5F
                       Assert.True(WaitFor(Function() main.ConfigAi.lbl_aiValue.Text = "18.500", 5000))
                       main.BtnAutoRead.PerformClick()
                       Assert.Equal("Auto Read", main.BtnAutoRead.Text)
                       Assert.True(main.SerialSetting.cmbSetStation.Enabled)
                       Assert.True(main.msp1.Enabled)
                       ' Stop turns autoReadTmr off as well as changing the button text.
                       Assert.False(main.autoReadTmr.Enabled)
                   End Using
               End Sub)
    End Sub
End Class
