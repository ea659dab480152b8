<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAiCalibrate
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
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.tmrValue = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtSpan = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnDecreSpan = New System.Windows.Forms.Button()
        Me.btnIncreSpan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nudSpan = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtZero = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDecreZero = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudZero = New System.Windows.Forms.NumericUpDown()
        Me.btnIncreZero = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudSpan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudZero, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 164)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(486, 27)
        Me.StatusStrip1.TabIndex = 225
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(310, 22)
        Me.ToolStripStatusLabel3.Text = "TSSL3"
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtValue
        '
        Me.txtValue.Enabled = False
        Me.txtValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValue.Location = New System.Drawing.Point(88, 58)
        Me.txtValue.Margin = New System.Windows.Forms.Padding(4)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.ReadOnly = True
        Me.txtValue.Size = New System.Drawing.Size(107, 26)
        Me.txtValue.TabIndex = 229
        '
        'lblValue
        '
        Me.lblValue.ForeColor = System.Drawing.Color.Black
        Me.lblValue.Location = New System.Drawing.Point(21, 60)
        Me.lblValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(60, 21)
        Me.lblValue.TabIndex = 228
        Me.lblValue.Text = "AI Value :"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 22)
        Me.Label1.TabIndex = 252
        Me.Label1.Text = "Type :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblType
        '
        Me.lblType.BackColor = System.Drawing.Color.LightGray
        Me.lblType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(88, 25)
        Me.lblType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(108, 22)
        Me.lblType.TabIndex = 251
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tmrValue
        '
        Me.tmrValue.Interval = 500
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnClose)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblType)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.lblValue)
        Me.GroupBox1.Controls.Add(Me.txtValue)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(13, 10)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(406, 278)
        Me.GroupBox1.TabIndex = 253
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Zero-Span Compensate"
        '
        'btnClose
        '
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Location = New System.Drawing.Point(301, 23)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 36)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.txtSpan)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.btnDecreSpan)
        Me.GroupBox3.Controls.Add(Me.btnIncreSpan)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.nudSpan)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(16, 180)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(373, 86)
        Me.GroupBox3.TabIndex = 259
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Span"
        '
        'txtSpan
        '
        Me.txtSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpan.Location = New System.Drawing.Point(67, 34)
        Me.txtSpan.MaxLength = 10
        Me.txtSpan.Name = "txtSpan"
        Me.txtSpan.Size = New System.Drawing.Size(89, 26)
        Me.txtSpan.TabIndex = 257
        Me.txtSpan.Text = "0.0000"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(203, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(74, 21)
        Me.Label5.TabIndex = 256
        Me.Label5.Text = "Increment :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDecreSpan
        '
        Me.btnDecreSpan.BackgroundImage = My.Resources.Resources.downarrow32x32
        Me.btnDecreSpan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDecreSpan.ForeColor = System.Drawing.SystemColors.Control
        Me.btnDecreSpan.Location = New System.Drawing.Point(160, 47)
        Me.btnDecreSpan.Name = "btnDecreSpan"
        Me.btnDecreSpan.Size = New System.Drawing.Size(32, 31)
        Me.btnDecreSpan.TabIndex = 9
        Me.btnDecreSpan.UseVisualStyleBackColor = True
        '
        'btnIncreSpan
        '
        Me.btnIncreSpan.BackgroundImage = My.Resources.Resources.uparrow32x32
        Me.btnIncreSpan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnIncreSpan.ForeColor = System.Drawing.SystemColors.Control
        Me.btnIncreSpan.Location = New System.Drawing.Point(160, 16)
        Me.btnIncreSpan.Name = "btnIncreSpan"
        Me.btnIncreSpan.Size = New System.Drawing.Size(32, 31)
        Me.btnIncreSpan.TabIndex = 8
        Me.btnIncreSpan.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(10, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(49, 21)
        Me.Label4.TabIndex = 255
        Me.Label4.Text = "Value :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudSpan
        '
        Me.nudSpan.DecimalPlaces = 4
        Me.nudSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSpan.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nudSpan.Location = New System.Drawing.Point(284, 34)
        Me.nudSpan.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudSpan.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.nudSpan.Name = "nudSpan"
        Me.nudSpan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudSpan.Size = New System.Drawing.Size(78, 26)
        Me.nudSpan.TabIndex = 7
        Me.nudSpan.Value = New Decimal(New Integer() {1, 0, 0, 262144})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtZero)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.btnDecreZero)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.nudZero)
        Me.GroupBox2.Controls.Add(Me.btnIncreZero)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(16, 89)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(373, 85)
        Me.GroupBox2.TabIndex = 258
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zero"
        '
        'txtZero
        '
        Me.txtZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZero.Location = New System.Drawing.Point(67, 31)
        Me.txtZero.MaxLength = 10
        Me.txtZero.Name = "txtZero"
        Me.txtZero.Size = New System.Drawing.Size(89, 26)
        Me.txtZero.TabIndex = 258
        Me.txtZero.Text = "0.0000"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(203, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(74, 21)
        Me.Label3.TabIndex = 255
        Me.Label3.Text = "Increment :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDecreZero
        '
        Me.btnDecreZero.BackgroundImage = My.Resources.Resources.downarrow32x32
        Me.btnDecreZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDecreZero.ForeColor = System.Drawing.SystemColors.Control
        Me.btnDecreZero.Location = New System.Drawing.Point(160, 45)
        Me.btnDecreZero.Name = "btnDecreZero"
        Me.btnDecreZero.Size = New System.Drawing.Size(32, 31)
        Me.btnDecreZero.TabIndex = 5
        Me.btnDecreZero.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(10, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 21)
        Me.Label2.TabIndex = 254
        Me.Label2.Text = "Value :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudZero
        '
        Me.nudZero.DecimalPlaces = 4
        Me.nudZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudZero.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nudZero.Location = New System.Drawing.Point(284, 31)
        Me.nudZero.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudZero.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.nudZero.Name = "nudZero"
        Me.nudZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudZero.Size = New System.Drawing.Size(78, 26)
        Me.nudZero.TabIndex = 3
        Me.nudZero.Value = New Decimal(New Integer() {1, 0, 0, 262144})
        '
        'btnIncreZero
        '
        Me.btnIncreZero.BackgroundImage = My.Resources.Resources.uparrow32x32
        Me.btnIncreZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnIncreZero.ForeColor = System.Drawing.SystemColors.Control
        Me.btnIncreZero.Location = New System.Drawing.Point(160, 14)
        Me.btnIncreZero.Name = "btnIncreZero"
        Me.btnIncreZero.Size = New System.Drawing.Size(32, 31)
        Me.btnIncreZero.TabIndex = 4
        Me.btnIncreZero.UseVisualStyleBackColor = True
        '
        'frmAiCalibrate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 301)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAiCalibrate"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Analog input calibration"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudSpan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudZero, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents tmrValue As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents nudZero As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSpan As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnIncreZero As System.Windows.Forms.Button
    Friend WithEvents btnDecreZero As System.Windows.Forms.Button
    Friend WithEvents btnDecreSpan As System.Windows.Forms.Button
    Friend WithEvents btnIncreSpan As System.Windows.Forms.Button
    Friend WithEvents txtSpan As System.Windows.Forms.TextBox
    Friend WithEvents txtZero As System.Windows.Forms.TextBox
End Class
