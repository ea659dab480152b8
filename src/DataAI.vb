' Describes one analog input channel and parses a counter module's register strings into
' per-channel values. clsAiData keeps a shared 24-row table of input types (name, unit, decimals,
' range), which each constructor rebuilds through init. The instance field m_Type selects a row,
' and SetDefault copies that row into the unit, decimals, input range and scale, and clears the
' calibration offsets. AiType converts m_Type to and from two other numbering schemes. clsCounter
' stores four channels in arrays indexed 1 to 4. Assigning any *_reg string at once re-parses it
' into the matching array through the clsFunc helpers.
Imports AI20.frmMain

Public Class clsAiData

#Region " Const /Declare /Enum /Structure /WithEvents /Variables "

    ''' <summary>
    ''' The ordinal of each member (0 to 23) is also its row in SelectAiCmb, and is the value AiType
    ''' uses in Direct mode.
    ''' </summary>
    Public Enum enmAiType As Byte
        NotUse
        TC_Type_R
        TC_Type_S
        TC_Type_K
        TC_Type_E
        TC_Type_J
        TC_Type_T
        TC_Type_B
        Cu_10
        Pt_100
        Pt_1000
        _0q600_Ohm
        _0q1200_Ohm
        _0q4000_Ohm
        _0q80mV
        _0q150mV
        _0q1V
        _0q5V
        _0q10V
        _0q15V
        _0q30V
        _4q20mA
        _0q20mA
        _0q40mA
    End Enum
    ''' <summary>
    ''' Chooses the numbering AiType reads or writes: the internal enum ordinal (Direct), or one of
    ''' the two remapped schemes (Display, Module_).
    ''' </summary>
    Public Enum enmTypeMode As Integer
        Display
        Direct
        Module_
    End Enum
    ''' <summary>
    ''' One row of the type table: the label, the enum value, the engineering unit, the decimal
    ''' count and the default input range.
    ''' </summary>
    Public Structure stcAlgSelect
        Public name As String
        Public type As enmAiType
        Public unit As String
        Public point As Byte
        Public max As Single
        Public min As Single
    End Structure
    ''' <summary>
    ''' Shared by every instance, with 24 elements indexed 0 to 23; every constructor call rewrites
    ''' all rows with the same values.
    ''' </summary>
    Public Shared SelectAiCmb(23) As stcAlgSelect
    ''' <summary>
    ''' Set by both constructors and used as the title of most error message boxes.
    ''' </summary>
    Protected strErrTitle As String
#End Region
#Region " Function & Sub "
    ''' <summary>
    ''' Fills the shared type table field by field, then sets this instance's shunt resistance; the
    ''' row order must stay aligned with enmAiType.
    ''' </summary>
    Private Sub init()
        SelectAiCmb(0).name = "Not Use"
        SelectAiCmb(1).name = "TC Type R"
        SelectAiCmb(2).name = "TC Type S"
        SelectAiCmb(3).name = "TC Type K"
        SelectAiCmb(4).name = "TC Type E"
        SelectAiCmb(5).name = "TC Type J"
        SelectAiCmb(6).name = "TC Type T"
        SelectAiCmb(7).name = "TC Type B"
        SelectAiCmb(8).name = "Cu 10"
        SelectAiCmb(9).name = "Pt 100"
        SelectAiCmb(10).name = "Pt 1000"
        SelectAiCmb(11).name = "0 - 600 Ohm"
        SelectAiCmb(12).name = "0 - 1.2K Ohm"
        SelectAiCmb(13).name = "0 - 4K Ohm"
        SelectAiCmb(14).name = "0 - 80mV"
        SelectAiCmb(15).name = "0 - 150mV"
        SelectAiCmb(16).name = "0 - 1V"
        SelectAiCmb(17).name = "0 - 5V"
        SelectAiCmb(18).name = "0 - 10V"
        SelectAiCmb(19).name = "0 - 15V"
        SelectAiCmb(20).name = "0 - 30V"
        SelectAiCmb(21).name = "4 - 20mA"
        SelectAiCmb(22).name = "0 - 20mA"
        SelectAiCmb(23).name = "0 - 40mA"

        Dim iCount As Integer
        'typeIndex
        For index As Byte = 0 To 23
            SelectAiCmb(index).type = index
        Next

        SelectAiCmb(0).unit = System.String.Empty
        ' Rows 1 to 10 (thermocouples and RTDs) report in C; row 0 gets an empty unit.
        For iCount = 1 To 10
            SelectAiCmb(iCount).unit = "C"
        Next
        For iCount = 11 To 13
            SelectAiCmb(iCount).unit = "Ohm"
        Next
        SelectAiCmb(14).unit = "mV"
        SelectAiCmb(15).unit = "mV"
        For iCount = 16 To 20
            SelectAiCmb(iCount).unit = "V"
        Next
        For iCount = 21 To 23
            SelectAiCmb(iCount).unit = "mA"
        Next

        ' point is the number of decimals used when formatting, which the Point and BasePoint
        ' setters accept only in the range 0 to 4.
        For iCount = 0 To 2
            SelectAiCmb(iCount).point = 0
        Next
        For iCount = 3 To 6
            SelectAiCmb(iCount).point = 1
        Next
        SelectAiCmb(7).point = 0
        SelectAiCmb(8).point = 0
        For iCount = 9 To 10
            SelectAiCmb(iCount).point = 1
        Next
        SelectAiCmb(11).point = 2
        SelectAiCmb(12).point = 1
        SelectAiCmb(13).point = 1
        SelectAiCmb(14).point = 3
        SelectAiCmb(15).point = 2
        SelectAiCmb(16).point = 4
        SelectAiCmb(17).point = 3
        SelectAiCmb(18).point = 3
        SelectAiCmb(19).point = 3
        SelectAiCmb(20).point = 2
        SelectAiCmb(21).point = 3
        SelectAiCmb(22).point = 3
        SelectAiCmb(23).point = 3

        'max
        SelectAiCmb(0).max = 0.0!
        ' Upper bounds of each row's input range, in that row's unit.
        SelectAiCmb(1).max = 1700.0!
        SelectAiCmb(2).max = 1700.0!
        SelectAiCmb(3).max = 1300.0!

        SelectAiCmb(4).max = 1000.0!
        SelectAiCmb(5).max = 700.0!
        SelectAiCmb(6).max = 400.0!
        SelectAiCmb(7).max = 1800.0!
        SelectAiCmb(8).max = 150.0!
        SelectAiCmb(9).max = 800.0!
        SelectAiCmb(10).max = 800.0!
        SelectAiCmb(11).max = 600.0!
        SelectAiCmb(12).max = 1200.0!
        SelectAiCmb(13).max = 4000.0!
        SelectAiCmb(14).max = 80.0!
        SelectAiCmb(15).max = 150.0!
        SelectAiCmb(16).max = 1.0!
        SelectAiCmb(17).max = 5.0!
        SelectAiCmb(18).max = 10.0!
        SelectAiCmb(19).max = 15.0!
        SelectAiCmb(20).max = 30.0!
        SelectAiCmb(21).max = 20.0!
        SelectAiCmb(22).max = 20.0!
        SelectAiCmb(23).max = 40.0!
        'min 
        SelectAiCmb(0).min = 0.0!
        SelectAiCmb(1).min = 0.0!
        SelectAiCmb(2).min = 0.0!
        SelectAiCmb(3).min = -250.0!
        SelectAiCmb(4).min = 0.0!
        SelectAiCmb(5).min = -200.0!
        SelectAiCmb(6).min = -250.0!
        SelectAiCmb(7).min = 0.0!
        SelectAiCmb(8).min = 0.0!
        SelectAiCmb(9).min = -200.0!
        SelectAiCmb(10).min = -200.0!
        SelectAiCmb(11).min = 0.0!
        SelectAiCmb(12).min = 0.0!
        SelectAiCmb(13).min = 0.0!
        SelectAiCmb(14).min = 0.0!
        SelectAiCmb(15).min = 0.0!
        SelectAiCmb(16).min = 0.0!
        SelectAiCmb(17).min = 0.0!
        SelectAiCmb(18).min = 0.0!
        SelectAiCmb(19).min = 0.0!
        SelectAiCmb(20).min = 0.0!
        ' The 4-20mA row is the only current range with a nonzero minimum.
        SelectAiCmb(21).min = 4.0!
        SelectAiCmb(22).min = 0.0!
        SelectAiCmb(23).min = 0.0!

        ' Field initializers run before the constructor body, so this 100 replaces the 0 from the
        ' m_rsh declaration.
        m_rsh = 100.0!
    End Sub

#End Region

#Region " Constructor "

    'Channel level
    Public Sub New()
        ' Channel-level constructor: m_Order keeps its initializer value of 0.
        strErrTitle = "Error!  Obj " & Me.ToString & " - " & frmMain.ProgramName
        init()
    End Sub

    'Module level
    Public Sub New(ByVal Order As Byte)
        strErrTitle = "Error!  Obj " & Me.ToString & " - " & frmMain.ProgramName
        ' m_Order is assigned before init, but init does not read it, so the order of these two
        ' steps does not matter.
        m_Order = Order
        init()
    End Sub

#End Region

#Region " Property "

    Protected m_Order As Byte = 0
    Public ReadOnly Property Order() As Byte
        Get
            Return Me.m_Order
        End Get
    End Property
    Protected m_Name As String = String.Empty
    Protected m_Unit As String = String.Empty
    Protected m_Type As enmAiType = enmAiType.NotUse
    Public ReadOnly Property BasePointRdOnly() As Byte
        Get
            Return m_BasePoint
        End Get
    End Property
    ''' <summary>
    ''' Gives the table limits for the current type, separate from the user-editable MinIn and
    ''' MaxIn.
    ''' </summary>
    Public ReadOnly Property BaseMinIn() As Single
        Get
            Return SelectAiCmb(m_Type).min
        End Get
    End Property

    Public ReadOnly Property BaseMaxIn() As Single
        Get
            Return SelectAiCmb(m_Type).max
        End Get
    End Property
    Protected m_MaxIn As Single = 0.0!
    Protected m_MinIn As Single = 0.0!


    ''' <summary>
    ''' Shunt resistance; init sets it to 100 on every construction.
    ''' </summary>
    Protected m_rsh As Single = 0.0!
    Public Property Rshunt() As Single
        Get
            Return m_rsh
        End Get
        Set(ByVal Value As Single)
            m_rsh = Value
        End Set
    End Property

    Public Property AiName() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            ' Names longer than 16 characters are silently cut to their first 16 characters.
            If Value.Length > 16 Then
                m_Name = Value.Substring(0, 16)
            Else
                m_Name = Value
            End If
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return m_Unit
        End Get
        Set(ByVal Value As String)
            If Value.Length > 16 Then
                m_Unit = Value.Substring(0, 16)
            Else
                m_Unit = Value
            End If
        End Set
    End Property
    Protected m_Point As Byte = 0
    Public Overridable Property Point() As Byte
        Get
            Return m_Point
        End Get
        Set(ByVal Value As Byte)
            ' A value outside 0 to 4 shows a message box and keeps the previous decimals.
            If (Value >= 0) And (Value <= 4) Then
                m_Point = Value
            Else
                MessageBox.Show("Error! Property Point : Value Out Of Range = " & Value.ToString, "Error!  Obj Ai - " & frmMain.ProgramName, MessageBoxButtons.OK)
            End If
        End Set
    End Property
    Protected Overridable Property BasePoint() As Byte
        Get
            Return m_BasePoint
        End Get
        Set(ByVal Value As Byte)
            If (Value >= 0) And (Value <= 4) Then
                m_BasePoint = Value
            Else
                MessageBox.Show("Error! Property m_BasePoint : Value Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Default indexed property, so obj(mode) reads or writes the type in the chosen numbering.
    ''' Display and Module_ add a fixed offset per group of types, so the converted numbers leave
    ''' gaps between groups. Invalid cases show a message rather than throwing.
    ''' </summary>
    Default Public Overridable Property AiType(ByVal Mode As enmTypeMode) As Byte
        Get
            If Mode = enmTypeMode.Display Then
                Select Case m_Type
                    Case enmAiType.NotUse
                        Return m_Type
                    ' Display numbering adds one per earlier group; for example TC_Type_K (3)
                    ' reads as 4, and Cu_10 (8) reads as 10.
                    Case enmAiType.TC_Type_R, enmAiType.TC_Type_S, enmAiType.TC_Type_K, enmAiType.TC_Type_E, enmAiType.TC_Type_J, enmAiType.TC_Type_T, enmAiType.TC_Type_B
                        Return CInt(m_Type) + 1
                    Case enmAiType.Cu_10, enmAiType.Pt_100, enmAiType.Pt_1000
                        Return CInt(m_Type) + 2
                    Case enmAiType._0q600_Ohm, enmAiType._0q1200_Ohm, enmAiType._0q4000_Ohm
                        Return CInt(m_Type) + 3
                    Case enmAiType._0q80mV, enmAiType._0q150mV, enmAiType._0q1V, enmAiType._0q5V, enmAiType._0q10V, enmAiType._0q15V, enmAiType._0q30V
                        Return CInt(m_Type) + 4
                    Case enmAiType._4q20mA, enmAiType._0q20mA, enmAiType._0q40mA
                        Return CInt(m_Type) + 5
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Get value (ModuleDisplay) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End Select
            ElseIf Mode = enmTypeMode.Direct Then
                If CInt(m_Type) >= 0 And CInt(m_Type) <= 23 Then
                    Return m_Type
                Else
                    MessageBox.Show("Error! Property Ai.Type : Get value (DirectMode) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End If
            ElseIf Mode = enmTypeMode.Module_ Then 'Module
                Select Case m_Type
                    ' Module numbering puts each group at its own base: the thermocouples stay at
                    ' 0 to 7, the RTDs sit at 20 to 22, the ohm ranges at 30 to 32, the voltage
                    ' ranges at 40 to 46 and the current ranges at 60 to 62.
                    Case enmAiType.NotUse, enmAiType.TC_Type_R, enmAiType.TC_Type_S, enmAiType.TC_Type_K, enmAiType.TC_Type_E, enmAiType.TC_Type_J, enmAiType.TC_Type_T, enmAiType.TC_Type_B
                        Return m_Type
                    Case enmAiType.Cu_10, enmAiType.Pt_100, enmAiType.Pt_1000
                        Return CInt(m_Type) + 12
                    Case enmAiType._0q600_Ohm, enmAiType._0q1200_Ohm, enmAiType._0q4000_Ohm
                        Return CInt(m_Type) + 19
                    Case enmAiType._0q80mV, enmAiType._0q150mV, enmAiType._0q1V, enmAiType._0q5V
                        Return CInt(m_Type) + 26
                    Case enmAiType._0q15V, enmAiType._0q30V
                        Return CInt(m_Type) + 25
                    ' 0-10V is moved out of sequence to 46 (18 + 28), while 0-15V and 0-30V become
                    ' 44 and 45 (19 + 25 and 20 + 25).
                    Case enmAiType._0q10V
                        Return CInt(m_Type) + 28
                    Case enmAiType._4q20mA, enmAiType._0q20mA, enmAiType._0q40mA
                        Return CInt(m_Type) + 39
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Get value (ModuleMode) Out Of Range.", strErrTitle, MessageBoxButtons.OK)
                End Select
            Else
                MessageBox.Show("Error! Property Ai.Type : Get Mode Parameter Incorrect.", strErrTitle, MessageBoxButtons.OK)
            End If
            ' Reached only after a message box (or when no case returned), this falls back to the
            ' raw Direct ordinal.
            Return CInt(m_Type)
        End Get
        Set(ByVal Value As Byte)
            If Mode = enmTypeMode.Display Then
                ' Inverse of the Display getter: subtracting the group offset, for example 4 - 1
                ' gives TC_Type_K (3), and 10 - 2 gives Cu_10 (8).
                Select Case Value
                    Case 0, 1
                        m_Type = Value
                    Case 2, 3, 4, 5, 6, 7, 8, 9
                        m_Type = CInt(Value) - 1
                    Case 10, 11, 12, 13
                        m_Type = CInt(Value) - 2
                    Case 14, 15, 16, 17
                        m_Type = CInt(Value) - 3
                    Case 18, 19, 20, 21, 22, 23, 24, 25
                        m_Type = CInt(Value) - 4
                    Case 26, 27, 28
                        m_Type = CInt(Value) - 5
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Set value (DisplayMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                End Select
            ElseIf Mode = enmTypeMode.Direct Then
                If (Value >= 0) And (Value <= 23) Then
                    m_Type = Value
                Else
                    MessageBox.Show("Error! Property Ai.Type : Set value (DirectMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                End If
            ElseIf Mode = enmTypeMode.Module_ Then 'Module
                ' Inverse of the Module_ getter. The cases follow the table groups, so 20 gives
                ' Cu_10, 30 gives _0q600_Ohm, 40 gives _0q80mV and 60 gives _4q20mA.
                Select Case Value
                    Case 0, 1, 2, 3, 4, 5, 6, 7
                        m_Type = Value
                    Case 20, 21, 22
                        m_Type = CInt(Value) - 12
                    Case 30, 31, 32
                        m_Type = CInt(Value) - 19
                    Case 40, 41, 42, 43
                        m_Type = CInt(Value) - 26
                    ' The single out-of-sequence code, matching the getter's 18 + 28 = 46.
                    Case 46
                        m_Type = enmAiType._0q10V
                    Case 44, 45
                        m_Type = CInt(Value) - 25
                    Case 60, 61, 62
                        m_Type = CInt(Value) - 39
                    Case Else
                        MessageBox.Show("Error! Property Ai.Type : Set value (ModuleMode) Out Of Range = " & Value.ToString, strErrTitle, MessageBoxButtons.OK)
                End Select
            Else
                MessageBox.Show("Error! Property Ai.Type : Set Mode Parameter Incorrect.", strErrTitle, MessageBoxButtons.OK)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the raw ordinal without the 0 to 23 check that AiType applies in Direct
    ''' mode.
    ''' </summary>
    Public Property typeIndex() As Integer
        Get
            Return m_Type
        End Get
        Set(ByVal value As Integer)
            m_Type = value
        End Set
    End Property
    Public Overridable Property MaxIn() As Single
        Get
            Return m_MaxIn
        End Get
        Set(ByVal Value As Single)
            m_MaxIn = Value
        End Set
    End Property

    Public Overridable Property MinIn() As Single
        Get
            Return m_MinIn
        End Get
        Set(ByVal Value As Single)
            m_MinIn = Value
        End Set
    End Property
    Protected m_MaxScal As Single = 0.0!
    Public Overridable Property MaxScal() As Single
        Get
            Return m_MaxScal
        End Get
        Set(ByVal Value As Single)
            m_MaxScal = Value
        End Set
    End Property
    Protected m_MinScal As Single = 0.0!
    Public Overridable Property MinScal() As Single
        Get
            Return m_MinScal
        End Get
        Set(ByVal Value As Single)
            m_MinScal = Value
        End Set
    End Property
    Protected m_Value As Single = 0.0!
    Public Property Value() As Single
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Single)
            m_Value = Value
        End Set
    End Property
    Public ReadOnly Property ValueStr() As String
        Get
            ' The exact values 9999900 and -9999900 are treated as over-range and under-range
            ' markers instead of readings.
            If m_Value = 9999900.0! Then
                Return "OVR"
            ElseIf m_Value = -9999900.0! Then
                Return "UDR"
            Else
                ' Uses the user decimals m_Point and no digit grouping, so a value of 1234.5 with
                ' Point 1 gives "1234.5".
                Return FormatNumber(m_Value, m_Point, TriState.UseDefault, TriState.UseDefault, TriState.False)
            End If
        End Get
    End Property
    Public ReadOnly Property MaxInStr() As String
        Get
            ' Input-range strings use the base decimals from the type table, while the scale and
            ' value strings use m_Point.
            Return FormatNumber(m_MaxIn, m_BasePoint, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    Public ReadOnly Property MinInStr() As String
        Get
            Return FormatNumber(m_MinIn, m_BasePoint, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    Public ReadOnly Property MaxScalStr() As String
        Get
            Return FormatNumber(m_MaxScal, m_Point, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    Public ReadOnly Property MinScalStr() As String
        Get
            Return FormatNumber(m_MinScal, m_Point, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    ''' <summary>
    ''' Calibrated upper input: for example MaxIn 20, Span 0.1 and Bias 0.05 give 20.15. The lower
    ''' bound combines Zero instead of Span.
    ''' </summary>
    Protected ReadOnly Property MaxInReal() As Single
        Get
            Return m_Span + m_Bias + m_MaxIn
        End Get
    End Property
    Protected ReadOnly Property MinInReal() As Single
        Get
            Return m_Zero + m_Bias + m_MinIn
        End Get
    End Property

    Public ReadOnly Property TypeStr() As String
        Get
            ' Turns the enum name into a label: "_0q600_Ohm" becomes " 0-600 Ohm", and TrimStart
            ' removes the leading space; "TC_Type_K" becomes "TC Type K".
            Return CType(AiType(enmTypeMode.Direct), enmAiType).ToString.Replace("_"c, " "c).Replace("q"c, "-"c).TrimStart
        End Get
    End Property
    ''' <summary>
    ''' Returns a copy of the structure, so changing the result leaves the shared table unchanged.
    ''' </summary>
    Public ReadOnly Property aiCfg(ByVal i As Integer) As stcAlgSelect
        Get
            Return SelectAiCmb(i)
        End Get
    End Property
    Protected m_BasePoint As Byte = 0
    Private m_ambient As Single = 0.0!
    Private m_aiVal As Single = 0.0!
    ''' <summary>
    ''' Decimal places kept by the Ambient setter.
    ''' </summary>
    Private m_ambient_fixpoint As Short = 2

    Public Property Ambient() As Single
        Get
            Return m_ambient
        End Get
        Set(ByVal value As Single)
            ' Stored rounded to two decimals, for example 23.456 becomes 23.46.
            m_ambient = CSng(Math.Round(value, m_ambient_fixpoint))
        End Set
    End Property

    Public Property AiVal() As Single
        Get
            Return m_aiVal
        End Get
        Set(ByVal value As Single)
            m_aiVal = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets the channel to the defaults of its current type, so set the type first. Point and
    ''' BasePoint go through their range-checked setters, and the input and scale ranges both start
    ''' equal to the table range.
    ''' </summary>
    Public Overridable Sub SetDefault()
        m_Unit = SelectAiCmb(m_Type).unit
        Point = SelectAiCmb(m_Type).point
        BasePoint = SelectAiCmb(m_Type).point
        m_MaxIn = SelectAiCmb(m_Type).max
        m_MinIn = SelectAiCmb(m_Type).min
        MaxScal = SelectAiCmb(m_Type).max
        MinScal = SelectAiCmb(m_Type).min
        ' Clearing all three offsets makes MinInReal and MaxInReal equal to MinIn and MaxIn.
        m_Zero = 0.0!
        m_Span = 0.0!
        m_Bias = 0.0!
    End Sub

#Region " Calibration "
    ''' <summary>
    ''' Calibration offset added into MinInReal; Span plays the same role for MaxInReal, and Bias is
    ''' added to both.
    ''' </summary>
    Protected m_Zero As Single = 0.0!
    Public Property Zero() As Single
        Get
            Return m_Zero
        End Get
        Set(ByVal Value As Single)
            m_Zero = Value
        End Set
    End Property
    Protected m_Span As Single = 0.0!
    Public Property Span() As Single
        Get
            Return m_Span
        End Get
        Set(ByVal Value As Single)
            m_Span = Value
        End Set
    End Property
    Protected m_Bias As Single = 0.0!
    Public Property Bias() As Single
        Get
            Return m_Bias
        End Get
        Set(ByVal Value As Single)
            m_Bias = Value
        End Set
    End Property
    Public ReadOnly Property SpanStr() As String
        Get
            ' The calibration strings are formatted with the base decimals, like the input-range
            ' strings.
            Return FormatNumber(m_Span, BasePoint, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    Public ReadOnly Property BiasStr() As String
        Get
            Return FormatNumber(m_Bias, BasePoint, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property
    Public ReadOnly Property ZeroStr() As String
        Get
            Return FormatNumber(m_Zero, BasePoint, TriState.UseDefault, TriState.UseDefault, TriState.False)
        End Get
    End Property

#End Region

End Class
''' <summary>
''' Four counter channels; each register string holds four packed fields, and the typed arrays are
''' refreshed only when that string is assigned.
''' </summary>
Public Class clsCounter

    ''' <summary>
    ''' Sized 0 to 4 but only elements 1 to 4 are filled; element 0 is never written by this class.
    ''' </summary>
    Private m_countup_val(4) As UInteger
    Private m_countdown_val(4) As UInteger
    Private m_hiupdate_time(4) As UInteger
    Private m_cnt_limit(4) As UInteger
    Private m_rate(4) As Single
    Private m_di(4) As Byte

    Public Sub New()
        ' Zeroes channels 1 to 4 of every array.
        For i As Integer = 1 To 4
            m_countup_val(i) = 0
            m_countdown_val(i) = 0
            m_hiupdate_time(i) = 0
            m_cnt_limit(i) = 0
            m_rate(i) = 0
            m_di(i) = 0
        Next
    End Sub

    Private Sub update_countup()
        ' Passes offsets 0, 4, 8 and 12 with width 4 to the helper, one slice per channel in
        ' order.
        m_countup_val(1) = clsFunc.HexSubUInt(m_countup_reg, 0, 4)
        m_countup_val(2) = clsFunc.HexSubUInt(m_countup_reg, 4, 4)
        m_countup_val(3) = clsFunc.HexSubUInt(m_countup_reg, 8, 4)
        m_countup_val(4) = clsFunc.HexSubUInt(m_countup_reg, 12, 4)
    End Sub

    Private Sub update_countdown()
        m_countdown_val(1) = clsFunc.HexSubUInt(m_countdown_reg, 0, 4)
        m_countdown_val(2) = clsFunc.HexSubUInt(m_countdown_reg, 4, 4)
        m_countdown_val(3) = clsFunc.HexSubUInt(m_countdown_reg, 8, 4)
        m_countdown_val(4) = clsFunc.HexSubUInt(m_countdown_reg, 12, 4)
    End Sub
    Private Sub update_rate()
        ' The rate register is cut into the same four slices but decoded as Single values.
        m_rate(1) = clsFunc.HexSubSng(m_rate_reg, 0, 4)
        m_rate(2) = clsFunc.HexSubSng(m_rate_reg, 4, 4)
        m_rate(3) = clsFunc.HexSubSng(m_rate_reg, 8, 4)
        m_rate(4) = clsFunc.HexSubSng(m_rate_reg, 12, 4)
    End Sub
    Private Sub update_uptmo()
        m_hiupdate_time(1) = clsFunc.HexSubUInt(m_highupdate_reg, 0, 4)
        m_hiupdate_time(2) = clsFunc.HexSubUInt(m_highupdate_reg, 4, 4)
        m_hiupdate_time(3) = clsFunc.HexSubUInt(m_highupdate_reg, 8, 4)
        m_hiupdate_time(4) = clsFunc.HexSubUInt(m_highupdate_reg, 12, 4)
    End Sub
    Private Sub update_pv()
        m_cnt_limit(1) = clsFunc.HexSubUInt(m_cnt_limit_reg, 0, 4)
        m_cnt_limit(2) = clsFunc.HexSubUInt(m_cnt_limit_reg, 4, 4)
        m_cnt_limit(3) = clsFunc.HexSubUInt(m_cnt_limit_reg, 8, 4)
        m_cnt_limit(4) = clsFunc.HexSubUInt(m_cnt_limit_reg, 12, 4)
    End Sub
    Private Sub update_di()
        ' Each channel keeps its masked bit as is, not shifted to 1: for example v = 11 gives
        ' channels 1 to 4 the values 1, 2, 0 and 8, so test for nonzero.
        Dim v As Byte = clsFunc.HexSubByte(m_di_reg, 0, 1)
        m_di(1) = v And 1
        m_di(2) = v And 2
        m_di(3) = v And 4
        m_di(4) = v And 8
    End Sub

    ''' <summary>
    ''' ch picks the channel (1 to 4); values above 4 are outside the arrays. A write lasts only
    ''' until the matching register string is assigned again.
    ''' </summary>
    Public Property up_count_value(ByVal ch As UShort) As UInteger
        Get
            Return m_countup_val(ch)
        End Get
        Set(ByVal value As UInteger)
            m_countup_val(ch) = value
        End Set
    End Property
    Public Property down_count_value(ByVal ch As UShort) As UInteger
        Get
            Return m_countdown_val(ch)
        End Get
        Set(ByVal value As UInteger)
            m_countdown_val(ch) = value
        End Set
    End Property
    Public Property high_update_time_value(ByVal ch As UShort) As UInteger
        Get
            Return m_hiupdate_time(ch)
        End Get
        Set(ByVal value As UInteger)
            m_hiupdate_time(ch) = value
        End Set
    End Property
    Public Property count_limit_value(ByVal ch As UShort) As UInteger
        Get
            Return m_cnt_limit(ch)
        End Get
        Set(ByVal value As UInteger)
            m_cnt_limit(ch) = value
        End Set
    End Property

    Public Property rate_value(ByVal ch As UShort) As Single
        Get
            Return m_rate(ch)
        End Get
        Set(ByVal value As Single)
            m_rate(ch) = value
        End Set
    End Property

    Public Property di_value(ByVal ch As UShort) As Byte
        Get
            Return m_di(ch)
        End Get
        Set(ByVal value As Byte)
            m_di(ch) = value
        End Set
    End Property

    Private m_countup_reg As String = String.Empty
    Private m_countdown_reg As String = String.Empty
    Private m_highupdate_reg As String = String.Empty
    Private m_cnt_limit_reg As String = String.Empty
    Private m_rate_reg As String = String.Empty
    Private m_di_reg As String = String.Empty

    Public Property countup_reg() As String
        Get
            Return m_countup_reg
        End Get
        Set(ByVal Value As String)
            ' Assigning the register re-parses all four channels at once, replacing any values
            ' written through up_count_value.
            m_countup_reg = Value
            update_countup()
        End Set
    End Property
    Public Property countdown_reg() As String
        Get
            Return m_countdown_reg
        End Get
        Set(ByVal Value As String)
            m_countdown_reg = Value
            update_countdown()
        End Set
    End Property
    Public Property rate_reg() As String
        Get
            Return m_rate_reg
        End Get
        Set(ByVal Value As String)
            m_rate_reg = Value
            update_rate()
        End Set
    End Property

    Public Property highupdate_reg() As String
        Get
            Return m_highupdate_reg
        End Get
        Set(ByVal Value As String)
            m_highupdate_reg = Value
            update_uptmo()
        End Set
    End Property

    Public Property cnt_limit_reg() As String
        Get
            Return m_cnt_limit_reg
        End Get
        Set(ByVal Value As String)
            m_cnt_limit_reg = Value
            update_pv()
        End Set
    End Property


    Public Property di_reg() As String
        Get
            Return m_di_reg
        End Get
        Set(ByVal Value As String)
            m_di_reg = Value
            update_di()
        End Set
    End Property

End Class
