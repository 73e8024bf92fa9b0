''' <summary>
''' Supports the user interface around the zcoma bindings in three ways. It turns ZCOMA return codes
''' into message boxes, converts between byte buffers and space-separated hex text, and defines
''' structures that tie devices, channels and slaves to their tree nodes and forms. The two hex
''' helpers are inverses: BytesToHexString output parses back through HexStringToBytes when the
''' buffer is large enough.
''' </summary>
Public Module zcoma_ex

    Declare Function SetParent Lib "user32" (ByVal hWndChild As UInteger, ByVal hWndNewParent As UInteger) As UInteger

    Declare Function SetWindowLongA Lib "user32" (ByVal hWnd As UInteger, ByVal nIndex As Integer, ByVal dwNewLong As UInteger) As Long

    Declare Function PostMessageA Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As UInteger, ByVal lParam As UInteger) As Long

    ''' <summary>
    ''' Shows a message only for codes it recognises. Zero and any unlisted value fall to Case Else
    ''' and return silently, so callers can pass every return value straight in.
    ''' </summary>
    Public Sub ZCOMA_ShowError(ByVal prefix As String, ByVal err As UInteger)
        Dim str As String
        Select Case err
            Case ERR_LOADLIB
                str = "ERR_LOADLIB"
            Case ERR_GETPROC
                str = "ERR_GETPROC"
            Case ERR_OPENED
                str = "ERR_OPENED"
            Case ERR_NOTEXIST
                str = "ERR_NOTEXIST"
            Case ERR_INITDEV
                str = "ERR_INITDEV"
            Case ERR_NOTOPEN
                str = "ERR_NOTOPEN"
            Case ERR_INVALIDPARAM
                str = "ERR_INVALIDPARAM"
            Case ERR_INVALIDHANDLE
                str = "ERR_INVALIDHANDLE"
            Case ERR_CLOSEDEV
                str = "ERR_CLOSEDEV"
            Case ERR_INSTALLDRIVER
                str = "ERR_INSTALLDRIVER"
            Case ERR_BUFFERTOOSMALL
                str = "ERR_BUFFERTOOSMALL"
            Case ERR_CHANNELOPENED
                str = "ERR_CHANNELOPENED"
            Case ERR_CHANNELNOTOPEN
                str = "ERR_CHANNELNOTOPEN"
            Case ERR_NOMEMORY
                str = "ERR_NOMEMORY"
            Case ERR_INTERNAL
                str = "ERR_INTERNAL"

            Case ERR_PDONOTINSTALLED
                str = "ERR_PDONOTINSTALLED"
            Case ERR_TIMEOUT
                str = "ERR_TIMEOUT"
            Case ERR_SLAVEEXIST
                str = "ERR_SLAVEEXIST"
            Case ERR_SLAVENOTEXIST
                str = "ERR_SLAVENOTEXIST"
            Case ERR_SENDFAILED
                str = "ERR_SENDFAILED"
            Case ERR_NODATA
                str = "ERR_NODATA"

            Case ERR_NOTIMPLEMENTED
                str = "ERR_NOTIMPLEMENTED"

            Case Else
                Exit Sub
        End Select
        MessageBox.Show(prefix & ": " & str, "Error")

    End Sub

    ''' <summary>
    ''' Parses text written as two hex digits per byte with one separator character between bytes,
    ''' such as "0A 1B". It returns the count written, or 0 for bad input; bytes parsed before a bad
    ''' pair stay in buffer.
    ''' </summary>
    Function ZCOMA_HexStringToBytes(ByVal s As String, ByRef buffer() As Byte, ByVal bufferSize As UInteger) As UInteger
        Dim b_len As UInteger
        Dim numOfBytes As Long
        Dim i As Integer
        Dim byteString As String

        b_len = CType(s.Length, UInteger)

        ' The string is invalid
        If b_len Mod 3 = 1 Then

            Return (0)
        End If

        ' For length 5 ("0A 1B"), 5 Mod 3 = 2, so 5 \ 3 + 1 = 2 bytes. Length 6, with a trailing
        ' space, gives 6 \ 3 = 2 as well.
        If Not (b_len Mod 3 = 0) Then

            numOfBytes = b_len \ 3 + 1
        Else

            numOfBytes = b_len \ 3
        End If

        ' Input beyond bufferSize is ignored rather than rejected; buffer itself must have at
        ' least that many elements.
        If numOfBytes > bufferSize Then
            numOfBytes = bufferSize
        End If

        For i = 0 To numOfBytes - 1
            ' VB And binds tighter than Or, so this checks that the characters at i*3 and i*3+1
            ' are both hex digits; the separator character is never checked.
            If (s.Chars(i * 3) >= "0"c And s.Chars(i * 3) <= "9"c Or s.Chars(i * 3) >= "a"c And s.Chars(i * 3) <= "f"c Or s.Chars(i * 3) >= "A"c And s.Chars(i * 3) <= "F"c) And (s.Chars(i * 3 + 1) >= "0"c And s.Chars(i * 3 + 1) <= "9"c Or s.Chars(i * 3 + 1) >= "a"c And s.Chars(i * 3 + 1) <= "f"c Or s.Chars(i * 3 + 1) >= "A"c And s.Chars(i * 3 + 1) <= "F"c) Then

                byteString = s.Substring(i * 3, 2)
                buffer(i) = Byte.Parse(byteString, System.Globalization.NumberStyles.HexNumber)
            Else
                Return (0)
            End If
        Next

        ' After a completed For loop, i equals numOfBytes, so this is the byte count. An empty
        ' string skips the loop and returns 0.
        Return (CType(i, UInteger))
    End Function

    ''' <summary>
    ''' Writes length bytes as lowercase two-digit hex, each followed by a space, so {&amp;H0A,
    ''' &amp;HFF} gives "0a ff ". Length 0 gives an empty string, and length must not exceed
    ''' buffer.Length.
    ''' </summary>
    Function ZCOMA_BytesToHexString(ByVal buffer() As Byte, ByVal length As UInteger) As String
        Dim data As String
        Dim i As UInteger
        data = ""
        For i = 1 To length
            data = data & buffer(i - 1).ToString("x2") & " "

        Next
        Return (data)
    End Function

    ''' <summary>
    ''' hChannel in ChannelData and SlaveData has the type of the handle ZCOMA_Init writes out.
    ''' </summary>
    Public Structure DeviceData
        Public DevType As UInteger
        Public DevIndex As UInteger
    End Structure
    Public Structure ChannelData
        Public DevType As UInteger
        Public DevIndex As UInteger
        Public ChIndex As UInteger
        Public hChannel As UInteger
    End Structure
    Public Structure SlaveData
        Public hChannel As UInteger
        Public Config As ZCOMA_NODECONFIG
    End Structure

    ''' <summary>
    ''' Having no access modifier makes these module constants Private to zcoma_ex.
    ''' </summary>
    Const TreeNodeDevType As Integer = 0
    Const TreeNodeDevice As Integer = 1
    Const TreeNodeChannel As Integer = 2
    Const TreeNodeSlave As Integer = 3
    Public Structure TreeNodeData_DevType
        Public DevType As UInteger
    End Structure
    Public Structure TreeNodeData_Device
        Public form_Device As Form_Device
        Public Opened As Boolean
        Public DevIndex As UInteger
    End Structure

    Public Structure TreeNodeData_Channel
        Public form_Channel As Form_Channel
        Public hChannel As UInteger
        Public ChIndex As UInteger
        Public Config As ZCOMA_INITCFG
    End Structure
    Public Structure TreeNodeData_Slave
        Public form_Slave As Form_Slave
        Public Initialized As Boolean
        Public Config As ZCOMA_NODECONFIG
    End Structure

    ''' <summary>
    ''' Pairs the two values ZCOMA_GetEmergencyData returns by reference.
    ''' </summary>
    Public Structure ZCOMA_EMINFO

        Public NodeId As UInteger
        Public Data As ZCOMA_EMDATA
    End Structure

End Module
