' Works on one device whose DeviceData is given to the constructor, and each button passes its
' DevType and DevIndex to a zcoma call. Reading board info fills the text box with three version
' numbers and the serial number. The start and stop buttons only report failures. Any nonzero
' return code goes to zcoma_ex.ZCOMA_ShowError with the name of the failed call.
Partial Public Class Form_Device
    ''' <summary>
    ''' For example, bytes "AB", 0, "C" with count 4 give "AB", and a buffer with no null byte gives
    ''' all count bytes.
    ''' </summary>
    Private Function BytesToString(ByVal buffer() As Byte, ByVal count As Integer) As String
        ' The text ends at its first null byte, within count bytes.
        Return System.Text.Encoding.ASCII.GetString(buffer, 0, count).Split(Chr(0))(0)
    End Function

    Private m_DeviceData As zcoma_ex.DeviceData

    Public Sub New(ByVal deviceData As zcoma_ex.DeviceData)
        m_DeviceData = deviceData
        InitializeComponent()
    End Sub

    Private Sub button_ReadBoardInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadBoardInfo.Click
        Dim boardInfo As New zcoma.ZCOMA_BOARDINFO()
        Dim ret As UInteger = zcoma.ZCOMA_ReadBoardInfo(m_DeviceData.DevType, m_DeviceData.DevIndex, boardInfo)

        If (ret <> 0) Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_ReadBoardInfo", ret)
        Else
            ' Versions are shown in lowercase hex without a prefix, so a value of 0x1A2 appears as
            ' "1a2". The serial number is taken from the first 16 bytes of szSerialNum.
            textBox_BoardInfo.Text = _
               "硬件版本: " + boardInfo.dwHardwareVer.ToString("x") + vbCrLf +
               "固件版本: " + boardInfo.dwFirmwareVer.ToString("x") + vbCrLf +
               "主站库版本: " + boardInfo.dwMasterVer.ToString("x") + vbCrLf +
               "硬件序列号: " + BytesToString(boardInfo.szSerialNum, 16)
        End If
    End Sub

    Private Sub button_StartCANopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_StartCANopen.Click
        Dim ret As UInteger = zcoma.ZCOMA_Start(m_DeviceData.DevType, m_DeviceData.DevIndex)
        If (ret <> 0) Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_Start", ret)
        End If
    End Sub

    Private Sub button_StopCANopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_StopCANopen.Click
        Dim ret As UInteger = zcoma.ZCOMA_Stop(m_DeviceData.DevType, m_DeviceData.DevIndex)
        If (ret <> 0) Then
            zcoma_ex.ZCOMA_ShowError("ZCOMA_Stop", ret)
        End If
    End Sub
End Class
