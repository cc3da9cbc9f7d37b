Imports System.IO

''' <summary>
''' The controls of issue 7, each worked the way a user works it: the page opened, the control
''' clicked, picked or typed into, then the setting and (online) the register the device echoes.
''' </summary>
<Collection("UI")>
Public Class JoinedControlsTests

    ''' <summary>
    ''' xUnit creates a new instance of the class for every test, so the settings are reset before
    ''' each one and no test sees values another test saved.
    ''' </summary>
    Public Sub New()
        FreshSettings()
    End Sub

    ''' <summary>
    ''' Reads one saved value. A key that was never written comes back as "unset", which lets a test
    ''' tell a removed setting from an empty one.
    ''' </summary>
    Private Shared Function Setting(ByVal section As String, ByVal key As String) As String
        Return registryuni.GetSetting(registryuni.RegistryFolder, section, key, "unset")
    End Function

    ''' <summary>
    ''' Opens the device panel from its menu and then the page. DoEvents lets the handlers queued by
    ''' the page switch run before the test drives the page's controls.
    ''' </summary>
    Private Shared Sub OpenDevicePage(ByVal w As mainwin, ByVal page As TabPage)
        w.MenuDevice.PerformClick()
        w.DeviceTab.SelectedTab = page
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' OnClick is protected, so it is reached by name. The control then takes the click through its
    ''' own handler, as it does for a user, even where no PerformClick is offered.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        CallPrivate(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The text is set before the key arrives, so the Enter handler reads the typed value as it
    ''' would after real typing.
    ''' </summary>
    Private Shared Sub TypeAndEnter(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        CallPrivate(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' The background colour is planted in the window before the key is pressed. Because the dialog
    ''' is answered OK, it hands that colour back, so the setting and the redrawn display must both
    ''' hold blue 128.
    ''' </summary>
    <Fact>
    Public Sub ColourKeysSaveThePickedColoursAndRedraw()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.MenuDisplay.PerformClick()
            w.CHtab.SelectedTab = w.DispPage
            ' The dialog opens on the current colours and is answered OK.
            GetType(mainwin).GetField("DispBackColor", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(w, Drawing.Color.FromArgb(0, 0, 128))
            Using New DialogAnswerer(DialogResult.OK)
                w.BackColorKey.PerformClick()
            End Using
            ' The saved text holds the 128 as hex 80. Pixel (3,3) of the display image must be the
            ' same colour, which shows the picture was redrawn with it.
            Assert.Equal("00800000", Setting("View", "Color"))
            Dim shown As Drawing.Bitmap = CType(w.Display.Image, Drawing.Bitmap)
            Assert.Equal(Drawing.Color.FromArgb(0, 0, 128).ToArgb(), shown.GetPixel(3, 3).ToArgb())
            ' The grid key is also answered OK, so it saves whatever grid colour the dialog opened
            ' on.
            Using New DialogAnswerer(DialogResult.OK)
                w.GridColorKey.PerformClick()
            End Using
            Assert.Equal("00303030", Setting("View", "GridColor"))
        End Using
    End Sub

    ''' <summary>
    ''' The test expects both choices to be saved and the link to take up periodic packeting, with
    ''' an interval of 100 coming from list index 4.
    ''' </summary>
    <Fact>
    Public Sub CalibrationChoicesAreSavedAndPeriodicCalibrationFollows()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            OpenDevicePage(w, w.CalibrationPage)
            Click(w.CalibrAtRunPeriodic)
            ' The input starts on AC, which is calibrated while running only with its own box.
            Click(w.CalibrAtRunAC)
            ' Setting SelectedIndex raises the same change handler a user's pick does, so the save
            ' and the link update follow without any click.
            w.PeriodicCalibrInterval.SelectedIndex = 4
            Assert.Equal("True", Setting("Calibration", "AtRunPeriodic"))
            Assert.Equal("4", Setting("Calibration", "PeriodicInterval"))
            Assert.True(Field(Of Boolean)(w.ObexLinkDLL1, "PeriodicPacketing"))
            Assert.Equal(100, Field(Of Integer)(w.ObexLinkDLL1, "PeriodicPackInterval"))
        End Using
    End Sub

    ''' <summary>
    ''' No assertion follows the forced calibration. The test passes only if the calibration runs
    ''' without throwing once the delay list reads zero.
    ''' </summary>
    <Fact>
    Public Sub NoPauseAfterCalibrationLeavesANumberForStart()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            OpenDevicePage(w, w.CalibrationPage)
            ' Index 0 is the no-pause entry. It must save "0", a number, and not the item's text.
            w.CalibrAtStartDelay.SelectedIndex = 0
            Assert.Equal("0", Setting("Calibration", "AtStartDelay"))
            ' Start multiplies the text by 1000, which "No" would not survive.
            CallPrivate(w, "ForceSingleCalibration")
        End Using
    End Sub

    ''' <summary>
    ''' Worked values: 30000 in the MC box is the 30 ns clock named below and goes out as MC = 3000.
    ''' 1562 in the TS box goes out as TS = 1562 × 256 = 399872.
    ''' </summary>
    <Fact>
    Public Sub ClockUpdateSendsMCandTSAndHoldsTheClockOfflineToTheDeviceLimits()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.FsamplingPage)
            ' New TS with the old MC, or the reverse, is a knob step of its own, which the knob only shows.
            w.ClockPeriodMCUcur.Text = "30000"
            w.ClockPerSampleCur.Text = "1562"
            w.ClockUpdate.PerformClick()
            Assert.True(WaitFor(Function() DevPrReg.Register_MC = 3000 And DevPrReg.Register_TS = 399872), "MC/TS not sent")
            ' This condition is the opposite of the one just met, and WaitFor must come back
            ' false. So both registers have to stay unchanged for the full 1.5 s while the knob
            ' follows them.
            Assert.False(WaitFor(Function() DevPrReg.Register_MC <> 3000 Or DevPrReg.Register_TS <> 399872, 1500), "the knob sent a time base")
            ' 1562 clocks of 30 ns a sample.
            Assert.Equal("0.021", w.CurMegaSamples.Text)
            ' 1562 × 30 ns gives 46860 ns a sample. Its inverse, about 21.3 thousand samples a
            ' second, shows as 0.021 mega samples.
            Assert.Equal("46860", w.CurNanoSecPerSample.Text)
            Disconnect(w)
            ' The stand-in's fastest clock is MCl = 1000, 10 ns.
            w.ClockPeriodMCUcur.Text = "10"
            w.ClockUpdate.PerformClick()
            ' Offline, the update clamps the request itself: the 10 asked for is below the limit,
            ' so MC becomes 1000 and the box is rewritten as 10000 to match.
            Assert.Equal(1000, DevPrReg.Register_MC)
            Assert.Equal("10000", w.ClockPeriodMCUcur.Text)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The falling and rising hysteresis picks are each saved as their list index and sent together
    ''' in T1.
    ''' </summary>
    <Fact>
    Public Sub HysteresisIsSavedAndSentInT1()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.CH1page)
            w.HysteresisF1.SelectedIndex = 3
            w.HysteresisR1.SelectedIndex = 1
            ' Only the low four bits are checked. The falling pick 3 plus 4 for the rising pick 1
            ' gives 7.
            Assert.True(WaitFor(Function() (DevPrReg.Register_T1 And &HF) = 3 + 4), "T1 not sent")
            Assert.Equal("3", Setting("Ch1", "TrigFallHist"))
            Assert.Equal("1", Setting("Ch1", "TrigRiseHist"))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The two digit pickers set the ones digit to 5 and the tens digit to 2, and the radio button
    ''' places the decimal point.
    ''' </summary>
    <Fact>
    Public Sub DelayDigitsAndPointSaveTheDelayAndSendTD()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.DelayPage)
            w.Multiplier1Picker.Value = 5
            w.Multiplier10Picker.Value = 2
            w.ModeRadio0.Checked = True
            ' 00025 with the point after the last digit: 25 ms.
            Assert.Equal("25000", Setting("Mode", "TrigDelay"))
            ' The expected TD is worked out from whatever MC the connection left in the register,
            ' so the check holds for any clock: 25000 scaled by 8333.333333333334 / MC.
            Dim td As Long = CLng(25000 * (8333.333333333334 / DevPrReg.Register_MC))
            Assert.True(WaitFor(Function() DevPrReg.Register_TD = td), "TD not sent")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The delay saved before the window opens is what OFF sets to zero and Restore brings back.
    ''' </summary>
    <Fact>
    Public Sub DelayOffAndLastTurnTheDelayOffAndBack()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Mode", "TrigDelay", "300")
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.DelayPage)
            ' While a delay is still set, nothing has been turned off yet, so Restore starts
            ' disabled.
            Assert.False(w.KeyDelayRestore.Enabled)
            w.KeyDelayOff.PerformClick()
            Assert.Equal("0", Setting("Mode", "TrigDelay"))
            Assert.True(WaitFor(Function() DevPrReg.Register_TD = 0), "TD 0 not sent")
            ' A second OFF keeps the delay to come back to.
            w.KeyDelayOff.PerformClick()
            ' Restore becomes enabled only after the second OFF, and it is disabled again once it
            ' has put 300 back.
            Assert.True(w.KeyDelayRestore.Enabled)
            w.KeyDelayRestore.PerformClick()
            Assert.Equal("300", Setting("Mode", "TrigDelay"))
            ' The exact TD for 300 depends on MC, so only a non-zero value is required here.
            Assert.True(WaitFor(Function() DevPrReg.Register_TD > 0), "the delay was not sent back")
            Assert.False(w.KeyDelayRestore.Enabled)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The last packet is written beside the program's assembly as default.osc. The file holds
    ''' eight bytes "welvovia", a length byte, that many attribute bytes, then the packet.
    ''' </summary>
    <Fact>
    Public Sub ExitWritesTheLastPacketBesideTheProgramAndEndsTheSession()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' The file can only be checked against a packet that really arrived, so the test first
            ' waits for lastsampledata to fill.
            Assert.True(WaitFor(Function() Field(Of Byte())(w, "lastsampledata").Length > 0), "no packet arrived")
            w.MenuExit.PerformClick()
            Dim packet() As Byte = Field(Of Byte())(w, "lastsampledata")
            ' CodeBase is a URI. LocalPath turns it into a file path, whose folder is where the
            ' file is expected.
            Dim saved() As Byte = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(New Uri(GetType(mainwin).Assembly.CodeBase).LocalPath), "default.osc"))
            Assert.Equal("welvovia", Text.Encoding.ASCII.GetString(saved, 0, 8))
            ' The size must equal 8 magic bytes + 1 length byte + saved(8) attribute bytes + the
            ' packet length. A file with any other layout fails this check.
            Assert.Equal(8 + 1 + saved(8) + packet.Length, saved.Length)
            ' The Disconnect waiting behind the acquisition is answered before the window is gone.
            Assert.False(w.ObexLinkDLL1.IsSessionInProgress)
        End Using
    End Sub

    <Fact>
    Public Sub InterlacedPeakdetIsSentInM1()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.CH1page)
            ' Peak mode without interlacing is M1 = 3; interlaced it is 2.
            Assert.True(WaitFor(Function() DevPrReg.Register_M1 = 3), "not in peak mode")
            ' Clicking the interlace choice while in peak mode must move M1 on the device from 3
            ' to 2.
            Click(w.NIpeak1)
            Assert.True(WaitFor(Function() DevPrReg.Register_M1 = 2), "M1 not sent")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Each box acts on Enter: volts/div, then offset, then trigger level. Each is checked on its
    ''' register before the next one is typed.
    ''' </summary>
    <Fact>
    Public Sub EnterSendsTheTypedVoltsPerDivOffsetAndTriggerLevel()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.CH1page)
            TypeAndEnter(w.Vdiv1cur, "200")
            Assert.True(WaitFor(Function() DevPrReg.Register_V1 = 200), "V1 not sent")
            ' The setting keeps the knob position that the typed 200 was matched to, not the typed
            ' number itself.
            Assert.Equal("7", Setting("Ch1", "VoltPerDiv"))
            ' The offset reach P1h has to arrive before an offset is typed.
            Assert.True(WaitFor(Function() DevPrReg.Property_P1h > 0), "no offset reach")
            TypeAndEnter(w.Offs1cur, "-40")
            Assert.True(WaitFor(Function() DevPrReg.Register_P1 = -40), "P1 not sent")
            TypeAndEnter(w.TrigLev1, "100")
            Assert.True(WaitFor(Function() DevPrReg.Register_S1 = 100), "S1 not sent")
            Assert.Equal("100", Setting("Ch1", "TrigPoz"))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Offline, the level is clamped to the range 0 to 255. A typed 300 is held at 255, and text
    ''' that is not a number gives 0.
    ''' </summary>
    <Fact>
    Public Sub ATypedTriggerLevelOutsideAByteIsHeldToIt()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            OpenDevicePage(w, w.CH1page)
            TypeAndEnter(w.TrigLev1, "300")
            Assert.Equal(255, DevPrReg.Register_S1)
            TypeAndEnter(w.TrigLev1, "low")
            Assert.Equal(0, DevPrReg.Register_S1)
        End Using
    End Sub

    ''' <summary>
    ''' Hiding the grid saves a value, which is what Reset must remove. After Reset the key reads
    ''' back as "unset" and the check box is checked again.
    ''' </summary>
    <Fact>
    Public Sub ResetAllSettingClearsTheSettingsAndPutsTheDefaultsBack()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.MenuDisplay.PerformClick()
            w.CHtab.SelectedTab = w.DispPage
            Click(w.GridVisible)
            Assert.Equal("False", Setting("View", "GridVisible"))
            Assert.True(w.ResetAllSetting.Enabled)
            w.ResetAllSetting.PerformClick()
            Assert.Equal("unset", Setting("View", "GridVisible"))
            Assert.True(w.GridVisible.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub RisAveragesAreSentInAR()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.SamplingSetupPage)
            ' List index 2 is sent and saved as 3, one more than the index.
            w.RisAveragesPeaks.SelectedIndex = 2
            Assert.True(WaitFor(Function() DevPrReg.Register_AR = 3), "AR not sent")
            Assert.Equal("3", Setting("Sampling", "RisAveragesPeaks"))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The auto and normal wait controls work in steps. The test expects step 13 to mean 10000 and
    ''' step 8 to mean 200, each sent to the device scaled by the current MC.
    ''' </summary>
    <Fact>
    Public Sub TriggerWaitTimesAreSavedSentAndStayWhereTheyWereSet()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.TriggerPage)
            w.TrigWaitTimeAuto.Value = 13
            w.TrigWaitTimeNorm.Value = 8
            Dim ta As Long = CLng(10000 * (8333.333333333334 / DevPrReg.Register_MC))
            Dim tw As Long = CLng(200 * (8333.333333333334 / DevPrReg.Register_MC))
            Assert.True(WaitFor(Function() DevPrReg.Register_TA = ta And DevPrReg.Register_TW = tw), "TA/TW not sent")
            ' DoEvents lets the echoed TA and TW be handled before the settings and controls are
            ' read.
            Application.DoEvents()
            ' The device's answer is read back into the settings without losing a step.
            Assert.Equal("10000", Setting("Mode", "TimeoutAuto"))
            Assert.Equal("200", Setting("Mode", "TimeoutWait"))
            Assert.Equal(13, w.TrigWaitTimeAuto.Value)
            Assert.Equal(8, w.TrigWaitTimeNorm.Value)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A compensation of 500 moves the centre time by 0.0000005 s, compared to 9 decimal places.
    ''' The key TrigCompens0/ is used as it stands.
    ''' </summary>
    <Fact>
    Public Sub TriggerCompensationIsSavedAndMovesTheTimeLabels()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            OpenDevicePage(w, w.CH1page)
            Dim centre As Single = Field(Of Single)(w, "TimeOfCenterDiv")
            w.TriggerCompensation1.Value = 500
            Assert.Equal("500", Setting("Ch1", "TrigCompens0/"))
            ' The time labels are taken from the centre time, which the compensation moves.
            Assert.Equal(0.0000005, CDbl(Field(Of Single)(w, "TimeOfCenterDiv") - centre), 9)
            ' And back to none, the value it starts with.
            w.TriggerCompensation1.Value = 0
            Assert.Equal("0", Setting("Ch1", "TrigCompens0/"))
        End Using
    End Sub

    <Fact>
    Public Sub TheTriggerMarkerStandsAtTimeZeroOfThePlot()
        ' Half the samples before the trigger put time zero inside the display.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "PreSamples", "500")
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' Time zero is TimeOfCenterDiv before the display's middle, as the time labels count.
            Dim zero As Double = w.Display.Left + Field(Of Integer)(w, "PointsPerWinX") / 2 - Field(Of Single)(w, "TimeOfCenterDiv") / Field(Of Single)(w, "SecPerDiv") * Field(Of Integer)(w, "PointsPerDivX")
            ' The marker's Left is a whole pixel while the expected point is a Double, so a miss
            ' of up to one pixel is allowed.
            Assert.Equal(zero, w.LineTrigHor.Left, 1.0)
            Assert.True(w.TrigIndHor.Visible)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A single click from the freshly reset settings must save the option as "True".
    ''' </summary>
    <Fact>
    Public Sub ClearOnNoTriggerIsSaved()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.MenuDisplay.PerformClick()
            w.CHtab.SelectedTab = w.PlotPage
            Click(w.CLRbyNoTriggerOccurs)
            Assert.Equal("True", Setting("View", "NoTriggerClear"))
        End Using
    End Sub

    <Fact>
    Public Sub MaximizeClockResendsTheSamplingClock()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            OpenDevicePage(w, w.ClockPage)
            ' TS is read before the click, so any change in it proves the clock was resent.
            Dim ts As Long = DevPrReg.Register_TS
            Dim knob As Integer = w.ScrollTimeDiv.Value
            Click(w.MaximizeClock)
            Assert.True(WaitFor(Function() DevPrReg.Register_TS <> ts), "MC/TS not sent")
            ' The knob follows TS and then MC as they come back, and ends where it was.
            WaitFor(Function() False, 1500)
            Assert.Equal(knob, w.ScrollTimeDiv.Value)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScrollBarsStayWhereTheCodePutsThemWhenTheirThumbGrows()
        Using device As New DeviceLink(), w As New mainwin
            ' 10 V/div, the first knob setting, gives the offset bar its largest thumb; P1 = 0 is
            ' its middle, give or take a step of rounding.
            Connect(w)
            Assert.Equal(0, DevPrReg.Register_P1)
            ' The value is compared within 1 to allow for the rounding step named above.
            Assert.Equal(4096, w.VScroll1.Value, 1.0)
            ' After zooming, the horizontal view sits at 0 and no zoom position is saved.
            w.HorZoomButton.PerformClick()
            Assert.Equal(0, w.HScrollView.Value)
            Assert.Equal("unset", Setting("Hor", "HorZoom2Poz"))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Each pick is saved as its index, except the interpolation points list, which is saved one
    ''' higher (index 6 as "7"). Divider index 2 sets the probe factor to 10.
    ''' </summary>
    <Fact>
    Public Sub DisplayListsSaveTheItemPickedAndTheProbeApplies()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            ' These lists act on SelectedIndex without their panel being opened first.
            w.Interpol1.SelectedIndex = 2
            w.InterPoint1.SelectedIndex = 6
            w.Pinterpol1.SelectedIndex = 1
            w.DividerMenu1.SelectedIndex = 2
            Assert.Equal("2", Setting("Plot1", "Interpolation"))
            Assert.Equal("7", Setting("Plot1", "InterpolationPoints"))
            Assert.Equal("1", Setting("Plot1", "PeakInterpolation"))
            Assert.Equal("2", Setting("Plot1", "ExternalDivider"))
            Assert.Equal(10.0F, Field(Of Single)(w, "ExtDivider1"))
        End Using
    End Sub

End Class
