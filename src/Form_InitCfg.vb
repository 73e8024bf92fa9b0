' Modal dialog that builds a ZCOMA_INITCFG. Loading preselects 125 kbps. OK sets the baud rate
' from the combo box, fixes node ID 127 and heartbeat 3000, and closes with DialogResult.OK.
' GetInitCfg then returns the filled structure.
Public Partial Class Form_InitCfg
    Private m_InitCfg As zcoma.ZCOMA_INITCFG

    Private Sub button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Ok.Click
        '波特率（kbps）
        Select Case (comboBox_Baudrate.SelectedIndex)
            ' Combo index maps to kbps, so index 0 gives 1000 and index 4 gives 125. For an index
            ' outside 0 to 8, including -1, dwBaudrate keeps its earlier value.
            Case 0 : m_InitCfg.dwBaudrate = 1000
            Case 1 : m_InitCfg.dwBaudrate = 800
            Case 2 : m_InitCfg.dwBaudrate = 500
            Case 3 : m_InitCfg.dwBaudrate = 250
            Case 4 : m_InitCfg.dwBaudrate = 125
            Case 5 : m_InitCfg.dwBaudrate = 100
            Case 6 : m_InitCfg.dwBaudrate = 50
            Case 7 : m_InitCfg.dwBaudrate = 20
            Case 8 : m_InitCfg.dwBaudrate = 10
        End Select
        'CANopen主站默认节点
        m_InitCfg.dwNodeID = 127
        '心跳时间
        m_InitCfg.dwHeartbeat = 3000

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Form_InitCfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化控件选择125kbps
        comboBox_Baudrate.SelectedIndex = 4
    End Sub

    ''' <summary>
    ''' Until OK has been clicked, the fields hold whatever m_InitCfg started with.
    ''' </summary>
    Public Function GetInitCfg() As zcoma.ZCOMA_INITCFG
        Return m_InitCfg
    End Function
End Class
