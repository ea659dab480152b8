' Holds the communication settings for a device link: connection type, port number, baud rate,
' data bits, parity, stop bits, flow control, station number, protocol, timeout, send and read
' terminators, and two USB registry keys. The constructor fills every setting with defaults
' through SetNewConfig. The properties check incoming values against the enum ranges and show a
' message box when a value is out of range. Copy moves every setting across from another instance.
' All settings are also public fields, so callers can read or write them directly and skip the
' property checks.
Option Explicit On


Public Class PortConfig

    ''' <summary>
    ''' Backing fields for the properties below. Writing them directly skips the range checks and
    ''' message boxes.
    ''' </summary>
    Public m_Comm As Byte
    Public m_TMOut As Double
    Public m_BaudRate As enmBaudRate
    Public m_DataBit As enmDataLength
    Public m_Parity As enmParity
    Public m_StopBit As enmStopBit
    Public m_StationNo As Byte
    Public m_TypCon As enmTypCon
    Public m_Flow As enmFlow
    Public m_strSendEnd As String
    Public m_strReadEnd As String
    Public m_usbCfg As stcUsbCfg = New stcUsbCfg
    Public m_Protocol As enmProtocol

    ''' <summary>
    ''' Set once in the constructor and used only as the caption of the out-of-range message boxes.
    ''' </summary>
    Private strErrTitle As String

    ''' <summary>
    ''' Each enum below starts at 0 and counts up in declaration order. The setters' numeric range
    ''' checks depend on that order, so adding or reordering members means updating the matching
    ''' bounds.
    ''' </summary>
    Public Enum enmTypCon
        USB
        Serial
    End Enum
    Public Enum enmFlow
        XonXoff
        hardware
        none
    End Enum
    Public Enum enmBaudRate
        _4800
        _9600
        _19200
        _57600
        _115200
    End Enum

    Public Enum enmDataLength
        _8_Bits
        _7_Bits
    End Enum

    Public Enum enmParity
        None
        Odd
        Even
    End Enum

    Public Enum enmStopBit
        _1_Bits
        _2_Bits
    End Enum

    Public Enum enmProtocol
        Zaldedor_ASCII
        Modbus_ASCII
        Modbus_RTU
    End Enum

    ''' <summary>
    ''' Two registry key paths, compared by the code that looks up the USB device.
    ''' </summary>
    Public Structure stcUsbCfg
        Public key1 As String
        Public key2 As String
    End Structure
    ' ======================================================================
    Public Sub New()
        ' Me.ToString is not overridden here, so it yields the type name. The title must exist
        ' before any setter can show an error.
        strErrTitle = "Error!  Obj " + Me.ToString + " - " + frmMain.ProgramName
        Call SetNewConfig()
    End Sub
    ' ======================================================================
    Public Sub SetNewConfig()
        m_Protocol = enmProtocol.Zaldedor_ASCII
        m_Flow = enmFlow.none
        m_TypCon = enmTypCon.USB
        m_StationNo = 1
        m_BaudRate = enmBaudRate._9600
        m_DataBit = enmDataLength._8_Bits
        m_Parity = enmParity.None
        m_StopBit = enmStopBit._1_Bits

        m_Comm = 1
        m_TMOut = 0.3
        m_strSendEnd = vbCr
        m_strReadEnd = vbCr

        ' Registry keys of the module's USB device, by vendor and product ID; ReadPort and
        ' frmSelectUSB look for the module under key1.
        m_usbCfg.key1 = "SYSTEM\\CurrentControlSet\\Enum\\USB\\Vid_0000&Pid_3210"
        m_usbCfg.key2 = "SYSTEM\\CurrentControlSet\\Enum\\USB\\Vid_c251&Pid_1705"
    End Sub
    ' ======================================================================
    Public Property UsbCfg() As stcUsbCfg
        Get
            UsbCfg = m_usbCfg
        End Get
        Set(ByVal value As stcUsbCfg)
            m_usbCfg = value
        End Set
    End Property
    Public Property StationNo() As Byte
        Get
            StationNo = m_StationNo
        End Get
        Set(ByVal Value As Byte)
            ' Accepts 0 to 254. A value of 255 shows the message box and then raises error 5020,
            ' so this is the only setter here whose caller receives an exception.
            If (Value >= 0 And Value <= 254) Then
                m_StationNo = Value
            Else
                MessageBox.Show("Error! Property StationNo : Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                Err.Raise(5020, , "Property StationNo Out Of Range")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No check is made: any string, including Nothing, becomes the send terminator. The default is
    ''' vbCr.
    ''' </summary>
    Public Property strSendEnd() As String
        Get
            strSendEnd = m_strSendEnd
        End Get
        Set(ByVal Value As String)
            m_strSendEnd = Value
        End Set
    End Property

    Public Property strReadEnd() As String
        Get
            strReadEnd = m_strReadEnd
        End Get
        Set(ByVal Value As String)
            m_strReadEnd = Value
        End Set
    End Property

    Public Property Comm() As Byte
        Get
            Comm = m_Comm
        End Get
        Set(ByVal Value As Byte)
            If (Value >= 0 AndAlso Value <= 255) Then
                m_Comm = Value
            Else
                MessageBox.Show("Error! Property Comm : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no range check, so a zero or negative value is accepted. The default
    ''' is 0.3.
    ''' </summary>
    Public Property TMOut() As Double
        Get
            TMOut = m_TMOut
        End Get
        Set(ByVal Value As Double)
            m_TMOut = Value
        End Set
    End Property

    Public Property BaudRate() As enmBaudRate
        Get
            BaudRate = m_BaudRate
        End Get
        Set(ByVal Value As enmBaudRate)
            ' The five rates map to 0 to 4, and the default _9600 is 1. For example, CType(5,
            ' enmBaudRate) shows the message box and leaves the old rate in place, with no
            ' exception.
            If (Value >= 0 AndAlso Value <= 4) Then
                m_BaudRate = Value
            Else
                MessageBox.Show("Error! Property BaudRate : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)

            End If
        End Set
    End Property

    Public Property DataBit() As enmDataLength
        Get
            DataBit = m_DataBit
        End Get
        Set(ByVal Value As enmDataLength)
            If (Value >= 0 AndAlso Value <= 1) Then
                m_DataBit = Value
            Else
                MessageBox.Show("Error! Property DataBit : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    Public Property Parity() As enmParity
        Get
            Parity = m_Parity
        End Get
        Set(ByVal Value As enmParity)
            If (Value >= 0 AndAlso Value <= 2) Then
                m_Parity = Value
            Else
                MessageBox.Show("Error! Property Parity : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the same field as the Parity getter, but gives read-only access.
    ''' </summary>
    Public ReadOnly Property GetCurrentParity() As enmParity
        Get
            GetCurrentParity = m_Parity
        End Get
    End Property

    Public Property StopBit() As enmStopBit
        Get
            StopBit = m_StopBit
        End Get
        Set(ByVal Value As enmStopBit)
            If (Value >= 0 AndAlso Value <= 1) Then
                m_StopBit = Value
            Else
                MessageBox.Show("Error! Property StopBit : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    Public Property TypCon() As enmTypCon
        Get
            TypCon = m_TypCon
        End Get
        Set(ByVal Value As enmTypCon)
            If (Value >= 0 AndAlso Value <= 1) Then
                m_TypCon = Value
            Else
                MessageBox.Show("Error! Property TypCon : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)

            End If
        End Set
    End Property

    Public Property Flow() As enmFlow
        Get
            Flow = m_Flow
        End Get
        Set(ByVal Value As enmFlow)
            ' XonXoff is 0, hardware is 1 and none is 2. Anything outside these values is reported
            ' and ignored.
            If (Value >= 0 AndAlso Value <= 2) Then
                m_Flow = Value
            Else
                MessageBox.Show("Error! Property Flow : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    Public Property Protocol() As enmProtocol
        Get
            Protocol = m_Protocol
        End Get
        Set(ByVal Value As enmProtocol)
            If (Value >= 0 AndAlso Value <= 2) Then
                m_Protocol = Value
            Else
                MessageBox.Show("Error! Property Protocol : Value Out Of Range", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property
    ' ======================================================================
    Public Sub Copy(ByVal PortCfg As PortConfig)

        m_Comm = PortCfg.m_Comm
        m_TMOut = PortCfg.m_TMOut
        m_TypCon = PortCfg.m_TypCon
        m_Flow = PortCfg.m_Flow

        m_StationNo = PortCfg.m_StationNo
        m_BaudRate = PortCfg.m_BaudRate
        m_DataBit = PortCfg.m_DataBit
        m_Parity = PortCfg.m_Parity
        m_StopBit = PortCfg.m_StopBit
        m_Protocol = PortCfg.m_Protocol

        m_strSendEnd = PortCfg.m_strSendEnd
        m_strReadEnd = PortCfg.m_strReadEnd

        m_usbCfg.key1 = PortCfg.m_usbCfg.key1
        m_usbCfg.key2 = PortCfg.m_usbCfg.key2
    End Sub

End Class
