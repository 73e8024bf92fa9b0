''' <summary>
''' UI tests for the channel node and the slave page. They cover opening and closing a channel,
''' adding and removing slave 64, SDO transfers, node states and receive PDOs. Most tests start from
''' Driver.Network. SetState works on the slave page's first tab and RxPdoRows on its second. Each
''' click returns the last message box text, so Nothing marks success.
''' </summary>
Public Class SlaveTests
    Implements IDisposable

    Private ReadOnly ui As New Driver

    Public Sub Dispose() Implements IDisposable.Dispose
        ui.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up any control on the slave page's first tab by name; used for text boxes and the
    ''' status combo box alike.
    ''' </summary>
    Private Function Text(name As String) As Control
        Return Driver.Find(Of Control)(ui.SlavePage(), name)
    End Function

    ''' <summary>
    ''' Index 0 gives SLAVESTATUS_WORK and index 1 gives SLAVESTATUS_STOP, as
    ''' SetNodeStateThenGetStatus shows.
    ''' </summary>
    Private Sub SetState(index As Integer)
        Driver.Find(Of ComboBox)(ui.SlavePage(), "comboBox_NodeState").SelectedIndex = index
        Assert.Null(ui.Click(ui.SlavePage(), "button_SetNodeState"))
    End Sub

    Private Function RxPdoRows() As String()
        Dim list As ListView = Driver.Find(Of ListView)(ui.SlavePage(1), "listView_RxPdoData")
        ' Reads only the second column, for example "ID=0x1c0, Data=7f ".
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub OpenAndCloseChannel()
        ui.Menu(ui.Device(), "打开")
        Assert.Null(ui.Menu(ui.Channel(), "打开", AddressOf Driver.Ok))
        Assert.Equal("Channel_0(Opened)", ui.Channel().Text)
        Assert.True(ui.ChannelPage().Visible)
        ' A second open reports ERR_CHANNELOPENED once its dialog is confirmed.
        Assert.Equal("ZCOMA_Init: ERR_CHANNELOPENED", ui.Menu(ui.Channel(), "打开", AddressOf Driver.Ok))

        Assert.Null(ui.Menu(ui.Channel(), "关闭"))
        Assert.Equal("Channel_0(Closed)", ui.Channel().Text)
        Assert.Null(ui.ChannelPage())
        ' Once the channel is closed, another close reports ERR_INVALIDHANDLE.
        Assert.Equal("ZCOMA_Uninit: ERR_INVALIDHANDLE", ui.Menu(ui.Channel(), "关闭"))
    End Sub

    <Fact>
    Public Sub AddAndRemoveSlave()
        ui.Menu(ui.Device(), "打开")
        ui.Menu(ui.Channel(), "打开", AddressOf Driver.Ok)
        Assert.Null(ui.Menu(ui.Channel(), "添加从站", AddressOf Driver.Ok))
        Assert.Equal("Node_64", ui.Channel().Nodes(0).Text)
        Assert.True(ui.SlavePage().Visible)
        ' Adding node 64 again reports ERR_SLAVEEXIST.
        Assert.Equal("ZCOMA_AddNode: ERR_SLAVEEXIST", ui.Menu(ui.Channel(), "添加从站", AddressOf Driver.Ok))
        Dim shown As String = Nothing
        ui.Menu(ui.Channel(), "添加从站",
                Sub(dialog)
                    Driver.Find(Of TextBox)(dialog, "textBox_NodeId").Text = "x"
                    ' The nested Modal catches the message box raised by the bad ID. The only
                    ' other modal form it may see is the add dialog itself, which stays open until
                    ' Cancel.
                    shown = ui.Modal(Sub() Driver.Ok(dialog), Sub(open) Assert.Same(dialog, open))
                    Driver.Find(Of Button)(dialog, "button_Cancel").PerformClick()
                End Sub)
        Assert.Equal("数据为空或格式不正确", shown)
        ' The refused and then cancelled add leaves just the one node.
        Assert.Equal(1, ui.Channel().Nodes.Count)

        Assert.Null(ui.Menu(ui.Channel().Nodes(0), "删除从站"))
        Assert.Equal(0, ui.Channel().Nodes.Count)
    End Sub

    <Fact>
    Public Sub CloseBoardWithSlave()
        ui.Network()
        Dim page As Form_Slave = ui.SlavePage()
        ' Closing the board also closes the channel, removes the slave and disposes its page.
        Assert.Null(ui.Menu(ui.Device(), "关闭"))
        Assert.Equal(0, ui.Channel().Nodes.Count)
        Assert.Equal("Channel_0(Closed)", ui.Channel().Text)
        Assert.True(page.IsDisposed)
    End Sub

    <Fact>
    Public Sub ChannelStopThenStart()
        ui.Network()
        ' The download happens before the route stops, so the upload after the restart has data to
        ' read.
        ui.Click(ui.SlavePage(), "button_SdoDownload")
        Assert.Null(ui.Click(ui.ChannelPage(), "button_StopRoute"))
        ' With the route stopped, the SDO request fails to send.
        Assert.Equal("ZCOMA_UploadDatabySDO: ERR_SENDFAILED", ui.Click(ui.SlavePage(), "button_SdoUpload"))
        Assert.Null(ui.Click(ui.ChannelPage(), "button_StartRoute"))
        Assert.Null(ui.Click(ui.SlavePage(), "button_SdoUpload"))
    End Sub

    <Fact>
    Public Sub SetNodeStateThenGetStatus()
        ui.Network()
        SetState(0)
        ui.Click(ui.SlavePage(), "button_GetNodeStatus")
        Assert.Equal("SLAVESTATUS_WORK", Text("comboBox_NodeStatus").Text)
        SetState(1)
        ui.Click(ui.SlavePage(), "button_GetNodeStatus")
        Assert.Equal("SLAVESTATUS_STOP", Text("comboBox_NodeStatus").Text)
        ' In the STOP state the SDO download times out.
        Assert.Equal("ZCOMA_DownloadDatabySDO: ERR_TIMEOUT", ui.Click(ui.SlavePage(), "button_SdoDownload"))
    End Sub

    <Fact>
    Public Sub SdoDownloadThenUpload()
        ui.Network()
        Assert.Null(ui.Click(ui.SlavePage(), "button_SdoDownload"))
        ' Cleared first, so the bytes shown afterwards must come from the upload.
        Text("textBox_SdoData").Text = ""
        Assert.Null(ui.Click(ui.SlavePage(), "button_SdoUpload"))
        Assert.Equal("f4 01 ", Text("textBox_SdoData").Text)

        Text("textBox_SdoSubIndex").Text = "06"
        ' Subindex 06 has no data to upload.
        Assert.Equal("ZCOMA_UploadDatabySDO: ERR_NODATA", ui.Click(ui.SlavePage(), "button_SdoUpload"))
    End Sub

    <Fact>
    Public Sub ReceivePdoListedThenRemoved()
        ui.Network()
        SetState(0)
        Assert.Null(ui.Click(ui.SlavePage(1), "button_InstallRxPdo"))
        Assert.Null(ui.Click(ui.SlavePage(1), "button_SendTxPdo"))
        ui.Pump()
        Assert.Equal({"ID=0x1c0, Data=7f "}, RxPdoRows())

        Dim installed As ListBox = Driver.Find(Of ListBox)(ui.SlavePage(1), "listBox_InstalledRxPdo")
        installed.SelectedIndex = 0
        Assert.Null(ui.Click(ui.SlavePage(1), "button_RemoveRxPdo"))
        ' The selected receive PDO is removed from the installed list.
        Assert.Equal(0, installed.Items.Count)
        ui.Click(ui.SlavePage(1), "button_SendTxPdo")
        ui.Pump()
        ' The earlier row stays, and no new row arrives for the removed PDO.
        Assert.Equal(1, RxPdoRows().Length)
    End Sub

    <Fact>
    Public Sub RemotePdoAnsweredWithLastData()
        ui.Network()
        SetState(0)
        ui.Click(ui.SlavePage(1), "button_InstallRxPdo")
        Driver.Find(Of ListBox)(ui.SlavePage(1), "listBox_InstalledRxPdo").SelectedIndex = 0
        Assert.Null(ui.Click(ui.SlavePage(1), "button_SendRemotePdo"))
        ' No data has been sent yet, so the remote request adds no row.
        Assert.Empty(RxPdoRows())

        ui.Click(ui.SlavePage(1), "button_SendTxPdo")
        ui.Click(ui.SlavePage(1), "button_ClearRxPdoData")
        Assert.Null(ui.Click(ui.SlavePage(1), "button_SendRemotePdo"))
        ' After 7f is sent and the list cleared, the remote request is answered with that last
        ' data.
        Assert.Equal({"ID=0x1c0, Data=7f "}, RxPdoRows())
    End Sub

    <Fact>
    Public Sub PagesRefuseMissingInput()
        ui.Network()
        Text("textBox_SdoData").Text = "f4 0"
        ' An odd digit count is refused, as "01 2" is in HexTests.
        Assert.Equal("数据为空或格式不正确", ui.Click(ui.SlavePage(), "button_SdoDownload"))
        ' No state has been chosen in the box, so setting one is refused.
        Assert.Equal("请选择需要设置的设备状态", ui.Click(ui.SlavePage(), "button_SetNodeState"))
        ui.Click(ui.SlavePage(1), "button_InstallRxPdo")
        ' Installing does not select the entry, so both removal and the remote send ask for a
        ' selection.
        Assert.Equal("请选择要注销的PDO", ui.Click(ui.SlavePage(1), "button_RemoveRxPdo"))
        Assert.Equal("请选择要发送的PDO", ui.Click(ui.SlavePage(1), "button_SendRemotePdo"))
    End Sub
End Class
