<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAISetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAISetting))
        Me.BtnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.txtAiMinIn = New System.Windows.Forms.TextBox
        Me.txtAiMaxScal = New System.Windows.Forms.TextBox
        Me.txtAiMaxIn = New System.Windows.Forms.TextBox
        Me.txtAiUnit = New System.Windows.Forms.TextBox
        Me.txtAiMinScal = New System.Windows.Forms.TextBox
        Me.txtAiName = New System.Windows.Forms.TextBox
        Me.nudAiPoint = New System.Windows.Forms.NumericUpDown
        Me.cmbAiType = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudAiPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        Me.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOk.Location = New System.Drawing.Point(234, 18)
        Me.BtnOk.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(80, 28)
        Me.BtnOk.TabIndex = 1
        Me.BtnOk.Text = "&OK"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(234, 54)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label77)
        Me.GroupBox1.Controls.Add(Me.Label76)
        Me.GroupBox1.Controls.Add(Me.Label75)
        Me.GroupBox1.Controls.Add(Me.Label74)
        Me.GroupBox1.Controls.Add(Me.Label73)
        Me.GroupBox1.Controls.Add(Me.Label72)
        Me.GroupBox1.Controls.Add(Me.Label71)
        Me.GroupBox1.Controls.Add(Me.Label61)
        Me.GroupBox1.Controls.Add(Me.txtAiMinIn)
        Me.GroupBox1.Controls.Add(Me.txtAiMaxScal)
        Me.GroupBox1.Controls.Add(Me.txtAiMaxIn)
        Me.GroupBox1.Controls.Add(Me.txtAiUnit)
        Me.GroupBox1.Controls.Add(Me.txtAiMinScal)
        Me.GroupBox1.Controls.Add(Me.txtAiName)
        Me.GroupBox1.Controls.Add(Me.nudAiPoint)
        Me.GroupBox1.Controls.Add(Me.cmbAiType)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(216, 274)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Analog Input Setting"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Brown
        Me.Label77.Location = New System.Drawing.Point(12, 215)
        Me.Label77.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(73, 16)
        Me.Label77.TabIndex = 269
        Me.Label77.Text = "Min Scale :"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(12, 184)
        Me.Label76.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(70, 16)
        Me.Label76.TabIndex = 268
        Me.Label76.Text = "Max Input :"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(12, 152)
        Me.Label75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(66, 16)
        Me.Label75.TabIndex = 267
        Me.Label75.Text = "Min Input :"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Brown
        Me.Label74.Location = New System.Drawing.Point(12, 247)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(77, 16)
        Me.Label74.TabIndex = 266
        Me.Label74.Text = "Max Scale :"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(12, 88)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(37, 16)
        Me.Label73.TabIndex = 265
        Me.Label73.Text = "Unit :"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(12, 122)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(102, 16)
        Me.Label72.TabIndex = 264
        Me.Label72.Text = "Decimal Place :"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(12, 58)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(51, 16)
        Me.Label71.TabIndex = 263
        Me.Label71.Text = "Name :"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(12, 28)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(46, 16)
        Me.Label61.TabIndex = 262
        Me.Label61.Text = "Type :"
        '
        'txtAiMinIn
        '
        Me.txtAiMinIn.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiMinIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiMinIn.Location = New System.Drawing.Point(91, 150)
        Me.txtAiMinIn.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiMinIn.MaxLength = 16
        Me.txtAiMinIn.Name = "txtAiMinIn"
        Me.txtAiMinIn.Size = New System.Drawing.Size(112, 22)
        Me.txtAiMinIn.TabIndex = 261
        Me.txtAiMinIn.Text = "0"
        '
        'txtAiMaxScal
        '
        Me.txtAiMaxScal.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiMaxScal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiMaxScal.Location = New System.Drawing.Point(91, 244)
        Me.txtAiMaxScal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiMaxScal.MaxLength = 16
        Me.txtAiMaxScal.Name = "txtAiMaxScal"
        Me.txtAiMaxScal.Size = New System.Drawing.Size(112, 22)
        Me.txtAiMaxScal.TabIndex = 260
        Me.txtAiMaxScal.Text = "0"
        '
        'txtAiMaxIn
        '
        Me.txtAiMaxIn.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiMaxIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiMaxIn.Location = New System.Drawing.Point(91, 182)
        Me.txtAiMaxIn.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiMaxIn.MaxLength = 16
        Me.txtAiMaxIn.Name = "txtAiMaxIn"
        Me.txtAiMaxIn.Size = New System.Drawing.Size(112, 22)
        Me.txtAiMaxIn.TabIndex = 259
        Me.txtAiMaxIn.Text = "0"
        '
        'txtAiUnit
        '
        Me.txtAiUnit.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiUnit.Location = New System.Drawing.Point(91, 86)
        Me.txtAiUnit.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiUnit.MaxLength = 9
        Me.txtAiUnit.Name = "txtAiUnit"
        Me.txtAiUnit.Size = New System.Drawing.Size(112, 22)
        Me.txtAiUnit.TabIndex = 258
        Me.txtAiUnit.Text = "Unknow"
        '
        'txtAiMinScal
        '
        Me.txtAiMinScal.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiMinScal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiMinScal.Location = New System.Drawing.Point(91, 213)
        Me.txtAiMinScal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiMinScal.MaxLength = 16
        Me.txtAiMinScal.Name = "txtAiMinScal"
        Me.txtAiMinScal.Size = New System.Drawing.Size(112, 22)
        Me.txtAiMinScal.TabIndex = 257
        Me.txtAiMinScal.Text = "0"
        '
        'txtAiName
        '
        Me.txtAiName.BackColor = System.Drawing.SystemColors.Window
        Me.txtAiName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.txtAiName.Location = New System.Drawing.Point(91, 56)
        Me.txtAiName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAiName.MaxLength = 11
        Me.txtAiName.Name = "txtAiName"
        Me.txtAiName.Size = New System.Drawing.Size(112, 22)
        Me.txtAiName.TabIndex = 256
        Me.txtAiName.Text = "Analog Ch 1"
        '
        'nudAiPoint
        '
        Me.nudAiPoint.BackColor = System.Drawing.SystemColors.Window
        Me.nudAiPoint.Enabled = False
        Me.nudAiPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.nudAiPoint.Location = New System.Drawing.Point(122, 119)
        Me.nudAiPoint.Margin = New System.Windows.Forms.Padding(4)
        Me.nudAiPoint.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nudAiPoint.Name = "nudAiPoint"
        Me.nudAiPoint.Size = New System.Drawing.Size(81, 22)
        Me.nudAiPoint.TabIndex = 255
        Me.nudAiPoint.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmbAiType
        '
        Me.cmbAiType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAiType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.cmbAiType.FormattingEnabled = True
        Me.cmbAiType.Location = New System.Drawing.Point(91, 25)
        Me.cmbAiType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAiType.Name = "cmbAiType"
        Me.cmbAiType.Size = New System.Drawing.Size(112, 24)
        Me.cmbAiType.TabIndex = 254
        '
        'frmAISetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(321, 293)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAISetting"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Analog Input Setting"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudAiPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents Label77 As System.Windows.Forms.Label
    Private WithEvents Label76 As System.Windows.Forms.Label
    Private WithEvents Label75 As System.Windows.Forms.Label
    Private WithEvents Label74 As System.Windows.Forms.Label
    Private WithEvents Label73 As System.Windows.Forms.Label
    Private WithEvents Label72 As System.Windows.Forms.Label
    Private WithEvents Label71 As System.Windows.Forms.Label
    Private WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtAiMinIn As System.Windows.Forms.TextBox
    Friend WithEvents txtAiMaxScal As System.Windows.Forms.TextBox
    Friend WithEvents txtAiMaxIn As System.Windows.Forms.TextBox
    Friend WithEvents txtAiUnit As System.Windows.Forms.TextBox
    Friend WithEvents txtAiMinScal As System.Windows.Forms.TextBox
    Friend WithEvents txtAiName As System.Windows.Forms.TextBox
    Friend WithEvents nudAiPoint As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbAiType As System.Windows.Forms.ComboBox
End Class
