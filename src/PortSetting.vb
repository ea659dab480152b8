' A settings form that keeps one PortConfig and shows it in combo boxes for station, baud rate,
' data bits, parity, stop bits and protocol. Property setters write a value into mConfig and call
' UpdateUI, which selects the list position equal to each stored value. Each box's
' SelectedIndexChanged and Click handlers go the other way, mapping the chosen position back to an
' enum member through an update method. The parity list depends on data bits: choosing data bits
' rebuilds it from one of two shared string arrays, and what a parity position means depends on
' the data-bit text and NotSupport7None. Because the two directions feed each other, setting one
' property can rewrite other fields of the config.
#Region " Imports "

#End Region

Public Class PortSetting
#Region " Properties "
    Private mConfig As PortConfig = Nothing
    ''' <summary>
    ''' Parity choices for 7 data bits; positions 0 and 1 both read Odd, matching updateParityBits,
    ''' which maps both to Odd when NotSupport7None is set, so no None entry is offered.
    ''' </summary>
    Public Shared _7bitsParity() As String = {"Odd", "Odd", "Even"}
    ''' <summary>
    ''' Parity choices for 8 data bits, in the None, Odd, Even order that updateParityBits uses for
    ''' positions 0 to 2.
    ''' </summary>
    Public Shared _8bitsParity() As String = {"None", "Odd", "Even"}
#End Region

#Region " Constructor "
    Public Sub New()
        InitializeComponent()

        mConfig = New PortConfig()

        ' The station list holds 255 entries, "0" to "254", so a list position equals its station
        ' number and updateStation can store the index without mapping.
        For i As Short = 0 To 254
            cmbSetStation.Items.Add(i.ToString)
        Next

        ' Each assignment below stores a value mConfig already holds and runs UpdateUI, so the
        ' boxes are brought in line one field at a time; parity is assigned after data bits so the
        ' parity list built for the data length is in place before parity is selected.
        Me.baudrate = mConfig.BaudRate

        Me.DataBit = mConfig.DataBit
        Me.Parity = mConfig.Parity
        Me.StopBit = mConfig.StopBit

        Me.station = mConfig.StationNo

        Me.Protocol = mConfig.Protocol
        Call UpdateUI()
    End Sub
#End Region

#Region " Exposed Properties "
    ''' <summary>
    ''' Defaults to True; when set, a 7-bit data length reads parity positions through the Odd, Odd,
    ''' Even mapping, and clicking the parity box rebuilds its list.
    ''' </summary>
    Dim _NotSupport7None As Boolean = True
    Public Property NotSupport7None() As Boolean
        Get
            Return _NotSupport7None
        End Get
        Set(ByVal Value As Boolean)
            _NotSupport7None = Value
        End Set
    End Property

    ''' <summary>
    ''' Each setter below stores the raw value and then runs UpdateUI, so the matching box is
    ''' selected and its change handler stores the value again in mapped form.
    ''' </summary>
    Public Property baudrate() As Int32
        Get
            Return mConfig.BaudRate
        End Get
        Set(ByVal value As Int32)
            mConfig.BaudRate = value
            UpdateUI()
        End Set
    End Property

    Public Property DataBit() As Byte
        Get
            Return mConfig.DataBit
        End Get
        Set(ByVal value As Byte)
            ' The Byte is cast to the data-length enum before it is stored; if UpdateUI then moves
            ' the data-bit selection, the parity list is rebuilt and parity is reset.
            mConfig.DataBit = CType(value, PortConfig.enmDataLength)
            UpdateUI()
        End Set
    End Property


    Public Property station() As Byte
        Get
            Return mConfig.StationNo
        End Get
        Set(ByVal value As Byte)
            mConfig.StationNo = value
            UpdateUI()
        End Set
    End Property

    Public Property Parity() As Byte
        Get
            Return mConfig.Parity
        End Get
        Set(ByVal value As Byte)
            mConfig.Parity = value
            UpdateUI()
        End Set
    End Property

    Public Property StopBit() As Byte
        Get
            Return mConfig.StopBit
        End Get
        Set(ByVal value As Byte)
            mConfig.StopBit = value
            UpdateUI()
        End Set
    End Property

    Public Property Protocol() As Byte
        Get
            Return mConfig.Protocol
        End Get
        Set(ByVal Value As Byte)
            mConfig.Protocol = Value
            UpdateUI()
        End Set
    End Property

    Public Property config() As PortConfig
        Get
            Return mConfig
        End Get
        Set(ByVal Value As PortConfig)
            ' Replacing the config resyncs every box from the new values, and the change handlers
            ' fired by that sync write back into the new object.
            mConfig = Value
            UpdateUI()
        End Set
    End Property

#End Region

#Region " Accessors "
    ''' <summary>
    ''' Returns the same mConfig field as the config getter.
    ''' </summary>
    Public ReadOnly Property GetConfig() As PortConfig
        Get
            Return mConfig
        End Get
    End Property
#End Region

#Region " Methods "

    Public Sub reload()
        Dim i As Integer = 0
        Me.cmbSetParity.Items.Clear()
        ' Fills the 8-bit list whatever the current data bits are and selects position 0, None.
        For i = 0 To _8bitsParity.Length - 1
            cmbSetParity.Items.Add(_8bitsParity(i))
        Next
        Me.cmbSetParity.SelectedIndex = 0
    End Sub
    Public Sub parity_reload(ByVal L As PortConfig.enmDataLength, ByVal p As PortConfig.enmParity)
        Dim i As Integer = 0
        Me.cmbSetParity.Items.Clear()
        ' 7 bits gets the three-entry Odd, Odd, Even list and any other length the None, Odd, Even
        ' list; either way p is used as a list position, so it must lie between -1 and 2 or the
        ' assignment throws.
        If L = AI20.PortConfig.enmDataLength._7_Bits Then
            For i = 0 To _7bitsParity.Length - 1
                cmbSetParity.Items.Add(_7bitsParity(i))
            Next
        Else
            For i = 0 To _8bitsParity.Length - 1
                cmbSetParity.Items.Add(_8bitsParity(i))
            Next
        End If
        Me.cmbSetParity.SelectedIndex = p
    End Sub

    ''' <summary>
    ''' Update Ui 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateUI()
        ' Every config field is used directly as a list position, so each must lie between -1 and
        ' the item count minus one, or ComboBox throws ArgumentOutOfRangeException. Setting an
        ' index that differs raises SelectedIndexChanged, which writes the value back into mConfig
        ' through the update handlers. Data bits are selected before parity because a change in
        ' data bits rebuilds the parity list and reselects its first entry, which also overwrites
        ' mConfig.Parity; the parity to select is therefore kept from before.
        Dim parityIndex As Byte = mConfig.Parity
        Me.cmbSetStation.SelectedIndex = mConfig.StationNo
        Me.cmbSetBaudRate.SelectedIndex = mConfig.BaudRate
        Me.cmbSetDataBit.SelectedIndex = mConfig.DataBit
        Me.cmbSetParity.SelectedIndex = parityIndex
        Me.cmbSetStopBit.SelectedIndex = mConfig.StopBit
        Me.cmbProtocol.SelectedIndex = mConfig.Protocol
    End Sub

    ''' <summary>
    ''' Maps positions 0 to 4 to rising baud rates; any other position, including -1 when nothing is
    ''' selected, falls back to 9600. Example: position 3 stores _57600.
    ''' </summary>
    Private Sub updateBaudrate(ByVal index As Integer)
        Select Case index
            Case 0
                mConfig.BaudRate = PortConfig.enmBaudRate._4800
            Case 1
                mConfig.BaudRate = PortConfig.enmBaudRate._9600
            Case 2
                mConfig.BaudRate = PortConfig.enmBaudRate._19200
            Case 3
                mConfig.BaudRate = PortConfig.enmBaudRate._57600
            Case 4
                mConfig.BaudRate = PortConfig.enmBaudRate._115200
            Case Else
                mConfig.BaudRate = PortConfig.enmBaudRate._9600
        End Select
    End Sub
    Private Sub cmbSetBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetBaudRate.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)

        updateBaudrate(cb.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Click re-applies the current selection, so mConfig is rewritten even when the selection has
    ''' not changed; every other box pairs its change handler with a Click handler in the same way.
    ''' </summary>
    Private Sub cmbSetBaudRate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSetBaudRate.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateBaudrate(cb.SelectedIndex)
    End Sub

    Private Sub updateStation(ByVal index As Integer)
        ' No mapping is done, because the constructor built the list so that position and station
        ' number coincide.
        mConfig.StationNo = index
    End Sub
    Private Sub cmbSetStation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetStation.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateStation(cb.SelectedIndex)
    End Sub
    Private Sub cmbSetStation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetStation.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateStation(cb.SelectedIndex)
    End Sub

    Private Sub updateDataBit(ByVal index As Integer)
        Dim i As Integer = 0
        ' Position 0 is 8 bits and 1 is 7 bits; anything else falls back to 8 bits. Each branch
        ' rebuilds the parity list to fit and selects its first entry, which the parity box's
        ' change handler then maps into mConfig.Parity: None for 8 bits, or Odd for 7 bits with
        ' NotSupport7None set.
        Select Case index
            Case 0
                mConfig.DataBit = PortConfig.enmDataLength._8_Bits
                Me.cmbSetParity.Items.Clear()
                For i = 0 To _8bitsParity.Length - 1
                    cmbSetParity.Items.Add(_8bitsParity(i))
                Next
                Me.cmbSetParity.SelectedIndex = 0
            Case 1
                mConfig.DataBit = PortConfig.enmDataLength._7_Bits
                Me.cmbSetParity.Items.Clear()
                For i = 0 To _7bitsParity.Length - 1
                    cmbSetParity.Items.Add(_7bitsParity(i))
                Next
                Me.cmbSetParity.SelectedIndex = 0
            Case Else
                mConfig.DataBit = PortConfig.enmDataLength._8_Bits
                Me.cmbSetParity.Items.Clear()
                For i = 0 To _8bitsParity.Length - 1
                    cmbSetParity.Items.Add(_8bitsParity(i))
                Next
                Me.cmbSetParity.SelectedIndex = 0
        End Select
    End Sub
    Private Sub cmbSetDataBit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetDataBit.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateDataBit(cb.SelectedIndex)
    End Sub
    Private Sub cmbSetDataBit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetDataBit.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateDataBit(cb.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Position 0 is one stop bit and 1 is two; any other position, such as -1, falls back to one.
    ''' </summary>
    Private Sub updateStopbit(ByVal index As Integer)
        Select Case index
            Case 0
                mConfig.StopBit = PortConfig.enmStopBit._1_Bits
            Case 1
                mConfig.StopBit = PortConfig.enmStopBit._2_Bits
            Case Else
                mConfig.StopBit = PortConfig.enmStopBit._1_Bits
        End Select
    End Sub
    Private Sub cmbSetStopBit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetStopBit.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateStopbit(cb.SelectedIndex)
    End Sub
    Private Sub cmbSetStopBit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetStopBit.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateStopbit(cb.SelectedIndex)
    End Sub

    Private Sub updateParityBits(ByVal index As Integer)
        ' Parity meaning is decided by the visible data-bit text rather than mConfig.DataBit, so
        ' the data-bit box must already show the new length when this runs.
        Dim databitText As String = Me.cmbSetDataBit.Text
        ' With the flag set and 7 data bits, positions 0 and 1 both give Odd and 2 gives Even,
        ' matching _7bitsParity; only an out-of-range position such as -1 gives None. Otherwise
        ' positions 0, 1 and 2 give None, Odd and Even.
        If (NotSupport7None And databitText = "7") Then
            Select Case index
                Case 0
                    mConfig.Parity = PortConfig.enmParity.Odd
                Case 1
                    mConfig.Parity = PortConfig.enmParity.Odd
                Case 2
                    mConfig.Parity = PortConfig.enmParity.Even
                Case Else
                    mConfig.Parity = PortConfig.enmParity.None
            End Select
        Else
            Select Case index
                Case 0
                    mConfig.Parity = PortConfig.enmParity.None
                Case 1
                    mConfig.Parity = PortConfig.enmParity.Odd
                Case 2
                    mConfig.Parity = PortConfig.enmParity.Even
                Case Else
                    mConfig.Parity = PortConfig.enmParity.None
            End Select
        End If
    End Sub
    Private Sub cmbSetParity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetParity.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateParityBits(cb.SelectedIndex)
    End Sub

    Private Sub cmbSetParity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSetParity.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        Dim i As Integer = 0
        Dim databitText As String = Me.cmbSetDataBit.Text
        Dim index As Integer = cb.SelectedIndex
        ' Clicking the parity box rebuilds its list from the current data-bit text and selects
        ' the same position again. When the flag is False the list is left untouched.
        If (NotSupport7None) Then
            ' Text other than "7" or "8" is treated as 8 bits. Both lists have three entries, so
            ' the index captured before clearing is still a valid position after the rebuild.
            Select Case databitText
                Case "7"
                    Me.cmbSetParity.Items.Clear()
                    For i = 0 To _7bitsParity.Length - 1
                        cmbSetParity.Items.Add(_7bitsParity(i))
                    Next
                    Me.cmbSetParity.SelectedIndex = index
                Case "8"
                    Me.cmbSetParity.Items.Clear()
                    For i = 0 To _8bitsParity.Length - 1
                        cmbSetParity.Items.Add(_8bitsParity(i))
                    Next
                    Me.cmbSetParity.SelectedIndex = index
                Case Else
                    Me.cmbSetParity.Items.Clear()
                    For i = 0 To _8bitsParity.Length - 1
                        cmbSetParity.Items.Add(_8bitsParity(i))
                    Next
                    Me.cmbSetParity.SelectedIndex = index
            End Select
        End If

    End Sub

    Private Sub updateProtocol(ByVal index As Integer)
        ' Positions 0 to 2 pick the three protocols in list order; any other position, including
        ' -1, falls back to Zaldedor_ASCII.
        Select Case index
            Case 0
                mConfig.Protocol = PortConfig.enmProtocol.Zaldedor_ASCII
            Case 1
                mConfig.Protocol = PortConfig.enmProtocol.Modbus_ASCII
            Case 2
                mConfig.Protocol = PortConfig.enmProtocol.Modbus_RTU
            Case Else
                mConfig.Protocol = PortConfig.enmProtocol.Zaldedor_ASCII
        End Select

    End Sub
    Private Sub cmbProtocol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProtocol.SelectedIndexChanged
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateProtocol(cb.SelectedIndex)
    End Sub

    Private Sub cmbProtocol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProtocol.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        updateProtocol(cb.SelectedIndex)
    End Sub

#End Region

    Private Sub cmbSetParity_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSetParity.DropDown
        Dim cb As ComboBox = CType(sender, ComboBox)
        Dim s As String = ""
        s = cb.Text
        Dim o As Object = cb.Items(0)
    End Sub
End Class
