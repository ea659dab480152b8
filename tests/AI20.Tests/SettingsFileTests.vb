Imports System.IO

''' <summary>
''' Saves the program's settings to a .SC20 file and opens it again through the File menu.
''' AnswerFile names the path for the save or open dialog that follows. The first test changes the
''' port and AI settings between save and open, so the open must bring back the saved ones,
''' including the unit shown on the AI panel. The second test spoils a saved file by changing its
''' FileType line or its Point value. Each spoiled file must be refused with the status Not
''' Successful Load File., and a name set after the save must stay.
''' </summary>
Public Class SettingsFileTests
    <Fact>
    Public Sub SaveThenOpenRestoresThePortAndAiSettingsShown()
        Ui.Run(Sub()
                   Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".SC20")
                   Dim main As frmMain = StartProgram()
                   main.SerialSetting.station = 12
                   main.SerialSetting.Parity = PortConfig.enmParity.Even
                   With main.ConfigAi.aiData
                       ' Setting AiType in Direct mode to the 0-10 V type is what later reads back
                       ' as typeIndex.
                       .AiType(clsAiData.enmTypeMode.Direct) = clsAiData.enmAiType._0q10V
                       .AiName = "Tank 1 [%]"
                       .Unit = "m3"
                       .Point = 2
                       .MaxScal = 12.5F
                   End With
                   AnswerFile(path, "Save")
                   main.tsmiSave.PerformClick()

                   main.SerialSetting.station = 1
                   main.ConfigAi.aiData.typeIndex = 0
                   main.ConfigAi.aiData.AiName = "Other"
                   AnswerFile(path, "Open")
                   main.tsmiOpen.PerformClick()

                   Assert.Equal(12, main.SerialSetting.station)
                   Assert.Equal(PortConfig.enmParity.Even, main.data.PortConfig.Parity)
                   With main.ConfigAi.aiData
                       Assert.Equal(CInt(clsAiData.enmAiType._0q10V), .typeIndex)
                       Assert.Equal({"Tank 1 [%]", "m3"}, {.AiName, .Unit})
                       Assert.Equal(2, .Point)
                       Assert.Equal(12.5F, .MaxScal)
                   End With
                   Assert.Equal("m3", main.ConfigAi.AiUnit)
                   File.Delete(path)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenRefusesAnotherKindOfFileAndAValueThatDoesNotParse()
        Ui.Run(Sub()
                   Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".SC20")
                   Dim main As frmMain = StartProgram()
                   AnswerFile(path, "Save")
                   main.tsmiSave.PerformClick()
                   Dim saved As String = File.ReadAllText(path)
                   main.ConfigAi.aiData.AiName = "Kept"
                   ' The first text changes the saved FileType=ProgramConfig line to another kind
                   ' of file. The second puts x before the saved Point value, so it no longer
                   ' parses.
                   For Each text As String In {saved.Replace("FileType=ProgramConfig", "FileType=InitialFile"),
                                               saved.Replace("Point=", "Point=x")}
                       File.WriteAllText(path, text)
                       AnswerFile(path, "Open")
                       main.tsmiOpen.PerformClick()
                       Assert.Equal("Not Successful Load File.", main.tsslblstatus.Text)
                       Assert.Equal("Kept", main.ConfigAi.aiData.AiName)
                   Next
                   File.Delete(path)
               End Sub)
    End Sub
End Class
