''' <summary>
''' UI tests for the device tree and the device page. They cover the types and nodes listed at
''' start, opening and closing a board, reading board information, and the slave states the master
''' moves through. Menu and Click return the text of the last message box shown, so Nothing stands
''' for success.
''' </summary>
Public Class DeviceTests
    Implements IDisposable

    Private ReadOnly ui As New Driver

    Public Sub Dispose() Implements IDisposable.Dispose
        ui.Dispose()
    End Sub

    <Fact>
    Public Sub StartListsEachTypeWithItsDeviceAndChannels()
        ' Only the text before the first Chr(0) of each type node is compared.
        Dim types = ui.Tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text.Split(Chr(0))(0))
        Assert.Equal({"PCI-5010-P", "USBCAN-E-P"}, types)
        For Each type As TreeNode In ui.Tree.Nodes
            Assert.Equal(1, type.Nodes.Count)
            ui.Tree.SelectedNode = type
            Assert.Equal("Device_0(Closed)", type.Nodes(0).Text)
            ' Each type holds one closed device with two closed channels.
            Assert.Equal({"Channel_0(Closed)", "Channel_1(Closed)"}, type.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Next
    End Sub

    <Fact>
    Public Sub OpenAndCloseBoard()
        ' Scrolled so that the device is the top row, the tree is still walked from its first type.
        ui.Tree.Height = 40
        ui.Tree.ExpandAll()
        ui.Tree.TopNode = ui.Device()
        Assert.Null(ui.Menu(ui.Device(), "打开"))
        ' The node text switches to Opened and the device page is shown.
        Assert.Equal("Device_0(Opened)", ui.Device().Text)
        Assert.True(ui.DevicePage().Visible)
        ' Reopening an open board reports ERR_OPENED.
        Assert.Equal("ZCOMA_Open: ERR_OPENED", ui.Menu(ui.Device(), "打开"))

        Assert.Null(ui.Menu(ui.Device(), "关闭"))
        Assert.Equal("Device_0(Closed)", ui.Device().Text)
        ' Closing clears the device page, so DevicePage returns Nothing.
        Assert.Null(ui.DevicePage())
        ' Closing again reports ERR_NOTOPEN.
        Assert.Equal("ZCOMA_Close: ERR_NOTOPEN", ui.Menu(ui.Device(), "关闭"))
    End Sub

    <Fact>
    Public Sub ReadBoardInfo()
        ui.Menu(ui.Device(), "打开")
        ui.Click(ui.DevicePage(), "button_ReadBoardInfo")
        Dim text As String = Driver.Find(Of TextBox)(ui.DevicePage(), "textBox_BoardInfo").Text
        ' Only the prefix is checked, so text after serial 0001-00 is not compared.
        Assert.StartsWith("硬件版本: 100" & vbCrLf & "固件版本: 100" & vbCrLf & "主站库版本: 100" & vbCrLf & "硬件序列号: 0001-00", text)
    End Sub

    <Fact>
    Public Sub StartAndStopMaster()
        ui.Menu(ui.Device(), "打开")
        ui.Menu(ui.Channel(), "打开", AddressOf Driver.Ok)
        ui.Menu(ui.Channel(), "添加从站", AddressOf Driver.Ok)
        ' Held once and reread after each status query.
        Dim status As ComboBox = Driver.Find(Of ComboBox)(ui.SlavePage(), "comboBox_NodeStatus")
        ui.Click(ui.SlavePage(), "button_GetNodeStatus")
        Assert.Equal("SLAVESTATUS_INIT", status.Text)

        ' Starting the master moves the slave from INIT to PREWORK; stopping it moves the slave to
        ' DISCONNECT.
        Assert.Null(ui.Click(ui.DevicePage(), "button_StartCANopen"))
        ui.Click(ui.SlavePage(), "button_GetNodeStatus")
        Assert.Equal("SLAVESTATUS_PREWORK", status.Text)

        Assert.Null(ui.Click(ui.DevicePage(), "button_StopCANopen"))
        ui.Click(ui.SlavePage(), "button_GetNodeStatus")
        Assert.Equal("SLAVESTATUS_DISCONNECT", status.Text)
    End Sub
End Class
