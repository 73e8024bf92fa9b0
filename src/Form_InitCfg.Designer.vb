<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_InitCfg
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button_Cancel = New System.Windows.Forms.Button()
        Me.button_Ok = New System.Windows.Forms.Button()
        Me.comboBox_Baudrate = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(77, 12)
        Me.label1.TabIndex = 7
        Me.label1.Text = "波特率(Kbps)"
        '
        'button_Cancel
        '
        Me.button_Cancel.Location = New System.Drawing.Point(205, 33)
        Me.button_Cancel.Name = "button_Cancel"
        Me.button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.button_Cancel.TabIndex = 6
        Me.button_Cancel.Text = "取消"
        Me.button_Cancel.UseVisualStyleBackColor = True
        '
        'button_Ok
        '
        Me.button_Ok.Location = New System.Drawing.Point(205, 4)
        Me.button_Ok.Name = "button_Ok"
        Me.button_Ok.Size = New System.Drawing.Size(75, 23)
        Me.button_Ok.TabIndex = 5
        Me.button_Ok.Text = "确定"
        Me.button_Ok.UseVisualStyleBackColor = True
        '
        'comboBox_Baudrate
        '
        Me.comboBox_Baudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_Baudrate.FormattingEnabled = True
        Me.comboBox_Baudrate.Items.AddRange(New Object() {"1000", "800", "500", "250", "125", "100", "50", "20", "10"})
        Me.comboBox_Baudrate.Location = New System.Drawing.Point(12, 24)
        Me.comboBox_Baudrate.Name = "comboBox_Baudrate"
        Me.comboBox_Baudrate.Size = New System.Drawing.Size(121, 20)
        Me.comboBox_Baudrate.TabIndex = 4
        '
        'Form_InitCfg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 73)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button_Cancel)
        Me.Controls.Add(Me.button_Ok)
        Me.Controls.Add(Me.comboBox_Baudrate)
        Me.Name = "Form_InitCfg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "设置通道参数"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents button_Cancel As System.Windows.Forms.Button
    Private WithEvents button_Ok As System.Windows.Forms.Button
    Private WithEvents comboBox_Baudrate As System.Windows.Forms.ComboBox
End Class
