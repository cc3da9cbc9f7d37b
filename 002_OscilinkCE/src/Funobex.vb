' Converts between numbers, strings and byte arrays, and builds packets from them for an
' OBEX-style link. NameToHeader, DataToHeader and ValueToHeader each build a header from an ID
' byte, an optional length and a payload. They use the converters to produce the pieces and
' AppendArray to grow the result in place. AddCheckSym then ends a finished packet with a stop
' byte and a checksum. OBEXtypeFlag chooses between the Unicode and ASCII header layouts, so it
' must be set before any header is built.
Option Strict Off
Option Explicit On 
Module funobex
    '---------------------------------------------------------------
    Public Sub AppendArray(ByRef destarray() As Byte, ByRef AddArray() As Byte)
        ' Resizes destarray and copies AddArray onto its end. destarray is ByRef, so the caller's
        ' variable then points to the larger array. destarray must already be allocated, because
        ' its UBound decides where the new bytes start: a 1-byte array plus 2 bytes gets indexes 1
        ' and 2.
        Dim DestLastIndex As Integer

        ' A Nothing array adds no bytes.
        If AddArray Is Nothing Then
            Exit Sub
        End If

        DestLastIndex = UBound(destarray)
        ReDim Preserve destarray(DestLastIndex + UBound(AddArray) + 1)
        AddArray.CopyTo(destarray, DestLastIndex + 1)

    End Sub
    '-----------------------------------------------------------------------------------------
    Public Function ArraySumma(ByRef firstarray() As Byte, ByRef secondarray() As Byte) As Byte()
        ' Returns a new array holding firstarray followed by secondarray; lengths 3 and 2 give
        ' upper bound 2+1+1 = 4.
        Dim sumarray(UBound(firstarray) + UBound(secondarray) + 1) As Byte

        Array.Copy(firstarray, 0, sumarray, 0, UBound(firstarray) + 1)
        Array.Copy(secondarray, 0, sumarray, UBound(firstarray) + 1, UBound(secondarray) + 1)

        ArraySumma = sumarray
    End Function
    '------------------------------------------------------------------------------------------
    Public Function MidArray(ByRef fromarray() As Byte, ByVal Pos As Integer, Optional ByVal Len As Integer = 0) As Byte()
        ' A Len of 0 means "to the end", so a 10-byte array with Pos 4 yields 6 bytes.
        If Len = 0 Then
            Len = UBound(fromarray) + 1 - Pos
        End If

        Dim resultArray(Len - 1) As Byte
        Array.Copy(fromarray, Pos, resultArray, 0, Len)
        MidArray = resultArray
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Function ArrayToNumber(ByRef arr() As Byte, ByVal fstindex As Integer, ByVal bqty As Integer) As Long
        ' Reads bqty bytes as one big-endian number, first byte most significant: 01 2C gives
        ' 1*256+44 = 300.
        Dim i As Integer
        Dim result As Long


        For i = fstindex To fstindex + bqty - 1
            result = 256 * result + arr(i)
        Next

        ArrayToNumber = result
    End Function
    '----------------------------------------------------------------------------------------------------------
    Public Function ASCarray2string(ByRef ascarr() As Byte, Optional ByVal Pos As Integer = 0, Optional ByVal Len As Integer = 0) As String
        ' With Len 0 the reading runs from Pos to the last byte. Otherwise Len becomes the
        ' inclusive end index Pos+Len-1, so Pos 2 and Len 3 read indexes 2 to 4.
        Dim result As String
        Dim i As Integer

        If ascarr Is Nothing Then
            ASCarray2string = ""
            Exit Function
        End If

        result = ""
        If Len = 0 Then
            Len = UBound(ascarr)
        Else
            Len = Pos + Len - 1
        End If

        For i = Pos To Len
            result = result & Chr(ascarr(i))
        Next i

        ASCarray2string = result
    End Function
    '---------------------------------------------------------------------------------------------
    Private Function String2ascArray(ByVal srcstr As String) As Byte()
        ' Gives one byte per character from its Asc code, with no terminator.
        Dim resultArray(Len(srcstr) - 1) As Byte
        Dim i As Integer

        For i = 1 To Len(srcstr)
            resultArray.SetValue(CType(Asc(Mid(srcstr, i, 1)), Byte), i - 1)
        Next i
        String2ascArray = resultArray
    End Function
    '-------------------------------------------------------------------------------------------
    Public Function UnicodeArray2string(ByRef unicodearr() As Byte, Optional ByVal Pos As Integer = 0, Optional ByVal Len As Integer = 0) As String
        ' Reads only the second byte of each two-byte pair, starting at Pos+1 and stepping by 2.
        ' Zero bytes are dropped, which also skips the terminator written by String2unicodeArray.
        Dim result As String
        Dim i As Integer

        If unicodearr Is Nothing Then
            UnicodeArray2string = ""
            Exit Function
        End If

        result = ""
        If Len = 0 Then
            Len = UBound(unicodearr)
        Else
            Len = Pos + Len - 1
        End If

        For i = Pos + 1 To Len Step 2
            If unicodearr(i) > 0 Then
                result = result & Chr(unicodearr(i))
            End If
        Next i

        UnicodeArray2string = result
    End Function
    '-------------------------------------------------------------------------------------------
    Private Function String2unicodeArray(ByVal srcstr As String) As Byte()
        ' Writes a zero byte and then the character code for each character, then two zero bytes,
        ' for 2n+2 bytes in all: "AB" gives 00 41 00 42 00 00. After the loop, i is n+1.
        Dim resultArray(Len(srcstr) * 2 + 1) As Byte
        Dim i As Integer

        For i = 1 To Len(srcstr)
            resultArray.SetValue(CType(0, Byte), i * 2 - 2)
            resultArray.SetValue(CType(Asc(Mid(srcstr, i, 1)), Byte), i * 2 - 1)
        Next i
        resultArray.SetValue(CType(0, Byte), i * 2 - 2)
        resultArray.SetValue(CType(0, Byte), i * 2 - 1)

        String2unicodeArray = resultArray
    End Function
    '--------------------------------------------------------------------
    Public Function Num1ByteToArray(ByVal number As Byte) As Byte()
        Dim resultArray(0) As Byte

        resultArray.SetValue(number, 0)
        Num1ByteToArray = resultArray
    End Function
    '--------------------------------------------------------------------------------------------------
    Public Function Num2ByteToArray(ByVal number As Integer) As Byte()
        ' Negative values get 65536 added, so -1 yields FF FF; 300 yields 01 2C, high byte first.
        Dim resultArray(1) As Byte

        If number < 0 Then
            number = 65536 + number
        End If

        resultArray.SetValue(CType((number \ 256) And 255, Byte), 0)
        resultArray.SetValue(CType(number And 255, Byte), 1)

        Num2ByteToArray = resultArray
    End Function
    '--------------------------------------------------------------------------------------------------
    Public Function Num4ByteToArray(ByVal number As Long) As Byte()
        ' Adding 4294967296 turns -1 into FF FF FF FF; 65536 yields 00 01 00 00.
        Dim resultArray(3) As Byte

        If number < 0 Then
            number = 4294967296 + number
        End If

        resultArray.SetValue(CType(number \ 16777216, Byte), 0)
        resultArray.SetValue(CType((number \ 65536) Mod 256, Byte), 1)
        resultArray.SetValue(CType((number \ 256) Mod 256, Byte), 2)
        resultArray.SetValue(CType(number Mod 256, Byte), 3)

        Num4ByteToArray = resultArray
    End Function
    '----------------------------------------------------------------------------------------------
    Public Function NameToHeader(ByRef NameReg As String, ByRef HeadID As Byte) As Byte()
        ' The two-byte length counts the whole header, including the ID byte and the length bytes
        ' themselves. In the Unicode layout the name "AB" gives 2*2+2+3 = 9, and the ID is always
        ' HeadID_Name. In the ASCII layout "AB" gives 2+3 = 5, and the passed HeadID is used.
        Dim ResultName() As Byte
        Dim AsciiHeader() As Byte
        Dim lenn As Integer
        Dim DescrLen As Integer
        Dim convert_buff() As Byte


        If OBEXtypeFlag Then                    ''Unicode
            lenn = Len(NameReg) * 2 + 2 + 3
            ReDim ResultName(0)
            ResultName.SetValue(HeadID_Name, 0)
            convert_buff = Num2ByteToArray(lenn)
            AppendArray(ResultName, convert_buff)
            convert_buff = String2unicodeArray(NameReg)
            AppendArray(ResultName, convert_buff)
        Else                                     '' ASCI
            DescrLen = Len(NameReg) + 3
            ReDim AsciiHeader(0)
            AsciiHeader.SetValue(HeadID, 0)
            convert_buff = Num2ByteToArray(DescrLen)
            AppendArray(AsciiHeader, convert_buff)
            convert_buff = String2ascArray(NameReg)
            AppendArray(AsciiHeader, convert_buff)
            ResultName = AsciiHeader
        End If

        NameToHeader = ResultName
    End Function
    '----------------------------------------------------------------------------------------------
    Public Function DataToHeader(ByRef SndData() As Byte) As Byte()
        ' The length counts the three prefix bytes too, so 10 data bytes give 13, written as 00
        ' 0D.
        Dim DataLen As Integer
        Dim ArrBuf() As Byte
        Dim LenBuf() As Byte

        DataLen = UBound(SndData) + 1 + 3
        ReDim ArrBuf(0)

        ArrBuf.SetValue(HeadID_EBody, 0)

        LenBuf = Num2ByteToArray(DataLen)
        AppendArray(ArrBuf, LenBuf)
        AppendArray(ArrBuf, SndData)

        DataToHeader = ArrBuf
    End Function
    '----------------------------------------------------------------------------------------------
    Public Function ValueToHeader(ByRef ValueReg() As Byte) As Byte()
        ' In the Unicode layout the length, including the three prefix bytes, goes in the third
        ' byte and the second byte is zero. In the ASCII layout the header ID depends on the
        ' value's size.
        Dim resultReg() As Byte
        Dim RegLen As Integer

        If OBEXtypeFlag Then                    ''Unicode
            RegLen = UBound(ValueReg) + 1 + 3
            ReDim resultReg(RegLen - 1)
            resultReg.SetValue(HeadID_EBody, 0)
            resultReg.SetValue(CType(0, Byte), 1)
            resultReg.SetValue(CType(RegLen, Byte), 2)
            Array.Copy(ValueReg, 0, resultReg, 3, RegLen - 3)
        Else                                     '' ASCI
            ' Sizes other than 1, 2 or 4 bytes send HeadID_OneByte with a zero value.
            Select Case UBound(ValueReg)
                Case 0 : ReDim resultReg(1)
                    resultReg.SetValue(HeadID_OneByte, 0)
                    resultReg.SetValue(ValueReg(0), 1)
                Case 1 : ReDim resultReg(4)
                    resultReg.SetValue(HeadID_TwoByte, 0)
                    resultReg.SetValue(CType(0, Byte), 1)
                    resultReg.SetValue(CType(0, Byte), 2)
                    resultReg.SetValue(ValueReg(0), 3)
                    resultReg.SetValue(ValueReg(1), 4)
                Case 3 : ReDim resultReg(4)
                    resultReg.SetValue(HeadID_FourByte, 0)
                    resultReg.SetValue(ValueReg(0), 1)
                    resultReg.SetValue(ValueReg(1), 2)
                    resultReg.SetValue(ValueReg(2), 3)
                    resultReg.SetValue(ValueReg(3), 4)
                Case Else : ReDim resultReg(1)
                    resultReg.SetValue(HeadID_OneByte, 0)
                    resultReg.SetValue(CType(0, Byte), 1)
            End Select
        End If

        ValueToHeader = resultReg
    End Function
    '---------------------------------------------------------------------------------------------
    Public Sub AddCheckSym(ByRef packforadd() As Byte)
        ' The checksum starts at HeadID_PackSym, so the stop byte is counted, and only the low
        ' eight bits are kept. Packet 01 02 gives 0xB0+3 = 0xB3 and becomes 01 02 B0 B3.
        Dim Summa As Integer
        Dim i As Integer

        Summa = HeadID_PackSym
        For i = 0 To UBound(packforadd)
            Summa = Summa + packforadd(i)
        Next i
        ReDim Preserve packforadd(UBound(packforadd) + 2)
        packforadd.SetValue(HeadID_PackSym, UBound(packforadd) - 1)     '' stop byte
        packforadd.SetValue(CType(Summa And 255, Byte), UBound(packforadd))          ''ret byte
    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Sub Delay(ByRef millisec As Integer)
        ' Blocks the calling thread for millisec milliseconds.
        System.Threading.Thread.Sleep(millisec)
    End Sub
    '--------------------------------------------------------------------------------------------------
End Module
