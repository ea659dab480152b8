' Builds ASCII command frames for a device on SerialComm1, writes each with a trailing carriage
' return, and polls for a CR-terminated reply while keeping the UI responsive. For connection
' types 0 and 1 chosen in frmConnect1.cmbTypCon, frames start with '#' and then either 'FF' or a
' two-digit hex station number. The SendCommand overloads add REG keywords and clsFunc checksums
' and check the reply, while the SendZaldedorCommand overloads send cmd text as given and return
' the raw reply. All four share serialTmr and timeOutFlag for the reply timeout and report
' progress through ShowTssl. Once inside the send Try, failures do not throw to the caller: they
' show a message and return an empty string.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Color
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' What SerialComm1 holds now, or "" at once when it holds nothing: Mono's
    ''' SerialPort.ReadExisting waits ReadTimeout for data and then throws TimeoutException.
    ''' </summary>
    Private Function ReadExisting() As String
        ' Returning "" on an empty buffer is what the receive loops read as an idle poll, and an
        ' idle poll turns serialTmr back on.
        If SerialComm1.BytesToRead = 0 Then Return String.Empty
        Return SerialComm1.ReadExisting()
    End Function

    ''' <summary>
    ''' Sends a register read (strType "R"), a register write ("W") or another raw command, waits
    ''' for one CR-terminated reply and returns its payload. For R that is the text after the first
    ''' '&gt;' minus its last two characters, once clsFunc.TestCheckSum accepts it. For W it is the
    ''' text after '&gt;', and for other types it is the text after '&gt;' with no check. An
    ''' intStation other than -1 overrides saveportCfg.StationNo. An intTmOut of -1 takes the
    ''' timeout in seconds from txtTMOut, 0 sends without waiting, and any other value is used as
    ''' the timer interval. A closed port or any error gives "".
    ''' </summary>
    Public Function SendCommand(ByVal strType As String, ByVal strOut As String, Optional ByVal intStation As Int32 = -1, Optional ByVal intTmOut As Integer = -1) As String
        Dim sRet As String = String.Empty
        Dim strEnd As String = String.Empty
        Dim sRec As String = String.Empty
        Dim strStatus As String = String.Empty
        ' Sets the shared lblstatus field to this form's status label. SendZaldedorCommand's first
        ' overload points it at a caller's label instead, so whichever call ran last decides it.
        lblstatus = tsslblstatus
        If SerialComm1.IsOpen Then
            Try
                strEnd = vbCr
                ' cmbTypCon index 0 prefixes "#FF" and index 1 prefixes a station number. Any
                ' other index leaves strOut unframed and sends it as it is.
                If frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                    If strType = "R" Then
                        strOut = "#FFRREG" & strOut
                    ElseIf strType = "W" Then
                        ' The checksum is computed on the caller's data before the prefix is
                        ' added. For example, strOut "0100" becomes "#FFWREG0100" followed by
                        ' clsFunc.CheckSum("0100").
                        strOut = "#FFWREG" & strOut & clsFunc.CheckSum(strOut)
                    Else
                        ' For raw commands starting with W, the checksum skips the first four
                        ' characters, so "WREG0100" is sent as "#FFWREG0100" plus
                        ' CheckSum("0100"). An empty strOut makes Substring throw; the empty Catch
                        ' below then leaves strOut as it was and the send goes ahead.
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#FF" & strOut & clsFunc.CheckSum(strOut.Substring(4))
                        Else
                            strOut = "#FF" & strOut
                        End If
                    End If
                ElseIf frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                    If intStation <> -1 Then
                        If strType = "R" Then
                            ' Hex gives upper-case digits and PadLeft only widens. Station 10
                            ' therefore becomes "0A" and the frame "#0ARREG...", while a station
                            ' above 255 yields three or more digits.
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "RREG" & strOut
                        ElseIf strType = "W" Then
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "WREG" & strOut & clsFunc.CheckSum(strOut)
                        Else
                            If strOut.Substring(0, 1) = "W" Then
                                strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & strOut & clsFunc.CheckSum(strOut.Substring(4))
                            Else
                                strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & strOut
                            End If
                        End If
                    Else
                        ' With no explicit station, saveportCfg.StationNo is used with the same
                        ' frame layouts as above.
                        If strType = "R" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "RREG" & strOut
                        ElseIf strType = "W" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "WREG" & strOut & clsFunc.CheckSum(strOut)
                        Else
                            If strOut.Substring(0, 1) = "W" Then
                                strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & strOut & clsFunc.CheckSum(strOut.Substring(4))
                            Else
                                strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & strOut
                            End If
                        End If

                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                strStatus = "Send => .........."

                ShowTssl(strStatus)
                ' DoEvents lets the status bar repaint with the send notice before the blocking
                ' write.
                Application.DoEvents()
                Thread.Sleep(2)
                strStatus = ""
                ' Reading before the write drains bytes left from earlier traffic, so they are not
                ' taken as part of this reply; the value read is discarded.
                sRet = ReadExisting()
                ' The whole frame, checksum characters included, is upper-cased before sending.
                strOut = strOut.ToUpper
                SerialComm1.Write(strOut + strEnd)
                If strOut.Length > 100 Then
                    sRet = strOut.Substring(1, 100)
                Else
                    sRet = strOut
                End If
                ' A value of -1 reads txtTMOut as seconds, so "1.5" gives 1500; text that does not
                ' parse throws and ends in the general Catch. A value of 0 presets timeOutFlag, so
                ' the loop is skipped and no reply is read.
                If intTmOut = -1 Then
                    serialTmr.Interval = Double.Parse(frmConnect1.txtTMOut.Text) * 1000
                    timeOutFlag = False
                    serialTmr.Enabled = True
                ElseIf intTmOut = 0 Then
                    timeOutFlag = True
                    serialTmr.Enabled = False
                Else
                    serialTmr.Interval = intTmOut
                    timeOutFlag = False
                    serialTmr.Enabled = True
                End If

                ' Nothing in the loop sets timeOutFlag. The loop ends either on a chunk ending in
                ' CR or once timeOutFlag turns true while serialTmr runs. The timer is stopped
                ' whenever a chunk brings data and enabled again on an empty poll, so it runs only
                ' across polls that bring nothing. DoEvents lets other UI events run here, and
                ' those can reach the same serialTmr and timeOutFlag.
                Do Until timeOutFlag
                    sRet = ReadExisting()
                    sRec += sRet
                    If sRet = "" Then
                        serialTmr.Enabled = True
                    Else
                        serialTmr.Enabled = False
                    End If
                    ' Only the latest chunk is tested. A reply split as "#01RREG>12" and "34AB"+CR
                    ' ends the loop on the second chunk, with sRec holding the whole reply.
                    If sRet.EndsWith(strEnd) Then Exit Do
                    Application.DoEvents()
                Loop

                serialTmr.Enabled = False
                ' A timeout with intTmOut 0 is expected and skips this branch. Err.Raise throws at
                ' once, so the general Catch shows "Error! SendCommand : TimeOut Error" and
                ' returns "".
                If (timeOutFlag) AndAlso intTmOut <> 0 Then
                    Err.Raise(5000, , "TimeOut Error")
                    strStatus += "Receive(Time Out or Not Response) "
                Else
                    ' Drops the trailing CR that ended the loop. With intTmOut 0 nothing was read and
                    ' sRec stays empty.
                    If sRec.EndsWith(strEnd) Then sRec = sRec.Substring(0, sRec.Length - 1)
                    ' Worked R case: the reply "#01RREG>1234AB" gives "1234AB" after the first
                    ' '>'. If TestCheckSum accepts it, the last two characters are dropped and
                    ' "1234" is returned. A failure raises 5001 or 5002, which the general Catch
                    ' turns into an empty result.
                    If (strType = "R") Then
                        If (sRec.IndexOf("REG>", 0) = -1) Then
                            strStatus += "Receive(Data Incorrect) "
                            Err.Raise(5001, , "Data Incorrect")
                        Else
                            sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                            If (False = clsFunc.TestCheckSum(sRet)) Then
                                strStatus += "Receive(CheckSum Incorrect) "
                                Err.Raise(5002, , "Check Sum Fail")
                            Else
                                sRet = sRet.Substring(0, sRet.Length - 2)
                            End If
                        End If
                    ElseIf (strType = "W") Then
                        ' W replies must contain "REG>OK", and the result is the text after the
                        ' first '>', for example "OK". With intTmOut 0, sRec is empty here, so
                        ' both R and W calls raise Data Incorrect and return "".
                        If (sRec.IndexOf("REG>OK", 0) = -1) Then
                            strStatus += "Send(Data Incorrect) "
                            Err.Raise(5001, , "Data Incorrect")
                        End If
                        sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                    Else
                        ' Other types return everything after the first '>' with no check. With no
                        ' '>', IndexOf gives -1, so the whole reply is returned, and an empty
                        ' reply returns "".
                        sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                    End If
                    If sRec.Length < 100 Then
                        strStatus += "Recieve (OK)"
                    Else
                        strStatus += "Recieve (OK)"
                    End If
                End If
                ShowTssl(strStatus)
                Thread.Sleep(2)
                strStatus = ""
            Catch ex As Exception When Err.Number = 57
                If SerialComm1.IsOpen Then SerialComm1.Close()
                ShowTssl("Status Connection : Fail. Please Close Port and Open Port Again. Then Try Again.")
                sRet = String.Empty
                Return sRet
            Catch ex As Exception
                ShowTssl("Error! SendCommand : " & ex.Message)
                sRet = String.Empty
                Return sRet
            End Try
        Else
            ShowTssl("Device port not open")
        End If


        Return sRet
    End Function
    ''' <summary>
    ''' Uses the same framing, waiting and parsing as the overload above. The differences are that
    ''' tmo is passed on to ShowTssl with each status and the pause before sending is 1 ms instead
    ''' of 2.
    ''' </summary>
    Public Function SendCommand(ByVal strType As String, ByVal strOut As String, ByVal tmo As Integer, Optional ByVal intStation As Int32 = -1, Optional ByVal intTmOut As Integer = -1) As String
        Dim sRet As String = String.Empty
        Dim strEnd As String = String.Empty
        Dim sRec As String = String.Empty
        Dim strStatus As String = String.Empty
        lblstatus = tsslblstatus
        If SerialComm1.IsOpen Then
            Try
                strEnd = vbCr
                If frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                    If strType = "R" Then
                        strOut = "#FFRREG" & strOut
                    ElseIf strType = "W" Then
                        strOut = "#FFWREG" & strOut & clsFunc.CheckSum(strOut)
                    Else
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#FF" & strOut & clsFunc.CheckSum(strOut.Substring(4))
                        Else
                            strOut = "#FF" & strOut
                        End If
                    End If
                ElseIf frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                    If intStation <> -1 Then
                        If strType = "R" Then
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "RREG" & strOut
                        ElseIf strType = "W" Then
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "WREG" & strOut & clsFunc.CheckSum(strOut)
                        Else
                            If strOut.Substring(0, 1) = "W" Then
                                strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & strOut & clsFunc.CheckSum(strOut.Substring(4))
                            Else
                                strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & strOut
                            End If
                        End If
                    Else
                        If strType = "R" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "RREG" & strOut
                        ElseIf strType = "W" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "WREG" & strOut & clsFunc.CheckSum(strOut)
                        Else
                            If strOut.Substring(0, 1) = "W" Then
                                strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & strOut & clsFunc.CheckSum(strOut.Substring(4))
                            Else
                                strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & strOut
                            End If
                        End If

                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                strStatus = "Send => .........."
                ' tmo is forwarded to ShowTssl here and again after the reply; it takes no other
                ' part in the exchange.
                ShowTssl(strStatus, tmo)
                Application.DoEvents()
                Thread.Sleep(1)
                sRet = ReadExisting()
                strOut = strOut.ToUpper
                SerialComm1.Write(strOut + strEnd)
                If strOut.Length > 100 Then
                    sRet = strOut.Substring(1, 100)
                Else
                    sRet = strOut
                End If
                If intTmOut = -1 Then
                    serialTmr.Interval = Double.Parse(frmConnect1.txtTMOut.Text) * 1000
                    timeOutFlag = False
                    serialTmr.Enabled = True
                ElseIf intTmOut = 0 Then
                    timeOutFlag = True
                    serialTmr.Enabled = False
                Else
                    serialTmr.Interval = intTmOut
                    timeOutFlag = False
                    serialTmr.Enabled = True
                End If

                Do Until timeOutFlag
                    sRet = ReadExisting()
                    sRec += sRet
                    If sRet = "" Then
                        serialTmr.Enabled = True
                    Else
                        serialTmr.Enabled = False
                    End If
                    If sRet.EndsWith(strEnd) Then Exit Do
                    Application.DoEvents()
                Loop

                serialTmr.Enabled = False
                If (timeOutFlag) AndAlso intTmOut <> 0 Then
                    Err.Raise(5000, , "TimeOut Error")
                    strStatus += "Receive(Time Out or Not Response) "
                Else
                    If sRec.EndsWith(strEnd) Then sRec = sRec.Substring(0, sRec.Length - 1)
                    If (strType = "R") Then
                        If (sRec.IndexOf("REG>", 0) = -1) Then
                            strStatus += "Receive(Data Incorrect) "
                            Err.Raise(5001, , "Data Incorrect")
                        Else
                            sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                            If (False = clsFunc.TestCheckSum(sRet)) Then
                                strStatus += "Receive(CheckSum Incorrect) "
                                Err.Raise(5002, , "Check Sum Fail")
                            Else
                                sRet = sRet.Substring(0, sRet.Length - 2)
                            End If
                        End If
                    ElseIf (strType = "W") Then
                        If (sRec.IndexOf("REG>OK", 0) = -1) Then
                            strStatus += "Send(Data Incorrect) "
                            Err.Raise(5001, , "Data Incorrect")
                        End If
                        sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                    Else
                        sRet = sRec.Substring(sRec.IndexOf(">", 0) + 1)
                    End If
                    ' strStatus still holds "Send => .........." at this point, because this
                    ' overload does not clear it after the send notice. Replies of 100 characters
                    ' or more show that text joined to "Recieve (OK)", while shorter ones start
                    ' fresh.
                    If sRec.Length < 100 Then
                        strStatus = ""
                        strStatus += "Recieve (OK)"
                    Else
                        strStatus += "Recieve (OK)"
                    End If
                End If
                ShowTssl(strStatus, tmo)
                Thread.Sleep(2)
                strStatus = ""
            Catch ex As Exception When Err.Number = 57
                If SerialComm1.IsOpen Then SerialComm1.Close()
                ShowTssl("Status Connection : Fail. Please Close Port and Open Port Again. Then Try Again.")
                sRet = String.Empty
                Return sRet
            Catch ex As Exception
                ShowTssl("Error! SendCommand : " & ex.Message)
                sRet = String.Empty
                Return sRet
            End Try
        Else
            ShowTssl("Device port not open")
        End If


        Return sRet
    End Function
    ''' <summary>
    ''' Sends cmd with strOut as its data and returns the raw reply with its trailing CR dropped,
    ''' adding no REG keywords or checksums and doing no reply checks. strOut is ByRef, so the
    ''' caller's variable ends up holding the sent frame, upper-cased and ending in CR. For example,
    ''' a read with cmd "ABC" and strOut "12" on type 0 becomes "#FFRABC12" plus CR. statusLbl
    ''' becomes the shared lblstatus, and the status shows the sent frame and up to 100 characters
    ''' of the reply.
    ''' </summary>
    Public Function SendZaldedorCommand(ByVal strType As String, ByVal cmd As String, ByRef strOut As String, ByRef statusLbl As ToolStripStatusLabel, Optional ByVal intStation As Int32 = -1, Optional ByVal intTmOut As Integer = -1) As String
        Dim sRet As String = String.Empty
        Dim strEnd As String = String.Empty
        Dim sRec As String = String.Empty
        Dim strStatus As String = String.Empty
        Dim sSend As String = String.Empty
        Dim sResCode As String = String.Empty
        lblstatus = statusLbl
        If SerialComm1.IsOpen Then
            strEnd = vbCr
            ' This framing sits outside the Try, so an exception here, such as Substring on an
            ' empty strOut, reaches the caller. On type 0, types other than R and W leave strOut
            ' unframed, and a W payload already starting with W gets no second type letter.
            If frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                If strType = "R" Then
                    strOut = cmd & strOut
                    strOut = "#FFR" & strOut
                ElseIf strType = "W" Then
                    If strOut.Substring(0, 1) = "W" Then
                        strOut = "#FF" & cmd & strOut
                    Else
                        strOut = "#FF" & strType & cmd & strOut
                    End If
                End If
            ElseIf frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                If intStation <> -1 Then
                    If strType = "R" Then
                        strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "R" & cmd & strOut
                    ElseIf strType = "W" Then
                        strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & "W" & cmd & strOut
                    Else
                        ' On type 1, for types other than R and W, the frame is the station
                        ' prefix, cmd and strOut, whatever strOut starts with.
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & cmd & strOut
                        Else
                            strOut = "#" & Hex(intStation).PadLeft(2, "0"c) & cmd & strOut
                        End If
                    End If
                Else
                    If strType = "R" Then
                        strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "R" & cmd & strOut
                    ElseIf strType = "W" Then
                        strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & "W" & cmd & strOut
                    Else
                        If strOut.Substring(0, 1) = "W" Then
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & cmd & strOut
                        Else
                            strOut = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & cmd & strOut
                        End If
                    End If

                End If
            End If
            Try
                sRet = ReadExisting()
                strOut = strOut.ToUpper
                ' The CR is appended before the write here, so the ByRef strOut keeps it.
                strOut = strOut + strEnd
                SerialComm1.Write(strOut)
                ' A frame over 100 characters is logged as the 100 characters after its first one.
                ' The first CR is then removed from this logged copy only.
                If strOut.Length > 100 Then
                    sRet = strOut.Substring(1, 100)
                Else
                    sRet = strOut
                End If
                If sRet.Contains(vbCr) Then
                    sRet = sRet.Remove(sRet.IndexOf(vbCr), 1)
                End If
                sSend = "Send(" + sRet + ") => "
                If intTmOut = -1 Then
                    serialTmr.Interval = Double.Parse(frmConnect1.txtTMOut.Text) * 1000
                    timeOutFlag = False
                    serialTmr.Enabled = True
                ElseIf intTmOut = 0 Then
                    timeOutFlag = True
                    serialTmr.Enabled = False
                Else
                    serialTmr.Interval = intTmOut
                    timeOutFlag = False
                    serialTmr.Enabled = True
                End If

                Do Until timeOutFlag
                    sRet = ReadExisting()
                    sRec += sRet
                    If sRet = "" Then
                        serialTmr.Enabled = True
                    Else
                        serialTmr.Enabled = False
                    End If
                    If sRet.EndsWith(strEnd) Then Exit Do
                    Application.DoEvents()
                Loop

                serialTmr.Enabled = False
                ' As in SendCommand, Err.Raise throws into the general Catch, which returns "".
                ' Unlike SendCommand, the error-57 path here leaves the port open.
                If (timeOutFlag) AndAlso intTmOut <> 0 Then
                    Err.Raise(5000, , "TimeOut Error")
                    strStatus = "Receive(Time Out or Not Response) "
                Else
                    ' The result is the whole reply minus the trailing CR and its first remaining
                    ' CR, with no parsing. With intTmOut 0 it is empty.
                    If sRec.EndsWith(strEnd) Then sRec = sRec.Substring(0, sRec.Length - 1)
                    sRet = sRec
                    If sRet.Contains(vbCr) Then
                        sRet = sRet.Remove(sRet.IndexOf(vbCr), 1)
                    End If
                    ' Replies of 100 characters or more are shown cut to 100 characters with "..."
                    ' added; the returned value is not cut.
                    If sRet.Length < 100 Then
                        strStatus = "Recieve(" + sRet + ") "
                    Else
                        strStatus = "Recieve(" + sRet.Substring(0, 100) + "...) "
                    End If
                End If
                ShowTssl(sSend + strStatus)

            Catch ex As Exception When Err.Number = 57
                ShowTssl("Status Connection : Fail. Please Close Port and Open Port Again. Then Try Again.")
                sResCode = ""
                Return sResCode
            Catch ex As Exception
                ShowTssl("Error! SendCommand : " & ex.Message)
                sResCode = String.Empty
                Return sResCode
            End Try
        Else
            ShowTssl("Device port not open")
        End If


        Return sRet
    End Function
    ''' <summary>
    ''' Sends cmd alone, prefixed only by "#FF" or by '#' and a two-digit hex station, with no type
    ''' letter or data. It returns the raw reply in the same way as the overload above. It leaves
    ''' lblstatus as the last call set it, and the framed cmd stays local to this method.
    ''' </summary>
    Public Function SendZaldedorCommand(ByVal cmd As String, Optional ByVal intStation As Int32 = -1, Optional ByVal intTmOut As Integer = -1) As String
        Dim sRet As String = String.Empty
        Dim strEnd As String = String.Empty
        Dim sRec As String = String.Empty
        Dim strStatus As String = String.Empty
        Dim sSend As String = String.Empty
        Dim sResCode As String = String.Empty
        If SerialComm1.IsOpen Then
            strEnd = vbCr
            ' Connection types other than 0 and 1 send cmd with no prefix.
            If frmConnect1.cmbTypCon.SelectedIndex = 0 Then
                cmd = "#FF" + cmd
            ElseIf frmConnect1.cmbTypCon.SelectedIndex = 1 Then
                If intStation <> -1 Then
                    cmd = "#" & Hex(intStation).PadLeft(2, "0"c) & cmd
                Else
                    cmd = "#" & Hex(saveportCfg.StationNo).PadLeft(2, "0"c) & cmd
                End If
            End If

            Try
                sRet = ReadExisting()
                cmd = cmd.ToUpper
                cmd = cmd + strEnd
                SerialComm1.Write(cmd)
                If cmd.Length > 100 Then
                    sRet = cmd.Substring(1, 100)
                Else
                    sRet = cmd
                End If
                If sRet.Contains(vbCr) Then
                    sRet = sRet.Remove(sRet.IndexOf(vbCr), 1)
                End If
                sSend = "Send(" + sRet + ") => "
                If intTmOut = -1 Then
                    serialTmr.Interval = Double.Parse(frmConnect1.txtTMOut.Text) * 1000
                    timeOutFlag = False
                    serialTmr.Enabled = True
                ElseIf intTmOut = 0 Then
                    timeOutFlag = True
                    serialTmr.Enabled = False
                Else
                    serialTmr.Interval = intTmOut
                    timeOutFlag = False
                    serialTmr.Enabled = True
                End If

                Do Until timeOutFlag
                    sRet = ReadExisting()
                    sRec += sRet
                    If sRet = "" Then
                        serialTmr.Enabled = True
                    Else
                        serialTmr.Enabled = False
                    End If
                    If sRet.EndsWith(strEnd) Then Exit Do
                    Application.DoEvents()
                Loop

                serialTmr.Enabled = False
                If (timeOutFlag) AndAlso intTmOut <> 0 Then
                    Err.Raise(5000, , "TimeOut Error")
                    strStatus = "Receive(Time Out or Not Response) "
                Else
                    ' This follows the same trimming as the overload above: the trailing CR and
                    ' then the first remaining CR are removed, and nothing else is checked.
                    If sRec.EndsWith(strEnd) Then sRec = sRec.Substring(0, sRec.Length - 1)
                    sRet = sRec
                    If sRet.Contains(vbCr) Then
                        sRet = sRet.Remove(sRet.IndexOf(vbCr), 1)
                    End If
                    If sRet.Length < 100 Then
                        strStatus = "Recieve(" + sRet + ") "
                    Else
                        strStatus = "Recieve(" + sRet.Substring(0, 100) + "...) "
                    End If
                End If
                ShowTssl(sSend + strStatus)

            Catch ex As Exception When Err.Number = 57
                ShowTssl("Status Connection : Fail. Please Close Port and Open Port Again. Then Try Again.")
                sResCode = ""
                Return sResCode
            Catch ex As Exception
                ShowTssl("Error! SendCommand : " & ex.Message)
                sResCode = String.Empty
                Return sResCode
            End Try
        Else
            ShowTssl("Device port not open")
        End If


        Return sRet
    End Function
End Class
