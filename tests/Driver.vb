<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own forms as Form_Main joins them: tree nodes are selected, their menu
''' items and the pages' buttons clicked, and dialogs and message boxes answered.
''' </summary>
Public Class Driver
    Implements IDisposable

    Public ReadOnly Main As New Form_Main
    Public ReadOnly Tree As TreeView

    Public Sub New()
        Main.Show()
        Tree = Find(Of TreeView)(Main, "treeView_DevList")
        Pump()
    End Sub

    Public Sub Pump(Optional ms As Integer = 50)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(2)
        Loop While DateTime.Now < until
    End Sub

    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Device() As TreeNode
        Return Tree.Nodes(0).Nodes(0)
    End Function

    Public Function Channel() As TreeNode
        Return Device().Nodes(0)
    End Function

    Public Function DevicePage() As Form_Device
        Tree.SelectedNode = Device()
        Return CType(Device().Tag, TreeNodeData_Device).form_Device
    End Function

    Public Function ChannelPage() As Form_Channel
        Tree.SelectedNode = Channel()
        Pump()
        Return CType(Channel().Tag, TreeNodeData_Channel).form_Channel
    End Function

    Public Function SlavePage(Optional tab As Integer = 0) As Form_Slave
        Tree.SelectedNode = Channel().Nodes(0)
        Dim page As Form_Slave = CType(Channel().Nodes(0).Tag, TreeNodeData_Slave).form_Slave
        Find(Of TabControl)(page, "tabControl1").SelectedIndex = tab
        Pump()
        Return page
    End Function

    ''' <summary>Selects the node and clicks its menu item; see Modal for answer and the result.</summary>
    Public Function Menu(node As TreeNode, item As String, Optional answer As Action(Of Form) = Nothing) As String
        Tree.SelectedNode = node
        Return Modal(Sub() node.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = item).PerformClick(), answer)
    End Function

    Public Function Click(page As Form, button As String) As String
        Return Modal(Sub() Find(Of Button)(page, button).PerformClick())
    End Function

    ''' <summary>
    ''' Runs action. Each modal form that it opens is handed to answer, except a message box, which
    ''' is closed and whose text is returned: the last one shown, or Nothing where none was shown.
    ''' </summary>
    Public Function Modal(action As Action, Optional answer As Action(Of Form) = Nothing) As String
        Dim message As String = Nothing
        Dim answered As New List(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                        answered.Add(f)
                        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text Is Nothing Then
                            answer(f)
                        Else
                            message = CStr(text.GetValue(f))
                            f.Close()
                        End If
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Pump()
        Return message
    End Function

    Public Shared Sub Ok(dialog As Form)
        Find(Of Button)(dialog, "button_Ok").PerformClick()
    End Sub

    ''' <summary>The main window's four steps: device, channel, slave 64, then the master started.</summary>
    Public Sub Network()
        Menu(Device(), "打开")
        Menu(Channel(), "打开", AddressOf Ok)
        Menu(Channel(), "添加从站", AddressOf Ok)
        Click(DevicePage(), "button_StartCANopen")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        ZCOMA_Close(PCI_5010_P, 0)
        ZCOMA_Close(USBCAN_E_P, 0)
        Pump()
    End Sub
End Class
