Imports System.IO

''' <summary>
''' Starts the program twice on the same settings file. Closing the first run writes the serial
''' connection type and station 9 to SettingsFile. The second run, started with keepSettings:=True,
''' must then show both in the connection setup dialog.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub FirstStartWritesSettingsFileAndSecondStartShowsThem()
        Ui.Run(Sub()
                   Dim main As frmMain = StartProgram()
                   Assert.Equal("Zaldedor AI20 Utility", main.Text)
                   Assert.Equal("Connect", main.tsbCon.Text)
                   main.saveportCfg.TypCon = PortConfig.enmTypCon.Serial
                   main.saveportCfg.StationNo = 9
                   main.Close()
                   Assert.Contains("StationNo=9", File.ReadAllText(SettingsFile))

                   main = StartProgram(keepSettings:=True)
                   Dim shown As String() = Nothing
                   Answer(Of frmConnect)(Sub(setup)
                                             shown = {setup.cmbTypCon.Text, setup.cmbStation.Text}
                                             setup.OK_Button.PerformClick()
                                         End Sub)
                   main.tsmiSetup.PerformClick()
                   Assert.Equal({"Serial", "9"}, shown)
               End Sub)
    End Sub
End Class
