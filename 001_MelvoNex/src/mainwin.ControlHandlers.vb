Imports System.IO

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

#Region "File menu, recorder and closing"
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.Close()
    End Sub

    Private Sub mainwin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The last packet goes beside the program, where Form_load restores it from next time.
        If UBound(lastsampledata) >= 0 Then
            Dim OutFile As New FileStream(Path.Combine(strAppDir, "default.osc"), FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            Dim FileBytes() As Byte = ArraySumma(MakeHeader(), lastsampledata)
            OutFile.Write(FileBytes, 0, UBound(FileBytes) + 1)
            OutFile.Close()
        End If
        ObexLinkDLL1.AutoCommandToScope(False, "", False)
        ' Not Online(), which starts a session when Auto Connect is on: EndSession only ends one.
        ' Its Disconnect may wait behind a pending request, so the program waits for the end.
        ObexLinkDLL1.EndSession()
        Do While LinkControl.Text = "Disconnect" : Delay(1) : Loop
    End Sub

    Private Sub CheckSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSetting.Click
        SetRecorderHeight(CheckSetting.Checked)
    End Sub

    Private Sub Save2jpeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Save2jpeg.Click
        SaveFileDialog.FileName = "display.jpg"
        SaveFileDialog.Filter = "JPEG files (*.jpg)|*.jpg"
        SaveFileDialog.FilterIndex = 1
        If SaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then BitmapBuffer.Save(SaveFileDialog.FileName, Imaging.ImageFormat.Jpeg)
    End Sub

    Private Sub ResetAllSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetAllSetting.Click
        DeleteSettings(RegistryFolder)
        ' As in Form_load, the handlers neither save nor send while the defaults are put back.
        ClickPossible = False
        StartupSetupAll()
        ClickPossible = True
        MakeScreenWithDivXpossibleChange()
        ' The registers that loading leaves alone, as at the start of a session.
        PutGetRegisterO1() : PutGetRegisterM1() : PutGetRegisterS1() : PutGetRegisterRT() : PutGetRegisterAP()
        PutGetRegisterAR() : PutGetRegisterTA() : PutGetRegisterTW() : PutGetRegisterTD() : PutGetRegisterRS()
    End Sub
#End Region

#Region "Display"
    Private Sub BackColorKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackColorKey.Click
        PickDisplayColor(DispBackColor, "Color")
    End Sub

    Private Sub GridColorKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridColorKey.Click
        PickDisplayColor(DispGridColor, "GridColor")
    End Sub

    ''' <summary>Lets the user pick the colour, saves it under View/key and redraws the display.</summary>
    Private Sub PickDisplayColor(ByRef DispColor As System.Drawing.Color, ByVal key As String)
        Dim Pick As New ColorDialog With {.Color = DispColor}
        If Pick.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        DispColor = Pick.Color
        SaveSetting(RegistryFolder, "View", key, Color2string(DispColor))
        MakeScreen() : DisplaySampleData(lastsampledata)
    End Sub

    Private Sub LargeDispl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LargeDispl.Click
        MakeScreenWithDivXpossibleChange()
    End Sub
#End Region

#Region "Calibration"
    Private Sub CalibrAt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalibrAtKeyStart.Click, CalibrAtStartRIS.Click, CalibrAtStartAC.Click, CalibrAtRunPeriodic.Click, CalibrAtRunRIS.Click, CalibrAtRunAC.Click
        SaveSetting(RegistryFolder, "Calibration", "AtKeyStart", Bool2str(CalibrAtKeyStart.Checked))
        SaveSetting(RegistryFolder, "Calibration", "AtStartRIS", Bool2str(CalibrAtStartRIS.Checked))
        SaveSetting(RegistryFolder, "Calibration", "AtStartAC", Bool2str(CalibrAtStartAC.Checked))
        SaveSetting(RegistryFolder, "Calibration", "AtRunPeriodic", Bool2str(CalibrAtRunPeriodic.Checked))
        SaveSetting(RegistryFolder, "Calibration", "AtRunRIS", Bool2str(CalibrAtRunRIS.Checked))
        SaveSetting(RegistryFolder, "Calibration", "AtRunAC", Bool2str(CalibrAtRunAC.Checked))
        SetupPeriodicCalibration()
    End Sub

    Private Sub CalibrAtStartDelay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalibrAtStartDelay.SelectedIndexChanged
        ' The text "0" set below for "No" has no list index and comes back here with -1.
        If Not ClickPossible Or CalibrAtStartDelay.SelectedIndex < 0 Then Exit Sub
        SaveSetting(RegistryFolder, "Calibration", "AtStartDelay", CStr(CalibrAtStartDelay.SelectedIndex))
        ' As in CalibrationInitialise: ForceSingleCalibration multiplies the text by 1000.
        If Not IsNumeric(CalibrAtStartDelay.Text) Then CalibrAtStartDelay.Text = "0"
        SetupPeriodicCalibration()
    End Sub

    Private Sub PeriodicCalibrInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PeriodicCalibrInterval.SelectedIndexChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Calibration", "PeriodicInterval", CStr(PeriodicCalibrInterval.SelectedIndex))
        SetupPeriodicCalibration()
    End Sub
#End Region

#Region "Sampling clock"
    Private Sub ClockUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClockUpdate.Click
        ' The boxes show MC in ps (MC * 10) and TS in clocks per sample (TS / 256).
        Dim NewMC As Integer = CInt(Val(ClockPeriodMCUcur.Text) / 10)
        Dim NewTS As Long = CLng(Val(ClockPerSampleCur.Text) * 256)
        ' The clock period stays within the device's limits once they have arrived.
        If DevPrReg.Property_MCl > 0 And NewMC < DevPrReg.Property_MCl Then NewMC = DevPrReg.Property_MCl
        If DevPrReg.Property_MCh > 0 And NewMC > DevPrReg.Property_MCh Then NewMC = DevPrReg.Property_MCh
        If Online() Then
            ' TS goes first, as in the time/div setups.
            PutGetRegisterTS(NewTS) : PutGetRegisterMC(NewMC)
        Else
            DevPrReg.Register_TS = NewTS : DevPrReg.Register_MC = NewMC
            ClockPeriodMCUcur.Text = CStr(NewMC * 10)
            If NewMC > 9 Then ClockMCUcurF.Text = Int(100000 / NewMC)
            UpdateWithNew_TS() : UpdateWithNew_MC()
        End If
    End Sub

    Private Sub MaximizeClock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaximizeClock.Click
        SetupTimeDiv()
    End Sub

    Private Sub RisAveragesPeaks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RisAveragesPeaks.SelectedIndexChanged
        ' IndRisAveragesPeaks disables the list while it shows the register, which is not sent back.
        If ClickPossible And RisAveragesPeaks.Enabled Then PutGetRegisterAR()
    End Sub
#End Region

#Region "Channel 1 and its trigger"
    Private Sub Hysteresis1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HysteresisF1.SelectedIndexChanged, HysteresisR1.SelectedIndexChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Ch1", "TrigFallHist", Str(HysteresisF1.SelectedIndex))
        SaveSetting(RegistryFolder, "Ch1", "TrigRiseHist", Str(HysteresisR1.SelectedIndex))
        PutGetRegisterT1()
    End Sub

    Private Sub TriggerCompensation1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TriggerCompensation1.ValueChanged
        If Not ClickPossible Then Exit Sub
        ' In nanoseconds, per trigger filter and slope, under the key SetupTriggerCompensation reads.
        SaveSetting(RegistryFolder, "Ch1", "TrigCompens" & Format(TrigFilter1.SelectedIndex) & TrigPolar1.Text, Str(TriggerCompensation1.Value))
        SetupTriggerCompensation()
    End Sub

    Private Sub Offs1cur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Offs1cur.KeyDown
        ' Only the Enter key (code 13) sends the typed offset, and only once the device has told its
        ' reach P1l..P1h, to which the text is held. Non-numeric text reads as 0.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If DevPrReg.Property_P1h <= DevPrReg.Property_P1l Then Exit Sub
        If Val(Offs1cur.Text) > DevPrReg.Property_P1h Then Offs1cur.Text = CStr(DevPrReg.Property_P1h)
        If Val(Offs1cur.Text) < DevPrReg.Property_P1l Then Offs1cur.Text = CStr(DevPrReg.Property_P1l)
        ' UpdateWithNew_P1 saves the offset, online when the device answers.
        If Online() Then
            ObexLinkDLL1.PutGetTwobyteRegister("P1", CInt(Val(Offs1cur.Text)))
        Else
            DevPrReg.Register_P1 = CShort(Val(Offs1cur.Text)) : UpdateWithNew_P1()
        End If
    End Sub

    Private Sub Vdiv1cur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Vdiv1cur.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' V1 counts mV per division, held to the knob's 1 mV .. 10 V.
        Vdiv1cur.Text = CStr(CInt(Math.Max(1, Math.Min(10000, Val(Vdiv1cur.Text)))))
        ' UpdateWithNew_V1 saves the knob that matches, online when the device answers.
        If Online() Then
            ObexLinkDLL1.PutGetTwobyteRegister("V1", CInt(Vdiv1cur.Text))
        Else
            DevPrReg.Register_V1 = CInt(Vdiv1cur.Text) : UpdateWithNew_V1()
        End If
    End Sub

    Private Sub TrigLev1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TrigLev1.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' The level is one byte, as PutGetRegisterS1 converts it.
        TrigLev1.Text = CStr(CInt(Math.Max(0, Math.Min(255, Val(TrigLev1.Text)))))
        PutGetRegisterS1()
    End Sub
#End Region

#Region "Trigger wait times and delay"
    Private Sub TrigWaitTimeAuto_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrigWaitTimeAuto.ValueChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Mode", "TimeoutAuto", Str(TrackToMicroSec(TrigWaitTimeAuto.Value)))
        PutGetRegisterTA() : TrigTimeoutsInd() : CalcEstimatedSamplingTime()
    End Sub

    Private Sub TrigWaitTimeNorm_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrigWaitTimeNorm.ValueChanged
        If Not ClickPossible Then Exit Sub
        SaveSetting(RegistryFolder, "Mode", "TimeoutWait", Str(TrackToMicroSec(TrigWaitTimeNorm.Value)))
        PutGetRegisterTW() : TrigTimeoutsInd() : CalcEstimatedSamplingTime()
    End Sub

    Private Sub Delay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Multiplier10000Picker.ValueChanged, Multiplier1000Picker.ValueChanged, Multiplier100Picker.ValueChanged, Multiplier10Picker.ValueChanged, Multiplier1Picker.ValueChanged, ModeRadio0.CheckedChanged, ModeRadio1.CheckedChanged, ModeRadio2.CheckedChanged, ModeRadio3.CheckedChanged
        ' TrigDelayInd sets the pickers and the point itself. Of the two radios that change, only
        ' the one now checked counts.
        If DelayValueNoChange Or Not ClickPossible Then Exit Sub
        If TypeOf sender Is RadioButton AndAlso Not CType(sender, RadioButton).Checked Then Exit Sub
        Dim N As Long
        For Each Picker As NumericUpDown In DelayPickers()
            N = N * 10 + CLng(Picker.Value)
        Next
        Dim k As Integer = Array.FindIndex(DelayRadios(), Function(r) r.Checked)
        ' N / 10^k ms, saved in microseconds.
        SaveSetting(RegistryFolder, "Mode", "TrigDelay", Str(N * 10 ^ (3 - k)))
        PutGetRegisterTD()
    End Sub

    Private Sub KeyDelayOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyDelayOff.Click
        ' Only a delay that is on is remembered, so a second OFF keeps it for Last.
        Dim DelayUs As Double = CDbl(GetSetting(RegistryFolder, "Mode", "TrigDelay", "0"))
        If DelayUs > 0 Then LastDelay = DelayUs : KeyDelayRestore.Enabled = True
        SaveSetting(RegistryFolder, "Mode", "TrigDelay", "0")
        PutGetRegisterTD()
    End Sub

    Private Sub KeyDelayRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyDelayRestore.Click
        SaveSetting(RegistryFolder, "Mode", "TrigDelay", Str(LastDelay))
        PutGetRegisterTD()
        KeyDelayRestore.Enabled = False
    End Sub
#End Region

End Class
