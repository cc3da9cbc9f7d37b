' Draws a streamed multi-channel sample frame onto the display bitmap as the frame's bytes arrive.
' The RollEvent handler keeps its parsing and drawing state in Static locals, so successive calls
' form one pass. A call with a positive EstimatedLen starts a new frame, and header bytes are
' buffered until every channel word is present. The display is then cleared, and each later
' payload byte is routed to its channel and drawn according to that channel's mode. GetHorStep and
' VzoomSampleCalc supply the column step and the vertical zoom, while PointPsetLine and
' PointPeakLine draw into _displayGraphics and keep their own last-point state between calls.
Option Strict On

Imports OscilinkCE
Partial Public Class mainwin
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs once per received chunk. Every position and setting it needs between chunks is a Static
    ''' local, so one frame spans many calls, and the drawing state is reset only after a new header
    ''' has been fully parsed.
    ''' </summary>
    Private Sub ObexLinkDLL1_rollevent(ByRef InData() As Byte, ByRef EstimatedLen As Integer) Handles ObexLinkDLL1.RollEvent
        ' nsmp counts every payload byte of the frame across all channels. DataLength starts as
        ' EstimatedLen and loses the header size once the header is parsed, so it can be compared
        ' with nsmp at the end.
        Static nsmp, DataLength As Integer
        Dim ch(-1) As Byte
        Static HorZoomCoef As Double
        Dim sample As Byte
        Static PreviousSample As Byte
        Static PreviousPeak As Byte
        Static ptoPeakcount As Byte
        Static ptoGrendcount As Byte
        Static HeaderDone As Boolean
        Dim TriggerOn As Boolean

        ' ch_meas holds each channel's mode word at indices 1 to ChannelCount. smp first holds
        ' bytes per sample, then the cumulative upper offset of each channel within one sample
        ' group.
        Static ch_meas(4) As Integer
        Static smp(4) As Short

        ' Collects the chunks of a frame until the header and channel words are complete.
        Static binbuf(-1) As Byte
        Dim arrch As Byte
        Static totsmp As Short
        Static HeaderNum As Integer
        Static coef1 As Short

        Static RedLine, GrenLine, BluLine As Integer
        Static ColorPoint As Drawing.Color
        Static LineWid As Integer
        ' LowForLevelH is the vertical shift used with zoom. Only istart values from LowFORs to
        ' HighForLevelH are drawn.
        Static LowForLevelH As Short
        Static HighForLevelH As Integer
        Static LowFORs As Integer
        Static GraphHstep As Integer

        ' istart counts plotted samples and iOffsetAdjust is the next x column. Both are shared by
        ' all channels, since every mode branch advances the same pair.
        Static istart As Integer
        Static ChannelCount As Byte
        Static FirstSample As Boolean
        Static iOffsetAdjust As Integer

        Dim iOffset, GrendSample, PeakWidth, p2 As Integer
        Dim p As Short


        ' A positive EstimatedLen marks the first chunk of a frame, so bytes buffered from an
        ' earlier header are dropped and the header is parsed again. Zero or less continues the
        ' current frame.
        If EstimatedLen > 0 Then
            HeaderDone = False
            ReDim binbuf(-1)

            DataLength = EstimatedLen

            If HorZoomButton.Text <> "1x" Then

                HorUnZoom()

            End If

        End If

        If Not HeaderDone Then

            If UBound(InData) >= 0 Then
                ' A header may arrive split over several chunks, so each chunk is appended until
                ' enough bytes are present to parse it.
                Functions.AppendArray(binbuf, InData)

                If UBound(binbuf) >= 3 Then

                    HeaderNum = CInt(Functions.ArrayToNumber(binbuf, 0, 2, False))

                    ChannelCount = CByte(HeaderNum \ &H4000 + 1) 'the top two bits of the header word hold the channel count minus one

                    ' The trigger flag is bits &H30 of the header's high byte, which is &H3000 of
                    ' the word. Example: a header of &H5000 gives ChannelCount 2 and TriggerOn
                    ' True.
                    TriggerOn = ((HeaderNum \ &H100) And &H30) <> 0

                    If TriggerOn Then
                        ModeTransparant.ForeColor = Drawing.Color.White
                    Else
                        ModeTransparant.ForeColor = Drawing.Color.Red
                    End If

                    NoTriggerTransparant.Visible = Not TriggerOn And NoTriggerMsg.Checked 'csak OBEX el tudja dönteni (e.g.Preview)


                    ' Two bytes per channel word follow the header word, so two channels need 6
                    ' bytes. If they are not all here yet, nothing is set and the whole of binbuf
                    ' is parsed again on the next chunk.
                    If UBound(binbuf) + 1 >= 2 + 2 * ChannelCount Then

                        totsmp = 0
                        nsmp = 0
                        For arrch = 1 To ChannelCount
                            ch_meas(arrch) = CInt(Functions.ArrayToNumber(binbuf, 2 * arrch, 2, False))
                            ' Bit &H100 of a mode word means that channel sends two bytes per
                            ' sample.
                            If (ch_meas(arrch) And &H100) = &H100 Then smp(arrch) = 2 Else smp(arrch) = 1
                            totsmp = CShort(totsmp + smp(arrch))

                            ChTransparantSelect(ch_meas(arrch) And &H700, TriggerOn And DevPrReg.Register_AP > 0, arrch)

                        Next
                        smp(1) = CShort(smp(1) - 1) 'mert 0-as értékű mindig a csatrda -1 (blank)
                        ' The bounds become cumulative. Example: channel 1 with one byte and
                        ' channel 2 with two bytes give totsmp 3, smp(1)=0 and smp(2)=2, so
                        ' offsets 0 and 1..2 pick channels 1 and 2.
                        If ChannelCount >= 2 Then smp(2) = CShort(smp(2) + smp(1))
                        If ChannelCount >= 3 Then smp(3) = CShort(smp(3) + smp(2))


                        ' DataLength becomes the payload length. Example: EstimatedLen 2006 with two
                        ' one-byte channels leaves 2000 bytes, so 1000 samples per channel.
                        DataLength = DataLength - (2 + 2 * ChannelCount)

                        'total samples for each channel, per n sec
                        If DataLength \ totsmp <> ReceivedSamples Then
                            ' ReceivedSamples is the number of sample groups in the payload. The
                            ' label and the horizontal scale are recalculated only when it
                            ' changes.
                            ReceivedSamples = DataLength \ totsmp
                            OknoCurSamples.Text = CStr(ReceivedSamples)
                            CalcZoomedSecPerDivSecOnCenterDiv()
                            HorLabelCalc()
                        End If

                        ' Mode &H200 sends one-byte samples but plots one point per pair, so the
                        ' point count is halved and the zoom doubled. Mode &H300 carries bit
                        ' &H100, so it is already counted as two bytes per sample.
                        If (ch_meas(1) And &H700) = &H200 Then
                            HorZoomCoef = (PointsPerDivX / HPointsPerDiv) * 2
                            p2 = ReceivedSamples \ 2
                        Else
                            HorZoomCoef = PointsPerDivX / HPointsPerDiv
                            p2 = ReceivedSamples
                        End If


                        ' When the zoomed trace is wider than the window, only its centred part is
                        ' drawn. Example: p2 1000 with coefficient 0.5 is 500 columns; in a
                        ' 400-column window LowFORs is 100 and HighForLevelH is 899.
                        If HorZoomCoef * p2 >= PointsPerWinX Then

                            iOffsetAdjust = 0
                            LowFORs = CInt(((p2 * HorZoomCoef - PointsPerWinX) / 2) / HorZoomCoef)

                            HighForLevelH = CInt(((p2 * HorZoomCoef + PointsPerWinX) / 2) / HorZoomCoef - 1)

                        Else
                            ' A narrower trace is centred instead. Example: 1000 points at 0.25
                            ' are 250 columns, so a 400-column window starts drawing at column 75.
                            iOffsetAdjust = CInt((PointsPerWinX - (HorZoomCoef * p2))) \ 2
                            LowFORs = 0
                            HighForLevelH = p2 - 1
                        End If

                        ' Only columns that are a multiple of this step are drawn, though
                        ' iOffsetAdjust still advances one column at a time.
                        GraphHstep = GetHorStep() ' might cause error if speed changed while thread alive


                        ' The shift moves the zoomed 0..255 range by the vertical scroll position.
                        ' At zoom 1 it is 128 whatever the scroll, which leaves samples unchanged.
                        LowForLevelH = CShort(128 - (LevelPerWinY * (_verticalZoom - 1) * (ScrollVzoom1.Value / (ScrollVzoom1Max - ScrollVzoom1.Minimum))))
                        coef1 = CShort(_verticalZoom)


                        ' Only channel 1's mode chooses the widths and colours used by every
                        ' channel in this frame.
                        Select Case (ch_meas(1) And &H700)
                            Case 0, &H100, &H400

                                LineWid = CShort(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "LineWidth" & Str(ZoomType), CStr(IIf(ZoomType < 1, 1, ZoomType))))

                                RedLine = Functions.Colornum2red(ColorLine1.SelectedIndex)
                                GrenLine = Functions.Colornum2green(ColorLine1.SelectedIndex)
                                BluLine = Functions.Colornum2blue(ColorLine1.SelectedIndex)


                                ColorPoint = Drawing.Color.FromArgb(Functions.Colornum2redFF(ColorPset1.SelectedIndex), Functions.Colornum2greenFF(ColorPset1.SelectedIndex), Functions.Colornum2blueFF(ColorPset1.SelectedIndex))


                            Case &H200, &H300
                                ' Resetting the toggle makes the next peak-mode byte the first of
                                ' a pair.
                                FirstSample = False
                                PeakWidth = CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "PeakWidth" & Str(ZoomType), Str(IIf(ZoomType < 1, 1, ZoomType))))
                                RedLine = Functions.Colornum2red(ColorPeak1.SelectedIndex)
                                GrenLine = Functions.Colornum2green(ColorPeak1.SelectedIndex)
                                BluLine = Functions.Colornum2blue(ColorPeak1.SelectedIndex)

                        End Select

                        HeaderDone = True
                        istart = 0

                        ' The grid is drawn into the cleared buffer before it becomes the
                        ' displayed image. The Graphics object is then rebuilt on that image, so
                        ' all later drawing lands in what Display shows.
                        ClrDisplay()
                        DrawDisplayGrid()

                        Display.Image = BitmapBuffer
                        _displayGraphics?.Dispose() : _displayGraphics = Drawing.Graphics.FromImage(Display.Image)

                    End If

                    ' True only when at least one payload byte follows the channel words. Those
                    ' bytes are drawn in this same call.
                    If UBound(binbuf) >= 2 + 2 * ChannelCount Then
                        ch = Functions.MidArray(binbuf, 2 + 2 * ChannelCount, 0)  'cutting out the contents array itself from lead of the array until + number of channels

                    End If
                End If

            End If

        Else
            ' Once the header is done, every later chunk of the frame is pure payload.
            ch = InData
        End If

        ''''DRAW PART''''

        If UBound(ch) >= 0 And totsmp > 0 Then

            ' Reached only with payload bytes to draw. totsmp stays zero until a first header has
            ' been parsed, which keeps the Mod below from running without one.
            If WorkMode.CheckState = CheckState.Unchecked And ModeTransparant.Text <> "Progress" Then
                ModeTransparant.Text = "Progress"
                ModeTransparant.ForeColor = Drawing.Color.White
            End If

            For p2 = 0 To UBound(ch)

                ' The byte's position within its sample group picks the channel. With the bounds 0
                ' and 2 from the example above, offsets 0, 1, 2, 0 map to channels 1, 2, 2, 1.
                iOffset = nsmp Mod totsmp
                If iOffset <= smp(1) Then
                    arrch = 1
                Else
                    If iOffset <= smp(2) Then
                        arrch = 2
                    Else
                        If iOffset <= smp(3) Then
                            arrch = 3
                        Else
                            arrch = 4
                        End If
                    End If
                End If

                ' The counter advances for every byte of every channel, not just one channel.
                nsmp = nsmp + 1 'total number of actual nsamples of just the displayed channel



                ' Each byte is drawn by the mode of its own channel, although the colours come
                ' from channel 1's setup.
                Select Case (ch_meas(arrch) And &H700)
                    Case &H0, &H400 'line

                        If coef1 > 1 Then
                            sample = VzoomSampleCalc(ch(p2), LowForLevelH, coef1)

                        Else

                            sample = ch(p2)

                        End If

                        If istart >= LowFORs And istart <= HighForLevelH Then
                            If HorZoomCoef < 2 Then

                                ' Below a coefficient of 2, samples whose scaled position is not
                                ' whole are skipped, and each drawn sample takes one column. At
                                ' 0.5 every second sample is drawn; at 1 all of them are.
                                If (istart * HorZoomCoef) = Int(istart * HorZoomCoef) Then

                                    If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                        PointPsetLine(iOffsetAdjust, sample, LineWid, RedLine, GrenLine, BluLine, ColorPoint, HorZoomCoef > 1)
                                    End If

                                    iOffsetAdjust = iOffsetAdjust + 1

                                End If

                            Else
                                ' At a coefficient of 2 or more, each sample after the first in
                                ' the window fills CShort(HorZoomCoef) columns interpolated from
                                ' the previous sample. Example: coefficient 4, previous 100 and
                                ' current 140 give 100, 110, 120, 130. The current value then
                                ' appears as p=0 on the next sample.
                                If istart > LowFORs Then


                                    For p = 0 To CShort(CShort(HorZoomCoef) - 1) 'point to line original


                                        If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                            PointPsetLine(iOffsetAdjust, CByte((PreviousSample * (1 - (p / HorZoomCoef))) + CShort(sample * p) / HorZoomCoef), LineWid, RedLine, GrenLine, BluLine, ColorPoint, p = 0)
                                        End If

                                        iOffsetAdjust = iOffsetAdjust + 1

                                    Next
                                End If


                                ' Keeps the current value as the start of the next interpolation.
                                PreviousSample = sample

                            End If

                        End If

                        ' istart advances for samples outside the window too, so the window bounds
                        ' stay aligned with the frame's sample numbers.
                        istart = istart + 1

                    Case &H100

                        ' Mode &H100 uses byte pairs. The first byte is stored, and the second
                        ' byte triggers the plot.
                        If FirstSample Then
                            If coef1 > 1 Then
                                ' The zoomed result is clamped to 0..255 before use as a y value.
                                GrendSample = (ptoGrendcount * &H100 + (ch(p2) - &H8000) * coef1) \ &H100 + LowForLevelH
                                If GrendSample > 255 Then
                                    sample = 255
                                ElseIf GrendSample < 0 Then
                                    sample = 0
                                Else
                                    sample = CByte(GrendSample)
                                End If

                            Else
                                ' Without vertical zoom the plotted value is the first byte of the
                                ' pair alone.
                                sample = ptoGrendcount
                            End If



                            'line normal!
                            If istart >= LowFORs And istart <= HighForLevelH Then
                                If HorZoomCoef < 2 Then
                                    If (istart * HorZoomCoef) = Int(istart * HorZoomCoef) Then

                                        If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                            PointPsetLine(iOffsetAdjust, sample, LineWid, RedLine, GrenLine, BluLine, ColorPoint, HorZoomCoef > 1)
                                        End If

                                        iOffsetAdjust = iOffsetAdjust + 1

                                    End If
                                Else

                                    If istart > LowFORs Then


                                        For p = 0 To CShort(CShort(HorZoomCoef) - 1) 'point to line original


                                            If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                                PointPsetLine(iOffsetAdjust, CByte((PreviousSample * (1 - (p / HorZoomCoef))) + CShort(sample * p) / HorZoomCoef), LineWid, RedLine, GrenLine, BluLine, ColorPoint, p = 0)
                                            End If


                                            iOffsetAdjust = iOffsetAdjust + 1

                                        Next
                                    End If

                                    PreviousSample = sample

                                End If
                            End If

                            istart = istart + 1

                        Else
                            ptoGrendcount = ch(p2)
                        End If


                        FirstSample = Not FirstSample 'for grend sampling scale

                    Case &H200, &H300 'peak


                        ' Peak mode also uses byte pairs. The first byte (ptoPeakcount) is the
                        ' bar's lower end and the second byte is its upper end.
                        If FirstSample Then
                            If coef1 > 1 Then

                                sample = VzoomSampleCalc(ch(p2), LowForLevelH, coef1)

                            Else

                                sample = ch(p2)

                            End If

                            If istart >= LowFORs And istart <= HighForLevelH Then
                                If HorZoomCoef < 2 Then

                                    If (istart * HorZoomCoef) = Int(istart * HorZoomCoef) Then

                                        If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                            ' The first bar inside the window is drawn on its own,
                                            ' without joining the bar drawn before it.
                                            PointPeakLine(iOffsetAdjust, ptoPeakcount, sample, RedLine, GrenLine, BluLine, True, istart = LowFORs)
                                        End If
                                        iOffsetAdjust = iOffsetAdjust + 1

                                    End If
                                Else

                                    If istart > LowFORs Then 'line between points in high zoom

                                        ' The columns between two points are filled with whichever
                                        ' of the previous and current bars has the smaller span.
                                        ' The current bar is then drawn joined to the last one.
                                        If Math.Abs(CShort(PreviousSample) - PreviousPeak) < Math.Abs(CShort(sample) - ptoPeakcount) Then
                                            For p = 0 To CShort(CShort(HorZoomCoef) - 2)
                                                If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                                    PointPeakLine(iOffsetAdjust, PreviousPeak, PreviousSample, RedLine, GrenLine, BluLine, False, False)
                                                End If
                                                iOffsetAdjust = iOffsetAdjust + 1
                                            Next
                                        Else

                                            For p = 0 To CShort(CShort(HorZoomCoef) - 2)
                                                If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                                    PointPeakLine(iOffsetAdjust, ptoPeakcount, sample, RedLine, GrenLine, BluLine, False, False)
                                                End If
                                                iOffsetAdjust = iOffsetAdjust + 1
                                            Next

                                        End If

                                        'simple a csucsig húzott egyenesvonal
                                        If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                            PointPeakLine(iOffsetAdjust, ptoPeakcount, sample, RedLine, GrenLine, BluLine, True, False) 'one point most
                                        End If
                                        iOffsetAdjust = iOffsetAdjust + 1

                                    Else

                                        'simple a csucsig húzott egyenesvonal
                                        If (iOffsetAdjust Mod GraphHstep) = 0 Then
                                            ' The first point in the window is a single unjoined
                                            ' bar.
                                            PointPeakLine(iOffsetAdjust, ptoPeakcount, sample, RedLine, GrenLine, BluLine, True, True) 'first point
                                        End If
                                        iOffsetAdjust = iOffsetAdjust + 1
                                    End If

                                    PreviousPeak = ptoPeakcount
                                    PreviousSample = sample

                                End If
                            End If

                            istart = istart + 1

                        Else
                            If coef1 > 1 Then

                                ' The lower value gets the same vertical zoom as the upper value.
                                ptoPeakcount = VzoomSampleCalc(ch(p2), LowForLevelH, coef1)

                            Else

                                ptoPeakcount = ch(p2)

                            End If
                        End If

                        FirstSample = Not FirstSample

                End Select
            Next
            ' The control is repainted after each chunk, so the trace grows while the frame
            ' arrives.
            Display.Invalidate()
            ' Once every payload byte has arrived, the status shows the stopped text, unless
            ' WorkMode is checked.
            If nsmp >= DataLength And WorkMode.CheckState = CheckState.Unchecked Then
                ModeTransparant.Text = "Stppd"
                ModeTransparant.ForeColor = Drawing.Color.White
            End If
        End If

    End Sub


    ''' <summary>
    ''' Maps plot speed to the column step: index 0 gives 8, 1 gives 4, 2 gives 2 and 3 gives 1.
    ''' </summary>
    Private Function GetHorStep() As Integer

        Select Case PlotSpeed1.SelectedIndex
            Case 0
                Return 8
            Case 1
                Return 4
            Case 2
                Return 2
            Case 3
                Return 1
        End Select
    End Function


    ''' <summary>
    ''' Scales a sample about 128 and then shifts it, clamping to 0..255. Example: with coef 2 and
    ''' shift 128, a sample of 100 gives 72 and a sample of 200 gives 272, which is clamped to 255.
    ''' </summary>
    Private Function VzoomSampleCalc(ByVal sample As Integer, ByRef shift As Short, ByRef coef As Short) As Byte
        Dim VZoomC As Short = CShort((sample - 128) * coef + shift)
        If VZoomC > 255 Then
            Return 255
        ElseIf VZoomC < 0 Then
            Return 0
        Else
            Return CByte(VZoomC)
        End If
    End Function


    ''' <summary>
    ''' Draws one trace column: a segment from the last y in line mode, a dot in point mode, or
    ''' both. Only LastY persists between calls, and it is shared by every channel.
    ''' </summary>
    Private Sub PointPsetLine(ByRef x As Integer, ByRef y As Byte, ByRef BaseDrawWidth As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer, ByRef ColorPoint As Drawing.Color, ByRef RealSample As Boolean)
        Static LastY As Short
        Dim Brightness As Short
        Dim color1 As Drawing.Color
        Dim UsedLineWid As Integer

        If LinePlot1.Checked Then 'line

            ' The segment brightness is looked up by the size of the vertical jump.
            Brightness = BrightnessTable(Math.Abs(CShort(LastY - y)))
            color1 = Drawing.Color.FromArgb(Red * Brightness, Green * Brightness, Blue * Brightness)
            Dim SegmentPen As New Drawing.Pen(color1)
            ' The sum is 0 or 510 only when both ends are 0 or both are 255, so segments lying
            ' wholly on a clamped edge are skipped.
            If (LastY + y) Mod 510 > 0 Then
                _displayGraphics.DrawLine(SegmentPen, x - 1, DispHeight - (LastY \ DispDiv), x, DispHeight - (y \ DispDiv))
            End If
            SegmentPen.Dispose()
            ' LastY persists across calls and channels as the start of the next segment.
            LastY = y
        End If

        If PsetPlot1.Checked Then
            If LinePlot1.Checked Then
                UsedLineWid = 2
            Else
                UsedLineWid = 1
            End If

            ' Dots are 1 wide alone or 2 with lines, plus 1 for a real (not interpolated) sample.
            If RealSample Then UsedLineWid = UsedLineWid + 1

            Dim ColorDots As New Drawing.Pen(ColorPoint)
            ' Values 0 and 255 are the clamped limits, and no dot is drawn for them.
            If (y Mod 255) > 0 Then
                _displayGraphics.DrawRectangle(ColorDots, x, DispHeight - (y \ DispDiv), UsedLineWid, UsedLineWid)
            End If
            ColorDots.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Draws one vertical min-max bar at column x. Unless FirstSample is set, the bar is stretched
    ''' to meet the previous bar, and LastMin and LastMax are kept for the next call.
    ''' </summary>
    Private Sub PointPeakLine(ByRef x As Integer, ByRef yminh As Byte, ByRef ymaxh As Byte, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer, ByRef RealSample As Boolean, ByRef FirstSample As Boolean)
        Static LastMin As Byte
        Static LastMax As Byte
        Dim Brightness As Short
        Dim color1 As Drawing.Color
        Dim BarPen As Drawing.Pen
        Dim BarHigh, BarLow As Short

        If FirstSample Then
            BarLow = yminh
            BarHigh = ymaxh
        Else
            ' Example: a previous bar of 50..60 and a new bar of 80..90 give BarLow 60, so the
            ' drawn bar spans 60..90 and leaves no gap.
            If yminh > LastMax Then
                BarLow = LastMax
            Else
                BarLow = yminh
            End If
            If ymaxh < LastMin Then
                BarHigh = LastMin
            Else
                BarHigh = ymaxh
            End If

        End If
        LastMin = yminh
        LastMax = ymaxh
        ' The brightness is looked up by the span of the drawn bar.
        Brightness = BrightnessPeakTable(Math.Abs(CShort(BarLow - BarHigh)))
        color1 = Drawing.Color.FromArgb(Red * Brightness, Green * Brightness, Blue * Brightness)
        BarPen = New Drawing.Pen(color1)
        ' A zero-span bar becomes a single dot, which is skipped at the clamped values 0 and 255.
        If BarLow = BarHigh Then 'no line between points

            If BarLow Mod 255 > 0 Then
                _displayGraphics.DrawRectangle(BarPen, x, DispHeight - (BarLow \ DispDiv), 1, 1)
            End If
        Else

            _displayGraphics.DrawLine(BarPen, x, DispHeight - (BarLow \ DispDiv), x, DispHeight - (BarHigh \ DispDiv))
        End If
        BarPen.Dispose()


    End Sub


End Class
