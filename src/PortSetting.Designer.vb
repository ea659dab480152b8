<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PortSetting
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbSetParity = New System.Windows.Forms.ComboBox()
        Me.cmbSetStation = New System.Windows.Forms.ComboBox()
        Me.cmbProtocol = New System.Windows.Forms.ComboBox()
        Me.cmbSetStopBit = New System.Windows.Forms.ComboBox()
        Me.cmbSetDataBit = New System.Windows.Forms.ComboBox()
        Me.cmbSetBaudRate = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.label273 = New System.Windows.Forms.Label()
        Me.label272 = New System.Windows.Forms.Label()
        Me.label271 = New System.Windows.Forms.Label()
        Me.label270 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbSetParity)
        Me.GroupBox1.Controls.Add(Me.cmbSetStation)
        Me.GroupBox1.Controls.Add(Me.cmbProtocol)
        Me.GroupBox1.Controls.Add(Me.cmbSetStopBit)
        Me.GroupBox1.Controls.Add(Me.cmbSetDataBit)
        Me.GroupBox1.Controls.Add(Me.cmbSetBaudRate)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.label273)
        Me.GroupBox1.Controls.Add(Me.label272)
        Me.GroupBox1.Controls.Add(Me.label271)
        Me.GroupBox1.Controls.Add(Me.label270)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(226, 216)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Serial Port Setting"
        '
        'cmbSetParity
        '
        Me.cmbSetParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetParity.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSetParity.FormattingEnabled = True
        Me.cmbSetParity.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.cmbSetParity.Location = New System.Drawing.Point(98, 119)
        Me.cmbSetParity.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSetParity.Name = "cmbSetParity"
        Me.cmbSetParity.Size = New System.Drawing.Size(80, 24)
        Me.cmbSetParity.TabIndex = 74
        '
        'cmbSetStation
        '
        Me.cmbSetStation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetStation.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSetStation.FormattingEnabled = True
        Me.cmbSetStation.Location = New System.Drawing.Point(98, 26)
        Me.cmbSetStation.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSetStation.Name = "cmbSetStation"
        Me.cmbSetStation.Size = New System.Drawing.Size(80, 24)
        Me.cmbSetStation.TabIndex = 71
        '
        'cmbProtocol
        '
        Me.cmbProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProtocol.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbProtocol.FormattingEnabled = True
        Me.cmbProtocol.Items.AddRange(New Object() {"Zaldedor ASCII", "Modbus ASCII", "Modbus RTU"})
        Me.cmbProtocol.Location = New System.Drawing.Point(98, 181)
        Me.cmbProtocol.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbProtocol.Name = "cmbProtocol"
        Me.cmbProtocol.Size = New System.Drawing.Size(120, 24)
        Me.cmbProtocol.TabIndex = 76
        '
        'cmbSetStopBit
        '
        Me.cmbSetStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetStopBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSetStopBit.FormattingEnabled = True
        Me.cmbSetStopBit.Items.AddRange(New Object() {"1", "2"})
        Me.cmbSetStopBit.Location = New System.Drawing.Point(98, 150)
        Me.cmbSetStopBit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSetStopBit.Name = "cmbSetStopBit"
        Me.cmbSetStopBit.Size = New System.Drawing.Size(80, 24)
        Me.cmbSetStopBit.TabIndex = 75
        '
        'cmbSetDataBit
        '
        Me.cmbSetDataBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetDataBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSetDataBit.FormattingEnabled = True
        Me.cmbSetDataBit.Items.AddRange(New Object() {"8", "7"})
        Me.cmbSetDataBit.Location = New System.Drawing.Point(98, 88)
        Me.cmbSetDataBit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSetDataBit.Name = "cmbSetDataBit"
        Me.cmbSetDataBit.Size = New System.Drawing.Size(80, 24)
        Me.cmbSetDataBit.TabIndex = 73
        '
        'cmbSetBaudRate
        '
        Me.cmbSetBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetBaudRate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSetBaudRate.FormattingEnabled = True
        Me.cmbSetBaudRate.Items.AddRange(New Object() {"4800", "9600", "19200", "57600", "115200"})
        Me.cmbSetBaudRate.Location = New System.Drawing.Point(98, 57)
        Me.cmbSetBaudRate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSetBaudRate.Name = "cmbSetBaudRate"
        Me.cmbSetBaudRate.Size = New System.Drawing.Size(80, 24)
        Me.cmbSetBaudRate.TabIndex = 72
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(13, 186)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(64, 16)
        Me.Label34.TabIndex = 70
        Me.Label34.Text = "Protocol :"
        '
        'label273
        '
        Me.label273.AutoSize = True
        Me.label273.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label273.ForeColor = System.Drawing.Color.Black
        Me.label273.Location = New System.Drawing.Point(13, 155)
        Me.label273.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label273.Name = "label273"
        Me.label273.Size = New System.Drawing.Size(60, 16)
        Me.label273.TabIndex = 69
        Me.label273.Text = "Stop Bit :"
        '
        'label272
        '
        Me.label272.AutoSize = True
        Me.label272.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label272.ForeColor = System.Drawing.Color.Black
        Me.label272.Location = New System.Drawing.Point(13, 124)
        Me.label272.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label272.Name = "label272"
        Me.label272.Size = New System.Drawing.Size(48, 16)
        Me.label272.TabIndex = 68
        Me.label272.Text = "Parity :"
        '
        'label271
        '
        Me.label271.AutoSize = True
        Me.label271.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label271.ForeColor = System.Drawing.Color.Black
        Me.label271.Location = New System.Drawing.Point(13, 93)
        Me.label271.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label271.Name = "label271"
        Me.label271.Size = New System.Drawing.Size(68, 16)
        Me.label271.TabIndex = 67
        Me.label271.Text = "Data Bits :"
        '
        'label270
        '
        Me.label270.AutoSize = True
        Me.label270.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label270.ForeColor = System.Drawing.Color.Black
        Me.label270.Location = New System.Drawing.Point(13, 62)
        Me.label270.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label270.Name = "label270"
        Me.label270.Size = New System.Drawing.Size(78, 16)
        Me.label270.TabIndex = 66
        Me.label270.Text = "Baud Rate :"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(13, 31)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(55, 16)
        Me.Label35.TabIndex = 65
        Me.Label35.Text = "Station :"
        '
        'PortSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "PortSetting"
        Me.Size = New System.Drawing.Size(226, 216)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents Label34 As System.Windows.Forms.Label
    Private WithEvents label273 As System.Windows.Forms.Label
    Private WithEvents label272 As System.Windows.Forms.Label
    Private WithEvents label271 As System.Windows.Forms.Label
    Private WithEvents label270 As System.Windows.Forms.Label
    Private WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cmbSetStation As System.Windows.Forms.ComboBox
    Friend WithEvents cmbProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSetStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSetParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSetDataBit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSetBaudRate As System.Windows.Forms.ComboBox

End Class
