' Lets the user pick one of the available USB devices and returns its serial port name. The caller
' fills colUsbAvailable with registry subkey names before the dialog is shown. Load reads each
' entry's Device Parameters PortName under the configured key to build the combo list, and OK
' reads the chosen entry again into portName.
Imports Microsoft.Win32

Public Class frmSelectUSB
    Private regKey As Microsoft.Win32.RegistryKey
    Private SUBKY As Microsoft.Win32.RegistryKey
    Public portName As String
    Private port As New PortConfig
    Public colUsbAvailable As New Collection
    
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' Collection is 1-based and the combo index is 0-based, so index 0 maps to item 1. A
            ' failed lookup stores a marker text in portName instead of raising an error.
            SUBKY = regKey.OpenSubKey(colUsbAvailable.Item(cmbSelect.SelectedIndex + 1))
            SUBKY = SUBKY.OpenSubKey("Device Parameters")
            portName = SUBKY.GetValue("PortName").ToString()
        Catch ex As Exception
            portName = "Not Open Port"
        End Try


        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmSelectUSB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Key As String
        'get UsbAvailable
        Me.Text = "Select Module. - " + frmMain.ProgramName
        regKey = Registry.LocalMachine.OpenSubKey(port.UsbCfg.key1)

        For Each Key In colUsbAvailable
            SUBKY = regKey.OpenSubKey(Key)
            SUBKY = SUBKY.OpenSubKey("Device Parameters")
            portName = SUBKY.GetValue("PortName").ToString()
            cmbSelect.Items.Add(Key + " : " + portName)
        Next
        cmbSelect.SelectedIndex = 0
    End Sub
End Class
