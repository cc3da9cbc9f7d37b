' Handles the trigger-mode selector, the calibration commands, the link on/off keys, the trigger
' timing and averaging registers, and the channel-1 plot options. Each register follows the same
' pattern. A PutGetRegister routine sends the value through ObexLinkDLL1 when online, or writes
' DevPrReg directly when offline. The matching UpdateWithNew routine then saves the value,
' refreshes the controls and calls CalcEstimatedSamplingTime, which sets the link's expected
' response time and length. The plot handlers store each option under the "Plot1" registry
' section, and StartupSetupPictCH1 reads them back. ClickPossible keeps programmatic selections
' from being echoed to the device or the registry.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Partial Public Class mainwin
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The status label is refreshed only in work mode, but the mode window text is always
	''' refreshed.
	''' </summary>
	Private Sub FreeAutoNorm_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FreeAutoNorm.SelectedIndexChanged
        If WorkMode.CheckState = CheckState.Checked Then ShowAutoNormTriggerRun()
        UpdAutoNorm()
        ' The choice is saved only when a four-character VSW property is present and the link is
        ' online. Both tests are always evaluated, because the operator is And rather than
        ' AndAlso.
        If Len(DevPrReg.Property_VSW) = 4 And Online() Then
            ' Indices 2 and 3 need a VSW of at least 1.25. When the VSW is lower, the selection
            ' falls back to 0 and is not saved. Assigning the index raises this handler again for
            ' index 0, so that nested call saves and sends 0.
            If Val(DevPrReg.Property_VSW) < 1.25 And (FreeAutoNorm.SelectedIndex = 2 Or FreeAutoNorm.SelectedIndex = 3) Then
                FreeAutoNorm.SelectedIndex = 0 : InfoBox("You need to update the welvovia firmware." & vbNewLine & "Please, download from www.scope-firmware.example", "FWupdateRT")
            Else : RegistryUni.SaveSetting(RegistryFolder, "Mode", "Sweep", Str(FreeAutoNorm.SelectedIndex))
            End If
        End If
        ' The RT register is sent whether or not the VSW test ran.
        PutGetRegisterRT()
    End Sub
    Private Sub ToggleFreeAutoNorm()
        ' Wraps from the last item back to the first; for example, with four items, index 3 goes
        ' to 0.
        If FreeAutoNorm.SelectedIndex = FreeAutoNorm.Items.Count - 1 Then FreeAutoNorm.SelectedIndex = 0 Else FreeAutoNorm.SelectedIndex += 1
        FreeAutoNorm_SelectedIndexChanged(FreeAutoNorm, New System.EventArgs())
    End Sub
    Private Sub ShowAutoNormTriggerRun()
        Select Case FreeAutoNorm.SelectedIndex
            Case 0 : ModeTransparant.Text = "Auto" : ModeTransparant.ForeColor = Color.White
            Case 1 : ModeTransparant.Text = "Norm" : ModeTransparant.ForeColor = Color.White
            Case 2 : ModeTransparant.Text = "Free" : ModeTransparant.ForeColor = Color.White
            Case 3 : ModeTransparant.Text = "Wait" : ModeTransparant.ForeColor = Color.White
        End Select
    End Sub
    Private Sub UpdAutoNorm()
        Select Case FreeAutoNorm.SelectedIndex
            Case 0 : CurrentTriggerModeWin.Text = "Auto run"
            Case 1 : CurrentTriggerModeWin.Text = "Normal"
            Case 2 : CurrentTriggerModeWin.Text = "Free run"
            Case 3 : CurrentTriggerModeWin.Text = "Waiting"
        End Select
    End Sub
    ''' <summary>
    ''' Order matters here: live attributes are restored, one calibration is forced, and periodic
    ''' calibration is configured before the scope is put on automatic repeated "D" commands.
    ''' </summary>
    Private Sub StartMultiAcquisition()
        NoTriggerTransparant.Visible = False
        RestoreLiveAttrib() : ForceSingleCalibration() : SetupPeriodicCalibration() : ObexLinkDLL1.AutoCommandToScope(True, "D", True)
    End Sub
    Private Sub ForceSingleCalibration()
        ' The first calibration after start-up is unconditional. Later ones need the key-start
        ' option, and RIS or AC runs need their own boxes as well.
        If Not WasCalibration Then
            ObexLinkDLL1.CommandToScope("C", False, False, False)
            ' The delay box is in seconds; for example, "2" gives a 2000 ms pause. Text that is
            ' not numeric fails the implicit conversion.
            Dim pauseMS As Integer = CalibrAtStartDelay.Text * 1000 : Delay(pauseMS) : WasCalibration = True
        ElseIf CalibrAtKeyStart.Checked Then
            If EnableRIS.Checked And ScrollTimeDiv.Value < MinOneShotTimeDivIndex And Not CalibrAtStartRIS.Checked Then Exit Sub
            If Input1.Text = "~AC" And Not CalibrAtStartAC.Checked Then Exit Sub
            ObexLinkDLL1.CommandToScope("C", False, False, False)
            Dim pauseMS As Integer = CalibrAtStartDelay.Text * 1000 : Delay(pauseMS)
        End If
    End Sub
    Private Sub ForceRunCalibration()
        If ObexLinkDLL1.AutoCommandEnable Then ObexLinkDLL1.CommandToScope("C", True, False, False)
    End Sub
    Public Sub SetupPeriodicCalibration()
        ' RIS and AC runs are calibrated only with their own boxes, as ForceSingleCalibration does.
        Dim OnOf As Boolean = CalibrAtRunPeriodic.Checked
        If EnableRIS.Checked And ScrollTimeDiv.Value < MinOneShotTimeDivIndex And Not CalibrAtRunRIS.Checked Then OnOf = False
        If Input1.Text = "~AC" And Not CalibrAtRunAC.Checked Then OnOf = False
        ' Val gives 0 for an empty or non-numeric interval box.
        ObexLinkDLL1.PeriodicCommandToScope(OnOf, "C", CInt(Val(PeriodicCalibrInterval.Text)))
    End Sub
    '--------------Comm---------------
    Private Sub LinkControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkControl.Click
        OnOffConnect()
    End Sub
    Private Sub KeyConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyConnect.Click
        'Toggle the connection
        OnOffConnect()
    End Sub
    Private Sub OnOffConnect()
        ' Acts as a toggle: an open session is closed and nothing else happens.
        If Online() Then ObexLinkDLL1.EndSession() : Exit Sub
        ' The setup window is offered only when opening the session fails and the user answers
        ' yes.
        If Not ObexLinkDLL1.InitSession() Then If YesOlvNoBox("Port unaccessible! Setup?", "PortSetup") = vbYes Then ObexLinkDLL1.WinVisible = True
    End Sub
    Private Sub LinkSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkSetup.Click
        ObexLinkDLL1.WinVisible = True
    End Sub
    Private Sub KeyStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyStart.Click
        ' Single-shot start: one calibration as in ForceSingleCalibration, then a single "D"
        ' command, unlike the automatic command used by StartMultiAcquisition.
        RestoreLiveAttrib() : ForceSingleCalibration() : ModeTransparant.Text = "Strtd"
        ModeTransparant.ForeColor = Color.White : NoTriggerTransparant.Visible = False
        ' With the clear option set, the display is emptied and repainted before the command is
        ' sent.
        If CLRbyKeyStart.Checked Then ClrDisplay() : Display.Invalidate() : Delay(1)
        ObexLinkDLL1.CommandToScope("D", False, True, True)
    End Sub
    Private Sub PutGetRegisterRT()
        ' Only the bits in Register_RT_mask of the selected index are sent. Offline, nothing is
        ' stored.
        If Online() Then ObexLinkDLL1.PutGetOnebyteRegister("RT", FreeAutoNorm.SelectedIndex And DevPrReg.Register_RT_mask)
    End Sub
    Private Sub UpdateWithNew_RT()
        ' The reverse of PutGetRegisterRT: the masked register selects the combo entry.
        FreeAutoNorm.SelectedIndex = DevPrReg.Register_RT_mask And DevPrReg.Register_RT
        CalcEstimatedSamplingTime() : UpdAutoNorm()
    End Sub
    Public Sub PutGetRegisterTD()
        ' Only TD refreshes its dependents directly when offline; TA and TW just store the
        ' register.
        If Online() Then ObexLinkDLL1.PutGetFourbyteRegister("TD", CalculateTATWTD("TrigDelay")) Else DevPrReg.Register_TD = CalculateTATWTD("TrigDelay") : UpdateWithNew_TD()
    End Sub
    Public Sub PutGetRegisterTA()
        If Online() Then ObexLinkDLL1.PutGetFourbyteRegister("TA", CalculateTATWTD("TimeoutAuto")) Else DevPrReg.Register_TA = CalculateTATWTD("TimeoutAuto")
    End Sub
    Public Sub PutGetRegisterTW()
        If Online() Then ObexLinkDLL1.PutGetFourbyteRegister("TW", CalculateTATWTD("TimeoutWait")) Else DevPrReg.Register_TW = CalculateTATWTD("TimeoutWait")
    End Sub
    ''' <summary>
    ''' Converts a saved setting into register counts. The missing-value default is 100000 for
    ''' TimeoutWait and 0 otherwise. The scale uses Register_MC, then Property_MCd, and finally a
    ''' fixed factor when both are 0. For example, with both at 0, a setting of 100 gives 416.67,
    ''' which rounds to 417.
    ''' </summary>
    Private Function CalculateTATWTD(ByRef settingKey As String) As Long
        Dim result As Double = CDbl(GetSetting(RegistryFolder, "Mode", settingKey, Str(IIf(settingKey = "TimeoutWait", 100000, 0))))
        If DevPrReg.Register_MC > 0 Then
            result *= 8333.333333333334 / DevPrReg.Register_MC
        ElseIf DevPrReg.Property_MCd > 0 Then
            result *= 8333.333333333334 / DevPrReg.Property_MCd
        Else : result *= 4.166666666666667 : End If
        ' Results of 2^31 or more are capped at the largest Long that fits 32 signed bits.
        If result < 2147483648.0 Then Return CLng(result) Else Return 2147483647
    End Function
    Private Sub UpdateWithNew_TD()
        ' With a known MC, the delay state comes from the register. Otherwise it comes from the
        ' saved TrigDelay setting.
        If DevPrReg.Register_MC > 0 Then
            CalcTriggerDelayTime() : CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC) : CalcZoomedSecPerDivSecOnCenterDiv() : HorLabelCalc()
            ShowDelayStatus(TriggerDelayTime > 0)
        Else : ShowDelayStatus(CDbl(GetSetting(RegistryFolder, "Mode", "TrigDelay", "0")) > 0) : End If
        CalcEstimatedSamplingTime() : ShowGraphCentedAndDelay()
    End Sub
    Private Sub CalcTriggerDelayTime()
        ' Combined with the scaling in CalculateTATWTD, this equals the saved TrigDelay divided by
        ' one million; a setting of 2000 gives about 0.002. CalcEstimatedSamplingTime multiplies
        ' it by 1000.
        TriggerDelayTime = DevPrReg.Register_TD * (DevPrReg.Register_MC / 8333333333.333333#)
    End Sub
    Private Sub ShowDelayStatus(ByRef DelayOn As Boolean)
        ' While a trigger delay is active, the centre scroll bar is locked.
        HScrollCenter.Enabled = Not DelayOn : VisibleUnvisibleLineTrigHor()
    End Sub
    Private Sub UpdateWithNew_TA()
        ' This reverses the scaling in CalculateTATWTD, rounded so a value sent comes back whole.
        ' With MC = 8333, a register value of 417 stores 417. Nothing is saved while MC is 0.
        If DevPrReg.Register_MC > 0 Then SaveSetting(RegistryFolder, "Mode", "TimeoutAuto", Str(CLng(DevPrReg.Register_TA * (DevPrReg.Register_MC / 8333.333333333334))))
        TrigTimeoutsInd() : CalcEstimatedSamplingTime()
    End Sub
    Private Sub UpdateWithNew_TW()
        ' Same reverse scaling and rounding as TimeoutAuto.
        If DevPrReg.Register_MC > 0 Then SaveSetting(RegistryFolder, "Mode", "TimeoutWait", Str(CLng(DevPrReg.Register_TW * (DevPrReg.Register_MC / 8333.333333333334))))
        TrigTimeoutsInd() : CalcEstimatedSamplingTime()
    End Sub
    Private Sub ShowGraphCentedAndDelay()
        ' The second argument is the width of the whole window in seconds.
        TrigDelayInd() : TrigDelayCenterInd(SecPerDiv * DivPerWinX)
    End Sub
    Private Sub AveragesPeaks_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AveragesPeaks.SelectedIndexChanged
        ' The guard keeps the selection made by IndAveragesPeaks from being sent back as a new AP
        ' value.
        If ClickPossible Then PutGetRegisterAP()
    End Sub
    Private Sub PutGetRegisterAP()
        ' The register holds the item value minus one; for example, the item "4" sends 3. Items
        ' must be at least 1, because a negative result does not fit the Byte.
        Dim TempByte As Byte : TempByte = Val(AveragesPeaks.SelectedItem) - 1
        If Online() Then ObexLinkDLL1.PutGetOnebyteRegister("AP", TempByte) Else DevPrReg.Register_AP = TempByte
    End Sub
    Private Sub UpdateWithNew_AP()
        SaveSetting(RegistryFolder, "Sampling", "AveragesPeaks", Str(DevPrReg.Register_AP)) : IndAveragesPeaks(DevPrReg.Register_AP)
        ' A new averaging count changes the QS and TC set-up, so both are rebuilt before the
        ' timing estimate.
        SetupNewQSh() : SetupNewTCh() : CalcEstimatedSamplingTime()
    End Sub
    Private Sub IndAveragesPeaks(ByRef Reg_AP As Byte)
        Dim I As Integer, WasPossible As Boolean = ClickPossible
        ' Scans from the end and selects the largest item not above AP+1. For example, with items
        ' 1, 2, 4 and 8 and AP = 4, the value 5 selects "4". If no item fits, the selection is
        ' unchanged.
        For I = AveragesPeaks.Items.Count - 1 To 0 Step -1
            If Val(AveragesPeaks.Items(I)) <= Reg_AP + 1 Then
                ' ClickPossible is cleared so the change handler does not send AP back, then
                ' restored: during start-up it must stay False until Form_load ends.
                ClickPossible = False : AveragesPeaks.SelectedIndex = I : ClickPossible = WasPossible : Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Estimates the trigger wait in ms from the RT mode, shows it, and sets the link's timeout and
    ''' expected reply size. Any RT outside 0 to 3 leaves the wait at 0.
    ''' </summary>
    Private Sub CalcEstimatedSamplingTime()
        Dim EstCalibTimeINTF As Integer
        Select Case DevPrReg.Register_RT
            ' For example, with QS = 1000, SecPerSample = 1e-6 and TimeoutAuto 50, the sum is 2 +
            ' 2 + 0.05 = 4.05, stored as 4. TimeoutAuto defaults to 50 when not saved.
            Case 0 : EstCalibTimeINTF = (2 + 2000 * DevPrReg.Register_QS * SecPerSample + 0.001 * CInt(GetSetting(RegistryFolder, "Mode", "TimeoutAuto", "50")))
            Case 1 : EstCalibTimeINTF = (2 + 2000 * DevPrReg.Register_QS * SecPerSample + 0.001 * CInt(GetSetting(RegistryFolder, "Mode", "TimeoutWait", "500")))
            Case 2 : EstCalibTimeINTF = 0
            Case 3 : EstCalibTimeINTF = (51338280960.0 * DevPrReg.Register_MC * 0.0000000001 * 1000)
        End Select
        CurTrigWaitTime.Text = CStr(EstCalibTimeINTF)
        ' With the same numbers this gives 1 + 1 = 2, the transfer-time term.
        Dim EstIntfTimeINTF As Integer = (1 + DevPrReg.Register_QS * 1000 * SecPerSample)
        If RISrequested Then
            ' RIS runs scale with both averaging counts, three times over, plus 200. For example,
            ' AP = 0, AR = 1, a wait of 4, no delay and a transfer term of 2 give 200 + 6 × 8 =
            ' 248.
            ObexLinkDLL1.VariableResponseTime = 200 + ((DevPrReg.Register_AP + 1) * 3 * (DevPrReg.Register_AR + 1)) * (EstCalibTimeINTF + TriggerDelayTime * 1000 + 2 * EstIntfTimeINTF)
        Else
            ' Without RIS and with AP = 0 and no delay, the example gives 4 + 2 = 6.
            ObexLinkDLL1.VariableResponseTime = (DevPrReg.Register_AP + 1) * (EstCalibTimeINTF + TriggerDelayTime * 1000 + EstIntfTimeINTF)
        End If
        ' Bit 0 of M1 doubles the bytes per sample; for example, QS = 1000 with the bit set gives
        ' 2011.
        ObexLinkDLL1.EstimatedResponceLength = 11 + DevPrReg.Register_QS * Val(IIf((DevPrReg.Register_M1 And &H1S) = 1S, "2", "1"))
    End Sub
    Public Sub PutGetRegisterAR()
        ' Maps the item to value minus one, for example "16" to 15. The Mod wraps "257" to 0.
        Dim tmp As Byte : tmp = Fix(Val(RisAveragesPeaks.SelectedItem) - 0.9) Mod 256
        If Online() Then ObexLinkDLL1.PutGetOnebyteRegister("AR", tmp) Else DevPrReg.Register_AR = tmp
    End Sub

    Private Sub UpdateWithNew_AR()
        SaveSetting(RegistryFolder, "Sampling", "RisAveragesPeaks", Str(DevPrReg.Register_AR)) : IndRisAveragesPeaks(DevPrReg.Register_AR)
        CalcEstimatedSamplingTime()
    End Sub
    Private Sub IndRisAveragesPeaks(ByRef Reg_AR As Byte)
        Dim I As Integer
        For I = RisAveragesPeaks.Items.Count - 1 To 0 Step -1
            ' Selects the largest item not above AR+1, with the same rule as IndAveragesPeaks.
            If Val(RisAveragesPeaks.Items(I)) <= Reg_AR + 1 Then RisAveragesPeaks.Enabled = False : RisAveragesPeaks.SelectedIndex = I : RisAveragesPeaks.Enabled = True : Exit For
        Next
    End Sub
    Private Sub StartupSetupPictCH1()
        Dim I0 As Integer

        ' Five per-zoom entries, indexed like ZoomType. Str adds a leading space, giving keys such
        ' as "LineWidth 0", the same form the width handlers save.
        For I0 = 0 To 4
            LineDimArray(I0) = CShort(GetSetting(RegistryFolder, "Plot1", "LineWidth" & Str(I0), "1"))
            PeakDimArray(I0) = CShort(GetSetting(RegistryFolder, "Plot1", "PeakWidth" & Str(I0), "1"))
        Next
        LinePlot1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "Line", Bool2str(True)))
        ColorLine1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "LineColor", "2"))
        VarBrightLine1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "VarBrght", Bool2str(True)))
        ' Pixel plotting defaults to on only for CPUs of 1200 MHz or more. Interpolation defaults
        ' to index 3 at 300 MHz or more, and to 0 below that.
        PsetPlot1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "Pixel", Bool2str(OsFramework.CPUspeedMHz >= 1200)))
        ColorPset1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "PixelColor", "6"))
        ColorPeak1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "PeakColor", "4"))
        Interpol1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "Interpolation", Str(IIf(OsFramework.CPUspeedMHz >= 300, 3, 0))))
        ' The stored count is the index plus one, so the default 5 selects index 4.
        InterPoint1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "InterpolationPoints", "5")) - 1
        PeakDecimation1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "PeakDecimation", Bool2str(True)))
        AvgDecimation1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "AvgDecimation", Bool2str(False)))
        Pinterpol1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "PeakInterpolation", "0"))
        ' Each of these combos is followed by its update routine, so the derived values match the
        ' loaded index.
        DividerMenu1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "ExternalDivider", "0")) : GetExtDivider1()
        MemoKey1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "Persistence", "0")) : SetMemoMode()
        MemoDepth1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "Memory Depth", "3")) : UpdateMemoDepth1()
        AcqPerPlot1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "AcqPerPlot", "2")) : UpdateAcqPerPlot1()
        InvertColorIntenc1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "Emphasize invert", Bool2str(False)))
        LeaveSingle1.Checked = Str2bool(GetSetting(RegistryFolder, "Plot1", "Leave Single", Bool2str(True)))
    End Sub
    Private Sub TogglePsetVector()
        ' Cycles pixel only, then both, then line only, then back to pixel only. From line only,
        ' unchecking the line makes linePlot1_Click turn pixels back on. With neither checked,
        ' pixels are switched on.
        Select Case PsetPlot1.Checked And Not LinePlot1.Checked
            Case True : LinePlot1.Checked = Not LinePlot1.Checked : linePlot1_Click(LinePlot1, New System.EventArgs())
            Case Else
                Select Case PsetPlot1.Checked And LinePlot1.Checked
                    Case True : PsetPlot1.Checked = Not PsetPlot1.Checked : PsetPlot1_Click(PsetPlot1, New System.EventArgs())
                    Case Else
                        Select Case (Not PsetPlot1.Checked) And LinePlot1.Checked
                            Case True : LinePlot1.Checked = Not LinePlot1.Checked : linePlot1_Click(LinePlot1, New System.EventArgs())
                            Case Else : PsetPlot1.Checked = Not PsetPlot1.Checked : PsetPlot1_Click(PsetPlot1, New System.EventArgs())
                        End Select
                End Select
        End Select
    End Sub
    Private Sub linePlot1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LinePlot1.Click
        SaveSetting(RegistryFolder, "Plot1", "Line", Bool2str(LinePlot1.Checked))
        ' At least one of line or pixel plotting always stays on; clearing the last one turns
        ' pixels back on.
        If Not (PsetPlot1.Checked Or LinePlot1.Checked) Then PsetPlot1.Checked = True : SaveSetting(RegistryFolder, "Plot1", "Pixel", Bool2str(True))
    End Sub
    Private Sub Colorline1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ColorLine1.SelectedIndexChanged
        ' Selections made while loading at start-up are not written back.
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Plot1", "LineColor", CStr(ColorLine1.SelectedIndex))
    End Sub
    Private Sub LineWidth1_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LineWidth1.ValueChanged
        If Not ClickPossible Then Exit Sub
        ' Widths are kept per zoom type, in both the registry and LineDimArray.
        SaveSetting(RegistryFolder, "Plot1", "LineWidth" & Str(ZoomType), Str(LineWidth1.Value)) : LineDimArray(ZoomType) = LineWidth1.Value
    End Sub
    Private Sub VarBrightLine1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VarBrightLine1.Click
        SaveSetting(RegistryFolder, "Plot1", "VarBrght", Bool2str(VarBrightLine1.Checked))
    End Sub
    Private Sub PeakDecimation1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PeakDecimation1.Click
        SaveSetting(RegistryFolder, "Plot1", "PeakDecimation", Bool2str(PeakDecimation1.Checked))
    End Sub
    Private Sub AvgDecimation1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AvgDecimation1.Click
        SaveSetting(RegistryFolder, "Plot1", "AvgDecimation", Bool2str(AvgDecimation1.Checked))
    End Sub
    Private Sub PsetPlot1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PsetPlot1.Click
        SaveSetting(RegistryFolder, "Plot1", "Pixel", Bool2str(PsetPlot1.Checked))
        ' Mirror of linePlot1_Click: clearing the last mode turns line plotting back on.
        If Not (PsetPlot1.Checked Or LinePlot1.Checked) Then LinePlot1.Checked = True : SaveSetting(RegistryFolder, "Plot1", "Line", Bool2str(True))
    End Sub
    Private Sub ColorPset1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ColorPset1.SelectedIndexChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Plot1", "PixelColor", Str(ColorPset1.SelectedIndex))
    End Sub
    Private Sub ColorPeak1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ColorPeak1.SelectedIndexChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Plot1", "PeakColor", Str(ColorPeak1.SelectedIndex))
    End Sub
    Private Sub PeakWidth1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeakWidth1.ValueChanged
        If Not ClickPossible Then Exit Sub
        ' Peak widths are kept per zoom type, like line widths.
        SaveSetting(RegistryFolder, "Plot1", "PeakWidth" & Str(ZoomType), Str(PeakWidth1.Value)) : PeakDimArray(ZoomType) = PeakWidth1.Value
    End Sub
    Private Sub PlotSpeed1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PlotSpeed1.SelectedIndexChanged
        If Not ClickPossible Then Exit Sub
        ' Speed is stored per zoom type; StartupSetupPictCH1 does not load it.
        SaveSetting(RegistryFolder, "Plot1", "Speed" & Str(ZoomType), Str(PlotSpeed1.SelectedIndex))
    End Sub
    Private Sub Interpol1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Interpol1.SelectedIndexChanged
        ' The last sample is redrawn so the new interpolation shows at once.
        SaveSetting(RegistryFolder, "Plot1", "Interpolation", Str(Interpol1.SelectedIndex)) : DisplaySampleData(lastsampledata)
    End Sub
    Private Sub NextInterpolation1()
        ' In Peak mode the peak interpolation list is cycled instead. Interpol1_Click still runs
        ' afterwards, saving and redrawing.
        If ChMode1.Text = "Peak" Then
            If Pinterpol1.SelectedIndex = Pinterpol1.Items.Count - 1 Then Pinterpol1.SelectedIndex = 0 Else Pinterpol1.SelectedIndex += 1
        Else
            If Interpol1.SelectedIndex = Interpol1.Items.Count - 1 Then Interpol1.SelectedIndex = 0 Else Interpol1.SelectedIndex += 1
        End If
        Interpol1_Click(Interpol1, New System.EventArgs())
    End Sub
    Private Sub InterPoint1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InterPoint1.SelectedIndexChanged
        ' The list holds 2, 4, 8 ...: the stored power of two is the index plus one.
        SaveSetting(RegistryFolder, "Plot1", "InterpolationPoints", Str(InterPoint1.SelectedIndex + 1))
    End Sub
    Private Sub Pinterpol1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Pinterpol1.SelectedIndexChanged
        SaveSetting(RegistryFolder, "Plot1", "PeakInterpolation", Str(Pinterpol1.SelectedIndex)) : DisplaySampleData(lastsampledata)
    End Sub
    Private Sub DividerMenu1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DividerMenu1.SelectedIndexChanged
        SaveSetting(RegistryFolder, "Plot1", "ExternalDivider", Str(DividerMenu1.SelectedIndex)) : GetExtDivider1()
        ' Changing the divider changes volts per division, so the scale values and labels are
        ' recomputed in this order.
        CalcExtVoltPerDivVoltOnCenterDiv1() : CalcZoomedVoltPerDivVoltOnCenterDiv1() : VertLabelCalc1()
    End Sub
    Private Sub MemoKey1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MemoKey1.SelectedIndexChanged
        ' The emphasis setting is loaded for the new mode before the mode itself is saved.
        SetMemoMode() : SaveSetting(RegistryFolder, "Plot1", "Persistence", Str(MemoKey1.SelectedIndex))
    End Sub
    Private Sub NextMemoMode()
        If MemoKey1.SelectedIndex = MemoKey1.Items.Count - 1 Then MemoKey1.SelectedIndex = 0 Else MemoKey1.SelectedIndex += 1
        MemoKey1_Click(MemoKey1, New System.EventArgs())
    End Sub
    Private Sub SetMemoMode()
        Select Case MemoKey1.SelectedIndex
            ' Intensity mode (index 2) keeps its own saved emphasis; every other mode reads the
            ' colour value.
            Case 2 : Emphasize1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "Emphasize Intens", "3"))
            Case Else : Emphasize1.SelectedIndex = CShort(GetSetting(RegistryFolder, "Plot1", "Emphasize Color", "3"))
        End Select
        UpdateEmphasize1()
    End Sub
    Private Sub MemoDepth1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MemoDepth1.SelectedIndexChanged
        SaveSetting(RegistryFolder, "Plot1", "Memory Depth", Str(MemoDepth1.SelectedIndex)) : UpdateMemoDepth1()
    End Sub
    Private Sub UpdateMemoDepth1()
        ' Depth index n gives a factor of 2^n; for example, index 3 gives 8. "Leave single" is
        ' usable only above index 0.
        MemoDepthFactor = CShort(2 ^ MemoDepth1.SelectedIndex) : LeaveSingle1.Enabled = MemoDepth1.SelectedIndex > 0
    End Sub
    Private Sub Emphasize1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Emphasize1.SelectedIndexChanged
        ' Only modes 2 and 3 store the emphasis; changes in other modes are not saved.
        UpdateEmphasize1() : If MemoKey1.SelectedIndex = 2 Then SaveSetting(RegistryFolder, "Plot1", "Emphasize Intens", Str(Emphasize1.SelectedIndex)) Else If MemoKey1.SelectedIndex = 3 Then SaveSetting(RegistryFolder, "Plot1", "Emphasize Color", Str(Emphasize1.SelectedIndex))
    End Sub
    Private Sub UpdateEmphasize1()
        ' The fraction of the list reached sets the growth rate. For example, with 8 items and
        ' index 4 the fraction is 0.5, so factor 8 is 2^4 = 16.
        Dim TempSng As Single : TempSng = CSng(Emphasize1.SelectedIndex) / Emphasize1.Items.Count
        Dim I As Integer : For I = 0 To 8
            EmphazFactor1(I) = 2 ^ (I * TempSng)
        Next
        If InvertColorIntenc1.Checked Then
            EmphazFactorI = -230 * (Emphasize1.SelectedIndex + 3) / 8
            EmphazFactorA = 25 - EmphazFactorI
        Else
            EmphazFactorI = 230 * (Emphasize1.SelectedIndex + 3) / 8
            EmphazFactorA = 255 - EmphazFactorI
        End If
        Debug.WriteLine(Str(EmphazFactorI) & "    " & Str(EmphazFactorA))
    End Sub

End Class
