''' <summary>
''' Dialog that gathers a node's ID, guard mode, guard time and retry factor into m_NodeConfig; a
''' caller shows it, checks for DialogResult.OK, then reads the values back through GetNodeConfig.
''' </summary>
Public Class Form_AddNode
    Public m_NodeConfig As zcoma.ZCOMA_NODECONFIG

    Private Sub Form_AddNode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preselecting the first mode means the OK handler converts 0, not -1, when the user never
        ' picks one.
        comboBox_GuardMode.SelectedIndex = 0
    End Sub

    '确定按钮
    Private Sub button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Ok.Click

        ' Empty, non-numeric or negative text keeps the dialog open and the settings unchanged.
        Dim nodeId, guardTime, retryFactor As UInteger
        If Not (UInt32.TryParse(textBox_NodeId.Text, nodeId) And UInt32.TryParse(textBox_GuardTime.Text, guardTime) _
                And UInt32.TryParse(textBox_RetryFactor.Text, retryFactor)) Then
            MessageBox.Show("数据为空或格式不正确", "Error")
            Return
        End If
        m_NodeConfig.dwNodeID = nodeId
        ' The list position itself is stored as the mode, so the third entry gives 2.
        m_NodeConfig.dwGuardMode = CUInt(comboBox_GuardMode.SelectedIndex)
        m_NodeConfig.dwGuardTime = guardTime
        m_NodeConfig.dwRetryFactor = retryFactor

        DialogResult = DialogResult.OK
        Close()
        Return
    End Sub

    '取消按钮
    Private Sub button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Cancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Public Function GetNodeConfig() As zcoma.ZCOMA_NODECONFIG
        ' After Cancel or a rejected entry, the fields keep whatever they held before.
        Return m_NodeConfig
    End Function

End Class
