<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button
        Me.cmbTypCon = New System.Windows.Forms.ComboBox
        Me.gpbComm = New System.Windows.Forms.GroupBox
        Me.cmbStation = New System.Windows.Forms.ComboBox
        Me.label269 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbStopBit = New System.Windows.Forms.ComboBox
        Me.cmbParity = New System.Windows.Forms.ComboBox
        Me.cmbDataBit = New System.Windows.Forms.ComboBox
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox
        Me.lbl2 = New System.Windows.Forms.Label
        Me.cmbComm = New System.Windows.Forms.ComboBox
        Me.lbl1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTMOut = New System.Windows.Forms.TextBox
        Me.gpbComm.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(196, 12)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(57, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Close"
        '
        'cmbTypCon
        '
        Me.cmbTypCon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTypCon.FormattingEnabled = True
        Me.cmbTypCon.Items.AddRange(New Object() {"USB", "Serial"})
        Me.cmbTypCon.Location = New System.Drawing.Point(103, 14)
        Me.cmbTypCon.Name = "cmbTypCon"
        Me.cmbTypCon.Size = New System.Drawing.Size(50, 21)
        Me.cmbTypCon.TabIndex = 63
        '
        'gpbComm
        '
        Me.gpbComm.BackColor = System.Drawing.Color.LightGray
        Me.gpbComm.Controls.Add(Me.cmbStation)
        Me.gpbComm.Controls.Add(Me.label269)
        Me.gpbComm.Controls.Add(Me.Label5)
        Me.gpbComm.Controls.Add(Me.Label4)
        Me.gpbComm.Controls.Add(Me.Label6)
        Me.gpbComm.Controls.Add(Me.cmbStopBit)
        Me.gpbComm.Controls.Add(Me.cmbParity)
        Me.gpbComm.Controls.Add(Me.cmbDataBit)
        Me.gpbComm.Controls.Add(Me.cmbBaudRate)
        Me.gpbComm.Controls.Add(Me.lbl2)
        Me.gpbComm.Controls.Add(Me.cmbComm)
        Me.gpbComm.Controls.Add(Me.lbl1)
        Me.gpbComm.Enabled = False
        Me.gpbComm.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.gpbComm.Location = New System.Drawing.Point(41, 51)
        Me.gpbComm.Name = "gpbComm"
        Me.gpbComm.Size = New System.Drawing.Size(212, 185)
        Me.gpbComm.TabIndex = 64
        Me.gpbComm.TabStop = False
        Me.gpbComm.Text = "Serial Port PC"
        '
        'cmbStation
        '
        Me.cmbStation.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbStation.FormattingEnabled = True
        Me.cmbStation.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63", "64", "65", "66", "67", "68", "69", "70", "71", "72", "73", "74", "75", "76", "77", "78", "79", "80", "81", "82", "83", "84", "85", "86", "87", "88", "89", "90", "91", "92", "93", "94", "95", "96", "97", "98", "99", "100", "101", "102", "103", "104", "105", "106", "107", "108", "109", "110", "111", "112", "113", "114", "115", "116", "117", "118", "119", "120", "121", "122", "123", "124", "125", "126", "127", "128", "129", "130", "131", "132", "133", "134", "135", "136", "137", "138", "139", "140", "141", "142", "143", "144", "145", "146", "147", "148", "149", "150", "151", "152", "153", "154", "155", "156", "157", "158", "159", "160", "161", "162", "163", "164", "165", "166", "167", "168", "169", "170", "171", "172", "173", "174", "175", "176", "177", "178", "179", "180", "181", "182", "183", "184", "185", "186", "187", "188", "189", "190", "191", "192", "193", "194", "195", "196", "197", "198", "199", "200", "201", "202", "203", "204", "205", "206", "207", "208", "209", "210", "211", "212", "213", "214", "215", "216", "217", "218", "219", "220", "221", "222", "223", "224", "225", "226", "227", "228", "229", "230", "231", "232", "233", "234", "235", "236", "237", "238", "239", "240", "241", "242", "243", "244", "245", "246", "247", "248", "249", "250", "251", "252", "253", "254"})
        Me.cmbStation.Location = New System.Drawing.Point(140, 25)
        Me.cmbStation.MaxLength = 3
        Me.cmbStation.Name = "cmbStation"
        Me.cmbStation.Size = New System.Drawing.Size(45, 21)
        Me.cmbStation.TabIndex = 4
        '
        'label269
        '
        Me.label269.AutoSize = True
        Me.label269.ForeColor = System.Drawing.Color.RoyalBlue
        Me.label269.Location = New System.Drawing.Point(27, 28)
        Me.label269.Name = "label269"
        Me.label269.Size = New System.Drawing.Size(40, 13)
        Me.label269.TabIndex = 69
        Me.label269.Text = "Station"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label5.Location = New System.Drawing.Point(27, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Stop Bit"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label4.Location = New System.Drawing.Point(27, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Parity"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label6.Location = New System.Drawing.Point(27, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Data Bits"
        '
        'cmbStopBit
        '
        Me.cmbStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbStopBit.FormattingEnabled = True
        Me.cmbStopBit.Items.AddRange(New Object() {"1", "2"})
        Me.cmbStopBit.Location = New System.Drawing.Point(145, 150)
        Me.cmbStopBit.Name = "cmbStopBit"
        Me.cmbStopBit.Size = New System.Drawing.Size(40, 21)
        Me.cmbStopBit.TabIndex = 9
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.cmbParity.Location = New System.Drawing.Point(125, 125)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(60, 21)
        Me.cmbParity.TabIndex = 8
        '
        'cmbDataBit
        '
        Me.cmbDataBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbDataBit.FormattingEnabled = True
        Me.cmbDataBit.Items.AddRange(New Object() {"8", "7"})
        Me.cmbDataBit.Location = New System.Drawing.Point(145, 100)
        Me.cmbDataBit.Name = "cmbDataBit"
        Me.cmbDataBit.Size = New System.Drawing.Size(40, 21)
        Me.cmbDataBit.TabIndex = 7
        '
        'cmbBaudRate
        '
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbBaudRate.FormattingEnabled = True
        Me.cmbBaudRate.Items.AddRange(New Object() {"4800", "9600", "19200", "57600", "115200"})
        Me.cmbBaudRate.Location = New System.Drawing.Point(125, 75)
        Me.cmbBaudRate.Name = "cmbBaudRate"
        Me.cmbBaudRate.Size = New System.Drawing.Size(60, 21)
        Me.cmbBaudRate.TabIndex = 6
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl2.Location = New System.Drawing.Point(27, 78)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(58, 13)
        Me.lbl2.TabIndex = 17
        Me.lbl2.Text = "Baud Rate"
        '
        'cmbComm
        '
        Me.cmbComm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComm.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbComm.FormattingEnabled = True
        Me.cmbComm.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63", "64", "65", "66", "67", "68", "69", "70", "71", "72", "73", "74", "75", "76", "77", "78", "79", "80", "81", "82", "83", "84", "85", "86", "87", "88", "89", "90", "91", "92", "93", "94", "95", "96", "97", "98", "99", "100", "101", "102", "103", "104", "105", "106", "107", "108", "109", "110", "111", "112", "113", "114", "115", "116", "117", "118", "119", "120", "121", "122", "123", "124", "125", "126", "127", "128", "129", "130", "131", "132", "133", "134", "135", "136", "137", "138", "139", "140", "141", "142", "143", "144", "145", "146", "147", "148", "149", "150", "151", "152", "153", "154", "155", "156", "157", "158", "159", "160", "161", "162", "163", "164", "165", "166", "167", "168", "169", "170", "171", "172", "173", "174", "175", "176", "177", "178", "179", "180", "181", "182", "183", "184", "185", "186", "187", "188", "189", "190", "191", "192", "193", "194", "195", "196", "197", "198", "199", "200", "201", "202", "203", "204", "205", "206", "207", "208", "209", "210", "211", "212", "213", "214", "215", "216", "217", "218", "219", "220", "221", "222", "223", "224", "225", "226", "227", "228", "229", "230", "231", "232", "233", "234", "235", "236", "237", "238", "239", "240", "241", "242", "243", "244", "245", "246", "247", "248", "249", "250", "251", "252", "253", "254", "255"})
        Me.cmbComm.Location = New System.Drawing.Point(140, 50)
        Me.cmbComm.Name = "cmbComm"
        Me.cmbComm.Size = New System.Drawing.Size(45, 21)
        Me.cmbComm.TabIndex = 5
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl1.Location = New System.Drawing.Point(27, 53)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(26, 13)
        Me.lbl1.TabIndex = 15
        Me.lbl1.Text = "Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Location = New System.Drawing.Point(17, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "Connection with"
        '
        'txtTMOut
        '
        Me.txtTMOut.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtTMOut.Location = New System.Drawing.Point(8, 60)
        Me.txtTMOut.MaxLength = 6
        Me.txtTMOut.Name = "txtTMOut"
        Me.txtTMOut.Size = New System.Drawing.Size(27, 20)
        Me.txtTMOut.TabIndex = 66
        Me.txtTMOut.Text = "1"
        Me.txtTMOut.Visible = False
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 259)
        Me.ControlBox = False
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txtTMOut)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbTypCon)
        Me.Controls.Add(Me.gpbComm)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Communication Setup"
        Me.gpbComm.ResumeLayout(False)
        Me.gpbComm.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cmbTypCon As System.Windows.Forms.ComboBox
    Friend WithEvents gpbComm As System.Windows.Forms.GroupBox
    Friend WithEvents cmbStation As System.Windows.Forms.ComboBox
    Private WithEvents label269 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents cmbComm As System.Windows.Forms.ComboBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTMOut As System.Windows.Forms.TextBox

End Class
