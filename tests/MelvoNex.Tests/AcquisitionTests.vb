''' <summary>
''' These tests drive a mainwin against the device program that DeviceLink joins to COM1. Each one
''' connects, then clicks controls, sends keys or calls private handlers by reflection. It then
''' pumps messages until the last received frame, the drawn bitmap, the saved settings or the
''' DevPrReg registers show the change. Frames are four header bytes followed by the samples. Every
''' test starts from FreshSettings and ends with Disconnect before the window closes. The "UI"
''' collection and the assembly's disabled parallelization run them one at a time over shared state.
''' </summary>
<Collection("UI")>
Public Class AcquisitionTests

    ''' <summary>
    ''' Peak-to-peak level of the last frame with its 4 header bytes skipped; samples from 100 to
    ''' 156 give 56.
    ''' </summary>
    Private Shared Function Span(ByVal w As mainwin) As Integer
        Dim frame As Byte() = Field(Of Byte())(w, "lastsampledata")
        Dim samples As Byte() = frame.Skip(4).ToArray()
        Return CInt(samples.Max()) - samples.Min()
    End Function

    ''' <summary>The top row of a column between grid lines in neither the background's nor the grid's colour.</summary>
    Private Shared Function TraceTop(ByVal w As mainwin) As Integer
        Dim bmp As Drawing.Bitmap = Field(Of Drawing.Bitmap)(w, "BitmapBuffer")
        ' A column a quarter of the way into the third division: 64 points per division gives 64 *
        ' 9 \ 4 = 144.
        Dim x As Integer = Field(Of Integer)(w, "PointsPerDivX") * 9 \ 4
        Dim blank As Integer = Field(Of Drawing.Color)(w, "DispBackColor").ToArgb(), grid As Integer = Field(Of Drawing.Color)(w, "DispGridColor").ToArgb()
        ' First throws when the whole column is background or grid, so an undrawn trace fails the
        ' test with an exception.
        Return Enumerable.Range(0, bmp.Height).First(Function(y) bmp.GetPixel(x, y).ToArgb() <> blank AndAlso bmp.GetPixel(x, y).ToArgb() <> grid)
    End Function

    ''' <summary>A triggered one-channel frame whose samples all sit at level.</summary>
    Private Shared Function Flat(ByVal level As Byte, ByVal count As Integer) As Byte()
        ' Header 10 00 carries the triggered bit 1000 the device sets, and mode word 0 means one
        ' byte per sample.
        Return New Byte() {&H10, 0, 0, 0}.Concat(Enumerable.Repeat(level, count)).ToArray()
    End Function

    <Fact>
    Public Sub StartDrawsOneAcquisition()
        FreshSettings()
        ' With AutoStart off, only the Start click begins an acquisition.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Mode", "AutoStart", "0")
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' The background colour is taken before anything is drawn.
            Dim blank As Integer = Field(Of Drawing.Bitmap)(w, "BitmapBuffer").GetPixel(5, 5).ToArgb()
            w.KeyStart.PerformClick()
            ' The frame must be longer than 8 bytes, so an empty frame does not count as an
            ' acquisition.
            Assert.True(WaitFor(Function() Field(Of Byte())(w, "lastsampledata").Length > 8, 10000), "no acquisition arrived")
            Dim bmp As Drawing.Bitmap = Field(Of Drawing.Bitmap)(w, "BitmapBuffer")
            Dim drawn As Integer = 0
            ' Every third column is scanned, skipping the border rows and columns, and each pixel
            ' in neither the background nor the grid colour is counted.
            For x As Integer = 1 To bmp.Width - 2 Step 3
                For y As Integer = 1 To bmp.Height - 2
                    If bmp.GetPixel(x, y).ToArgb() <> blank AndAlso bmp.GetPixel(x, y).ToArgb() <> Field(Of Drawing.Color)(w, "DispGridColor").ToArgb() Then drawn += 1
                Next
            Next
            Assert.True(drawn > 20, "the trace was not drawn")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RunKeepsAcquiringAndControlsChangeTheTrace()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' AutoStart is on by default: acquisitions keep coming and the FPS box counts.
            Assert.True(WaitFor(Function() Val(w.FPSlabel.Text) > 0, 10000), "FPS never counted")
            Dim before As Integer = Span(w)
            ' The device draws 32 levels per division of V1 mV, so halving V1 doubles the span.
            ' The test expects a lower scroll value to mean fewer volts per division.
            w.scrollCH1.Value -= 3
            Assert.True(WaitFor(Function() Span(w) > before * 2, 10000), "volts/div did not change the trace")

            Dim level As Double = Field(Of Byte())(w, "lastsampledata").Skip(4).Select(Function(b) CInt(b)).Average()
            ' The device subtracts P1 from every level, clamped to P1Limit. The mean must move by
            ' more than 10 levels.
            w.VScroll1.Value = w.VScroll1.Value + 600
            Assert.True(WaitFor(Function() Math.Abs(Field(Of Byte())(w, "lastsampledata").Skip(4).Select(Function(b) CInt(b)).Average() - level) > 10, 10000), "offset did not move the trace")

            Dim samples As Integer = Field(Of Byte())(w, "lastsampledata").Length
            Dim ts As Long = DevPrReg.Register_TS
            w.ScrollTimeDiv.Value += 2
            ' Only the register change is checked, not the frame that follows.
            Assert.True(WaitFor(Function() DevPrReg.Register_TS <> ts, 10000), "time/div did not reach the device")

            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RealTimeDrawingShowsASlowFrameWhileItArrives()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            ' The real-time drawing box is on by default. Each frame tells whether it was drawn as it came in.
            Connect(w)
            Dim asRoll As New List(Of Boolean)
            ' Records, for each "D" header, whether it came as a rolled frame.
            AddHandler w.ObexLinkDLL1.HeaderEvent, Sub(ByRef name As String, data() As Byte, ByRef roll As Boolean) If name = "D" Then asRoll.Add(roll)
            ' The device sends a frame in pieces only with RS bit 1 set and a frame lasting longer
            ' than 2560000 \ baud ms. At 9600 baud that is 266 ms.
            w.ScrollTimeDiv.Value = 22 ' 20 ms/div
            Assert.True(WaitFor(Function() asRoll.Contains(True), 15000), "no frame was drawn while it arrived")
            CallPrivate(w.RealtmDraw, "OnClick", EventArgs.Empty) ' the box off
            asRoll.Clear()
            ' Only the last recorded frame must be whole, so frames still rolled right after the
            ' click do not decide the result.
            Assert.True(WaitFor(Function() asRoll.Count >= 2, 15000), "no frames after the box was cleared")
            Assert.False(asRoll.Last())
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QAndFilterKeysReachTheDevice()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            ' Large displ applies at this height only; Q changes the number of divisions.
            w.Show()
            ' A 640 by 360 client area is the height at which Large displ applies.
            w.ClientSize = New Drawing.Size(640, 360)
            Connect(w)
            Assert.True(WaitFor(Function() Val(w.FPSlabel.Text) > 0, 10000), "no acquisition after the set-up")
            Dim qs As Integer = DevPrReg.Register_QS, right As String = w.HorRight.Text
            CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.Q))
            Assert.True(WaitFor(Function() DevPrReg.Register_QS <> qs, 10000), "Q did not set the sampling up again")
            Assert.NotEqual(right, w.HorRight.Text)
            ' F then L gives FL, then H gives F+; the device echoes each O1.
            ' Each key is pressed and let go.
            For Each k As Keys In {Keys.F, Keys.L}
                ' Each key goes through OnKeyDown and OnKeyUp. The result is read back from the
                ' saved FilterInputL and FilterInputH settings.
                CallPrivate(w, "OnKeyDown", New KeyEventArgs(k))
                CallPrivate(w, "OnKeyUp", New KeyEventArgs(k))
            Next
            Assert.True(WaitFor(Function() registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "FilterInputL", "") = "1", 10000), "F L did not reach the device")
            CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.H))
            Assert.True(WaitFor(Function() registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "FilterInputH", "") = "1", 10000), "F H did not reach the device")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NoTriggerClearRepaintsTheDisplay()
        FreshSettings()
        ' A normal sweep on a grounded input never triggers.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Mode", "Sweep", "1")
        ' A grounded input makes the device's amplitude 0, so no trigger level is crossed. In
        ' normal or wait sweep the device then answers with an empty frame.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "GroundInput", "1")
        registryuni.SaveSetting(registryuni.RegistryFolder, "View", "NoTriggerClear", "True")
        Using device As New DeviceLink(), w As New mainwin
            Dim painted As Boolean
            ' painted holds the state seen at the latest paint: whether ModeTransparant was red.
            AddHandler w.Display.Paint, Sub(s, e) painted = w.ModeTransparant.ForeColor = Drawing.Color.Red
            Connect(w)
            Assert.True(WaitFor(Function() painted, 5000), "the cleared display was not repainted")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ANarrowFrameAt1xAfterTheZoomedViewWasMovedIsDrawn()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.ClientSize = New Drawing.Size(640, 360) ' a window of 12 large divisions
            Connect(w)
            CallPrivate(w.NIpeak1, "OnClick", EventArgs.Empty) ' interlaced peakdet
            w.HorZoomButton.PerformClick() ' 2x
            w.HScrollView.Value = -60
            ' The condition never holds, so this only pumps messages for 3.1 s; the False result
            ' is ignored.
            WaitFor(Function() False, 3100) ' a later click toggles back instead of stepping on
            w.HorZoomButton.PerformClick() ' 1x
            w.SampleMemoDepth.SelectedIndex = 0 ' Min.(fast)
            Dim minFrame As Byte() = Nothing
            Assert.True(WaitFor(Function()
                                    minFrame = Field(Of Byte())(w, "lastsampledata")
                                    ' M1 = 2 makes the device send min/max pairs, one pair per two
                                    ' samples. Under 300 bytes marks the short Min.(fast) frame.
                                    Return DevPrReg.Register_M1 = 2 AndAlso minFrame.Length > 8 AndAlso minFrame.Length < 300
                                End Function, 10000), "no Min.(fast) frame")
            w.SampleMemoDepth.SelectedIndex = 1 ' Norm
            ' A Norm frame is longer than the Min.(fast) one kept above.
            Assert.True(WaitFor(Function() Field(Of Byte())(w, "lastsampledata").Length > minFrame.Length, 10000), "no Norm frame")
            ' A frame taken at Min.(fast) that arrives after the change.
            CallPrivate(w, "ObexLinkDLL1_HeaderEvent", "D", minFrame, False)
            ' Peak columns drawn again from that frame end on its last pair.
            w.Pinterpol1.SelectedIndex = 1
            ' The label must read LnMx after the interpolation change, with the short frame still
            ' being drawn.
            Assert.Equal("LnMx", w.Ch1InterpTransparant.Text)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AFlatFrameIsDrawnAtOneHeightByEachWayOfDrawing()
        FreshSettings()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Mode", "AutoStart", "0")
        ' A saved 5x zoom at 128 points per division: 0.625 columns per sample.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Hor", "HorZoom", "5")
        registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "MemoDepth", "3")
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' With 128 horizontal points per division, this holds when PointsPerDivX is 16: 16 /
            ' 128 * 5 = 0.625.
            Assert.Equal(0.625, Field(Of Integer)(w, "PointsPerDivX") / w.HPointsPerDiv * 5)
            ' Level 160 is 32 above the centre of 128, one division at the device's 32 levels per
            ' division.
            Dim frame As Byte() = Flat(160, 1000)
            CallPrivate(w, "ObexLinkDLL1_HeaderEvent", "D", frame, False)
            Dim peaks As Integer = TraceTop(w)
            CallPrivate(w.AvgDecimation1, "OnClick", EventArgs.Empty)
            CallPrivate(w, "ObexLinkDLL1_HeaderEvent", "D", frame, False)
            ' Average decimation must draw the flat trace at the same row as peak drawing.
            Assert.Equal(peaks, TraceTop(w))
            ' At 2x about the middle, a frame drawn as it arrives is zoomed as a whole one is.
            w.VertZoomButton.PerformClick()
            CallPrivate(w, "ObexLinkDLL1_HeaderEvent", "D", frame, False)
            Dim whole As Integer = TraceTop(w)
            ' Level 160 sits off the middle, so a 2x zoom about the middle must move it to another
            ' row.
            Assert.NotEqual(peaks, whole)
            CallPrivate(w, "ObexLinkDLL1_rollevent", frame, frame.Length)
            ' The same frame passed through the roll path must land on the row of the whole frame.
            Assert.Equal(whole, TraceTop(w))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

End Class
