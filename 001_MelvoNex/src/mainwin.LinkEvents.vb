' Handles events from the device link and keeps the form and the DevPrReg model in step with the
' instrument. HeaderEvent receives each named header with its byte body, decodes it into DevPrReg
' and mirrors it to labels; "D" headers carry sample frames, which are drawn, kept and optionally
' recorded. A session start clears the caches, requests the identity and timing properties and
' pushes and reads back the registers, whose replies return through HeaderEvent; a session end
' clears the same state. The remaining handlers store the MCU clock limits, memory depth,
' presample and roll options in the registry, and turn a typed time per division into a request.
Imports System.Drawing.Drawing2D
Imports OscilinkCE

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches one received header by its name; every branch except "D" and unknown names stores
    ''' the decoded body in DevPrReg, and most then call the matching UpdateWithNew_ routine or set
    ''' a label.
    ''' </summary>
    Private Sub ObexLinkDLL1_HeaderEvent(ByRef NameOfPropRegCmd As String, ByVal BodyOfPropRegCmd() As Byte, ByRef WasShowedAsRoll As Boolean) Handles ObexLinkDLL1.HeaderEvent
        If BodyOfPropRegCmd.Rank = 0 Then ReDim BodyOfPropRegCmd(-1)
        ' Runs on every header, so while the device keeps sending, power-off prevention is renewed
        ' unless automatic power off is allowed.
        If Not AutoPowerOFF.Checked Then Call PreventPowerOFF()
        Select Case NameOfPropRegCmd
            Case "D"
                ' A "D" header with an empty body (UBound -1) means no trigger occurred, while a
                ' non-empty body is a sample frame.
                If UBound(BodyOfPropRegCmd) >= 0 Then
                    ' Outside roll mode each frame is drawn; in roll mode a frame is drawn only
                    ' when RollReDrawShowTime is above 0, and then the display is repainted at
                    ' once and held for that delay. With 0, roll frames are stored but not drawn
                    ' here.
                    If Not WasShowedAsRoll Then
                        Call DisplaySampleData(BodyOfPropRegCmd)
                    ElseIf RollReDrawShowTime > 0 Then
                        Call DisplaySampleData(BodyOfPropRegCmd)
                        Display.Invalidate()
                        Call Delay(RollReDrawShowTime)
                    End If
                    ' The latest frame is kept whether or not it was drawn, and is recorded when
                    ' multi-file recording is on.
                    lastsampledata = BodyOfPropRegCmd
                    If MultiBinFileRecording Then RecordFrame(BodyOfPropRegCmd, CreateAttribForPacket())
                Else
                    ' An empty frame turns the mode indicator red.
                    With ModeTransparant
                        .ForeColor = Color.Red
                    End With
                    ' Either the display and statistics are cleared, or the no-trigger indicator
                    ' is hidden for a 10 delay; in both cases it is then shown only if
                    ' NoTriggerMsg is checked.
                    If CLRbyNoTriggerOccurs.Checked Then
                        Call ClrDisplayAndStat()
                        Display.Invalidate()
                    Else
                        NoTriggerTransparant.Visible = False
                        Call Delay(10)
                    End If
                    With NoTriggerTransparant
                        .Visible = NoTriggerMsg.Checked
                    End With
                    With ModeTransparant
                        ' Only a "Strtd" state is turned into "Stppd"; any other text is left
                        ' unchanged.
                        If .Text = "Strtd" Then
                            .Text = "Stppd"
                        End If
                    End With
                End If
            Case "VHW"
                ' The identity headers VHW, VSW, VSN and VNM are ASCII bodies stored as strings
                ' and shown unchanged; EraseCaches blanks them.
                DevPrReg.Property_VHW = ASCarray2string(BodyOfPropRegCmd)
                With DevProperty_VHW
                    .Text = (DevPrReg.Property_VHW)
                End With
            Case "VSW"
                DevPrReg.Property_VSW = ASCarray2string(BodyOfPropRegCmd)
                With DevProperty_VSW
                    .Text = (DevPrReg.Property_VSW)
                End With
            Case "VSN"
                DevPrReg.Property_VSN = ASCarray2string(BodyOfPropRegCmd)
                With DevProperty_VSN
                    .Text = (DevPrReg.Property_VSN)
                End With
            Case "VNM"
                DevPrReg.Property_VNM = ASCarray2string(BodyOfPropRegCmd)
                With DevProperty_VNM
                    .Text = (DevPrReg.Property_VNM)
                End With
            ' MC-style values are shown both as a period (value / 100) and as a frequency (100000
            ' / value); for example MCd = 250 gives 400 and 2.5. Values of 100 or less are stored
            ' but not displayed, which also avoids dividing by zero.
            Case "MCd"      'Default Clock MCU
                DevPrReg.Property_MCd = ArrayToUSHORT(BodyOfPropRegCmd)
                If DevPrReg.Property_MCd > 100 Then
                    With ClockMCUdefF
                        .Text = Int(100000 / DevPrReg.Property_MCd)
                    End With
                    With DevClockMCUdef
                        .Text = (DevPrReg.Property_MCd / 100)
                    End With
                End If
            Case "MCl"      'Slower Clock MCU
                DevPrReg.Property_MCl = ArrayToUSHORT(BodyOfPropRegCmd)
                If DevPrReg.Property_MCl > 100 Then
                    With ClockMCUmaxF
                        .Text = Int(100000 / DevPrReg.Property_MCl)
                    End With
                    With DevClockMCUmax
                        .Text = (DevPrReg.Property_MCl / 100)
                    End With
                End If
                ' The Fl_ flags record which timing limits have arrived; FirstTimeSetupMCTSRS is
                ' called after each one, and EraseCaches clears them on session start and end.
                Fl_MCl = True
                Call FirstTimeSetupMCTSRS()
            Case "MCh"      'Faster Clock MCU
                DevPrReg.Property_MCh = ArrayToUSHORT(BodyOfPropRegCmd)
                If DevPrReg.Property_MCh > 100 Then
                    With ClockMCUminF
                        .Text = Int(100000 / DevPrReg.Property_MCh)
                    End With
                    With DevClockMCUmin
                        .Text = (DevPrReg.Property_MCh / 100)
                    End With
                End If
                Fl_MCh = True
                Call FirstTimeSetupMCTSRS()
            Case "TOv"      'TOv is variation of TOl
                DevPrReg.Property_TOv = ArrayToUINT(BodyOfPropRegCmd)
                Fl_TOv = True
                Call FirstTimeSetupMCTSRS()
                ' TOv is shown as hexadecimal, while the other timing properties are shown as
                ' value / 256.
                Call DisplayProperty_TOv(DevPrReg.Property_TOv)
            Case "TOl"      'Time of Operation
                DevPrReg.Property_TOl = ArrayToUINT(BodyOfPropRegCmd)
                Fl_TOl = True
                Call FirstTimeSetupMCTSRS()
                With DevProperty_TOl
                    ' Displayed with two decimals after dividing by 256, so 640 shows as "2.50".
                    .Text = Format(DevPrReg.Property_TOl / 256, "0.00")
                End With
            Case "TMl"      'Slowest Clock
                DevPrReg.Property_TMl = ArrayToUINT(BodyOfPropRegCmd)
                Fl_TMl = True
                Call FirstTimeSetupMCTSRS()
                With DevProperty_TMl
                    .Text = Format(DevPrReg.Property_TMl / 256, "0.00")
                End With
            Case "TMh"      'Fastest Clock
                DevPrReg.Property_TMh = ArrayToUINT(BodyOfPropRegCmd)
                Fl_TMh = True
                Call FirstTimeSetupMCTSRS()
                With DevProperty_TMh
                    .Text = Format(DevPrReg.Property_TMh / 256, "0.00")
                End With
            Case "TPl"      'Longest periodical PRN cycle
                DevPrReg.Property_TPl = ArrayToUINT(BodyOfPropRegCmd)
                Fl_TPl = True
                Call FirstTimeSetupMCTSRS()
            Case "TCh"      'Terminal counter
                DevPrReg.Property_TCh = ArrayToUSHORT(BodyOfPropRegCmd)
                ' The terminal counter is cached per combination of the mode index derived from
                ' the current TS register and the channel index, so it depends on TS having been
                ' received first.
                DevPrReg.Cache_TCh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index()) = DevPrReg.Property_TCh
                Call UpdateWithNew_TCh()
            Case "QSh"      'Equivalent reg QS
                DevPrReg.Property_QSh = ArrayToUSHORT(BodyOfPropRegCmd)
                DevPrReg.Cache_QSh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index()) = DevPrReg.Property_QSh
                Call UpdateWithNew_QSh()
            Case "P1h"      'Shift_Y_1 upper level
                DevPrReg.Property_P1h = ArrayToSHORT(BodyOfPropRegCmd)
                ' The offset limit is applied first and then cached under the knob position found
                ' from the current volts per division, with a hit flag; EraseCaches clears only
                ' the hit flags, not the cached values.
                Call UpdateWithNew_P1h()
                DevPrReg.Cache_P1h(FindKnopByV1div()) = DevPrReg.Property_P1h
                DevPrReg.CacheHit_P1h(FindKnopByV1div()) = True
            Case "P1l"      'Shift_Y_1 lower level
                DevPrReg.Property_P1l = ArrayToSHORT(BodyOfPropRegCmd)
                Call UpdateWithNew_P1l()
                DevPrReg.Cache_P1l(FindKnopByV1div()) = DevPrReg.Property_P1l
                DevPrReg.CacheHit_P1l(FindKnopByV1div()) = True
            Case "D1m"      'Only one color conversion table per sample
                DevPrReg.Property_D1m = ArrayToUSHORT(BodyOfPropRegCmd)
            ' Headers that set AcqModeChanged are those that affect acquisition; AP, AR, RT, TA,
            ' TW and D1m leave it unchanged.
            Case "MC"       'Base Clock Period Register
                DevPrReg.Register_MC = ArrayToUSHORT(BodyOfPropRegCmd)
                AcqModeChanged = True
                ' The current clock is displayed only for MC of 10 or more, as the period MC * 10
                ' and the frequency 100000 / MC; MC = 20 gives "200" and 5000.
                If DevPrReg.Register_MC > 9 Then
                    With ClockPeriodMCUcur
                        .Text = CStr(DevPrReg.Register_MC * 10)
                    End With
                    With ClockMCUcurF
                        .Text = Int(100000 / DevPrReg.Register_MC)
                    End With
                End If
                Call UpdateWithNew_MC()
            Case "TS"       'Sampling Period Register
                DevPrReg.Register_TS = ArrayToUINT(BodyOfPropRegCmd)
                AcqModeChanged = True
                With ClockPerSampleCur
                    ' From 255 upward only the whole part of TS / 256 is shown (640 gives 2);
                    ' below that, the first five characters of the fraction are shown (128 gives
                    ' "0.5"). Str adds a leading space.
                    .Text = Str(IIf(DevPrReg.Register_TS >= 255, DevPrReg.Register_TS \ 256, Microsoft.VisualBasic.Left(CStr(DevPrReg.Register_TS / 256), 5)))
                End With
                Call UpdateWithNew_TS()
            Case "RS"       'Run mode bits: RIS, paralysed wait, roll
                DevPrReg.Register_RS = ArrayToBYTE(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_RS()
            Case "AP"       'Averages per acquisition minus one
                DevPrReg.Register_AP = ArrayToBYTE(BodyOfPropRegCmd)
                Call UpdateWithNew_AP()
            Case "AR"       'RIS averages minus one
                DevPrReg.Register_AR = ArrayToBYTE(BodyOfPropRegCmd)
                Call UpdateWithNew_AR()
            Case "RT"       'Trigger mode: Auto, Norm, Free or Wait
                DevPrReg.Register_RT = ArrayToBYTE(BodyOfPropRegCmd)
                Call UpdateWithNew_RT()
            Case "QS"       'Samples per acquisition
                DevPrReg.Register_QS = ArrayToUSHORT(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_QS()
            Case "TD"       'Trigger delay
                DevPrReg.Register_TD = ArrayToUINT(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_TD()
            Case "TC"       'Pre-trigger samples
                DevPrReg.Register_TC = ArrayToUSHORT(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_TC()
            Case "TA"       'Auto trigger timeout
                DevPrReg.Register_TA = ArrayToUINT(BodyOfPropRegCmd)
                Call UpdateWithNew_TA()
            Case "TW"       'Wait trigger timeout
                DevPrReg.Register_TW = ArrayToUINT(BodyOfPropRegCmd)
                Call UpdateWithNew_TW()
            Case "O1"       'Input coupling and filters
                DevPrReg.Register_O1 = ArrayToBYTE(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_O1()
            Case "V1"       'Volts per division of channel 1
                DevPrReg.Register_V1 = ArrayToUSHORT(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_V1()
                With Vdiv1cur
                    .Text = CStr(DevPrReg.Register_V1)
                End With
            Case "P1"       'Vertical offset of channel 1
                DevPrReg.Register_P1 = ArrayToSHORT(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_P1()
                With Offs1cur
                    .Text = CStr(DevPrReg.Register_P1)
                End With
            Case "M1"       'Acquisition mode of channel 1
                DevPrReg.Register_M1 = ArrayToBYTE(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_M1()
                With OknoBytesPerSample
                    ' Bit 0 of M1 selects 2 bytes per sample; otherwise 1 byte is shown.
                    .Text = Str(IIf(DevPrReg.Register_M1 And &H1, 2, 1))
                End With
            Case "T1"       'Trigger edge, hysteresis and filter
                DevPrReg.Register_T1 = ArrayToBYTE(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_T1()
            Case "S1"       'Trigger level
                DevPrReg.Register_S1 = ArrayToBYTE(BodyOfPropRegCmd)
                AcqModeChanged = True
                Call UpdateWithNew_S1()
            Case Else
                ' An unrecognised name changes no state and is only reported to the user.
                InfoBox("Unknown header identifier=" & NameOfPropRegCmd, "OBEX reseiving error")
        End Select
    End Sub

    ''' <summary>
    ''' Sets the connected state on the controls before showing the device's greeting text.
    ''' </summary>
    Private Sub ObexLinkDLL1_StartSessionMsgEvent(ByRef message As String) Handles ObexLinkDLL1.StartSessionMsgEvent
        LinkControl.Text = "Disconnect"
        KeyConnect.Text = "Connected"

        InfoBox("Device message: " & vbCrLf & message, DefaultCaption)
    End Sub

    ''' <summary>
    ''' Starts a session by resetting state and requesting everything the form needs; the answers
    ''' arrive later through HeaderEvent. The labels are set before the Enabled check, so a disabled
    ''' form still shows the link state but sends no requests.
    ''' </summary>
    Private Sub ObexLinkDLL1_StartSessionEvent() Handles ObexLinkDLL1.StartSessionEvent
        LinkControl.Text = "Disconnect"
        KeyConnect.Text = "Connecting..."
        If Not Me.Enabled Then Exit Sub
        ' Clearing the caches first also resets the Fl_ flags, so FirstTimeSetupMCTSRS sees the
        ' limits arrive afresh.
        Call EraseCaches()
        WasCalibration = False

        Call ObexLinkDLL1.GetPropertyFromScope("VNM")
        Call ObexLinkDLL1.GetPropertyFromScope("VSN")
        Call ObexLinkDLL1.GetPropertyFromScope("VHW")
        Call ObexLinkDLL1.GetPropertyFromScope("VSW")

        ' The clock and timing limits are requested before any register is written, so the Fl_
        ' flags can be set by the replies.
        Call ObexLinkDLL1.GetPropertyFromScope("MCl")
        Call ObexLinkDLL1.GetPropertyFromScope("MCh")
        Call ObexLinkDLL1.GetPropertyFromScope("MCd")

        Call ObexLinkDLL1.GetPropertyFromScope("TOv")
        Call ObexLinkDLL1.GetPropertyFromScope("TOl")
        Call ObexLinkDLL1.GetPropertyFromScope("TMl")
        Call ObexLinkDLL1.GetPropertyFromScope("TMh")
        Call ObexLinkDLL1.GetPropertyFromScope("TPl")

        Call PutGetRegisterO1()
        Call PutGetRegisterM1()
        Call PutGetRegisterT1()
        Call PutGetRegisterV1()
        Call PutGetRegisterP1()
        Call PutGetRegisterS1()
        Call PutGetRegisterT1()

        Call PutGetRegisterRT()
        Call PutGetRegisterAP()
        Call PutGetRegisterAR()
        Call PutGetRegisterTA()
        Call PutGetRegisterTW()
        Call PutGetRegisterTD()
        Call PutGetRegisterTC()
        Call PutGetRegisterRS()
        ' Marks the MC, TS and RS timing registers as still to be written.
        RegisterMCTSRSneedUpdated = True
    End Sub

    ''' <summary>
    ''' Raised when no device answers; the user is asked about another port only if the port window
    ''' is not already open, and Yes opens it.
    ''' </summary>
    Private Sub ObexLinkDLL1_NoWelvoviaFoundEvent() Handles ObexLinkDLL1.NoWelvoviaFoundEvent
        Dim msg As String

        If Not ObexLinkDLL1.WinVisible Then
            msg = "No answer. Check device power and cable." & Chr(&HD) & Chr(&HA) & _
                "Setup another port number?"
            If YesOlvNoBox(msg, "PortSetup") = MsgBoxResult.Yes Then ObexLinkDLL1.WinVisible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the controls to the disconnected state and drops all cached device data; the connect
    ''' key is shown again only after a 300 delay.
    ''' </summary>
    Private Sub ObexLinkDLL1_EndSessionEvent() Handles ObexLinkDLL1.EndSessionEvent
        LinkControl.Text = "Connect"
        KeyConnect.Text = "Connect"
        Call EraseCaches()
        KeyStart.Enabled = False
        WorkMode.Enabled = False

        Call Delay(300)
        KeyConnect.Visible = True
    End Sub

    ''' <summary>
    ''' Resets everything learned from the device: the P1h and P1l hit flags are cleared while their
    ''' values remain, the TCh and QSh caches are zeroed, and QS and TS are set to 0, which also
    ''' changes the cache index used for TCh and QSh.
    ''' </summary>
    Private Sub EraseCaches()
        Array.Clear(DevPrReg.CacheHit_P1h, 0, DevPrReg.CacheHit_P1h.Length)
        Array.Clear(DevPrReg.CacheHit_P1l, 0, DevPrReg.CacheHit_P1l.Length)
        Array.Clear(DevPrReg.Cache_TCh, 0, DevPrReg.Cache_TCh.Length)
        Array.Clear(DevPrReg.Cache_QSh, 0, DevPrReg.Cache_QSh.Length)
        DevPrReg.Register_QS = 0
        DevPrReg.Register_TS = 0

        DevPrReg.Property_VHW = ""
        DevPrReg.Property_VSW = ""
        DevPrReg.Property_VSN = ""
        DevPrReg.Property_VNM = ""
        DevProperty_VHW.Text = ""
        DevProperty_VSW.Text = ""
        DevProperty_VSN.Text = ""
        DevProperty_VNM.Text = ""
        DevClockMCUmax.Text = ""
        DevClockMCUmin.Text = ""
        DevClockMCUdef.Text = ""

        DevProperty_TOl.Text = ""
        DevProperty_TMl.Text = ""
        DevProperty_TMh.Text = ""

        Fl_TOv = False
        Fl_TOl = False
        Fl_MCl = False
        Fl_MCh = False
        Fl_TMl = False
        Fl_TMh = False
        Fl_TPl = False
    End Sub

    ''' <summary>
    ''' The long value is shown as hexadecimal without padding.
    ''' </summary>
    Private Sub DisplayProperty_TOv(ByVal fastvariants As Long)
        With DevProperty_TOv
            .Text = Hex(fastvariants)
        End With
    End Sub

    ''' <summary>
    ''' Loads the clock limit options from the registry: a stored "0", or no stored value, means the
    ''' automatic limit is used, so the box is checked and the manual value box is disabled.
    ''' </summary>
    Public Sub MinMaxMCUclockInd()
        MaxMCUclock.Checked = (0 = Val(registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Manual max", "0")))
        MinMCUclock.Checked = (0 = Val(registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Manual min", "0")))
        With MaxMCUclockValue
            .Text = (registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Maximum", ""))
        End With
        With MinMCUclockValue
            .Text = (registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Minimum", ""))
        End With
        MaxMCUclockValue.Enabled = (Not MaxMCUclock.Checked)
        MinMCUclockValue.Enabled = (Not MinMCUclock.Checked)
    End Sub

    Private Sub MaxMCUclock_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxMCUclock.Click
        ' Stores the inverse of the check state, "0" when checked, matching the reading in
        ' MinMaxMCUclockInd.
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "MCUclock", "Manual max", IIf(MaxMCUclock.Checked, "0", "1"))
        MaxMCUclockValue.Enabled = (Not MaxMCUclock.Checked)
    End Sub

    Private Sub MinMCUclock_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinMCUclock.Click
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "MCUclock", "Manual min", IIf(MinMCUclock.Checked, "0", "1"))
        MinMCUclockValue.Enabled = (Not MinMCUclock.Checked)
    End Sub

    ''' <summary>
    ''' Acts only on Enter, and only once both MCl and MCh are known and positive, which keeps the
    ''' divisions below from dividing by zero.
    ''' </summary>
    Private Sub MaxMCUclockValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaxMCUclockValue.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If DevPrReg.Property_MCl <= 0 Or DevPrReg.Property_MCh <= 0 Then Exit Sub
        ' The typed value is first cut to 100000 / MCl if above it and then raised to 100000 / MCh
        ' if below it; the text is saved afterwards even when unchanged, and non-numeric text
        ' reads as 0 through Val.
        If Val(MaxMCUclockValue.Text) > (100000.0F / DevPrReg.Property_MCl) Then MaxMCUclockValue.Text = CStr(Int(100000.0F / DevPrReg.Property_MCl))
        If Val(MaxMCUclockValue.Text) < (100000.0F / DevPrReg.Property_MCh) Then MaxMCUclockValue.Text = CStr(Int(100000.0F / DevPrReg.Property_MCh))
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "MCUclock", "Maximum", MaxMCUclockValue.Text)
    End Sub

    ''' <summary>
    ''' Uses the same checks, limits and saving as the maximum box, under the "Minimum" key.
    ''' </summary>
    Private Sub MinMCUclockValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MinMCUclockValue.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If DevPrReg.Property_MCl <= 0 Or DevPrReg.Property_MCh <= 0 Then Exit Sub
        If Val(MinMCUclockValue.Text) > (100000.0F / DevPrReg.Property_MCl) Then MinMCUclockValue.Text = CStr(Int(100000.0F / DevPrReg.Property_MCl))
        If Val(MinMCUclockValue.Text) < (100000.0F / DevPrReg.Property_MCh) Then MinMCUclockValue.Text = CStr(Int(100000.0F / DevPrReg.Property_MCh))
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "MCUclock", "Minimum", MinMCUclockValue.Text)
    End Sub

    Private Sub SampleMemoDepth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SampleMemoDepth.SelectedIndexChanged
        ' Ignored while ClickPossible is false, so selection changes made in that state are
        ' neither saved nor applied.
        If Not ClickPossible Then Exit Sub
        Call UpdateMemoDepth()
    End Sub

    ''' <summary>
    ''' Public so the depth can be saved and the time division set up again without the
    ''' ClickPossible check; SetupTimeDiv runs after the index is saved.
    ''' </summary>
    Public Sub UpdateMemoDepth()
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "MemoDepth", CStr(SampleMemoDepth.SelectedIndex))
        Call SetupTimeDiv()
    End Sub

    Private Sub KeepPropPresamp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeepPropPresamp.Click
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "KeepPropPresmp", CheckState2str(KeepPropPresamp.CheckState))
    End Sub

    Private Sub RealtmDraw_click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RealtmDraw.Click
        ' The RS register is sent to the device before the roll option is saved.
        Call PutGetRegisterRS()
        Call registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "ROLL", CheckState2str(RealtmDraw.CheckState))
    End Sub

    Private Sub FineTimeDivSetKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FineTimeDivSetKey.Click
        Dim RequestedSecPerDiv As Double
        ' Units by index: 0 ns, 1 µs, 2 ms, 3 s; for example 5 with index 2 gives 0.005 s. Any
        ' other index leaves the request at 0.
        Select Case TimeDivExpCur.SelectedIndex
            Case 0
                RequestedSecPerDiv = Val(TimeDivValCur.Text) * 0.000000001
            Case 1
                RequestedSecPerDiv = Val(TimeDivValCur.Text) * 0.000001
            Case 2
                RequestedSecPerDiv = Val(TimeDivValCur.Text) * 0.001
            Case 3
                RequestedSecPerDiv = Val(TimeDivValCur.Text)
        End Select
        ' The request in seconds is passed on as is, without clamping here.
        Call PutGetRegisterMCTSRS(RequestedSecPerDiv)
    End Sub
End Class
