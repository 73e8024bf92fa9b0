''' <summary>
''' Builds a four-level tree of device types, devices, channels and slave nodes from an INI file and
''' a device probe, and lets the user open, initialize and fill them from right-click menus. Each
''' tree node's Tag holds a record for its level. Every handler reads that record, calls the
''' matching ZCOMA function and, only on success, writes the changed record back before calling
''' UpdateControls. UpdateControls turns those records into node labels and embedded detail forms:
''' it creates forms lazily, shows only the selected node's form and closes forms whose state went
''' back to closed. The menu handlers act on SelectedNode, which a right click sets first, and find
''' the device type and index by walking Parent links upward, so the tree shape built at load time
''' must be kept.
''' </summary>
Public Class Form_Main

    '
    '初始化设备列表
    ' 1: 读取ini文件
    ' 2: 在树状图中建立对应的node
    '
    Public Declare Function GetPrivateProfileSectionA Lib "kernel32.dll" ( _
                        ByVal lpAppName As String, _
                        ByRef lpReturnedString As Byte, _
                        ByVal nSize As UInt32, _
                        ByVal lpFileName As String) As UInt32

    ''' <summary>
    ''' With nDefault 1, a missing key or section yields 1, so an absent device type number reads as
    ''' 1 and an absent Channels entry as one channel.
    ''' </summary>
    Public Declare Function GetPrivateProfileIntA Lib "kernel32.dll" ( _
                        ByVal lpAppName As String, _
                        ByVal lpKeyName As String, _
                        ByVal nDefault As UInt32, _
                        ByVal lpFileName As String) As UInt32

    ''' <summary>
    ''' Parses the DevType section into one tree node per entry. It then probes device indexes 0
    ''' through 4 of each type and adds a node, with its channel children and menus, for each index
    ''' that opens.
    ''' </summary>
    Private Sub Form_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '一共可以访问的设备号(UINT16 DevType)
        Dim DevTypeList() As Byte = New Byte(8192) {}
        ' The section API returns the number of characters copied, not counting the final
        ' terminator; for an empty or missing section it is 0, the loop below never runs and the
        ' tree stays empty.
        Dim nCharCount As UInt32
        Dim index As Integer

        '
        '枚举所有设备类型
        '
        nCharCount = GetPrivateProfileSectionA("DevType", DevTypeList(0), 8192, ".\\ZCOMATest_cfg.ini")

        ' Fixed 512-character buffer that collects one "name=value" entry at a time; setting
        ' Length pads it so Chars can be written by index.
        Dim DevTypeName As New System.Text.StringBuilder(512)
        DevTypeName.Length = 512
        Dim nameIndex As Integer
        ' The section comes back as entries each ended by a zero byte, e.g. "A=3", 0, "B=2", 0.
        ' Characters are copied until a zero byte ends one entry, which is then handled, and
        ' nameIndex is reset for the next.
        For index = 0 To nCharCount - 1
            DevTypeName.Chars(nameIndex) = Chr(DevTypeList(index))
            nameIndex += 1

            If DevTypeList(index) = 0 Then
                Dim nKeyValue As UInt32
                Dim nChannels As UInt32

                nameIndex = 0

                ' Turning '=' into a null cuts the entry at the key. For "A=3" the strings passed
                ' to the ANSI calls end after "A", so the first call looks up key A in DevType
                ' (giving 3) and the second reads Channels from a section named A. Characters left
                ' over from a longer earlier entry sit past that null.
                DevTypeName.Replace("=", Chr(0))
                '
                '从ini文件中读取设备类型号
                '
                nKeyValue = GetPrivateProfileIntA("DevType", DevTypeName.ToString(), 1, ".\\ZCOMATest_cfg.ini")

                '
                '从ini文件中读取通道数
                '
                nChannels = GetPrivateProfileIntA(DevTypeName.ToString(), "Channels", 1, ".\\ZCOMATest_cfg.ini")

                '
                '创建类型节点
                '
                Dim treeNodeDevType As New TreeNode(DevTypeName.ToString())
                ' Stores the numeric device type read from the INI so child handlers can fetch it
                ' by walking up to this node.
                Dim nodedatatype As TreeNodeData_DevType
                nodedatatype.DevType = nKeyValue
                treeNodeDevType.Tag = nodedatatype
                treeView_DevList.Nodes.Add(treeNodeDevType)

                '
                '创建设备节点
                '
                Dim nDevIndex As UInt32
                ' Only indexes 0 to 4 are probed, and a device node is added only if ZCOMA_Open
                ' returns 0. It is closed right away, so the node starts with Opened False and is
                ' labelled Closed.
                For nDevIndex = 0 To 4
                    Dim nError As UInt32
                    nError = ZCOMA_Open(nKeyValue, nDevIndex, 0)
                    If nError = 0 Then
                        ZCOMA_Close(nKeyValue, nDevIndex)

                        Dim treeNodeDevice As New TreeNode("Device_" + nDevIndex.ToString())

                        Dim nodedata As TreeNodeData_Device

                        nodedata.form_Device = Nothing
                        nodedata.Opened = False
                        nodedata.DevIndex = nDevIndex

                        treeNodeDevice.Tag = nodedata

                        treeNodeDevType.Nodes.Add(treeNodeDevice)

                        ' 
                        '添加右键菜单
                        '
                        Dim contextMenu As ContextMenuStrip
                        contextMenu = New ContextMenuStrip()
                        Dim menuItem As ToolStripMenuItem
                        menuItem = New ToolStripMenuItem("打开", Nothing, New EventHandler(AddressOf menuOpenDevice_Click))
                        contextMenu.Items.Add(menuItem)
                        menuItem = New ToolStripMenuItem("关闭", Nothing, New EventHandler(AddressOf menuCloseDevice_Click))
                        contextMenu.Items.Add(menuItem)
                        treeNodeDevice.ContextMenuStrip = contextMenu

                        '
                        '在设备节点下创建通道节点
                        '
                        Dim nChIndex As UInt32
                        For nChIndex = 0 To nChannels - 1
                            ' Every channel starts with the same label; UpdateControls rebuilds it
                            ' as Channel_ plus ChIndex on its next pass.
                            Dim treeNodeChannel As New TreeNode("Channel_0")

                            Dim nodedatachannel As New TreeNodeData_Channel
                            nodedatachannel.form_Channel = Nothing
                            ' &HFFFFFFFF marks a channel with no initialized handle;
                            ' UpdateControls, the uninit handler and OnStopCanopen all compare
                            ' against or reset to this value.
                            nodedatachannel.hChannel = &HFFFFFFFFUI
                            nodedatachannel.ChIndex = nChIndex
                            ' A default baud rate is filled in here, but menuInitChannel_Click
                            ' replaces the whole Config with the dialog's result before
                            ' ZCOMA_Init.
                            nodedatachannel.Config.dwBaudrate = 125

                            treeNodeChannel.Tag = nodedatachannel

                            treeNodeDevice.Nodes.Add(treeNodeChannel)

                            '
                            '添加右键菜单
                            '
                            Dim contextMenuChannel As ContextMenuStrip
                            contextMenuChannel = New ContextMenuStrip()
                            Dim menuItemChannel As ToolStripMenuItem
                            menuItemChannel = New ToolStripMenuItem("打开", Nothing, New EventHandler(AddressOf menuInitChannel_Click))
                            contextMenuChannel.Items.Add(menuItemChannel)
                            menuItemChannel = New ToolStripMenuItem("关闭", Nothing, New EventHandler(AddressOf menuUninitChannel_Click))
                            contextMenuChannel.Items.Add(menuItemChannel)

                            contextMenuChannel.Items.Add(New ToolStripSeparator())

                            menuItemChannel = New ToolStripMenuItem("添加从站", Nothing, New EventHandler(AddressOf menuAddNode_Click))
                            contextMenuChannel.Items.Add(menuItemChannel)

                            treeNodeChannel.ContextMenuStrip = contextMenuChannel

                        Next
                    End If

                Next nDevIndex
            End If
        Next
    End Sub

    Private Sub menuOpenDevice_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Relies on a right click having set SelectedNode to this device node; its Parent is the
        ' device type node that holds DevType.
        Dim treeNodeDevice As TreeNode = treeView_DevList.SelectedNode
        Dim nodedata As TreeNodeData_Device = CType(treeNodeDevice.Tag, TreeNodeData_Device)
        Dim treeNodeDevType As TreeNode = treeNodeDevice.Parent
        Dim nodedatatype As TreeNodeData_DevType = CType(treeNodeDevType.Tag, TreeNodeData_DevType)

        Dim nError As UInt32
        nError = ZCOMA_Open(nodedatatype.DevType, nodedata.DevIndex, 0)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_Open", nError)
        Else
            ' Opened is changed on the record read from Tag and written back on the next line,
            ' since UpdateControls reads state only from Tag; that pass then creates and shows the
            ' device form.
            nodedata.Opened = True
            treeNodeDevice.Tag = nodedata
            UpdateControls()
        End If
    End Sub

    Private Sub menuCloseDevice_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim treeNodeDevice As TreeNode = treeView_DevList.SelectedNode
        Dim nodedata As TreeNodeData_Device = CType(treeNodeDevice.Tag, TreeNodeData_Device)
        Dim treeNodeDevType As TreeNode = treeNodeDevice.Parent
        Dim nodedatatype As TreeNodeData_DevType = CType(treeNodeDevType.Tag, TreeNodeData_DevType)

        Dim nError As UInt32
        nError = ZCOMA_Close(nodedatatype.DevType, nodedata.DevIndex)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_Close", nError)
        Else
            nodedata.Opened = False
            treeNodeDevice.Tag = nodedata

            ' After a successful close, the still-selected device node's channels are reset to the
            ' closed handle value and their slave nodes removed, so no channel or slave form stays
            ' tied to the closed device.
            OnStopCanopen()

            UpdateControls()
        End If
    End Sub

    Private Sub menuInitChannel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim treeNodeChannel As TreeNode = treeView_DevList.SelectedNode
        Dim nodedatachannel As TreeNodeData_Channel = CType(treeNodeChannel.Tag, TreeNodeData_Channel)
        Dim treeNodeDevice As TreeNode = treeNodeChannel.Parent
        ' The device and type records are reached through two Parent links; the device record
        ' gives DevIndex and the type record gives DevType for ZCOMA_Init.
        Dim nodedatadevice As TreeNodeData_Device = treeNodeDevice.Tag
        Dim treeNodeDevType As TreeNode = treeNodeDevice.Parent
        Dim nodedatatype As TreeNodeData_DevType = treeNodeDevType.Tag

        Dim form_InitCfg As New Form_InitCfg
        ' Cancel leaves the channel untouched: no call is made and Tag is not changed.
        If (System.Windows.Forms.DialogResult.Cancel = form_InitCfg.ShowDialog()) Then
            Exit Sub
        End If

        nodedatachannel.Config = form_InitCfg.GetInitCfg()

        Dim nError As UInt32
        ' The channel's config and index go to ZCOMA_Init together with hChannel. Only when it
        ' returns 0 is the record, with hChannel as left after the call, written back;
        ' UpdateControls shows the channel as opened when hChannel differs from &HFFFFFFFF.
        nError = ZCOMA_Init(nodedatatype.DevType, nodedatadevice.DevIndex, nodedatachannel.ChIndex, nodedatachannel.Config, nodedatachannel.hChannel)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_Init", nError)
        Else
            treeNodeChannel.Tag = nodedatachannel
            UpdateControls()
        End If
    End Sub

    Private Sub menuUninitChannel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim treeNodeChannel As TreeNode = treeView_DevList.SelectedNode
        Dim nodedatachannel As TreeNodeData_Channel = CType(treeNodeChannel.Tag, TreeNodeData_Channel)

        Dim nError As UInt32
        ' Uninit uses only the stored handle. On success the handle goes back to &HFFFFFFFF, which
        ' makes UpdateControls label the channel Closed and close its form.
        nError = ZCOMA_Uninit(nodedatachannel.hChannel)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_Uninit", nError)
        Else
            nodedatachannel.hChannel = &HFFFFFFFFUI
            treeNodeChannel.Tag = nodedatachannel
            UpdateControls()
        End If
    End Sub

    Private Sub menuAddNode_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim treeNodeChannel As TreeNode = treeView_DevList.SelectedNode
        Dim nodedatachannel As TreeNodeData_Channel = CType(treeNodeChannel.Tag, TreeNodeData_Channel)
        Dim treeNodeDevice As TreeNode = treeNodeChannel.Parent
        Dim nodedatadevice As TreeNodeData_Device = treeNodeDevice.Tag
        Dim treeNodeDevType As TreeNode = treeNodeDevice.Parent
        Dim nodedatatype As TreeNodeData_DevType = treeNodeDevType.Tag

        Dim form_AddNode As New Form_AddNode
        If (System.Windows.Forms.DialogResult.Cancel = form_AddNode.ShowDialog()) Then
            Exit Sub
        End If

        Dim slaveConfig As ZCOMA_NODECONFIG
        slaveConfig = form_AddNode.GetNodeConfig()

        Dim nError As UInt32
        ' The slave is registered on the channel's stored handle. The tree node is added only when
        ' this returns 0, so a failed call leaves the tree unchanged.
        nError = ZCOMA_AddNode(nodedatachannel.hChannel, slaveConfig)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_AddNode", nError)
        Else
            ' The label uses the slave's node ID, and the whole config is kept in the record so
            ' menuRemoveNode_Click can pass dwNodeID back to ZCOMA_RemoveNode.
            Dim treeNodeSlave As New TreeNode("Node_" + slaveConfig.dwNodeID.ToString())

            Dim nodedata As TreeNodeData_Slave

            nodedata.form_Slave = Nothing
            ' Initialized True with no form makes the next UpdateControls pass create a Form_Slave
            ' for this node.
            nodedata.Initialized = True
            nodedata.Config = slaveConfig

            treeNodeSlave.Tag = nodedata

            treeNodeChannel.Nodes.Add(treeNodeSlave)

            ' 
            '添加右键菜单
            '
            Dim contextMenu As ContextMenuStrip
            contextMenu = New ContextMenuStrip()
            Dim menuItem As ToolStripMenuItem
            menuItem = New ToolStripMenuItem("删除从站", Nothing, New EventHandler(AddressOf menuRemoveNode_Click))
            contextMenu.Items.Add(menuItem)
            treeNodeSlave.ContextMenuStrip = contextMenu

            UpdateControls()
        End If

    End Sub

    Private Sub menuRemoveNode_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim treeNodeSlave As TreeNode = treeView_DevList.SelectedNode
        Dim nodedata As TreeNodeData_Slave = CType(treeNodeSlave.Tag, TreeNodeData_Slave)
        Dim treeNodeChannel As TreeNode = treeNodeSlave.Parent
        Dim nodedatachannel As TreeNodeData_Channel = CType(treeNodeChannel.Tag, TreeNodeData_Channel)
        Dim treeNodeDevice As TreeNode = treeNodeChannel.Parent
        Dim nodedatadevice As TreeNodeData_Device = treeNodeDevice.Tag
        Dim treeNodeDevType As TreeNode = treeNodeDevice.Parent
        Dim nodedatatype As TreeNodeData_DevType = treeNodeDevType.Tag


        Dim nError As UInt32
        ' Removal is keyed by the node ID stored when the slave was added, using the parent
        ' channel's handle.
        nError = ZCOMA_RemoveNode(nodedatachannel.hChannel, nodedata.Config.dwNodeID)
        If nError <> 0 Then
            ZCOMA_ShowError("ZCOMA_RemoveNode", nError)
        Else
            nodedata.Initialized = False
            treeNodeSlave.Tag = nodedata

            UpdateControls()

            nodedata.form_Slave.Close()
            treeNodeChannel.Nodes.Remove(treeNodeSlave)
        End If
    End Sub

    Private Sub Reposition(ByVal form As Form)
        ' Using GWL_STYLE (-16), the form's style is replaced by WS_CHILD alone. SetParent then
        ' makes it a child window of this form, so it is drawn inside the main window.
        SetWindowLongA(CType(form.Handle.ToInt32(), UInt32), -16, &H40000000UI)
        SetParent(CType(form.Handle.ToInt32(), UInt32), CType(Handle.ToInt32(), UInt32))
        ' Location is now relative to the main form's client area, so matching panel_Frame's
        ' location and size lays the child form over the panel.
        form.Location = panel_Frame.Location
        form.Width = panel_Frame.Width
        form.Height = panel_Frame.Height
    End Sub


    ''' <summary>
    ''' Rebuilds labels and detail forms for every node from their Tag records in a nested walk:
    ''' each level starts at Nodes(0) and follows NextNode until Nothing. Each pass shows the
    ''' selected node's form and hides the forms of the other open nodes it visits, keeping them
    ''' alive.
    ''' </summary>
    Private Sub UpdateControls()
        '
        '遍历所有设备，更新界面状态
        '
        Dim treeNode As TreeNode
        Dim treeNodeDevice As TreeNode
        Dim treeNodeChannel As TreeNode
        Dim treeNodeSlave As TreeNode
        ' Captured once so every level compares against the same selection.
        Dim treeNodeSelected As TreeNode = treeView_DevList.SelectedNode
        treeNode = If(treeView_DevList.Nodes.Count() <> 0, treeView_DevList.Nodes(0), Nothing)
        While Not (treeNode Is Nothing)
            Dim nodedatatype As TreeNodeData_DevType = treeNode.Tag
            If treeNode.Nodes.Count() <> 0 Then
                treeNodeDevice = treeNode.Nodes(0)
                While Not (treeNodeDevice Is Nothing)
                    Dim nodedatadevice As TreeNodeData_Device = CType(treeNodeDevice.Tag, TreeNodeData_Device)

                    Dim text As String
                    text = "Device_" + nodedatadevice.DevIndex.ToString()
                    If nodedatadevice.Opened Then
                        treeNodeDevice.Text = text + "(Opened)"

                        ' The device form is created on the first pass that sees the device
                        ' opened, using its type and index, and reused on later passes.
                        If nodedatadevice.form_Device Is Nothing Then
                            Dim initDevice As DeviceData
                            initDevice.DevType = nodedatatype.DevType
                            initDevice.DevIndex = nodedatadevice.DevIndex
                            nodedatadevice.form_Device = New Form_Device(initDevice)
                            Reposition(nodedatadevice.form_Device)
                        End If

                        If treeNodeSelected Is treeNodeDevice Then
                            nodedatadevice.form_Device.Show()
                        Else
                            nodedatadevice.form_Device.Hide()
                        End If

                    Else
                        treeNodeDevice.Text = text + "(Closed)"

                        ' A closed device drops its form, so reopening it later builds a fresh
                        ' one.
                        If Not (nodedatadevice.form_Device Is Nothing) Then
                            nodedatadevice.form_Device.Close()
                            nodedatadevice.form_Device = Nothing
                        End If

                    End If
                    ' Written back because form_Device may have just been created or cleared on
                    ' this record.
                    treeNodeDevice.Tag = nodedatadevice

                    If treeNodeDevice.Nodes.Count() <> 0 Then
                        treeNodeChannel = treeNodeDevice.Nodes(0)
                        While Not (treeNodeChannel Is Nothing)
                            Dim nodedatachannel As TreeNodeData_Channel = CType(treeNodeChannel.Tag, TreeNodeData_Channel)

                            text = "Channel_" + nodedatachannel.ChIndex.ToString()
                            ' The &HFFFFFFFF value decides the channel's state; any other handle
                            ' counts as opened.
                            If nodedatachannel.hChannel <> &HFFFFFFFFUI Then
                                treeNodeChannel.Text = text + "(Opened)"

                                If nodedatachannel.form_Channel Is Nothing Then
                                    Dim initChannel As ChannelData
                                    initChannel.DevType = nodedatatype.DevType
                                    initChannel.DevIndex = nodedatadevice.DevIndex
                                    initChannel.ChIndex = nodedatachannel.ChIndex
                                    initChannel.hChannel = nodedatachannel.hChannel
                                    ' The channel form receives the handle current at creation;
                                    ' while the form exists, later passes do not pass it a new
                                    ' one.
                                    nodedatachannel.form_Channel = New Form_Channel(initChannel)
                                    Reposition(nodedatachannel.form_Channel)
                                End If

                                If treeNodeSelected Is treeNodeChannel Then
                                    nodedatachannel.form_Channel.Show()
                                Else
                                    nodedatachannel.form_Channel.Hide()
                                End If
                            Else
                                treeNodeChannel.Text = text + "(Closed)"

                                If Not (nodedatachannel.form_Channel Is Nothing) Then
                                    nodedatachannel.form_Channel.Close()
                                    nodedatachannel.form_Channel = Nothing
                                End If
                            End If
                            ' Written back so the created or cleared form_Channel is kept for the
                            ' next pass.
                            treeNodeChannel.Tag = nodedatachannel

                            If treeNodeChannel.Nodes.Count() <> 0 Then
                                treeNodeSlave = treeNodeChannel.Nodes(0)
                                While Not (treeNodeSlave Is Nothing)
                                    Dim nodedataslave As TreeNodeData_Slave = CType(treeNodeSlave.Tag, TreeNodeData_Slave)

                                    If nodedataslave.Initialized Then
                                        If nodedataslave.form_Slave Is Nothing Then
                                            Dim initSlave As SlaveData
                                            initSlave.hChannel = nodedatachannel.hChannel
                                            initSlave.Config = nodedataslave.Config
                                            ' The slave form gets the parent channel's handle and
                                            ' the slave's config.
                                            nodedataslave.form_Slave = New Form_Slave(initSlave)
                                            Reposition(nodedataslave.form_Slave)
                                        End If

                                        If treeNodeSelected Is treeNodeSlave Then
                                            nodedataslave.form_Slave.Show()
                                        Else
                                            nodedataslave.form_Slave.Hide()
                                        End If

                                    Else
                                        If nodedataslave.form_Slave Is Nothing Then
                                            nodedataslave.form_Slave.Close()
                                            nodedataslave.form_Slave = Nothing
                                        End If

                                    End If

                                    ' Stored back so the slave's form reference persists between
                                    ' passes.
                                    treeNodeSlave.Tag = nodedataslave

                                    treeNodeSlave = treeNodeSlave.NextNode
                                End While
                            End If

                            treeNodeChannel = treeNodeChannel.NextNode
                        End While
                    End If

                    treeNodeDevice = treeNodeDevice.NextNode
                End While
            End If

            treeNode = treeNode.NextNode
        End While

    End Sub

    ''' <summary>
    ''' Sets the dialog result before closing so a caller using ShowDialog can read OK.
    ''' </summary>
    Private Sub button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Ok.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any selection change reruns UpdateControls, which swaps the visible detail form to the newly
    ''' selected node's.
    ''' </summary>
    Private Sub treeView_DevList_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeView_DevList.AfterSelect
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Resets every channel under the selected node to the closed handle, deletes all of its slave
    ''' nodes and closes their forms, then lets UpdateControls close the channel forms. It expects
    ''' SelectedNode to be a device node with at least one child.
    ''' </summary>
    Public Sub OnStopCanopen()
        Dim treeNode As TreeNode
        Dim treeNodeChannel As TreeNode
        treeNode = treeView_DevList.SelectedNode()
        Dim nodechannel As New TreeNodeData_Channel
        Dim nodeslave As New TreeNodeData_Slave

        ' Channels are walked by NextNode, while slaves are removed from the front with Nodes(0)
        ' until none remain, so removal never skips a node.
        treeNodeChannel = treeNode.Nodes(0)
        While Not (treeNodeChannel Is Nothing)

            nodechannel = treeNodeChannel.Tag
            nodechannel.hChannel = &HFFFFFFFFUI
            treeNodeChannel.Tag = nodechannel

            While treeNodeChannel.Nodes.Count() <> 0
                Dim treeNodeSlave As TreeNode

                treeNodeSlave = treeNodeChannel.Nodes(0)
                nodeslave = treeNodeSlave.Tag
                ' Tag is cleared before removal; the local nodeslave still holds form_Slave for
                ' closing below.
                treeNodeSlave.Tag = Nothing

                treeNodeChannel.Nodes.Remove(treeNodeSlave)

                If Not (nodeslave.form_Slave Is Nothing) Then
                    nodeslave.form_Slave.Close()
                    nodeslave.form_Slave = Nothing
                End If
            End While

            treeNodeChannel = treeNodeChannel.NextNode
        End While

        ' With each hChannel now &HFFFFFFFF, this pass labels the channels Closed and closes their
        ' forms.
        UpdateControls()

    End Sub
    
    ' 右键选择node
    Private Sub treeView_DevList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeView_DevList.Click
        ' The Click event's arguments are treated as mouse arguments to learn which button was
        ' pressed and where.
        Dim mouseEvent As System.Windows.Forms.MouseEventArgs
        mouseEvent = CType(e, MouseEventArgs)

        If (mouseEvent.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' Selecting the node under the cursor makes the context-menu handlers, which all read
            ' SelectedNode, act on the clicked node; it also fires AfterSelect, so UpdateControls
            ' runs.
            treeView_DevList.SelectedNode = treeView_DevList.GetNodeAt(mouseEvent.Location)
        End If

    End Sub

End Class
