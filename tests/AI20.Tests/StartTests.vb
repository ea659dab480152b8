Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub FirstStartWritesSettingsFileAndSecondStartShowsThem()
        Ui.Run(Sub()
                   Dim main As frmMain = StartProgram()
                   Assert.Equal("Zaldedor AI20 Utility", main.Text)
                   Assert.Equal("Connect", main.tsbCon.Text)
                   main.saveportCfg.StationNo = 9
                   main.Close()
                   Assert.Contains("StationNo=9", File.ReadAllText(SettingsFile))

                   main = StartProgram(keepSettings:=True)
                   Assert.Equal(9, main.saveportCfg.StationNo)
               End Sub)
    End Sub
End Class
