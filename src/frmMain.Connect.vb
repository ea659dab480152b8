' Connects to and disconnects from the module, reads its analog input and counter values, and
' handles the form events around them. Connecting opens a USB or serial link and asks the module
' for its model and version string. It checks both against DataConfig, and only then loads the
' module configuration and switches the UI to the connected state. Auto read runs a timer whose
' tick calls read_all_value, which writes the formatted reading into ConfigAi.AIvalue. Counter
' access goes through read_counter, write_counter and clear_ovf, which all send a named command
' with a two-digit channel and keep the reply text after ">".
Imports System.IO.Ports

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the connection based on the button caption: "Connect" opens and verifies a link, and
    ''' "Disconnect" closes the port. It returns True only when a supported module was verified.
    ''' Every early Exit Function and the disconnect path return the default False, so the caller
    ''' skips read_module. The outer Finally re-enables PnlBase and restores the cursor on every
    ''' path, including the early Returns.
    ''' </summary>
    Private Function Connecting() As Boolean
        Try
            Dim response As String
            Dim modelEnd As Integer
            Dim prod_version As Single
            Dim sversion() As String
            Dim version As String
            Dim sv As String
            Me.Cursor = Cursors.WaitCursor
            ' The panel stays disabled for the whole attempt so the user can't start another
            ' action while the port is being opened and queried.
            PnlBase.Enabled = False
            If tsbCon.Text = "Connect" Then
                ' Index 1 needs both a selected comm port and a numeric station before the scan.
                ' Index 0 opens the USB port instead. Any other index goes straight to the
                ' baud-rate scan without the station check.
                If (frmConnect1.cmbTypCon.SelectedIndex = 1 And frmConnect1.cmbComm.SelectedIndex = -1) Then
                    MessageBox.Show("Please Select Commport and Then Try Again.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                ElseIf frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                    If Not OpenUSBPort() Then Return False
                Else
                    If frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                        If Not IsNumeric(frmConnect1.cmbStation.Text) Then
                            MessageBox.Show("Station Incorrect. Please Insert Station and then Try again.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return False
                        End If
                    End If
                    If Not ScanBaudRateManual() Then Return False
                End If

                response = String.Empty
                'SendCommand to check the Model type and Product Version
                response = SendCommand("R", "01040010", -1, -1)
                ' An empty reply means nothing answered. The port is closed so the next Connect
                ' starts again from a closed port.
                If response = String.Empty Then
                    MessageBox.Show("Module is not response.", "Error! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ClosePort()
                    Exit Function
                End If
                response = clsFunc.HexSubStr(response, 0, 16)
                ' The reply is expected as the model name, then " V", then the version. For "XX
                ' V2.3", modelEnd is 2, the model is "XX" and the version is "2.3". The first "
                ' V" in any case splits the two parts.
                modelEnd = response.IndexOf(" V", StringComparison.CurrentCultureIgnoreCase)
                If modelEnd = -1 Then
                    'If Not check the product version and the Layer model
                    'we stop the Connecting process here
                    MessageBox.Show("Can't read product version.", "Error! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ClosePort()
                    Exit Function
                End If
                ' The model part is trimmed and compared case-insensitively with DataConfig.Model.
                ' A mismatch closes the port before anything else is read from the module.
                If String.Compare(response.Substring(0, modelEnd).Trim, DataConfig.Model, True) <> 0 Then
                    ' If Not check the product version and the Layer model
                    'we stop the Connecting process here
                    MessageBox.Show("This module isn't " & DataConfig.Model & ".", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ClosePort()
                    Exit Function
                End If
                ' Adding 2 skips the two characters of " V", so "XX V2.3" leaves "2.3".
                version = response.Substring(modelEnd + 2).Trim
                sversion = version.Split("."c)
                ' Every dot-separated part must be numeric, so "2.3a" is rejected here before any
                ' parsing happens.
                For Each sv In sversion
                    If Not IsNumeric(sv) Then
                        MessageBox.Show("Product version isn't numeric.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ClosePort()
                        Exit Function
                    End If
                Next
                prod_version = 0
                ' Only the first two parts are used, parsed with the invariant culture so "." is
                ' the decimal separator on any locale; "2.30.1" gives 2.3. A version with no dot
                ' makes sversion(1) throw, and the outer Catch then closes the port and shows the
                ' message.
                prod_version = Single.Parse(sversion(0) & "." & sversion(1), System.Globalization.CultureInfo.InvariantCulture)
                ' Versions 1.2 through 2.3 connect with DataBitEn True. Anything above 2.3, for
                ' example 2.4, connects with SerialSetting.NotSupport7None set and DataBitEn
                ' False. Anything below 1.2, for example 1.1, is refused.
                If prod_version >= 1.2 Then
                    If prod_version <= 2.3 Then
                        DataConfig.ModuleVersion = prod_version
                        ' ModuleVersion is stored before ReadModuleConfig runs, and the controls
                        ' are refreshed and switched to the connected display after it.
                        ReadModuleConfig()
                        RefreshControl(True, True)
                        DisplayConON(True)
                        DataConfig.DataBitEn = True
                        Return True
                    Else
                        SerialSetting.NotSupport7None = True
                        DataConfig.ModuleVersion = prod_version
                        ReadModuleConfig()
                        RefreshControl(True, True)
                        DisplayConON(True)
                        DataConfig.DataBitEn = False
                        Return True
                    End If
                Else
                    MessageBox.Show("This software isn't support this product version(" & version & ").", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Reached only for versions below 1.2; the function then ends and returns False.
                ClosePort()

            ElseIf tsbCon.Text = "Disconnect" Then
                Try
                    ' When closing fails with Err.Number 57, Close is tried once more. Other
                    ' errors are shown, but the display is still switched to disconnected
                    ' afterwards.
                    If SerialComm1.IsOpen Then SerialComm1.Close()
                Catch exp As Exception When Err.Number = 57
                    SerialComm1.Close()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error! Port Close - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                DisplayConON(False)
            End If
        Catch exp As Exception
            ' For any unexpected error, this closes the port. The Finally then always resets the
            ' display to disconnected and reports the original exception in a box and in the
            ' status strip, even if closing threw.
            Try
                If SerialComm1.IsOpen Then SerialComm1.Close()
            Catch excp As Exception When Err.Number = 57
                SerialComm1.Close()
            Catch e As Exception
                MessageBox.Show(e.Message, "Error! Port Close - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                DisplayConON(False)
                MessageBox.Show(exp.Message, "Error! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ShowTssl(exp.Message)
            End Try
        Finally
            PnlBase.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' The module settings are read only after a successful connect, and the monitor tab is
    ''' selected whatever the outcome.
    ''' </summary>
    Private Sub tsbCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCon.Click
        If Me.Connecting() Then
            read_module(False)
        End If
        tabctrl.SelectTab("tabMonitor")
    End Sub
    ''' <summary>
    ''' Closes the serial port without raising. A failure with Err.Number 57 gets one more close
    ''' attempt, and any remaining error goes to the status strip rather than a message box.
    ''' </summary>
    Private Sub ClosePort()
        Try
            If SerialComm1.IsOpen Then SerialComm1.Close()
        Catch exp As Exception When Err.Number = 57
            Try
                If SerialComm1.IsOpen Then SerialComm1.Close()
            Catch ex As Exception
                ShowTssl("Error! Sub ClosePort : " & ex.Message)
            End Try
        Catch ex As Exception
            ShowTssl("Error! Sub ClosePort : " & ex.Message)
        End Try
    End Sub

    Private Sub tsmiSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetup.Click

        ' Opens the connection settings dialog modally; its combo boxes are what Connecting reads.
        If frmConnect1 Is Nothing Then Exit Sub
        frmConnect1.ShowDialog()

    End Sub


    ''' <summary>
    ''' Shows the calibration dialog over data.AiData and copies the zero and span it ends with back
    ''' into data.AiData. tmrClr's interval is saved, set to 500 ms while the dialog is open, then
    ''' restored. The timer is left disabled afterwards whatever its earlier state.
    ''' </summary>
    Private Sub analog_input_calibration()
        Dim frmAiCal As New frmAiCalibrate(data.AiData)
        Dim tmr_int As Integer

        tmr_int = tmrClr.Interval
        tmrClr.Enabled = False
        tmrClr.Interval = 500
        frmAiCal.ShowDialog()

        data.AiData.Zero = frmAiCal.zeroval
        data.AiData.Span = frmAiCal.spanval
        frmAiCal.Dispose()
        If tmrClr.Enabled Then tmrClr.Stop()
        tmrClr.Enabled = False
        tmrClr.Interval = tmr_int
    End Sub

    ''' <summary>
    ''' Toggles auto read. Starting reads the module settings and does one immediate read with a
    ''' timeout of half the interval, then starts autoReadTmr at the full interval. For 1.5 s that
    ''' gives a 750 ms timeout and a 1500 ms timer. While it runs, the toolbar, menu, interval box
    ''' and serial setting controls are disabled so settings can't change mid-poll, and stopping
    ''' re-enables them.
    ''' </summary>
    Private Sub BtnAutoRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAutoRead.Click
        Dim BtnAutoR As Button = CType(sender, Button)
        Dim read_interval As Single
        Dim menu As ToolStripMenuItem
        Dim counter As Int16

        ' All menu check marks are cleared before the toggle.
        For Each menu In msp1.Items
            menu.Checked = False
        Next
        If tsmiCommunication.Selected Then
            counter = 0
            tsmiCommunication.Checked = False
        End If
        BtnAutoR.Select()
        BtnAutoR.Focus()
        read_interval = nudInterval.Value
        ' autoRead is the shared flag the timer tick reads to decide whether to restart itself.
        If autoRead = False Then
            BtnAutoR.Text = "Stop"
            read_module(True)
            read_all_value(CInt(read_interval * 1000 / 2))
            autoReadTmr.Interval = CInt(1000 * read_interval)
            autoReadTmr.Enabled = True
            nudInterval.Enabled = False
            tspTool.Enabled = False
            msp1.Enabled = False
            autoRead = True
            SerialSetting.cmbProtocol.Enabled = False
            SerialSetting.cmbSetBaudRate.Enabled = False
            SerialSetting.cmbSetDataBit.Enabled = False
            SerialSetting.cmbSetParity.Enabled = False
            SerialSetting.cmbSetStation.Enabled = False
            SerialSetting.cmbSetStopBit.Enabled = False
            ConfigAi.llblSetting.Enabled = False
            tabctrl.TabPages(0).Text = "Monitoring"
        Else
            BtnAutoR.Text = "Auto Read"
            ' autoRead is cleared before the timer stops, so a tick already in progress won't
            ' start the timer again.
            autoRead = False
            autoReadTmr.Stop()
            System.Threading.Thread.Sleep(1)
            autoReadTmr.Enabled = False
            nudInterval.Enabled = True
            tspTool.Enabled = True
            msp1.Enabled = True
            SerialSetting.cmbProtocol.Enabled = True
            SerialSetting.cmbSetBaudRate.Enabled = True
            SerialSetting.cmbSetDataBit.Enabled = True
            SerialSetting.cmbSetParity.Enabled = True
            SerialSetting.cmbSetStation.Enabled = True
            SerialSetting.cmbSetStopBit.Enabled = True
            ConfigAi.llblSetting.Enabled = True
            tabctrl.TabPages(0).Text = "Setting"
        End If
        BtnAutoR.Select()
        BtnAutoR.Focus()

    End Sub

    ''' <summary>
    ''' Forces str to exactly dp decimal places by cutting or padding the text, not by rounding.
    ''' "12.3456" with dp 2 gives "12.34", "12.3" with dp 3 gives "12.300", and "12" with dp 2 gives
    ''' "12.00". With dp 0 any fraction is dropped, so "12.7" gives "12". Only the first two
    ''' dot-separated parts are used.
    ''' </summary>
    Private Function AI_Value_Format(ByVal str As String, ByVal dp As Short) As String
        Dim i As Short = 0
        Dim p_str As String = ""
        Dim fraction_val As String
        Dim int_val As String

        p_str = str
        If p_str.Contains(".") Then
            int_val = ""
            fraction_val = ""
            Dim sub_str() As String = p_str.Split("."c)
            int_val = sub_str(0)
            fraction_val = sub_str(1)
            If dp > 0 Then
                If fraction_val.Length > dp Then
                    fraction_val = fraction_val.Remove(dp)
                Else
                    Do Until fraction_val.Length >= dp
                        fraction_val &= "0"
                    Loop
                End If
                p_str = int_val & "." & fraction_val
            Else
                p_str = int_val
            End If
        Else
            If dp > 0 Then
                p_str &= "."
                For i = 0 To (dp - 1)
                    p_str &= "0"
                Next
            End If
        End If
        Return p_str

    End Function

    ''' <summary>
    ''' Reads the analog input value and then the ambient value, stores each in data.AiData, and
    ''' publishes a display string to ConfigAi.AIvalue. It stops at the first empty reply, leaving
    ''' the earlier stored values and the display unchanged. Only the first read is wrapped against
    ''' exceptions.
    ''' </summary>
    Private Sub read_all_value()
        ' Read Analog Input Value
        Dim response As String = String.Empty
        Dim reg_add As String = String.Empty
        reg_add = AI20Mdl.aiValReg()
        Try
            response = SendCommand("R", reg_add, -1, -1)
        Catch ex As Exception
            response = String.Empty
        End Try
        If response = String.Empty Then Exit Sub
        data.AiData.AiVal = clsFunc.HexSubSng(response, 0, 4)
        ' Ambient Temperature compenstation
        reg_add = AI20Mdl.ambientReg()
        response = SendCommand("R", reg_add, -1, -1)
        If response = String.Empty Then Exit Sub
        data.AiData.Ambient = clsFunc.HexSubSng(response, 0, 4)
        Dim aiValue As String = data.AiData.AiVal.ToString
        ' The value's default text is matched exactly: "9999900" shows "OVR", "-9999900" shows
        ' "UDR", and anything else is formatted.
        Select Case aiValue
            Case "9999900"
                ConfigAi.AIvalue = "OVR"
            Case "-9999900"
                ConfigAi.AIvalue = "UDR"
            Case Else
                ' en-US formatting gives "." as the decimal separator, which AI_Value_Format
                ' splits on. Point sets the number of decimals, so Point 2 uses "F2".
                Dim culture = New System.Globalization.CultureInfo("en-US", False)
                Dim numberFormat As System.Globalization.NumberFormatInfo = culture.NumberFormat
                Dim frmStr As String = "F" & data.AiData.Point.ToString
                Dim tmpStr As String = data.AiData.AiVal.ToString(frmStr, numberFormat)
                tmpStr = AI_Value_Format(tmpStr, data.AiData.Point)
                ConfigAi.AIvalue = tmpStr
                numberFormat = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Works like the overload above, but passes tmo to SendCommand for both reads. The auto-read
    ''' start passes half the interval, and the timer tick passes 500.
    ''' </summary>
    Private Sub read_all_value(ByVal tmo As Integer)
        ' Read Analog Input Value
        Dim response As String = String.Empty
        Dim reg_add As String = String.Empty
        reg_add = AI20Mdl.aiValReg()
        Try
            response = SendCommand("R", reg_add, tmo, -1, -1)
        Catch ex As Exception
            response = String.Empty
        End Try
        If response = String.Empty Then Exit Sub
        data.AiData.AiVal = clsFunc.HexSubSng(response, 0, 4)
        ' Ambient Temperature compenstation
        reg_add = AI20Mdl.ambientReg()
        response = SendCommand("R", reg_add, tmo, -1, -1)
        If response = String.Empty Then Exit Sub
        data.AiData.Ambient = clsFunc.HexSubSng(response, 0, 4)
        Dim aiValue As String = data.AiData.AiVal.ToString
        Select Case aiValue
            Case "9999900"
                ConfigAi.AIvalue = "OVR"
            Case "-9999900"
                ConfigAi.AIvalue = "UDR"
            Case Else
                Dim culture = New System.Globalization.CultureInfo("en-US", False)
                Dim numberFormat As System.Globalization.NumberFormatInfo = culture.NumberFormat
                Dim frmStr As String = "F" & data.AiData.Point.ToString
                Dim tmpStr As String = data.AiData.AiVal.ToString(frmStr, numberFormat)
                tmpStr = AI_Value_Format(tmpStr, data.AiData.Point)
                ConfigAi.AIvalue = tmpStr
                numberFormat = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Reads four counter registers in order and stores each raw reply text in data.Counter. The
    ''' first empty reply stops the sequence, so later fields keep their previous contents.
    ''' </summary>
    Private Sub read_counter_module()
        ' Read Counter
        Dim reg_add As String = String.Empty
        Dim response As String = String.Empty

        ' Upcounter register
        reg_add = AI20Mdl.countup_reg()
        response = SendCommand("R", reg_add, -1, -1)
        If response = String.Empty Then Exit Sub
        data.Counter.countup_reg = response

        ' Downcounter register
        reg_add = AI20Mdl.count_down_reg()
        response = SendCommand("R", reg_add, -1, -1)
        If response = String.Empty Then Exit Sub
        data.Counter.countdown_reg = response

        ' Upcounter & down counter overflow register
        reg_add = AI20Mdl.di_status_reg()
        response = SendCommand("R", reg_add, -1, -1)
        If response = String.Empty Then Exit Sub
        data.Counter.di_reg = response

        ' rate register
        reg_add = AI20Mdl.rate_reg()
        response = SendCommand("R", reg_add, -1, -1)
        If response = String.Empty Then Exit Sub
        data.Counter.rate_reg = response


    End Sub

    ''' <summary>
    ''' The timer is stopped while reading so ticks can't overlap when a read takes longer than the
    ''' interval. It is restarted only if auto read is still on.
    ''' </summary>
    Private Sub autoReadTmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles autoReadTmr.Tick
        Dim Tmr As Timer = CType(sender, Timer)
        Tmr.Stop()
        read_all_value(500)
        If autoRead Then Tmr.Start()

    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Moves the caret to the end of the text with nothing selected after each value change.
    ''' </summary>
    Private Sub nudInterval_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudInterval.ValueChanged
        Dim result As Int32
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        result = nud.Text.Length
        nud.Select(result, 0)
    End Sub

    Private Sub nudInterval_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudInterval.MouseDown
        Dim result As Int32
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        result = nud.Text.Length
        nud.Select(result, 0)
    End Sub

    ''' <summary>
    ''' Reads the "HIUDT" value for one channel. ch is 1-based and sent 0-based, so channel 1
    ''' becomes "0" before chkLen sizes it to 2 characters. The reply text is parsed as hex, so
    ''' "0000001A" returns 26, and an empty reply returns 0.
    ''' </summary>
    Public Function read_uptmo(ByVal ch As Int16) As UInt32
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_uptmo = 0
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("HIUDT", ch_str)
        If resp <> String.Empty Then
            Dim val As UInt32 = Convert.ToUInt32(resp, 16)
            read_uptmo = val
        End If
    End Function

    ''' <summary>
    ''' Same channel conversion and hex parsing as read_uptmo, for the "LMTCNT" command; an empty
    ''' reply returns 0.
    ''' </summary>
    Public Function read_pv(ByVal ch As Int16) As UInt32
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_pv = 0
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("LMTCNT", ch_str)
        If resp <> String.Empty Then
            Dim val As UInt32 = Convert.ToUInt32(resp, 16)
            read_pv = val
        End If
    End Function

    ''' <summary>
    ''' Same pattern for "UPCNT": 1-based channel in, hex reply parsed to an unsigned value, 0 when
    ''' nothing comes back.
    ''' </summary>
    Public Function read_ctu(ByVal ch As Int16) As UInt32
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_ctu = 0
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("UPCNT", ch_str)
        If resp <> String.Empty Then
            Dim val As UInt32 = Convert.ToUInt32(resp, 16)
            read_ctu = val
        End If
    End Function

    ''' <summary>
    ''' Same pattern for "DWNCNT": 1-based channel in, hex reply parsed to an unsigned value, 0 when
    ''' nothing comes back.
    ''' </summary>
    Public Function read_ctd(ByVal ch As Int16) As UInt32
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_ctd = 0
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("DWNCNT", ch_str)
        If resp <> String.Empty Then
            Dim val As UInt32 = Convert.ToUInt32(resp, 16)
            read_ctd = val
        End If
    End Function

    ''' <summary>
    ''' Returns True when the hex reply for "UPOVF" is 1 or more. It returns False for 0 or an empty
    ''' reply.
    ''' </summary>
    Public Function read_upovf(ByVal ch As Int16) As Boolean
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_upovf = False
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("UPOVF", ch_str)
        If resp <> String.Empty Then
            Dim val As Byte = Convert.ToByte(resp, 16)
            If val >= 1 Then Return True Else Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True when the hex reply for "DWNOVF" is 1 or more. It returns False for 0 or an
    ''' empty reply.
    ''' </summary>
    Public Function read_dwnovf(ByVal ch As Int16) As Boolean
        Dim ch_str As String
        Dim resp As String = String.Empty

        read_dwnovf = False
        ch = ch - 1
        ch_str = ch.ToString
        ch_str = chkLen(ch_str, 2)
        resp = read_counter("DWNOVF", ch_str)
        If resp <> String.Empty Then
            Dim val As Byte = Convert.ToByte(resp, 16)

            If val >= 1 Then Return True Else Return False
        End If
    End Function

    Private Sub tsbRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRead.Click
        read_module(True)
    End Sub

    ''' <summary>
    ''' If info contains cmd, returns everything after the first "&gt;"; for example,
    ''' "UPCNT&gt;0000001A" gives "0000001A". With no "&gt;", IndexOf gives -1 and the whole of info
    ''' comes back. Without cmd in info the result is empty, which the counter readers treat as a
    ''' failed read.
    ''' </summary>
    Public Function extract_value(ByVal cmd As String, ByVal info As String) As String
        Dim sdata As String = String.Empty
        If info.Contains(cmd) = False Then Return String.Empty
        If info.Contains(cmd) = True Then
            sdata = info.Substring(info.IndexOf(">") + 1)
            Return sdata
        End If
        Return String.Empty
    End Function
    ''' <summary>
    ''' Sends a read of cmd for channel text ch with a 3000 timeout, reporting to tsslblstatus, and
    ''' returns only the value part of the reply.
    ''' </summary>
    Public Function read_counter(ByVal cmd As String, ByVal ch As String) As String
        Dim response As String = String.Empty
        response = SendZaldedorCommand("R", cmd, ch, tsslblstatus, -1, 3000)
        response = extract_value(cmd, response)
        Return response
    End Function

    ''' <summary>
    ''' The written payload is the channel followed directly by the value, so "02" and "0000001a"
    ''' give "020000001a". Only the value part of the reply is returned.
    ''' </summary>
    Public Function write_counter(ByVal cmd As String, ByVal ch As String, ByVal value As String) As String
        Dim response As String = String.Empty
        Dim data As String = String.Empty

        data = ch & value
        response = SendZaldedorCommand("W", cmd, data, tsslblstatus, -1, 3000)
        response = extract_value(cmd, response)
        Return response
    End Function

    Private Sub btnCntRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnCntWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Turns a 1-based decimal channel string into a 0-based two-digit one: "3" gives "02" and "12"
    ''' gives "11".
    ''' </summary>
    Private Function get_counter_ch(ByVal info As String) As String
        Dim temp As Byte
        Dim ch_str As String = String.Empty

        temp = Convert.ToByte(info, 10)
        temp = temp - 1
        ch_str = temp.ToString
        Do Until ch_str.Length >= 2
            ch_str = ch_str.Insert(0, "0")
        Loop
        Return ch_str

    End Function

    ''' <summary>
    ''' Formats the control's value as hex padded to 8 digits, so 26 gives "0000001a".
    ''' Convert.ToString yields lowercase digits.
    ''' </summary>
    Private Function get_counter_value(ByRef nud As NumericUpDown) As String
        Dim value As UInt32
        Dim value_str As String = String.Empty
        value = Convert.ToUInt32(nud.Value)
        value_str = Convert.ToString(value, 16)
        Do Until value_str.Length >= 8
            value_str = value_str.Insert(0, "0")
        Loop
        Return value_str
    End Function

    ''' <summary>
    ''' Clears an overflow flag by writing ch followed by "00" to cmd. It succeeds only if the
    ''' reply's value part contains "OK", and then shows the label as "OFF" in the default control
    ''' colour. On failure the label is left as it was.
    ''' </summary>
    Private Function clear_ovf(ByVal ch As String, ByVal cmd As String, ByRef up_dwn As Label) As Boolean
        Dim data As String = String.Empty
        Dim response As String = String.Empty

        data = ch & "00"
        response = SendZaldedorCommand("W", cmd, data, tsslblstatus, -1, 3000)
        response = extract_value(cmd, response)
        If response = String.Empty Then Return False
        If response.Contains("OK") = False Then Return False

        up_dwn.Text = "OFF"

        up_dwn.BackColor = System.Drawing.SystemColors.Control
        Return True

    End Function

    Private Sub btnupovf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btndwnovf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmbChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmbChannel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Moves the caret to the end of the control's text. The handlers below call it so that clicks
    ''' and value changes never leave part of the number selected.
    ''' </summary>
    Private Sub nud_updown_change(ByRef nud As NumericUpDown)
        Dim result As Int32
        result = nud.Text.Length
        nud.Select(result, 0)
    End Sub

    Private Sub nudUpcount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpcount_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudDownCount_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudDownCount_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub tabctrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabctrl.SelectedIndexChanged
        Dim tc As TabControl = CType(sender, TabControl)
        Dim cur_tab As Windows.Forms.TabPage = tc.SelectedTab
    End Sub


    ''' <summary>
    ''' Menu entry for the analog input calibration dialog.
    ''' </summary>
    Private Sub tsmiSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetting.Click
        Me.analog_input_calibration()
    End Sub

    ''' <summary>
    ''' Returns focus to the auto-read button when the pointer leaves the communication menu item.
    ''' </summary>
    Private Sub tsmiCommunication_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCommunication.MouseLeave
        BtnAutoRead.Select()
        BtnAutoRead.Focus()
    End Sub

    Private Sub nudDownCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub


    Private Sub nudUpcount_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpcount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpcount_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudDownCount_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudDownCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudDownCount_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudCountLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

    Private Sub nudUpdateTime_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_updown_change(nud)

    End Sub

#Region "Counter"


    ''' <summary>
    ''' Sends the same write as the label overload, for callers with no label to update. It returns
    ''' True only when the reply's value part contains "OK".
    ''' </summary>
    Private Function clear_ovf(ByVal ch As String, ByVal cmd As String) As Boolean
        Dim data As String = String.Empty
        Dim response As String = String.Empty

        data = ch & "00"
        response = SendZaldedorCommand("W", cmd, data, tsslblstatus, -1, 3000)
        response = extract_value(cmd, response)
        If response = String.Empty Then Return False
        If response.Contains("OK") = False Then Return False

        Return True

    End Function

#End Region

End Class
