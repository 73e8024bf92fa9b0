<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Device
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
        Me.button_StopCANopen = New System.Windows.Forms.Button()
        Me.button_StartCANopen = New System.Windows.Forms.Button()
        Me.button_ReadBoardInfo = New System.Windows.Forms.Button()
        Me.textBox_BoardInfo = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'button_StopCANopen
        '
        Me.button_StopCANopen.Location = New System.Drawing.Point(298, 82)
        Me.button_StopCANopen.Name = "button_StopCANopen"
        Me.button_StopCANopen.Size = New System.Drawing.Size(100, 23)
        Me.button_StopCANopen.TabIndex = 5
        Me.button_StopCANopen.Text = "停止CANopen"
        Me.button_StopCANopen.UseVisualStyleBackColor = True
        '
        'button_StartCANopen
        '
        Me.button_StartCANopen.Location = New System.Drawing.Point(298, 53)
        Me.button_StartCANopen.Name = "button_StartCANopen"
        Me.button_StartCANopen.Size = New System.Drawing.Size(100, 23)
        Me.button_StartCANopen.TabIndex = 6
        Me.button_StartCANopen.Text = "启动CANopen"
        Me.button_StartCANopen.UseVisualStyleBackColor = True
        '
        'button_ReadBoardInfo
        '
        Me.button_ReadBoardInfo.Location = New System.Drawing.Point(298, 24)
        Me.button_ReadBoardInfo.Name = "button_ReadBoardInfo"
        Me.button_ReadBoardInfo.Size = New System.Drawing.Size(100, 23)
        Me.button_ReadBoardInfo.TabIndex = 7
        Me.button_ReadBoardInfo.Text = "获取设备信息"
        Me.button_ReadBoardInfo.UseVisualStyleBackColor = True
        '
        'textBox_BoardInfo
        '
        Me.textBox_BoardInfo.Location = New System.Drawing.Point(14, 24)
        Me.textBox_BoardInfo.Multiline = True
        Me.textBox_BoardInfo.Name = "textBox_BoardInfo"
        Me.textBox_BoardInfo.Size = New System.Drawing.Size(278, 166)
        Me.textBox_BoardInfo.TabIndex = 4
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(53, 12)
        Me.label1.TabIndex = 3
        Me.label1.Text = "设备信息"
        '
        'Form_Device
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.button_StopCANopen)
        Me.Controls.Add(Me.button_StartCANopen)
        Me.Controls.Add(Me.button_ReadBoardInfo)
        Me.Controls.Add(Me.textBox_BoardInfo)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form_Device"
        Me.Text = "Form_Device"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents button_StopCANopen As System.Windows.Forms.Button
    Private WithEvents button_StartCANopen As System.Windows.Forms.Button
    Private WithEvents button_ReadBoardInfo As System.Windows.Forms.Button
    Private WithEvents textBox_BoardInfo As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
