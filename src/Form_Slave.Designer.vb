<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Slave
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
        Me.components = New System.ComponentModel.Container
        Me.listView_RxPdoData = New System.Windows.Forms.ListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.listBox_InstalledRxPdo = New System.Windows.Forms.ListBox
        Me.textBox_TxPdoData = New System.Windows.Forms.TextBox
        Me.button_RemoveRxPdo = New System.Windows.Forms.Button
        Me.button_ClearRxPdoData = New System.Windows.Forms.Button
        Me.button_SendTxPdo = New System.Windows.Forms.Button
        Me.textBox_RxPdo = New System.Windows.Forms.TextBox
        Me.textBox_TxPdo = New System.Windows.Forms.TextBox
        Me.button_SetNodeState = New System.Windows.Forms.Button
        Me.comboBox_NodeStatus = New System.Windows.Forms.ComboBox
        Me.comboBox_NodeState = New System.Windows.Forms.ComboBox
        Me.label2 = New System.Windows.Forms.Label
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.tabPage1 = New System.Windows.Forms.TabPage
        Me.button_SdoUpload = New System.Windows.Forms.Button
        Me.button_SdoDownload = New System.Windows.Forms.Button
        Me.textBox_SdoData = New System.Windows.Forms.TextBox
        Me.textBox_SdoSubIndex = New System.Windows.Forms.TextBox
        Me.textBox_SdoIndex = New System.Windows.Forms.TextBox
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.tabPage2 = New System.Windows.Forms.TabPage
        Me.label7 = New System.Windows.Forms.Label
        Me.button_SendRemotePdo = New System.Windows.Forms.Button
        Me.label6 = New System.Windows.Forms.Label
        Me.button_InstallRxPdo = New System.Windows.Forms.Button
        Me.button_GetNodeStatus = New System.Windows.Forms.Button
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.label1 = New System.Windows.Forms.Label
        Me.tabControl1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'listView_RxPdoData
        '
        Me.listView_RxPdoData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2})
        Me.listView_RxPdoData.FullRowSelect = True
        Me.listView_RxPdoData.Location = New System.Drawing.Point(194, 6)
        Me.listView_RxPdoData.Name = "listView_RxPdoData"
        Me.listView_RxPdoData.Size = New System.Drawing.Size(194, 195)
        Me.listView_RxPdoData.TabIndex = 3
        Me.listView_RxPdoData.UseCompatibleStateImageBehavior = False
        Me.listView_RxPdoData.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "序号"
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "数据"
        '
        'listBox_InstalledRxPdo
        '
        Me.listBox_InstalledRxPdo.FormattingEnabled = True
        Me.listBox_InstalledRxPdo.ItemHeight = 12
        Me.listBox_InstalledRxPdo.Location = New System.Drawing.Point(101, 6)
        Me.listBox_InstalledRxPdo.Name = "listBox_InstalledRxPdo"
        Me.listBox_InstalledRxPdo.Size = New System.Drawing.Size(87, 112)
        Me.listBox_InstalledRxPdo.TabIndex = 2
        '
        'textBox_TxPdoData
        '
        Me.textBox_TxPdoData.Location = New System.Drawing.Point(6, 180)
        Me.textBox_TxPdoData.Name = "textBox_TxPdoData"
        Me.textBox_TxPdoData.Size = New System.Drawing.Size(182, 21)
        Me.textBox_TxPdoData.TabIndex = 1
        Me.textBox_TxPdoData.Text = "7f"
        '
        'button_RemoveRxPdo
        '
        Me.button_RemoveRxPdo.Location = New System.Drawing.Point(6, 66)
        Me.button_RemoveRxPdo.Name = "button_RemoveRxPdo"
        Me.button_RemoveRxPdo.Size = New System.Drawing.Size(91, 23)
        Me.button_RemoveRxPdo.TabIndex = 0
        Me.button_RemoveRxPdo.Text = "注销接收PDO<-"
        Me.button_RemoveRxPdo.UseVisualStyleBackColor = True
        '
        'button_ClearRxPdoData
        '
        Me.button_ClearRxPdoData.Location = New System.Drawing.Point(113, 124)
        Me.button_ClearRxPdoData.Name = "button_ClearRxPdoData"
        Me.button_ClearRxPdoData.Size = New System.Drawing.Size(75, 23)
        Me.button_ClearRxPdoData.TabIndex = 0
        Me.button_ClearRxPdoData.Text = "清空列表"
        Me.button_ClearRxPdoData.UseVisualStyleBackColor = True
        '
        'button_SendTxPdo
        '
        Me.button_SendTxPdo.Location = New System.Drawing.Point(6, 151)
        Me.button_SendTxPdo.Name = "button_SendTxPdo"
        Me.button_SendTxPdo.Size = New System.Drawing.Size(89, 23)
        Me.button_SendTxPdo.TabIndex = 0
        Me.button_SendTxPdo.Text = "发送PDO"
        Me.button_SendTxPdo.UseVisualStyleBackColor = True
        '
        'textBox_RxPdo
        '
        Me.textBox_RxPdo.Location = New System.Drawing.Point(29, 35)
        Me.textBox_RxPdo.Name = "textBox_RxPdo"
        Me.textBox_RxPdo.Size = New System.Drawing.Size(66, 21)
        Me.textBox_RxPdo.TabIndex = 1
        Me.textBox_RxPdo.Text = "1c0"
        '
        'textBox_TxPdo
        '
        Me.textBox_TxPdo.Location = New System.Drawing.Point(122, 153)
        Me.textBox_TxPdo.Name = "textBox_TxPdo"
        Me.textBox_TxPdo.Size = New System.Drawing.Size(66, 21)
        Me.textBox_TxPdo.TabIndex = 1
        Me.textBox_TxPdo.Text = "240"
        '
        'button_SetNodeState
        '
        Me.button_SetNodeState.Location = New System.Drawing.Point(212, 2)
        Me.button_SetNodeState.Name = "button_SetNodeState"
        Me.button_SetNodeState.Size = New System.Drawing.Size(75, 23)
        Me.button_SetNodeState.TabIndex = 10
        Me.button_SetNodeState.Text = "设置"
        Me.button_SetNodeState.UseVisualStyleBackColor = True
        '
        'comboBox_NodeStatus
        '
        Me.comboBox_NodeStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_NodeStatus.FormattingEnabled = True
        Me.comboBox_NodeStatus.Items.AddRange(New Object() {"SLAVESTATUS_INIT", "SLAVESTATUS_STOP", "SLAVESTATUS_WORK", "SLAVESTATUS_PREWORK", "SLAVESTATUS_DISCONNECT"})
        Me.comboBox_NodeStatus.Location = New System.Drawing.Point(85, 33)
        Me.comboBox_NodeStatus.Name = "comboBox_NodeStatus"
        Me.comboBox_NodeStatus.Size = New System.Drawing.Size(121, 20)
        Me.comboBox_NodeStatus.TabIndex = 9
        '
        'comboBox_NodeState
        '
        Me.comboBox_NodeState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_NodeState.FormattingEnabled = True
        Me.comboBox_NodeState.Items.AddRange(New Object() {"SLAVE_START", "SLAVE_STOP", "SLAVE_PRE_OPERATIONAL", "SLAVE_RESET", "SLAVE_RESET_CONNECTION"})
        Me.comboBox_NodeState.Location = New System.Drawing.Point(85, 4)
        Me.comboBox_NodeState.Name = "comboBox_NodeState"
        Me.comboBox_NodeState.Size = New System.Drawing.Size(121, 20)
        Me.comboBox_NodeState.TabIndex = 8
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(2, 36)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(77, 12)
        Me.label2.TabIndex = 7
        Me.label2.Text = "获取从站状态"
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Controls.Add(Me.tabPage2)
        Me.tabControl1.Location = New System.Drawing.Point(4, 60)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(402, 239)
        Me.tabControl1.TabIndex = 12
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.button_SdoUpload)
        Me.tabPage1.Controls.Add(Me.button_SdoDownload)
        Me.tabPage1.Controls.Add(Me.textBox_SdoData)
        Me.tabPage1.Controls.Add(Me.textBox_SdoSubIndex)
        Me.tabPage1.Controls.Add(Me.textBox_SdoIndex)
        Me.tabPage1.Controls.Add(Me.label5)
        Me.tabPage1.Controls.Add(Me.label4)
        Me.tabPage1.Controls.Add(Me.label3)
        Me.tabPage1.Location = New System.Drawing.Point(4, 21)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage1.Size = New System.Drawing.Size(394, 214)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "SDO测试"
        Me.tabPage1.UseVisualStyleBackColor = True
        '
        'button_SdoUpload
        '
        Me.button_SdoUpload.Location = New System.Drawing.Point(206, 5)
        Me.button_SdoUpload.Name = "button_SdoUpload"
        Me.button_SdoUpload.Size = New System.Drawing.Size(75, 23)
        Me.button_SdoUpload.TabIndex = 2
        Me.button_SdoUpload.Text = "上传SDO"
        Me.button_SdoUpload.UseVisualStyleBackColor = True
        '
        'button_SdoDownload
        '
        Me.button_SdoDownload.Location = New System.Drawing.Point(206, 32)
        Me.button_SdoDownload.Name = "button_SdoDownload"
        Me.button_SdoDownload.Size = New System.Drawing.Size(75, 23)
        Me.button_SdoDownload.TabIndex = 2
        Me.button_SdoDownload.Text = "下载SDO"
        Me.button_SdoDownload.UseVisualStyleBackColor = True
        '
        'textBox_SdoData
        '
        Me.textBox_SdoData.Location = New System.Drawing.Point(6, 79)
        Me.textBox_SdoData.Multiline = True
        Me.textBox_SdoData.Name = "textBox_SdoData"
        Me.textBox_SdoData.Size = New System.Drawing.Size(382, 129)
        Me.textBox_SdoData.TabIndex = 1
        Me.textBox_SdoData.Text = "f4 01"
        '
        'textBox_SdoSubIndex
        '
        Me.textBox_SdoSubIndex.Location = New System.Drawing.Point(95, 34)
        Me.textBox_SdoSubIndex.Name = "textBox_SdoSubIndex"
        Me.textBox_SdoSubIndex.Size = New System.Drawing.Size(79, 21)
        Me.textBox_SdoSubIndex.TabIndex = 1
        Me.textBox_SdoSubIndex.Text = "05"
        '
        'textBox_SdoIndex
        '
        Me.textBox_SdoIndex.Location = New System.Drawing.Point(95, 7)
        Me.textBox_SdoIndex.Name = "textBox_SdoIndex"
        Me.textBox_SdoIndex.Size = New System.Drawing.Size(79, 21)
        Me.textBox_SdoIndex.TabIndex = 1
        Me.textBox_SdoIndex.Text = "1800"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(6, 64)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(71, 12)
        Me.label5.TabIndex = 0
        Me.label5.Text = "SDO数据(0x)"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 37)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(83, 12)
        Me.label4.TabIndex = 0
        Me.label4.Text = "SDO子索引(0x)"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(6, 10)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(71, 12)
        Me.label3.TabIndex = 0
        Me.label3.Text = "SDO索引(0x)"
        '
        'tabPage2
        '
        Me.tabPage2.Controls.Add(Me.label7)
        Me.tabPage2.Controls.Add(Me.button_SendRemotePdo)
        Me.tabPage2.Controls.Add(Me.label6)
        Me.tabPage2.Controls.Add(Me.listView_RxPdoData)
        Me.tabPage2.Controls.Add(Me.listBox_InstalledRxPdo)
        Me.tabPage2.Controls.Add(Me.textBox_TxPdoData)
        Me.tabPage2.Controls.Add(Me.textBox_TxPdo)
        Me.tabPage2.Controls.Add(Me.textBox_RxPdo)
        Me.tabPage2.Controls.Add(Me.button_RemoveRxPdo)
        Me.tabPage2.Controls.Add(Me.button_ClearRxPdoData)
        Me.tabPage2.Controls.Add(Me.button_SendTxPdo)
        Me.tabPage2.Controls.Add(Me.button_InstallRxPdo)
        Me.tabPage2.Location = New System.Drawing.Point(4, 21)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage2.Size = New System.Drawing.Size(394, 214)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "PDO测试"
        Me.tabPage2.UseVisualStyleBackColor = True
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(99, 156)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(17, 12)
        Me.label7.TabIndex = 8
        Me.label7.Text = "0x"
        '
        'button_SendRemotePdo
        '
        Me.button_SendRemotePdo.Location = New System.Drawing.Point(6, 95)
        Me.button_SendRemotePdo.Name = "button_SendRemotePdo"
        Me.button_SendRemotePdo.Size = New System.Drawing.Size(91, 23)
        Me.button_SendRemotePdo.TabIndex = 6
        Me.button_SendRemotePdo.Text = "发送远程PDO->"
        Me.button_SendRemotePdo.UseVisualStyleBackColor = True
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 38)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(17, 12)
        Me.label6.TabIndex = 5
        Me.label6.Text = "0x"
        '
        'button_InstallRxPdo
        '
        Me.button_InstallRxPdo.Location = New System.Drawing.Point(6, 6)
        Me.button_InstallRxPdo.Name = "button_InstallRxPdo"
        Me.button_InstallRxPdo.Size = New System.Drawing.Size(91, 23)
        Me.button_InstallRxPdo.TabIndex = 0
        Me.button_InstallRxPdo.Text = "注册接收PDO->"
        Me.button_InstallRxPdo.UseVisualStyleBackColor = True
        '
        'button_GetNodeStatus
        '
        Me.button_GetNodeStatus.Location = New System.Drawing.Point(212, 31)
        Me.button_GetNodeStatus.Name = "button_GetNodeStatus"
        Me.button_GetNodeStatus.Size = New System.Drawing.Size(75, 23)
        Me.button_GetNodeStatus.TabIndex = 11
        Me.button_GetNodeStatus.Text = "获取"
        Me.button_GetNodeStatus.UseVisualStyleBackColor = True
        '
        'timer
        '
        Me.timer.Interval = 1
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(2, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(77, 12)
        Me.label1.TabIndex = 6
        Me.label1.Text = "设置从站状态"
        '
        'Form_Slave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.button_SetNodeState)
        Me.Controls.Add(Me.comboBox_NodeStatus)
        Me.Controls.Add(Me.comboBox_NodeState)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.button_GetNodeStatus)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form_Slave"
        Me.Text = "Form_Slave"
        Me.tabControl1.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.tabPage1.PerformLayout()
        Me.tabPage2.ResumeLayout(False)
        Me.tabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents listView_RxPdoData As System.Windows.Forms.ListView
    Private WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents listBox_InstalledRxPdo As System.Windows.Forms.ListBox
    Private WithEvents textBox_TxPdoData As System.Windows.Forms.TextBox
    Private WithEvents button_RemoveRxPdo As System.Windows.Forms.Button
    Private WithEvents button_ClearRxPdoData As System.Windows.Forms.Button
    Private WithEvents button_SendTxPdo As System.Windows.Forms.Button
    Private WithEvents textBox_RxPdo As System.Windows.Forms.TextBox
    Private WithEvents textBox_TxPdo As System.Windows.Forms.TextBox
    Private WithEvents button_SetNodeState As System.Windows.Forms.Button
    Private WithEvents comboBox_NodeStatus As System.Windows.Forms.ComboBox
    Private WithEvents comboBox_NodeState As System.Windows.Forms.ComboBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents tabControl1 As System.Windows.Forms.TabControl
    Private WithEvents tabPage1 As System.Windows.Forms.TabPage
    Private WithEvents button_SdoUpload As System.Windows.Forms.Button
    Private WithEvents button_SdoDownload As System.Windows.Forms.Button
    Private WithEvents textBox_SdoData As System.Windows.Forms.TextBox
    Private WithEvents textBox_SdoSubIndex As System.Windows.Forms.TextBox
    Private WithEvents textBox_SdoIndex As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents tabPage2 As System.Windows.Forms.TabPage
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents button_SendRemotePdo As System.Windows.Forms.Button
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents button_InstallRxPdo As System.Windows.Forms.Button
    Private WithEvents button_GetNodeStatus As System.Windows.Forms.Button
    Private WithEvents timer As System.Windows.Forms.Timer
    Private WithEvents label1 As System.Windows.Forms.Label
End Class
