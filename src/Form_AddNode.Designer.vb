<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AddNode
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
        Me.comboBox_GuardMode = New System.Windows.Forms.ComboBox
        Me.textBox_GuardTime = New System.Windows.Forms.TextBox
        Me.textBox_NodeId = New System.Windows.Forms.TextBox
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.button_Cancel = New System.Windows.Forms.Button
        Me.button_Ok = New System.Windows.Forms.Button
        Me.textBox_RetryFactor = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'comboBox_GuardMode
        '
        Me.comboBox_GuardMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_GuardMode.FormattingEnabled = True
        Me.comboBox_GuardMode.Items.AddRange(New Object() {"节点守护", "心跳包", "禁用"})
        Me.comboBox_GuardMode.Location = New System.Drawing.Point(119, 33)
        Me.comboBox_GuardMode.Name = "comboBox_GuardMode"
        Me.comboBox_GuardMode.Size = New System.Drawing.Size(100, 20)
        Me.comboBox_GuardMode.TabIndex = 20
        '
        'textBox_GuardTime
        '
        Me.textBox_GuardTime.Location = New System.Drawing.Point(119, 59)
        Me.textBox_GuardTime.Name = "textBox_GuardTime"
        Me.textBox_GuardTime.Size = New System.Drawing.Size(100, 21)
        Me.textBox_GuardTime.TabIndex = 19
        Me.textBox_GuardTime.Text = "1000"
        '
        'textBox_NodeId
        '
        Me.textBox_NodeId.Location = New System.Drawing.Point(119, 6)
        Me.textBox_NodeId.Name = "textBox_NodeId"
        Me.textBox_NodeId.Size = New System.Drawing.Size(100, 21)
        Me.textBox_NodeId.TabIndex = 18
        Me.textBox_NodeId.Text = "64"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(12, 89)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(53, 12)
        Me.label4.TabIndex = 17
        Me.label4.Text = "重试次数"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(12, 62)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(101, 12)
        Me.label3.TabIndex = 16
        Me.label3.Text = "在线检查周期(ms)"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(12, 36)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(77, 12)
        Me.label2.TabIndex = 15
        Me.label2.Text = "在线检查方式"
        '
        'button_Cancel
        '
        Me.button_Cancel.Location = New System.Drawing.Point(225, 34)
        Me.button_Cancel.Name = "button_Cancel"
        Me.button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.button_Cancel.TabIndex = 14
        Me.button_Cancel.Text = "取消"
        Me.button_Cancel.UseVisualStyleBackColor = True
        '
        'button_Ok
        '
        Me.button_Ok.Location = New System.Drawing.Point(225, 4)
        Me.button_Ok.Name = "button_Ok"
        Me.button_Ok.Size = New System.Drawing.Size(75, 23)
        Me.button_Ok.TabIndex = 13
        Me.button_Ok.Text = "确定"
        Me.button_Ok.UseVisualStyleBackColor = True
        '
        'textBox_RetryFactor
        '
        Me.textBox_RetryFactor.Location = New System.Drawing.Point(119, 86)
        Me.textBox_RetryFactor.Name = "textBox_RetryFactor"
        Me.textBox_RetryFactor.Size = New System.Drawing.Size(100, 21)
        Me.textBox_RetryFactor.TabIndex = 12
        Me.textBox_RetryFactor.Text = "3"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(41, 12)
        Me.label1.TabIndex = 11
        Me.label1.Text = "从站ID"
        '
        'Form_AddNode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 113)
        Me.Controls.Add(Me.comboBox_GuardMode)
        Me.Controls.Add(Me.textBox_GuardTime)
        Me.Controls.Add(Me.textBox_NodeId)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.button_Cancel)
        Me.Controls.Add(Me.button_Ok)
        Me.Controls.Add(Me.textBox_RetryFactor)
        Me.Controls.Add(Me.label1)
        Me.Name = "Form_AddNode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "设置从站参数"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents comboBox_GuardMode As System.Windows.Forms.ComboBox
    Private WithEvents textBox_GuardTime As System.Windows.Forms.TextBox
    Private WithEvents textBox_NodeId As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents button_Cancel As System.Windows.Forms.Button
    Private WithEvents button_Ok As System.Windows.Forms.Button
    Private WithEvents textBox_RetryFactor As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
