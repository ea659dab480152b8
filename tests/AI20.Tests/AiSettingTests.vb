''' <summary>
''' Drives the AI settings dialog through the main window and checks what it leaves in
''' main.ConfigAi.aiData. Each dialog is answered by the action handed to Answer before the link
''' click that opens it, so Answer must come before OpenSetting. PickType raises the commit event by
''' hand after setting the index, because a SelectedIndex set in code does not raise
''' SelectionChangeCommitted, and that commit is what fills in the type's defaults. OK keeps the
''' chosen type, its defaults and the typed fields, while Cancel leaves them as they were.
''' </summary>
Public Class AiSettingTests
    ''' <summary>Picks a type in the dialog's list as a user does, which fills in its defaults.</summary>
    Private Shared Sub PickType(ByVal dialog As frmAISetting, ByVal type As clsAiData.enmAiType)
        dialog.cmbAiType.SelectedIndex = type
        Raise(dialog.cmbAiType, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    Private Shared Sub OpenSetting(ByVal main As frmMain)
        Raise(main.ConfigAi.llblSetting, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(main.ConfigAi.llblSetting.Links(0)))
    End Sub

    <Fact>
    Public Sub OkStoresTheChosenTypeWithItsSettingsAndCancelStoresNothing()
        Ui.Run(Sub()
                   Dim main As frmMain = StartProgram()
                   Answer(Of frmAISetting)(Sub(dialog)
                                               PickType(dialog, clsAiData.enmAiType._4q20mA)
                                               dialog.txtAiName.Text = "Flow"
                                               dialog.nudAiPoint.Value = 2
                                               dialog.txtAiMaxScal.Text = "250"
                                               dialog.BtnOk.PerformClick()
                                           End Sub)
                   OpenSetting(main)
                   With main.ConfigAi.aiData
                       Assert.Equal(CInt(clsAiData.enmAiType._4q20mA), .typeIndex)
                       Assert.Equal({"Flow", "mA"}, {.AiName, .Unit})
                       Assert.Equal(2, .Point)
                       ' Picking 4-20 mA fills in MinIn 4, MaxIn 20 and MinScal 4, while MaxScal
                       ' keeps the 250 typed over its default.
                       Assert.Equal({4.0F, 20.0F, 4.0F, 250.0F}, {.MinIn, .MaxIn, .MinScal, .MaxScal})
                   End With

                   Answer(Of frmAISetting)(Sub(dialog)
                                               PickType(dialog, clsAiData.enmAiType._0q10V)
                                               dialog.txtAiName.Text = "Level"
                                               dialog.btnCancel.PerformClick()
                                           End Sub)
                   OpenSetting(main)
                   With main.ConfigAi.aiData
                       ' The cancelled 0-10 V pick and the name Level leave no trace, so the first
                       ' dialog's values still stand.
                       Assert.Equal(CInt(clsAiData.enmAiType._4q20mA), .typeIndex)
                       Assert.Equal("Flow", .AiName)
                       Assert.Equal(250.0F, .MaxScal)
                   End With
               End Sub)
    End Sub
End Class
