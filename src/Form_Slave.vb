''' <summary>
''' Windows Forms window that operates one remote node through the ZCOMA_ functions, always
''' addressing it with the channel handle and node ID held in m_SlaveData, which the constructor
''' receives. Buttons set or read the node's state, read or write one object entry given as hex
''' index and subindex, and register or unregister input PDO IDs. listBox_InstalledRxPdo is the
''' shared record of successfully registered IDs: the remove and remote-send buttons act on its
''' selection, and the timer polls every ID in it. Load starts the timer and FormClosing stops it,
''' so polling runs only while the window is open.
''' </summary>
Public Class Form_Slave
    Sub New(ByVal slaveData As zcoma_ex.SlaveData)
        m_SlaveData = slaveData
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    ''' <summary>
    ''' Maps the combo box position to a state command, for example index 1 sends SLAVE_STOP; no
    ''' selection (index -1) or an unknown index shows a message and sends nothing.
    ''' </summary>
    Private Sub button_SetNodeState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SetNodeState.Click
        Dim dwStatus As UInteger
        Dim nIndex As Integer = Me.comboBox_NodeState.SelectedIndex
        ' The index follows the order of comboBox_NodeState's items, so reordering the items
        ' changes which command is sent.
        Select Case nIndex
            Case 0
                dwStatus = SLAVE_START
            Case 1
                dwStatus = SLAVE_STOP
            Case 2
                dwStatus = SLAVE_PRE_OPERATIONAL
            Case 3
                dwStatus = SLAVE_RESET
            Case 4
                dwStatus = SLAVE_RESET_CONNECTION
            Case Else
                MessageBox.Show("请选择需要设置的设备状态", "Error")
                Exit Sub
        End Select

        ' A non-OK return code is only reported; the form keeps no record of the state it last
        ' requested.
        Dim dwRetCode As UInteger = ZCOMA_SetNodeState(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, dwStatus)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_SetNodeState", dwRetCode)
        End If
    End Sub

    Private Sub button_GetNodeStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_GetNodeStatus.Click
        Dim nIndex As Integer = -1
        ' The reported status is turned back into a combo box position; any value outside the five
        ' cases leaves nIndex at -1, which clears the selection.
        Dim dwStatus As UInteger = ZCOMA_GetNodeStatus(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID)
        Select Case dwStatus
            Case SLAVESTATUS_INIT
                nIndex = 0
            Case SLAVESTATUS_STOP
                nIndex = 1
            Case SLAVESTATUS_WORK
                nIndex = 2
            Case SLAVESTATUS_PREWORK
                nIndex = 3
            Case SLAVESTATUS_DISCONNECT
                nIndex = 4
        End Select
        Me.comboBox_NodeStatus.SelectedIndex = nIndex
    End Sub

    Private Sub button_SdoUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SdoUpload.Click
        ' A bound of 256 gives 257 elements, and 256 is offered as the capacity.
        Dim SdoData(256) As Byte
        ' dwDataLength goes in as the capacity, and its value after the call is the byte count
        ' that the hex conversion uses.
        Dim dwDataLength As UInteger = 256
        ' Index and subindex are read as hex without a prefix, so "1000" means 0x1000; empty or
        ' non-hex text makes UInteger.Parse throw before the call is made.
        Dim dwRetCode As UInteger = ZCOMA_UploadDatabySDO(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, _
                                                          UInteger.Parse(Me.textBox_SdoIndex.Text, Globalization.NumberStyles.HexNumber), _
                                                          UInteger.Parse(Me.textBox_SdoSubIndex.Text, Globalization.NumberStyles.HexNumber), _
                                                          SdoData(0), dwDataLength, 5000)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_UploadDatabySDO", dwRetCode)
        Else
            textBox_SdoData.Text = ZCOMA_BytesToHexString(SdoData, dwDataLength)
        End If
    End Sub

    Private Sub button_SdoDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SdoDownload.Click
        Dim SdoData(256) As Byte
        ' A return of 0 counts as empty or badly formed input, so nothing is sent in that case.
        Dim dwDataLength As UInteger = ZCOMA_HexStringToBytes(textBox_SdoData.Text, SdoData, 256)
        If dwDataLength = 0 Then
            MessageBox.Show("数据为空或格式不正确", "Error")
            Exit Sub
        End If

        Dim dwRetCode As UInteger = ZCOMA_DownloadDatabySDO(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, _
                                                            UInteger.Parse(Me.textBox_SdoIndex.Text, Globalization.NumberStyles.HexNumber), _
                                                            UInteger.Parse(Me.textBox_SdoSubIndex.Text, Globalization.NumberStyles.HexNumber), _
                                                            SdoData(0), dwDataLength, 5000)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_DownloadDatabySDO", dwRetCode)
            Exit Sub
        End If
    End Sub


    Private Sub button_InstallRxPdo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_InstallRxPdo.Click
        ' The text is parsed as hex, for example "181" gives 0x181, and that parsed value is both
        ' registered and stored in the list.
        Dim dwPDOID As UInteger = UInteger.Parse(textBox_RxPdo.Text, Globalization.NumberStyles.HexNumber)
        Dim dwRetCode As UInteger = ZCOMA_InstallPDOforInput(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, dwPDOID)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_InstallPDOforInput", dwRetCode)
        Else
            ' The list gains an entry only after a successful install, and nothing checks for
            ' duplicates, so installing the same ID twice adds two entries.
            listBox_InstalledRxPdo.Items.Add(New RxPdoListItem(dwPDOID))
        End If
    End Sub

    Private Sub button_RemoveRxPdo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_RemoveRxPdo.Click
        If Me.listBox_InstalledRxPdo.SelectedIndex = -1 Then
            MessageBox.Show("请选择要注销的PDO", "Error")
            Exit Sub
        End If

        Dim RxPdoItem As RxPdoListItem = listBox_InstalledRxPdo.SelectedItem
        Dim dwRetCode As UInteger = ZCOMA_RemovePDOforInput(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, RxPdoItem.PDOID)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_RemovePDOforInput", dwRetCode)
        Else
            ' Remove finds the first entry that equals the selected value. Structure equality
            ' compares the fields, so if an ID was listed twice, the earlier copy is the one
            ' removed.
            listBox_InstalledRxPdo.Items.Remove(listBox_InstalledRxPdo.SelectedItem)
        End If
    End Sub

    Private Sub button_SendRemotePdo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SendRemotePdo.Click
        If Me.listBox_InstalledRxPdo.SelectedIndex = -1 Then
            MessageBox.Show("请选择要发送的PDO", "Error")
            Exit Sub
        End If

        Dim RxPdoItem As RxPdoListItem = listBox_InstalledRxPdo.SelectedItem
        Dim dwRetCode As UInteger = ZCOMA_SendRemotePDO(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, RxPdoItem.PDOID, 0)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_SendRemotePDO", dwRetCode)
        End If
    End Sub

    ''' <summary>
    ''' Clears only the displayed log; registered IDs and the timer polling are untouched.
    ''' </summary>
    Private Sub button_ClearRxPdoData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ClearRxPdoData.Click
        Me.listView_RxPdoData.Items.Clear()
    End Sub

    Private Sub button_SendTxPdo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SendTxPdo.Click
        Dim PdoData(256) As Byte
        ' Uses the same empty-or-malformed rule as the upload, and the ID comes from
        ' textBox_TxPdo, not from the installed list.
        Dim dwDataLength As UInteger = ZCOMA_HexStringToBytes(textBox_TxPdoData.Text, PdoData, 256)
        If dwDataLength = 0 Then
            MessageBox.Show("数据为空或格式不正确", "Error")
            Exit Sub
        End If

        Dim dwRetCode As UInteger = ZCOMA_SetPDOOutputData(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, _
                                                           UInteger.Parse(Me.textBox_TxPdo.Text, Globalization.NumberStyles.HexNumber), _
                                                           PdoData(0), dwDataLength, 1000)
        If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then
            ZCOMA_ShowError("ZCOMA_SetPDOOutputData", dwRetCode)
        End If
    End Sub

    Private Sub Form_Slave_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops polling before the window closes.
        timer.Enabled = False
    End Sub

    Private Sub Form_Slave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timer.Enabled = True
    End Sub

    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        Dim i As Integer = 0
        Dim dwRetCode As UInteger
        Dim RxPdoItem As RxPdoListItem
        Dim PdoData(256) As Byte

        ' The outer loop visits each registered ID once per tick. The inner loop drains that ID,
        ' logging one row per successful read until a call returns non-OK. Exit While leaves only
        ' the inner loop.
        While i < listBox_InstalledRxPdo.Items.Count
            While 1 = 1
                RxPdoItem = listBox_InstalledRxPdo.Items.Item(i)
                ' Reset on every read because the previous call overwrote it with the received
                ' length.
                Dim dwDataLength As UInteger = 256
                dwRetCode = ZCOMA_GetPDOInputData(m_SlaveData.hChannel, m_SlaveData.Config.dwNodeID, RxPdoItem.PDOID, PdoData(0), dwDataLength, 0)

                If dwRetCode <> ZCOMA_RetCode.ZCOMA_RC_OK Then Exit While

                Dim itemIndex As Integer = listView_RxPdoData.Items.Count
                listView_RxPdoData.Items.Add(itemIndex.ToString())
                ' The row number is the running count of log rows, and the ID is shown in
                ' lowercase hex, for example 0x181. Rows keep building up until the clear button
                ' is pressed.
                listView_RxPdoData.Items.Item(itemIndex).SubItems.Add("ID=0x" + RxPdoItem.PDOID.ToString("x") + ", Data=" + ZCOMA_BytesToHexString(PdoData, dwDataLength))
                listView_RxPdoData.EnsureVisible(itemIndex)
            End While

            i = i + 1
        End While
    End Sub


    ''' <summary>
    ''' A list box entry for one registered ID. ToString returns the cached hex text, which is what
    ''' the list box displays.
    ''' </summary>
    Structure RxPdoListItem
        Public PDOID As UInteger
        Public ItemText As String
        Sub New(ByVal _PDOID As UInteger)
            PDOID = _PDOID
            ItemText = PDOID.ToString("x")
        End Sub

        Public Overrides Function ToString() As String
            Return ItemText
        End Function
    End Structure


    ''' <summary>
    ''' Set once in the constructor, and it supplies the channel handle and node ID to every ZCOMA_
    ''' call on this form.
    ''' </summary>
    Dim m_SlaveData As zcoma_ex.SlaveData
End Class
