Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    Private Function Online() As Boolean
        Return ObexLinkDLL1initialised AndAlso ObexLinkDLL1.IsSessionInProgress
    End Function

    Private Sub CloseSplash()
        If splash IsNot Nothing Then splash.KillMe(Me, EventArgs.Empty)
    End Sub

    Private Sub SetRecorderHeight(ByVal ShowSetup As Boolean)
        PanelPlayStp.Visible = ShowSetup : Panel8.Visible = ShowSetup
        CheckSetting.Checked = ShowSetup
        RecorderPanel.Height = IIf(ShowSetup, PanelPlayStp.Bottom + 3, PanelPlayStp.Top)
    End Sub

#Region "Trigger wait times and delay"
    ''' <summary>
    ''' Trackbar position 1..21 stands for 1, 2, 5, 10, ... 5000000 us.
    ''' </summary>
    Private Function TrackToMicroSec(ByVal Position As Integer) As Double
        Return Choose((Position - 1) Mod 3 + 1, 1, 2, 5) * 10 ^ ((Position - 1) \ 3)
    End Function
    Private Function MicroSecToTrack(ByVal us As Double, ByVal Bar As TrackBar) As Integer
        Dim Position As Integer = Bar.Minimum
        Do While Position < Bar.Maximum AndAlso TrackToMicroSec(Position + 1) <= us
            Position += 1
        Loop
        Return Position
    End Function

    Private Sub TrigTimeoutsInd()
        Dim AutoUs As Double = CDbl(GetSetting(RegistryFolder, "Mode", "TimeoutAuto", "0"))
        Dim WaitUs As Double = CDbl(GetSetting(RegistryFolder, "Mode", "TimeoutWait", "100000"))
        TWTauto.Text = CalcAddPrefix(AutoUs * 0.000001, AutoUs * 0.000001, "s")
        TWTnorm.Text = CalcAddPrefix(WaitUs * 0.000001, WaitUs * 0.000001, "s")
        Dim WasPossible As Boolean = ClickPossible : ClickPossible = False
        TrigWaitTimeAuto.Value = MicroSecToTrack(AutoUs, TrigWaitTimeAuto)
        TrigWaitTimeNorm.Value = MicroSecToTrack(WaitUs, TrigWaitTimeNorm)
        ClickPossible = WasPossible
    End Sub

    ''' <summary>
    ''' The five digit pickers hold a number N; the radio under the decimal point (ModeRadio0 after
    ''' the last digit .. ModeRadio3 after the second) makes the delay N / 10^k ms.
    ''' </summary>
    Private Function DelayRadios() As RadioButton()
        Return New RadioButton() {ModeRadio0, ModeRadio1, ModeRadio2, ModeRadio3}
    End Function
    Private Function DelayPickers() As NumericUpDown()
        Return New NumericUpDown() {Multiplier10000Picker, Multiplier1000Picker, Multiplier100Picker, Multiplier10Picker, Multiplier1Picker}
    End Function
    Private Function DelayLabels() As Label()
        Return New Label() {Multiplier10000Label, Multiplier1000Label, Multiplier100Label, Multiplier10Label, Multiplier1Label}
    End Function

    Private Sub TrigDelayInd()
        Dim DelayUs As Double
        If DevPrReg.Register_MC > 0 Then DelayUs = TriggerDelayTime * 1000000.0# Else DelayUs = CDbl(GetSetting(RegistryFolder, "Mode", "TrigDelay", "0"))
        TrigDelayLbl.Text = CalcAddPrefix(DelayUs * 0.000001, DelayUs * 0.000001, "s")
        ' The checked point is kept while the delay fits it exactly; otherwise the finest that fits.
        Dim k As Integer = Array.FindIndex(DelayRadios(), Function(r) r.Checked)
        If k < 0 OrElse DelayUs / 10 ^ (3 - k) > 99999 OrElse DelayUs / 10 ^ (3 - k) <> Math.Round(DelayUs / 10 ^ (3 - k)) Then
            k = 3
            Do While k > 0 And DelayUs / 10 ^ (3 - k) > 99999
                k -= 1
            Loop
        End If
        Dim N As Long = Math.Min(99999, CLng(Math.Round(DelayUs / 10 ^ (3 - k))))
        DelayValueNoChange = True
        DelayRadios()(k).Checked = True
        For i As Integer = 0 To 4
            Dim Digit As Integer = CInt((N \ CLng(10 ^ (4 - i))) Mod 10)
            DelayPickers()(i).Value = Digit : DelayLabels()(i).Text = CStr(Digit)
        Next
        DelayValueNoChange = False
    End Sub

    Private Sub TrigDelayCenterInd(ByVal WindowTime As Single)
        TimeAsqLbl.Text = CalcAddPrefix(WindowTime, WindowTime, "s")
    End Sub
#End Region

#Region "Calibration"
    Private Sub CalibrationInitialise()
        CalibrAtKeyStart.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtKeyStart", Bool2str(True)))
        CalibrAtStartRIS.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtStartRIS", Bool2str(False)))
        CalibrAtStartAC.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtStartAC", Bool2str(False)))
        CalibrAtRunPeriodic.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtRunPeriodic", Bool2str(False)))
        CalibrAtRunRIS.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtRunRIS", Bool2str(False)))
        CalibrAtRunAC.Checked = Str2bool(GetSetting(RegistryFolder, "Calibration", "AtRunAC", Bool2str(False)))
        CalibrAtStartDelay.SelectedIndex = CInt(GetSetting(RegistryFolder, "Calibration", "AtStartDelay", "1"))
        ' ForceSingleCalibration multiplies the text by 1000: "No" stands for no pause.
        If Not IsNumeric(CalibrAtStartDelay.Text) Then CalibrAtStartDelay.Text = "0"
        PeriodicCalibrInterval.SelectedIndex = CInt(GetSetting(RegistryFolder, "Calibration", "PeriodicInterval", "2"))
        SetupPeriodicCalibration()
    End Sub
#End Region

#Region "Attributes of a saved or recorded packet"
    ''' <summary>
    ''' Six Singles (time per sample, trigger delay, trigger compensation, volts per ADC screen and
    ''' on centre, external divider), TC in two bytes, S1 and T1, then the samples per division in
    ''' two bytes: 30 bytes.
    ''' </summary>
    Private Function CreateAttribForPacket() As Byte()
        Dim attrib(-1) As Byte
        For Each v As Single In New Single() {SecPerSample, TriggerDelayTime, SecTriggerCompensation, intVoltPerADC1, intVoltOnCenterADC1, ExtDivider1}
            AddSingle2array(attrib, v)
        Next
        AddTwoBytesUIntToArray(attrib, DevPrReg.Register_TC)
        AddByteToArray(attrib, DevPrReg.Register_S1)
        AddByteToArray(attrib, DevPrReg.Register_T1)
        AddTwoBytesUIntToArray(attrib, HPointsPerDiv)
        If LastAttribPacket IsNot Nothing AndAlso LastAttribPacket.SequenceEqual(attrib) Then Return LastAttribPacket
        LastAttribPacket = attrib
        Return attrib
    End Function

    Private Sub SetupAttribForPacket(ByVal attrib() As Byte, ByVal playing As Boolean)
        If attrib Is Nothing OrElse attrib.Length < 28 Then Exit Sub
        ' The first played frame keeps the live attributes for the acquisition that follows.
        If playing And LiveAttrib Is Nothing Then LiveAttrib = CreateAttribForPacket()
        SecPerSample = Array2single(attrib, 0)
        TriggerDelayTime = Array2single(attrib, 4)
        SecTriggerCompensation = Array2single(attrib, 8)
        intVoltPerADC1 = Array2single(attrib, 12)
        intVoltOnCenterADC1 = Array2single(attrib, 16)
        ExtDivider1 = Array2single(attrib, 20)
        DevPrReg.Register_TC = IntFromTwoByteOfArray(attrib, 24)
        DevPrReg.Register_S1 = attrib(26)
        DevPrReg.Register_T1 = attrib(27)
        ' A 28-byte block, from before the samples per division were kept, leaves them as they are.
        If attrib.Length >= 30 Then HPointsPerDiv = IntFromTwoByteOfArray(attrib, 28)
        CalcExtVoltPerDivVoltOnCenterDiv1() : CalcZoomedVoltPerDivVoltOnCenterDiv1() : VertLabelCalc1()
        ' ReceivedSamples is reset so DisplaySampleData places the centre for the new frame.
        ReceivedSamples = 0
        CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC) : CalcZoomedSecPerDivSecOnCenterDiv() : HorLabelCalc()
        SetLineTrig1(DevPrReg.Register_S1)
        If Not playing Then TrigLev1.Text = Str(DevPrReg.Register_S1)
    End Sub

    ''' <summary>Puts back the attributes that were live before a playback, if one ran.</summary>
    Private Sub RestoreLiveAttrib()
        If LiveAttrib Is Nothing Then Exit Sub
        SetupAttribForPacket(LiveAttrib, True) : LiveAttrib = Nothing
    End Sub
#End Region

End Class
