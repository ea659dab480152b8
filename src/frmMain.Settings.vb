' Sets up the serial link to the module, exchanges framed text commands over it, and keeps the
' port settings in an initial file between runs. On load, the form creates the connect dialog and
' fills its COM list from the registry. It then reads the initial file into saveportCfg, pushes
' those values into the dialog, and refreshes the display controls from data. SaveInitialControl
' copies the dialog back into saveportCfg, and OpenPortToScanComm applies it to SerialComm1.
' SendCommandCal waits for replies by polling until serialTmr's Tick sets the shared timeOutFlag.
' Status text goes through ShowTssl and is cleared by tmrClr, and closing the form writes
' saveportCfg back to the file.
Imports System.IO.Ports
Imports System.IO
Imports System.Globalization
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends one request and returns the reply payload. strType "R" frames a register read, "W" a
    ''' register write with checksum, and anything else a raw command. intStation -1 means the saved
    ''' station number. intTmOut -1 means the dialog's timeout in seconds, 0 means send without
    ''' waiting, and any other value is milliseconds. Every error caught below returns "", and a
    ''' closed port also returns String.Empty.
    ''' </summary>
    Public Function SendCommandCal(ByVal strType As String, _
                                ByVal strOut As String, _
                                Optional ByVal intStation As Integer = -1, _
                                Optional ByVal intTmOut As Integer = -1) As String
        Dim strResult As String
        Dim strInput As String
        Dim strReceive As String
        strResult = String.Empty
        strInput = String.Empty
        strReceive = String.Empty

        If SerialComm1.IsOpen Then
            ' A carriage return ends both the outgoing frame and the expected reply.
            Dim strLastInput As String = vbCr

            ' Connection type 0 always addresses station "FF". Type 1 uses the station as two hex
            ' digits, so station 10 with "R" and strOut "0001" gives "#0ARREG0001". Any other
            ' index sends strOut unframed.
            If frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                If strType = "R" Then
                    strOut = "#" & "FF" & "RREG" & strOut
                ElseIf strType = "W" Then
                    ' The checksum is computed over the payload alone, before the prefix is added.
                    strOut = "#" & "FF" & "WREG" & strOut & clsFunc.CheckSum(strOut)
                Else
                    If strOut.Substring(0, 1) = "W" Then
                        ' For raw commands the first four characters are left out of the checksum,
                        ' matching the span the "W" branch covers. An empty strOut throws here,
                        ' before the Try below, so the exception reaches the caller.
                        strOut = "#" & "FF" & strOut & clsFunc.CheckSum(strOut.Substring(4))
                    Else
                        strOut = "#" & "FF" & strOut
                    End If
                End If
            ElseIf frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                ' A caller-supplied station overrides saveportCfg.StationNo for this one call
                ' only.
                If intStation <> -1 Then
                    If strType = "R" Then
                        strOut = "#" & Hex(intStation).PadLeft(2, "0") & "RREG" & strOut
                    ElseIf strType = "W" Then
                        strOut = "#" & Hex(intStation).PadLeft(2, "0") & "WREG" & strOut & clsFunc.CheckSum(strOut)
                    Else
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#" & Hex(intStation).PadLeft(2, "0") & strOut & clsFunc.CheckSum(strOut.Substring(4))
                        Else
                            strOut = "#" & Hex(intStation).PadLeft(2, "0") & strOut
                        End If

                    End If
                Else
                    If strType = "R" Then
                        strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0") & "RREG" & strOut
                    ElseIf strType = "W" Then
                        strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0") & "WREG" & strOut & clsFunc.CheckSum(strOut)
                    Else
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0") & strOut & clsFunc.CheckSum(strOut.Substring(4))
                        Else
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0") & strOut
                        End If
                    End If

                End If

            End If

            Try
                ' strInput is overwritten right after the write, so whatever this call returns is
                ' dropped before the request goes out.
                strInput = ReadExisting()
                SerialComm1.Write(strOut & strLastInput)
                ' The status bar echo is limited to 100 characters; a longer frame is shown from
                ' its second character onward.
                If strOut.Length > 100 Then
                    strInput = strOut.Substring(1, 100)
                Else
                    strInput = strOut
                End If
                tsslblstatus.Text = "Send" & "(" & strInput & ")" & " => "

                If intTmOut = -1 Then
                    ' The dialog holds seconds, so "0.5" becomes an Interval of 500 ms. Text that
                    ' does not parse throws into the general Catch, and the call returns "".
                    serialTmr.Interval = CInt((Double.Parse(frmConnect1.txtTMOut.Text) * 1000))
                    timeOutFlag = False
                    serialTmr.Enabled = True
                ElseIf intTmOut = 0 Then
                    ' With no wait, the loop below is skipped and the reply parsing runs on an
                    ' empty receive buffer.
                    timeOutFlag = True
                    serialTmr.Enabled = False
                Else
                    serialTmr.Interval = intTmOut
                    timeOutFlag = False
                    serialTmr.Enabled = True
                End If

                ' serialTmr runs only while reads come back empty. Each non-empty chunk disables
                ' it, and the next empty read starts it fresh, so the timeout measures silence
                ' since the last data rather than total time.
                Do While (timeOutFlag = False)
                    strInput = ReadExisting()
                    strReceive = strReceive & strInput
                    If strInput = "" Then
                        serialTmr.Enabled = True
                    Else
                        serialTmr.Enabled = False
                    End If
                    ' Only the latest chunk is checked, so a CR that arrives alone in its own
                    ' chunk still ends the wait.
                    If strInput.EndsWith(strLastInput) Then
                        Exit Do
                    Else
                        ' DoEvents lets serialTmr's Tick run on the UI thread. Without it,
                        ' timeOutFlag could never turn True and the loop would not end on silence.
                        Application.DoEvents()
                    End If
                Loop

                serialTmr.Enabled = False

                If timeOutFlag = True AndAlso intTmOut <> 0 Then
                    ' Error 5000 goes to the general Catch, which shows its message and returns
                    ' "".
                    Err.Raise(5000, , "TimeOut Error")
                    tsslblstatus.Text += "Receive(Time Out or Not Response) "
                    Exit Try
                Else
                    ' Drops the trailing CR; with intTmOut 0 nothing was read.
                    If strReceive.EndsWith(strLastInput) Then strReceive = strReceive.Substring(0, strReceive.Length - 1)

                    ' A read reply must contain "REG>". The text after the first '>' is
                    ' checksum-tested, then its last two characters are cut, so "...REG>1234XY"
                    ' returns "1234".
                    If strType = "R" Then
                        If strReceive.IndexOf("REG>", 0) = -1 Then
                            tsslblstatus.Text += "Receive(Data Incorrect) "

                            Err.Raise(5001, , "Data Incorrect")
                        Else
                            strInput = strReceive.Substring(strReceive.IndexOf(">", 0) + 1)

                            If clsFunc.TestCheckSum(strInput) = False Then
                                tsslblstatus.Text += "Receive(CheckSum Incorrect) "
                                Err.Raise(5002, , "Check Sum Fail")

                            Else
                                strInput = strInput.Substring(0, strInput.Length - 2)
                            End If
                        End If
                    ElseIf strType = "W" Then
                        ' A write is accepted only if "REG>OK" appears. The text after the first
                        ' '>' is returned, e.g. "OK" and anything that follows it.
                        If strReceive.IndexOf("REG>OK", 0) = -1 Then
                            tsslblstatus.Text += "Send(Data Incorrect) "

                            Err.Raise(5001, , "Data Incorrect")
                        End If
                        strInput = strReceive.Substring(strReceive.IndexOf(">", 0) + 1)
                    Else
                        ' For raw commands a reply without '>' is returned whole, because IndexOf
                        ' gives -1 and Substring starts at 0.
                        strInput = strReceive.Substring(strReceive.IndexOf(">", 0) + 1)
                    End If

                    ' The received text appended to the status bar is capped at 100 characters
                    ' plus "...".
                    If strReceive.Length < 100 Then
                        tsslblstatus.Text += "Recieve" & "(" & strReceive & ") "
                    Else
                        tsslblstatus.Text += "Recieve" & "(" & strReceive.Substring(0, 100) & "...) "
                    End If
                    Exit Try

                End If

            Catch When Err.Number = 57
                ' Error number 57 gets a reopen hint. All other exceptions, including the
                ' 5000–5002 raised above, show their own message.
                ShowTssl("Status Connection : Fail. Please Close Port and Open Port Again. Then Try Again.")

                SendCommandCal = ""
                Exit Function
            Catch exError As Exception
                ShowTssl("Error! SendCommand : " & exError.Message)
                SendCommandCal = ""
                Exit Function
            Finally
            End Try

        Else
            ShowTssl("Device port not open")
        End If

        ' Reached on success with the parsed payload, or with the initial empty string when the
        ' port was closed.
        Return strInput
    End Function

    ''' <summary>
    ''' Shows a message that tmrClr_Tick clears after tmrClr's interval. Stopping and disabling
    ''' before re-enabling restarts the countdown, so each new message gets the full interval.
    ''' lblstatus falls back to tsslblstatus the first time.
    ''' </summary>
    Public Sub ShowTssl(ByVal strDisplay As String)
        If lblstatus Is Nothing Then
            lblstatus = tsslblstatus
        End If
        If tmrClr.Enabled = True Then
            tmrClr.Stop()
        End If
        tmrClr.Enabled = False
        lblstatus.Text = strDisplay
        tmrClr.Enabled = True
    End Sub

    ''' <summary>
    ''' tmo is applied only when tmrClr was already running; otherwise the existing interval is
    ''' kept. An interval that is set persists for later calls of the one-argument overload.
    ''' </summary>
    Public Sub ShowTssl(ByVal strDisplay As String, ByVal tmo As Integer)
        If lblstatus Is Nothing Then
            lblstatus = tsslblstatus
        End If
        If tmrClr.Enabled = True Then
            tmrClr.Stop()
            tmrClr.Interval = tmo
        End If
        tmrClr.Enabled = False
        lblstatus.Text = strDisplay
        tmrClr.Enabled = True

    End Sub

    ''' <summary>
    ''' Reopens SerialComm1 with the given baud rate. The COM number and timeout come from the
    ''' dialog, while data bits, parity and stop bits come from portCfg's stored indexes. Returns
    ''' False after showing the error if any step throws, including Open on a busy or missing port.
    ''' </summary>
    Public Function OpenPortToScanComm(ByVal intBaudRate As Integer, ByVal portCfg As PortConfig) As Boolean

        Try
            Try
                If SerialComm1.IsOpen = True Then
                    SerialComm1.Close()
                End If
            Catch ex As Exception
                SerialComm1.Close()
            End Try
            ' The combo holds bare numbers such as "3", matching what showCmbComm fills in. Blank
            ' or non-numeric text throws here.
            portCfg.Comm = Byte.Parse(frmConnect1.cmbComm.Text)
            SerialComm1.PortName = "COM" & portCfg.Comm.ToString
            portCfg.TMOut = CType(frmConnect1.txtTMOut.Text, Double)
            ' Convert.ToUInt16 limits the timeout to 65535 ms, so "2.5" gives 2500, while a value
            ' above 65.535 s overflows and the open fails.
            serialTmr.Interval = Convert.ToUInt16(Convert.ToInt32(portCfg.TMOut * 1000))
            SerialComm1.BaudRate = intBaudRate
            ' DataBit is an index into the dialog's data-bit list, whose item text is the actual
            ' bit count.
            SerialComm1.DataBits = CInt(frmConnect1.cmbDataBit.Items(portCfg.DataBit))
            ' The parity index is used numerically, so it must follow Parity's order: None, Odd,
            ' Even, Mark, Space.
            SerialComm1.Parity = portCfg.Parity
            ' Index 0 becomes 1 (StopBits.One) and index 1 becomes 2 (StopBits.Two).
            SerialComm1.StopBits = CInt(portCfg.StopBit) + 1
            SerialComm1.Handshake = IO.Ports.Handshake.None
            SerialComm1.Open()
            OpenPortToScanComm = True
        Catch exError1 As Exception
            ShowTssl("Error! Func OpenPort : " & exError1.Message)
            OpenPortToScanComm = False
        End Try
    End Function

    ''' <summary>
    ''' Tries one connection with the dialog's current settings. The dialog is saved into
    ''' saveportCfg, the port is opened, and "X" is sent with a 5000 timeout. Only an exact "OK"
    ''' counts as found, and it copies the COM number into data.PortConfig. Any other reply closes
    ''' the port and returns False.
    ''' </summary>
    Private Function ScanBaudRateManual() As Boolean

        Dim strSend As String = String.Empty
        Dim strRead As String = String.Empty

        If SaveInitialControl() = False Then
            ShowTssl("Error! Func ScanBaudRateManual : SaveInitialControl() = False")
            Return False
        End If

        ' The baud rate is the item text at the saved index, e.g. an item "9600".
        If OpenPortToScanComm(CInt(frmConnect1.cmbBaudRate.Items(saveportCfg.BaudRate)), saveportCfg) = False Then
            ShowTssl("Can't Open port")
            Return False
        End If
        strSend = "X"
        strRead = SendCommand("", strSend, -1, 5000)
        If strRead = "OK" Then
            data.PortConfig.Comm = saveportCfg.Comm
            ShowTssl("Connect Module Successful.")
            Return True
        End If

        Try
            If SerialComm1.IsOpen = True Then
                SerialComm1.Close()
            End If
        Catch exError As Exception
            If SerialComm1.IsOpen = True Then
                SerialComm1.Close()
            End If
        End Try
        ShowTssl("Can't Connect Module. Module not Response")
        Return False

    End Function

    ''' <summary>
    ''' Writes saveportCfg into the connect dialog. Enum fields are used directly as SelectedIndex,
    ''' so each enum's order must match its combo's item order.
    ''' </summary>
    Public Sub RefreshInitialControl()
        frmConnect1.cmbStation.Text = saveportCfg.StationNo.ToString
        frmConnect1.cmbTypCon.SelectedIndex = saveportCfg.TypCon
        frmConnect1.cmbBaudRate.SelectedIndex = saveportCfg.BaudRate
        frmConnect1.cmbDataBit.SelectedIndex = saveportCfg.DataBit
        frmConnect1.cmbParity.SelectedIndex = saveportCfg.Parity
        frmConnect1.cmbStopBit.SelectedIndex = saveportCfg.StopBit
        frmConnect1.txtTMOut.Text = Convert.ToString(saveportCfg.TMOut)
        ' A zero COM number or a ComparePort result of 0 leaves no port selected. Otherwise the
        ' item is matched by its text.
        If saveportCfg.Comm = 0 OrElse ComparePort(saveportCfg.Comm) = 0 Then
            frmConnect1.cmbComm.SelectedIndex = -1
        Else
            frmConnect1.cmbComm.SelectedItem = saveportCfg.Comm.ToString
        End If
    End Sub

    Public Function RefreshControl(ByVal RdMonSucess As Boolean, Optional ByVal RefreshMoni As Boolean = True) As Boolean
        Try
            Dim aiCfg As clsAiData.stcAlgSelect
            ' Copies the module's port settings from data into the SerialSetting control.
            With data.PortConfig
                SerialSetting.station = .StationNo
                SerialSetting.baudrate = .BaudRate
                SerialSetting.DataBit = .DataBit
                SerialSetting.Parity = .Parity
                SerialSetting.StopBit = .StopBit
                SerialSetting.Protocol = .Protocol
            End With

            With data.AiData
                ConfigAi.AiName = .AiName
                ConfigAi.AiUnit = .Unit
                ConfigAi.Rt = .Rshunt
                ConfigAi.MinIn = .MinIn
                ConfigAi.MaxIn = .MaxIn
                ConfigAi.MaxScale = .MaxScal
                ConfigAi.MinScale = .MinScal
                Dim typeAi As Byte = CByte(.typeIndex)

                ' typeIndex selects the analog input entry whose name is shown. An index outside
                ' aiCfg throws and makes the method return False.
                aiCfg = data.AiData.aiCfg(typeAi)
                ConfigAi.AiType = aiCfg.name

            End With
            With Me
                Dim strValue As String = data.AiData.AiVal.ToString()
                Dim numFormat As NumberFormatInfo
                Dim pointParam As String
                ' A value whose text contains "9999900" is shown as is. Otherwise it is formatted
                ' with data.AiData.Point decimals and an en-US period, so 12.3456 with Point 2
                ' gives "12.35".
                If strValue.Contains("9999900") = True Then
                    Me.ConfigAi.AIvalue = data.AiData.AiVal.ToString()
                Else
                    numFormat = New CultureInfo("en-US", False).NumberFormat
                    pointParam = "F" & data.AiData.Point.ToString()
                    Me.ConfigAi.AIvalue = data.AiData.AiVal.ToString(pointParam, numFormat)
                End If
            End With
        Catch ex As Exception
            ShowTssl("Error! Func RefreshControl : " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fires once per ShowTssl call, because it disables itself before clearing the label.
    ''' </summary>
    Private Sub tmrClr_Tick(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles tmrClr.Tick
        If tmrClr.Enabled = True Then
            tmrClr.Stop()
        End If
        tmrClr.Enabled = False
        If lblstatus IsNot Nothing Then
            lblstatus.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Stops all timers before closing the port so none fires during shutdown, then saves
    ''' saveportCfg. The save runs even when closing the port fails.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        autoReadTmr.Stop()
        tmrDispDelay.Stop()
        tmrClr.Stop()

        Try
            If SerialComm1.IsOpen = True Then
                SerialComm1.Close()
            End If
        Catch When Err.Number = 57
            Try
                If SerialComm1.IsOpen = True Then
                    SerialComm1.Close()
                End If
            Catch ex As Exception
                ShowTssl("Error! Sub frmMain_FormClosing : " & ex.Message)
            End Try

        Catch exerror2 As Exception
            ShowTssl("Error! Sub frmMain_FormClosing : " & exerror2.Message)

        End Try

        SaveInitialFile()

    End Sub

    ''' <summary>
    ''' Order matters here. frmConnect1 must exist before showCmbComm fills its COM list. That list
    ''' must be filled before RefreshInitialControl selects an item by text. OpenInitialFile must
    ''' fill saveportCfg before RefreshInitialControl reads it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = ProgramName
        tsslblstatus.Text = String.Empty

        frmConnect1 = New frmConnect
        DisplayConON(False)

        showCmbComm()

        OpenInitialFile()
        RefreshInitialControl()

        RefreshControl(False, True)

        RefreshCOMPort()

        ' Renames the first tab and then opens the monitor tab.
        Dim tpage As TabPage = tabctrl.TabPages(0)
        tpage.Text = "Setting"
        tabctrl.SelectTab("tabMonitor")

    End Sub

    ''' <summary>
    ''' Lists the machine's serial ports from the registry's SERIALCOMM map. Entries whose value
    ''' name contains "\Device\USBSER" are skipped, and port numbers that repeat are kept once. A
    ''' missing key leaves regKey Nothing, so the loop throws into the catch and the combo keeps its
    ''' previous items.
    ''' </summary>
    Private Sub showCmbComm()
        Try
            Dim keys As Collection
            keys = New Collection

            Dim regKey As RegistryKey
            regKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")

            Dim str As String
            Dim flag As Boolean
            For Each str In regKey.GetValueNames
                If Not str.Contains("\Device\USBSER") Then
                    flag = False
                    For Each item As String In keys
                        ' Values look like "COM3"; Substring(3) leaves "3", the form that
                        ' OpenPortToScanComm parses back into a byte.
                        If String.Compare(regKey.GetValue(item).ToString.Substring(3), _
                                       regKey.GetValue(str).ToString.Substring(3)) = 0 Then
                            flag = True
                            Exit For
                        End If
                    Next
                    If Not flag Then
                        keys.Add(str)
                    End If
                End If
            Next

            ' The combo is cleared only after the scan succeeds, so a failed scan never empties
            ' it.
            frmConnect1.cmbComm.Items.Clear()
            For Each item2 As String In keys
                frmConnect1.cmbComm.Items.Add(regKey.GetValue(item2).ToString.Substring(3))
            Next
            regKey.Close()
        Catch ex As Exception
            ShowTssl("Error! Sub showCmbComm : " & ex.Message)
        End Try

    End Sub

    Private Sub serialTmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serialTmr.Tick
        ' Stopping the timer and raising timeOutFlag ends SendCommandCal's wait loop at its next
        ' check.
        Dim time As Timer = CType(sender, Timer)
        time.Stop()
        timeOutFlag = True
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtSend_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKey As Integer = Asc(e.KeyChar)

        ' Key code 13 is Enter, which sends only while tsbCon reads "Disconnect".
        If iKey = 13 Then
            If tsbCon.Text = "Connect" Then
            ElseIf tsbCon.Text = "Disconnect" Then
                btnSend_Click(Nothing, Nothing)
            End If

        End If
    End Sub

    Private Sub txtSend_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                If tsbCon.Text = "Connect" Then
                Else
                    If tsbCon.Text = "Disconnect" Then
                    End If
                End If
        End Select
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Copies the connect dialog into saveportCfg. Station and COM are updated only when their text
    ''' is numeric; otherwise the previous values stay. A station above 255 or a timeout that does
    ''' not convert makes the method return False. Fields assigned before that point keep their new
    ''' values.
    ''' </summary>
    Private Function SaveInitialControl() As Boolean
        Try
            If IsNumeric(frmConnect1.cmbStation.Text) Then
                saveportCfg.StationNo = CByte(Integer.Parse(frmConnect1.cmbStation.Text))
            End If
            saveportCfg.TypCon = CType(frmConnect1.cmbTypCon.SelectedIndex, PortConfig.enmTypCon)
            saveportCfg.TMOut = CType(frmConnect1.txtTMOut.Text, Double)

            If IsNumeric(frmConnect1.cmbComm.Text) Then
                saveportCfg.Comm = Byte.Parse(frmConnect1.cmbComm.Text)
            End If

            saveportCfg.BaudRate = CType(frmConnect1.cmbBaudRate.SelectedIndex, PortConfig.enmBaudRate)
            saveportCfg.DataBit = CType(frmConnect1.cmbDataBit.SelectedIndex, PortConfig.enmDataLength)
            saveportCfg.Parity = CType(frmConnect1.cmbParity.SelectedIndex, PortConfig.enmParity)
            saveportCfg.StopBit = CType(frmConnect1.cmbStopBit.SelectedIndex, PortConfig.enmStopBit)
            Return True

        Catch exError As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes saveportCfg to PathInitialFile, replacing any existing file. The path is set in
    ''' OpenInitialFile, which runs at load, so the file goes to the same place even when it was
    ''' missing at startup.
    ''' </summary>
    Private Function SaveInitialFile() As Boolean
        Try
            Dim SW As New StreamWriter(New FileStream(PathInitialFile, FileMode.Create))
            ' OpenInitialFile splits on CRLF, so lines end in CRLF on every platform.
            SW.NewLine = ControlChars.CrLf
            Try
                With saveportCfg
                    ' The embedded CRLF plus WriteLine's own line end, followed by the CRLF that
                    ' opens the next line, makes the three-CRLF gap that ReadSections splits
                    ' sections on.
                    SW.WriteLine("[ZALDEDOR]" & ControlChars.CrLf)

                    SW.WriteLine("" & ControlChars.CrLf & "[Common]")
                    SW.WriteLine("Model=AI20")
                    SW.WriteLine("FileType=InitialFile")
                    SW.WriteLine("Version=1.0.0" & ControlChars.CrLf)

                    SW.WriteLine("" & ControlChars.CrLf & "[PortCFG]")
                    SW.Write("TypCon=")
                    SW.WriteLine(CInt(.TypCon))
                    SW.Write("Comm=")
                    SW.WriteLine(CInt(.Comm))
                    SW.Write("TMOut=")
                    SW.WriteLine(.TMOut)

                    SW.Write("StationNo=")
                    SW.WriteLine(CInt(.StationNo))
                    SW.Write("BaudRate=")
                    SW.WriteLine(CInt(.BaudRate))
                    SW.Write("DataBit=")
                    SW.WriteLine(CInt(.DataBit))
                    SW.Write("Parity=")
                    SW.WriteLine(CInt(.Parity))
                    SW.Write("StopBit=")
                    SW.WriteLine(CInt(.StopBit))
                    SW.Write("Protocol=")
                    ' Each enum is written as its integer, which OpenInitialFile parses back with
                    ' Integer.Parse.
                    SW.WriteLine(CStr(CInt(.Protocol)) & ControlChars.CrLf)

                End With
                Return True
            Catch exError2 As Exception
                Return False
            Finally
                SW.Close()

            End Try

        Catch exError As Exception
            ShowTssl("Error! Func SaveInitialFile : " & exError.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads saveportCfg from the initial file. The header line, the section layout, the Model
    ''' matching DataConfig.Model and the FileType "InitialFile" are all checked. Every value is
    ''' parsed into a temporary first, so saveportCfg changes only when the whole file reads
    ''' cleanly. Otherwise the previous settings remain and the method returns False.
    ''' </summary>
    Private Function OpenInitialFile() As Boolean
        Dim tempPortConfig As New PortConfig
        Try
            PathInitialFile = GetAppPath() & "\" & InitialFileName
            Dim sr As New StreamReader(New FileStream(PathInitialFile, FileMode.Open))
            Try
                Dim txtReadFull As String = String.Empty
                ' The first line must read exactly "[ZALDEDOR]".
                If (sr.ReadLine <> "[ZALDEDOR]") Then
                    sr.Close()
                    Return False
                End If
                txtReadFull = sr.ReadToEnd()

                Dim strCombine As Collection = ReadSections(txtReadFull)
                If strCombine Is Nothing Then Return False

                Dim strClassMinor As String = String.Empty

                ' For the file SaveInitialFile writes, the Common section has a single block, so
                ' this yields "Model=...\r\nFileType=InitialFile\r\nVersion=1.0.0\r\n". A missing
                ' section name throws and ends in the catch.
                strClassMinor = CType(strCombine.Item("Common"), clsMajorData).Minor("Common")

                If DataConfig.Model <> RdMinor(strClassMinor, "Model") Then
                    Return False
                ElseIf RdMinor(strClassMinor, "FileType") <> "InitialFile" Then
                    Return False
                End If

                strClassMinor = CType(strCombine.Item("PortCFG"), clsMajorData).Minor("PortCFG")

                With tempPortConfig
                    ' Each key must be present and numeric; the first failure drops the whole
                    ' load.
                    .TypCon = CType(Integer.Parse(RdMinor(strClassMinor, "TypCon")), PortConfig.enmTypCon)
                    .Comm = Byte.Parse(RdMinor(strClassMinor, "Comm"))
                    .TMOut = Double.Parse(RdMinor(strClassMinor, "TMOut"))

                    .StationNo = Byte.Parse(RdMinor(strClassMinor, "StationNo"))
                    .BaudRate = CType(Integer.Parse(RdMinor(strClassMinor, "BaudRate")), PortConfig.enmBaudRate)
                    .DataBit = CType(Integer.Parse(RdMinor(strClassMinor, "DataBit")), PortConfig.enmDataLength)
                    .Parity = CType(Integer.Parse(RdMinor(strClassMinor, "Parity")), PortConfig.enmParity)
                    .StopBit = CType(Integer.Parse(RdMinor(strClassMinor, "StopBit")), PortConfig.enmStopBit)
                    .Protocol = CType(Integer.Parse(RdMinor(strClassMinor, "Protocol")), PortConfig.enmProtocol)

                End With
                saveportCfg = tempPortConfig
                tempPortConfig = Nothing
                strCombine = Nothing

                Return True

            Catch exError As Exception

                ShowTssl("Error! can't Open InitialFile")
                Return False
            Finally
                sr.Close()
            End Try

        Catch exError As Exception

            ShowTssl("Error! can't Open InitialFile")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Splits a settings file's text after its first line into clsMajorData sections keyed by name,
    ''' each holding its key=value blocks keyed by name. A section with no [name] header gives
    ''' Nothing.
    ''' </summary>
    Private Function ReadSections(ByVal txtReadFull As String) As Collection
        ' SaveInitialFile and SaveFile separate sections with three CRLFs and the blocks
        ' inside a section with two, so sections split on three CRLFs and blocks on two.
        Dim strTitl As String() = {ControlChars.CrLf & ControlChars.CrLf & ControlChars.CrLf}
        Dim strMinor As String() = {ControlChars.CrLf & ControlChars.CrLf}
        Dim strCombine As New Collection

        Dim str1Title As String() = txtReadFull.Split(strTitl, StringSplitOptions.RemoveEmptyEntries)

        If str1Title.Length <> 0 Then
            For Each splitTitle As String In str1Title
                Dim indexStart As Integer = 0
                Dim indexEnd As Integer = 0
                Dim indexLen As Integer = 0
                ' The first '[' and ']' in a section give its name, so
                ' "\r\n\r\n[Common]\r\nModel=..." is named "Common".
                indexStart = splitTitle.IndexOf("["c)

                ' A section without brackets makes the whole parse give Nothing, which the caller
                ' treats as a bad file.
                If indexStart = -1 Then Return Nothing
                indexStart += 1
                indexEnd = splitTitle.IndexOf("]"c)

                If indexEnd = -1 Then Return Nothing
                indexLen = indexEnd - indexStart

                Dim title As String = ""
                title = splitTitle.Substring(indexStart, indexLen)
                Dim majorData As New clsMajorData
                majorData.name = title
                ' A repeated section name makes Collection.Add throw, which the caller returns as
                ' False.
                strCombine.Add(majorData, title)

                Dim str2Minor As String() = splitTitle.Split(strMinor, StringSplitOptions.RemoveEmptyEntries)
                If str2Minor.Length = 0 Then
                    ' This Exit For leaves the section loop, so any later sections are not read.
                    Exit For

                Else
                    For Each splitMinor As String In str2Minor
                        Dim indexStartMinor As Integer = 0
                        Dim indexEndMinor As Integer = 0
                        Dim indexLenMinor As Integer = 0
                        indexStartMinor = splitMinor.IndexOf("["c)
                        ' A block without a bracketed name stops reading that section's remaining
                        ' blocks.
                        If indexStartMinor = -1 Then Exit For
                        indexStartMinor += 1
                        indexEndMinor = splitMinor.IndexOf("]"c)
                        If indexEndMinor = -1 Then Exit For
                        indexLenMinor = indexEndMinor - indexStartMinor

                        Dim minorName As String = ""
                        minorName = splitMinor.Substring(indexStartMinor, indexLenMinor)

                        ' A lone block, or any block after the first, drops the "]" and the CRLF
                        ' after it by starting three characters past the bracket. The first of
                        ' several blocks starts right after "]", and an empty remainder is stored
                        ' as a bare CRLF.
                        If str2Minor.Length = 1 Then
                            majorData.Minor.Add((splitMinor.Substring(indexEndMinor + 3) & _
                                                 ControlChars.CrLf), minorName)
                        ElseIf Array.IndexOf(str2Minor, splitMinor) <> 0 Then
                            majorData.Minor.Add((splitMinor.Substring(indexEndMinor + 3) & _
                            ControlChars.CrLf), minorName)
                        Else
                            If splitMinor.Length - (indexEndMinor + 1) = 0 Then
                                majorData.Minor.Add(ControlChars.CrLf, minorName)
                            Else
                                majorData.Minor.Add((splitMinor.Substring(indexEndMinor + 1) & _
                                ControlChars.CrLf), minorName)
                            End If
                        End If
                    Next

                End If
            Next
        End If
        Return strCombine
    End Function

    ''' <summary>
    ''' Takes the current settings from the SerialSetting and ConfigAi controls into data. It then
    ''' copies baud rate, data bits, parity and stop bits into saveportCfg and writes the file.
    ''' Station, COM and timeout in saveportCfg stay as they were, and the connection type comes
    ''' from the dialog.
    ''' </summary>
    Private Function SaveFrmControl() As Boolean
        Try
            data.PortConfig = SerialSetting.config
            data.AiData = ConfigAi.aiData

            saveportCfg.BaudRate = data.PortConfig.BaudRate
            saveportCfg.DataBit = data.PortConfig.DataBit
            saveportCfg.Parity = data.PortConfig.Parity
            saveportCfg.StopBit = data.PortConfig.StopBit
            saveportCfg.TypCon = CType(frmConnect1.cmbTypCon.SelectedIndex, PortConfig.enmTypCon)

            SaveInitialFile()
            Return True

        Catch exError As Exception
            ShowTssl("Error! func SaveFrmControl : " & exError.Message)
            Return False
        End Try

    End Function
End Class
