''' <summary>
''' Holds the settings of one analog-input channel and moves them between a form control, the
''' device's register block and three numberings of the input type. AiType translates between the
''' internal type code and the display-list and device codes. Accepting a type reloads defaults
''' through SetDefault, and changing the input range clears span, zero and bias. WrBeforeCal writes
''' configuration and calibration into the block in two commands, and IsSameAi reads the block back
''' from StartAddress to compare field by field. ReadMonitorCal fetches the live value, and
''' ValueOldPointStr formats it with the decimal count saved by UpdatePointOld.
''' </summary>
Public Class Ai : Inherits clsAiData

#Region " Define Nud Control"
    ''' <summary>
    ''' Set only by DefineNud, and RefreshNudPoint dereferences it, so DefineNud must run before any
    ''' refresh.
    ''' </summary>
    Protected nudPoint As NumericUpDown
#End Region

#Region " Define Variable"
    ''' <summary>
    ''' Base of this channel's setting block, 0x200 unless reassigned. IsSameAi and the AddressWr
    ''' helpers offset from it.
    ''' </summary>
    Private m_StartAddress As UShort = AI_SCLINFO_BASE
    ''' <summary>
    ''' Decimal count used for display, changed only by UpdatePointOld, so the shown format lags
    ''' Point until that is called.
    ''' </summary>
    Private m_pointOld As Byte = 0
    ''' <summary>
    ''' Address that ReadMonitorCal reads the live value from, 0x100 unless reassigned.
    ''' </summary>
    Private m_StartValueAddress As UInt16 = &H100
#End Region


    Public ReadOnly Property StartValueAddressStr() As String
        Get
            Return clsFunc.UInt16ToHex(StartValueAddress, 4)
        End Get
    End Property
    Public Property StartValueAddress() As UInt16
        Get
            Return m_StartValueAddress
        End Get
        Set(ByVal Value As UInt16)
            m_StartValueAddress = Value
        End Set
    End Property
#Region " Old Point Value"
    Public ReadOnly Property ValueOldPointStr() As String
        Get
            ' ±9999900 are sentinel readings, shown as OVR and UDR instead of numbers.
            If m_Value = 9999900.0F Then
                Return "OVR"
            ElseIf m_Value = -9999900.0F Then
                Return "UDR"
            Else
                ' Digit grouping is off, so 1234.5 with one decimal shows as "1234.5" with no
                ' thousands separator.
                Return FormatNumber(m_Value, m_pointOld, TriState.UseDefault, TriState.UseDefault, TriState.False)
            End If
        End Get
    End Property
    Public ReadOnly Property OldPoint() As Byte
        Get
            Return m_pointOld
        End Get
    End Property
#End Region
#Region " For DisplayMode"
    Public Sub UpdatePointOld()
        m_pointOld = Point
    End Sub
#End Region

#Region " Property StartAddress"
    Public Property StartAddress() As UInt16
        Get
            Return m_StartAddress
        End Get
        Set(ByVal Value As UInt16)
            m_StartAddress = Value
        End Set
    End Property
#End Region

#Region " Defind Nud Cotrol"
    Public Sub DefineNud(ByRef nudAiPoint As NumericUpDown)
        nudPoint = nudAiPoint
        ' The Tag marks the control as idle, and RefreshNudPoint switches it to "Edit" only while
        ' it sets the value from code.
        nudPoint.Tag = "EndEdit"
    End Sub
#End Region

    Public Sub New(ByVal Order As Byte)
        MyBase.New(Order)
    End Sub

    Public Overrides Property MaxIn() As Single
        Get
            Return m_MaxIn
        End Get
        Set(ByVal Value As Single)
            ' A new input range invalidates the calibration, so span, zero and bias are cleared,
            ' which MinIn does too.
            m_MaxIn = Value
            m_Zero = 0
            m_Span = 0
            m_Bias = 0
        End Set
    End Property

    Public Overrides Property MinIn() As Single
        Get
            Return m_MinIn
        End Get
        Set(ByVal Value As Single)
            m_MinIn = Value
            m_Zero = 0
            m_Span = 0
            m_Bias = 0
        End Set
    End Property

    Public Function ReadMonitorCal() As Boolean
        Try
            Dim str As String = String.Empty
            ' Requests 4 positions from the value address, e.g. "01000004" with the default. An
            ' empty reply returns False and leaves Value unchanged.
            str = frmMain.SendCommandCal("R", StartValueAddressStr & "0004", -1, -1)
            If str <> String.Empty Then
                ' The first four positions of the reply are decoded as a single.
                Me.Value = clsFunc.HexSubSng(str, 0, 4)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Exceptions are reported on the form's status strip and turned into False, not
            ' rethrown.
            frmMain.ShowTssl("Error! Func ReadMonitor : " & ex.ToString)
            Return False
        End Try
    End Function

#Region " Port Configuaration"

    Public Overrides Property Point() As Byte
        Get
            Return m_Point
        End Get
        Set(ByVal Value As Byte)
            ' A Byte is never negative, so only the upper bound 4 matters. An out-of-range value
            ' shows a message and keeps the old Point.
            If Value >= 0 AndAlso Value <= 4 Then
                m_Point = Value
            Else : MessageBox.Show("Error! Property Point : Value Out Of Range = " & Value.ToString, "Error!  Obj Ai - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Set
    End Property
#End Region
#Region " System Configuaration"
    Protected Overrides Property BasePoint() As Byte
        Get
            Return m_BasePoint
        End Get
        Set(ByVal Value As Byte)
            ' Same 0-4 rule as Point, which SetDefault passes through when it loads a table value.
            If Value >= 0 AndAlso Value <= 4 Then
                m_BasePoint = Value
            Else : MessageBox.Show("Error! Property m_BasePoint : Value Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Translates between the internal type code 0-23 and two other numberings. Display adds a
    ''' per-group offset from +1 (thermocouples) to +5 (current), so the getter never yields 1, 9,
    ''' 13, 17 or 25. Module_ maps groups to device ranges 0-7, 20-22, 30-32, 40-46 and 60-62. For
    ''' example, Pt_100 (internal 9) reads as 11 in Display and 21 in Module_.
    ''' </summary>
    Default Public Overrides Property AiType(ByVal Mode As enmTypeMode) As Byte
        Get
            If enmTypeMode.Display = Mode Then
                Select Case m_Type
                    Case enmAiType.NotUse : Return m_Type
                    Case enmAiType.TC_Type_R, enmAiType.TC_Type_S, enmAiType.TC_Type_K, _
                        enmAiType.TC_Type_E, enmAiType.TC_Type_J, enmAiType.TC_Type_T, _
                        enmAiType.TC_Type_B : Return m_Type + 1
                    Case enmAiType.Cu_10, enmAiType.Pt_100, enmAiType.Pt_1000 : Return m_Type + 2
                    Case enmAiType._0q600_Ohm, enmAiType._0q1200_Ohm, enmAiType._0q4000_Ohm : Return m_Type + 3
                    Case enmAiType._0q80mV, enmAiType._0q150mV, enmAiType._0q1V, enmAiType._0q5V, _
                        enmAiType._0q15V, enmAiType._0q30V, enmAiType._0q10V : Return m_Type + 4
                    Case enmAiType._0q20mA, enmAiType._4q20mA, enmAiType._0q40mA : Return m_Type + 5
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Get value (ModuleDisplay) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End Select
            ElseIf enmTypeMode.Direct = Mode Then
                If m_Type >= 0 And m_Type <= 23 Then
                    Return m_Type
                Else : MessageBox.Show("Error! Property Ai.Type : Get value (DirectMode) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End If
            ElseIf enmTypeMode.Module_ = Mode Then
                Select Case m_Type
                    Case enmAiType.NotUse, enmAiType.TC_Type_R, enmAiType.TC_Type_S, enmAiType.TC_Type_K, _
                        enmAiType.TC_Type_E, enmAiType.TC_Type_J, enmAiType.TC_Type_T, enmAiType.TC_Type_B : Return m_Type
                    Case enmAiType.Cu_10, enmAiType.Pt_100, enmAiType.Pt_1000 : Return m_Type + 12
                    Case enmAiType._0q600_Ohm, enmAiType._0q1200_Ohm, enmAiType._0q4000_Ohm : Return m_Type + 19
                    Case enmAiType._0q80mV, enmAiType._0q150mV, enmAiType._0q1V, enmAiType._0q5V : Return m_Type + 26
                    Case enmAiType._0q15V, enmAiType._0q30V : Return m_Type + 25
                    ' The 0-10 V type is internal 18 but follows 15 V and 30 V (internal 19 and
                    ' 20, +25 gives 44 and 45) in device numbering: 18 + 28 = 46.
                    Case enmAiType._0q10V : Return m_Type + 28
                    Case enmAiType._0q20mA, enmAiType._4q20mA, enmAiType._0q40mA : Return m_Type + 39
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Get value (ModuleMode) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End Select
            Else
                MessageBox.Show("Error! Property Ai.Type : Get Mode Parameter Incorrect.", strErrTitle, MessageBoxButtons.OK)
            End If
            ' Every getter error path falls through to here and returns the internal code
            ' unchanged.
            Return m_Type
        End Get
        Set(ByVal Value As Byte)
            If Mode = enmTypeMode.Display Then
                Select Case Value
                    Case 0, 1 : m_Type = Value
                    ' Subtracting the group offset inverts the getter, e.g. Display 11 - 2 = 9 for
                    ' Pt_100.
                    Case 2 To 9 : m_Type = Value - 1
                    Case 10 To 13 : m_Type = Value - 2
                    Case 14 To 17 : m_Type = Value - 3
                    Case 18 To 25 : m_Type = Value - 4
                    Case 26 To 28 : m_Type = Value - 5
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Set value (DisplayMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                        ' Exit Property on invalid input skips SetDefault, so the type and its
                        ' defaults stay as they were.
                        Exit Property
                End Select
            ElseIf Mode = enmTypeMode.Direct Then
                If Value >= 0 And Value <= 23 Then
                    m_Type = Value
                Else
                    MessageBox.Show("Error! Property Ai.Type : Set value (DirectMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                    Exit Property
                End If
            ElseIf Mode = enmTypeMode.Module_ Then
                Select Case Value
                    Case 0 To 7 : m_Type = Value
                    Case 20 To 22 : m_Type = Value - 12
                    Case 30 To 32 : m_Type = Value - 19
                    Case 40 To 43 : m_Type = Value - 26
                    ' Device code 46 maps to internal 18, the inverse of the getter's +28.
                    Case 46 : m_Type = enmAiType._0q10V
                    Case 44, 45 : m_Type = Value - 25
                    Case 60 To 62 : m_Type = Value - 39
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Set value (ModuleMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                        Exit Property
                End Select
            Else
                MessageBox.Show("Error! Property Ai.Type : Set Mode Parameter Incorrect.", strErrTitle, MessageBoxButtons.OK)
                Exit Property
            End If
            ' Any accepted type reloads unit, decimals and ranges and clears calibration, so
            ' callers must set those fields after the type, not before.
            SetDefault()
        End Set
    End Property
#End Region

#Region " Ai Input"
    Public Overrides Property MaxScal() As Single
        Get
            Return m_MaxScal
        End Get
        Set(ByVal Value As Single)
            ' Unlike MaxIn and MinIn, changing the scale range keeps span, zero and bias.
            m_MaxScal = Value
        End Set
    End Property
    Public Overrides Property MinScal() As Single
        Get
            Return m_MinScal
        End Get
        Set(ByVal Value As Single)
            m_MinScal = Value
        End Set
    End Property
#End Region

#Region " For Modifind Data"
    Public Sub RefreshNudPoint()
        ' Finally restores "EndEdit" even if the assignment throws, so the control never stays
        ' marked as being edited.
        nudPoint.Tag = "Edit"
        Try
            ' NumericUpDown throws when Value is outside its Minimum and Maximum, and that case is
            ' shown as a message here.
            nudPoint.Value = CInt(m_Point)
        Catch ex As Exception
            MessageBox.Show("Error! Sub RefreshNudPoint : Set value Out Of Range.", strErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally : nudPoint.Tag = "EndEdit"
        End Try
    End Sub
    Public Sub RefreshAllNud()
        RefreshNudPoint()
    End Sub
#End Region

#Region " For Deleted"
    Public Function AddressWrSpan() As String
        Dim Adr As UShort = _
            CUShort(m_StartAddress + &H38)
        Return clsFunc.UShortToHex(Adr)
    End Function
    Public Function AddressWrZero() As String
        Dim Adr As UShort = _
            CUShort(m_StartAddress + &H3C)
        Return clsFunc.UShortToHex(Adr)
    End Function
    Public Function AddressWrBias() As String
        Dim Adr As UShort = _
            CUShort(m_StartAddress + &H40)
        Return clsFunc.UShortToHex(Adr)
    End Function

#End Region

    Public Overrides Sub SetDefault()
        ' Copies the type's table entry into unit, decimals and input range, and sets the scale
        ' range equal to the input range.
        m_Unit = SelectAiCmb(m_Type).unit
        ' Goes through the checked setters, so a table decimal count above 4 shows a message and
        ' keeps the previous value.
        Point = SelectAiCmb(m_Type).point
        BasePoint = SelectAiCmb(m_Type).point
        ' Written straight to the fields, bypassing the MaxIn setter, and calibration is cleared
        ' explicitly below.
        m_MaxIn = SelectAiCmb(m_Type).max
        m_MinIn = SelectAiCmb(m_Type).min
        MaxScal = SelectAiCmb(m_Type).max
        MinScal = SelectAiCmb(m_Type).min
        m_Zero = 0
        m_Span = 0
        m_Bias = 0
    End Sub

    ''' <summary>
    ''' Writes to the given address in two commands and returns False if either reply is "Fail" or
    ''' anything throws. When the first write fails, the calibration write is not attempted.
    ''' </summary>
    Public Function WrBeforeCal(ByVal StartAddress As UShort) As Boolean
        Try
            ' Variable
            Dim CmdStr As String = "" ' for append string data (don't have StartAddress)
            Dim ReturnStr As String = "" ' Receive String

            ' Process
            With frmMain
                ' SpanData
                CmdStr = clsFunc.BytToHex(Point)
                ' The device numbering is sent, not the display one, e.g. 21 for Pt_100.
                CmdStr &= clsFunc.BytToHex(AiType(enmTypeMode.Module_))
                CmdStr &= "FFFF" ' 4 Byte RTD 
                CmdStr &= clsFunc.SngToHex(MaxIn)
                CmdStr &= clsFunc.SngToHex(MinIn)
                CmdStr &= clsFunc.SngToHex(MaxScal)
                CmdStr &= clsFunc.SngToHex(MinScal)
                ' Layout from offset 0x20: point at 32, type at 33, the FFFF pair at 34-35, then
                ' MaxIn at 36, MinIn at 40, MaxScal at 44 and MinScal at 48. That totals 1+1+2+16
                ' = 20 positions, hence length 0014.
                ReturnStr = frmMain.CropSendCommand("W", clsFunc.UInt16ToHex(StartAddress + &H20S, 4) & "0014" & CmdStr, &HFF)
                If ReturnStr = "Fail" Then
                    Return False
                End If
                ' Cal Data
                CmdStr = clsFunc.SngToHex(Span)
                CmdStr &= clsFunc.SngToHex(Zero)
                CmdStr &= clsFunc.SngToHex(Bias)
                ' Span, zero and bias are three singles at 0x38, 0x3C and 0x40, 12 positions in
                ' all, hence 000C.
                ReturnStr = frmMain.CropSendCommand("W", clsFunc.UInt16ToHex(StartAddress + &H38S, 4) & "000C" & CmdStr, &HFF)
                If ReturnStr = "Fail" Then
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property StartAddressStr() As String
        Get
            Return clsFunc.UInt16ToHex(m_StartAddress, 4)
        End Get
    End Property

    ''' <summary>
    ''' Compares the block read back from StartAddress with this object, and chkOnlySpZeBi limits
    ''' the check to span, zero and bias. An empty reply returns False.
    ''' </summary>
    Public Function IsSameAi(ByVal chkOnlySpZeBi As Boolean) As Boolean
        Dim DataPoint, DataType As Byte
        Dim DataBias, DataMaxIn, DataMaxScal, DataMinIn, DataMinScal, DataRt, DataSpan, DataZero As Single
        Dim ReturnStr As String = ""
        ' 0x44 = 68 positions reaches the end of the bias single at 64-67.
        ReturnStr = frmMain.SendCommand("R", StartAddressStr & "0044", -1, -1)
        If ReturnStr = "" Then
            Return False
        End If
        ' These offsets mirror WrBeforeCal's write layout: point at 32, type at 33, ranges at
        ' 36-48, and calibration at 56, 60 and 64.
        DataType = CByte(clsFunc.HexSubInt(ReturnStr, 33, 1))
        DataPoint = CByte(clsFunc.HexSubInt(ReturnStr, 32, 1))
        DataMaxIn = clsFunc.HexSubSng(ReturnStr, 36, 4)
        DataMinIn = clsFunc.HexSubSng(ReturnStr, 40, 4)
        DataMaxScal = clsFunc.HexSubSng(ReturnStr, 44, 4)
        DataMinScal = clsFunc.HexSubSng(ReturnStr, 48, 4)
        DataSpan = clsFunc.HexSubSng(ReturnStr, 56, 4)
        DataZero = clsFunc.HexSubSng(ReturnStr, 60, 4)
        DataBias = clsFunc.HexSubSng(ReturnStr, 64, 4)
        DataRt = clsFunc.HexSubSng(ReturnStr, 52, 4)
        With Me
            If chkOnlySpZeBi Then
                ' Singles are compared for exact equality, so any difference in a read-back value
                ' counts as a mismatch.
                If DataSpan = .Span AndAlso DataZero = .Zero AndAlso DataBias = .Bias Then
                    Return True
                End If
                Return False
            End If
            ' The type is compared in device numbering, the form in which WrBeforeCal wrote it.
            If DataType = .AiType(enmTypeMode.Module_) AndAlso DataPoint = .Point AndAlso DataMaxIn = .MaxIn AndAlso _
                DataMinIn = .MinIn AndAlso DataMaxScal = .MaxScal AndAlso DataMinScal = .MinScal AndAlso _
                DataSpan = .Span AndAlso DataZero = .Zero AndAlso DataBias = .Bias Then
                Return True
            End If
            Return False
        End With
    End Function
End Class
