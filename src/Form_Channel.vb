' Drives one device channel, whose handle comes from the ChannelData passed to the constructor.
' Buttons call the ZCOMA functions for SYNC, time stamps and routing, and any nonzero return is
' shown through ZCOMA_ShowError. Events reach the form in two ways. A registered callback copies
' PDO and emergency structures into synchronized queues and posts WM_UPDATE_EVENT_LIST, and
' DefWndProc then moves both queues into listView_Events on the form's thread. Separately, a 100
' ms timer polls ZCOMA_GetEmergencyData into ListView_EmData, and Button_SwitchEventList chooses
' which list is visible.
Imports System.Runtime.InteropServices

Public Class Form_Channel
    Public Sub New(ByVal channelData As zcoma_ex.ChannelData)
        m_ChannelData = channelData

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '消息
    Const WM_USER = &H400
    ''' <summary>
    ''' WM_USER + &amp;H64 is &amp;H464 (1124), which is in the application-private range, so it
    ''' cannot collide with system messages.
    ''' </summary>
    Const WM_UPDATE_EVENT_LIST As Integer = WM_USER + &H64
    Dim m_ChannelData As zcoma_ex.ChannelData

    ''' <summary>
    ''' Filled in Load and read by the callback, so the library thread never touches Me.Handle.
    ''' Reading Me.Handle from that thread would be a cross-thread control access.
    ''' </summary>
    Private m_Handle As IntPtr
    ' Synchronized, as the callback may enqueue on the library's thread while the form dequeues.
    Dim m_PdoData As Queue = Queue.Synchronized(New Queue)
    Dim m_EmData As Queue = Queue.Synchronized(New Queue)

    Private Sub Form_Channel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Capturing the handle here means it exists before the user can tick
        ' checkBox_SetEventCallback.
        m_Handle = Me.Handle
        listView_Events.Show()
        ListView_EmData.Hide()
        ' The timer starts with the form and keeps polling whether or not the callback is
        ' registered.
        Timer_GetEmData.Enabled = True
        Timer_GetEmData.Interval = 100
        Timer_GetEmData.Start()
    End Sub

    Private Sub button_InstallSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_InstallSync.Click
        Dim ret As UInteger
        Dim syncId, cycleTm As UInteger

        ' The sync ID is read as hex without a 0x prefix, so "80" gives 0x80 = 128. The cycle is
        ' decimal milliseconds. Empty or non-numeric text is refused before the call.
        If Not (UInt32.TryParse(textBox_SyncId.Text, Globalization.NumberStyles.HexNumber, Nothing, syncId) And UInt32.TryParse(textBox_CycleTm.Text, cycleTm)) Then
            MessageBox.Show("数据为空或格式不正确", "Error")
            Exit Sub
        End If
        ' Zero means success, and every other value is passed to ZCOMA_ShowError with the function
        ' name.
        ret = ZCOMA_InstallSYNC(m_ChannelData.hChannel, syncId, cycleTm)
        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_InstallSYNC", ret)
        End If
    End Sub

    Private Sub button_RemoveSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_RemoveSync.Click
        Dim ret As UInteger
        Dim syncId As UInteger
        ' Uses the same hex parsing as the install button, so the ID typed there removes the same
        ' SYNC.
        If Not UInt32.TryParse(textBox_SyncId.Text, Globalization.NumberStyles.HexNumber, Nothing, syncId) Then
            MessageBox.Show("数据为空或格式不正确", "Error")
            Exit Sub
        End If
        ret = ZCOMA_RemoveSYNC(m_ChannelData.hChannel, syncId)
        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_RemoveSYNC", ret)
        End If
    End Sub

    Private Sub button_SendTimeStamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SendTimeStamp.Click
        ' Local time, not UTC, is sent, copied field by field, with milliseconds in 0–999.
        Dim dt As DateTime = DateTime.Now
        Dim timeofday As ZCOMA_TIMEOFDAY
        timeofday.dwYear = dt.Year
        timeofday.dwMonth = dt.Month
        timeofday.dwDay = dt.Day
        timeofday.dwHour = dt.Hour
        timeofday.dwMinute = dt.Minute
        timeofday.dwSecond = dt.Second
        timeofday.dwMilliSecond = dt.Millisecond
        Dim ret As UInt32
        ret = ZCOMA_SendTimeStamp(m_ChannelData.hChannel, timeofday)

        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_SendTimeStamp", ret)
        End If
    End Sub

    ''' <summary>
    ''' Only queues the data and posts WM_UPDATE_EVENT_LIST, so controls are filled in DefWndProc on
    ''' the form's thread. EVENT_RECV_PDO and EVENT_RECV_EMDATA both return 1. Any other event
    ''' returns 0.
    ''' </summary>
    Function EventCallback(ByVal EventId As UInt32, ByVal pBuf As UInt32, ByVal BufLen As UInt32, ByVal UserData As UInt32) As UInt32
        Select Case EventId
            Case EVENT_RECV_PDO
                ' PtrToStructure copies the native buffer into a managed value, so the queued item
                ' no longer depends on pBuf after the callback returns.
                Dim pdoInfo As ZCOMA_PDOINFO = Marshal.PtrToStructure(New IntPtr(pBuf), GetType(ZCOMA_PDOINFO))
                m_PdoData.Enqueue(pdoInfo)
                zcoma_ex.PostMessageA(m_Handle, WM_UPDATE_EVENT_LIST, 0, 0)
                Return 1
            Case EVENT_RECV_EMDATA
                Dim errInfo As zcoma_ex.ZCOMA_EMINFO = Marshal.PtrToStructure(New IntPtr(pBuf), GetType(zcoma_ex.ZCOMA_EMINFO))
                m_EmData.Enqueue(errInfo)
                zcoma_ex.PostMessageA(m_Handle, WM_UPDATE_EVENT_LIST, 0, 0)
                Return 1
            Case Else
                Return 0
        End Select
    End Function


    ''' <summary>
    ''' Held in a field so the delegate handed to native code stays referenced, and is not garbage
    ''' collected, for the life of the form.
    ''' </summary>
    Dim m_Callback As New zcoma.LPZCOMA_EVENTCB(AddressOf EventCallback)

    Private Sub checkBox_SetEventCallback_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_SetEventCallback.CheckedChanged
        Dim ret As UInteger
        If checkBox_SetEventCallback.Checked Then
            ' The three trailing zero arguments are passed unchanged, so EventCallback receives
            ' whatever user data the library returns for them.
            ret = ZCOMA_SetEventCallback(m_ChannelData.hChannel, m_Callback, 0, 0, 0)
        Else
            ' Passing Nothing replaces the registered callback with no delegate.
            ret = ZCOMA_SetEventCallback(m_ChannelData.hChannel, Nothing, 0, 0, 0)
        End If
        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_SetEventCallback", ret)
        End If

    End Sub

    Private Sub button_ClearEventList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ClearEventList.Click
        ' Emptying the queues first drops items not yet drained, so a pending WM_UPDATE_EVENT_LIST
        ' adds nothing after the clear. Row numbering restarts at 0 because it comes from
        ' Items.Count.
        m_PdoData.Clear()
        m_EmData.Clear()
        listView_Events.Items.Clear()
        ListView_EmData.Items.Clear()
    End Sub

    ''' <summary>
    ''' Messages not handled by WndProc end up here, which is where the posted custom message is
    ''' caught.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_UPDATE_EVENT_LIST

                ' Each message drains everything queued, so several posts coalesce into one update
                ' and later posts find empty queues.
                Do While m_PdoData.Count <> 0
                    Dim pdoInfo As ZCOMA_PDOINFO = CType(m_PdoData.Dequeue(), ZCOMA_PDOINFO)
                    Dim itemIndex As Integer
                    ' The index equals the count before the add, so it addresses the new row; with
                    ' 3 rows present, the new row is labelled "3" and is Items(3).
                    itemIndex = listView_Events.Items.Count()
                    listView_Events.Items.Add(itemIndex.ToString)

                    listView_Events.Items.Item(itemIndex).SubItems.Add("收到PDO")
                    ' Values are lowercase hex without a prefix, and only the first bPDODataLen
                    ' bytes of bPDOData are shown.
                    listView_Events.Items.Item(itemIndex).SubItems.Add("节点ID: " + pdoInfo.dwNodeID.ToString("x") _
                                                                       + ", PDO-ID: " + pdoInfo.dwPDOID.ToString("x") _
                                                                       + ", 长度: " + pdoInfo.bPDODataLen.ToString("x") _
                                                                       + ", 数据: " + zcoma_ex.ZCOMA_BytesToHexString(pdoInfo.bPDOData, pdoInfo.bPDODataLen))
                    listView_Events.EnsureVisible(itemIndex)
                Loop


                ' All queued PDOs are listed before the emergency entries of the same batch, so
                ' rows are not in strict arrival order across the two kinds.
                Do While m_EmData.Count <> 0

                    Dim errInfo As zcoma_ex.ZCOMA_EMINFO = CType(m_EmData.Dequeue(), zcoma_ex.ZCOMA_EMINFO)
                    Dim itemIndex As Integer
                    itemIndex = listView_Events.Items.Count()
                    listView_Events.Items.Add(itemIndex.ToString)

                    listView_Events.Items.Item(itemIndex).SubItems.Add("收到紧急数据")
                    ' Exactly 5 additional error bytes are always printed, whatever their content.
                    listView_Events.Items.Item(itemIndex).SubItems.Add("节点ID: " + errInfo.NodeId.ToString("x") _
                                                                       + ", 错误代码: " + errInfo.Data.dwEmErrCode.ToString("x") _
                                                                       + ", 错误寄存器: " + errInfo.Data.dwErrRegCode.ToString("x") _
                                                                       + ", 自定义错误码: " + zcoma_ex.ZCOMA_BytesToHexString(errInfo.Data.bAdditionErr, 5))
                    listView_Events.EnsureVisible(itemIndex)
                Loop


            Case Else
                ' Every other message falls through to the base implementation unchanged.
                MyBase.DefWndProc(m)
        End Select
    End Sub

    Private Sub button_StartRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_StartRoute.Click
        Dim ret As UInteger

        ' Same error handling as the other buttons; the route state itself is not tracked by the
        ' form.
        ret = ZCOMA_StartRoute(m_ChannelData.hChannel)
        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_StartRoute", ret)
        End If
    End Sub

    Private Sub button_StopRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_StopRoute.Click
        Dim ret As UInteger

        ret = ZCOMA_StopRoute(m_ChannelData.hChannel)
        If 0 <> ret Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_StopRoute", ret)
        End If
    End Sub

    Private Sub Timer_GetEmData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_GetEmData.Tick
        Dim emData As ZCOMA_EMDATA
        Dim logicNodeId As UInteger
        ' The loop continues while the call returns 0, so each tick empties everything pending
        ' rather than reading one record per tick.
        Do While (&H0 = ZCOMA_GetEmergencyData(m_ChannelData.hChannel, logicNodeId, emData))
            Dim itemIndex As Integer
            itemIndex = ListView_EmData.Items.Count()
            ListView_EmData.Items.Add(itemIndex.ToString)

            ' The node ID goes in its own column here, unlike listView_Events, where it is part of
            ' the text.
            ListView_EmData.Items.Item(itemIndex).SubItems.Add(logicNodeId.ToString("x"))
            ListView_EmData.Items.Item(itemIndex).SubItems.Add("错误代码: " + emData.dwEmErrCode.ToString("x") _
                                                               + ", 错误寄存器: " + emData.dwErrRegCode.ToString("x") _
                                                               + ", 自定义错误码: " + zcoma_ex.ZCOMA_BytesToHexString(emData.bAdditionErr, 5))
            ListView_EmData.EnsureVisible(itemIndex)
        Loop

    End Sub

    Private Sub Button_SwitchEventList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SwitchEventList.Click
        ' The button text itself is the toggle state, so these literals must match the labels set
        ' below and in the designer exactly.
        If Button_SwitchEventList.Text = "显示紧急数据" Then
            ListView_EmData.Show()
            listView_Events.Hide()
            Button_SwitchEventList.Text = "显示回调数据"
        Else
            ListView_EmData.Hide()
            listView_Events.Show()
            Button_SwitchEventList.Text = "显示紧急数据"
        End If
    End Sub
End Class
