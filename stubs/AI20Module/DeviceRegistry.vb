' Stand-in for Windows' device registry: the entries that Windows writes when a module's port
' appears, written through Microsoft.Win32.Registry (under Mono, into MONO_REGISTRY_PATH), and
' removed again when it goes.
Imports System.IO
Imports Microsoft.Win32

Public NotInheritable Class DeviceRegistry
    ' Spelt as the program spells them, with doubled backslashes: Mono caches a key under each
    ' spelling, so in one process only the same spelling sees what the other one writes.
    Public Const SerialCommKey As String = "HARDWARE\\DEVICEMAP\\SERIALCOMM"
    Public Const UsbKey As String = "SYSTEM\\CurrentControlSet\\Enum\\USB\\Vid_0000&Pid_3210"

    ''' <summary>
    ''' Windows lists a port under SERIALCOMM whether or not any port is attached now, so the key
    ''' is made even when nothing is added to it.
    ''' </summary>
    Public Shared Sub EnsureSerialComm()
        Registry.LocalMachine.CreateSubKey(SerialCommKey).Close()
    End Sub

    ''' <summary>
    ''' A USB module shows as "\Device\USBSERnnn" with its device key "AI20-serial"; a module on a
    ''' plain serial port only as "\Device\Serialn".
    ''' </summary>
    Public Shared Sub Add(ByVal portName As String, ByVal usb As Boolean, ByVal deviceName As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(SerialCommKey)
            key.SetValue(DeviceValueName(portName, usb), portName)
            key.Flush()
        End Using
        If Not usb Then Return
        Using usbDevices As RegistryKey = Registry.LocalMachine.CreateSubKey(UsbKey),
              device As RegistryKey = usbDevices.CreateSubKey(deviceName),
              key As RegistryKey = device.CreateSubKey("Device Parameters")
            key.SetValue("PortName", portName)
            key.Flush()
        End Using
        ' Mono keeps key names in lower case and lists its folders by their names on disk; a
        ' folder under the device's own name lists it as Windows does, and opens the same key.
        Directory.CreateDirectory(Path.Combine(UsbFolder(), deviceName))
    End Sub

    Public Shared Sub Remove(ByVal portName As String, ByVal usb As Boolean, ByVal deviceName As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(SerialCommKey)
            key.DeleteValue(DeviceValueName(portName, usb), False)
            key.Flush()
        End Using
        If Not usb Then Return
        Using usbDevices As RegistryKey = Registry.LocalMachine.CreateSubKey(UsbKey)
            usbDevices.DeleteSubKeyTree(deviceName, False)
        End Using
        If Directory.Exists(Path.Combine(UsbFolder(), deviceName)) Then
            Directory.Delete(Path.Combine(UsbFolder(), deviceName), True)
        End If
    End Sub

    Private Shared Function DeviceValueName(ByVal portName As String, ByVal usb As Boolean) As String
        Dim number As String = portName.Substring(3)
        Return If(usb, "\Device\USBSER" & number.PadLeft(3, "0"c), "\Device\Serial" & number)
    End Function

    Private Shared Function UsbFolder() As String
        Dim store As String = If(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "/etc/mono/registry")
        Return Path.Combine(store, "LocalMachine", UsbKey.ToLowerInvariant().Replace("\\", "/"))
    End Function
End Class
