''' <summary>
''' Binds the managed program to the native zcoma library through structures laid out to match its
''' unmanaged records, Declare entry points, a callback delegate, and numeric constants for return
''' codes, device types, node states and events. The calls fall into two groups. Device-level calls
''' are keyed by DevType and DevIndex. Channel-level calls are keyed by the UInteger handle that
''' ZCOMA_Init writes through pOutHandle. Data buffers cross as a ByRef Byte plus a separate length,
''' and the module itself holds no state.
''' </summary>
Public Module zcoma

#Region "/* API data type */"
    ''' <summary>
    ''' The marshaller builds a native thunk for a delegate passed to ZCOMA_SetEventCallback but
    ''' does not keep the managed delegate alive. The caller must hold a reference to it for as long
    ''' as the library may call back, or the garbage collector can free it while the native side
    ''' still uses it.
    ''' </summary>
    Public Delegate Function LPZCOMA_EVENTCB(ByVal EventId As UInteger, _
        ByVal pBuf As UInteger, ByVal BufLen As UInteger, _
        ByVal UserData As UInteger) _
        As UInteger

    ''' <summary>
    ''' VB structures use sequential layout by default, so the field order and types here must match
    ''' the native record. Three UIntegers, 16 inline bytes and two inline UIntegers give an
    ''' unmanaged size of 12 + 16 + 8 = 36 bytes.
    ''' </summary>
    Public Structure ZCOMA_BOARDINFO
        Public dwHardwareVer As UInteger
        Public dwFirmwareVer As UInteger
        Public dwMasterVer As UInteger
        ''' <summary>
        ''' ByValArray with SizeConst embeds the array inline in the record instead of passing a
        ''' pointer, so changing SizeConst shifts every field after it.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1)> Dim szSerialNum() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U4)> Dim dwReserved() As UInteger

    End Structure

    ''' <summary>
    ''' The unmanaged size is 2 + 1 + 5 = 8 bytes with no padding: the 2-byte field sets the
    ''' alignment, and the byte fields follow it directly.
    ''' </summary>
    Public Structure ZCOMA_EMDATA
        Public dwEmErrCode As UInt16
        Public dwErrRegCode As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1)> Dim bAdditionErr() As Byte
    End Structure

    ''' <summary>
    ''' Passed ByRef to ZCOMA_Init; three UIntegers plus two reserved ones make 20 bytes.
    ''' </summary>
    Public Structure ZCOMA_INITCFG
        Public dwBaudrate As UInteger
        Public dwNodeID As UInteger
        Public dwHeartbeat As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U4)> Dim dwReserved() As UInteger
    End Structure

    ''' <summary>
    ''' Passed ByRef to ZCOMA_AddNode and also kept in SlaveData and TreeNodeData_Slave, with a size
    ''' of 32 bytes. A structure left at its defaults has dwGuardMode 0, which equals GUARDING.
    ''' </summary>
    Public Structure ZCOMA_NODECONFIG
        Public dwNodeID As UInteger
        Public dwGuardMode As UInteger
        Public dwGuardTime As UInteger
        Public dwRetryFactor As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U4)> Dim dwReserved() As UInteger
    End Structure

    ''' <summary>
    ''' Two UIntegers, eight inline bytes and a trailing length byte make 17 bytes, padded to 20 to
    ''' keep 4-byte alignment.
    ''' </summary>
    Public Structure ZCOMA_PDOINFO
        Public dwNodeID As UInteger
        Public dwPDOID As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1)> Dim bPDOData() As Byte
        Public bPDODataLen As Byte

    End Structure

    ''' <summary>
    ''' Seven UIntegers, 28 bytes, passed ByRef to ZCOMA_SendTimeStamp.
    ''' </summary>
    Public Structure ZCOMA_TIMEOFDAY
        Public dwYear As UInteger
        Public dwMonth As UInteger
        Public dwDay As UInteger
        Public dwHour As UInteger
        Public dwMinute As UInteger
        Public dwSecond As UInteger
        Public dwMilliSecond As UInteger
    End Structure
#End Region

#Region "/* API functions */"
    ''' <summary>
    ''' Each Declare binds the export named in Alias from the native zcoma library, which is loaded
    ''' on the first call. A missing library or export raises an exception at that call, not at
    ''' startup.
    ''' </summary>
    Declare Function ZCOMA_Open Lib "zcoma" Alias "ZCOMA_Open" (ByVal DevType As UInteger, ByVal DevIndex As UInteger, ByVal Reserved As UInteger) As UInteger
    Declare Function ZCOMA_ReadBoardInfo Lib "zcoma" Alias "ZCOMA_ReadBoardInfo" (ByVal DevType As UInteger, ByVal DevIndex As UInteger, ByRef pInfo As ZCOMA_BOARDINFO) As UInteger
    Declare Function ZCOMA_Close Lib "zcoma" Alias "ZCOMA_Close" (ByVal DevType As UInteger, ByVal DevIndex As UInteger) As UInteger
    Declare Function ZCOMA_Init Lib "zcoma" Alias "ZCOMA_Init" (ByVal DevType As UInteger, ByVal DevIndex As UInteger, ByVal ChIndex As UInteger, ByRef Config As ZCOMA_INITCFG, ByRef pOutHandle As UInteger) As UInteger
    Declare Function ZCOMA_Uninit Lib "zcoma" Alias "ZCOMA_Uninit" (ByVal hdChannel As UInteger) As UInteger
    Declare Function ZCOMA_Start Lib "zcoma" Alias "ZCOMA_Start" (ByVal DevType As UInteger, ByVal DevIndex As UInteger) As UInteger
    Declare Function ZCOMA_Stop Lib "zcoma" Alias "ZCOMA_Stop" (ByVal DevType As UInteger, ByVal DevIndex As UInteger) As UInteger

    Declare Function ZCOMA_StartRoute Lib "zcoma" Alias "ZCOMA_StartRoute" (ByVal hdChannel As UInteger) As UInteger
    Declare Function ZCOMA_StopRoute Lib "zcoma" Alias "ZCOMA_StopRoute" (ByVal hdChannel As UInteger) As UInteger
    Declare Function ZCOMA_AddNode Lib "zcoma" Alias "ZCOMA_AddNode" (ByVal hdChannel As UInteger, ByRef Config As ZCOMA_NODECONFIG) As UInteger
    ''' <summary>
    ''' The EDS path crosses as the address of one byte rather than as a String, so the caller
    ''' encodes the path into a byte array and passes its first element.
    ''' </summary>
    Declare Function ZCOMA_AddNodebyEDS Lib "zcoma" Alias "ZCOMA_AddNodebyEDS" (ByVal hdChannel As UInteger, ByRef szEDSPath As Byte, ByVal NodeID As UInteger) As UInteger
    Declare Function ZCOMA_RemoveNode Lib "zcoma" Alias "ZCOMA_RemoveNode" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger) As UInteger
    ''' <summary>
    ''' pRecData is the first byte of the receive buffer, and pRecLen is passed by reference so the
    ''' library can write a length back. The buffer must be large enough for whatever the library
    ''' writes.
    ''' </summary>
    Declare Function ZCOMA_UploadDatabySDO Lib "zcoma" Alias "ZCOMA_UploadDatabySDO" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal Index As UInteger, ByVal SubIndex As UInteger, ByRef pRecData As Byte, ByRef pRecLen As UInteger, ByVal WaitTm As UInteger) As UInteger

    ''' <summary>
    ''' Unlike the upload call, the length here goes by value, so the library cannot change it.
    ''' </summary>
    Declare Function ZCOMA_DownloadDatabySDO Lib "zcoma" Alias "ZCOMA_DownloadDatabySDO" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal Index As UInteger, ByVal SubIndex As UInteger, ByRef pSendData As Byte, ByVal SendLen As UInteger, ByVal WaitTm As UInteger) As UInteger

    Declare Function ZCOMA_InstallPDOforInput Lib "zcoma" Alias "ZCOMA_InstallPDOforInput" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal PDOID As UInteger) As UInteger
    Declare Function ZCOMA_RemovePDOforInput Lib "zcoma" Alias "ZCOMA_RemovePDOforInput" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal PDOID As UInteger) As UInteger
    Declare Function ZCOMA_GetPDOInputData Lib "zcoma" Alias "ZCOMA_GetPDOInputData" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal PDOID As UInteger, ByRef pRecData As Byte, ByRef pRecLen As UInteger, ByVal WaitTm As UInteger) As UInteger
    Declare Function ZCOMA_SetPDOOutputData Lib "zcoma" Alias "ZCOMA_SetPDOOutputData" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal PDOID As UInteger, ByRef pSendData As Byte, ByVal SendLen As UInteger, ByVal WaitTm As UInteger) As UInteger
    Declare Function ZCOMA_SendRemotePDO Lib "zcoma" Alias "ZCOMA_SendRemotePDO" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal PDOID As UInteger, ByVal dwReserved As UInteger) As UInteger

    ''' <summary>
    ''' Returns the node ID and the emergency record through two references; ZCOMA_EMINFO in
    ''' zcoma_ex pairs the same two values.
    ''' </summary>
    Declare Function ZCOMA_GetEmergencyData Lib "zcoma" Alias "ZCOMA_GetEmergencyData" (ByVal hdChannel As UInteger, ByRef pNodeID As UInteger, ByRef pEmData As ZCOMA_EMDATA) As UInteger
    Declare Function ZCOMA_SetNodeState Lib "zcoma" Alias "ZCOMA_SetNodeState" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger, ByVal State As UInteger) As UInteger
    Declare Function ZCOMA_GetNodeStatus Lib "zcoma" Alias "ZCOMA_GetNodeStatus" (ByVal hdChannel As UInteger, ByVal NodeID As UInteger) As UInteger
    Declare Function ZCOMA_InstallSYNC Lib "zcoma" Alias "ZCOMA_InstallSYNC" (ByVal hdChannel As UInteger, ByVal SYNCID As UInteger, ByVal CycleTm As UInteger) As UInteger
    Declare Function ZCOMA_RemoveSYNC Lib "zcoma" Alias "ZCOMA_RemoveSYNC" (ByVal hdChannel As UInteger, ByVal SYNCID As UInteger) As UInteger
    Declare Function ZCOMA_SendTimeStamp Lib "zcoma" Alias "ZCOMA_SendTimeStamp" (ByVal hdChannel As UInteger, ByRef tmDay As ZCOMA_TIMEOFDAY) As UInteger

    Declare Function ZCOMA_ClearBuffer Lib "zcoma" Alias "ZCOMA_ClearBuffer" (ByVal hdChannel As UInteger, ByVal BufferType As UInteger) As UInteger
    Declare Function ZCOMA_SetEventCallback Lib "zcoma" Alias "ZCOMA_SetEventCallback" (ByVal hdChannel As UInteger, ByVal lpCallback As LPZCOMA_EVENTCB, ByVal UserData As UInteger, ByVal Reserved1 As UInteger, ByVal Reserved2 As UInteger) As UInteger

#End Region
#Region "/* Error code */"
    ''' <summary>
    ''' Every call returns ZCOMA_RC_OK on success and one of the ERR_ codes below otherwise.
    ''' </summary>
    Public Enum ZCOMA_RetCode
        ZCOMA_RC_OK = 0
    End Enum

    ''' <summary>
    ''' These are declared Integer while every Declare above returns UInteger. Comparing a return
    ''' value against them widens both sides, so the values &amp;HB to &amp;H22 match directly;
    ''' &amp;H15 and &amp;H17 are unassigned.
    ''' </summary>
    Public Const ERR_LOADLIB As Integer = &HB
    Public Const ERR_GETPROC As Integer = &HC
    Public Const ERR_OPENED As Integer = &HD
    Public Const ERR_NOTEXIST As Integer = &HE
    Public Const ERR_INITDEV As Integer = &HF
    Public Const ERR_NOTOPEN As Integer = &H10
    Public Const ERR_INVALIDPARAM As Integer = &H11
    Public Const ERR_INVALIDHANDLE As Integer = &H12
    Public Const ERR_CLOSEDEV As Integer = &H13
    Public Const ERR_INSTALLDRIVER As Integer = &H14

    Public Const ERR_BUFFERTOOSMALL As Integer = &H16
    Public Const ERR_CHANNELOPENED As Integer = &H18
    Public Const ERR_CHANNELNOTOPEN As Integer = &H19
    Public Const ERR_NOMEMORY As Integer = &H1A
    Public Const ERR_INTERNAL As Integer = &H1B

    Public Const ERR_PDONOTINSTALLED As Integer = &H1C
    Public Const ERR_TIMEOUT As Integer = &H1D
    Public Const ERR_SLAVEEXIST As Integer = &H1E
    Public Const ERR_SLAVENOTEXIST As Integer = &H1F
    Public Const ERR_SENDFAILED As Integer = &H20
    Public Const ERR_NODATA As Integer = &H21
    Public Const ERR_NOTIMPLEMENTED As Integer = &H22

    ''' <summary>
    ''' Values 1 and 2 are not return codes, and ZCOMA_ShowError has no case for them.
    ''' </summary>
    Public Const RX_BUFFER As Integer = &H1
    Public Const TX_BUFFER As Integer = &H2


#End Region

#Region "/* Device Type */"

    ''' <summary>
    ''' The numbers are not contiguous, so they cannot serve as array indexes.
    ''' </summary>
    Public Const PCI_5010_P As Integer = 1
    Public Const USBCAN_E_P As Integer = 101

#End Region


#Region "/* Slave State */"

    ''' <summary>
    ''' SLAVE_START and SLAVESTATUS_INIT are both 1, so the command set and the status set below
    ''' cannot be told apart by value and must not be mixed.
    ''' </summary>
    Public Const SLAVE_START As Integer = 1
    Public Const SLAVE_STOP As Integer = 2
    Public Const SLAVE_PRE_OPERATIONAL As Integer = &H80
    Public Const SLAVE_RESET As Integer = &H81
    Public Const SLAVE_RESET_CONNECTION As Integer = &H82

    Public Const SLAVESTATUS_INIT As Integer = 1
    Public Const SLAVESTATUS_STOP As Integer = 4
    Public Const SLAVESTATUS_WORK As Integer = 5
    Public Const SLAVESTATUS_PREWORK As Integer = 127
    Public Const SLAVESTATUS_DISCONNECT As Integer = 255


    ''' <summary>
    ''' Modes 0 to 2; 0 is also the default of any unset UInteger field.
    ''' </summary>
    Public Const GUARDING As Integer = 0
    Public Const HEARTBEAT As Integer = 1
    Public Const DISABLE_GUARDING As Integer = 2


#End Region


#Region "/* Event Id */"

    ''' <summary>
    ''' Event numbers 1 and 2, of the same UInteger kind as the callback's EventId.
    ''' </summary>
    Public Const EVENT_RECV_EMDATA As Integer = 1
    Public Const EVENT_RECV_PDO As Integer = 2

#End Region

End Module
