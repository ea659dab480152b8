' Stand-in for an AI20 analog-input module on a USB or RS-485 line. It holds the module's
' registers as bytes and answers the utility's frames from what it holds: RREG and WREG read and
' write the registers, X, SVCR and UPGRD are acknowledged, and RSTSYS reboots it, which puts the
' port settings written to it into effect. The live value is computed from the input signal it is
' given and the AI settings it holds.
Imports System.Collections.Generic
Imports System.Text

Public Class ModuleStandIn
    Implements IDisposable

    Public Const SysInfoBase As Integer = &H100
    Public Const AiBase As Integer = &H200
    Public Const ValueBase As Integer = &HF00
    Public Const AmbientBase As Integer = &HF40

    Public ReadOnly Registers(&HFFF) As Byte
    ''' <summary>The commands answered, in order, such as "RREG0F00000C" or "UPGRD".</summary>
    Public ReadOnly Received As New List(Of String)
    Public ReadOnly PortName As String
    Public ReadOnly Usb As Boolean
    ''' <summary>The input signal, in the unit of the configured type (mA, V, C, ...).</summary>
    Public Property Input As Single
    ''' <summary>The station answered now; the station register takes effect at a reboot.</summary>
    Public Property Station As Byte

    Private m_line As PtyLine

    ''' <summary>
    ''' Starts with a 4-20 mA input scaled 4 to 20 with 3 decimals, no calibration and 25 C around
    ''' it, and the port settings of a new module (station, 9600 baud, 8 bits, no parity, 1 stop
    ''' bit, Zaldedor ASCII).
    ''' </summary>
    Public Sub New(ByVal portName As String, Optional ByVal usb As Boolean = True, Optional ByVal station As Byte = 1,
                   Optional ByVal serialNumber As String = "00000001", Optional ByVal version As String = "AI20 V2.0",
                   Optional ByVal input As Single = 12)
        Me.PortName = portName
        Me.Usb = usb
        Me.Station = station
        Me.Input = input
        PutSingle(SysInfoBase, 1)
        PutText(SysInfoBase + 4, version, 16)
        PutText(SysInfoBase + 20, serialNumber, 8)
        Registers(SysInfoBase + 28) = station
        Registers(SysInfoBase + 29) = 1
        PutText(AiBase, "Analog Ch 1", 12)
        PutText(AiBase + 12, "mA", 10)
        Registers(AiBase + 22) = 3
        Registers(AiBase + 23) = 60
        PutSingle(AiBase + 24, 20)
        PutSingle(AiBase + 28, 4)
        PutSingle(AiBase + 32, 20)
        PutSingle(AiBase + 36, 4)
        PutSingle(AiBase + 40, 100)
        PutSingle(AmbientBase, 25)
    End Sub

    Public ReadOnly Property SerialNumber As String
        Get
            Return GetText(SysInfoBase + 20, 8)
        End Get
    End Property

    ''' <summary>
    ''' Links the line as PortName in the current folder and lists the module in the registry.
    ''' </summary>
    Public Sub Start()
        DeviceRegistry.Add(PortName, Usb, "AI20-" & SerialNumber)
        m_line = New PtyLine(PortName, AddressOf Answer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_line Is Nothing Then Return
        m_line.Dispose()
        DeviceRegistry.Remove(PortName, Usb, "AI20-" & SerialNumber)
        m_line = Nothing
    End Sub

    ''' <summary>
    ''' A frame is "#", two hex digits of address (FF for any module on USB) and the command. A frame
    ''' for another station, an unknown command or a bad write returns Nothing: no answer.
    ''' </summary>
    Public Function Answer(ByVal frame As String) As String
        If frame.Length < 4 OrElse frame(0) <> "#"c Then Return Nothing
        Dim address As String = frame.Substring(1, 2)
        If address <> "FF" AndAlso address <> Station.ToString("X2") Then Return Nothing
        Dim command As String = frame.Substring(3)
        Dim reply As String = Nothing
        SyncLock Registers
            If command.StartsWith("RREG") Then
                reply = ReadRegisters(command.Substring(4))
            ElseIf command.StartsWith("WREG") Then
                reply = WriteRegisters(command.Substring(4))
            ElseIf command = "X" OrElse command = "SVCR" OrElse command = "UPGRD" Then
                reply = command & ">OK"
            ElseIf command = "RSTSYS" Then
                Station = Registers(SysInfoBase + 28)
                Registers(0) = 0
                reply = command & ">OK"
            End If
            If reply IsNot Nothing Then Received.Add(command)
        End SyncLock
        Return reply
    End Function

    Private Function ReadRegisters(ByVal request As String) As String
        If request.Length <> 8 Then Return Nothing
        Dim address As Integer = Convert.ToInt32(request.Substring(0, 4), 16)
        Dim count As Integer = Convert.ToInt32(request.Substring(4, 4), 16)
        If address + count > Registers.Length Then Return Nothing
        PutSingle(ValueBase, LiveValue())
        Dim data As New StringBuilder
        Dim sum As Integer = 0
        For i As Integer = address To address + count - 1
            data.Append(Registers(i).ToString("X2"))
            sum += Registers(i)
        Next
        Return "RREG>" & data.ToString() & ((256 - sum Mod 256) Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' Address, count, data and a checksum byte that brings the sum of all their bytes to a
    ''' multiple of 256; a wrong length or checksum stores nothing.
    ''' </summary>
    Private Function WriteRegisters(ByVal request As String) As String
        If request.Length < 10 OrElse request.Length Mod 2 <> 0 Then Return Nothing
        Dim bytes(request.Length \ 2 - 1) As Byte
        Dim sum As Integer = 0
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(request.Substring(i * 2, 2), 16)
            sum += bytes(i)
        Next
        Dim address As Integer = bytes(0) * 256 + bytes(1)
        Dim count As Integer = bytes(2) * 256 + bytes(3)
        If bytes.Length <> count + 5 OrElse sum Mod 256 <> 0 OrElse address + count > Registers.Length Then Return Nothing
        Array.Copy(bytes, 4, Registers, address, count)
        ' 55 written to register 0 is answered with AA: the configuration was taken.
        If Registers(0) = &H55 Then Registers(0) = &HAA
        Return "WREG>OK"
    End Function

    ''' <summary>
    ''' MinScal + (input - low) * (MaxScal - MinScal) / (high - low), where low and high are the
    ''' input range with zero, span and bias added; 0 for type 0 (not used), 9999900 above the range
    ''' and -9999900 below it.
    ''' </summary>
    Public Function LiveValue() As Single
        If Registers(AiBase + 23) = 0 Then Return 0
        Dim bias As Single = GetSingle(AiBase + 52)
        Dim high As Single = GetSingle(AiBase + 24) + GetSingle(AiBase + 44) + bias
        Dim low As Single = GetSingle(AiBase + 28) + GetSingle(AiBase + 48) + bias
        If Input > high Then Return 9999900
        If Input < low Then Return -9999900
        Dim maxScal As Single = GetSingle(AiBase + 32)
        Dim minScal As Single = GetSingle(AiBase + 36)
        Return minScal + (Input - low) * (maxScal - minScal) / (high - low)
    End Function

    ''' <summary>Big-endian IEEE single, as the module keeps its values.</summary>
    Public Function GetSingle(ByVal address As Integer) As Single
        Dim bytes(3) As Byte
        Array.Copy(Registers, address, bytes, 0, 4)
        Array.Reverse(bytes)
        Return BitConverter.ToSingle(bytes, 0)
    End Function

    Public Sub PutSingle(ByVal address As Integer, ByVal value As Single)
        Dim bytes As Byte() = BitConverter.GetBytes(value)
        Array.Reverse(bytes)
        Array.Copy(bytes, 0, Registers, address, 4)
    End Sub

    ''' <summary>ASCII padded with 00 to its field.</summary>
    Public Function GetText(ByVal address As Integer, ByVal length As Integer) As String
        Return Encoding.ASCII.GetString(Registers, address, length).TrimEnd(ChrW(0))
    End Function

    Public Sub PutText(ByVal address As Integer, ByVal text As String, ByVal length As Integer)
        Array.Clear(Registers, address, length)
        Encoding.ASCII.GetBytes(text, 0, Math.Min(text.Length, length), Registers, address)
    End Sub
End Class
