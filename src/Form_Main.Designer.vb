<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main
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
        Me.button_Cancel = New System.Windows.Forms.Button
        Me.button_Ok = New System.Windows.Forms.Button
        Me.label1 = New System.Windows.Forms.Label
        Me.panel_Frame = New System.Windows.Forms.Panel
        Me.treeView_DevList = New System.Windows.Forms.TreeView
        Me.panel_Frame.SuspendLayout()
        Me.SuspendLayout()
        '
        'button_Cancel
        '
        Me.button_Cancel.Location = New System.Drawing.Point(545, 315)
        Me.button_Cancel.Name = "button_Cancel"
        Me.button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.button_Cancel.TabIndex = 8
        Me.button_Cancel.Text = "取消"
        Me.button_Cancel.UseVisualStyleBackColor = True
        '
        'button_Ok
        '
        Me.button_Ok.Location = New System.Drawing.Point(464, 315)
        Me.button_Ok.Name = "button_Ok"
        Me.button_Ok.Size = New System.Drawing.Size(75, 23)
        Me.button_Ok.TabIndex = 7
        Me.button_Ok.Text = "确定"
        Me.button_Ok.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(3, 5)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(299, 60)
        Me.label1.TabIndex = 0
        Me.label1.Text = "操作顺序:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "    (1) 选中设备，右击后选择""打开""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    (2) 选中通道，右击" & _
            "后选择""打开""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    (3) 选中通道，右击后选择""添加从站""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    (4" & _
            ") 选中设备，在设备管理页面中点""启动CANopen"""
        '
        'panel_Frame
        '
        Me.panel_Frame.Controls.Add(Me.label1)
        Me.panel_Frame.Location = New System.Drawing.Point(210, 4)
        Me.panel_Frame.Name = "panel_Frame"
        Me.panel_Frame.Size = New System.Drawing.Size(410, 305)
        Me.panel_Frame.TabIndex = 6
        '
        'treeView_DevList
        '
        Me.treeView_DevList.Location = New System.Drawing.Point(4, 4)
        Me.treeView_DevList.Name = "treeView_DevList"
        Me.treeView_DevList.Size = New System.Drawing.Size(200, 334)
        Me.treeView_DevList.TabIndex = 5
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 348)
        Me.Controls.Add(Me.button_Cancel)
        Me.Controls.Add(Me.button_Ok)
        Me.Controls.Add(Me.panel_Frame)
        Me.Controls.Add(Me.treeView_DevList)
        Me.Name = "Form_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZCOMATest"
        Me.panel_Frame.ResumeLayout(False)
        Me.panel_Frame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents button_Cancel As System.Windows.Forms.Button
    Private WithEvents button_Ok As System.Windows.Forms.Button
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents panel_Frame As System.Windows.Forms.Panel
    Private WithEvents treeView_DevList As System.Windows.Forms.TreeView

End Class
