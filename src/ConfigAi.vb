''' <summary>
''' A Windows Forms control that shows one analog input: its name and type in the group caption, its
''' unit, and its current value. The properties read and write a single clsAiData record held in
''' m_AI plus a separate type string. Most setters store their value and then call UpdateUI to
''' redraw the labels from that state. The settings link opens frmAISetting on the same record and
''' takes back the edited record unless the dialog is cancelled.
''' </summary>
Public Class ConfigAi

#Region " Private member "
    Private Const _NAME As String = "Analog Input"
    Private Const _UNIT As String = "Unit"
    Private Const _TYPE As String = "NOT USE"
    Private mType As String = String.Empty
    Private m_typeCaption As String = "Analog Type : "
    ''' <summary>
    ''' The caption starts as the bare "Analog Type : " prefix until a setter or the settings dialog
    ''' replaces it.
    ''' </summary>
    Private mGroupName As String = m_typeCaption
    Private m_AI As clsAiData = Nothing
#End Region

#Region " Constructor and properties "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_AI = New clsAiData
        m_AI.Rshunt = 0
        m_AI.MinIn = 0
        m_AI.MaxIn = 0
        m_AI.MaxScal = 0
        m_AI.MinScal = 0
        m_AI.Unit = _UNIT
        m_AI.AiName = _NAME
        ' These labels show the defaults only until the first UpdateUI, which sets lbl_ainame to
        ' "Value :".
        grpAI.Text = mGroupName
        lbl_ainame.Text = m_AI.AiName
        lbl_unit.Text = m_AI.Unit

    End Sub

    Public Property groupName() As String
        Get

            Return mGroupName
        End Get
        Set(ByVal Value As String)
            ' Any later UpdateUI or settings change overwrites grpAI.Text, but the getter still
            ' returns the value stored here.
            mGroupName = Value
            grpAI.Text = mGroupName
        End Set
    End Property

    Public Property AiName() As String
        Get
            Return m_AI.AiName
        End Get
        Set(ByVal Value As String)
            ' In VB, Nothing compares equal to String.Empty, so both null and "" fall back to the
            ' default name.
            If Value <> String.Empty Then
                m_AI.AiName = Value
            Else
                m_AI.AiName = _NAME
            End If
            UpdateUI()
        End Set
    End Property

    Public Property AiUnit() As String
        Get
            Return m_AI.Unit
        End Get
        Set(ByVal Value As String)
            If Value <> String.Empty Then
                m_AI.Unit = Value
            Else
                m_AI.Unit = _UNIT
            End If
            UpdateUI()
        End Set
    End Property

    Public Property AiType() As String
        Get
            Return mType
        End Get
        Set(ByVal Value As String)
            If Value <> String.Empty Then
                ' mType stays empty until this setter runs, so UpdateUI's caption reads, for
                ' example, "Analog Input : " with nothing after the colon.
                mType = Value
            Else
                mType = _TYPE
            End If
            UpdateUI()
        End Set
    End Property

    Public Property Rt() As Single
        Get
            Return m_AI.Rshunt
        End Get
        Set(ByVal Value As Single)
            m_AI.Rshunt = Value
            UpdateUI()
        End Set
    End Property

    Public Property MaxIn() As Single
        Get
            Return m_AI.MaxIn
        End Get
        Set(ByVal Value As Single)
            m_AI.MaxIn = Value
            UpdateUI()
        End Set
    End Property

    Public Property MinIn() As Single
        Get
            Return m_AI.MinIn
        End Get
        Set(ByVal Value As Single)
            m_AI.MinIn = Value
            UpdateUI()
        End Set
    End Property

    Public Property MaxScale() As Single
        Get
            Return m_AI.MaxScal
        End Get
        Set(ByVal Value As Single)
            m_AI.MaxScal = Value
            UpdateUI()
        End Set
    End Property

    Public Property MinScale() As Single
        Get
            Return m_AI.MinScal
        End Get
        Set(ByVal Value As Single)
            m_AI.MinScal = Value
            UpdateUI()
        End Set
    End Property

    Public Property AIvalue() As String
        Get

            Return m_AI.AiVal.ToString()
        End Get
        Set(ByVal Value As String)
            ' Only the label changes; AiVal is untouched, so the getter and the next UpdateUI
            ' still use the stored value.
            Me.lbl_aiValue.Text = Value
        End Set
    End Property


    Public Property aiData() As clsAiData
        Get
            Return m_AI
        End Get
        Set(ByVal Value As clsAiData)
            m_AI = Value
            UpdateUI()
        End Set
    End Property

    Public ReadOnly Property GetAiData() As clsAiData
        Get
            Return m_AI
        End Get

    End Property
#End Region

#Region " Private update form "
    Private Sub UpdateUI()
        grpAI.Text = m_AI.AiName & " : " & mType
        lbl_ainame.Text = "Value :"
        lbl_unit.Text = m_AI.Unit
        ' Values at or beyond ±9999900 are shown as text flags, not numbers; for example, AiVal
        ' 9999900 shows "OVR", -9999900 shows "UDR", and 12.5 shows "12.5".
        If m_AI.AiVal >= 9999900 Then
            lbl_aiValue.Text = "OVR"
        ElseIf m_AI.AiVal <= -9999900 Then
            lbl_aiValue.Text = "UDR"
        Else
            lbl_aiValue.Text = m_AI.AiVal.ToString()
        End If
    End Sub

#End Region

#Region " Private control event "
    Private Sub llblSetting_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblSetting.LinkClicked
        ' Show AI setting

        Dim aiset As New frmAISetting
        ' The dialog works on the current record, and that record is kept as it is if the user
        ' cancels.
        aiset.aiData = m_AI


        ' Update value
        If aiset.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            aiset.Dispose()
            Exit Sub
        End If

        ' The edited record is read before Dispose; the caption then uses the type prefix with
        ' TypeStr rather than UpdateUI's name and type format, and the value reads "---" until the
        ' next redraw.
        m_AI = aiset.aiData
        aiset.Dispose()
        grpAI.Text = m_typeCaption & m_AI.TypeStr
        lbl_unit.Text = m_AI.Unit
        lbl_aiValue.Text = "---"

    End Sub
#End Region

#Region "Private not use"

    Private Sub grpAI_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpAI.Enter

    End Sub

    Private Sub lbl_ainame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_ainame.Click

    End Sub


#End Region


End Class
