' Runs a frame recorder inside the main form. Frames passed to RecordFrame are either kept in the
' parallel arrays PacketArray, AttribArray and TimeArray, counted by FrameQTY, or streamed
' straight to a .osc file through RecordingFileN. Every file uses one layout, which RestorePacket
' reads back: the bytes "welvovia", a one-byte attribute length and the attributes, then, in
' "multi" files, a run of frame records. Each record holds a two-byte delay (the first record
' holds the frame count instead), an attribute length with its attributes, and a two-byte packet
' length with its packet. PlayTimer_Tick plays frames through ShowFrame and sets each next
' interval from the recorded delays, while the navigation keys move FrameNumber and show one
' frame. An enabled TimerRecBlink marks a recording session, MultiBinFileRecording says whether
' that session is running or paused, and KeyStop ends both recording and playback.
Option Strict Off
Option Explicit On
Imports OscilinkCE
Partial Public Class mainwin
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a .osc file into either the frame arrays or the current display. It returns True only
    ''' for a one-frame file; the multiframe path leaves the result False even when frames were
    ''' loaded.
    ''' </summary>
    Private Function RestorePacket(ByRef namefile As String) As Boolean
        Dim FramePtr As Integer
        Dim FrameIndex As Integer
        Dim PacketLength As Integer
        RestorePacket = False
        Dim sattrib(-1) As Byte
        If Len(namefile) > 0 Then
            If IO.File.Exists(namefile) Then
                Dim Info As New IO.FileInfo(namefile)
                ' The whole file is read into memory at once. An empty file gives a zero-length
                ' array, which then fails the size check below.
                Dim MyFileLength As Long = Info.Length()
                Dim FileData() As Byte
                ReDim FileData(MyFileLength - 1)
                ' FileShare.ReadWrite lets the file be opened even when another stream still holds
                ' it open.
                Dim InFile As New IO.FileStream(namefile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                InFile.Read(FileData, 0, MyFileLength)
                InFile.Close()
                ' A file must be longer than 50 bytes and start with "welvovia". Byte 8 holds the
                ' attribute length, and a single byte limits the attribute block to 255 bytes.
                If UBound(FileData) > 49 And ASCarray2string(FileData, 0, 8) = "welvovia" Then
                    Dim lenattrib As Integer
                    lenattrib = CInt(FileData(8))
                    If lenattrib > 0 Then
                        sattrib = MidArray(FileData, 9, lenattrib)
                    End If
                    If ASCarray2string(sattrib, 0, 5) = "multi" Then
                        'multiframe file
                        FramePtr = 9 + lenattrib
                        Do While FramePtr <= UBound(FileData)
                            ' ReDim Preserve grows all three arrays together, so index FrameIndex
                            ' is valid in each of them before it is filled.
                            ReDim Preserve PacketArray(FrameIndex)
                            ReDim Preserve AttribArray(FrameIndex)
                            ReDim Preserve TimeArray(FrameIndex)
                            ' The first record's two-byte field carries the frame count rather
                            ' than a delay, so TimeArray(0) is not set here.
                            If FrameIndex = 0 Then
                                FrameQTY = IntFromTwoByteOfArray(FileData, FramePtr)
                            Else
                                TimeArray(FrameIndex) = IntFromTwoByteOfArray(FileData, FramePtr)
                            End If
                            lenattrib = CInt(FileData(FramePtr + 2))
                            If lenattrib > 0 Then
                                AttribArray(FrameIndex) = MidArray(FileData, FramePtr + 2 + 1, lenattrib)
                            ElseIf FrameIndex > 0 Then
                                AttribArray(FrameIndex) = AttribArray(FrameIndex - 1)
                            End If
                            PacketLength = IntFromTwoByteOfArray(FileData, FramePtr + 2 + 1 + lenattrib)
                            PacketArray(FrameIndex) = MidArray(FileData, FramePtr + 2 + 1 + lenattrib + 2, PacketLength)
                            ' Moves to the next record. For example, a record at 14 with 4
                            ' attribute bytes and a 100-byte packet gives 14+2+1+4+2+100 = 123.
                            FramePtr = FramePtr + 2 + 1 + lenattrib + 2 + PacketLength
                            FrameIndex = FrameIndex + 1
                        Loop
                        ' The count from the header is replaced by the parsed count when the
                        ' header gives fewer frames or 0. Files written by RecordFrame store 0,
                        ' and so do files saved with 32768 or more frames. A header count larger
                        ' than the parsed count stays as it is.
                        If FrameIndex < FrameQTY Or FrameQTY = 0 Then
                            FrameQTY = FrameIndex
                        End If
                        Me.Show()
                        ' With auto-play on, playback starts right after a multiframe load,
                        ' through the same handler as the Play key.
                        If PlayAfterLoading.Checked Then
                            KeyPlay_Click(KeyPlay, New System.EventArgs())
                        End If
                    Else 'one-frame file
                        ' In a one-frame file the attribute block configures the display, and the
                        ' bytes after it are the sample data.
                        SetupAttribForPacket(sattrib, False)
                        lastsampledata = MidArray(FileData, 9 + lenattrib, 0)
                        DisplaySampleData(lastsampledata)
                        RestorePacket = True
                        ' FrameQTY = 0 makes the Play key report nothing to play after a one-frame
                        ' file is loaded.
                        FrameQTY = 0
                    End If
                    LastFileName = namefile
                Else
                    InfoBox("This is not welvovia file", DefaultCaption)
                End If
            End If
        End If
    End Function
    
    Private Sub KeyOpen_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyOpen.Click
        RestorePacket(FileOpenDialog("Welvovia data files (*.osc)| *.osc"))
    End Sub
    Private Sub KeyPlay_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyPlay.Click
        ' Playback is refused while a recording is running.
        If MultiBinFileRecording Then Exit Sub
        If FrameQTY > 0 Then
            ' Work mode is switched off before playback. PlayTimer_Tick measures drawing time, and
            ' an interval of 1 makes the first tick come almost at once.
            WorkMode.CheckState = System.Windows.Forms.CheckState.Unchecked : SetupWorkMode()
            PlayingInProgress = True
            PlayTimer.Interval = 1
            PlayTimer.Enabled = True
            FrameNumber = 0
            RecorderStatus.Text = "Playing," & Str(FrameQTY) & " frames"
            ClrDisplayAndStat()
        Else
            MsgBox("Nothing to play!", MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub KeyRec_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyRec.Click
        ' A recording cannot start during playback or during another running recording. A paused
        ' session still passes this check, and RecordStartResume then only resumes it.
        If MultiBinFileRecording Or PlayTimer.Enabled Then Exit Sub
        RecordStartResume(False)
    End Sub
    Private Sub KeyRecFile_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyRecFile.Click
        If MultiBinFileRecording Or PlayTimer.Enabled Then Exit Sub
        RecordStartResume(True)
    End Sub
    ''' <summary>
    ''' An enabled TimerRecBlink means a session already exists, so the call only resumes it.
    ''' Otherwise a new memory or file session starts.
    ''' </summary>
    Private Sub RecordStartResume(ByRef RecToFile As Boolean)
        If Not TimerRecBlink.Enabled Then
            If RecToFile Then
                Dim st As String
                Dim sf As String
                Dim fw As IO.BinaryWriter
                sf = FileSaveDialog("Welvovia data files (*.osc)| *.osc")
                If Len(sf) > 0 Then
                    LastFileName = sf
                    RecordingFileN = New IO.FileStream(sf, IO.FileMode.Create, IO.FileAccess.Write)
                    ' These eight characters, ChrW(5) and "multi" give the same header bytes as
                    ' SaveFile. No frame count is written, so the first frame's count field comes
                    ' from RecordFrame.
                    st = "welvovia" & ChrW(5) & "multi"
                    fw = New IO.BinaryWriter(RecordingFileN)
                    fw.Write(st.ToCharArray())
                    fw.Flush()
                    ' FrameFileQTY = 0 makes RecordFrame write the next frame as the full first
                    ' record.
                    FrameFileQTY = 0
                Else
                    Exit Sub
                End If
            Else
                ' An empty LastFileName marks the frames in memory as unsaved. The next
                ' RecordFrame shrinks the arrays back to one element, which drops the old frames.
                LastFileName = ""
                FrameQTY = 0
            End If
            FrameNumber = 0
            ' RecordingTime is advanced by TimerRecBlink_Tick only while MultiBinFileRecording is
            ' True.
            RecordingTime = 0
            MultiBinFileRecording = True
            TimerRecBlink.Enabled = True
        Else 'пауза записи 
            MultiBinFileRecording = True
        End If
    End Sub
    Private Sub KeyRev_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyRev.Click
        If FrameNumber > 0 Then
            FrameNumber = FrameNumber - 1
        End If
        RecorderStatus.Text = ("Frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY))
        ShowFrame(FrameNumber)
    End Sub
    Private Sub KeySkipBK_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeySkipBK.Click
        Dim SkipStep As Integer
        ' The skip step is an eighth of the frames, with a minimum of 5. For example, 100 frames
        ' give 12, and 30 frames give 3, so 5 is used.
        If FrameQTY \ 8 > 5 Then
            SkipStep = FrameQTY \ 8
        Else
            SkipStep = 5
        End If
        ' Skipping back is clamped to the first frame.
        If FrameNumber > SkipStep Then
            FrameNumber = FrameNumber - SkipStep
        Else
            FrameNumber = 0
        End If
        RecorderStatus.Text = ("Frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY))
        ShowFrame(FrameNumber)

    End Sub
    Private Sub KeySkipSW_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeySkipSW.Click
        Dim SkipStep As Integer
        If FrameQTY \ 8 > 5 Then
            SkipStep = FrameQTY \ 8
        Else
            SkipStep = 5
        End If
        ' Skipping forward is clamped to the last frame. With no frames this gives -1, which
        ' ShowFrame ignores.
        If FrameNumber + SkipStep < FrameQTY Then
            FrameNumber = FrameNumber + SkipStep
        Else
            FrameNumber = FrameQTY - 1
        End If
        RecorderStatus.Text = ("Frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY))
        ShowFrame(FrameNumber)
    End Sub
    Private Sub KeyFF_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyFF.Click
        ' Stepping forward stops at the last frame, FrameQTY - 1.
        If FrameNumber < FrameQTY - 1 Then
            FrameNumber = FrameNumber + 1
        End If
        RecorderStatus.Text = ("Frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY))
        ShowFrame(FrameNumber)
    End Sub
    Private Sub KeyFrameRemove_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyFrameRemove.Click
        Dim numframe As Integer
        ' Removes the current frame by shifting the following entries down one place in all three
        ' arrays, which keeps them aligned.
        If FrameQTY <= 0 Then GoTo toshow
        If (FrameNumber + 1) < FrameQTY Then
            For numframe = FrameNumber To FrameQTY - 2
                PacketArray(numframe) = PacketArray(numframe + 1)
                AttribArray(numframe) = AttribArray(numframe + 1)
                TimeArray(numframe) = TimeArray(numframe + 1)
            Next
        Else
            ' Removing the last frame moves the cursor to the new last frame. When the only frame
            ' is removed the cursor becomes -1, which ShowFrame ignores.
            FrameNumber = FrameQTY - 1 - 1
        End If
        FrameQTY = FrameQTY - 1
        ' When FrameQTY reaches 0, ReDim to -1 leaves each array empty.
        ReDim Preserve PacketArray(FrameQTY - 1)
        ReDim Preserve AttribArray(FrameQTY - 1)
        ReDim Preserve TimeArray(FrameQTY - 1)
toshow:
        RecorderStatus.Text = ("Frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY))
        ShowFrame(FrameNumber)
    End Sub
    Private Sub KeyFrameSave_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyFrameSave.Click
        ' Saves only lastsampledata, the frame on display, as a one-frame file.
        SaveFile(False)
    End Sub
    Private Sub KeyStop_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyStop.Click
        ' Clearing both the recording flag and PlayTimer stops any recording or playback,
        ' whichever is active.
        MultiBinFileRecording = False
        PlayTimer.Enabled = False
        If TimerRecBlink.Enabled Then
            TimerRecBlink.Enabled = False
            If RecordingFileN IsNot Nothing Then
                ' Closing the stream ends the file. Each record was already flushed by
                ' RecordFrame.
                RecordingFileN.Close()
                RecordingFileN = Nothing
                RecorderStatus.Text = OnlyFileName(LastFileName) & "," & Str(FrameFileQTY) & " frames"
            Else
                RecorderStatus.Text = "New record:" & Str(FrameQTY) & " frames"
            End If
        Else
            If LastFileName = "" Then
                If FrameQTY > 0 Then
                    RecorderStatus.Text = "Don't saved:" & Str(FrameQTY) & " frames" 'не сохраненные фреймы в памяти
                End If
            Else
                RecorderStatus.Text = OnlyFileName(LastFileName) & "," & Str(FrameQTY) & " frames"
            End If
        End If
        If PlayingInProgress Then
            PlayingInProgress = False
        End If
    End Sub
    Private Sub KeyPause_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeyPause.Click
        If TimerRecBlink.Enabled Then
            MultiBinFileRecording = Not MultiBinFileRecording
        End If
        If PlayingInProgress Then
            If PlayTimer.Enabled Then
                RecorderStatus.Text = "Paused: frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY)
            End If
            PlayTimer.Enabled = Not PlayTimer.Enabled
        End If
    End Sub
    Private Sub KeySave_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles KeySave.Click
        ' Stopping first closes any file recording and halts playback, so SaveFile works on a
        ' settled set of frames in memory.
        KeyStop_Click(KeyStop, New System.EventArgs())
        SaveFile(True)
    End Sub
    ''' <summary>
    ''' Adds one frame to memory or to the open recording file, depending on whether RecordingFileN
    ''' is set. It does not test MultiBinFileRecording itself.
    ''' </summary>
    Public Sub RecordFrame(ByRef Packet() As Byte, ByVal PackAttrib() As Byte)
        ' Static locals keep their values between calls for the life of the form, so they carry
        ' over from one recording session to the next.
        Static LastTickCount As Integer
        Static ArrivedFrameCount As Integer
        Static LastWrittenAttrib() As Byte
        Dim fr As Integer
        Dim bf(-1) As Byte

        If Val(FrameSkip.Text) > 1 Then
            ArrivedFrameCount += 1
            ' With FrameSkip = 3, only every third arrived frame gets past this check and is
            ' recorded.
            If ArrivedFrameCount Mod Val(FrameSkip.Text) Then 'пропускаем каждый второй, третий или четвертый кадр
                Exit Sub
            End If
        End If

        ' Skipped frames leave before LastTickCount is updated, so the delay spans the whole gap
        ' since the last recorded frame. The clamp keeps it within the two-byte field.
        fr = System.Environment.TickCount - LastTickCount 'время между фреймами
        If fr > 32767 Then
            fr = 32767
        End If
        If RecordingFileN Is Nothing Then  'если файл не был открыт
            ReDim Preserve PacketArray(FrameQTY)
            ReDim Preserve AttribArray(FrameQTY)
            ReDim Preserve TimeArray(FrameQTY)
            AttribArray(FrameQTY) = PackAttrib
            TimeArray(FrameQTY) = fr
            PacketArray(FrameQTY) = Packet
            FrameQTY = FrameQTY + 1
        Else 'если кадр пишется на диск
            ' The first file record stores 0 in its delay field, which RestorePacket reads as an
            ' unknown count and replaces with the parsed count.
            If FrameFileQTY = 0 Then
                AddTwoBytesUIntToArray(bf, 0) 'первый кадр пишется всегда полный и с аттрибутами (с нулевой задержкой)
                AddByteToArray(bf, UBound(PackAttrib) + 1)
                AppendArray(bf, PackAttrib)
                LastWrittenAttrib = PackAttrib
            Else
                ' This compares references, not contents. Only a frame that reuses the same
                ' attribute array instance is written without attributes. When loaded, such a
                ' frame shares the attribute array of the previous frame.
                If PackAttrib Is LastWrittenAttrib Then
                    AddTwoBytesUIntToArray(bf, fr)
                    AddByteToArray(bf, 0)
                Else 'добавка с новыми аттрибутами
                    AddTwoBytesUIntToArray(bf, fr)
                    AddByteToArray(bf, UBound(PackAttrib) + 1)
                    AppendArray(bf, PackAttrib)
                    LastWrittenAttrib = PackAttrib
                End If
            End If
            ' The packet length and packet end the record. The whole record is then written and
            ' flushed in one step.
            AddTwoBytesUIntToArray(bf, UBound(Packet) + 1)
            AppendArray(bf, Packet)
            ' A new BinaryWriter wraps the shared stream on each call. It is left unclosed,
            ' because closing it would also close RecordingFileN.
            Dim ww As New IO.BinaryWriter(RecordingFileN)
            ww.Write(bf)
            ww.Flush()
            FrameFileQTY += 1

        End If
        LastTickCount = System.Environment.TickCount
    End Sub
    ''' <summary>
    ''' With isMulti True, writes every frame in memory as a multiframe file, which needs more than
    ''' one frame. Otherwise writes the displayed lastsampledata behind a header built from the
    ''' current attributes.
    ''' </summary>
    Public Sub SaveFile(ByRef isMulti As Boolean)
        Dim FramePtr As Integer
        Dim sf As String
        Dim Record() As Byte
        sf = FileSaveDialog("Welvovia data files (*.osc)|*.osc")
        If Len(sf) > 0 Then
            If isMulti Then
                If FrameQTY > 1 Then
                    Dim st() As Byte = String2ascArray("welvovia")
                    AddByteToArray(st, 5)
                    AppendArray(st, String2ascArray("multi"))


                    Using fs3 As New IO.FileStream(sf, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.ReadWrite)
                    Dim sw3 As New IO.BinaryWriter(fs3)
                    sw3.Write(st)
                    For FramePtr = 0 To FrameQTY - 1
                        ReDim Record(-1)
                        If FramePtr = 0 Then 'первый кадр пишется всегда полный и с аттрибутами (с нулевой задержкой)
                            ' The first record's field stores the frame count, or 0 for 32768 or
                            ' more frames, since counts that large do not fit the field.
                            AddTwoBytesUIntToArray(Record, IIf(FrameQTY < 32768, FrameQTY, 0))
                            AddByteToArray(Record, UBound(AttribArray(FramePtr)) + 1)
                            AppendArray(Record, AttribArray(FramePtr))
                        Else
                            ' A reference test, so only frames whose attribute array is the same
                            ' instance as the previous frame's are written without attributes.
                            If AttribArray(FramePtr) Is AttribArray(FramePtr - 1) Then
                                AddTwoBytesUIntToArray(Record, TimeArray(FramePtr))
                                AddByteToArray(Record, 0)
                            Else 'добавка с новыми аттрибутами
                                AddTwoBytesUIntToArray(Record, TimeArray(FramePtr))
                                AddByteToArray(Record, UBound(AttribArray(FramePtr)) + 1)
                                AppendArray(Record, AttribArray(FramePtr))
                            End If
                        End If
                        AddTwoBytesUIntToArray(Record, UBound(PacketArray(FramePtr)) + 1)
                        AppendArray(Record, PacketArray(FramePtr))
                        sw3.Write(Record)
                        ' From frame 50 on, every tenth frame updates the status and runs
                        ' DoEvents, so the window keeps repainting and handling input during a
                        ' long save.
                        If FramePtr > 40 And FramePtr Mod 10 = 0 Then
                            RecorderStatus.Text = "Saving: frame" & Str(FramePtr)
                            System.Windows.Forms.Application.DoEvents()

                        End If

                    Next
                    sw3.Close()
                    End Using
                    InfoBox("Multipacket saved" & Chr(13) & "in " & sf, "MultiFileWrited")
                    LastFileName = sf
                    RecorderStatus.Text = OnlyFileName(LastFileName) & "," & Str(FrameQTY) & " frames"
                Else
                    InfoBox("Nothing to save", DefaultCaption)
                End If
            Else
                 If UBound(lastsampledata) >= 0 Then
                    Dim OutFile As New IO.FileStream(sf, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.ReadWrite)
                    ' This gives the one-frame layout that RestorePacket reads: magic bytes,
                    ' attribute length, attributes, then the sample data.
                    Dim FileBytes() As Byte = ArraySumma(MakeHeader(), lastsampledata)
                    OutFile.Write(FileBytes, 0, UBound(FileBytes) + 1)
                    OutFile.Close()
                    InfoBox("Last packet saved in" & Chr(13) & Chr(10) & sf, "BinFileWrited")
                Else
                    InfoBox("Nothing to save", DefaultCaption)
                End If

            End If
        End If
    End Sub
    Private Function MakeHeader() As Byte()
        Dim AttribForPacket() As Byte = CreateAttribForPacket()
        Dim Header() As Byte = String2ascArray("welvovia")
        AddByteToArray(Header, UBound(AttribForPacket) + 1)
        AppendArray(Header, AttribForPacket)
        Return Header

    End Function
    Private Sub LoopedPlay_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles LoopedPlay.Click
        ' Each recorder option is stored under the "Recorder" settings section as soon as it
        ' changes.
        SaveSetting(RegistryFolder, "Recorder", "LoopedPlay", CheckState2str(LoopedPlay.CheckState))
    End Sub
    Private Sub PlayAfterLoading_Click(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles PlayAfterLoading.Click
        SaveSetting(RegistryFolder, "Recorder", "AutoPlay", CheckState2str(PlayAfterLoading.CheckState))
    End Sub
    Private Sub FrameSkip_TextChanged(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles FrameSkip.TextChanged
        SaveSetting(RegistryFolder, "Recorder", "FrameSkip", FrameSkip.Text)
    End Sub
    Private Sub FrameInterval_TextChanged(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles FrameInterval.TextChanged
        SaveSetting(RegistryFolder, "Recorder", "FrameInterval", FrameInterval.Text)
    End Sub
    ''' <summary>
    ''' Each tick shows FrameNumber and times the drawing, then sets the next interval to the next
    ''' recorded gap minus the drawing time. For example, a gap of 100 ms with 30 ms of drawing
    ''' gives 70, a FrameInterval of 50 gives 20, and a gap of 100 with 120 ms of drawing gives 20.
    ''' </summary>
    Private Sub PlayTimer_Tick(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles PlayTimer.Tick
        Dim periodPlay As Integer
        RecorderStatus.Text = "Playing: frame" & Str(FrameNumber + 1) & " of" & Str(FrameQTY)
        periodPlay = System.Environment.TickCount
        ShowFrame(FrameNumber)
        periodPlay = System.Environment.TickCount - periodPlay
        ' Looped playback resets the cursor at the end. With a single frame the test below still
        ' ends playback.
        If FrameNumber + 1 >= FrameQTY And LoopedPlay.CheckState = System.Windows.Forms.CheckState.Checked Then
            FrameNumber = 0
        End If

        If FrameNumber + 1 >= FrameQTY Then
            PlayTimer.Enabled = False
            PlayingInProgress = False
            If LastFileName = "" Then
                RecorderStatus.Text = "Don't saved:" & Str(FrameQTY) & " frames" 'не сохраненные фреймы в памяти
            Else
                RecorderStatus.Text = OnlyFileName(LastFileName) & "," & Str(FrameQTY) & " frames"
            End If
            FrameNumber = 0
        Else
            If FrameNumber <= UBound(TimeArray) Then
                If TimeArray(FrameNumber + 1) > periodPlay Then
                    ' A fixed FrameInterval replaces the recorded delays, but only when the
                    ' recorded gap is longer than the drawing time. An interval no longer than
                    ' the drawing time gives 20 ms too.
                    If Val(FrameInterval.Text) > 0 Then
                        periodPlay = CInt(Val(FrameInterval.Text)) - periodPlay
                        If periodPlay <= 0 Then periodPlay = 20
                    Else
                        periodPlay = TimeArray(FrameNumber + 1) - periodPlay
                    End If
                Else
                    periodPlay = 20
                End If
                ' Every branch above leaves periodPlay positive, which Timer.Interval requires.
                PlayTimer.Interval = periodPlay
            End If
            FrameNumber += 1
        End If

    End Sub
    ''' <summary>
    ''' Shows one stored frame. It also copies the packet into lastsampledata, so KeyFrameSave
    ''' writes the frame on screen.
    ''' </summary>
    Private Sub ShowFrame(ByRef FrNm As Integer)
        If FrNm < 0 Then Exit Sub
        If WorkMode.CheckState = System.Windows.Forms.CheckState.Checked Then
            WorkMode.CheckState = System.Windows.Forms.CheckState.Unchecked : SetupWorkMode() 'Off
        End If
        If FrNm <= UBound(AttribArray) Then
            ' An empty attribute slot keeps the attributes already in effect.
            If AttribArray(FrNm) IsNot Nothing Then
                SetupAttribForPacket(AttribArray(FrNm), True)
            End If
        End If
        If FrNm <= UBound(PacketArray) Then
            lastsampledata = PacketArray(FrNm)
            DisplaySampleData(lastsampledata)
        End If

    End Sub
    ''' <summary>
    ''' While recording, ticks alternate between showing the frame count and the elapsed seconds.
    ''' For example, at a 500 ms interval six running ticks add 3000, shown as 3 sec.
    ''' </summary>
    Private Sub TimerRecBlink_Tick(ByVal eventSender As System.Object, ByVal _
    eventArgs As System.EventArgs) Handles TimerRecBlink.Tick
        Static BlinkState As Boolean
        BlinkState = Not BlinkState
        If MultiBinFileRecording Then
            RecordingTime += TimerRecBlink.Interval 'время записи увеличиваетс
            If BlinkState Then
                If RecordingFileN IsNot Nothing Then
                    RecorderStatus.Text = "FileRec:frame" & Str(FrameFileQTY)
                Else
                    RecorderStatus.Text = "MemoRec:frame" & Str(FrameQTY)
                End If
            Else
                RecorderStatus.Text = IIf(RecordingFileN IsNot Nothing, "File", "Memo") & "Rec time:" & Str(RecordingTime \ 1000) & "sec"
            End If
        Else
            RecorderStatus.Text = IIf(RecordingFileN IsNot Nothing, "FileRec paused:frame" & Str(FrameFileQTY), "MemoRec paused:frame" & Str(FrameQTY))
        End If
    End Sub
    ''' <summary>
    ''' The check state is toggled in code. Opening the recorder cuts the arrays to one element,
    ''' resets the counters and remembers whether work mode was on.
    ''' </summary>
    Private Sub RecorderSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecorderSW.Click
        RecorderSW.Checked = Not RecorderSW.Checked
        If RecorderSW.Checked Then
            ReDim Preserve PacketArray(0)
            ReDim Preserve AttribArray(0)
            ReDim Preserve TimeArray(0)
            FrameNumber = 0
            FrameQTY = 0
            FrameFileQTY = 0
            WasAutoCommandOnStartRecorder = (WorkMode.CheckState = System.Windows.Forms.CheckState.Checked)
            RecorderPanel.Visible = True
            SetRecorderHeight(False)
        Else
            RecorderPanelClose()
        End If

    End Sub
    ''' <summary>
    ''' Offers to save frames in memory that were never saved. It switches work mode back on when it
    ''' was on as the recorder opened and Online() holds.
    ''' </summary>
    Private Sub RecorderPanelClose()
        ' A playback or recording still running ends as Stop ends it.
        KeyStop_Click(KeyStop, New System.EventArgs())
        If LastFileName = "" And FrameQTY > 0 Then
            If YesOlvNoBox("Multiframe file not saved. Save?", "multisave on recorder exit") = MsgBoxResult.Yes Then
                KeySave_Click(KeySave, New System.EventArgs())
            End If
        End If
        If WasAutoCommandOnStartRecorder And Online() Then
            WorkMode.CheckState = System.Windows.Forms.CheckState.Checked : SetupWorkMode()
        End If
        RecorderPanel.Visible = False
    End Sub
    ''' <summary>
    ''' Both dialogs return "" on cancel, which the callers test with Len before using the name.
    ''' </summary>
    Private Function FileSaveDialog(ByRef filemask As String) As String
        SaveFileDialog.FileName = "record.osc"
        SaveFileDialog.Filter = filemask
        SaveFileDialog.FilterIndex = 1
        If SaveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return ""
        End If
        Return SaveFileDialog.FileName
    End Function
    Public Function FileOpenDialog(ByRef filemask As String) As String
        OpenFileDialog.FileName = "record.osc"
        OpenFileDialog.Filter = filemask
        OpenFileDialog.FilterIndex = 1
        If OpenFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return ""
        End If
        Return OpenFileDialog.FileName
    End Function
    Private Sub CloseKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseKey.Click
        ' Unchecking the switch directly keeps it in step with the panel, which closes without
        ' toggling through RecorderSW_Click.
        RecorderSW.Checked = False
        RecorderPanelClose()
    End Sub
    Private Sub MovePicture_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MovePicture.MouseMove
        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            ' While the left button is held the panel follows the cursor. Its position is stored
            ' on every move event, so it reopens where it was left.
            RecorderPanel.Left = Windows.Forms.Control.MousePosition.X - Me.Left - Me.MovePicture.Left - 14
            RecorderPanel.Top = Windows.Forms.Control.MousePosition.Y - Me.Top - Me.MovePicture.Top - 58
            SaveSetting(RegistryFolder, "Startup Position", "Recorder Left", Str(RecorderPanel.Left))
            SaveSetting(RegistryFolder, "Startup Position", "Recorder Top", Str(RecorderPanel.Top))
        End If
    End Sub

End Class
