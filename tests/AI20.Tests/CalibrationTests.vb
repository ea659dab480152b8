Imports AI20Module

''' <summary>
''' Runs the calibration dialog against a ModuleStandIn and checks three things: the module's zero
''' register at &amp;H230 and span register at &amp;H22C, what the main window keeps in data.AiData,
''' and whether the save command SVCR is sent. Zero and span change in the module as soon as they
''' are stepped, or typed and confirmed with Enter. On close a message asks whether to keep them: No
''' puts back the old values, and Yes sends SVCR. The last command is checked with RREG commands
''' skipped, so the live-value reads made while the dialog is open do not hide it.
''' </summary>
Public Class CalibrationTests
    ''' <summary>
    ''' The dialog is answered between two of its own reads (its timer is off while it reads).
    ''' </summary>
    Private Shared Sub Calibrate(ByVal act As Action(Of frmAiCalibrate))
        ' The predicate waits for a frmAiCalibrate whose timer is running, not just any open form
        ' of that type.
        Answer(Function(form) TypeOf form Is frmAiCalibrate AndAlso CType(form, frmAiCalibrate).tmrValue.Enabled,
               Sub(form) act(CType(form, frmAiCalibrate)))
    End Sub

    <Fact>
    Public Sub StepsRaiseZeroAndSpanInTheModuleAndNoRestoresTheOldValues()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       ' Where "." groups digits, the dialog still reads its own "0.5000" as a half.
                       Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                       Dim main As frmMain = StartConnected(stub)
                       Dim zero, span As Single
                       Dim value As String = Nothing
                       Calibrate(Sub(dialog)
                                     ' Two steps of 0.5 raise the zero from 0 to 1, and one step
                                     ' of 2 raises the span from 0 to 2.
                                     dialog.nudZero.Value = 0.5D
                                     dialog.btnIncreZero.PerformClick()
                                     dialog.btnIncreZero.PerformClick()
                                     dialog.nudSpan.Value = 2
                                     dialog.btnIncreSpan.PerformClick()
                                     zero = stub.GetSingle(&H230)
                                     span = stub.GetSingle(&H22C)
                                     value = dialog.txtValue.Text
                                     ' Queued before the close, so the save question is answered
                                     ' No, which must return both registers to 0 and send no SVCR.
                                     AnswerMessage("No")
                                     dialog.btnClose.PerformClick()
                                 End Sub)
                       main.tsmiSetting.PerformClick()
                       ' With both steps in place, the input of 12 gives 4 + 7 * 16 / 17 = 4 +
                       ' 6.5882, shown to four decimals.
                       Assert.Equal({1.0F, 2.0F}, {zero, span})
                       ' 4 + (12 - (4 + 1)) * (20 - 4) / ((20 + 2) - (4 + 1))
                       Assert.Equal("10.5882", value)
                       Assert.Equal({0.0F, 0.0F}, {stub.GetSingle(&H230), stub.GetSingle(&H22C)})
                       Assert.Equal({0.0F, 0.0F}, {main.data.AiData.Zero, main.data.AiData.Span})
                       Assert.DoesNotContain("SVCR", stub.Received)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ValuesTypedWithEnterAreSavedWithYes()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       Calibrate(Sub(dialog)
                                     ' Setting Text raises no key event, so Enter is raised by
                                     ' hand to make the dialog take the typed span.
                                     dialog.txtSpan.Text = "-0.5"
                                     Raise(dialog.txtSpan, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                     AnswerMessage("Yes")
                                     dialog.btnClose.PerformClick()
                                 End Sub)
                       main.tsmiSetting.PerformClick()
                       Assert.Equal(-0.5F, stub.GetSingle(&H22C))
                       Assert.Equal(-0.5F, main.data.AiData.Span)
                       ' Yes leaves -0.5 in both the module and data.AiData, and SVCR is the last
                       ' command other than a register read.
                       Assert.Equal("SVCR", stub.Received.Last(Function(command) Not command.StartsWith("RREG")))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub APartNumberNeitherStopsTheLiveValueNorTheClose()
        Ui.Run(Sub()
                   Using stub As New ModuleStandIn("COM7")
                       Dim main As frmMain = StartConnected(stub)
                       Dim restarted As Boolean
                       Calibrate(Sub(dialog)
                                     dialog.nudZero.Value = 1
                                     dialog.btnIncreZero.PerformClick()
                                     ' A lone minus sign is no number, and the Enter on it must
                                     ' not leave the live-value timer stopped.
                                     dialog.txtZero.Text = "-"
                                     Raise(dialog.txtZero, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                     restarted = dialog.tmrValue.Enabled
                                     AnswerMessage("Yes")
                                     dialog.btnClose.PerformClick()
                                 End Sub)
                       main.tsmiSetting.PerformClick()
                       Assert.True(restarted)
                       ' With no number in the box, the close takes the zero the module holds.
                       Assert.Equal(1.0F, main.data.AiData.Zero)
                       Assert.Equal("SVCR", stub.Received.Last(Function(command) Not command.StartsWith("RREG")))
                   End Using
               End Sub)
    End Sub
End Class
