Imports System.IO
Imports AI20Module

''' <summary>
''' Checks both ways the program ends. The Exit menu closes the port, disposes the main window and
''' saves the port to the settings file. A /u= argument runs AI20.exe under mono as its own process,
''' which must exit within 30 seconds. The file named by MSIEXEC_LOG must then hold /x followed by
''' the key passed after /u=.
''' </summary>
Public Class ExitTests
    <Fact>
    Public Sub ExitClosesThePortSavesTheSettingsAndEnds()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       main.tsmiExit.PerformClick()
                       Assert.False(main.SerialComm1.IsOpen)
                       Assert.True(main.IsDisposed)
                       Assert.Contains("Comm=7", File.ReadAllText(SettingsFile))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub UninstallArgumentRunsTheUninstallerAndEndsWithoutAWindow()
        Dim log As String = Path.GetTempFileName()
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(frmMain.GetAppPath(), "AI20.exe") & """ /u={0A1B-KEY}") With {.UseShellExecute = False}
        start.EnvironmentVariables("MSIEXEC_LOG") = log
        Using program As Process = Process.Start(start)
            Assert.True(program.WaitForExit(30000))
        End Using
        Assert.Equal("/x {0A1B-KEY}", File.ReadAllText(log).Trim())
        File.Delete(log)
    End Sub
End Class
