<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Channel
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
        Me.checkBox_SetEventCallback = New System.Windows.Forms.CheckBox
        Me.button_SendTimeStamp = New System.Windows.Forms.Button
        Me.button_ClearEventList = New System.Windows.Forms.Button
        Me.columnHeader_EventType = New System.Windows.Forms.ColumnHeader
        Me.listView_Events = New System.Windows.Forms.ListView
        Me.columnHeader_Index = New System.Windows.Forms.ColumnHeader
        Me.columnHeader_EventData = New System.Windows.Forms.ColumnHeader
        Me.button_RemoveSync = New System.Windows.Forms.Button
        Me.button_InstallSync = New System.Windows.Forms.Button
        Me.textBox_CycleTm = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.textBox_SyncId = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.button_StartRoute = New System.Windows.Forms.Button
        Me.button_StopRoute = New System.Windows.Forms.Button
        Me.Button_SwitchEventList = New System.Windows.Forms.Button
        Me.ListView_EmData = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Timer_GetEmData = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'checkBox_SetEventCallback
        '
        Me.checkBox_SetEventCallback.Appearance = System.Windows.Forms.Appearance.Button
        Me.checkBox_SetEventCallback.AutoSize = True
        Me.checkBox_SetEventCallback.Location = New System.Drawing.Point(6, 89)
        Me.checkBox_SetEventCallback.Name = "checkBox_SetEventCallback"
        Me.checkBox_SetEventCallback.Size = New System.Drawing.Size(117, 22)
        Me.checkBox_SetEventCallback.TabIndex = 16
        Me.checkBox_SetEventCallback.Text = "注册/注销事件回调"
        Me.checkBox_SetEventCallback.UseVisualStyleBackColor = True
        '
        'button_SendTimeStamp
        '
        Me.button_SendTimeStamp.Location = New System.Drawing.Point(246, 31)
        Me.button_SendTimeStamp.Name = "button_SendTimeStamp"
        Me.button_SendTimeStamp.Size = New System.Drawing.Size(90, 23)
        Me.button_SendTimeStamp.TabIndex = 14
        Me.button_SendTimeStamp.Text = "发送时间标志"
        Me.button_SendTimeStamp.UseVisualStyleBackColor = True
        '
        'button_ClearEventList
        '
        Me.button_ClearEventList.Location = New System.Drawing.Point(317, 60)
        Me.button_ClearEventList.Name = "button_ClearEventList"
        Me.button_ClearEventList.Size = New System.Drawing.Size(90, 23)
        Me.button_ClearEventList.TabIndex = 17
        Me.button_ClearEventList.Text = "清除事件记录"
        Me.button_ClearEventList.UseVisualStyleBackColor = True
        '
        'columnHeader_EventType
        '
        Me.columnHeader_EventType.Text = "事件类型"
        '
        'listView_Events
        '
        Me.listView_Events.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader_Index, Me.columnHeader_EventType, Me.columnHeader_EventData})
        Me.listView_Events.FullRowSelect = True
        Me.listView_Events.Location = New System.Drawing.Point(4, 117)
        Me.listView_Events.Name = "listView_Events"
        Me.listView_Events.Size = New System.Drawing.Size(403, 185)
        Me.listView_Events.TabIndex = 18
        Me.listView_Events.UseCompatibleStateImageBehavior = False
        Me.listView_Events.View = System.Windows.Forms.View.Details
        '
        'columnHeader_Index
        '
        Me.columnHeader_Index.Text = "序号"
        '
        'columnHeader_EventData
        '
        Me.columnHeader_EventData.Text = "事件数据"
        Me.columnHeader_EventData.Width = 300
        '
        'button_RemoveSync
        '
        Me.button_RemoveSync.Location = New System.Drawing.Point(165, 60)
        Me.button_RemoveSync.Name = "button_RemoveSync"
        Me.button_RemoveSync.Size = New System.Drawing.Size(75, 23)
        Me.button_RemoveSync.TabIndex = 15
        Me.button_RemoveSync.Text = "卸载同步帧"
        Me.button_RemoveSync.UseVisualStyleBackColor = True
        '
        'button_InstallSync
        '
        Me.button_InstallSync.Location = New System.Drawing.Point(165, 31)
        Me.button_InstallSync.Name = "button_InstallSync"
        Me.button_InstallSync.Size = New System.Drawing.Size(75, 23)
        Me.button_InstallSync.TabIndex = 13
        Me.button_InstallSync.Text = "加载同步帧"
        Me.button_InstallSync.UseVisualStyleBackColor = True
        '
        'textBox_CycleTm
        '
        Me.textBox_CycleTm.Location = New System.Drawing.Point(83, 62)
        Me.textBox_CycleTm.Name = "textBox_CycleTm"
        Me.textBox_CycleTm.Size = New System.Drawing.Size(76, 21)
        Me.textBox_CycleTm.TabIndex = 12
        Me.textBox_CycleTm.Text = "1000"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(4, 65)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(53, 12)
        Me.label2.TabIndex = 11
        Me.label2.Text = "间隔(ms)"
        '
        'textBox_SyncId
        '
        Me.textBox_SyncId.Location = New System.Drawing.Point(83, 33)
        Me.textBox_SyncId.Name = "textBox_SyncId"
        Me.textBox_SyncId.Size = New System.Drawing.Size(76, 21)
        Me.textBox_SyncId.TabIndex = 10
        Me.textBox_SyncId.Text = "80"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(4, 36)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(65, 12)
        Me.label1.TabIndex = 9
        Me.label1.Text = "同步ID(0x)"
        '
        'button_StartRoute
        '
        Me.button_StartRoute.Location = New System.Drawing.Point(4, 4)
        Me.button_StartRoute.Name = "button_StartRoute"
        Me.button_StartRoute.Size = New System.Drawing.Size(75, 23)
        Me.button_StartRoute.TabIndex = 19
        Me.button_StartRoute.Text = "启动"
        Me.button_StartRoute.UseVisualStyleBackColor = True
        '
        'button_StopRoute
        '
        Me.button_StopRoute.Location = New System.Drawing.Point(85, 4)
        Me.button_StopRoute.Name = "button_StopRoute"
        Me.button_StopRoute.Size = New System.Drawing.Size(75, 23)
        Me.button_StopRoute.TabIndex = 20
        Me.button_StopRoute.Text = "停止"
        Me.button_StopRoute.UseVisualStyleBackColor = True
        '
        'Button_SwitchEventList
        '
        Me.Button_SwitchEventList.Location = New System.Drawing.Point(317, 88)
        Me.Button_SwitchEventList.Name = "Button_SwitchEventList"
        Me.Button_SwitchEventList.Size = New System.Drawing.Size(90, 23)
        Me.Button_SwitchEventList.TabIndex = 17
        Me.Button_SwitchEventList.Text = "显示紧急数据"
        Me.Button_SwitchEventList.UseVisualStyleBackColor = True
        '
        'ListView_EmData
        '
        Me.ListView_EmData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView_EmData.FullRowSelect = True
        Me.ListView_EmData.Location = New System.Drawing.Point(4, 117)
        Me.ListView_EmData.Name = "ListView_EmData"
        Me.ListView_EmData.Size = New System.Drawing.Size(403, 185)
        Me.ListView_EmData.TabIndex = 18
        Me.ListView_EmData.UseCompatibleStateImageBehavior = False
        Me.ListView_EmData.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "序号"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "节点ID"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "紧急数据"
        Me.ColumnHeader3.Width = 300
        '
        'Timer_GetEmData
        '
        '
        'Form_Channel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.button_StopRoute)
        Me.Controls.Add(Me.button_StartRoute)
        Me.Controls.Add(Me.checkBox_SetEventCallback)
        Me.Controls.Add(Me.button_SendTimeStamp)
        Me.Controls.Add(Me.Button_SwitchEventList)
        Me.Controls.Add(Me.button_ClearEventList)
        Me.Controls.Add(Me.ListView_EmData)
        Me.Controls.Add(Me.listView_Events)
        Me.Controls.Add(Me.button_RemoveSync)
        Me.Controls.Add(Me.button_InstallSync)
        Me.Controls.Add(Me.textBox_CycleTm)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.textBox_SyncId)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form_Channel"
        Me.Text = "Form_Channel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents checkBox_SetEventCallback As System.Windows.Forms.CheckBox
    Private WithEvents button_SendTimeStamp As System.Windows.Forms.Button
    Private WithEvents button_ClearEventList As System.Windows.Forms.Button
    Private WithEvents columnHeader_EventType As System.Windows.Forms.ColumnHeader
    Private WithEvents listView_Events As System.Windows.Forms.ListView
    Private WithEvents columnHeader_Index As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader_EventData As System.Windows.Forms.ColumnHeader
    Private WithEvents button_RemoveSync As System.Windows.Forms.Button
    Private WithEvents button_InstallSync As System.Windows.Forms.Button
    Private WithEvents textBox_CycleTm As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents textBox_SyncId As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents button_StartRoute As System.Windows.Forms.Button
    Friend WithEvents button_StopRoute As System.Windows.Forms.Button
    Private WithEvents Button_SwitchEventList As System.Windows.Forms.Button
    Private WithEvents ListView_EmData As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer_GetEmData As System.Windows.Forms.Timer
End Class
