''' <summary>
''' The FTDI D2XX driver calls that the program makes, under the names its code uses.
''' FT_GetNumberOfDevices and FT_GetDeviceString are FT_ListDevices, FT_OpenByDescription is
''' FT_OpenEx, FT_Write_Bytes and FT_Read_Bytes are FT_Write and FT_Read (given the first array
''' element ByRef).
''' </summary>
Module FTD2XX
    ''' <summary>
    ''' Declares the FTD2XX.DLL calls and constants the program uses, plus shared state that the
    ''' connection timer fills. The timer counts devices, reads each device's serial and description
    ''' strings, opens the match by description, then resets and purges it and sets 57600 baud, 8
    ''' data bits, 1 stop bit and no parity. Call results go into FT_Status, and the open handle
    ''' stays in FT_Handle until FT_Close.
    ''' </summary>
    Public Const FT_OK As Integer = 0
    Public Const FT_OPEN_BY_DESCRIPTION As Integer = 2
    Public Const FT_PURGE_RX As Integer = 1
    Public Const FT_PURGE_TX As Integer = 2
    Public Const FT_BAUD_57600 As Integer = 57600
    Public Const FT_BITS_8 As Byte = 8
    Public Const FT_STOP_BITS_1 As Byte = 0
    Public Const FT_PARITY_NONE As Byte = 0

    ''' <summary>
    ''' Valid only after FT_OpenByDescription returns FT_OK; the timer closes it once the device
    ''' check fails.
    ''' </summary>
    Public FT_Handle As IntPtr
    Public FT_Status As Integer
    Public FT_Serial_Number As String
    Public FT_Description As String

    Declare Function FT_GetNumberOfDevices Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByRef NumDevs As Integer, ByVal pArg2 As String, ByVal Flags As Integer) As Integer
    ''' <summary>
    ''' The ByVal String is a buffer that the driver fills; callers pad it with spaces and cut it at
    ''' the first Chr(0).
    ''' </summary>
    Declare Function FT_GetDeviceString Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByVal Index As Integer, ByVal Buffer As String, ByVal Flags As Integer) As Integer
    Declare Function FT_OpenByDescription Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal Description As String, ByVal Flags As Integer, ByRef Handle As IntPtr) As Integer
    Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal Handle As IntPtr) As Integer
    Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal Handle As IntPtr) As Integer
    Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal Handle As IntPtr, ByVal Mask As Integer) As Integer
    Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" (ByVal Handle As IntPtr, ByVal BaudRate As Integer) As Integer
    Declare Function FT_SetDataCharacteristics Lib "FTD2XX.DLL" (ByVal Handle As IntPtr, ByVal WordLength As Byte, ByVal StopBits As Byte, ByVal Parity As Byte) As Integer
    Declare Function FT_GetModemStatus Lib "FTD2XX.DLL" (ByVal Handle As IntPtr, ByRef ModemStatus As Integer) As Integer
    Declare Function FT_GetQueueStatus Lib "FTD2XX.DLL" (ByVal Handle As IntPtr, ByRef RxBytes As Integer) As Integer
    Declare Function FT_SetRts Lib "FTD2XX.DLL" (ByVal Handle As IntPtr) As Integer
    Declare Function FT_ClrRts Lib "FTD2XX.DLL" (ByVal Handle As IntPtr) As Integer
    ''' <summary>
    ''' BytesWritten reports the count actually sent, which can be lower than BytesToWrite.
    ''' </summary>
    Declare Function FT_Write_Bytes Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal Handle As IntPtr, ByRef Buffer As Byte, ByVal BytesToWrite As Integer, ByRef BytesWritten As Integer) As Integer
    Declare Function FT_Read_Bytes Lib "FTD2XX.DLL" Alias "FT_Read" (ByVal Handle As IntPtr, ByRef Buffer As Byte, ByVal BytesToRead As Integer, ByRef BytesReturned As Integer) As Integer
End Module
