<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigAi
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
        Me.grpAI = New System.Windows.Forms.GroupBox
        Me.llblSetting = New System.Windows.Forms.LinkLabel
        Me.lbl_aiValue = New System.Windows.Forms.Label
        Me.lbl_unit = New System.Windows.Forms.Label
        Me.lbl_ainame = New System.Windows.Forms.Label
        Me.grpAI.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAI
        '
        Me.grpAI.Controls.Add(Me.llblSetting)
        Me.grpAI.Controls.Add(Me.lbl_aiValue)
        Me.grpAI.Controls.Add(Me.lbl_unit)
        Me.grpAI.Controls.Add(Me.lbl_ainame)
        Me.grpAI.ForeColor = System.Drawing.Color.Black
        Me.grpAI.Location = New System.Drawing.Point(0, 0)
        Me.grpAI.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAI.Name = "grpAI"
        Me.grpAI.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAI.Size = New System.Drawing.Size(354, 66)
        Me.grpAI.TabIndex = 2
        Me.grpAI.TabStop = False
        Me.grpAI.Text = "Analog Input : type"
        '
        'llblSetting
        '
        Me.llblSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblSetting.Location = New System.Drawing.Point(301, 11)
        Me.llblSetting.Name = "llblSetting"
        Me.llblSetting.Size = New System.Drawing.Size(49, 16)
        Me.llblSetting.TabIndex = 225
        Me.llblSetting.TabStop = True
        Me.llblSetting.Text = "Setting"
        '
        'lbl_aiValue
        '
        Me.lbl_aiValue.BackColor = System.Drawing.Color.White
        Me.lbl_aiValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_aiValue.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lbl_aiValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_aiValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_aiValue.Location = New System.Drawing.Point(124, 27)
        Me.lbl_aiValue.Name = "lbl_aiValue"
        Me.lbl_aiValue.Size = New System.Drawing.Size(116, 24)
        Me.lbl_aiValue.TabIndex = 224
        Me.lbl_aiValue.Text = "Label1"
        Me.lbl_aiValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_unit
        '
        Me.lbl_unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbl_unit.ForeColor = System.Drawing.Color.Black
        Me.lbl_unit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_unit.Location = New System.Drawing.Point(255, 30)
        Me.lbl_unit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_unit.Name = "lbl_unit"
        Me.lbl_unit.Size = New System.Drawing.Size(63, 16)
        Me.lbl_unit.TabIndex = 217
        Me.lbl_unit.Text = "Unit"
        Me.lbl_unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ainame
        '
        Me.lbl_ainame.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lbl_ainame.ForeColor = System.Drawing.Color.Black
        Me.lbl_ainame.Location = New System.Drawing.Point(23, 30)
        Me.lbl_ainame.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_ainame.Name = "lbl_ainame"
        Me.lbl_ainame.Size = New System.Drawing.Size(82, 16)
        Me.lbl_ainame.TabIndex = 216
        Me.lbl_ainame.Text = "Analog Input"
        Me.lbl_ainame.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ConfigAi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAI)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ConfigAi"
        Me.Size = New System.Drawing.Size(354, 66)
        Me.grpAI.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents grpAI As System.Windows.Forms.GroupBox
    Private WithEvents lbl_unit As System.Windows.Forms.Label
    Private WithEvents lbl_ainame As System.Windows.Forms.Label
    Friend WithEvents lbl_aiValue As System.Windows.Forms.Label
    Friend WithEvents llblSetting As System.Windows.Forms.LinkLabel

End Class
