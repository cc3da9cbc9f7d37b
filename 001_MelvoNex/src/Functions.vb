''' <summary>
''' Grows, joins and slices byte arrays; packs and unpacks numbers in them; turns colors, booleans
''' and check states into short string codes and back; formats measured values with metric prefixes;
''' picks a grid step for a value range; and splits a 0..7 color index into red, green and blue
''' parts. The Add and Append routines take the destination array ByRef and resize it in place, so a
''' caller builds a buffer by calling them in sequence. The buffer is read back with the ArrayTo,
''' IntFromTwoByteOfArray and Array2single readers, which use the same byte orders. The string codes
''' come in matching pairs, such as Color2string with string2color and Bool2str with Str2bool, so
''' each writer's output is the matching reader's input. The module has no fields; each routine uses
''' only its arguments, apart from Delay, which pumps the application's message queue.
''' </summary>
Module Functions
#Region "Misc"
    'втяжка
    Public Sub Delay(ByRef millisec As Integer)
        Dim TimeEx As Long
        ' The deadline is fixed once from the current tick count, so time spent handling messages
        ' inside the loop counts toward the wait instead of extending it. The test sits after the
        ' loop body, so a zero or negative millisec still runs one pass.
        TimeEx = millisec + Environment.TickCount
        Do
            ' DoEvents lets pending window messages run during the wait, so the form keeps
            ' repainting and reacting, and event handlers may run before Delay returns. Sleep(1)
            ' then yields the thread so the loop does not keep a core busy.
            Application.DoEvents()
            System.Threading.Thread.Sleep(1)
        Loop While Environment.TickCount < TimeEx
    End Sub
    'добавляет в конец массива массив  
    Public Sub AppendArray(ByRef destarray() As Byte, ByRef AddArray() As Byte)
        ' A Nothing AddArray leaves destarray untouched; destarray itself must already be an
        ' array, because UBound is taken on it next.
        If AddArray Is Nothing Then Exit Sub
        Dim oldUpper As Integer
        oldUpper = UBound(destarray)
        ' The new upper bound is the old upper bound plus the number of added items. A 3-item
        ' destarray (upper 2) plus a 2-item AddArray (upper 1) becomes upper 4, five items, and
        ' the new bytes are copied starting at index 3, just past the preserved contents.
        ReDim Preserve destarray(oldUpper + UBound(AddArray) + 1)
        AddArray.CopyTo(destarray, oldUpper + 1)
    End Sub
    'соединяет два массива
    Public Function ArraySumma(ByRef firstarray() As Byte, ByRef secondarray() As Byte) As Byte()
        Dim resultarr() As Byte
        ' The result's upper bound is both upper bounds plus one, so its length is the sum of both
        ' lengths: 2 and 3 items give upper 1 + 2 + 1 = 4, five items. The first array fills
        ' indices 0..1 and the second starts at 2. Neither input is changed, unlike AppendArray.
        ReDim resultarr(UBound(firstarray) + UBound(secondarray) + 1)
        Array.Copy(firstarray, 0, resultarr, 0, UBound(firstarray) + 1)
        Array.Copy(secondarray, 0, resultarr, UBound(firstarray) + 1, UBound(secondarray) + 1)
        ArraySumma = resultarr
    End Function
    'вырезает из массива фрагмент
    Public Function MidArray(ByRef fromarray() As Byte, ByVal Pos As Integer, Optional ByVal Len As Integer = 0) As Byte()
        Dim OutArr() As Byte
        ' A Len of zero means up to the end: for a 10-item array and Pos 4, Len becomes 9 + 1 - 4
        ' = 6 and items 4..9 are copied. An empty slice therefore cannot be requested, and a Pos +
        ' Len past the end makes Array.Copy throw.
        If Len = 0 Then Len = UBound(fromarray) + 1 - Pos
        ReDim OutArr(Len - 1)
        Array.Copy(fromarray, Pos, OutArr, 0, Len)
        MidArray = OutArr
    End Function
#End Region

#Region "array/string"
    'преобразование из массива ACS кодов в string
    Public Function ASCarray2string(ByRef ascarr() As Byte, Optional ByVal Pos As Integer = 0, Optional ByVal Len As Integer = 0) As String
        Dim outstr As String
        Dim ind As Integer
        outstr = ""
        ' Len is turned into the last index to read. A zero Len, or a range running past the end,
        ' stops at the array's last item: for 5 items, Pos 1 and Len 2 read indices 1..2, while
        ' Pos 3 and Len 10 (3 + 10 - 1 = 12 > 4) read indices 3..4.
        If Len = 0 Or (Pos + Len - 1) > UBound(ascarr) Then
            Len = UBound(ascarr)
        Else
            Len = Pos + Len - 1
        End If
        For ind = Pos To Len
            outstr = outstr + Chr(ascarr(ind))
        Next ind
        ASCarray2string = outstr
    End Function
    'преобразование из string в массив ACS кодов
    Public Function String2ascArray(ByVal srcstr As String) As Byte()
        Dim outarr() As Byte
        Dim i As Integer
        ' One byte per character. An empty string gives ReDim outarr(-1), a zero-length array. A
        ' character whose Asc code lies outside 0..255 makes CByte throw OverflowException, so the
        ' input is expected to hold single-byte characters only.
        ReDim outarr(Len(srcstr) - 1)
        For i = 1 To Len(srcstr)
            outarr.SetValue(CByte(Asc(Mid(srcstr, i, 1))), i - 1)
        Next i
        String2ascArray = outarr
    End Function
    Public Function Array2single(ByRef srcarray() As Byte, ByVal index As Integer) As Single
        Dim arr As Byte() = New Byte(3) {}
        ' Four bytes from index are decoded by BitConverter in the machine's native byte order,
        ' the same order AddSingle2array writes. A float appended there therefore reads back at
        ' the array's old length. index + 4 must not exceed the array length.
        Array.Copy(srcarray, index, arr, 0, 4)
        Return System.BitConverter.ToSingle(arr, 0)
    End Function
    Public Sub AddSingle2array(ByRef destarr() As Byte, ByVal var As Single)
        Dim arr As Byte() = BitConverter.GetBytes(var)
        ' The array grows by four and the float's bytes fill the last four slots, UBound - 3 to
        ' UBound, which start at the old length: a 6-item array becomes 10 items with the float in
        ' 6..9. destarr must already exist.
        ReDim Preserve destarr(UBound(destarr) + 4)
        arr.CopyTo(destarr, UBound(destarr) - 3)
    End Sub
    'функция из string в Single
    Public Function String2single(ByVal stng As String) As Single
        Dim arr As Byte() = New Byte(3) {}
        ' The first four characters are taken as the float's four bytes in native order. A string
        ' shorter than four characters makes Mid return an empty string, on which Asc throws, and
        ' a code above 255 cannot be stored in a Byte slot.
        arr(0) = Asc(Mid(stng, 1, 1))
        arr(1) = Asc(Mid(stng, 2, 1))
        arr(2) = Asc(Mid(stng, 3, 1))
        arr(3) = Asc(Mid(stng, 4, 1))
        Return System.BitConverter.ToSingle(arr, 0)
    End Function
    'преобразование из массива кодов ASCII в BYTE
    Public Function ArrayToBYTE(ByRef numarr() As Byte) As Byte
        ' Only a one-item array is decoded; any other length leaves the default 0, which cannot be
        ' told apart from a real zero byte.
        If UBound(numarr) = 0 Then ArrayToBYTE = numarr(0)
    End Function
    'преобразование из массива кодов ASCII в unsigned  16bit Short
    Public Function ArrayToUSHORT(ByRef numarr() As Byte) As Integer
        ' Only four-item arrays are accepted, and only the last two items are used, high byte
        ' first: {0, 0, 1, 2} gives 1 * 256 + 2 = 258. The first two items are ignored, and any
        ' other length returns 0.
        If UBound(numarr) = 3 Then
            ArrayToUSHORT = numarr(2) * 256 + numarr(3)
        End If
    End Function
    'преобразование из массива кодов ASCII в signed 16bit Short
    Public Function ArrayToSHORT(ByRef numarr() As Byte) As Short
        Dim TmpNum As Long
        If UBound(numarr) = 3 Then
            TmpNum = numarr(2) * 256 + numarr(3)
            ' Values from &H8000 up are the negative half of 16-bit two's complement and are
            ' shifted down by 65536: &HFF, &HFE in slots 2 and 3 give 65534, returned as -2. As in
            ' ArrayToUSHORT, only four-item arrays are read.
            If TmpNum < &H8000 Then
                ArrayToSHORT = TmpNum
            Else
                If TmpNum < &H10000 Then ArrayToSHORT = TmpNum - &H10000
            End If
        End If
    End Function
    'преобразование из массива кодов ASCII в unsigned 32bit Long
    Public Function ArrayToUINT(ByRef numarr() As Byte) As Long
        Dim i As Integer
        Dim TmpNum As Long
        ' Bytes are folded high byte first, so any length is accepted: {1, 0, 0, 0} gives 16777216
        ' and an empty array gives 0. The Long accumulator holds the full unsigned range of
        ' four-byte input.
        For i = 0 To UBound(numarr)
            TmpNum = TmpNum * 256 + numarr(i)
        Next i
        ArrayToUINT = TmpNum
    End Function
    'преобразование из массива кодов ASCII в signed 32bit Long
    Public Function ArrayToINT(ByRef numarr() As Byte) As Integer
        Dim i As Integer
        Dim TmpNum As Long
        For i = 0 To UBound(numarr)
            TmpNum = TmpNum * 256 + numarr(i)
        Next i
        ' The folded value is read as 32-bit two's complement: {&HFF, &HFF, &HFF, &HFE} folds to
        ' 4294967294, which is at least 2^31, so 2^32 is subtracted to give -2. Shorter arrays are
        ' not sign-extended: {&HFF, &HFF} returns 65535.
        If TmpNum < &H80000000L Then
            ArrayToINT = TmpNum
        Else
            ArrayToINT = TmpNum - &H100000000
        End If
    End Function
    'преобразование из числа в 1 элемент массива
    Public Function Num1ByteToArray(ByVal number As Byte) As Byte()
        ' Returns a new one-item array, a starting buffer that the ByRef append routines can grow,
        ' since each of them needs an existing array.
        Dim res(0) As Byte
        res.SetValue(number, 0)
        Return res
    End Function
    'добавление к массиву 1 элемента
    Public Sub AddByteToArray(ByRef destarr() As Byte, ByVal element As Byte)
        ' Grows by one and writes element in the new last slot. destarr must already exist,
        ' because UBound is read from it.
        ReDim Preserve destarr(UBound(destarr) + 1)
        destarr.SetValue(element, UBound(destarr))
    End Sub
    'добавление к массиву 2 элементов, представляющих собой фрагмент числа 
    Public Sub AddTwoBytesUIntToArray(ByRef destarr() As Byte, ByVal IntVal As Long)
        ' A negative input is first moved into the 16-bit two's-complement range: -2 becomes
        ' 65534. After this step the value must lie in 0..65535, otherwise CByte on the high byte
        ' throws OverflowException.
        If IntVal < 0 Then IntVal = IntVal + &H10000
        ReDim Preserve destarr(UBound(destarr) + 2)
        ' Bytes are appended high byte first, the order IntFromTwoByteOfArray and ArrayToNumber
        ' read back: 65534 yields &HFF and then &HFE in the two new last slots.
        destarr.SetValue(CByte(IntVal \ &H100) And CByte(&HFF), UBound(destarr) - 1)
        destarr.SetValue(CByte(IntVal And &HFF), UBound(destarr))
    End Sub
    'выделение целого числа из 2 элементов массива
    Public Function IntFromTwoByteOfArray(ByRef arr() As Byte, ByVal fstindex As Integer) As Integer
        ' Reads two items big-endian as unsigned 0..65535. A value written by
        ' AddTwoBytesUIntToArray from a negative input comes back in its unsigned form: -2 returns
        ' as 65534.
        IntFromTwoByteOfArray = arr(fstindex) * 256 + arr(fstindex + 1)
    End Function
    'выделение целого числа из последовательности элементов массива
    Public Function ArrayToNumber(ByRef arr() As Byte, ByVal fstindex As Integer, ByVal bqty As Integer, Optional ByVal Signed As Boolean = False) As Long
        Dim ind As Integer
        Dim TmpRes As Long
        ' bqty bytes from fstindex are folded high byte first, the same order used by
        ' AddTwoBytesUIntToArray and ArrayToUINT.
        For ind = fstindex To fstindex + bqty - 1
            TmpRes = TmpRes * &H100 + arr(ind)
        Next ind
        ' Signed, a clear top bit leaves the value positive: {&H01, &H02} still gives 258.
        If Not Signed Or TmpRes < 2 ^ (8 * bqty - 1) Then ArrayToNumber = TmpRes : Exit Function
        ' The sign correction subtracts 2^32 for four bytes and 2^16 for every other count. With
        ' bqty = 2, {&HFF, &H00} folds to 65280, which is not below 2^15, so the result is 65280 -
        ' 65536 = -256.
        If bqty = 4 Then
            ArrayToNumber = TmpRes - &H100000000
        Else
            ArrayToNumber = TmpRes - &H10000
        End If
    End Function
    'выделение имени файла из полного имени
    Public Function OnlyFileName(ByRef filename As String) As String
        ' With no directory separator, InStrRev returns 0 and the whole string comes back.
        ' "dir/name.ext" gives "name.ext".
        Return Mid(filename, 1 + InStrRev(filename, IO.Path.DirectorySeparatorChar))
    End Function
#End Region

#Region "Color/strtng/boolean"
    'конвертирование строки в цвет
    Public Function string2color(ByVal colr As String) As System.Drawing.Color
        ' Strings are expected in the eight-character form Color2string writes; any other length
        ' falls back to black.
        If Len(colr) <> 8 Then
            Return System.Drawing.Color.Black
        End If
        ' Characters 1..2 are skipped; pairs 3..4, 5..6 and 7..8 are blue, green and red, the
        ' reverse of FromArgb's argument order. "000080FF" gives red FF = 255, green 80 = 128 and
        ' blue 00 = 0. Alpha is always 255 because the three-argument FromArgb is used.
        Return System.Drawing.Color.FromArgb(Hex2num(Mid(colr, 7, 2)), Hex2num(Mid(colr, 5, 2)), Hex2num(Mid(colr, 3, 2)))
    End Function
    'конвертирование цвета в строку
    Public Function Color2string(ByVal colr As System.Drawing.Color) As String
        ' Writes "00", then blue, green and red as two uppercase hex digits each, the layout
        ' string2color parses, and alpha is not stored. Red 255, green 128 and blue 0 give
        ' "000080FF".
        Return "00" + HexF(colr.B) + HexF(colr.G) + HexF(colr.R)
    End Function
    Private Function HexF(ByVal n As Integer) As String
        ' Pads a single hex digit to two so each channel takes a fixed two-character slot: 5 gives
        ' "05", 200 gives "C8".
        If n < 16 Then
            HexF = "0" + Hex(n)
        Else
            HexF = Hex(n)
        End If
    End Function
    Private Function Hex2num(ByVal hexn As String) As Integer
        Dim ind, cnum As Integer
        Hex2num = 0
        For ind = 1 To Len(hexn)
            cnum = Asc(Mid(hexn, ind, 1))
            If cnum >= &H30 And cnum <= &H39 Then
                ' Each digit is weighted by 16 to the power of its distance from the right end:
                ' "8F" gives (8 << 4) + 15 = 143.
                Hex2num = Hex2num + ((cnum - &H30) << (4 * (Len(hexn) - ind)))
            Else
                ' Only uppercase A..F count, with code - &H37 mapping "A" (&H41) to 10. Lowercase
                ' letters and any other character add nothing, so "ff" decodes to 0.
                If cnum >= &H41 And cnum <= &H46 Then Hex2num = Hex2num + ((cnum - &H37) << (4 * (Len(hexn) - ind)))
            End If
        Next
    End Function
    'конвертирование booleanа в строку
    Public Function Bool2str(ByVal bool As Boolean) As String
        If bool Then
            Return "True"
        Else
            Return "False"
        End If
    End Function
    'конвертирование строки в boolean
    Public Function Str2bool(ByVal str As String) As Boolean
        ' The comparison is exact and case-sensitive: only "True", the text Bool2str writes for
        ' True, gives True, while "true", " True" and an empty string give False.
        Return str = "True"
    End Function
    'конвертирование boolean в Checkstate1 string
    Public Function BoolAsCheckState2str(ByVal boolCS As Boolean) As String
        ' Uses the same digits CheckState2str writes for Unchecked and Checked, so Str2checkState
        ' can read the result back; "2" is never produced here.
        If boolCS Then
            BoolAsCheckState2str = "1"
        Else
            BoolAsCheckState2str = "0"
        End If
    End Function
    'конвертирование Checkstate в строку
    Public Function CheckState2str(ByVal CS As System.Windows.Forms.CheckState) As String
        ' Unchecked is "0", Checked is "1", and every other state, Indeterminate included, is "2".
        Select Case CS
            Case System.Windows.Forms.CheckState.Unchecked
                Return "0"
            Case System.Windows.Forms.CheckState.Checked
                Return "1"
            Case Else
                Return "2"
        End Select
    End Function
    'конвертирование строки в CheckState
    Public Function Str2checkState(ByVal str As String) As System.Windows.Forms.CheckState
        ' Val reads the leading number of the trimmed text and returns 0 for text that is not a
        ' number, so "", "abc" and "0" all give Unchecked. Only exactly 1 gives Checked; "2", "5"
        ' or "0.5" fall to Indeterminate.
        Select Case Val(Trim(str))
            Case 0
                Return System.Windows.Forms.CheckState.Unchecked
            Case 1
                Return System.Windows.Forms.CheckState.Checked
            Case Else
                Return System.Windows.Forms.CheckState.Indeterminate
        End Select
    End Function
    'конвертирование числа в CheckState
    Public Function Int2checkstate(ByVal intv As Integer) As System.Windows.Forms.CheckState
        ' The Case labels are the enum's own values (Unchecked = 0, Checked = 1), so 0 and 1 map
        ' straight through and any other integer becomes Indeterminate.
        Select Case intv
            Case System.Windows.Forms.CheckState.Unchecked
                Return System.Windows.Forms.CheckState.Unchecked
            Case System.Windows.Forms.CheckState.Checked
                Return System.Windows.Forms.CheckState.Checked
            Case Else
                Return System.Windows.Forms.CheckState.Indeterminate
        End Select
    End Function
#End Region

#Region "Math"
    'вычисление целого числа из бинарной строки
    Public Function bin2num(ByVal binstroka As String) As Integer
        Dim ind As Integer
        bin2num = 0
        For ind = 1 To Len(binstroka)
            ' Each character's digit is multiplied by 2 to the power of its distance from the
            ' right end: "101" gives 4 + 0 + 1 = 5. Val turns a non-digit character into 0, and an
            ' empty string returns 0.
            bin2num = bin2num + CInt(Math.Pow(2, Len(binstroka) - ind) * Val(Mid(binstroka, ind, 1)))
        Next ind
    End Function
    'преобразование из Unsigned 32bit Long в Signed 32bit Long
    Public Function UnsignedInt2Signed(ByVal inp As Long) As Integer
        ' Intended for inputs 0..4294967295. Values from 2^31 up have 2^32 subtracted, so
        ' 4294967295 becomes -1 and 2147483648 becomes -2147483648. The arithmetic runs in Double
        ' and is converted to Integer on return.
        If inp >= 2 ^ 31 Then
            Return inp - 2 ^ 32
        Else
            Return inp
        End If
    End Function
    'преобразование из Signed 32bit Long в Unsigned 32bit Long
    Public Function SignedInt2Unsigned(ByVal inp As Integer) As Long
        ' Inverse of UnsignedInt2Signed: a negative Integer has 2^32 added in Long arithmetic, so
        ' -1 becomes 4294967295 and -2147483648 becomes 2147483648.
        If inp < 0 Then
            Return inp + &H100000000
        Else
            Return inp
        End If
    End Function
    'маска из 1 в заданном бите
    Public Function ByteMask1(ByVal NumOfBitForSet As Byte) As Byte
        ' Returns 2 to the power of the bit number for bits 0..7, to be combined with Or to set
        ' that bit; any larger number matches no case and returns 0.
        Select Case NumOfBitForSet
            Case 0
                ByteMask1 = 1
            Case 1
                ByteMask1 = 2
            Case 2
                ByteMask1 = 4
            Case 3
                ByteMask1 = 8
            Case 4
                ByteMask1 = 16
            Case 5
                ByteMask1 = 32
            Case 6
                ByteMask1 = 64
            Case 7
                ByteMask1 = 128
        End Select
    End Function
    'маска из 0 в заданном бите  
    Public Function ByteMask0(ByVal NumOfBitForReset As Byte) As Byte
        ' Returns the bitwise complement of ByteMask1, to be combined with And to clear that bit:
        ' bit 3 gives 247 (11110111). A bit number above 7 returns 0.
        Select Case NumOfBitForReset
            Case 0
                ByteMask0 = 254
            Case 1
                ByteMask0 = 253
            Case 2
                ByteMask0 = 251
            Case 3
                ByteMask0 = 247
            Case 4
                ByteMask0 = 239
            Case 5
                ByteMask0 = 223
            Case 6
                ByteMask0 = 191
            Case 7
                ByteMask0 = 127
        End Select
    End Function
    'форматирование (с кратными приставками) величин, не превышающих Div
    Public Function CalcAddPrefix(ByVal Val As Single, ByVal Div As Single, ByVal Vel As String) As String
        ' Magnitudes under Div / 32 come back as a plain "0": with Div = 10, anything smaller than
        ' 0.3125 becomes "0". A large Div therefore also hides the small-prefix branches below.
        If Math.Abs(Val) < Div / &H20 Then : Return "0" : End If
        ' Each decade picks a multiplier and a digit pattern that keep about three significant
        ' figures: 0.0042 falls under 0.01, is scaled to 4.2 and formatted "0.0#", giving "4.2m"
        ' plus Vel. The magnitude picks the branch but the signed value is formatted, so a minus
        ' sign is kept. There is no k, M or G branch, so 1234 prints as "1234" plus Vel.
        Select Case Math.Abs(Val)
            Case Is < 0.00000001F
                Return Format(Val * 1000000000, "0.0#") & "n" & Vel
            Case Is < 0.0000001F
                Return Format(Val * 1000000000, "00.0") & "n" & Vel
            Case Is < 0.000001F
                Return Format(Val * 1000000000, "000") & "n" & Vel
            Case Is < 0.00001F
                Return Format(Val * 1000000, "0.0#") & "u" & Vel
            Case Is < 0.0001F
                Return Format(Val * 1000000, "00.0") & "u" & Vel
            Case Is < 0.001F
                Return Format(Val * 1000000, "000") & "u" & Vel
            Case Is < 0.01F
                Return Format(Val * 1000, "0.0#") & "m" & Vel
            Case Is < 0.1F
                Return Format(Val * 1000, "00.0") & "m" & Vel
            Case Is < 1.0F
                Return Format(Val * 1000, "000") & "m" & Vel
            Case Is < 10.0F
                Return Format(Val, "0.0#") & Vel
            Case Is < 100.0F
                Return Format(Val, "00.0") & Vel
            Case Else
                Return Format(Val, "000") & Vel
        End Select
    End Function
    ''' <summary>
    ''' Shorter-text variant of CalcAddPrefix in which the prefix letter can stand for the decimal
    ''' point: 0.0042 takes the &lt; 0.01 branch, 4.2 is formatted "4.2", and its "." is replaced by
    ''' "m", giving "4m2" plus Vel. The same Div / 32 cut-off returns "0".
    ''' </summary>
    Private Function CalcAddPrefixEco(ByVal Val As Single, ByVal Div As Single, ByVal Vel As String) As String
        If Math.Abs(Val) < Div / &H20 Then : Return "0" : End If
        Select Case Math.Abs(Val)
            Case Is < 0.00000001F
                Return Replace(Format(Val * 1000000000, "0.0"), ".", "n") & Vel
            Case Is < 0.0000001F
                Return Format(Val * 1000000000, "00") & "n" & Vel
            Case Is < 0.000001F
                ' Values in this decade are written as the prefix followed by the last two
                ' characters of the scaled value: 0.00000047 scales to 0.47, formatted "0.47", and
                ' the last two characters leave "47", giving "u47" plus Vel.
                Return "u" & Right(Format(Val * 1000000, "0.00"), 2) & Vel
            Case Is < 0.00001F
                Return Replace(Format(Val * 1000000, "0.0"), ".", "u") & Vel
            Case Is < 0.0001F
                Return Format(Val * 1000000, "00") & "u" & Vel
            Case Is < 0.001F
                Return "m" & Right(Format(Val * 1000, "0.00"), 2) & Vel
            Case Is < 0.01F
                Return Replace(Format(Val * 1000, "0.0"), ".", "m") & Vel
            Case Is < 0.1F
                Return Format(Val * 1000, "00.0") & "m" & Vel
            Case Is < 1.0F
                Return Right(Format(Val * 1000, "0.00"), 3) & Vel
            Case Is < 10.0F
                Return Format(Val, "0.0") & Vel
            Case Is < 100.0F
                Return Format(Val, "00") & Vel
            Case Else
                Return Format(Val, "000") & Vel
        End Select
    End Function

    'форматирование (с кратными приставками) величин, не превышающих Div
    Public Function CalcAddPrefixM(ByVal val As Single, ByVal Div As Single, ByVal Vel As String) As String
        ' The same Div / 32 cut-off applies. The bounds then sit at 9.5, 95 and 950 of each
        ' prefix, so a value moves to the wider pattern before rounding could add a digit: 9.4
        ' prints "9.4" with "#.0", while 9.6 goes to "00" and prints "10". This version also
        ' covers k, M and G.
        If Math.Abs(val) < Div / &H20 Then : Return "0" : End If
        Select Case Math.Abs(val)
            Case Is < 0.0000000095F
                Return Format(val * 1000000000, "#.0") & "n" & Vel
            Case Is < 0.000000095F
                Return Format(val * 1000000000, "00") & "n" & Vel
            Case Is < 0.00000095F
                Return Format(val * 1000000000, "#00") & "n" & Vel
            Case Is < 0.0000095F
                Return Format(val * 1000000, "#.0") & "µ" & Vel
            Case Is < 0.000095F
                Return Format(val * 1000000, "00") & "µ" & Vel
            Case Is < 0.00095F
                Return Format(val * 1000000, "#00") & "µ" & Vel
            Case Is < 0.0095F
                Return Format(val * 1000, "#.0") & "m" & Vel
            Case Is < 0.095F
                Return Format(val * 1000, "00") & "m" & Vel
            Case Is < 0.95F
                Return Format(val * 1000, "#00") & "m" & Vel
            Case Is < 9.5F
                Return Format(val, "#.0") & Vel
            Case Is < 95.0F
                Return Format(val, "00") & Vel
            Case Is < 950.0F
                Return Format(val, "#00") & Vel
            Case Is < 9500.0F
                ' For example, 1234 takes the < 9500 branch, is divided by 1000 and formatted
                ' "#.0", giving "1.2k" plus Vel.
                Return Format(val / 1000, "#.0") & "k" & Vel
            Case Is < 95000.0F
                Return Format(val / 1000, "00") & "k" & Vel
            Case Is < 950000.0F
                Return Format(val / 1000, "#00") & "k" & Vel
            Case Is < 9500000.0F
                Return Format(val / 1000000, "#.0") & "M" & Vel
            Case Is < 95000000.0F
                Return Format(val / 1000000, "00") & "M" & Vel
            Case Is < 950000000.0F
                Return Format(val / 1000000, "#00") & "M" & Vel
            Case Else
                ' Everything from 950 million up is shown in G with no upper bound, so very large
                ' values simply get more leading digits.
                Return Format(val / 1000000000, "##0.0") & "G" & Vel
        End Select
    End Function
    'форматирование (с кратными приставками) величин, не превышающих Div 
    Public Function CalcAddPrefix2(ByVal val As Single, ByVal Div As Single, ByVal Vel As String, Optional ByVal FixLen As Boolean = False) As String
        If FixLen Then
            ' With FixLen, a positive value below the G range always gives three number
            ' characters, then one prefix letter or space, then Vel. The zero case returns "000"
            ' plus Len(Vel) + 1 spaces to keep that width, and the " 00" patterns carry a literal
            ' leading space.
            If Math.Abs(val) < Div / &H20 Then : Return "000" & Space(Len(Vel) + 1) : End If
            Select Case Math.Abs(val)
                Case Is < 0.0000000095F
                    Return Format(val * 1000000000, "0.0") & "n" & Vel
                Case Is < 0.000000095F
                    Return Format(val * 1000000000, " 00") & "n" & Vel
                Case Is < 0.00000095F
                    Return Format(val * 1000000000, "000") & "n" & Vel
                Case Is < 0.0000095F
                    Return Format(val * 1000000, "0.0") & "µ" & Vel
                Case Is < 0.000095F
                    Return Format(val * 1000000, " 00") & "µ" & Vel
                Case Is < 0.00095F
                    Return Format(val * 1000000, "000") & "µ" & Vel
                Case Is < 0.0095F
                    Return Format(val * 1000, "0.0") & "m" & Vel
                Case Is < 0.095F
                    Return Format(val * 1000, " 00") & "m" & Vel
                Case Is < 0.95F
                    Return Format(val * 1000, "000") & "m" & Vel
                Case Is < 9.5F
                    ' Unit-range values get a space where a prefix letter would go: 42 with Vel
                    ' "V" and FixLen gives " 42 V", the same width as " 42mV".
                    Return Format(val, "0.0") & " " & Vel
                Case Is < 95.0F
                    Return Format(val, " 00") & " " & Vel
                Case Is < 950.0F
                    Return Format(val, "000") & " " & Vel
                Case Is < 9500.0F
                    Return Format(val / 1000, "0.0") & "k" & Vel
                Case Is < 95000.0F
                    Return Format(val / 1000, " 00") & "k" & Vel
                Case Is < 950000.0F
                    Return Format(val / 1000, "000") & "k" & Vel
                Case Is < 9500000.0F
                    Return Format(val / 1000000, "0.0") & "M" & Vel
                Case Is < 95000000.0F
                    Return Format(val / 1000000, " 00") & "M" & Vel
                Case Is < 950000000.0F
                    Return Format(val / 1000000, "000") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0") & "G" & Vel
            End Select
        Else
            ' Without FixLen no padding is added and the zero case is a bare "0", so the text
            ' width varies with the value.
            If Math.Abs(val) < Div / &H20 Then : Return "0" : End If
            Select Case Math.Abs(val)
                Case Is < 0.0000000095F
                    Return Format(val * 1000000000, "0.0") & "n" & Vel
                Case Is < 0.000000095F
                    Return Format(val * 1000000000, "00") & "n" & Vel
                Case Is < 0.00000095F
                    Return Format(val * 1000000000, "#00") & "n" & Vel
                Case Is < 0.0000095F
                    Return Format(val * 1000000, "0.0") & "µ" & Vel
                Case Is < 0.000095F
                    Return Format(val * 1000000, "00") & "µ" & Vel
                Case Is < 0.00095F
                    Return Format(val * 1000000, "#00") & "µ" & Vel
                Case Is < 0.0095F
                    Return Format(val * 1000, "0.0") & "m" & Vel
                Case Is < 0.095F
                    Return Format(val * 1000, "00") & "m" & Vel
                Case Is < 0.95F
                    Return Format(val * 1000, "#00") & "m" & Vel
                Case Is < 9.5F
                    Return Format(val, "0.0") & Vel
                Case Is < 95.0F
                    Return Format(val, "00") & Vel
                Case Is < 950.0F
                    Return Format(val, "#00") & Vel
                Case Is < 9500.0F
                    Return Format(val / 1000, "0.0") & "k" & Vel
                Case Is < 95000.0F
                    Return Format(val / 1000, "00") & "k" & Vel
                Case Is < 950000.0F
                    Return Format(val / 1000, "#00") & "k" & Vel
                Case Is < 9500000.0F
                    Return Format(val / 1000000, "0.0") & "M" & Vel
                Case Is < 95000000.0F
                    Return Format(val / 1000000, "00") & "M" & Vel
                Case Is < 950000000.0F
                    Return Format(val / 1000000, "#00") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0") & "G" & Vel
            End Select
        End If
    End Function

    'форматирование (с кратными приставками) величин, не превышающих Div 
    Public Function CalcAddPrefix3(ByVal val As Single, ByVal Div As Single, ByVal Vel As String, Optional ByVal FixLen As Boolean = False) As String
        If FixLen Then
            ' Three-significant-figure version. The bounds sit at 9.95, 99.5 and 995 of each
            ' prefix. With FixLen every number field is four characters ("0.00", "00.0", or "000 "
            ' with a trailing space), and the " 000" placeholder for values under Div / 32 matches
            ' that width.
            If Math.Abs(val) < Div / &H20 Then : Return " 000" & Space(Len(Vel) + 1) : End If
            Select Case Math.Abs(val)
                Case Is < 0.00000000995F
                    Return Format(val * 1000000000, "0.00") & "n" & Vel
                Case Is < 0.0000000995F
                    Return Format(val * 1000000000, "00.0") & "n" & Vel
                Case Is < 0.000000995F
                    ' For example, 0.000000456 takes this branch, scales to 456 and prints "456 n"
                    ' plus Vel, the trailing space of "000 " padding the number to four
                    ' characters.
                    Return Format(val * 1000000000, "000 ") & "n" & Vel
                Case Is < 0.00000995F
                    Return Format(val * 1000000, "0.00") & "µ" & Vel
                Case Is < 0.0000995F
                    Return Format(val * 1000000, "00.0") & "µ" & Vel
                Case Is < 0.000995F
                    Return Format(val * 1000000, "000 ") & "µ" & Vel
                Case Is < 0.00995F
                    Return Format(val * 1000, "0.00") & "m" & Vel
                Case Is < 0.0995F
                    Return Format(val * 1000, "00.0") & "m" & Vel
                Case Is < 0.995F
                    Return Format(val * 1000, "000 ") & "m" & Vel
                Case Is < 9.95F
                    Return Format(val, "0.00") & " " & Vel
                Case Is < 99.5F
                    Return Format(val, "00.0") & " " & Vel
                Case Is < 995.0F
                    Return Format(val, "000 ") & " " & Vel
                Case Is < 9950.0F
                    Return Format(val / 1000, "0.00") & "k" & Vel
                Case Is < 99500.0F
                    Return Format(val / 1000, "00.0") & "k" & Vel
                Case Is < 995000.0F
                    Return Format(val / 1000, "000 ") & "k" & Vel
                Case Is < 9950000.0F
                    Return Format(val / 1000000, "0.00") & "M" & Vel
                Case Is < 99500000.0F
                    Return Format(val / 1000000, "00.0") & "M" & Vel
                Case Is < 995000000.0F
                    Return Format(val / 1000000, "000 ") & "M" & Vel
                Case Else
                    ' The G branch uses the same free-width "##0.0#" pattern whether or not FixLen
                    ' is set.
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        Else
            ' Without FixLen the "0.0#" patterns drop a trailing zero: 2.5 gives "2.5" plus Vel,
            ' 2.57 gives "2.57", and 12.34 under the 99.5 bound gives "12.3".
            If Math.Abs(val) < Div / &H20 Then : Return "0" : End If
            Select Case Math.Abs(val)
                Case Is < 0.00000000995F
                    Return Format(val * 1000000000, "0.0#") & "n" & Vel
                Case Is < 0.0000000995F
                    Return Format(val * 1000000000, "00.0") & "n" & Vel
                Case Is < 0.000000995F
                    Return Format(val * 1000000000, "000") & "n" & Vel
                Case Is < 0.00000995F
                    Return Format(val * 1000000, "0.0#") & "µ" & Vel
                Case Is < 0.0000995F
                    Return Format(val * 1000000, "00.0") & "µ" & Vel
                Case Is < 0.000995F
                    Return Format(val * 1000000, "000") & "µ" & Vel
                Case Is < 0.00995F
                    Return Format(val * 1000, "0.0#") & "m" & Vel
                Case Is < 0.0995F
                    Return Format(val * 1000, "00.0") & "m" & Vel
                Case Is < 0.995F
                    Return Format(val * 1000, "000") & "m" & Vel
                Case Is < 9.95F
                    Return Format(val, "0.0#") & Vel
                Case Is < 99.5F
                    Return Format(val, "00.0") & Vel
                Case Is < 995.0F
                    Return Format(val, "000") & Vel
                Case Is < 9950.0F
                    Return Format(val / 1000, "0.0#") & "k" & Vel
                Case Is < 99500.0F
                    Return Format(val / 1000, "00.0") & "k" & Vel
                Case Is < 995000.0F
                    Return Format(val / 1000, "000") & "k" & Vel
                Case Is < 9950000.0F
                    Return Format(val / 1000000, "0.0#") & "M" & Vel
                Case Is < 99500000.0F
                    Return Format(val / 1000000, "00.0") & "M" & Vel
                Case Is < 995000000.0F
                    Return Format(val / 1000000, "000") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        End If
    End Function
    'форматирование (с кратными приставками) величин, не превышающих Div 
    Public Function CalcAddPrefix4(ByVal val As Single, ByVal Div As Single, ByVal Vel As String, Optional ByVal FixLen As Boolean = False) As String
        If FixLen Then
            ' Four-significant-figure version with bounds at 9.995, 99.95 and 999.5 of each
            ' prefix. With FixLen each number is five characters, and the placeholder for values
            ' under Div / 32 is "000.0" plus Len(Vel) + 1 spaces. For example, 2.5 with Vel "V"
            ' prints "2.500 V".
            If Math.Abs(val) < Div / &H20 Then : Return "000.0" & Space(Len(Vel) + 1) : End If
            Select Case Math.Abs(val)
                Case Is < 0.000000009995F
                    Return Format(val * 1000000000, "0.000") & "n" & Vel
                Case Is < 0.00000009995F
                    Return Format(val * 1000000000, "00.00") & "n" & Vel
                Case Is < 0.0000009995F
                    Return Format(val * 1000000000, "000.0") & "n" & Vel
                Case Is < 0.000009995F
                    Return Format(val * 1000000, "0.000") & "µ" & Vel
                Case Is < 0.00009995F
                    Return Format(val * 1000000, "00.00") & "µ" & Vel
                Case Is < 0.0009995F
                    Return Format(val * 1000000, "000.0") & "µ" & Vel
                Case Is < 0.009995F
                    Return Format(val * 1000, "0.000") & "m" & Vel
                Case Is < 0.09995F
                    Return Format(val * 1000, "00.00") & "m" & Vel
                Case Is < 0.9995F
                    Return Format(val * 1000, "000.0") & "m" & Vel
                Case Is < 9.995F
                    Return Format(val, "0.000") & " " & Vel
                Case Is < 99.95F
                    Return Format(val, "00.00") & " " & Vel
                Case Is < 999.5F
                    Return Format(val, "000.0") & " " & Vel
                Case Is < 9995.0F
                    Return Format(val / 1000, "0.000") & "k" & Vel
                Case Is < 99950.0F
                    Return Format(val / 1000, "00.00") & "k" & Vel
                Case Is < 999500.0F
                    Return Format(val / 1000, "000.0") & "k" & Vel
                Case Is < 9995000.0F
                    Return Format(val / 1000000, "0.000") & "M" & Vel
                Case Is < 99950000.0F
                    Return Format(val / 1000000, "00.00") & "M" & Vel
                Case Is < 999500000.0F
                    Return Format(val / 1000000, "000.0") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        Else
            ' Without FixLen the optional "#" digits drop trailing zeros: 2.5 prints "2.5" plus
            ' Vel under "0.0##", and 12.34 prints "12.34" under "00.0#".
            If Math.Abs(val) < Div / &H20 Then : Return "0" : End If
            Select Case Math.Abs(val)
                Case Is < 0.000000009995F
                    Return Format(val * 1000000000, "0.0##") & "n" & Vel
                Case Is < 0.00000009995F
                    Return Format(val * 1000000000, "00.0#") & "n" & Vel
                Case Is < 0.0000009995F
                    Return Format(val * 1000000000, "000.0") & "n" & Vel
                Case Is < 0.000009995F
                    Return Format(val * 1000000, "0.0##") & "µ" & Vel
                Case Is < 0.00009995F
                    Return Format(val * 1000000, "00.0#") & "µ" & Vel
                Case Is < 0.0009995F
                    Return Format(val * 1000000, "000.0") & "µ" & Vel
                Case Is < 0.009995F
                    Return Format(val * 1000, "0.0##") & "m" & Vel
                Case Is < 0.09995F
                    Return Format(val * 1000, "00.0#") & "m" & Vel
                Case Is < 0.9995F
                    Return Format(val * 1000, "000.0") & "m" & Vel
                Case Is < 9.995F
                    Return Format(val, "0.0##") & Vel
                Case Is < 99.95F
                    Return Format(val, "00.0#") & Vel
                Case Is < 999.5F
                    Return Format(val, "000.0") & Vel
                Case Is < 9995.0F
                    Return Format(val / 1000, "0.0##") & "k" & Vel
                Case Is < 99950.0F
                    Return Format(val / 1000, "00.0#") & "k" & Vel
                Case Is < 999500.0F
                    Return Format(val / 1000, "000.0") & "k" & Vel
                Case Is < 9995000.0F
                    Return Format(val / 1000000, "0.0##") & "M" & Vel
                Case Is < 99950000.0F
                    Return Format(val / 1000000, "00.0#") & "M" & Vel
                Case Is < 999500000.0F
                    Return Format(val / 1000000, "000.0") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        End If
    End Function
    'форматирование (с кратными приставками) величин, не превышающих Div 
    Public Function CalcAddPrefix5(ByVal val As Single, ByVal Div As Single, ByVal Vel As String, Optional ByVal FixLen As Boolean = False) As String
        If FixLen Then
            ' Five-significant-figure version with bounds at 9.9995, 99.995 and 999.95 of each
            ' prefix and six-character number fields under FixLen, with " 000.0" as the
            ' placeholder. For example, 1234 takes the < 9999.5 branch and prints "1.2340k" plus
            ' Vel.
            If Math.Abs(val) < Div / &H20 Then : Return " 000.0" & Space(Len(Vel) + 1) : End If
            Select Case Math.Abs(val)
                Case Is < 0.0000000099995F
                    Return Format(val * 1000000000, "0.0000") & "n" & Vel
                Case Is < 0.000000099995F
                    Return Format(val * 1000000000, "00.000") & "n" & Vel
                Case Is < 0.00000099995F
                    Return Format(val * 1000000000, "000.00") & "n" & Vel
                Case Is < 0.0000099995F
                    Return Format(val * 1000000, "0.0000") & "µ" & Vel
                Case Is < 0.000099995F
                    Return Format(val * 1000000, "00.000") & "µ" & Vel
                Case Is < 0.00099995F
                    Return Format(val * 1000000, "000.00") & "µ" & Vel
                Case Is < 0.0099995F
                    Return Format(val * 1000, "0.0000") & "m" & Vel
                Case Is < 0.099995F
                    Return Format(val * 1000, "00.000") & "m" & Vel
                Case Is < 0.99995F
                    Return Format(val * 1000, "000.00") & "m" & Vel
                Case Is < 9.9995F
                    Return Format(val, "0.0000") & " " & Vel
                Case Is < 99.995F
                    Return Format(val, "00.000") & " " & Vel
                Case Is < 999.95F
                    Return Format(val, "000.00") & " " & Vel
                Case Is < 9999.5F
                    Return Format(val / 1000, "0.0000") & "k" & Vel
                Case Is < 99995.0F
                    Return Format(val / 1000, "00.000") & "k" & Vel
                Case Is < 999950.0F
                    Return Format(val / 1000, "000.00") & "k" & Vel
                Case Is < 9999500.0F
                    Return Format(val / 1000000, "0.0000") & "M" & Vel
                Case Is < 99995000.0F
                    Return Format(val / 1000000, "00.000") & "M" & Vel
                Case Is < 999950000.0F
                    Return Format(val / 1000000, "000.00") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        Else
            ' Without FixLen at least two decimals are kept, and up to two more appear only when
            ' they are not zero: 1.5 prints "1.50" under "0.00##".
            If Math.Abs(val) < Div / &H20 Then : Return "0" : End If
            Select Case Math.Abs(val)
                Case Is < 0.0000000099995F
                    Return Format(val * 1000000000, "0.00##") & "n" & Vel
                Case Is < 0.000000099995F
                    Return Format(val * 1000000000, "00.00#") & "n" & Vel
                Case Is < 0.00000099995F
                    Return Format(val * 1000000000, "000.00") & "n" & Vel
                Case Is < 0.0000099995F
                    Return Format(val * 1000000, "0.00##") & "µ" & Vel
                Case Is < 0.000099995F
                    Return Format(val * 1000000, "00.00#") & "µ" & Vel
                Case Is < 0.00099995F
                    Return Format(val * 1000000, "000.00") & "µ" & Vel
                Case Is < 0.0099995F
                    Return Format(val * 1000, "0.00##") & "m" & Vel
                Case Is < 0.099995F
                    Return Format(val * 1000, "00.00#") & "m" & Vel
                Case Is < 0.99995F
                    Return Format(val * 1000, "000.00") & "m" & Vel
                Case Is < 9.9995F
                    Return Format(val, "0.00##") & Vel
                Case Is < 99.995F
                    Return Format(val, "00.00#") & Vel
                Case Is < 999.95F
                    Return Format(val, "000.00") & Vel
                Case Is < 9999.5F
                    Return Format(val / 1000, "0.00##") & "k" & Vel
                Case Is < 99995.0F
                    Return Format(val / 1000, "00.00#") & "k" & Vel
                Case Is < 999950.0F
                    Return Format(val / 1000, "000.00") & "k" & Vel
                Case Is < 9999500.0F
                    Return Format(val / 1000000, "0.00##") & "M" & Vel
                Case Is < 99995000.0F
                    Return Format(val / 1000000, "00.00#") & "M" & Vel
                Case Is < 999950000.0F
                    Return Format(val / 1000000, "000.00") & "M" & Vel
                Case Else
                    Return Format(val / 1000000000, "##0.0#") & "G" & Vel
            End Select
        End If
    End Function
    'вычисление приближения для величины max-min оптимального числа линий и общего шага линий  
    Public Function CalcLinesAndStep(ByVal Lines As Integer, ByVal minlev As Single, ByVal maxlev As Single) As Single
        Dim W100 As Double
        Dim H100 As Integer
        Dim h2 As Double
        Dim ind3 As Integer
        Dim hh As Single
        ' A range that is zero or negative returns the Single default 0. Otherwise the order of
        ' magnitude is 10 ^ Int(log10(range)), where Int rounds toward minus infinity, so a range
        ' of 37 gives 10 and a range of 0.37 gives 0.1. Storing range / W100 in the Integer H100
        ' rounds it, so 37 gives 4.
        If maxlev - minlev <= 0.0F Then Exit Function
        'W100=Millivoltsec=10^(целая часть Log(range))
        W100 = Math.Pow(10, Int(Math.Log(maxlev - minlev) / Math.Log(10)))
        'Hundred = range/w100, округлённое до целого
        H100 = (maxlev - minlev) / W100
        'т.к на единицу линий в каждом делении приходится больше 1 мелких линий, 
        'то приходится проверять количество линий, так чтобы оно делилось на число линий в каждом делении
        If (Lines - 1) / H100 < 1.0# Then
            If (H100 / (Lines - 1)) < 2.0# Then
                hh = W100
                '  если цена мелкой линии дробная то больше общего диапазона
            ElseIf (H100 / (Lines - 1)) Mod 1 = 0 Then
                hh = W100 * (H100 / (Lines - 1))
            Else
                '  цена большой = цена мелкой*k/k, где к наибольшее число рисок, на которое делится количество среднее 
                '  число рисок в делении на oбщее число рисок и на наибольшее число рисок в делении
                For ind3 = H100 To 1 Step -1
                    If ((H100 Mod ind3 = 0) And ((Lines - 1) Mod ind3 = 0)) Then
                        hh = W100 * ind3
                        Exit For
                    End If
                Next
            End If
        Else
            h2 = (Lines - 1) / H100
            If h2 < 2.0 Then
                hh = W100
            ElseIf h2 < 5.0 Then
                hh = W100 / 2.0
            ElseIf h2 < 10.0 Then
                hh = W100 / 5.0
            ElseIf h2 < 20.0 Then
                hh = W100 / 10.0
            ElseIf h2 < 50.0 Then
                hh = W100 / 20.0
            ElseIf h2 < 100.0 Then
                hh = W100 / 50.0
            Else
                hh = W100 / 100.0
            End If
        End If
        CalcLinesAndStep = hh
    End Function
#End Region

#Region "Color triggers"
    'проверка присутствия 007 в триггере
    Public Function Colornum2red(ByVal num As Integer) As Integer
        ' Bit 0 of a 0..7 color index marks red: the odd values 1, 3, 5 and 7 return 1, and
        ' anything else, including values outside 0..7, returns the Integer default 0.
        If num = 1 Or num = 3 Or num = 5 Or num = 7 Then : Return 1 : End If
    End Function
    Public Function Colornum2green(ByVal num As Integer) As Integer
        ' Green is bit 1 (values 2, 3, 6 and 7), and blue, below, is bit 2 (values 4, 5, 6 and 7),
        ' so index 6 means green plus blue.
        If num = 2 Or num = 3 Or num = 6 Or num = 7 Then : Return 1 : End If
    End Function
    Public Function Colornum2blue(ByVal num As Integer) As Integer
        If num = 4 Or num = 5 Or num = 6 Or num = 7 Then : Return 1 : End If
    End Function
    Public Function Colornum2redFF(ByVal num As Integer) As Integer
        ' The FF variants test the same bits but return 255, a full channel value for
        ' Color.FromArgb, or 0: index 6 yields red 0, green 255 and blue 255.
        If num = 1 Or num = 3 Or num = 5 Or num = 7 Then : Return 255 : End If
    End Function
    Public Function Colornum2greenFF(ByVal num As Integer) As Integer
        If num = 2 Or num = 3 Or num = 6 Or num = 7 Then : Return 255 : End If
    End Function
    Public Function Colornum2blueFF(ByVal num As Integer) As Integer
        If num = 4 Or num = 5 Or num = 6 Or num = 7 Then : Return 255 : End If
    End Function
#End Region

End Module
