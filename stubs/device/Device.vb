' Device.vb - a stand-in for the oscilloscope hardware, for the tests and ./start.sh. It is NOT
' the device and not its firmware: it answers the host in the device's packet protocol (summed
' up below and in the README), reading requests on stdin and writing responses on stdout, so that
'     socat pty,raw,echo=0,link=COM1 EXEC:'mono Device.exe'
' gives the host program (001_MelvoNex through ClassOBEX of 002_OscilinkCE) a COM1 to open.
' Nothing is canned: every answer is built from the request and from the registers the host
' has put. The acquisition frame ("D") is a 1 kHz sine of 1 V amplitude on 0.5 V DC, sampled
' at the rate the clock registers MC/TS imply and scaled by V1 (mV/div) and P1 (offset).
' With real-time drawing (RS bit 1) a frame slower than one piece is sent in pieces as it is taken.
' Start with "-v" to log each request and answer on stderr.
Imports System.Collections.Generic
Imports System.IO

Module Device
    Const MaxPacket As Integer = 4096                        ' device max packet, told at Connect
    Const SigHz As Double = 1000.0, SigAmpMv As Double = 1000.0, SigDcMv As Double = 500.0

    ' Properties. MC* are clock periods in 10 ps units (MCl 10 ns = 100 MHz fastest, MCd 20 ns
    ' = 50 MHz default, MCh 500 ns = 2 MHz slowest); T* are sample periods in clocks * 256.
    ReadOnly StrProps As New Dictionary(Of String, String) From {
        {"VNM", "Stand-in oscilloscope"}, {"VSN", "SIM-0001"}, {"VHW", "1.0"}, {"VSW", "1.30"}}
    ReadOnly NumProps As New Dictionary(Of String, Long) From {
        {"MCl", 1000}, {"MCh", 50000}, {"MCd", 2000}, {"QSh", 2000}, {"TCh", 2000},
        {"TOv", &HFFF8}, {"TOl", 32 * 256}, {"TMl", 16}, {"TMh", 16 * 256}, {"TPl", 256 * 256}}
    ' Registers with their power-on values; the host overwrites them right after Connect.
    ReadOnly Regs As New Dictionary(Of String, Long) From {
        {"T1", &H20}, {"S1", 128}, {"RT", 0}, {"AP", 0}, {"AR", 0}, {"O1", 0}, {"M1", 0}, {"RS", 0},
        {"V1", 1000}, {"MC", 2000}, {"QS", 332}, {"TC", 166}, {"P1", 0},
        {"TS", 1024}, {"TD", 0}, {"TA", 0}, {"TW", 0}}

    Dim LastResp() As Byte = {&HD0, 0, 3}
    Dim Speed As Integer = 9600                               ' nominal only: stdin/stdout of a pty
    Dim Verbose As Boolean
    Dim TakeMs As Double                                      ' time the last frame takes when sent as taken

    Sub Main(args() As String)
        Verbose = args.Length > 0 AndAlso args(0) = "-v"
        Dim inp As Stream = Console.OpenStandardInput(), outp As Stream = Console.OpenStandardOutput()
        Dim buf As New List(Of Byte), chunk(8191) As Byte, lastRx As Integer = Environment.TickCount
        Do
            Dim n As Integer = inp.Read(chunk, 0, chunk.Length)
            If n <= 0 Then Exit Do
            ' A piece of a request left over from a broken transfer is dropped after a pause.
            If buf.Count > 0 AndAlso Environment.TickCount - lastRx > 500 Then buf.Clear()
            lastRx = Environment.TickCount
            For i As Integer = 0 To n - 1 : buf.Add(chunk(i)) : Next
            While buf.Count >= 3                              ' frame by the length bytes
                Dim plen As Integer = buf(1) * 256 + buf(2)
                If plen < 3 OrElse plen > MaxPacket Then buf.RemoveAt(0) : Continue While
                If buf.Count < plen Then Exit While
                Dim req() As Byte = buf.GetRange(0, plen).ToArray()
                buf.RemoveRange(0, plen)
                Dim resp() As Byte = Answer(req)
                If req(0) <> &H92 Then LastResp = resp
                If Verbose Then Console.Error.WriteLine("< " & Hex8(req) & vbLf & "> " & Hex8(resp) & If(TakeMs > 0, " in pieces over " & CInt(TakeMs) & " ms", ""))
                ' A frame sent as taken: the headers up to the samples at once (the host checks the
                ' first data byte), then what is sampled by then every half of the 5120000/baud ms
                ' the host waits for the rest of a packet.
                Dim sent As Integer = 0, t0 As Integer = Environment.TickCount
                Do
                    Dim upto As Integer = If(TakeMs > 0, Math.Min(resp.Length, 14 + CInt((resp.Length - 14) * (Environment.TickCount - t0) / TakeMs)), resp.Length)
                    outp.Write(resp, sent, upto - sent) : outp.Flush() : sent = upto
                    If sent < resp.Length Then Threading.Thread.Sleep(2560000 \ Speed)
                Loop While sent < resp.Length
                TakeMs = 0
            End While
        Loop
    End Sub

    Function Answer(req() As Byte) As Byte()
        Dim op As Byte = req(0)
        If op = &H92 Then Return LastResp
        Dim start As Integer = If(op = &H80, 7, If(op = &H91, 4, 3))
        Dim hdrs As New List(Of KeyValuePair(Of Byte, Byte()))
        If req.Length < start OrElse Not ParseHeaders(req, start, hdrs) Then Return Packet(&HD0, Nothing, False)
        Dim withCs As Boolean = hdrs.Count > 0 AndAlso hdrs(hdrs.Count - 1).Key = &HB0
        If withCs Then
            If (Sum(req, req.Length - 1) And 255) <> req(req.Length - 1) Then Return Packet(&HD0, Nothing, False)
            hdrs.RemoveAt(hdrs.Count - 1)
        End If
        Dim body As New List(Of Byte)
        Select Case op
            Case &H80                                         ' Connect: version 10, flags 0, max packet
                body.AddRange(New Byte() {&H10, 0, CByte(MaxPacket \ 256), CByte(MaxPacket And 255)})
                Return Packet(&HA0, body, True)               ' the host drops the last 2 bytes: B0 cs
            Case &H81
                Return Packet(&HA0, Nothing, withCs)
            Case &H82                                         ' commands without data ("C" calibrate)
                For Each h In hdrs
                    If IsName(h.Key) AndAlso NameOf_(h) <> "C" AndAlso NameOf_(h) <> "D" Then Return Packet(&HD0, Nothing, False)
                Next
                Return Packet(&HA0, Nothing, withCs)
            Case &H83                                         ' get / put-and-get / command with data
                Dim i As Integer = 0
                While i < hdrs.Count
                    If Not IsName(hdrs(i).Key) Then Return Packet(&HD0, Nothing, False)
                    Dim value() As Byte = Nothing
                    If i + 1 < hdrs.Count AndAlso Not IsName(hdrs(i + 1).Key) Then value = hdrs(i + 1).Value
                    If Not AnswerItem(body, hdrs(i).Key, NameOf_(hdrs(i)), value) Then Return Packet(&HD0, Nothing, False)
                    i += If(value Is Nothing, 1, 2)
                End While
                Return Packet(&HA0, body, withCs)
            Case &H91                                         ' new speed 1843200 \ dd, answered at the old
                If req(3) = 0 Then Return Packet(&HD0, Nothing, False)
                Speed = 1843200 \ req(3)
                Return New Byte() {&HF, 0, 4, req(3)}
            Case Else
                Return Packet(&HD1, Nothing, False)
        End Select
    End Function

    ' One name of an 83 request: echo the name header as asked, then its value header.
    Function AnswerItem(body As List(Of Byte), id As Byte, name As String, value() As Byte) As Boolean
        Dim std As Boolean = (id = 1)                          ' "Std File Pack" mode
        If StrProps.ContainsKey(name) Then
            body.AddRange(NameHdr(id, name)) : body.AddRange(DataHdr(Text.Encoding.ASCII.GetBytes(StrProps(name))))
        ElseIf NumProps.ContainsKey(name) OrElse name = "P1h" OrElse name = "P1l" Then
            body.AddRange(NameHdr(id, name)) : body.AddRange(ValHdr(PropValue(name), If(name(0) = "T"c AndAlso name <> "TCh", 4, 2), std))
        ElseIf Regs.ContainsKey(name) Then
            If value IsNot Nothing Then PutReg(name, value)
            body.AddRange(NameHdr(id, name)) : body.AddRange(ValHdr(Regs(name), RegWidth(name), std))
        ElseIf name = "D" Then                                ' any data sent with D is ignored
            body.AddRange(NameHdr(id, name)) : body.AddRange(DataHdr(Frame()))
        ElseIf name <> "C" Then
            Return False
        End If
        Return True
    End Function

    Function PropValue(name As String) As Long
        If name = "P1h" Then Return P1Limit()
        If name = "P1l" Then Return -P1Limit()
        Return NumProps(name)
    End Function

    ' Offset reach: +-4 screens (1024 levels), but never more than +-20 V at the input.
    Function P1Limit() As Long
        Return Math.Min(1024L, CLng(256 * 20000.0 / (8 * Regs("V1"))))
    End Function

    Function RegWidth(name As String) As Integer
        Select Case name
            Case "V1", "MC", "QS", "TC", "P1" : Return 2
            Case "TS", "TD", "TA", "TW" : Return 4
            Case Else : Return 1
        End Select
    End Function

    ' Keep what is put, cut to the register width, clamped where the host's meaning asks for it.
    Sub PutReg(name As String, value() As Byte)
        Dim v As Long = 0
        For Each b As Byte In value : v = (v * 256 + b) And &HFFFFFFFFL : Next
        Select Case RegWidth(name)
            Case 1 : v = v And &HFF
            Case 2 : v = v And &HFFFF
        End Select
        Select Case name
            Case "P1" : If v >= 32768 Then v -= 65536
                v = Clamp(v, -P1Limit(), P1Limit())
            Case "V1" : v = Clamp(v, 1, 10000)                ' mV/div
                Regs("P1") = Clamp(Regs("P1"), -P1Limit(), P1Limit())
            Case "MC" : v = Clamp(v, NumProps("MCl"), NumProps("MCh"))
            Case "QS" : v = Clamp(v, 8, NumProps("QSh"))      ' samples in a frame
            Case "TC" : v = Clamp(v, 0, NumProps("TCh"))      ' samples before the trigger
            Case "TS" : v = Clamp(v, NumProps("TMl"), &H7FFFFFFFL)
        End Select
        Regs(name) = v
    End Sub

    ' Acquisition frame: header word, mode word of channel 1, samples (128 centre, 32 per div).
    Function Frame() As Byte()
        Dim n As Integer = CInt(Regs("QS")), m1 As Long = Regs("M1") And 7, rt As Long = Regs("RT") And 3
        Dim dt As Double = Regs("TS") / 256.0 * Regs("MC") * 0.00000000001   ' seconds per sample
        Dim v1 As Double = Regs("V1"), p1 As Double = Regs("P1")
        Dim amp As Double = If((Regs("O1") And 1) <> 0, 0.0, SigAmpMv)       ' bit 0 GND
        Dim dc As Double = If((Regs("O1") And 3) <> 0, 0.0, SigDcMv)          ' bit 1 AC
        ' Phase that puts the trigger level S1 crossing, on the edge T1 asks for, at t = 0.
        Dim s As Double = If(amp > 0, ((Regs("S1") - 128 + p1) * v1 / 32 - dc) / amp, 2.0)
        Dim trig As Boolean = Math.Abs(s) <= 1 AndAlso rt <> 2                 ' 2 = free run
        Dim phi As Double
        If trig Then
            phi = If((Regs("T1") And &H30) = &H10, Math.PI - Math.Asin(s), Math.Asin(s))
        ElseIf rt = 1 OrElse rt = 3 Then
            Return New Byte() {}                              ' Normal / Wait: no trigger, empty answer
        Else
            phi = 2 * Math.PI * SigHz * (DateTime.UtcNow.Ticks Mod 10000000L) * 0.0000001
        End If
        ' Time of sample 0: TC samples before the trigger, or after the trigger delay TD.
        Dim t0 As Double = If(Regs("TD") > 0, Regs("TD") * Regs("MC") * 0.00000000012, -Math.Min(Regs("TC"), n - 1) * dt)
        Dim lvl = Function(t As Double) 128 + (dc + amp * Math.Sin(2 * Math.PI * SigHz * t + phi)) * 32 / v1 - p1
        ' Real-time drawing (RS bit 1): a frame slower than one piece is sent as taken, header bit 9 set.
        TakeMs = If((Regs("RS") And 2) <> 0 AndAlso n * dt * 1000 > 2560000 \ Speed, n * dt * 1000, 0)
        Dim mode As Integer = If(m1 = 1, &H100, If(m1 = 2, &H200, If(m1 = 3, &H300, If(m1 = 4, &H400, 0))))
        Dim hdr As Integer = If(trig, &H1000, 0) Or If((Regs("RS") And 1) <> 0 AndAlso Regs("TS") < 256, &H100, 0) Or If(TakeMs > 0, &H200, 0)
        Dim f As New List(Of Byte) From {CByte(hdr >> 8), CByte(hdr And 255), CByte(mode >> 8), 0}
        Select Case mode
            Case &H100                                        ' high resolution: 2 bytes, level * 256
                For i As Integer = 0 To n - 1
                    Dim x As Long = Clamp(CLng(Math.Round(lvl(t0 + i * dt) * 256)), 0, 65535)
                    f.Add(CByte(x >> 8)) : f.Add(CByte(x And 255))
                Next
            Case &H200, &H300                                 ' peak pairs (min, max); interlaced: 2 samples a pair
                Dim w As Integer = If(mode = &H200, 2, 1)
                For i As Integer = 0 To n \ w - 1
                    Dim lo As Double = 1.0E+300, hi As Double = -1.0E+300
                    For j As Integer = 0 To 8
                        Dim y As Double = lvl(t0 + (i * w + j * w / 8.0) * dt)
                        lo = Math.Min(lo, y) : hi = Math.Max(hi, y)
                    Next
                    f.Add(CByte(Clamp(CLng(Math.Floor(lo)), 0, 255))) : f.Add(CByte(Clamp(CLng(Math.Ceiling(hi)), 0, 255)))
                Next
            Case Else                                         ' average / sample: 1 byte a sample
                For i As Integer = 0 To n - 1
                    f.Add(CByte(Clamp(CLng(Math.Round(lvl(t0 + i * dt))), 0, 255)))
                Next
        End Select
        Return f.ToArray()
    End Function

    ' ---- wire format helpers ----
    Function ParseHeaders(p() As Byte, pos As Integer, hdrs As List(Of KeyValuePair(Of Byte, Byte()))) As Boolean
        While pos < p.Length
            Dim id As Byte = p(pos), skip As Integer, blen As Integer
            If id < &H80 Then                                 ' variable: 2-byte length counts all
                If pos + 2 >= p.Length Then Return False
                skip = 3 : blen = p(pos + 1) * 256 + p(pos + 2) - 3
            ElseIf id < &HC0 Then
                skip = 1 : blen = 1
            Else
                skip = 1 : blen = 4
            End If
            If blen < 0 OrElse pos + skip + blen > p.Length Then Return False
            Dim body(blen - 1) As Byte
            Array.Copy(p, pos + skip, body, 0, blen)
            hdrs.Add(New KeyValuePair(Of Byte, Byte())(id, body))
            pos += skip + blen
        End While
        Return True
    End Function

    Function IsName(id As Byte) As Boolean
        Return id = &H70 OrElse id = &H71 OrElse id = &H72 OrElse id = 1
    End Function

    Function NameOf_(h As KeyValuePair(Of Byte, Byte())) As String
        If h.Key <> 1 Then Return Text.Encoding.ASCII.GetString(h.Value)
        Return Text.Encoding.BigEndianUnicode.GetString(h.Value).TrimEnd(ChrW(0))  ' UTF-16BE + 00 00
    End Function

    Function NameHdr(id As Byte, name As String) As Byte()
        Dim txt() As Byte = If(id = 1, Text.Encoding.BigEndianUnicode.GetBytes(name & ChrW(0)), Text.Encoding.ASCII.GetBytes(name))
        Dim h As New List(Of Byte) From {id, CByte((txt.Length + 3) >> 8), CByte((txt.Length + 3) And 255)}
        h.AddRange(txt)
        Return h.ToArray()
    End Function

    Function DataHdr(data() As Byte) As Byte()
        Dim h As New List(Of Byte) From {&H49, CByte((data.Length + 3) >> 8), CByte((data.Length + 3) And 255)}
        h.AddRange(data)
        Return h.ToArray()
    End Function

    ' ASCII mode: B1 v / F0 00 00 hi lo / F1 b3 b2 b1 b0. Std File Pack mode: a 49 header, 1 byte
    ' for 1-byte values, else 4 bytes (the host's 16-bit decoders read bytes 2-3 of 4).
    Function ValHdr(v As Long, width As Integer, std As Boolean) As Byte()
        v = v And &HFFFFFFFFL
        Dim b() As Byte = {CByte(v >> 24), CByte((v >> 16) And 255), CByte((v >> 8) And 255), CByte(v And 255)}
        If width = 1 Then Return If(std, New Byte() {&H49, 0, 4, b(3)}, New Byte() {&HB1, b(3)})
        If width = 2 Then b(0) = 0 : b(1) = 0
        If std Then Return DataHdr(b)
        Return New Byte() {If(width = 2, &HF0, &HF1), b(0), b(1), b(2), b(3)}
    End Function

    ' code, length, body, and with withCs a closing B0 cs that makes all bytes sum to 0 mod 256.
    Function Packet(code As Byte, body As List(Of Byte), withCs As Boolean) As Byte()
        Dim p As New List(Of Byte) From {code, 0, 0}
        If body IsNot Nothing Then p.AddRange(body)
        If withCs Then p.Add(&HB0) : p.Add(0)
        p(1) = CByte(p.Count >> 8) : p(2) = CByte(p.Count And 255)
        Dim a() As Byte = p.ToArray()
        If withCs Then a(a.Length - 1) = CByte((256 - (Sum(a, a.Length - 1) And 255)) And 255)
        Return a
    End Function

    Function Sum(a() As Byte, count As Integer) As Integer
        Dim s As Integer = 0
        For i As Integer = 0 To count - 1 : s += a(i) : Next
        Return s
    End Function

    Function Clamp(v As Long, lo As Long, hi As Long) As Long
        Return Math.Max(lo, Math.Min(hi, v))
    End Function

    Function Hex8(a() As Byte) As String
        Dim sb As New Text.StringBuilder
        For i As Integer = 0 To Math.Min(a.Length, 48) - 1 : sb.Append(a(i).ToString("X2")).Append(" "c) : Next
        If a.Length > 48 Then sb.Append("... (" & a.Length & " bytes)")
        Return sb.ToString()
    End Function
End Module
