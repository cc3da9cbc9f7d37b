' Declares the native SI_ functions for a USB-to-serial bridge, the numeric codes they take and
' return, and a little module state around one open device. Every import returns an Integer status
' to compare with the return-code constants, and hands real results back through ByRef arguments.
' SI_Open yields the handle that SI_Close, SI_Read, SI_Write, SI_CheckRXQueue and the Set calls
' take, and CloseSilabs closes the one held in hUSBDevice. Strings read from the device arrive as
' zero-terminated bytes that ConvertToString turns into text.
Imports System.Runtime.InteropServices

Module Cp210xUsbDriver

    Public devNum As Integer
    'Constants
    Public Const CP2101bufferRXfromDevice As Short = 4096
    '--------------------------------------------
    ' Return strings for SI_GetString
    '--------------------------------------------
    Public Const SI_RETURN_SERIAL_NUMBER As Short = &H0s            ' Serial Number String
    Public Const SI_RETURN_DESCRIPTION As Short = &H1s              ' Description String
    Public Const SI_RETURN_VID As Short = &H2s                      ' Vendor ID String
    Public Const SI_RETURN_PID As Short = &H3s                      ' Product ID String

    '--------------------------------------------
    ' Max size for SI_GetProductString
    '--------------------------------------------
    Public Const SI_MAX_DEVICE_STRLEN As Short = &H100s             ' 256 Bytes
    Public Const SI_MAX_PRODUCT_STRLEN As Short = &H7Es             ' 126 characters
    Public Const SI_MAX_SERIAL_STRLEN As Short = &H3Fs              ' 63 characters

    '--------------------------------------------
    ' Return Codes
    '--------------------------------------------
    Public Const SI_SUCCESS As Short = &H0s
    ''' <summary>
    ''' At &amp;HFF, which is 255, this code sits apart from the small sequential codes 1 to 9, so a
    ''' result must be matched by exact value.
    ''' </summary>
    Public Const SI_DEVICE_NOT_FOUND As Short = &HFFs
    Public Const SI_INVALID_HANDLE As Short = &H1s
    Public Const SI_READ_ERROR As Short = &H2s
    Public Const SI_RX_QUEUE_NOT_READY As Short = &H3s
    Public Const SI_WRITE_ERROR As Short = &H4s
    Public Const SI_RESET_ERROR As Short = &H5s
    Public Const SI_INVALID_BUFFER As Short = &H6s
    Public Const SI_INVALID_REQUEST_LENGTH As Short = &H7s
    Public Const SI_DEVICE_IO_FAILED As Short = &H8s
    Public Const SI_INVALID_BAUDRATE As Short = &H9s

    '--------------------------------------------
    ' Queue Flag Values for SI_CheckRxQueue
    '--------------------------------------------
    Public Const SI_QUEUE_NO_OVERRUN As Short = &H0s
    Public Const SI_QUEUE_OVERRUN As Short = &H1s
    Public Const SI_QUEUE_READY As Short = &H2s

    '--------------------------------------------
    ' Misc Constants
    '--------------------------------------------
    Public Const SI_MAX_READ_SIZE As Integer = &H10000&           ' 65536 Bytes
    Public Const SI_MAX_WRITE_SIZE As Short = &H1000s              ' 4096 bytes

    '--------------------------------------------
    ' Generic Windows INVALID_HANDLE_VALUE
    '--------------------------------------------
    Public Const INVALID_HANDLE_VALUE As Short = &H1s

    ''' <summary>
    ''' Handle passed to the per-device calls; CloseSilabs sets it back to 0 after closing.
    ''' </summary>
    Public hUSBDevice As Integer
    Public NumUsbSilabsDevices As Integer

    '--------------------------------------------
    ' Wait Mask Constants
    '--------------------------------------------
    Public Const SI_HELD_INACTIVE As Short = &H0s
    Public Const SI_HELD_ACTIVE As Short = &H1s
    Public Const SI_FIRMWARE_CONTROLLED As Short = &H2s
    Public Const SI_RECEIVE_FLOW_CONTROL As Short = &H2s
    Public Const SI_TRANSMIT_ACTIVE_SIGNAL As Short = &H3s

    '--------------------------------------------
    ' GPIO Constants
    '--------------------------------------------
    Public Const SI_STATUS_INPUT As Short = &H0s
    Public Const SI_HANDSHAKE_LINE As Short = &H1s

    '=== self-designed ===
    Public Const FT_READ_MSG As Short = 0
    Public Const FT_WRITE_MSG As Short = 1
    Public Const FT_READ_ACK As Short = 2
    Public Const FT_MSG_SIZE As Short = 3


    ''' <summary>
    ''' The count arrives through the ByRef argument, not the return value, which is only a status
    ''' code.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_GetNumDevices(ByRef lpwdNumDevices As Integer) As Integer
    End Function

    ''' <summary>
    ''' dwflags takes one of the SI_RETURN_ codes; the text is written into the bytes starting at
    ''' the ByRef element, so callers pass element 0 of an array sized to SI_MAX_DEVICE_STRLEN and
    ''' then decode it with ConvertToString.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_GetProductString(ByVal dwDeviceNum As Integer, ByRef lpvDeviceString As Byte, ByVal dwflags As Integer) As Integer
    End Function

    <DllImport(Si_DllName)>
    Public Function SI_GetPartNumber(ByVal dwDeviceNum As Integer, ByRef lpvDeviceString As Byte) As Integer
    End Function

    ''' <summary>
    ''' The new handle is written into cyHandle, and that value is what the other per-device calls
    ''' take as their first argument.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_Open(ByVal dwDevice As Integer, ByRef cyHandle As Integer) As Integer
    End Function

    <DllImport(Si_DllName)>
    Public Function SI_Close(ByVal cyHandle As Integer) As Integer
    End Function

    ''' <summary>
    ''' Passing an array's first element ByRef gives the native side the address of the array's
    ''' storage, so the array must hold at least dwBytesToRead bytes; the count actually read comes
    ''' back in lpdwBytesReturned and can be smaller.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_Read(ByVal cyHandle As Integer, ByRef lpBuffer As Byte, ByVal dwBytesToRead As Integer, ByRef lpdwBytesReturned As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same buffer rule as SI_Read: pass element 0 of an array with at least dwBytesToWrite bytes,
    ''' and check lpdwBytesWritten for how many went out.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_Write(ByVal cyHandle As Integer, ByRef lpBuffer As Byte, ByVal dwBytesToWrite As Integer, ByRef lpdwBytesWritten As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes no handle, so the timeouts are not bound to one opened device.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_SetTimeouts(ByVal dwReadTimeout As Integer, ByVal dwWriteTimeout As Integer) As Integer
    End Function

    ''' <summary>
    ''' lpdwQueueStatus is the value to compare with the SI_QUEUE_ flag constants.
    ''' </summary>
    <DllImport(Si_DllName)>
    Public Function SI_CheckRXQueue(ByVal cyHandle As Integer, ByRef lpdwNumBytesInQueue As Integer, ByRef lpdwQueueStatus As Integer) As Integer
    End Function

    <DllImport(Si_DllName)>
    Public Function SI_SetFlowControl(ByVal cyHandle As Integer, ByVal bCTS_MaskCode As Byte, ByVal bRTS_MaskCode As Byte, ByVal bDTR_MaskCode As Byte, ByVal bDSR_MaskCode As Byte, ByVal bDCD_MaskCode As Byte, ByVal bFlowXonXoff As Byte) As Integer
    End Function

    <DllImport(Si_DllName)>
    Public Function SI_SetLineControl(ByVal cyHandle As Integer, ByVal wlinecontrol As Short) As Integer
    End Function

    <DllImport(Si_DllName)>
    Public Function SI_SetBaudRate(ByVal cyHandle As Integer, ByVal dwBaudRate As Integer) As Integer
    End Function


    ''' <summary>
    ''' hUSBDevice is cleared whatever SI_Close returns, since its status is not checked.
    ''' </summary>
    Public Sub CloseSilabs()
        SI_Close(hUSBDevice)
        hUSBDevice = 0
    End Sub


    ''' <summary>
    ''' Appends bytes one by one as characters until a zero byte or ConvertLength bytes, whichever
    ''' comes first; for bytes 65,66,0,67 with length 4 the loop stops at index 2 and returns AB. A
    ''' length of 0 gives an empty string, and a length past the array's end raises an index error
    ''' unless a zero byte comes first. Neither ByRef argument is changed.
    ''' </summary>
    Public Function ConvertToString(ByRef ConvertArray() As Byte, ByRef ConvertLength As Integer) As String
        'convert product or serial string from CP2101 to String
        Dim ii As Integer
        ConvertToString = ""
        For ii = 0 To ConvertLength - 1
            If ConvertArray(ii) = 0 Then Exit For
            ConvertToString = ConvertToString & Chr(ConvertArray(ii))
        Next
    End Function

End Module
