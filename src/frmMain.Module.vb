' Runs the form's module commands: reading the live AI value, reading and writing the module's AI
' and port configuration, saving and loading .SC20 files, and rebooting. On Write, SaveFrmControl
' runs first. WriteModule then has SetModAll turn data.AiData and data.PortConfig into hex images,
' sending the AI block through CropSendCommand in chunks of at most 255 bytes and the port block
' in one request, before a check step and a reboot. Reads go the other way: ReadModuleConfig fills
' data and hands data.AiData to the ConfigAi panel before RefreshControl runs, and OpenFile does
' the same from a file written by SaveFile. Delay waits on a one-shot timer while pumping
' messages, so the reboot handlers keep PnlBase disabled until the serial port is reopened.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Filters keystrokes for a numeric text box. Digits, the period and backspace (code 8) pass
    ''' unchanged, and every other key has its character replaced with Chr(0).
    ''' </summary>
    Private Sub txtCps_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyCode As Integer = Asc(e.KeyChar)

        Select Case KeyCode

            Case Asc(".")
            Case Asc("0") To Asc("9")
            Case 8
                ' Backspace
            Case Else
                e.KeyChar = Chr(0)
        End Select
    End Sub

    ''' <summary>
    ''' Disables the menu strip and toolbar for the whole read so no other command is started
    ''' meanwhile, and Finally turns them back on even when ReadMonitor throws. Success only posts a
    ''' status message, and a False result posts nothing here.
    ''' </summary>
    Private Sub btnMonRead_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            msp1.Enabled = False
            tspTool.Enabled = False
            If ReadMonitor() Then ShowTssl("Read input success.")

        Catch ex As Exception
            ShowTssl("Error! " & ex.ToString)
        Finally
            msp1.Enabled = True
            tspTool.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Sends one read request and, if the reply is not empty, takes the value at offset 0 with
    ''' length 4 through HexSubSng into data.Ai.Value. An empty reply returns False without touching
    ''' data.Ai, and any exception is shown in the status strip and also returns False.
    ''' </summary>
    Public Function ReadMonitor() As Boolean
        Try
            Dim strReadInput As String = String.Empty

            strReadInput = SendCommand("R", "01000004", -1, -1)

            If strReadInput <> String.Empty Then
                data.Ai.Value = HexSubSng(strReadInput, 0, 4)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ShowTssl("Error! " & "Func ReadMonitor : " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes data.PortConfig and data.AiData as a sectioned Key=Value text file that OpenFile
    ''' reads back. Enum settings are written as their integer values, and the name and unit go
    ''' through EnCodeStr. The Single values are written in the current culture's number format,
    ''' which Single.Parse in OpenFile also uses. A cancelled dialog returns True, so tsmiSave_Click
    ''' reports nothing in that case.
    ''' </summary>
    Private Function SaveFile() As Boolean
        Dim SW As StreamWriter
        Try
            sfdl1.Filter = "SC20 ( *.SC20 )|*.SC20"

            If sfdl1.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' FileMode.Create overwrites an existing file of the same name from the start.
                SW = New StreamWriter(New FileStream(sfdl1.FileName, FileMode.Create))
                ' OpenFile splits on CRLF, so lines end in CRLF on every platform.
                SW.NewLine = vbNewLine

                ' The inner Try owns SW, and its Finally closes the stream whether or not writing
                ' fails. The outer Try catches failures from the dialog or from opening the file.
                Try

                    With data.PortConfig
                        ' OpenFile compares its first ReadLine with this marker exactly, so it
                        ' must stay the first line with nothing else on it.
                        SW.WriteLine("[ZALDEDOR]" & vbNewLine)

                        SW.WriteLine(vbNewLine & "[Common]")
                        SW.WriteLine("Model=SC20")
                        SW.WriteLine("FileType=ProgramConfig")
                        SW.WriteLine("Version=1.3.0" & vbNewLine)


                        SW.WriteLine(vbNewLine & "[SystemConfig]")
                        SW.WriteLine(vbNewLine & "[PortCFG]")
                        ' Each value sits on its own line after "Key=", because RdMinor returns
                        ' the text between "Key=" and the next CRLF.
                        SW.Write("StationNo=") : SW.WriteLine(CInt(.StationNo))
                        SW.Write("BaudRate=") : SW.WriteLine(CInt(.BaudRate))
                        SW.Write("DataBit=") : SW.WriteLine(CInt(.DataBit))
                        SW.Write("Parity=") : SW.WriteLine(CInt(.Parity))
                        SW.Write("StopBit=") : SW.WriteLine(CInt(.StopBit))
                        SW.Write("Protocol=") : SW.WriteLine(CInt(.Protocol))
                    End With

                    With data.AiData
                        SW.WriteLine(vbNewLine & "[AiCFG]")
                        ' Only one AI is written, and OpenFile reads only the Ai1 block.
                        SW.WriteLine("Number=1")

                        SW.WriteLine(vbNewLine & "[Ai1]")
                        ' The Direct type mode is saved here and restored by OpenFile into the
                        ' same mode, while SetModAll and ReadModuleConfig use Module_.
                        SW.Write("Type=") : SW.WriteLine(CInt(.AiType(clsAiData.enmTypeMode.Direct)))
                        SW.Write("Name=") : SW.WriteLine(EnCodeStr(.AiName))
                        SW.Write("Unit=") : SW.WriteLine(EnCodeStr(.Unit))
                        SW.Write("Point=") : SW.WriteLine(CInt(.Point))
                        SW.Write("MaxIn=") : SW.WriteLine(.MaxIn)
                        SW.Write("MinIn=") : SW.WriteLine(.MinIn)
                        SW.Write("MaxScale=") : SW.WriteLine(.MaxScal)
                        SW.Write("MinScale=") : SW.WriteLine(.MinScal)
                    End With


                    ShowTssl("Successful. Save File complete.")
                    Return True
                Catch ex As Exception
                    ShowTssl("Error! Func SaveFile : " & ex.ToString)
                    Return False
                Finally
                    SW.Close()
                End Try
            Else
                ShowTssl("Cancel by user.")
                Return True
            End If

        Catch ex As Exception
            ShowTssl("Error! Func SaveFile : " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The read side of SaveFile: the port settings and the AI settings of the chosen file go into
    ''' data and the AI panel. Cancel, a file that is not a ProgramConfig or a value that does not
    ''' parse returns False and leaves data as it was.
    ''' </summary>
    Private Function OpenFile() As Boolean
        Try
            ofdl1.Filter = "SC20 ( *.SC20 )|*.SC20"
            If ofdl1.ShowDialog <> Windows.Forms.DialogResult.OK Then Return False

            Dim txtReadFull As String
            Dim sr As New StreamReader(New FileStream(ofdl1.FileName, FileMode.Open))
            Try
                ' A first line that is not exactly the marker returns False. A Return inside this
                ' Try still runs the Finally, so the reader is closed on that path too.
                If sr.ReadLine <> "[ZALDEDOR]" Then Return False
                txtReadFull = sr.ReadToEnd()
            Finally
                sr.Close()
            End Try

            ' SaveFile leaves PortCFG, AiCFG and Ai1 as blocks of the SystemConfig section.
            Dim strCombine As Collection = ReadSections(txtReadFull)
            If strCombine Is Nothing Then Return False
            ' A missing Common or SystemConfig entry makes Collection.Item throw, which the Catch
            ' turns into False. A missing FileType key makes RdMinor return an empty string, which
            ' fails the comparison.
            If RdMinor(CType(strCombine.Item("Common"), clsMajorData).Minor("Common"), "FileType") <> "ProgramConfig" Then
                Return False
            End If
            Dim sysCfg As clsMajorData = CType(strCombine.Item("SystemConfig"), clsMajorData)
            Dim strPort As String = sysCfg.Minor("PortCFG")
            Dim strAi As String = sysCfg.Minor("Ai1")

            Dim tempPortConfig As New PortConfig
            With tempPortConfig
                ' Every value is parsed into locals first. Byte.Parse throws for an empty string
                ' or a value above 255, and CType to an enum accepts any integer without checking
                ' that it names a member.
                .StationNo = Byte.Parse(RdMinor(strPort, "StationNo"))
                .BaudRate = CType(Integer.Parse(RdMinor(strPort, "BaudRate")), PortConfig.enmBaudRate)
                .DataBit = CType(Integer.Parse(RdMinor(strPort, "DataBit")), PortConfig.enmDataLength)
                .Parity = CType(Integer.Parse(RdMinor(strPort, "Parity")), PortConfig.enmParity)
                .StopBit = CType(Integer.Parse(RdMinor(strPort, "StopBit")), PortConfig.enmStopBit)
                .Protocol = CType(Integer.Parse(RdMinor(strPort, "Protocol")), PortConfig.enmProtocol)
            End With
            Dim aiType As Byte = Byte.Parse(RdMinor(strAi, "Type"))
            Dim aiName As String = DeCodeStr(RdMinor(strAi, "Name"))
            Dim aiUnit As String = DeCodeStr(RdMinor(strAi, "Unit"))
            Dim aiPoint As Byte = Byte.Parse(RdMinor(strAi, "Point"))
            Dim maxIn As Single = Single.Parse(RdMinor(strAi, "MaxIn"))
            Dim minIn As Single = Single.Parse(RdMinor(strAi, "MinIn"))
            Dim maxScal As Single = Single.Parse(RdMinor(strAi, "MaxScale"))
            Dim minScal As Single = Single.Parse(RdMinor(strAi, "MinScale"))

            ' This is the first write to data, so reaching it means every key above was found and
            ' parsed.
            data.PortConfig = tempPortConfig
            With data.AiData
                .AiType(clsAiData.enmTypeMode.Direct) = aiType
                .AiName = aiName
                .Unit = aiUnit
                .Point = aiPoint
                .MaxIn = maxIn
                .MinIn = minIn
                .MaxScal = maxScal
                .MinScal = minScal
            End With
            ' The panel's own object is what SaveFrmControl takes for the next Write or Save.
            ConfigAi.aiData = data.AiData
            ShowTssl("Successful. Open File complete.")
            Return True
        Catch ex As Exception
            ShowTssl("Error! Func OpenFile : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the text between the first "Key=" found anywhere in strMinor and the next CRLF after
    ''' it. The search is a plain substring match, so it also hits the key inside a longer key or
    ''' inside a value. A missing key, or a value with no CRLF after it, gives an empty string.
    ''' Example: for "StationNo=1" &amp; CRLF &amp; "BaudRate=3" &amp; CRLF and key "BaudRate", the
    ''' match is at 13, the value starts at 22 and the CRLF is at 23, so the result is "3".
    ''' </summary>
    Private Function RdMinor(ByVal strMinor As String, ByVal strProperty As String) As String
        Dim intPos, intPos2, intLen As Integer

        intPos = 0
        intPos2 = 0
        intLen = 0

        RdMinor = ""
        strProperty = strProperty + "="
        intPos = strMinor.IndexOf(strProperty)     'หาตำแหน่งเริ่มต้น

        If intPos <> -1 Then                        'ถ้าหาเจอ
            intPos = intPos + strProperty.Length    'คำนวณตำแหน่งเริ่มต้นใหม่ + ความยาว strProperty

            intPos2 = strMinor.IndexOf(vbNewLine, intPos)   'หาตำแหน่งสิ้นสุด

            If intPos2 <> -1 Then
                intLen = intPos2 - intPos           'คำนวณความยาว
                RdMinor = strMinor.Substring(intPos, intLen)    'ก๊อป
            End If
        End If
    End Function

    ''' <summary>
    ''' Splits one read or write of lenData bytes into requests of at most intCrop bytes. strInput
    ''' begins with four hex digits of start address and four of length, and in W mode the data
    ''' follows as two hex digits per byte. Example: address 0100, length 0140 (320) and intCrop 255
    ''' give Mod_ 65 and Qyt 2, so the requests are 0100/00FF and then 0163/0041. R mode returns the
    ''' replies joined in order and W mode returns "OK". Any failed chunk returns "Fail", and any
    ''' other mode returns an empty string.
    ''' </summary>
    Public Function CropSendCommand(ByVal strMode As String, _
                                    ByVal strInput As String, _
                                    ByVal intCrop As Integer) As String
        Dim Pos1, Pos2, strOutput, strWrite As String
        Dim i, Qyt, Mod_, lenData, startAdd As Integer
        CropSendCommand = ""
        strWrite = ""
        Pos1 = ""
        Pos2 = ""
        strOutput = ""
        If strMode = "W" Then
            strWrite = strInput.Substring(8)
        End If
        startAdd = Convert.ToInt32(strInput.Substring(0, 4), 16)
        lenData = Convert.ToInt32(strInput.Substring(4, 4), 16)

        ' A length of zero makes intCrop zero here, and the Mod below then throws
        ' DivideByZeroException.
        If intCrop > lenData Then intCrop = lenData
        Mod_ = lenData Mod intCrop
        ' Fix drops the fraction of the floating division, so 320 / 255 = 1.25 becomes 1, and the
        ' nonzero remainder adds the second request.
        Qyt = Fix(lenData / intCrop)
        If Mod_ <> 0 Then
            Qyt = Qyt + 1
        End If

        If strMode = "R" Then
            For i = 1 To Qyt
                ' Only the last request uses the remainder length, and each request starts intCrop
                ' bytes after the previous one.
                If i = Qyt And Mod_ <> 0 Then
                    Pos1 = SendCommand(strMode, Hex(startAdd + intCrop * (i - 1)).PadLeft(4, "0") + Hex(Mod_).PadLeft(4, "0"), -1, -1)

                Else
                    Pos1 = SendCommand(strMode, Hex(startAdd + intCrop * (i - 1)).PadLeft(4, "0") + Hex(intCrop).PadLeft(4, "0"), -1, -1)
                End If
                ' An empty reply stops the loop at once, and the chunks already read are dropped.
                If Pos1 = String.Empty Then
                    Return "Fail"
                End If
                strOutput = strOutput + Pos1

            Next

            Return strOutput
        ElseIf strMode = "W" Then
            For i = 1 To Qyt
                If i = Qyt And Mod_ <> 0 Then
                    ' The data slice for request i starts at (i - 1) * intCrop * 2 characters,
                    ' since each byte is two hex digits. For i = 2 in the example above, it starts
                    ' at 510 and takes 130 characters.
                    Pos2 = Hex(startAdd + intCrop * (i - 1)).PadLeft(4, "0") + _
                               Hex(Mod_).PadLeft(4, "0") + strWrite.Substring((i - 1) * intCrop * 2, Mod_ * 2)
                    Pos1 = SendCommand(strMode, Pos2, -1, 3000) 'Write ความยาวของ Data

                Else

                    Pos2 = Hex(startAdd + intCrop * (i - 1)).PadLeft(4, "0") + _
                               Hex(intCrop).PadLeft(4, "0") + strWrite.Substring((i - 1) * intCrop * 2, intCrop * 2)
                    Pos1 = SendCommand(strMode, Pos2, -1, 3000) 'Write ความยาวของ Data
                End If
                ' Each chunk must answer exactly "OK". Chunks already written stay written when a
                ' later one fails.
                If Pos1 <> "OK" Then
                    Return "Fail"
                End If
                strOutput = Pos1
            Next

            Return strOutput
        End If
    End Function

    ''' <summary>
    ''' Left-pads a hex string with zeros to len bytes at two characters per byte, so "5" with len 2
    ''' becomes "0005". A longer string is returned unchanged and is never cut.
    ''' </summary>
    Private Function checkLength(ByVal info As String, ByVal len As Integer) As String
        len = len * 2
        While info.Length < len
            info = info.Insert(0, "0")
        End While
        Return info
    End Function

    ''' <summary>
    ''' Overwrites txt.Length characters of info starting at byte offset start (start * 2
    ''' characters), keeping the total length the same. Example: info "000000", txt "AB" and start 1
    ''' give "00AB00". If the write would run past the end, String.Remove throws.
    ''' </summary>
    Private Function editTxt(ByVal info As String, ByVal txt As String, ByVal start As Integer) As String

        start = start * 2
        info = info.Remove(start, txt.Length)
        info = info.Insert(start, txt)

        Return info
    End Function

    ''' <summary>
    ''' Builds the module's AI block as a hex image and writes it in chunks, then writes a zeroed
    ''' area after it, then sends the port settings. Each field is hex-encoded, padded by
    ''' checkLength to its byte length and placed by editTxt at its byte offset. A field shorter
    ''' than its slot therefore keeps leading zeros, and bytes no field covers stay zero. Any
    ''' exception, including one from a field that overruns the image, is swallowed by the bare
    ''' Catch and returns False.
    ''' </summary>
    Private Function SetModAll() As Boolean
        Try
            Dim strSetMod As String = String.Empty
            Dim info As String = String.Empty
            Dim data1 As String = String.Empty
            Dim c_startAdd As UInt32
            Dim c_sendmsgby_addr As String

            With data

                'Push Data Ai to Model
                With .AiData
                    info = String.Empty

                    ' 128 hex characters make a 64-byte image of zeros for editTxt to overwrite.
                    While info.Length < 128
                        info = info.Insert(info.Length, "0")
                    End While

                    data1 = StrToHex(.AiName, AI_NAME_LN)
                    data1 = checkLength(data1, AI_NAME_LN)
                    info = editTxt(info, data1, AI_NAME_ST)

                    data1 = StrToHex(.Unit, AI_UNIT_LN)
                    data1 = checkLength(data1, AI_UNIT_LN)
                    info = editTxt(info, data1, AI_UNIT_ST)

                    data1 = BytToHex(.Point)
                    data1 = checkLength(data1, AI_POINT_LN)
                    info = editTxt(info, data1, AI_POINT_ST)

                    data1 = BytToHex(.AiType(clsAiData.enmTypeMode.Module_))
                    data1 = checkLength(data1, AI_TYPE_LN)
                    info = editTxt(info, data1, AI_TYPE_ST)

                    data1 = SngToHex(.MaxIn)
                    data1 = checkLength(data1, AI_MAXIN_LN)
                    info = editTxt(info, data1, AI_MAXIN_ST)

                    data1 = SngToHex(.MinIn)
                    data1 = checkLength(data1, AI_MININ_LN)
                    info = editTxt(info, data1, AI_MININ_ST)

                    data1 = SngToHex(.MaxScal)
                    data1 = checkLength(data1, AI_MAXOUT_LN)
                    info = editTxt(info, data1, AI_MAXOUT_ST)

                    data1 = SngToHex(.MinScal)
                    data1 = checkLength(data1, AI_MINOUT_LN)
                    info = editTxt(info, data1, AI_MINOUT_ST)

                    data1 = SngToHex(.Rshunt)
                    data1 = checkLength(data1, AI_RT_LN)
                    info = editTxt(info, data1, AI_RT_ST)

                    data1 = SngToHex(.Zero)
                    data1 = checkLength(data1, AI_ZERO_LN)
                    info = editTxt(info, data1, AI_ZERO_ST)

                    data1 = SngToHex(.Span)
                    data1 = checkLength(data1, AI_SPAN_LN)
                    info = editTxt(info, data1, AI_SPAN_ST)

                    data1 = SngToHex(.Bias)
                    data1 = checkLength(data1, AI_BIAS_LN)
                    info = editTxt(info, data1, AI_BIAS_ST)


                    ' CropSendCommand parses this prepended header as the start address and
                    ' length, and that length decides how much of the image is sent.
                    info = aiscaleReg() + info

                    If CropSendCommand("W", info, 255) = "Fail" Then
                        Return False
                    End If

                    'Cal
                    info = SngToHex(0)
                    info = info + SngToHex(0)
                    info = info + SngToHex(0)
                    c_sendmsgby_addr = String.Empty
                    c_startAdd = 0
                    ' This second write goes to the start address taken from data.Ai plus
                    ' AI_SCLINFO_LN. Its header announces 000C (12) bytes, and its data is three
                    ' zero Singles.
                    c_startAdd = HexSubUInt(data.Ai.StartAddressStr, 0, 2)


                    c_sendmsgby_addr = UInt16ToHex(c_startAdd + AI_SCLINFO_LN, 4)
                    info = c_sendmsgby_addr + "000C" + info

                    If CropSendCommand("W", info, 255) = "Fail" Then
                        Return False
                    End If
                End With

                'Push Data Port Config to Model
                With .PortConfig
                    info = String.Empty

                    ' 12 hex characters hold six one-byte settings at offsets 0 to 5, in the order
                    ' StationNo, BaudRate, DataBit, Parity, StopBit and Protocol. Each enum goes
                    ' in as its byte value.
                    While info.Length < 12
                        info = info.Insert(info.Length, "0")
                    End While

                    data1 = BytToHex(.StationNo)
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 0)

                    data1 = BytToHex(CByte(.BaudRate))
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 1)

                    data1 = BytToHex(CByte(.DataBit))
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 2)

                    data1 = BytToHex(CByte(.Parity))
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 3)

                    data1 = BytToHex(CByte(.StopBit))
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 4)

                    data1 = BytToHex(CByte(.Protocol))
                    data1 = checkLength(data1, 1)
                    info = editTxt(info, data1, 5)


                    ' Sent as a single request rather than through CropSendCommand, and only an
                    ' exact "OK" reply counts as success.
                    info = AI20Mdl.portSetting() + info

                    If SendCommand("W", info, -1, 1000) <> "OK" Then
                        Return False
                    End If
                End With
            End With

            Return True
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The read side of SetModAll: the system block gives the serial number and the port settings,
    ''' the AI block the AI settings, which are handed to the AI panel. An empty reply returns False
    ''' and leaves data as it was.
    ''' </summary>
    Private Function ReadModuleConfig() As Boolean
        ' Nothing here catches exceptions, so a HexSub call that throws reaches the Catch in
        ' read_module.
        Dim sysInfo As String = SendCommand("R", sysInfoReg(), -1, -1)
        If sysInfo = String.Empty Then Return False
        ' CropSendCommand reports a failed chunk as "Fail" rather than as an empty string, so both
        ' are checked.
        Dim aiInfo As String = CropSendCommand("R", aiscaleReg(), 255)
        If aiInfo = String.Empty OrElse aiInfo = "Fail" Then Return False

        data.SerialNumber = HexSubStr(sysInfo, SERIAL_ST, SERIAL_LN)
        With data.PortConfig
            .StationNo = HexSubByte(sysInfo, ADDR_ST, ADDR_LN)
            .BaudRate = HexSubByte(sysInfo, BAUDRATE_ST, BAUDRATE_LN)
            .DataBit = HexSubByte(sysInfo, DATABIT_ST, DATABIT_LN)
            .Parity = HexSubByte(sysInfo, PARITYBIT_ST, PARITYBIT_LN)
            .StopBit = HexSubByte(sysInfo, STOPBIT_ST, STOPBIT_LN)
            .Protocol = HexSubByte(sysInfo, PROTOCOL_ST, PROTOCOL_LN)
        End With

        With data.AiData
            ' The type comes first: setting it on an Ai restores that type's defaults.
            .AiType(clsAiData.enmTypeMode.Module_) = HexSubByte(aiInfo, AI_TYPE_ST, AI_TYPE_LN)
            .AiName = HexSubStr(aiInfo, AI_NAME_ST, AI_NAME_LN)
            .Unit = HexSubStr(aiInfo, AI_UNIT_ST, AI_UNIT_LN)
            .Point = HexSubByte(aiInfo, AI_POINT_ST, AI_POINT_LN)
            .MaxIn = HexSubSng(aiInfo, AI_MAXIN_ST, AI_MAXIN_LN)
            .MinIn = HexSubSng(aiInfo, AI_MININ_ST, AI_MININ_LN)
            .MaxScal = HexSubSng(aiInfo, AI_MAXOUT_ST, AI_MAXOUT_LN)
            .MinScal = HexSubSng(aiInfo, AI_MINOUT_ST, AI_MINOUT_LN)
            .Rshunt = HexSubSng(aiInfo, AI_RT_ST, AI_RT_LN)
            .Span = HexSubSng(aiInfo, AI_SPAN_ST, AI_SPAN_LN)
            .Zero = HexSubSng(aiInfo, AI_ZERO_ST, AI_ZERO_LN)
            .Bias = HexSubSng(aiInfo, AI_BIAS_ST, AI_BIAS_LN)
        End With
        ' RefreshControl copies only some fields into the panel, and SaveFrmControl takes the
        ' panel's object for the next Write.
        ConfigAi.aiData = data.AiData
        Return True
    End Function

    ''' <summary>
    ''' Runs three steps in order and stops at the first one that fails: SetModAll, then a write
    ''' command that must answer "OK", then a read whose reply must be exactly "AA". Only then are
    ''' the controls refreshed. Every failure returns False without a message, and btnWrite_Click
    ''' reports it.
    ''' </summary>
    Private Function WriteModule() As Boolean
        Dim strInput As String = String.Empty

        If SetModAll() Then
            strInput = SendCommand("W", "0000000155", -1, 3000)
            If strInput = "OK" Then
                strInput = SendCommand("R", "00000001", -1, 3000)

                If strInput = "AA" Then

                    RefreshControl(True, True)
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Blocks the caller for intTimeDelay_mS while keeping the form alive. The Tag of
    ''' tmrDelayConnect carries a flag set to True here, and the loop pumps messages with DoEvents
    ''' until tmrDelayConnect_Tick replaces it with a False one. Because DoEvents lets other events
    ''' run, callers disable PnlBase before waiting.
    ''' </summary>
    Public Sub Delay(ByVal intTimeDelay_mS As Integer, Optional ByVal bolDispOn As Boolean = False)
        Dim tmrState As tmr_t

        tmrDelayConnect.Interval = intTimeDelay_mS

        tmrState = New tmr_t

        With tmrState
            .status = True
        End With
        tmrDelayConnect.Tag = tmrState
        tmrDelayConnect.Enabled = True


        If bolDispOn = True Then
            ' The bar counts whole seconds: 5000 ms gives a maximum of 5, and tmrDispDelay_Tick
            ' moves the bar one step per tick.
            tspb1.Maximum = intTimeDelay_mS / 1000
            tspb1.Value = 0
            ' Starting at -1 lets the first tick show step 0.
            intTmrDispDelayNow = -1
            tspb1.Visible = True
            tmrDispDelay.Enabled = True

        End If

        ' Tag is read again on each pass, so the loop ends once the tick handler stores a tmr_t
        ' whose status is False.
        While CType(tmrDelayConnect.Tag, tmr_t).status = True
            System.Windows.Forms.Application.DoEvents()
        End While
        ' These lines run after every wait, so tmrDispDelay is stopped and the bar is hidden even
        ' when bolDispOn was False.
        tmrDispDelay.Enabled = False
        tspb1.Visible = False
        tspb1.Value = 0
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer. The first tick ends the wait in Delay by storing a False flag,
    ''' then stops the timer so it does not fire again until Delay enables it.
    ''' </summary>
    Private Sub tmrDelayConnect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDelayConnect.Tick
        Dim tmrState As tmr_t

        tmrState = New tmr_t

        With tmrState
            .status = False
        End With

        tmrDelayConnect.Tag = tmrState
        tmrDelayConnect.Enabled = False
    End Sub

    Private Sub tsmiAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiAbout.Click
        Dim frmAbout1 As frmAbout
        frmAbout1 = New frmAbout

        frmAbout1.version = m_version
        frmAbout1.create_date = m_date
        frmAbout1.ShowDialog()

        frmAbout1 = Nothing
    End Sub

    ''' <summary>
    ''' Counts ticks from -1 and moves the bar only while the count is within the delay in seconds.
    ''' Later ticks only raise the count, so the bar stays at its maximum.
    ''' </summary>
    Private Sub tmrDispDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDispDelay.Tick
        intTmrDispDelayNow = intTmrDispDelayNow + 1
        If intTmrDispDelayNow <= tmrDelayConnect.Interval / 1000 Then
            tsslblstatus.Text = "AI20 is Rebootting. Please Wait ."
            tspb1.Value = intTmrDispDelayNow
        End If
    End Sub

    ''' <summary>
    ''' dis decides whether PnlBase is disabled during the read, and the serial settings are
    ''' reloaded before reading. A False from ReadModuleConfig still refreshes the controls, with
    ''' False as the first argument, and still runs read_all_value. Only an exception skips
    ''' read_all_value.
    ''' </summary>
    Private Sub read_module(ByVal dis As Boolean)
        Dim bReadError As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        If dis Then PnlBase.Enabled = False

        SerialSetting.reload()
        SerialSetting.Refresh()

        Try
            If ReadModuleConfig() Then
                RefreshControl(True, True)
                ShowTssl("Successfully. Load Config Module.")
            Else
                RefreshControl(False, True)
                ShowTssl("Not Successfully. Load Config Module")
            End If

        Catch ex As Exception
            ShowTssl("Error! Func ReadModuleToolStripMenuItem_Click : " + ex.Message)
            bReadError = True
        End Try

        If Not bReadError Then read_all_value()

        If dis Then PnlBase.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, and any result other than Cancel goes on. AndAlso makes
    ''' SaveFrmControl succeed before WriteModule runs. After a good write, the module is sent
    ''' RSTSYS and the reply is not checked. For selection 0 of cmbTypCon, the port is closed across
    ''' a 5-second wait and reopened with one retry. Otherwise the port stays open, and for the
    ''' Zaldedor ASCII protocol its settings are reapplied from saveportCfg after 2 seconds.
    ''' </summary>
    Private Sub btnWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbWrite.Click, tsmiWrite.Click


        Dim result As DialogResult
        Dim frmQue As frmQuestion
        frmQue = New frmQuestion


        result = frmQue.ShowDialog()
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Cursor = Cursors.WaitCursor

        PnlBase.Enabled = False

        Try
            If SaveFrmControl() AndAlso WriteModule() Then
                SendZaldedorCommand("RSTSYS", -1, 3000)
                If frmConnect1.cmbTypCon.SelectedIndex = 0 Then

                    Try
                        SerialComm1.Close()
                    Catch ex As Exception When Err.Number = 57
                        SerialComm1.Close()
                    Catch ex As Exception
                        ShowTssl("Error! Sub WriteModuleToolStripMenuItem_Click : " + ex.Message)
                    End Try


                    ShowTssl("AI20 is Rebootting. Please Wait .")
                    Delay(5000, True)

                    MessageBox.Show("Successfully. Write Module." _
                                    , "Write Module - " + ProgramName, MessageBoxButtons.OK _
                                    , MessageBoxIcon.Information)
                    ShowTssl("Successfully. Write Module.")

                    ' The port is opened a second time if the first open fails. A second failure
                    ' marks the connection off through DisplayConON(False).
                    Try
                        SerialComm1.Open()
                    Catch ex As Exception
                        Try
                            SerialComm1.Open()
                        Catch ex2 As Exception
                            DisplayConON(False)
                            MessageBox.Show("Can't Open Port. Please Check Connection Cable." _
                                             , "Error! Open Port" + " - " + ProgramName, MessageBoxButtons.OK _
                                             , MessageBoxIcon.Error)
                            ShowTssl("Can't Open Port.")
                        End Try
                    End Try
                    ' Exit Try skips the rest of the Try, and Finally still re-enables PnlBase and
                    ' restores the cursor.
                    Exit Try
                Else
                    If data.PortConfig.Protocol = PortConfig.enmProtocol.Zaldedor_ASCII Then
                        tsslblstatus.Text = "AI20 is Rebootting. Please Wait ."
                        Delay(2000, True)

                        'load profile baud-rate ที่เซฟไว้
                        saveportCfg.StationNo = data.PortConfig.StationNo
                        ' The new station number is copied into saveportCfg before
                        ' RefreshInitialControl runs.
                        RefreshInitialControl()

                        ' The saved baud rate and data bit values are indexes into the combo box
                        ' items of frmConnect1, and the chosen item's value is what the port uses.
                        SerialComm1.BaudRate = CInt(frmConnect1.cmbBaudRate.Items(saveportCfg.BaudRate))
                        SerialComm1.DataBits = CInt(frmConnect1.cmbDataBit.Items(saveportCfg.DataBit))
                        ' Parity is cast as stored, so in System.IO.Ports.Parity 0 is None, 1 is
                        ' Odd and 2 is Even.
                        SerialComm1.Parity = CType(saveportCfg.Parity, System.IO.Ports.Parity)
                        ' System.IO.Ports.StopBits has None as 0, so adding 1 maps a stored 0 to
                        ' StopBits.One and a stored 1 to StopBits.Two.
                        SerialComm1.StopBits = CType(saveportCfg.StopBit + 1, System.IO.Ports.StopBits)
                        SerialComm1.RtsEnable = True


                        MessageBox.Show("Successfully. Write Module." _
                                            , "Write Module - " + ProgramName, MessageBoxButtons.OK _
                                            , MessageBoxIcon.Information)
                        ShowTssl("Successfully. Write Module.")
                    Else
                        MessageBox.Show("Successfully. Write Module." + vbNewLine + "This Program Support Zaldedor ASCII Protocol Only." + vbNewLine + "If you want to use this program to connect Module. Please connect by USB." _
                                            , "Write Module - " + ProgramName, MessageBoxButtons.OK _
                                            , MessageBoxIcon.Information)
                        ShowTssl("Successfully. Write Module.")
                    End If
                End If
            Else
                MessageBox.Show("Not Successfully. Write Module. Please Try Again." _
                                       , "Write Module - " + ProgramName, MessageBoxButtons.OK _
                                       , MessageBoxIcon.Exclamation)
                ShowTssl("Not Successfully. Write Module. Please Try Again.")
            End If

        Catch ex As Exception
            ' The status text comes from Err.Description, which Visual Basic fills from the caught
            ' exception.
            ShowTssl("Error! - Sub btnWrite_Click : " & Err.Description)

        Finally

            PnlBase.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub tsmiOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiOpen.Click
        ' On success the controls are refreshed with both arguments False, whereas the successful
        ' module reads pass True for both.
        If OpenFile() Then
            RefreshControl(False, False)
        Else
            ShowTssl("Not Successful Load File.")
        End If
    End Sub

    Private Sub tsmiSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSave.Click
        Try
            ' A False from SaveFrmControl ends the command without a message here.
            If SaveFrmControl() = False Then Exit Sub

            ' SaveFile also returns True after a cancel, so only a write error reaches the
            ' message.
            If SaveFile() Then

            Else
                ShowTssl("Not Successful Save File. Please Try Again.")
            End If

        Catch ex As Exception
            ShowTssl("Error!" + ex.ToString)
        End Try
    End Sub

    Private Sub tsmiExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiExit.Click
        ' The closing handler is called directly with Nothing for both arguments, so it must not
        ' rely on sender or e.
        frmMain_FormClosing(Nothing, Nothing)
        Application.Exit()
    End Sub

    Private Sub cmbAiType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Every unit label shows the unit of data.Ai.
        For Each l As Label In lblUnits

            l.Text = data.Ai.Unit

        Next

    End Sub

    Private Sub tsmiViewHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiViewHelp.Click

        Try

            Dim prog As New Process
            ' The help file path is the application folder plus a Help subfolder, and any failure
            ' to start it shows a message box.
            prog.StartInfo.FileName = GetAppPath() + "\Help\" + InitialFileHelp
            prog.Start()


        Catch ex As Exception
            MessageBox.Show("Can't open Help File.", ProgramName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Sends RSTSYS and then waits in the same way as btnWrite_Click. For selection 0, the port is
    ''' closed only if it is open, the wait is 5 seconds and the port is reopened with one retry.
    ''' Otherwise it waits 2 seconds with the port left open and unchanged. PnlBase and the cursor
    ''' are restored in Finally.
    ''' </summary>
    Private Sub tsbReboot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbReboot.Click, tsmiReboot.Click

        Cursor = Cursors.WaitCursor

        lblstatus = tsslblstatus
        PnlBase.Enabled = False
        Try
            ' The reboot command's reply is not checked.
            SendZaldedorCommand("RSTSYS", -1, -1)


            If frmConnect1.cmbTypCon.SelectedIndex = 0 Then

                Try

                    If SerialComm1.IsOpen Then
                        SerialComm1.Close()
                    End If
                Catch ex As Exception When Err.Number = 57
                    SerialComm1.Close()
                Catch ex As Exception
                    ShowTssl("Error! Sub tsbReboot_Click : " + ex.Message)
                End Try

                ShowTssl("AI20 is Rebootting. Please Wait .")
                Delay(5000, True)

                MessageBox.Show("Successfully. Reboot Module." _
                                , "Reboot Module " + " - " + ProgramName, MessageBoxButtons.OK _
                                , MessageBoxIcon.Information)
                ShowTssl("Successfully. Reboot Module.")

                Try
                    SerialComm1.Open()
                Catch ex As Exception
                    Try
                        SerialComm1.Open()
                    Catch ex2 As Exception
                        DisplayConON(False)
                        MessageBox.Show("Can't Open Port. Please Check Connection Cable." _
                                        , "Error! Open Port" + " - " + ProgramName, MessageBoxButtons.OK _
                                        , MessageBoxIcon.Error)
                        ShowTssl("Can't Open Port.")
                    End Try
                End Try

            Else

                ShowTssl("AI20 is Rebootting. Please Wait .")
                Delay(2000, True)

                MessageBox.Show("Successfully. Reboot Module." _
                                , "Reboot Module" + " - " + ProgramName, MessageBoxButtons.OK _
                                , MessageBoxIcon.Information)
                ShowTssl("Successfully. Reboot Module.")


            End If

        Catch ex As Exception
            ShowTssl("Error! Sub tsbReboot_Click : " + ex.Message)

        Finally

            PnlBase.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
