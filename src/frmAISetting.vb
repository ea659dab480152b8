''' <summary>
''' Edits one analog-input channel's settings held in a clsAiData object: type, name, unit, decimal
''' places, raw input range and scaled output range. The constructor fills the type list with the 24
''' preset names from aiCfg, seeds the scale range from preset 0, and calls UpdateUI(TOCTRL) to copy
''' the data into the controls and enable them by type. When the user picks a type, the controls are
''' filled from that preset, but the data object is left alone. On OK, the get_ methods copy each
''' control back into the data in turn and the form closes, after which callers read the result
''' through aiData or the pass-through properties.
''' </summary>
Public Class frmAISetting

    Public Enum enmUpdate As Byte
        TOCTRL  '//Convert mdata to control
        FROMCTRL '//Convert control to mdata
    End Enum

    Dim mAiConfig As clsAiData = Nothing  '/This variablue centralize control of calculated comunication between form and hardware system
    '//------------------------------------------------------------------------------
    Private Sub get_ai_type()
        ' The list index is the type index; the type is stored only here, on OK.
        updateAIType(cmbAiType.SelectedIndex)
    End Sub
    ''' <summary>
    ''' The name and every other value read on OK are written into aiData, which is the same object
    ''' as mAiConfig, so the result is visible through every property once the form closes.
    ''' </summary>
    Private Sub get_ai_name()
        aiData.AiName = txtAiName.Text

    End Sub
    Private Sub get_ai_unit()
        aiData.Unit = txtAiUnit.Text
    End Sub
    Private Sub get_ai_decimal_place()
        ' CByte rounds a fractional value and throws OverflowException above 255.
        aiData.Point = CByte(nudAiPoint.Value)
    End Sub
    Private Sub get_ai_input()

        ' Single.Parse uses the current culture and throws FormatException on empty or non-numeric
        ' text; BtnOk_Click does not catch it.
        aiData.MinIn = Single.Parse(txtAiMinIn.Text)
        aiData.MaxIn = Single.Parse(txtAiMaxIn.Text)
    End Sub
    Private Sub get_ai_output()

        aiData.MinScal = Single.Parse(txtAiMinScal.Text)
        aiData.MaxScal = Single.Parse(txtAiMaxScal.Text)
    End Sub
    ''' <summary>
    ''' Order matters when parsing fails: type, name, unit and decimal places are already stored
    ''' when get_ai_input or get_ai_output throws, the range fields are not, and Me.Close is never
    ''' reached, so the form stays open with the data only partly updated.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click


        get_ai_type()
        get_ai_name()
        get_ai_unit()
        get_ai_decimal_place()
        get_ai_input()
        get_ai_output()

        Me.Close()
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mAiConfig = New clsAiData
        '// Add any initialization after the InitializeComponent() call.
        For i As Integer = 0 To 23
            ' List position equals preset index, which lets cmbAiType.SelectedIndex be used
            ' directly as both typeIndex and an aiCfg index.
            Me.cmbAiType.Items.Add(mAiConfig.aiCfg(i).name)
        Next
        cmbAiType.SelectedIndex = 0
        ' Preset 0 seeds only the scale range and the decimal places; the input range and unit
        ' keep whatever clsAiData starts with.
        mAiSelect = mAiConfig.aiCfg(0)
        mAiConfig.MaxScal = mAiSelect.max
        mAiConfig.MinScal = mAiSelect.min
        mAiConfig.Point = 2
        mAiConfig.AiName = String.Empty
        ' Has to run after the defaults above so the controls show them rather than empty values.
        UpdateUI(enmUpdate.TOCTRL)
        'Set tag for textbox control form analog input voltage
        Dim varnum As clsTxtnum = Nothing
        ' Each range box gets its own clsTxtnum instance in its Tag, with dot set to False; the
        ' shared clsTxtnum.KeyDown/KeyUp handlers below receive the box as sender.
        varnum = New clsTxtnum
        varnum.dot = False

        txtAiMinIn.Tag = varnum
        varnum = New clsTxtnum
        varnum.dot = False
        txtAiMaxIn.Tag = varnum
        varnum = New clsTxtnum
        varnum.dot = False
        txtAiMinScal.Tag = varnum
        varnum = New clsTxtnum
        varnum.dot = False
        txtAiMaxScal.Tag = varnum


    End Sub

#Region " set data "
#Region " get data "

    ''' <summary>
    ''' This and the following properties read and write mAiConfig directly without refreshing the
    ''' controls; call UpdateUI(TOCTRL) to show changes, and note that OK overwrites them from the
    ''' controls.
    ''' </summary>
    Public Property AiName() As String
        Get
            Return mAiConfig.AiName

        End Get
        Set(ByVal value As String)
            mAiConfig.AiName = value
        End Set
    End Property

    Public Property MaxScale() As Single
        Get
            Return mAiConfig.MaxScal
        End Get
        Set(ByVal value As Single)
            mAiConfig.MaxScal = value
        End Set
    End Property

    Public Property MinScale() As Single
        Get
            Return mAiConfig.MinScal
        End Get
        Set(ByVal value As Single)
            mAiConfig.MinScal = value
        End Set
    End Property

    Public Property Minin() As Single
        Get
            Return mAiConfig.MinIn
        End Get
        Set(ByVal value As Single)
            mAiConfig.MinIn = value
        End Set
    End Property

    Public Property Maxin() As Single
        Get
            Return mAiConfig.MaxIn
        End Get
        Set(ByVal value As Single)
            mAiConfig.MaxIn = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return mAiConfig.Unit
        End Get
        Set(ByVal value As String)
            mAiConfig.Unit = value
        End Set
    End Property

    Public Property Point() As Byte
        Get
            Return mAiConfig.Point
        End Get
        Set(ByVal value As Byte)
            mAiConfig.Point = value
        End Set
    End Property
    ''' <summary>
    ''' As the form's default property, frm(mode) returns mAiConfig(mode).
    ''' </summary>
    Default Public ReadOnly Property AiType(ByVal Mode As clsAiData.enmTypeMode) As Byte
        Get
            Return mAiConfig(Mode)
        End Get
    End Property
    ''' <summary>
    ''' Replacing the data object also refreshes every control, unlike the single-value properties
    ''' above.
    ''' </summary>
    Public Property aiData() As clsAiData
        Get
            Return mAiConfig
        End Get
        Set(ByVal value As clsAiData)
            mAiConfig = value
            UpdateUI(enmUpdate.TOCTRL)
        End Set
    End Property

    Dim mAiSelect As clsAiData.stcAlgSelect
    ''' <summary>
    ''' TOCTRL pushes data into the controls and sets which ones are enabled by typeIndex; FROMCTRL
    ''' reads the controls back using Convert, which throws on empty or non-numeric text just as
    ''' Single.Parse does.
    ''' </summary>
    Public Sub UpdateUI(ByVal dir As enmUpdate)

        If dir = enmUpdate.FROMCTRL Then
            mAiConfig.AiName = txtAiName.Text
            mAiConfig.Unit = txtAiUnit.Text
            mAiConfig.MaxIn = Convert.ToSingle(txtAiMaxIn.Text)
            mAiConfig.MinIn = Convert.ToSingle(txtAiMinIn.Text)
            mAiConfig.MaxScal = Convert.ToSingle(txtAiMaxScal.Text)
            mAiConfig.MinScal = Convert.ToSingle(txtAiMinScal.Text)
            mAiConfig.Point = Convert.ToByte(nudAiPoint.Value)

        Else
            txtAiName.Text = mAiConfig.AiName
            txtAiUnit.Text = mAiConfig.Unit
            ' Type 0 disables every editable control, and the range boxes and decimal places are
            ' not refreshed, so they keep their previous text.
            If mAiConfig.typeIndex = 0 Then
                txtAiMaxIn.Enabled = False
                txtAiMinIn.Enabled = False
                txtAiMaxScal.Enabled = False
                txtAiMinScal.Enabled = False
                nudAiPoint.Enabled = False
                txtAiName.Enabled = False
                txtAiUnit.Enabled = False

            Else
                txtAiMaxIn.Enabled = True
                txtAiMinIn.Enabled = True
                txtAiMaxScal.Enabled = True
                txtAiMinScal.Enabled = True
                nudAiPoint.Enabled = True
                txtAiName.Enabled = True
                txtAiUnit.Enabled = True
                If (mAiConfig.typeIndex >= 1 And mAiConfig.typeIndex <= 10) Then
                    txtAiMaxIn.Text = mAiConfig.MaxIn.ToString
                    txtAiMinIn.Text = mAiConfig.MinIn.ToString
                    txtAiMaxScal.Text = mAiConfig.MaxScal.ToString
                    txtAiMinScal.Text = mAiConfig.MinScal.ToString
                    ' Types 1 to 10 force one decimal place, and this writes the 1 back into the
                    ' data itself, not only into the control.
                    mAiConfig.Point = 1
                    nudAiPoint.Value = mAiConfig.Point
                    nudAiPoint.Enabled = False
                Else
                    txtAiMaxIn.Text = mAiConfig.MaxIn.ToString
                    txtAiMinIn.Text = mAiConfig.MinIn.ToString
                    txtAiMaxScal.Text = mAiConfig.MaxScal.ToString
                    txtAiMinScal.Text = mAiConfig.MinScal.ToString
                    txtAiMaxIn.Enabled = True
                    txtAiMinIn.Enabled = True
                    nudAiPoint.Enabled = True
                    nudAiPoint.Value = mAiConfig.Point

                End If

            End If
            ' Throws ArgumentOutOfRangeException if typeIndex is above 23. Setting the index in
            ' code does not raise SelectionChangeCommitted, so update_control does not run here.
            cmbAiType.SelectedIndex = mAiConfig.typeIndex
        End If
    End Sub
    Private Sub updateAIType(ByVal index As Integer)

        mAiConfig.typeIndex = index
    End Sub
    ''' <summary>
    ''' Applies a preset to the controls only; mAiConfig is untouched until OK. Both the input and
    ''' scale boxes get the preset's min and max, so with min 0 and max 100 at index 5, all four
    ''' boxes read 0 and 100 and decimal places are fixed at 1.
    ''' </summary>
    Private Sub update_control(ByVal sel As clsAiData.stcAlgSelect, ByVal index As Integer)
        If index = 0 Then
            txtAiUnit.Enabled = False
            nudAiPoint.Enabled = False
            txtAiMinIn.Enabled = False
            txtAiMaxIn.Enabled = False
            txtAiMinScal.Enabled = False
            txtAiMaxScal.Enabled = False
            txtAiName.Enabled = False
            ' Index 0 resets only the unit text; the range boxes keep their old text while
            ' disabled.
            txtAiUnit.Text = "Unit"
        ElseIf index >= 1 And index <= 10 Then
            txtAiUnit.Text = sel.unit
            nudAiPoint.Value = 1
            nudAiPoint.Enabled = False
            txtAiMinIn.Text = sel.min.ToString
            txtAiMaxIn.Text = sel.max.ToString
            txtAiMinScal.Text = sel.min.ToString
            txtAiMaxScal.Text = sel.max.ToString
            txtAiUnit.Enabled = True
            txtAiMinIn.Enabled = True
            txtAiMaxIn.Enabled = True
            txtAiMinScal.Enabled = True
            txtAiMaxScal.Enabled = True
            txtAiName.Enabled = True
        ElseIf index > 10 Then
            nudAiPoint.Enabled = True
            txtAiUnit.Text = sel.unit
            ' Above index 10 the preset supplies the decimal places, and the control stays
            ' editable.
            nudAiPoint.Value = sel.point
            txtAiMinIn.Text = sel.min.ToString
            txtAiMaxIn.Text = sel.max.ToString
            txtAiMinScal.Text = sel.min.ToString
            txtAiMaxScal.Text = sel.max.ToString
            txtAiUnit.Enabled = True
            nudAiPoint.Enabled = True
            txtAiMinIn.Enabled = True
            txtAiMaxIn.Enabled = True
            txtAiMinScal.Enabled = True
            txtAiMaxScal.Enabled = True
            txtAiName.Enabled = True
        End If
    End Sub

    Private Sub cmbAiType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    '//-----------------------------------------
    Private Sub nud_change(ByRef nud As NumericUpDown)
        ' Puts the caret after the last character with nothing selected, so the next keystroke
        ' appends to the shown value rather than replacing a selection.
        Dim len As Integer
        Dim str As String = nud.Text
        len = str.Length
        nud.Select(len, 0) 'Select rightmost digit
    End Sub
    ''' <summary>
    ''' Re-places the caret after every value change, including changes made by code in UpdateUI and
    ''' update_control.
    ''' </summary>
    Private Sub nudAiPoint_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAiPoint.ValueChanged
        Dim nud As NumericUpDown
        nud = CType(sender, NumericUpDown)
        nud_change(nud)

    End Sub

    Private Sub nudAiPoint_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_change(nud)
    End Sub

    Private Sub nudAiPoint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudAiPoint.MouseDown
        Dim nud As NumericUpDown = CType(sender, NumericUpDown)
        nud_change(nud)
    End Sub

    ''' <summary>
    ''' Each range box's key events go to the shared clsTxtnum handlers, which receive the box
    ''' itself as sender.
    ''' </summary>
    Private Sub txtAiMinIn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMinIn.KeyDown
        clsTxtnum.KeyDown(sender, e)
    End Sub
    Private Sub txtAiMinIn_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMinIn.KeyUp
        clsTxtnum.KeyUp(sender, e)
    End Sub

    Private Sub txtAiMaxIn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMaxIn.KeyDown
        clsTxtnum.KeyDown(sender, e)
    End Sub

    Private Sub txtAiMaxIn_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMaxIn.KeyUp
        clsTxtnum.KeyUp(sender, e)
    End Sub

    Private Sub txtAiMinScal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMinScal.KeyDown
        clsTxtnum.KeyDown(sender, e)
    End Sub

    Private Sub txtAiMinScal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMinScal.KeyUp
        clsTxtnum.KeyUp(sender, e)
    End Sub

    Private Sub txtAiMaxScal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMaxScal.KeyDown
        clsTxtnum.KeyDown(sender, e)
    End Sub

    Private Sub txtAiMaxScal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAiMaxScal.KeyUp
        clsTxtnum.KeyUp(sender, e)
    End Sub

    ''' <summary>
    ''' Runs only on a user's pick, not on changes made in code, and passes the chosen preset plus
    ''' its index, which decides the enable pattern in update_control.
    ''' </summary>
    Private Sub cmbAiType_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAiType.SelectionChangeCommitted
        Dim cb As ComboBox = CType(sender, ComboBox)
        Dim select1 As clsAiData.stcAlgSelect = mAiConfig.aiCfg(cb.SelectedIndex)
        update_control(select1, cb.SelectedIndex)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub
#End Region
#End Region
End Class
