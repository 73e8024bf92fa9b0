''' <summary>
''' UI tests for the channel page: SYNC installation and removal, time stamps, the event callback
''' list and the emergency list. Each test builds the network through Driver.Network. PdoLoop then
''' loops PDO 1c0 from the slave back into its own receive list. Results come from the message box
''' text that Click returns (Nothing for none) and from list rows flattened by Rows.
''' </summary>
Public Class ChannelTests
    Implements IDisposable

    Private ReadOnly ui As New Driver

    Public Sub Dispose() Implements IDisposable.Dispose
        ui.Dispose()
    End Sub

    ''' <summary>
    ''' Flattens a list view into one string per row: every column after the first, joined with ":
    ''' ". An emergency row whose second column is 40 therefore reads "40: 错误代码...".
    ''' </summary>
    Private Function Rows(page As Form, list As String) As String()
        Return Driver.Find(Of ListView)(page, list).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(": ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(c) c.Text))).ToArray()
    End Function

    ''' <summary>Slave 64 made operational with receive PDO 1c0 installed, and 7f sent on 240.</summary>
    Private Sub PdoLoop()
        ' Index 0 of the state box is the state that SlaveTests shows leads to SLAVESTATUS_WORK,
        ' so the PDO can be sent and received.
        Driver.Find(Of ComboBox)(ui.SlavePage(), "comboBox_NodeState").SelectedIndex = 0
        ui.Click(ui.SlavePage(), "button_SetNodeState")
        ui.Click(ui.SlavePage(1), "button_InstallRxPdo")
        ui.Click(ui.SlavePage(1), "button_SendTxPdo")
    End Sub

    <Fact>
    Public Sub SyncResendsPdoUntilRemoved()
        ui.Network()
        PdoLoop()
        Driver.Find(Of TextBox)(ui.ChannelPage(), "textBox_CycleTm").Text = ""
        ' An empty cycle time is refused with the empty-or-badly-formatted message, and no SYNC is
        ' installed.
        Assert.Equal("数据为空或格式不正确", ui.Click(ui.ChannelPage(), "button_InstallSync"))
        Driver.Find(Of TextBox)(ui.ChannelPage(), "textBox_CycleTm").Text = "50"
        Assert.Null(ui.Click(ui.ChannelPage(), "button_InstallSync"))
        ui.SlavePage(1)
        ' At a 50 ms cycle, 400 ms of pumping allows about 8 cycles; the range 5 to 12 absorbs
        ' timer jitter.
        ui.Pump(400)
        Assert.InRange(Rows(ui.SlavePage(1), "listView_RxPdoData").Length, 5, 12)

        Assert.Null(ui.Click(ui.ChannelPage(), "button_RemoveSync"))
        ' The second removal finds no SYNC installed and reports ERR_INVALIDPARAM.
        Assert.Equal("ZCOMA_RemoveSYNC: ERR_INVALIDPARAM", ui.Click(ui.ChannelPage(), "button_RemoveSync"))
        ui.Click(ui.SlavePage(1), "button_ClearRxPdoData")
        ui.Pump(200)
        ' The list still being empty after another 200 ms shows the PDO is no longer resent.
        Assert.Empty(Rows(ui.SlavePage(1), "listView_RxPdoData"))
    End Sub

    <Fact>
    Public Sub TimeStampSentOnlyOnTheBus()
        ui.Network()
        Assert.Null(ui.Click(ui.ChannelPage(), "button_SendTimeStamp"))
        ui.Click(ui.ChannelPage(), "button_StopRoute")
        ' With the route stopped, the time stamp fails to send.
        Assert.Equal("ZCOMA_SendTimeStamp: ERR_SENDFAILED", ui.Click(ui.ChannelPage(), "button_SendTimeStamp"))
    End Sub

    <Fact>
    Public Sub CallbackListsPdoAndEmergency()
        ui.Network()
        ' Ticked before PdoLoop so that the looped PDO is recorded as an event.
        Driver.Find(Of CheckBox)(ui.ChannelPage(), "checkBox_SetEventCallback").Checked = True
        PdoLoop()
        ui.Click(ui.DevicePage(), "button_StopCANopen")
        ui.Pump(200)
        ' Node ID 40 is 64 in hex; stopping the master adds the emergency after the PDO.
        Assert.Equal({"收到PDO: 节点ID: 40, PDO-ID: 1c0, 长度: 1, 数据: 7f ",
                      "收到紧急数据: 节点ID: 40, 错误代码: 8130, 错误寄存器: 11, 自定义错误码: 00 00 00 00 00 "},
                     Rows(ui.ChannelPage(), "listView_Events"))

        ui.Click(ui.ChannelPage(), "button_ClearEventList")
        Assert.Empty(Rows(ui.ChannelPage(), "listView_Events"))
    End Sub

    <Fact>
    Public Sub EmergencyListedAfterMasterStops()
        ui.Network()
        ui.Click(ui.DevicePage(), "button_StopCANopen")
        Dim page As Form_Channel = ui.ChannelPage()
        ui.Pump(300)
        ' The page is held in a local, so both switches toggle the same form.
        Assert.Null(ui.Click(page, "Button_SwitchEventList"))
        Assert.True(Driver.Find(Of ListView)(page, "ListView_EmData").Visible)
        Assert.False(Driver.Find(Of ListView)(page, "listView_Events").Visible)
        ' Node 40's emergency appears in the emergency list, which is shown only after the switch.
        Assert.Equal({"40: 错误代码: 8130, 错误寄存器: 11, 自定义错误码: 00 00 00 00 00 "}, Rows(page, "ListView_EmData"))

        ui.Click(page, "Button_SwitchEventList")
        Assert.True(Driver.Find(Of ListView)(page, "listView_Events").Visible)
    End Sub
End Class
