' Finds the USB serial port of the attached module, opens it, switches the form between its
' connected and disconnected control states, and computes a hex checksum. ReadPort matches two
' registry views: device subkeys under the configured key whose name before the first hyphen
' equals DataConfig.Model, and SERIALCOMM entries from the USBSER driver. A device counts only
' when its PortName equals one of those entries. OpenUSBPort turns the chosen "COMn" name into
' saveportCfg and SerialComm1 settings, opens the port and sends an "X" probe that must be
' answered with "OK". The constructor creates saveportCfg, which both of those methods read.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Drawing.Color
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Shared ProgramName As String = "Zaldedor AI20 Utility"
    Public InitialFileName As String = "InitialAI20.ini"
    Public InitialFileHelp As String = "AI20 Utility.pdf"
    Public m_version As String = "2.1.0"
    Public m_date As String = "25/1/2022"
    Public PathInitialFile As String = String.Empty
    ''' <summary>
    ''' Kept as a single instance so that DisplayConON can enable or disable its product-version and
    ''' serial-number labels.
    ''' </summary>
    Private frmAbout1 As frmAbout = New frmAbout()
    Dim intTmrDispDelayNow As Integer = -1
    Public autoRead As Boolean = False

    Public Sub New()
        ' A "/u=key" argument uninstalls the product through msiexec and ends the process before
        ' any form is built. "/u" without "=" names no product and is passed over.
        For Each strTmp As String In Environment.GetCommandLineArgs()
            ' Only the text before the first "=" is compared, and it is lowercased, so "/U=..."
            ' matches as well.
            Select Case strTmp.Split(CChar("="))(0).ToLower
                Case "/u"
                    If Not strTmp.Contains("=") Then Exit Select
                    ' Index 1 is the text between the first and second "=". Anything after a
                    ' second "=" is dropped.
                    Dim Key As String = strTmp.Split(CChar("="))(1)
                    ' it seems better to use something like this for calling msiexec (that way you don't need to rely on it being in the PATH)
                    Dim sysdir As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    Dim UnInstaller As New ProcessStartInfo((sysdir & "\msiexec.exe"), "/x " & Key)
                    Process.Start(UnInstaller)
                    ' make sure your application isn't running when you try to uninstall it
                    Close()
                    Application.Exit()
                    End

            End Select
        Next


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        saveportCfg = New PortConfig
        data = New DataConfig
    End Sub

    ''' <summary>
    ''' Returns the folder of the running assembly file, not the current working directory.
    ''' </summary>
    Public Shared Function GetAppPath() As String
        Return Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location)
    End Function

    ''' <summary>
    ''' Returns either a port name such as "COM3" or one of three message strings. OpenUSBPort
    ''' recognises those messages by their exact text, so a reworded message here must also be
    ''' changed there.
    ''' </summary>
    Public Function ReadPort() As String
        Try
            Dim selectPort As New frmSelectUSB
            Dim Mkeys As New Collection
            Dim SKey As New Collection

            Dim regKey As RegistryKey
            Dim regKeyReq As RegistryKey
            ' Find all available port subkeys
            regKey = Registry.LocalMachine.OpenSubKey(saveportCfg.UsbCfg.key1)
            For Each keyName As String In regKey.GetSubKeyNames()
                ' A name such as "ABC-123" yields the model "ABC". Subkeys without a hyphen are
                ' skipped.
                Dim serialNumberIndex As Integer = keyName.IndexOf("-"c)
                If serialNumberIndex <> -1 Then
                    Dim modelName As String = keyName.Substring(0, serialNumberIndex)
                    If modelName = DataConfig.Model Then
                        Mkeys.Add(keyName)
                    End If
                End If
            Next

            Dim regKeyPort As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
            For Each valueName As String In regKeyPort.GetValueNames
                ' Only ports whose value name contains the USBSER device path are kept, so ports
                ' from other drivers never qualify.
                If valueName.Contains("\Device\USBSER") Then
                    SKey.Add(valueName)
                End If
            Next

            For Each TMPKey As String In Mkeys
                Dim regKeyParent As RegistryKey
                Dim commPortName1 As String
                Dim commPortName2 As String
                ' Each device is handled in its own Try, so a device missing "Device Parameters"
                ' or PortName is skipped and the scan goes on.
                Try
                    regKeyParent = regKey.OpenSubKey(TMPKey)
                    regKeyReq = regKeyParent.OpenSubKey("Device Parameters")
                    commPortName1 = regKeyReq.GetValue("PortName").ToString
                    For Each TMPSKey As String In SKey
                        commPortName2 = regKeyPort.GetValue(TMPSKey).ToString
                        If commPortName1 = commPortName2 Then
                            selectPort.colUsbAvailable.Add(TMPKey)
                        End If
                    Next
                Catch ex As Exception

                End Try
            Next
            ' When no device matches, the sentinel is returned without showing the dialog.
            If selectPort.colUsbAvailable.Count = 0 Then
                Return "Module can't available"
            ElseIf selectPort.colUsbAvailable.Count = 1 Then
                ' With exactly one match, its PortName is read again from the registry and the
                ' user is not asked.
                Dim regKeyParent As RegistryKey
                Dim commPortName As String
                regKeyParent = regKey.OpenSubKey(selectPort.colUsbAvailable(1))
                regKeyReq = regKeyParent.OpenSubKey("Device Parameters")
                commPortName = regKeyReq.GetValue("PortName").ToString
                Return commPortName
            Else
                Dim PortUsbAvailable As String
                ' With two or more matches, the user picks one. Cancelling yields the "Abort by
                ' User" sentinel.
                If selectPort.ShowDialog = DialogResult.OK Then
                    PortUsbAvailable = selectPort.portName
                Else
                    PortUsbAvailable = "Abort by User"
                End If
                selectPort.Close()
                selectPort.Dispose()
                Return PortUsbAvailable
            End If
        Catch ex As Exception
            ' OpenSubKey returns Nothing for an absent key, so a missing configured key or
            ' SERIALCOMM key makes the next call throw and lands here.
            ShowTssl("Error can't scan CommPort : " & ex.Message)
            Return "Can't Open Port"
        End Try
    End Function

    ''' <summary>
    ''' Returns CommPort when "COM" plus the number equals a SERIALCOMM value, otherwise 0. For
    ''' example, 5 is checked as "COM5".
    ''' </summary>
    Public Function ComparePort(ByVal CommPort As Byte) As Byte
        ' Presetting 0 means the registry-error path also returns 0.
        ComparePort = 0
        Try
            Dim commPortName2 As String
            Dim commPortName1 As String = "COM" & CommPort.ToString
            Dim SKey As New Collection
            Dim regKey1 As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
            For Each valueName As String In regKey1.GetValueNames
                SKey.Add(valueName)
            Next

            For Each TMPSKey As String In SKey
                commPortName2 = regKey1.GetValue(TMPSKey).ToString
                If commPortName1 = commPortName2 Then
                    Return CommPort
                End If
            Next
        Catch ex As Exception
            ShowTssl("Error! Func ComparePort : " & ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' True enables reading, writing, rebooting, settings, upgrade and the tab control, and
    ''' disables the Communication menu while connected. False reverses these and also enables msp1
    ''' and tspTool.
    ''' </summary>
    Public Sub DisplayConON(ByVal bolStatus As Boolean)
        If bolStatus Then
            Me.tsbCon.Text = "Disconnect"
            Me.tsmiCommunication.Enabled = False
            Me.tsmiRead.Enabled = True
            Me.tsmiWrite.Enabled = True
            Me.tsbCon.Image = My.Resources.PngCon
            frmAbout1.lblProductver.Enabled = True
            frmAbout1.lblSerialNum.Enabled = True
            Me.tsbWrite.Enabled = True
            Me.tsbRead.Enabled = True
            Me.tsbReboot.Enabled = True
            Me.tsmiReboot.Enabled = True
            Me.tsmiSetting.Enabled = True
            Me.tsmiUpgrade.Enabled = True
            Me.tabctrl.Enabled = True
        ElseIf Not bolStatus Then
            Me.tsbCon.Text = "Connect"
            Me.tsmiRead.Enabled = False
            Me.tsmiWrite.Enabled = False
            Me.tsbCon.Image = My.Resources.PngDiscon
            frmAbout1.lblProductver.Enabled = False
            frmAbout1.lblSerialNum.Enabled = False
            Me.msp1.Enabled = True
            Me.tspTool.Enabled = True
            Me.tsmiCommunication.Enabled = True
            Me.tsbWrite.Enabled = False
            Me.tsbRead.Enabled = False
            Me.tsbReboot.Enabled = False
            Me.tsmiReboot.Enabled = False
            Me.tsmiSetting.Enabled = False
            Me.tsmiUpgrade.Enabled = False
            Me.tabctrl.Enabled = False
        End If

    End Sub

    Public Sub RefreshCOMPort()
        Dim SKey As New Collection

        Dim regKey As RegistryKey
        ' Find all available port subkeys
        regKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
        For Each valueName As String In regKey.GetValueNames
            If valueName.Contains("\Device\USBSER") Then
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True only after the module answers "OK". On any other outcome the port is closed if
    ''' it was opened, and the status bar shows the reason.
    ''' </summary>
    Private Function OpenUSBPort() As Boolean

        Try
            Dim strTmp As String
            Dim strOpenPort As String = String.Empty
            strOpenPort = ReadPort()
            ' These are the exact sentinel strings that ReadPort returns.
            If strOpenPort = "Module can't available" Or strOpenPort = "Can't Open Port" Or strOpenPort = "Abort by User" Then
                ShowTssl("Can't Open Port  (" & strOpenPort & ")")
                Return False
            End If

            saveportCfg.BaudRate = PortConfig.enmBaudRate._115200
            saveportCfg.DataBit = PortConfig.enmDataLength._8_Bits
            saveportCfg.Parity = PortConfig.enmParity.None
            saveportCfg.StopBit = PortConfig.enmStopBit._1_Bits
            ' Substring(3) drops "COM", so "COM12" gives 12. A number above 255 or non-numeric
            ' text throws, and the outer Catch handles it.
            saveportCfg.Comm = Byte.Parse(strOpenPort.Substring(3))
            ' A non-numeric timeout text makes CDbl throw, which ends in the outer Catch.
            saveportCfg.TMOut = CDbl(frmConnect1.txtTMOut.Text)
            saveportCfg.TypCon = CType(frmConnect1.cmbTypCon.SelectedIndex, PortConfig.enmTypCon)
            SerialComm1.PortName = strOpenPort
            ' The enum value is used as an index into the combo box items, so the enum order must
            ' match the item order.
            SerialComm1.BaudRate = CInt(frmConnect1.cmbBaudRate.Items(CInt(saveportCfg.BaudRate)))
            SerialComm1.DataBits = CInt(frmConnect1.cmbDataBit.Items(CInt(saveportCfg.DataBit)))
            ' Cast directly, so PortConfig's parity values must equal System.IO.Ports.Parity
            ' values, where None is 0.
            SerialComm1.Parity = CType(saveportCfg.Parity, System.IO.Ports.Parity)
            ' The +1 maps PortConfig's stop-bit value onto StopBits, where None is 0 and One is 1.
            SerialComm1.StopBits = CType(saveportCfg.StopBit + 1, System.IO.Ports.StopBits)
            SerialComm1.RtsEnable = True
            Try
                If SerialComm1.IsOpen = False Then
                    SerialComm1.Open()
                End If
            Catch ex As Exception
                ShowTssl("Can't Open Port.")
                Return False
            End Try
            ' An "X" command is the connection probe. Only the reply "OK" counts as success.
            strTmp = SendCommand("", "X", -1, 200)
            If strTmp = "OK" Then
                ShowTssl("Connect Module Successful.")
                Return True
            End If
            Try
                ' Closing after a failed probe lets the next attempt reopen the port with fresh
                ' settings.
                If SerialComm1.IsOpen = True Then
                    SerialComm1.Close()
                End If
            Catch ex As Exception
                If SerialComm1.IsOpen Then SerialComm1.Close()
            End Try
            ShowTssl("Can't Connect Module.")
            Return False
        Catch ex As Exception
            MessageBox.Show("Error! Func OpenUSBPort : " & ex.Message, "Error! - " & ProgramName, MessageBoxButtons.OK)
            ShowTssl("Error! Function OpenPort." & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Produces the two's-complement byte checksum of a hex string read as byte pairs. The input
    ''' bytes plus the result add up to a multiple of 256.
    ''' </summary>
    Public Function CheckSum(ByVal strInput As String) As String

        Dim byTmp As Integer
        Dim intSum As Integer = 0
        ' An odd length gets a leading zero, so "102" is read as the bytes 01 and 02.
        If strInput.Length Mod 2 = 1 Then
            strInput = "0" & strInput
        End If
        Dim intDataLength As Integer = CInt(strInput.Length / 2)
        For intCnt As Integer = 1 To intDataLength
            ' Characters that are not hex make Convert throw. The exception is not caught here.
            byTmp = Convert.ToInt32(strInput.Substring((intCnt - 1) * 2, 2), 16)
            intSum += byTmp
        Next intCnt
        ' Negates the sum. For "0102" the sum is 3, which gives -3.
        byTmp = (Not intSum) + 1
        ' -3 becomes a 32-bit string ending in "11111101". An empty input gives a sum of 0, whose
        ' single "0" is padded to eight zeros.
        Dim strBin As String = Convert.ToString(byTmp, 2).PadLeft(8, "0"c)
        ' The last eight bits, "11111101", give FD. Since 3 + FD = 100 hex, the low byte becomes
        ' 0.
        byTmp = Convert.ToByte(strBin.Substring(strBin.Length - 8), 2)
        Return Hex(byTmp).PadLeft(2, "0"c)
    End Function

End Class
