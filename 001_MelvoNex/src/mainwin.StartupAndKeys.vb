' Starts the main window and handles its keyboard and resize events. Form_load shows a splash on
' the UI thread, sizes the tab backdrops, creates the OBEX link object, and calls StartupSetupAll
' to load saved settings into the controls. It then builds the screen, fills two brightness lookup
' tables, hooks the key handler onto the form's top-level controls, shows the form and restores
' "default.osc". ClickPossible stays False until setup is done, so resize events during loading do
' not rebuild the screen. Keys act directly, or after M, F or B within a 4-second prefix window.
#Region "Imports"
Imports System
Imports Microsoft.VisualBasic.ControlChars
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.IO
Imports OscilinkCE
Imports Microsoft.VisualBasic.Constants


#End Region


Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Form_load before StartupSetupAll, which sets SleepInterval on it, so setup must
    ''' not run before this object exists.
    ''' </summary>
    Public WithEvents ObexLinkDLL1 As OscilinkCE.ClassOBEX

    ''' <summary>
    ''' Application.Run starts a message loop for the splash and blocks the calling thread until
    ''' that window closes.
    ''' </summary>
    Public Shared Sub StartSplash()
        splash = New MelvoNex.IntroWin(300)
        Application.Run(splash)
    End Sub

    Private Sub Form_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The splash is shown on this thread: under Mono's X11 driver a second thread running its
        ' own message loop deadlocks with this one, so DoEvents lets it paint before loading.
        ' CloseSplash below ends it before the main window is shown.
        splash = New MelvoNex.IntroWin(300) : splash.Show() : Application.DoEvents()

        ' strAppDir must be set here because RestorePacket at the end of Form_load builds its file
        ' path from it.
        strAppDir = AppFolder

        ' The backdrop panels are 2 px wider and taller than their tabs, and each tab sits at
        ' (1,1), so a 1-px edge of the backdrop shows around it. For example, a 238-px tab gets a
        ' 240-px backdrop.
        DeviceTab.Width = 238
        CHtab.Width = 238
        'emulated underline tabs
        BackForDevTab.Width = DeviceTab.Width + 2
        BackForDevTab.Left = 0
        BackForDevTab.Height = DeviceTab.Height + 2
        DeviceTab.Location = New Point(1, 1)
        'emulated underline tabs
        BackForCHtab.Width = CHtab.Width + 2
        BackForCHtab.Left = 0
        BackForCHtab.Height = CHtab.Height + 2
        CHtab.Location = New Point(1, 1)

        CheckIsDesktop()
        ObexLinkDLL1 = New ClassOBEX
        ObexLinkDLL1.CurRegistryFolder = RegistryFolder
        ObexLinkDLL1initialised = True

        StartupSetupAll()
        MakeScreen()

        Dim i As Integer
        ' Both tables stay within 0..255, so CByte never overflows. BrightnessTable falls
        ' logarithmically: i=0 gives 255, and i=255 gives 255-25·ln 256 ≈ 116. BrightnessPeakTable
        ' falls linearly: i=255 gives 255-127 = 128.
        For i = 0 To 255
            BrightnessTable(i) = CByte(255 - 25 * Math.Log(i + 1))
            BrightnessPeakTable(i) = CByte(255 - i \ 2)
        Next

        ' Me.Controls holds only the form's direct children, so controls nested inside panels do
        ' not get this handler from this loop.
        For Each itCont As Control In Me.Controls
            AddHandler itCont.KeyDown, AddressOf mainwin_KeyDown
        Next

        If Desktop Then ObexLinkDLL1.WinVisible = True

        ' Set only after the screen is built. Until then MakeScreenWithDivXpossibleChange returns
        ' at once, so resizes during loading are ignored.
        ClickPossible = True

        CloseSplash()

        Me.Show()
        Me.BringToFront()
        Me.Refresh()

        ' The default file is loaded only after the form is visible and all settings are in place.
        RestorePacket(Path.Combine(strAppDir, "default.osc"))


    End Sub

    ''' <summary>
    ''' Reads every saved setting into the controls, at start and after Reset all setting.
    ''' </summary>
    Private Sub StartupSetupAll()
        ' GetSetting returns strings, which are converted implicitly into integer and index
        ' properties. Each call's last argument is the value used when no setting is saved.
        SetRecorderHeight(False)
        RecorderPanel.Left = GetSetting(RegistryFolder, "Startup Position", "Recorder Left", "10")
        RecorderPanel.Top = GetSetting(RegistryFolder, "Startup Position", "Recorder Top", "10")
        PlayAfterLoading.CheckState = Str2checkState(GetSetting(RegistryFolder, "Recorder", "AutoPlay", "1"))
        LoopedPlay.CheckState = Str2checkState(GetSetting(RegistryFolder, "Recorder", "LoopedPlay", "0"))
        FrameSkip.Text = GetSetting(RegistryFolder, "Recorder", "FrameSkip", "1")
        FrameInterval.Text = GetSetting(RegistryFolder, "Recorder", "FrameInterval", "0")

        GetCPUspeedMHz()
        MinMaxMCUclockInd()
        TrigTimeoutsInd()
        CalibrationInitialise()

        DispShowTime.SelectedIndex = GetSetting(RegistryFolder, "View", "ShowTime", "7")

        ' SleepInterval is read from the item that SelectedIndex has just picked, so these two
        ' lines must stay in this order. The default index 7 picks the eighth entry.
        ObexLinkDLL1.SleepInterval = CType(DispShowTime.SelectedItem, Integer)

        GridFore.Checked = Str2bool(GetSetting(RegistryFolder, "View", "GridFore", "true"))
        GridVisible.Checked = Str2bool(GetSetting(RegistryFolder, "View", "GridVisible", "True"))
        AutoDim.Checked = Str2bool(GetSetting(RegistryFolder, "System", "AutoDim", "True"))
        BackLightAutoOFF(AutoDim.Checked)
        AutoPowerOFF.Checked = Str2bool(GetSetting(RegistryFolder, "System", "AutoPowerOFF", "True"))

        NoTriggerMsg.Checked = Str2bool(GetSetting(RegistryFolder, "View", "NoTrigMsg", "True"))

        SyncroLine.Checked = Str2bool(GetSetting(RegistryFolder, "View", "TrigLevelLine", "True"))
        SyncroLineApply()

        ' By default the last division entry is selected. Str puts a leading space before a
        ' non-negative number, and the implicit conversion to an integer tolerates it.
        Hdiv.SelectedIndex = GetSetting(RegistryFolder, "Startup Position", "HorDiv", Str(Hdiv.Items.Count - 1))

        DispBackColor = string2color(GetSetting(RegistryFolder, "View", "Color", "00070707"))
        DispGridColor = string2color(GetSetting(RegistryFolder, "View", "GridColor", "00303030"))
        ' HPointsPerDiv is fixed at 16 before the channel and horizontal setups that follow.
        HPointsPerDiv = 16
        CurSamplesPerDiv.Text = HPointsPerDiv
        StartupSetupPictCH1()
        StartupSetupCH1()

        StartupSetupMODE()
        StartupSetupHor()
        ShowGraphCentedAndDelay()
    End Sub

    ''' <summary>
    ''' KeyPrefix and PrefixStartTick are Static, so they keep their values between key presses.
    ''' PrefixStartTick starts at 0, so normally the first key is read outside any prefix.
    ''' </summary>
    Private Sub mainwin_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Static KeyPrefix As String
        Static PrefixStartTick As Integer
        Dim KeyCode As Keys = eventArgs.KeyCode
        Dim KeyNotHandled As Boolean
        Const PrefixWindowMs As Integer = 4000


        ' M, F or B starts a prefix window of PrefixWindowMs, which is 4 s. PrefixStartTick holds
        ' the tick count when that window started. Within the window the next key is read under
        ' the chosen prefix. Any key the prefix does not handle sets PrefixStartTick to 0, which
        ' closes the window.
        If Not (eventArgs.Control Or eventArgs.Alt Or eventArgs.Shift) Then
            ' Example: M at tick 10000 opens the window. A key at 12000 gives 2000 ≤ 4000 and is
            ' read under the "Meter" prefix. A key at 15000 gives 5000 and is read as a plain key
            ' again.
            If Environment.TickCount - PrefixStartTick > PrefixWindowMs Then
                Select Case KeyCode

                    Case Keys.M
                        PrefixStartTick = Environment.TickCount
                        KeyPrefix = "Meter"
                    Case Keys.F
                        PrefixStartTick = Environment.TickCount
                        KeyPrefix = "Filter"
                    Case Keys.B
                        PrefixStartTick = Environment.TickCount
                        KeyPrefix = "Picture"

                    Case Keys.Escape
                        Me.Close()
                    Case Keys.X
                        SyncroLine.Checked = Not SyncroLine.Checked
                        SyncroLine_Click(SyncroLine, New System.EventArgs)
                    Case Keys.I
                        NextInterpolation1()
                    Case Keys.V
                        TogglePsetVector()
                    Case Keys.W
                        NextDisplayWide()
                    Case Keys.Q
                        LargeDispl.Checked = Not LargeDispl.Checked
                        LargeDispl_Click(LargeDispl, New System.EventArgs)

                    Case Keys.Home
                        ' Each scroll-bar step is made only if a whole SmallChange still fits, so
                        ' Value never leaves Minimum..Maximum. A bar already within one step of
                        ' its end does not move.
                        If ScrollTimeDiv.Value >= ScrollTimeDiv.Minimum + ScrollTimeDiv.SmallChange Then ScrollTimeDiv.Value = ScrollTimeDiv.Value - ScrollTimeDiv.SmallChange
                    Case Keys.End
                        If ScrollTimeDiv.Value <= ScrollTimeDiv.Maximum - ScrollTimeDiv.SmallChange Then ScrollTimeDiv.Value = ScrollTimeDiv.Value + ScrollTimeDiv.SmallChange
                    Case Keys.PageDown
                        If scrollCH1.Value <= scrollCH1.Maximum - scrollCH1.SmallChange Then scrollCH1.Value = scrollCH1.Value + scrollCH1.SmallChange

                    Case Keys.PageUp
                        If scrollCH1.Value >= scrollCH1.Minimum + scrollCH1.SmallChange Then scrollCH1.Value = scrollCH1.Value - scrollCH1.SmallChange

                    Case Keys.Back
                        KeyStart_Click(KeyStart, New System.EventArgs)
                    Case Keys.T
                        RecorderSW_Click(RecorderSW, New System.EventArgs)

                    Case Keys.A
                        ToggleChMode1("Avrg")
                    Case Keys.H
                        ToggleChMode1("HiRe")
                    Case Keys.P
                        ToggleChMode1("Peak")

                    Case Keys.D
                        ToggleInput1("~AC")
                    Case Keys.G
                        ToggleInput1("GND")

                    Case Keys.E
                        NextMemoMode()

                    Case Keys.R
                        ToggleFreeAutoNorm()

                    Case Keys.C
                        ForceRunCalibration()

                    Case Keys.Oemcomma
                        ' The trigger level moves in steps of 4 and stays within a byte. Comma
                        ' raises it only below 252, so 251 becomes 255. Period lowers it only
                        ' above 3, so 4 becomes 0 and 3 stays. Each change is sent with
                        ' PutGetRegisterS1.
                        If CType(TrigLev1.Text, Byte) < 252 Then TrigLev1.Text = Str(CType(TrigLev1.Text, Byte) + 4) : PutGetRegisterS1()
                    Case Keys.OemPeriod
                        If CType(TrigLev1.Text, Byte) > 3 Then TrigLev1.Text = Str(CType(TrigLev1.Text, Byte) - 4) : PutGetRegisterS1()

                    Case Keys.OemPipe
                        WorkMode.Checked = Not WorkMode.Checked
                        WorkMode_Click(WorkMode, New System.EventArgs)

                    Case Keys.OemQuestion
                        Me.Focus()

                    Case Keys.Left
                        If HScrollCenter.Value >= HScrollCenter.Minimum + HScrollCenter.SmallChange Then HScrollCenter.Value = HScrollCenter.Value - HScrollCenter.SmallChange

                    Case Keys.Right
                        If HScrollCenter.Value <= HScrollCenter.Maximum - HScrollCenter.SmallChange Then HScrollCenter.Value = HScrollCenter.Value + HScrollCenter.SmallChange

                    Case Keys.Down
                        If VScroll1.Value <= VScroll1.Maximum - VScroll1.SmallChange Then VScroll1.Value = VScroll1.Value + VScroll1.SmallChange

                    Case Keys.Up
                        If VScroll1.Value >= VScroll1.Minimum + VScroll1.SmallChange Then VScroll1.Value = VScroll1.Value - VScroll1.SmallChange

                    Case Else
                        KeyNotHandled = True
                End Select

            Else
                Select Case KeyPrefix

                    ' Under the Meter and Picture prefixes every key is marked unhandled and
                    ' closes the window.
                    Case "Meter"
                        KeyNotHandled = True
                        PrefixStartTick = 0 ' set to almost idle time with key
                    Case "Picture"
                        KeyNotHandled = True
                        PrefixStartTick = 0
                    Case "Filter"
                        Select Case KeyCode

                            ' PrefixStartTick is not reset after L or H, so more filter keys are
                            ' accepted until the 4 s window runs out.
                            Case Keys.L
                                ToggleFilter1("L")
                            Case Keys.H
                                ToggleFilter1("H")


                            Case Else
                                KeyNotHandled = True
                                PrefixStartTick = 0
                        End Select
                    ' Reached when the window is open but KeyPrefix is none of the three names.
                    ' The key is marked unhandled and the window closes.
                    Case Else
                        KeyNotHandled = True
                        PrefixStartTick = 0
                End Select
            End If

        ElseIf eventArgs.Control Then
            ' With Ctrl, the arrow keys step the same scroll bars that Home/End and
            ' PageUp/PageDown step without modifiers.
            Select Case KeyCode

                Case Keys.Left
                    If ScrollTimeDiv.Value >= ScrollTimeDiv.Minimum + ScrollTimeDiv.SmallChange Then ScrollTimeDiv.Value = ScrollTimeDiv.Value - ScrollTimeDiv.SmallChange
                Case Keys.Right
                    If ScrollTimeDiv.Value <= ScrollTimeDiv.Maximum - ScrollTimeDiv.SmallChange Then ScrollTimeDiv.Value = ScrollTimeDiv.Value + ScrollTimeDiv.SmallChange
                Case Keys.Down
                    If scrollCH1.Value <= scrollCH1.Maximum - scrollCH1.SmallChange Then scrollCH1.Value = scrollCH1.Value + scrollCH1.SmallChange
                Case Keys.Up
                    If scrollCH1.Value >= scrollCH1.Minimum + scrollCH1.SmallChange Then scrollCH1.Value = scrollCH1.Value - scrollCH1.SmallChange

                Case Else
                    KeyNotHandled = True
                    PrefixStartTick = 0
            End Select

        ElseIf eventArgs.Alt Then
            ' Alt+Q closes the form, like Escape. Every other Alt key is marked unhandled.
            If KeyCode = Keys.Q Then
                Me.Close()
            Else
                KeyNotHandled = True
                PrefixStartTick = 0
            End If
        End If

        ' Handled is also set for keys that only open a prefix. A key pressed with only Shift
        ' matches no branch above, so KeyNotHandled stays False and that key is marked handled
        ' too.
        If Not KeyNotHandled Then eventArgs.Handled = True

    End Sub


    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MakeScreenWithDivXpossibleChange()
    End Sub
    ''' <summary>
    ''' MakeScreen may change DivPerWinX. The time-per-division register is sent again only when the
    ''' division count changed and Online() is true.
    ''' </summary>
    Private Sub MakeScreenWithDivXpossibleChange()

        If Not ClickPossible Then Exit Sub

        Dim oldDivPerWinX As Integer
        oldDivPerWinX = DivPerWinX

        MakeScreen()

        If oldDivPerWinX <> DivPerWinX And Online() Then
            PutGetRegisterMCTSRS(CalcUserNeedSecPerDiv())
        End If
    End Sub

    ''' <summary>
    ''' Each click flips the visibility of both panels. If one starts visible and the other hidden,
    ''' they take turns. BringToFront keeps PanelKey on top so it can still be clicked.
    ''' </summary>
    Private Sub PanelKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelKey.Click
        PanelHor.Visible = Not PanelHor.Visible
        PanelCH1.Visible = Not PanelCH1.Visible
        PanelKey.BringToFront()
    End Sub


    ''' <summary>
    ''' Returns the largest width from the list that does not exceed size, and 200 for anything
    ''' below 240. For example, 700 gives 640, 272 gives 272, and 100 gives 200.
    ''' </summary>
    Private Function SnapToStandardWidth(ByVal size As Integer) As Integer
        If size >= 800 Then
            Return 800
        ElseIf size >= 640 Then
            Return 640
        ElseIf size >= 480 Then
            Return 480
        ElseIf size >= 400 Then
            Return 400
        ElseIf size >= 320 Then
            Return 320
        ElseIf size >= 272 Then
            Return 272
        ElseIf size >= 240 Then
            Return 240
        Else
            Return 200
        End If
    End Function

End Class
