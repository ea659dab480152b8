''' <summary>
''' Holds one module's settings: a serial port configuration, analog input data, a counter and an Ai
''' object created with argument 1, plus shared model, version and data-bit flags that apply to
''' every instance. The constructor creates each owned object first and then applies the default
''' port settings, which write into the port object it just made. The properties hand out and
''' replace these references directly, without copying them.
''' </summary>
Public Class DataConfig
    Private m_Ai As Ai
    Private m_SerialNumber As String = " - "

    Public m_PortConfig As PortConfig = Nothing

    ''' <summary>
    ''' Built in the field initializer and used only as the caption of the message box in
    ''' CopyPortConfig.
    ''' </summary>
    Private strErrTitle As String = "Error!  Obj " & ToString() & " - " & frmMain.ProgramName

    Private m_AiData As clsAiData = Nothing
    Private m_Cnt As clsCounter = Nothing
    ''' <summary>
    ''' These three fields are Shared, so setting ModuleVersion or DataBitEn through any instance
    ''' changes it for all instances.
    ''' </summary>
    Private Shared m_Model As String = "AI20"
    Private Shared m_ModuleVersion As Single = 3
    Private Shared m_DataBitEn As Boolean = True
    ''' <summary>
    ''' Version ของ Module
    ''' </summary>
    Public Shared Property ModuleVersion() As Single
        Get
            Return m_ModuleVersion
        End Get
        Set(ByVal value As Single)
            m_ModuleVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Resets only five port fields; Comm, Flow, TMOut, TypCon and the end strings keep their
    ''' values, and a Nothing m_PortConfig throws here.
    ''' </summary>
    Public Sub SetNewConfig()
        m_PortConfig.StationNo = 1
        m_PortConfig.BaudRate = PortConfig.enmBaudRate._9600
        m_PortConfig.DataBit = PortConfig.enmDataLength._8_Bits
        m_PortConfig.Parity = PortConfig.enmParity.None
        m_PortConfig.StopBit = PortConfig.enmStopBit._1_Bits
    End Sub

    Public Sub New()
        m_PortConfig = New PortConfig()
        m_AiData = New clsAiData
        m_Cnt = New clsCounter
        m_Ai = New Ai(1)
        ' Must come after the port object is created above, since SetNewConfig writes into it.
        SetNewConfig()
    End Sub


    ''' <summary>
    ''' Model ของ Module
    ''' </summary>
    Public Shared ReadOnly Property Model() As String
        Get
            Return m_Model
        End Get
    End Property

    Public Property Counter() As clsCounter
        Get
            Return m_Cnt
        End Get
        Set(ByVal value As clsCounter)
            m_Cnt = value
        End Set
    End Property

    Public Property AiData() As clsAiData
        Get
            Return m_AiData
        End Get
        Set(ByVal value As clsAiData)
            m_AiData = value
        End Set
    End Property

    Public Property Ai() As Ai
        Get
            Return m_Ai
        End Get
        Set(ByVal value As Ai)
            m_Ai = value
        End Set
    End Property

    Public Property SerialNumber() As String
        Get
            Return m_SerialNumber
        End Get
        Set(ByVal value As String)
            m_SerialNumber = value
        End Set

    End Property

    Public Property PortConfig() As PortConfig
        Get
            PortConfig = m_PortConfig
        End Get
        Set(ByVal Value As PortConfig)
            m_PortConfig = Value
        End Set
    End Property

    Public Shared Property DataBitEn() As Boolean
        Get
            Return m_DataBitEn
        End Get
        Set(ByVal value As Boolean)
            m_DataBitEn = value
        End Set
    End Property

    ''' <summary>
    ''' Copies eleven fields into Duplicate's existing object instead of swapping references; on any
    ''' exception it shows a message and returns False, leaving fields copied before the failure
    ''' changed.
    ''' </summary>
    Public Function CopyPortConfig(ByRef Original As PortConfig, ByRef Duplicate As PortConfig) As Boolean

        Try
            Duplicate.BaudRate = Original.BaudRate
            Duplicate.Comm = Original.Comm
            Duplicate.DataBit = Original.DataBit
            Duplicate.Flow = Original.Flow
            Duplicate.Parity = Original.Parity
            Duplicate.StationNo = Original.StationNo
            Duplicate.StopBit = Original.StopBit
            Duplicate.strReadEnd = Original.strReadEnd
            Duplicate.strSendEnd = Original.strSendEnd
            Duplicate.TMOut = Original.TMOut
            Duplicate.TypCon = Original.TypCon
            Return True
        Catch ex As Exception
            MessageBox.Show("Error! Func CopyPortConfig(Original,Duplicate) : Can't Copy PortConfig", strErrTitle, MessageBoxButtons.OK)
            Return False
        End Try

    End Function

End Class
