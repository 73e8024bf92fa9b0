Public Class Form_AddNode
    Public m_NodeConfig As zcoma.ZCOMA_NODECONFIG

    Private Sub Form_AddNode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without a selection the index is -1, and CUInt would throw.
        comboBox_GuardMode.SelectedIndex = 0
    End Sub

    '确定按钮
    Private Sub button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Ok.Click

        ' Parse throws on empty, non-numeric or negative text and leaves the dialog open, with
        ' earlier fields already written.
        m_NodeConfig.dwNodeID = UInt32.Parse(textBox_NodeId.Text)
        ' The combo item order is the stored mode value, so reordering items changes it.
        m_NodeConfig.dwGuardMode = CUInt(comboBox_GuardMode.SelectedIndex)
        m_NodeConfig.dwGuardTime = UInt32.Parse(textBox_GuardTime.Text)
        m_NodeConfig.dwRetryFactor = UInt32.Parse(textBox_RetryFactor.Text)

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
        Return m_NodeConfig
    End Function

End Class
