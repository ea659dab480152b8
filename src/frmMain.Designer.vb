Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim AiData1 As AI20.clsAiData = New AI20.clsAiData()
        Dim PortConfig11 As AI20.PortConfig = New AI20.PortConfig()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.PnlBase = New System.Windows.Forms.Panel()
        Me.tabctrl = New System.Windows.Forms.TabControl()
        Me.tabMonitor = New System.Windows.Forms.TabPage()
        Me.ConfigAi = New AI20.ConfigAi()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.nudInterval = New System.Windows.Forms.NumericUpDown()
        Me.BtnAutoRead = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SerialSetting = New AI20.PortSetting()
        Me.tspTool = New System.Windows.Forms.ToolStrip()
        Me.tsbWrite = New System.Windows.Forms.ToolStripButton()
        Me.tsbRead = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReboot = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCon = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslblstatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspb1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.msp1 = New System.Windows.Forms.MenuStrip()
        Me.tsmiFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiModule = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiUpgrade = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiReboot = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCommunication = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiViewHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDispDelay = New System.Windows.Forms.Timer(Me.components)
        Me.SerialComm1 = New System.IO.Ports.SerialPort(Me.components)
        Me.autoReadTmr = New System.Windows.Forms.Timer(Me.components)
        Me.tmrClr = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDelayConnect = New System.Windows.Forms.Timer(Me.components)
        Me.sfdl1 = New System.Windows.Forms.SaveFileDialog()
        Me.ofdl1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.serialTmr = New System.Windows.Forms.Timer(Me.components)
        Me.PnlBase.SuspendLayout()
        Me.tabctrl.SuspendLayout()
        Me.tabMonitor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tspTool.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.msp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlBase
        '
        Me.PnlBase.Controls.Add(Me.tabctrl)
        Me.PnlBase.Controls.Add(Me.tspTool)
        Me.PnlBase.Controls.Add(Me.StatusStrip1)
        Me.PnlBase.Controls.Add(Me.msp1)
        Me.PnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlBase.Location = New System.Drawing.Point(0, 0)
        Me.PnlBase.Name = "PnlBase"
        Me.PnlBase.Size = New System.Drawing.Size(641, 354)
        Me.PnlBase.TabIndex = 1
        '
        'tabctrl
        '
        Me.tabctrl.Controls.Add(Me.tabMonitor)
        Me.tabctrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabctrl.Location = New System.Drawing.Point(0, 49)
        Me.tabctrl.Name = "tabctrl"
        Me.tabctrl.SelectedIndex = 0
        Me.tabctrl.Size = New System.Drawing.Size(641, 276)
        Me.tabctrl.TabIndex = 2
        '
        'tabMonitor
        '
        Me.tabMonitor.BackColor = System.Drawing.SystemColors.Control
        Me.tabMonitor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabMonitor.Controls.Add(Me.ConfigAi)
        Me.tabMonitor.Controls.Add(Me.GroupBox1)
        Me.tabMonitor.Controls.Add(Me.SerialSetting)
        Me.tabMonitor.Location = New System.Drawing.Point(4, 22)
        Me.tabMonitor.Name = "tabMonitor"
        Me.tabMonitor.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMonitor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tabMonitor.Size = New System.Drawing.Size(633, 250)
        Me.tabMonitor.TabIndex = 0
        Me.tabMonitor.Text = "Monitor"
        '
        'ConfigAi
        '
        AiData1.AiName = "Analog Input"
        AiData1.AiVal = 0!
        AiData1.Ambient = 0!
        AiData1.Bias = 0!
        AiData1.MaxIn = 0!
        AiData1.MaxScal = 0!
        AiData1.MinIn = 0!
        AiData1.MinScal = 0!
        AiData1.Point = 0
        AiData1.Rshunt = 0!
        AiData1.Span = 0!
        AiData1.typeIndex = 0
        AiData1.Unit = "Unit"
        AiData1.Value = 0!
        AiData1.Zero = 0!
        Me.ConfigAi.aiData = AiData1
        Me.ConfigAi.AiName = "Analog Input"
        Me.ConfigAi.AiType = "NOT USE"
        Me.ConfigAi.AiUnit = "Unit"
        Me.ConfigAi.AIvalue = "0"
        Me.ConfigAi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfigAi.groupName = "Analog Type : "
        Me.ConfigAi.Location = New System.Drawing.Point(17, 11)
        Me.ConfigAi.Margin = New System.Windows.Forms.Padding(4)
        Me.ConfigAi.MaxIn = 0!
        Me.ConfigAi.MaxScale = 0!
        Me.ConfigAi.MinIn = 0!
        Me.ConfigAi.MinScale = 0!
        Me.ConfigAi.Name = "ConfigAi"
        Me.ConfigAi.Rt = 0!
        Me.ConfigAi.Size = New System.Drawing.Size(354, 77)
        Me.ConfigAi.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.nudInterval)
        Me.GroupBox1.Controls.Add(Me.BtnAutoRead)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(17, 160)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 75)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auto Read Setting"
        '
        'nudInterval
        '
        Me.nudInterval.DecimalPlaces = 1
        Me.nudInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudInterval.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudInterval.Location = New System.Drawing.Point(90, 29)
        Me.nudInterval.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(54, 22)
        Me.nudInterval.TabIndex = 7
        Me.nudInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BtnAutoRead
        '
        Me.BtnAutoRead.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAutoRead.ForeColor = System.Drawing.Color.Black
        Me.BtnAutoRead.Location = New System.Drawing.Point(220, 25)
        Me.BtnAutoRead.Name = "BtnAutoRead"
        Me.BtnAutoRead.Size = New System.Drawing.Size(104, 32)
        Me.BtnAutoRead.TabIndex = 8
        Me.BtnAutoRead.Text = "&Auto Read"
        Me.BtnAutoRead.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(23, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Inverval :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(154, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "seconds"
        '
        'SerialSetting
        '
        Me.SerialSetting.baudrate = 1
        PortConfig11.BaudRate = AI20.PortConfig.enmBaudRate._9600
        PortConfig11.Comm = 1
        PortConfig11.DataBit = AI20.PortConfig.enmDataLength._8_Bits
        PortConfig11.Flow = AI20.PortConfig.enmFlow.none
        PortConfig11.Parity = AI20.PortConfig.enmParity.None
        PortConfig11.Protocol = AI20.PortConfig.enmProtocol.Zaldedor_ASCII
        PortConfig11.StationNo = 1
        PortConfig11.StopBit = AI20.PortConfig.enmStopBit._1_Bits
        PortConfig11.strReadEnd = vbCr
        PortConfig11.strSendEnd = vbCr
        PortConfig11.TMOut = 0.3R
        PortConfig11.TypCon = AI20.PortConfig.enmTypCon.USB
        Me.SerialSetting.config = PortConfig11
        Me.SerialSetting.DataBit = 0
        Me.SerialSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerialSetting.Location = New System.Drawing.Point(384, 11)
        Me.SerialSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.SerialSetting.Name = "SerialSetting"
        Me.SerialSetting.NotSupport7None = True
        Me.SerialSetting.Parity = 0
        Me.SerialSetting.Protocol = 0
        Me.SerialSetting.Size = New System.Drawing.Size(231, 224)
        Me.SerialSetting.station = 1
        Me.SerialSetting.StopBit = 0
        Me.SerialSetting.TabIndex = 15
        '
        'tspTool
        '
        Me.tspTool.BackColor = System.Drawing.SystemColors.Control
        Me.tspTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbWrite, Me.tsbRead, Me.ToolStripSeparator4, Me.tsbReboot, Me.ToolStripSeparator6, Me.tsbCon})
        Me.tspTool.Location = New System.Drawing.Point(0, 24)
        Me.tspTool.Name = "tspTool"
        Me.tspTool.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tspTool.Size = New System.Drawing.Size(641, 25)
        Me.tspTool.TabIndex = 1
        Me.tspTool.Text = "ToolStrip1"
        '
        'tsbWrite
        '
        Me.tsbWrite.Enabled = False
        Me.tsbWrite.Image = CType(resources.GetObject("tsbWrite.Image"), System.Drawing.Image)
        Me.tsbWrite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWrite.Name = "tsbWrite"
        Me.tsbWrite.Size = New System.Drawing.Size(55, 22)
        Me.tsbWrite.Text = "Write"
        Me.tsbWrite.ToolTipText = "Write Config"
        '
        'tsbRead
        '
        Me.tsbRead.Enabled = False
        Me.tsbRead.Image = CType(resources.GetObject("tsbRead.Image"), System.Drawing.Image)
        Me.tsbRead.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRead.Name = "tsbRead"
        Me.tsbRead.Size = New System.Drawing.Size(53, 22)
        Me.tsbRead.Text = "Read"
        Me.tsbRead.ToolTipText = "Read Config"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbReboot
        '
        Me.tsbReboot.Enabled = False
        Me.tsbReboot.Image = CType(resources.GetObject("tsbReboot.Image"), System.Drawing.Image)
        Me.tsbReboot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReboot.Name = "tsbReboot"
        Me.tsbReboot.Size = New System.Drawing.Size(65, 22)
        Me.tsbReboot.Text = "Reboot"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCon
        '
        Me.tsbCon.Image = CType(resources.GetObject("tsbCon.Image"), System.Drawing.Image)
        Me.tsbCon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCon.Name = "tsbCon"
        Me.tsbCon.Size = New System.Drawing.Size(72, 22)
        Me.tsbCon.Text = "Connect"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblstatus, Me.tspb1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 325)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(641, 29)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 68
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslblstatus
        '
        Me.tsslblstatus.AutoSize = False
        Me.tsslblstatus.Name = "tsslblstatus"
        Me.tsslblstatus.Size = New System.Drawing.Size(530, 24)
        Me.tsslblstatus.Text = "TSSL3"
        Me.tsslblstatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tspb1
        '
        Me.tspb1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspb1.AutoSize = False
        Me.tspb1.Maximum = 20
        Me.tspb1.Name = "tspb1"
        Me.tspb1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tspb1.Size = New System.Drawing.Size(100, 23)
        Me.tspb1.Visible = False
        '
        'msp1
        '
        Me.msp1.BackColor = System.Drawing.SystemColors.Control
        Me.msp1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFile, Me.tsmiModule, Me.tsmiCommunication, Me.tsmiHelp})
        Me.msp1.Location = New System.Drawing.Point(0, 0)
        Me.msp1.Name = "msp1"
        Me.msp1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.msp1.Size = New System.Drawing.Size(641, 24)
        Me.msp1.TabIndex = 0
        Me.msp1.Text = "MenuStrip1"
        '
        'tsmiFile
        '
        Me.tsmiFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpen, Me.tsmiSave, Me.tsmiExit})
        Me.tsmiFile.Name = "tsmiFile"
        Me.tsmiFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmiFile.Text = "&File"
        '
        'tsmiOpen
        '
        Me.tsmiOpen.Name = "tsmiOpen"
        Me.tsmiOpen.Size = New System.Drawing.Size(112, 22)
        Me.tsmiOpen.Text = "&Open..."
        '
        'tsmiSave
        '
        Me.tsmiSave.Name = "tsmiSave"
        Me.tsmiSave.Size = New System.Drawing.Size(112, 22)
        Me.tsmiSave.Text = "&Save..."
        '
        'tsmiExit
        '
        Me.tsmiExit.Image = Global.AI20.My.Resources.Resources.png_Exit
        Me.tsmiExit.Name = "tsmiExit"
        Me.tsmiExit.Size = New System.Drawing.Size(93, 22)
        Me.tsmiExit.Text = "E&xit"
        '
        'tsmiModule
        '
        Me.tsmiModule.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRead, Me.tsmiWrite, Me.ToolStripSeparator5, Me.tsmiSetting, Me.ToolStripSeparator7, Me.tsmiUpgrade, Me.ToolStripSeparator2, Me.tsmiReboot})
        Me.tsmiModule.Name = "tsmiModule"
        Me.tsmiModule.Size = New System.Drawing.Size(60, 20)
        Me.tsmiModule.Text = "&Module"
        '
        'tsmiRead
        '
        Me.tsmiRead.Enabled = False
        Me.tsmiRead.Image = CType(resources.GetObject("tsmiRead.Image"), System.Drawing.Image)
        Me.tsmiRead.Name = "tsmiRead"
        Me.tsmiRead.Size = New System.Drawing.Size(204, 22)
        Me.tsmiRead.Text = "&Read Module"
        '
        'tsmiWrite
        '
        Me.tsmiWrite.Enabled = False
        Me.tsmiWrite.Image = CType(resources.GetObject("tsmiWrite.Image"), System.Drawing.Image)
        Me.tsmiWrite.Name = "tsmiWrite"
        Me.tsmiWrite.Size = New System.Drawing.Size(204, 22)
        Me.tsmiWrite.Text = "&Write Module"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiSetting
        '
        Me.tsmiSetting.Enabled = False
        Me.tsmiSetting.Image = Global.AI20.My.Resources.Resources.AioEna
        Me.tsmiSetting.Name = "tsmiSetting"
        Me.tsmiSetting.Size = New System.Drawing.Size(204, 22)
        Me.tsmiSetting.Text = "&Analog Input Calibration"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiUpgrade
        '
        Me.tsmiUpgrade.Enabled = False
        Me.tsmiUpgrade.Image = Global.AI20.My.Resources.Resources.upgrade16x16
        Me.tsmiUpgrade.Name = "tsmiUpgrade"
        Me.tsmiUpgrade.Size = New System.Drawing.Size(204, 22)
        Me.tsmiUpgrade.Text = "&Upgrade Firmware"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiReboot
        '
        Me.tsmiReboot.Enabled = False
        Me.tsmiReboot.Image = CType(resources.GetObject("tsmiReboot.Image"), System.Drawing.Image)
        Me.tsmiReboot.Name = "tsmiReboot"
        Me.tsmiReboot.Size = New System.Drawing.Size(204, 22)
        Me.tsmiReboot.Text = "&Reboot"
        '
        'tsmiCommunication
        '
        Me.tsmiCommunication.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSetup})
        Me.tsmiCommunication.Name = "tsmiCommunication"
        Me.tsmiCommunication.Size = New System.Drawing.Size(106, 20)
        Me.tsmiCommunication.Text = "&Communication"
        '
        'tsmiSetup
        '
        Me.tsmiSetup.Image = Global.AI20.My.Resources.Resources.port_icon32
        Me.tsmiSetup.Name = "tsmiSetup"
        Me.tsmiSetup.Size = New System.Drawing.Size(104, 22)
        Me.tsmiSetup.Text = "S&etup"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiViewHelp, Me.ToolStripSeparator1, Me.tsmiAbout})
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(44, 20)
        Me.tsmiHelp.Text = "&Help"
        '
        'tsmiViewHelp
        '
        Me.tsmiViewHelp.Image = CType(resources.GetObject("tsmiViewHelp.Image"), System.Drawing.Image)
        Me.tsmiViewHelp.Name = "tsmiViewHelp"
        Me.tsmiViewHelp.Size = New System.Drawing.Size(133, 22)
        Me.tsmiViewHelp.Text = "&View Help"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(130, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(133, 22)
        Me.tsmiAbout.Text = "About AI20"
        '
        'tmrDispDelay
        '
        Me.tmrDispDelay.Interval = 1000
        '
        'SerialComm1
        '
        Me.SerialComm1.BaudRate = 115200
        Me.SerialComm1.ReadTimeout = 3000
        Me.SerialComm1.WriteTimeout = 3000
        '
        'autoReadTmr
        '
        Me.autoReadTmr.Interval = 1000
        '
        'tmrClr
        '
        Me.tmrClr.Interval = 2000
        '
        'tmrDelayConnect
        '
        Me.tmrDelayConnect.Interval = 5000
        '
        'sfdl1
        '
        Me.sfdl1.FileName = "*.SC20"
        '
        'ofdl1
        '
        Me.ofdl1.FileName = "SC20"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(641, 354)
        Me.Controls.Add(Me.PnlBase)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AI20"
        Me.PnlBase.ResumeLayout(False)
        Me.PnlBase.PerformLayout()
        Me.tabctrl.ResumeLayout(False)
        Me.tabMonitor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tspTool.ResumeLayout(False)
        Me.tspTool.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.msp1.ResumeLayout(False)
        Me.msp1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlBase As System.Windows.Forms.Panel
    Friend WithEvents tabctrl As System.Windows.Forms.TabControl
    Friend WithEvents tabMonitor As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnAutoRead As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
