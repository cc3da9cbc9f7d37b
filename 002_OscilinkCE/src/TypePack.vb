' Names the byte values used to build and read packets: request opcodes, response codes and header
' IDs. The Funobex builders put these at the start of headers and packets.
Option Strict Off
Option Explicit On 
Module TypePack

    ''' <summary>
    ''' Each F opcode equals its N partner with the high bit &amp;H80 set, for example DataPutF
    ''' &amp;H82 and DataPutN &amp;H2.
    ''' </summary>
    Public Const Opcode_Connect As Byte = &H80
    Public Const Opcode_Disconnect As Byte = &H81
    Public Const Opcode_DataPutF As Byte = &H82
    Public Const Opcode_DataPutN As Byte = &H2
    Public Const Opcode_DataGetF As Byte = &H83
    Public Const Opcode_DataGetN As Byte = &H3
    Public Const Opcode_CommandF As Byte = &H84
    Public Const Opcode_CommandN As Byte = &H4
    Public Const Opcode_ResendLastResp As Byte = &H92
    Public Const Opcode_ChangeSpeed As Byte = &H91

    Public Const RespCode_NotImpl As Byte = &HD1
    Public Const RespCode_Success As Byte = &HA0
    Public Const RespCode_Continue As Byte = &H90
    Public Const RespCode_Abort As Byte = &HFF
    Public Const RespCode_Forbidden As Byte = &HC3
    Public Const RespCode_LenReq As Byte = &HCB
    Public Const RespCode_IntServErr As Byte = &HD0
    ''' <summary>
    ''' RespCode_Error and RespCode_IntServErr share the value &amp;HD0, so a received D0 matches
    ''' both.
    ''' </summary>
    Public Const RespCode_Error As Byte = &HD0

    Public Const RespCode_AcceptSpeed As Byte = &HF
    Public Const HeadID_Name As Byte = &H1
    Public Const HeadID_Description As Byte = &H5
    Public Const HeadID_Type As Byte = &H42
    Public Const HeadID_Time As Byte = &H44
    Public Const HeadID_Body As Byte = &H48
    Public Const HeadID_EBody As Byte = &H49
    Public Const HeadID_Target As Byte = &H46
    Public Const HeadID_Property As Byte = &H70
    Public Const HeadID_Register As Byte = &H71
    Public Const HeadID_Command As Byte = &H72
    ''' <summary>
    ''' AddCheckSym uses this both as the checksum's starting value and as the stop byte. The three
    ''' IDs that follow tag values in ValueToHeader's ASCII layout.
    ''' </summary>
    Public Const HeadID_PackSym As Byte = &HB0
    Public Const HeadID_OneByte As Byte = &HB1
    Public Const HeadID_Length As Byte = &HC3
    Public Const HeadID_TwoByte As Byte = &HF0
    Public Const HeadID_FourByte As Byte = &HF1

End Module
