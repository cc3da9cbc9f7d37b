' Handles channel 1's trigger and zoom controls and draws each incoming sample frame. Trigger
' settings are packed into the one-byte T1 and S1 registers. When online they are written through
' ObexLinkDLL1; offline they are stored locally and the display is redrawn at once. The
' UpdateWithNew_ routines turn register values back into control states and save them to the
' registry. The zoom buttons and scroll bars set _horizontalZoom and _verticalZoom, recalculate
' the labels and trigger line, and redraw lastsampledata through DisplaySampleData.
Imports OscilinkCE

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    ' Function that sets the register and changes the trigger line so the displayed value is correct
    Public Sub PutGetRegisterT1()
        ' The byte starts at zero and is built by adding fields that do not overlap. Polarity text
        ' that matches no case, including " ", leaves both polarity fields clear.
        Dim RegT1Val As Byte
        Select Case TrigPolar1.Text
            Case " " 'No trigger polarity triggering just level match 
            Case "\" 'Falling
                RegT1Val += ByteMask1(4) 'Bit4
            Case "/" 'Rising
                RegT1Val += ByteMask1(5) 'Bit5
            Case "X" 'both rising and falling
                RegT1Val += ByteMask1(4) + ByteMask1(5) 'Bit5(rise)+4(fall)
        End Select
        ' Each selector index is cut to two bits and multiplied by the lower mask of its field.
        ' UpdateWithNew_T1 undoes this by masking with that mask Or the next one and
        ' integer-dividing by the lower mask.
        RegT1Val += CByte(HysteresisF1.SelectedIndex() And 3) * ByteMask1(0) 'Bit0-T1 hysteresis plus level
        RegT1Val += CByte(HysteresisR1.SelectedIndex() And 3) * ByteMask1(2) 'Bit2-T1 hysteresis minus level
        RegT1Val += CByte(TrigFilter1.SelectedIndex() And 3) * ByteMask1(6) 'Bit6-T1 trigger 1=*(no times adder) 2= * 2x time 3= auto
        ' Online, the device gets the new byte. Offline there is no device round trip, so the
        ' register is stored here and compensation is recalculated directly.
        If (Online()) Then
            ObexLinkDLL1.PutGetOnebyteRegister("T1", RegT1Val)
        Else
            Register_T1 = RegT1Val
            Call SetupTriggerCompensation()
        End If
    End Sub

    Private Sub UpdateWithNew_T1()
        ' Only the two polarity masks are kept, so the four cases cover every combination of them.
        Select Case Register_T1 And (ByteMask1(5) Or ByteMask1(4)) 'Joint for no falling/rising or both directions
            Case 0
                TrigPolar1.Text = "No"
            Case ByteMask1(4)
                TrigPolar1.Text = "\"
            Case ByteMask1(5)
                TrigPolar1.Text = "/"
            Case ByteMask1(5) Or ByteMask1(4)
                TrigPolar1.Text = "X"
        End Select
        Call SetTrigIndPicture()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "TrigRiseFall", TrigPolar1.Text)
        ' Each two-bit field is isolated and divided by its lower mask to give back the combo
        ' index written by PutGetRegisterT1.
        HysteresisR1.SelectedIndex() = (Register_T1 And (ByteMask1(2) Or ByteMask1(3))) \ ByteMask1(2)
        HysteresisF1.SelectedIndex() = (Register_T1 And (ByteMask1(0) Or ByteMask1(1))) \ ByteMask1(0)
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "TrigRiseHist", Str(HysteresisR1.SelectedIndex()))
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "TrigFallHist", Str(HysteresisF1.SelectedIndex()))
        TrigFilter1.SelectedIndex() = (Register_T1 And (ByteMask1(6) Or ByteMask1(7))) \ ByteMask1(6)
        Call SetupTriggerCompensation()
    End Sub

    Private Sub SetTrigIndPicture()
        Select Case TrigPolar1.Text
            Case "\"
                ' Text with no picture here, such as "No", leaves the previous image in place.
                TrigInd1.Image = PictureBoxFL.Image
            Case "/"
                TrigInd1.Image = PictureBoxRL.Image
            Case "X"
                TrigInd1.Image = PictureBoxRFL.Image
        End Select
    End Sub

    Private Sub SetupIndLineTrig1()
        ' Redraws the line from the level text. VzoomChanged calls this so the line follows a zoom
        ' or scroll change.
        Call SetLineTrig1(CByte(TrigLev1.Text))
    End Sub

    Private Sub TrigInd1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrigInd1.MouseMove
        Dim newtop As Integer
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e.Y is relative to the indicator, so adding it to Top gives the pointer position on
            ' the form. The result is clamped to stay strictly inside the graph area.
            newtop = TrigInd1.Top + e.Y - 1
            If newtop <= DispShiftY Then newtop = DispShiftY + 1 ' graph up limit
            If newtop >= (DispHeight + DispShiftY) Then newtop = DispHeight + DispShiftY - 1 'graph down limit
            TrigInd1.Top = newtop - TrigInd1.Height \ 2
            LineTrig1.Top = newtop
            ' The pixel position is converted back to a level, and that level is sent through the
            ' same path as a typed value.
            TrigLev1.Text = Str(GetValTrigFromInd1())
            Call PutGetRegisterS1() ' and put it to the device register
        End If
    End Sub

    Private Sub SetLineTrig1(ByVal eqADClevel As Short)
        Dim linetrig As Integer
        ' Maps an ADC level to window units: the scroll-dependent offset is subtracted, then the
        ' result is multiplied by the zoom. The offset is LevelPerWinY*(1-1/zoom)*scroll fraction,
        ' which is zero at 1x. Example: at 2x with the scroll at its midpoint the offset is a
        ' quarter window, so a level at half the window gives (1/2-1/4)*2, still the middle.
        linetrig = CInt((eqADClevel - LevelPerWinY * (1 - 1 / _verticalZoom) * (ScrollVzoom1.Value - ScrollVzoom1.Minimum) / (ScrollVzoom1Max - ScrollVzoom1.Minimum)) * _verticalZoom)
        ' The integer division by DispDiv means a pixel position maps back to a level only to
        ' within DispDiv units.
        LineTrig1.Top = TrigYadder - linetrig \ DispDiv
        ' The line is hidden when the zoomed level falls outside the visible window or SyncroLine
        ' is unchecked. The indicator follows the line.
        LineTrig1.Visible = (linetrig >= 0) And (linetrig <= LevelPerWinY) And SyncroLine.Checked
        TrigLev1.Text = Format(eqADClevel)
        TrigInd1.Top = LineTrig1.Top - TrigInd1.Height \ 2
        TrigInd1.Visible = LineTrig1.Visible
    End Sub

    Private Function GetValTrigFromInd1() As Byte
        ' Inverse of SetLineTrig1: pixel offset from TrigYadder, times DispDiv, divided by the
        ' zoom, plus the same scroll offset.
        GetValTrigFromInd1 = CByte(((TrigYadder - LineTrig1.Top) * DispDiv) / _verticalZoom + (LevelPerWinY * (1 - 1 / _verticalZoom) * (ScrollVzoom1.Value - ScrollVzoom1.Minimum) / (ScrollVzoom1Max - ScrollVzoom1.Minimum)))
    End Function

    Private Sub PutGetRegisterS1()
        ' The position is saved before the online check, so it is kept in either mode.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "TrigPoz", TrigLev1.Text)
        If (Online()) Then
            ObexLinkDLL1.PutGetOnebyteRegister("S1", CByte(TrigLev1.Text))
        Else
            Register_S1 = CByte(TrigLev1.Text)
            ' Offline, this redraw normally happens when the device answers, so it is done here
            ' directly.
            Call SetLineTrig1(Register_S1)
        End If
    End Sub

    Private Sub UpdateWithNew_S1()
        Call SetLineTrig1(Register_S1)
    End Sub

    Private Sub MenuDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDevice.Click
        ' Only one of the two panels is shown at a time. Each menu item hides the other panel and
        ' toggles its own.
        BackForCHtab.Visible = False
        BackForDevTab.Visible = Not BackForDevTab.Visible
    End Sub
    Private Sub MenuDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDisplay.Click
        BackForDevTab.Visible = False
        BackForCHtab.Visible = Not BackForCHtab.Visible
    End Sub

    Private Sub SystemInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemInfo.Click
        AnyBox.InfoBox(Environment.OSVersion.ToString() & vbCrLf & _
          "Net Framework ver.: " & Environment.Version.ToString, AnyBox.DefaultCaption)
    End Sub

    Public Sub ParallPlotEn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ParallPlotEn.Click
        registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "RollEn", Bool2str(ParallPlotEn.Checked))
        RePlotShowTime.Enabled = ParallPlotEn.Checked
        ' Roll drawing runs only while both real-time drawing and parallel plotting are checked.
        ObexLinkDLL1.RollEnabled = RealtmDraw.CheckState = CheckState.Checked And ParallPlotEn.Checked
    End Sub

    Public Sub RePlotShowTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RePlotShowTime.SelectedIndexChanged
        ' The index is what is saved, while the roll period is the number read from the item text
        ' with Val.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "RollReDraw", Str(RePlotShowTime.SelectedIndex()))
        RollReDrawShowTime = CInt(Val(RePlotShowTime.SelectedItem))
    End Sub

    Private Sub xHzoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HorZoomButton.Click
        Static LastHorZoomText As String = "2x"
        Static LastHorClickTick As Integer

        ' A click more than 3 s after the previous one toggles between 1x and the last zoom above
        ' 1x. Quicker clicks step 1, 2, 4, 8 and then wrap to 1. Example: from 4x, a slow click
        ' gives 1x and the next slow click brings back 4x.
        If (Environment.TickCount - LastHorClickTick) > 3000 Then
            If Val(HorZoomButton.Text) = 1 Then HorZoomButton.Text = LastHorZoomText Else HorZoomButton.Text = "1x"
        Else
            Select Case Val(HorZoomButton.Text)
                Case 1
                    HorZoomButton.Text = "2x"
                Case 2
                    HorZoomButton.Text = "4x"
                Case 4
                    HorZoomButton.Text = "8x"
                Case Else
                    HorZoomButton.Text = "1x"
            End Select
        End If
        If Val(HorZoomButton.Text) > 1 Then LastHorZoomText = HorZoomButton.Text
        LastHorClickTick = Environment.TickCount
        Call HzoomSetup(CInt(Val(HorZoomButton.Text)))
        registryuni.SaveSetting(registryuni.RegistryFolder, "Hor", "HorZoom", Str(Val(HorZoomButton.Text)))
    End Sub

    Private Sub HzoomSetup(ByRef Zoom As Integer)
        Dim RZoomPoz As Short
        _horizontalZoom = Zoom
        If Zoom > 1 Then
            HScrollView.Enabled = True
            ' Thumb size matches the visible fraction. Zoom 4 gives LargeChange 40 and Maximum
            ' 159, so the thumb is 40 of 160, one quarter. Zoom 8 gives CInt(120/7) = 17.
            ' Maximum first makes room for the largest LargeChange, as Mono's scroll bar pulls
            ' Value down to Maximum - LargeChange + 1 at each change of either.
            HScrollView.Maximum = HScrollViewMax + HScrollViewMax - HScrollView.Minimum - 1
            HScrollView.LargeChange = CInt((HScrollViewMax - HScrollView.Minimum) / (_horizontalZoom - 1))
            HScrollView.Maximum = HScrollViewMax + HScrollView.LargeChange - 1
            ' Each zoom level keeps its own saved position, which defaults to the middle of the
            ' range. A stored value outside Minimum..HScrollViewMax is ignored and the current
            ' Value stays.
            RZoomPoz = CShort(registryuni.GetSetting(registryuni.RegistryFolder, "Hor", "HorZoom" & Format(Zoom) & "Poz", Str((HScrollViewMax + HScrollView.Minimum) / 2)))
            If RZoomPoz >= HScrollView.Minimum And RZoomPoz <= HScrollViewMax Then
                HScrollView.Value = RZoomPoz
            End If
        Else
            ' At 1x the time labels are not shifted by the view, so the view goes back to its middle.
            HScrollView.Value = (HScrollViewMax + HScrollView.Minimum) \ 2
            HScrollView.Enabled = False
        End If
        Call CalcZoomedSecPerDivSecOnCenterDiv()
        Call HorLabelCalc()
        ' The flag is set before the redraw, so DisplaySampleData renders lastsampledata with the
        ' new scale.
        AcqModeChanged = True
        Call DisplaySampleData(lastsampledata)
    End Sub

    Private Sub HorUnZoom()
        Call HzoomSetup(1)
        HorZoomButton.Text = "1x"
    End Sub

    Private Sub HScrollView_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollView.ValueChanged
        ' When ClickPossible is false, the position change is neither drawn nor saved.
        If ClickPossible Then
            Call HzoomChanged()
            ' The position is stored under the current zoom, so HzoomSetup can restore it for that
            ' zoom later.
            registryuni.SaveSetting(registryuni.RegistryFolder, "Hor", "HorZoom" & Format(_horizontalZoom) & "Poz", Str(HScrollView.Value))
        End If
    End Sub

    Private Sub HzoomChanged()
        Call CalcZoomedSecPerDivSecOnCenterDiv()
        Call HorLabelCalc()
        AcqModeChanged = True
        Call DisplaySampleData(lastsampledata)
    End Sub


    Private Sub xVzoom1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VertZoomButton.Click
        Static LastVertZoomText As String = "2x"
        Static LastVertClickTick As Integer
        ' Same timing rule as the horizontal button, but the fast sequence is 1, 2, 5, 10.
        If (Environment.TickCount - LastVertClickTick) > 3000 Then
            If Val(VertZoomButton.Text) = 1 Then VertZoomButton.Text = LastVertZoomText Else VertZoomButton.Text = "1x"
        Else
            Select Case Val(VertZoomButton.Text)
                Case 1
                    VertZoomButton.Text = "2x"
                Case 2
                    VertZoomButton.Text = "5x"
                Case 5
                    VertZoomButton.Text = "10x"
                Case Else
                    VertZoomButton.Text = "1x"
            End Select
        End If
        If Val(VertZoomButton.Text) > 1 Then LastVertZoomText = VertZoomButton.Text
        LastVertClickTick = Environment.TickCount
        ' Vzoom1setup only sets the scroll bar and does not redraw, so VzoomChanged is called
        ' right after it.
        Call Vzoom1setup(CInt(Val(VertZoomButton.Text)))
        Call VzoomChanged()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "VertZoom", Str(Val(VertZoomButton.Text)))
    End Sub

    Private Sub Vzoom1setup(ByRef Zoom As Integer)
        Dim RZoomPoz As Short
        _verticalZoom = Zoom
        ' The saved position is read for every zoom but applied only above 1x.
        RZoomPoz = CShort(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "VertZoom" & Format(Zoom) & "Poz", Str((ScrollVzoom1Max + ScrollVzoom1.Minimum) \ 2)))
        If _verticalZoom > 1 Then
            ScrollVzoom1.Enabled = True
            ' LargeChange is the full range divided by zoom-1. 2x gives the whole range, 5x a
            ' quarter and 10x a ninth.
            ScrollVzoom1.LargeChange = CInt((ScrollVzoom1Max - ScrollVzoom1.Minimum) / (_verticalZoom - 1))
            ScrollVzoom1.Maximum = ScrollVzoom1Max + ScrollVzoom1.LargeChange - 1
            If RZoomPoz >= ScrollVzoom1.Minimum And RZoomPoz <= ScrollVzoom1Max Then ScrollVzoom1.Value = RZoomPoz
        Else
            ' At 1x the Value is left as it is. The scroll offset in SetLineTrig1 is multiplied by
            ' 1-1/zoom, which is zero at 1x, so the Value has no effect there.
            ScrollVzoom1.Enabled = False
        End If
    End Sub

    Private Sub ScrollVzoom1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrollVzoom1.ValueChanged
        If ClickPossible Then
            Call VzoomChanged()
            registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "VertZoom" & Format(_verticalZoom) & "Poz", Str(ScrollVzoom1.Value))
        End If
    End Sub

    Private Sub VzoomChanged()
        ' Volts per division come first, because the labels, the trigger line and the null line
        ' are all placed from the new scale.
        Call CalcZoomedVoltPerDivVoltOnCenterDiv1()
        Call VertLabelCalc1()
        Call SetupIndLineTrig1()
        Call SetLineNul1()
        AcqModeChanged = True
        Call DisplaySampleData(lastsampledata)
    End Sub


    ''' <summary>
    ''' Frame layout: a 2-byte status word, then one 2-byte word per active channel, then the sample
    ''' bytes. At least 10 bytes are needed, otherwise nothing happens.
    ''' </summary>
    Public Sub DisplaySampleData(ByRef sampledata As Byte())
        Static LastFrameTick As Integer
        Static AvgFramePeriodMs As Integer
        Dim RegSMP As Integer
        Dim adctimes(4) As Integer
        Dim ChValBytes(4) As Byte
        Dim BytesPerSample As Short
        Dim ChNum As Byte
        Dim plot(4)() As Byte
        If sampledata Is Nothing Then Exit Sub
        If UBound(sampledata) < 9 Then Exit Sub

        ' the speed of program is calculated
        Dim pt As Integer
        ' The tick is masked to 24 bits before the difference with the previous frame is taken.
        pt = Environment.TickCount And &HFFFFFF
        ' LastFrameTick keeps the previous tick and AvgFramePeriodMs the averaged frame period in
        ' ms. The weight 300\tdel makes short gaps average over more frames. Example: a 47 ms gap
        ' gives tdel 50 and weight 6, so the new average is (old*6+50)\7. At a steady 50 ms the
        ' label shows 1000\50 = 20.
        Dim tdel As Integer = 3 + pt - LastFrameTick
        LastFrameTick = pt
        pt = 300 \ tdel
        AvgFramePeriodMs = (AvgFramePeriodMs * pt + tdel) \ (pt + 1)
        If AvgFramePeriodMs > 0 Then FPSlabel.Text = CStr(1000 \ AvgFramePeriodMs)

        RegSMP = CInt(ArrayToNumber(sampledata, 0, 2, False))
        ' The status word divided by 16384, plus one, gives the channel count. Example: 32768
        ' gives 2+1 = 3.
        ActiveChannels = CByte(RegSMP \ 16384 + 1)

        ' Expecting always show the data
        ' Check trigger bit
        Dim TriggerOn As Boolean = CBool(RegSMP \ LevelPerWinY And &H30)
        If TriggerOn Then
            ModeTransparant.ForeColor = Color.White
        Else
            ModeTransparant.ForeColor = Color.Red
        End If

        ' NoTrigger transparant
        NoTriggerTransparant.Visible = (Not TriggerOn And NoTriggerMsg.Checked) And
            (Register_RT And Register_RT_mask) <> 2 'noexternaltrigger

        ' RIS Mode transparant
        RISmodeTransparant.Visible = RISrequested Or CBool(RegSMP \ LevelPerWinY And 1)
        ' The indicator is shown when either RIS is requested or the frame reports it. The text
        ' depends only on what the frame reports.
        If CBool(RegSMP \ LevelPerWinY And 1) Then
            RISmodeTransparant.Text = "RIS"
        Else
            RISmodeTransparant.Text = "PsRIS"
        End If

        'check and calulate real samples got by every channel
        For ChNum = 1 To ActiveChannels
            adctimes(ChNum) = CInt(ArrayToNumber(sampledata, 2 * ChNum, 2, False))
            ' A channel word holding all bits of LevelPerWinY means 2 bytes per sample, otherwise
            ' 1. BytesPerSample adds up the sizes over the channels.
            If (adctimes(ChNum) And LevelPerWinY) = LevelPerWinY Then
                ChValBytes(ChNum) = 2
            Else
                ChValBytes(ChNum) = 1
            End If
            BytesPerSample = CShort(BytesPerSample + ChValBytes(ChNum))
        Next

        'Re/calculate the number of samples
        Dim CurReceivedSamples As Integer = (UBound(sampledata) + 1 - (2 + 2 * ActiveChannels)) \ BytesPerSample
        If CurReceivedSamples <> ReceivedSamples Then
            ReceivedSamples = CurReceivedSamples
            OknoCurSamples.Text = CStr(ReceivedSamples)
            ' Timing and horizontal labels are recalculated only when the sample count changes.
            Call CalcTimeOfCenterSample(ReceivedSamples, Register_TC)
            Call CalcZoomedSecPerDivSecOnCenterDiv()
            Call HorLabelCalc()
        End If

        ' Separation of channels
        If ActiveChannels = 1 Then
            ' With one channel, every byte after the header is that channel's data.
            plot(1) = MidArray(sampledata, 2 + 2 * ActiveChannels, 0)
        End If

        ' one run on each active channel
        For ChNum = 1 To ActiveChannels
            ' Multi-acquisition is assumed only when triggered and Register_AP is above zero. The
            ' mode is bits 8 to 10 of the channel word.
            ChTransparantSelect(adctimes(ChNum) And &H700, TriggerOn And (Register_AP > 0), ChNum)
            Select Case adctimes(ChNum) And &H700
                Case 0 'Peak calculated from sample for all samples , Data from one acquisition
                    MakePlotAvg(plot(ChNum), ChNum, True, False)
                Case &H100 ' Correct calculated average and Merged in one acquisition
                    MakePlotAvg(plot(ChNum), ChNum, True, True)
                Case &H200 'Envelope
                    MakePlotPeak(plot(ChNum), ChNum, True)
                Case &H300 'min Envelope
                    MakePlotPeak(plot(ChNum), ChNum, False)
                Case &H400 ' Not RIS single sweep Data from many acquisitions
                    MakePlotAvg(plot(ChNum), ChNum, False, False)
                Case Else
                    MsgBox("Unsupported sampling mode =  " & Str(adctimes(ChNum) \ LevelPerWinY),
                            MsgBoxStyle.Critical)
                    ObexLinkDLL1.AutoCommandEnable = False
            End Select
        Next

        ' If Peak searching or another long awaiting mode is "started" but the capturing is stopped
        ' so it also stopped by STOP command, but information is leaved
        If ModeTransparant.Text = "Strtd" Then ModeTransparant.Text = "Stppd"
    End Sub

    Private Sub ChTransparantSelect(ByRef mode As Integer, ByRef MultiAcq As Boolean, ByRef chnl As Byte)
        Dim TransparantIndex As Short
        ' Index = (mode \ &H100)*2 + 1, plus 1 for multi-acquisition. Example: &H200 with MultiAcq
        ' gives 6, shown as "iEnvl". Any other mode leaves the index at 0.
        Select Case True
            Case mode = 0 And Not MultiAcq
                TransparantIndex = 1
            Case mode = 0 And MultiAcq
                TransparantIndex = 2
            Case mode = &H100 And Not MultiAcq
                TransparantIndex = 3
            Case mode = &H100 And MultiAcq
                TransparantIndex = 4
            Case mode = &H200 And Not MultiAcq
                TransparantIndex = 5
            Case mode = &H200 And MultiAcq
                TransparantIndex = 6
            Case mode = &H300 And Not MultiAcq
                TransparantIndex = 7
            Case mode = &H300 And MultiAcq
                TransparantIndex = 8
            Case mode = &H400 And Not MultiAcq
                TransparantIndex = 9
            Case mode = &H400 And MultiAcq
                TransparantIndex = 10
        End Select
        Call ChTransparantUpdate(chnl, TransparantIndex)
    End Sub

    Private Sub ChTransparantUpdate(ByRef chnl As Byte, Optional ByRef TransparantIndex As Short = Nothing)
        Static LastTransparantIndex(4) As Short
        Dim ChMode As String
        ' For a Short, Nothing equals 0, so an index of 0 reuses the last one stored for this
        ' channel instead of replacing it.
        If TransparantIndex = Nothing Then
            TransparantIndex = LastTransparantIndex(chnl)
        Else
            LastTransparantIndex(chnl) = TransparantIndex
        End If
        Select Case TransparantIndex
            Case Is = 1
                ChMode = "sAvg"
            Case Is = 2
                ChMode = "mAvg"
            Case Is = 3
                ChMode = "sHiRe"
            Case Is = 4
                ChMode = "mHiRe"
            Case Is = 5
                ChMode = "iPkDt"
            Case Is = 6
                ChMode = "iEnvl"
            Case Is = 7
                ChMode = "nPkDt"
            Case Is = 8
                ChMode = "nEnvl"
            Case Is = 9
                ChMode = "Smpl"
            Case Is = 10
                ChMode = "Avg"
            Case Else
                ChMode = "mode"
        End Select

        ' Only channel 1 has a label here. For other channels the index is stored but not shown.
        Select Case chnl
            Case 1
                ' The text is assigned only when it differs, so an unchanged mode does not set the
                ' label again.
                If Ch1Transparant.Text <> ChMode Then Ch1Transparant.Text = ChMode
        End Select

    End Sub

End Class
