Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()

        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuLink = New System.Windows.Forms.MenuItem
        Me.LinkSetup = New System.Windows.Forms.MenuItem
        Me.LinkControl = New System.Windows.Forms.MenuItem
        Me.MenuDevice = New System.Windows.Forms.MenuItem
        Me.MenuDisplay = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuFile = New System.Windows.Forms.MenuItem
        Me.Save2jpeg = New System.Windows.Forms.MenuItem
        Me.RecorderSW = New System.Windows.Forms.MenuItem
        Me.SystemInfo = New System.Windows.Forms.MenuItem
        Me.ResetAllSetting = New System.Windows.Forms.MenuItem
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.FirstTimeTimer = New System.Windows.Forms.Timer
        Me.TimerRecBlink = New System.Windows.Forms.Timer
        Me.PlayTimer = New System.Windows.Forms.Timer
        Me.PanelHor = New System.Windows.Forms.Panel
        Me.FreeAutoNorm = New System.Windows.Forms.ComboBox
        Me.AveragesPeaks = New System.Windows.Forms.ComboBox
        Me.KeyConnect = New System.Windows.Forms.Button
        Me.WorkMode = New System.Windows.Forms.CheckBox
        Me.KeyStart = New System.Windows.Forms.Button
        Me.ScrollTimeDiv = New System.Windows.Forms.TrackBar
        Me.TimeDivTransparant = New System.Windows.Forms.Label
        Me.EnableRIS = New System.Windows.Forms.CheckBox
        Me.PanelCH1 = New System.Windows.Forms.Panel
        Me.MemoKey1 = New System.Windows.Forms.ComboBox
        Me.TrigPolar1 = New System.Windows.Forms.Button
        Me.Filters1 = New System.Windows.Forms.Button
        Me.TrigFilter1 = New System.Windows.Forms.ComboBox
        Me.ChMode1 = New System.Windows.Forms.Button
        Me.AutoTrig1 = New System.Windows.Forms.CheckBox
        Me.Input1 = New System.Windows.Forms.Button
        Me.scrollCH1 = New System.Windows.Forms.TrackBar
        Me.Ch1VdivTransparant = New System.Windows.Forms.Label
        Me.RecorderPanel = New System.Windows.Forms.Panel
        Me.RecorderStatus = New System.Windows.Forms.Label
        Me.PanelPlayStp = New System.Windows.Forms.Panel
        Me.FrameSkip = New System.Windows.Forms.TextBox
        Me.LoopedPlay = New System.Windows.Forms.CheckBox
        Me.PlayAfterLoading = New System.Windows.Forms.CheckBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.FrameInterval = New System.Windows.Forms.TextBox
        Me.CloseKey = New System.Windows.Forms.Button
        Me.MovePicture = New System.Windows.Forms.PictureBox
        Me.KeyFF = New System.Windows.Forms.Button
        Me.KeyFrameSave = New System.Windows.Forms.Button
        Me.KeyFrameRemove = New System.Windows.Forms.Button
        Me.KeyStop = New System.Windows.Forms.Button
        Me.KeyPause = New System.Windows.Forms.Button
        Me.KeyPlay = New System.Windows.Forms.Button
        Me.KeyRec = New System.Windows.Forms.Button
        Me.KeyRev = New System.Windows.Forms.Button
        Me.KeyRecFile = New System.Windows.Forms.Button
        Me.KeySkipBK = New System.Windows.Forms.Button
        Me.KeySave = New System.Windows.Forms.Button
        Me.CheckSetting = New System.Windows.Forms.CheckBox
        Me.KeySkipSW = New System.Windows.Forms.Button
        Me.KeyOpen = New System.Windows.Forms.Button
        Me.HScrollView = New System.Windows.Forms.HScrollBar
        Me.KeyNulOffset1 = New System.Windows.Forms.Button
        Me.ScrollVzoom1 = New System.Windows.Forms.VScrollBar
        Me.VertDown1 = New System.Windows.Forms.Label
        Me.TrigInd1 = New System.Windows.Forms.PictureBox
        Me.VertCenter1 = New System.Windows.Forms.Label
        Me.VertTop1 = New System.Windows.Forms.Label
        Me.HorRight = New System.Windows.Forms.Label
        Me.HorLeft = New System.Windows.Forms.Label
        Me.HScrollCenter = New System.Windows.Forms.HScrollBar
        Me.PictureBoxRFL = New System.Windows.Forms.PictureBox
        Me.PictureBoxFL = New System.Windows.Forms.PictureBox
        Me.PictureBoxRL = New System.Windows.Forms.PictureBox
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.VertZoomButton = New System.Windows.Forms.Button
        Me.HorZoomButton = New System.Windows.Forms.Button
        Me.ModeTransparant = New System.Windows.Forms.Label
        Me.NoTriggerTransparant = New System.Windows.Forms.Label
        Me.TrigIndHor = New System.Windows.Forms.PictureBox
        Me.Ch1Transparant = New System.Windows.Forms.Label
        Me.Ch1InterpTransparant = New System.Windows.Forms.Label
        Me.RISmodeTransparant = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.LineTrig1 = New System.Windows.Forms.Panel
        Me.BackForCHtab = New System.Windows.Forms.Panel
        Me.CHtab = New System.Windows.Forms.TabControl
        Me.DispPage = New System.Windows.Forms.TabPage
        Me.AutoPowerOFF = New System.Windows.Forms.CheckBox
        Me.AutoDim = New System.Windows.Forms.CheckBox
        Me.GridFore = New System.Windows.Forms.CheckBox
        Me.GridColorKey = New System.Windows.Forms.Button
        Me.BackColorKey = New System.Windows.Forms.Button
        Me.LargeDispl = New System.Windows.Forms.CheckBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.Hdiv = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.GridVisible = New System.Windows.Forms.CheckBox
        Me.ViewPage = New System.Windows.Forms.TabPage
        Me.FPSlabel = New System.Windows.Forms.TextBox
        Me.NoTriggerMsg = New System.Windows.Forms.CheckBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.DispShowTime = New System.Windows.Forms.ComboBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.DividerMenu1 = New System.Windows.Forms.ComboBox
        Me.SyncroLine = New System.Windows.Forms.CheckBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.PlotPage = New System.Windows.Forms.TabPage
        Me.CLRbyNoTriggerOccurs = New System.Windows.Forms.CheckBox
        Me.CLRbyKeyStart = New System.Windows.Forms.CheckBox
        Me.ParallPlotEn = New System.Windows.Forms.CheckBox
        Me.PlotSpeed1 = New System.Windows.Forms.ComboBox
        Me.RePlotShowTime = New System.Windows.Forms.ComboBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.NormAvgPage = New System.Windows.Forms.TabPage
        Me.LineWidth1 = New System.Windows.Forms.NumericUpDown
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.VarBrightLine1 = New System.Windows.Forms.CheckBox
        Me.InterPoint1 = New System.Windows.Forms.ComboBox
        Me.Interpol1 = New System.Windows.Forms.ComboBox
        Me.ColorPset1 = New System.Windows.Forms.ComboBox
        Me.PeakDecimation1 = New System.Windows.Forms.CheckBox
        Me.PsetPlot1 = New System.Windows.Forms.CheckBox
        Me.ColorLine1 = New System.Windows.Forms.ComboBox
        Me.LinePlot1 = New System.Windows.Forms.CheckBox
        Me.PeakPage = New System.Windows.Forms.TabPage
        Me.PeakWidth1 = New System.Windows.Forms.NumericUpDown
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Pinterpol1 = New System.Windows.Forms.ComboBox
        Me.ColorPeak1 = New System.Windows.Forms.ComboBox
        Me.MemoPage = New System.Windows.Forms.TabPage
        Me.Label76 = New System.Windows.Forms.Label
        Me.MemoDepth1 = New System.Windows.Forms.ComboBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.Emphasize1 = New System.Windows.Forms.ComboBox
        Me.InvertColorIntenc1 = New System.Windows.Forms.CheckBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.AcqPerPlot1 = New System.Windows.Forms.ComboBox
        Me.LeaveSingle1 = New System.Windows.Forms.CheckBox
        Me.AvgDecimation1 = New System.Windows.Forms.CheckBox
        Me.BackForDevTab = New System.Windows.Forms.Panel
        Me.DeviceTab = New System.Windows.Forms.TabControl
        Me.VersionPage = New System.Windows.Forms.TabPage
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.DevProperty_TOv = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.DevClockMCUdef = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.DevProperty_TMh = New System.Windows.Forms.TextBox
        Me.DevClockMCUmin = New System.Windows.Forms.TextBox
        Me.DevProperty_VSW = New System.Windows.Forms.TextBox
        Me.DevProperty_TMl = New System.Windows.Forms.TextBox
        Me.DevClockMCUmax = New System.Windows.Forms.TextBox
        Me.DevProperty_VHW = New System.Windows.Forms.TextBox
        Me.DevProperty_TOl = New System.Windows.Forms.TextBox
        Me.DevProperty_VSN = New System.Windows.Forms.TextBox
        Me.DevProperty_VNM = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.ClockPage = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.MaximizeClock = New System.Windows.Forms.CheckBox
        Me.MinMCUclockValue = New System.Windows.Forms.TextBox
        Me.MaxMCUclockValue = New System.Windows.Forms.TextBox
        Me.MinMCUclock = New System.Windows.Forms.CheckBox
        Me.MaxMCUclock = New System.Windows.Forms.CheckBox
        Me.ClockMCUdefF = New System.Windows.Forms.TextBox
        Me.ClockMCUminF = New System.Windows.Forms.TextBox
        Me.ClockMCUmaxF = New System.Windows.Forms.TextBox
        Me.ClockMCUcurF = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label1_4 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label1_5 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label1_6 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.MemoryPage = New System.Windows.Forms.TabPage
        Me.KeepPropPresamp = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.SampleMemoDepth = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.OknoMaxPreSamples = New System.Windows.Forms.TextBox
        Me.OknoBytesPerSample = New System.Windows.Forms.TextBox
        Me.OknoMaxSamples = New System.Windows.Forms.TextBox
        Me.OknoPreSamples = New System.Windows.Forms.TextBox
        Me.OknoCurSamples = New System.Windows.Forms.TextBox
        Me.OknoSamples = New System.Windows.Forms.TextBox
        Me.FsamplingPage = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CurMegaSamples = New System.Windows.Forms.TextBox
        Me.CurSamplesPerDiv = New System.Windows.Forms.TextBox
        Me.CurNanoSecPerSample = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.ClockPerSampleCur = New System.Windows.Forms.TextBox
        Me.ClockPeriodMCUcur = New System.Windows.Forms.TextBox
        Me.ClockUpdate = New System.Windows.Forms.Button
        Me.SamplingSetupPage = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TimeDivExpCur = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TimeDivValCur = New System.Windows.Forms.TextBox
        Me.FineTimeDivSetKey = New System.Windows.Forms.Button
        Me.RisAveragesPeaks = New System.Windows.Forms.ComboBox
        Me.RealtmDraw = New System.Windows.Forms.CheckBox
        Me.TriggerPage = New System.Windows.Forms.TabPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.TrigWaitTimeNorm = New System.Windows.Forms.TrackBar
        Me.TrigWaitTimeAuto = New System.Windows.Forms.TrackBar
        Me.TWTnorm = New System.Windows.Forms.TextBox
        Me.TWTauto = New System.Windows.Forms.TextBox
        Me.CurTrigWaitTime = New System.Windows.Forms.TextBox
        Me.CurrentTriggerModeWin = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.CH1page = New System.Windows.Forms.TabPage
        Me.TriggerCompensation1 = New System.Windows.Forms.NumericUpDown
        Me.TrigLev1 = New System.Windows.Forms.TextBox
        Me.Offs1cur = New System.Windows.Forms.TextBox
        Me.Vdiv1cur = New System.Windows.Forms.TextBox
        Me.HysteresisR1 = New System.Windows.Forms.ComboBox
        Me.HysteresisF1 = New System.Windows.Forms.ComboBox
        Me.NIpeak1 = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.CalibrationPage = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PeriodicCalibrInterval = New System.Windows.Forms.ComboBox
        Me.CalibrAtStartDelay = New System.Windows.Forms.ComboBox
        Me.CalibrAtRunPeriodic = New System.Windows.Forms.CheckBox
        Me.CalibrAtRunAC = New System.Windows.Forms.CheckBox
        Me.CalibrAtRunRIS = New System.Windows.Forms.CheckBox
        Me.CalibrAtStartAC = New System.Windows.Forms.CheckBox
        Me.CalibrAtStartRIS = New System.Windows.Forms.CheckBox
        Me.CalibrAtKeyStart = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DelayPage = New System.Windows.Forms.TabPage
        Me.TimeAsqLbl = New System.Windows.Forms.TextBox
        Me.TrigDelayLbl = New System.Windows.Forms.TextBox
        Me.ModeRadio0 = New System.Windows.Forms.RadioButton
        Me.Multiplier10000Label = New System.Windows.Forms.Label
        Me.Multiplier1000Label = New System.Windows.Forms.Label
        Me.Multiplier100Label = New System.Windows.Forms.Label
        Me.Multiplier10Label = New System.Windows.Forms.Label
        Me.Multiplier1Label = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.KeyDelayRestore = New System.Windows.Forms.Button
        Me.KeyDelayOff = New System.Windows.Forms.Button
        Me.Multiplier1Picker = New System.Windows.Forms.NumericUpDown
        Me.Multiplier10Picker = New System.Windows.Forms.NumericUpDown
        Me.Multiplier100Picker = New System.Windows.Forms.NumericUpDown
        Me.Multiplier1000Picker = New System.Windows.Forms.NumericUpDown
        Me.Multiplier10000Picker = New System.Windows.Forms.NumericUpDown
        Me.ModeRadio3 = New System.Windows.Forms.RadioButton
        Me.ModeRadio2 = New System.Windows.Forms.RadioButton
        Me.ModeRadio1 = New System.Windows.Forms.RadioButton
        Me.GridDisplay = New System.Windows.Forms.PictureBox
        Me.Display = New System.Windows.Forms.PictureBox
        Me.PanelKey = New System.Windows.Forms.Button
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.LineTrigHor = New System.Windows.Forms.Panel
        Me.MainMenu.MenuItems.Add(Me.MenuLink)
        Me.MainMenu.MenuItems.Add(Me.MenuDevice)
        Me.MainMenu.MenuItems.Add(Me.MenuDisplay)
        Me.MainMenu.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu.MenuItems.Add(Me.MenuFile)
        Me.MenuLink.MenuItems.Add(Me.LinkSetup)
        Me.MenuLink.MenuItems.Add(Me.LinkControl)
        Me.MenuLink.Text = "Lnk"
        Me.LinkSetup.Text = "Setup"
        Me.LinkControl.Text = "Connect"
        Me.MenuDevice.Text = "Dev"
        Me.MenuDisplay.Text = "DispCH"
        Me.MenuItem2.Text = "Mtr"
        Me.MenuFile.MenuItems.Add(Me.Save2jpeg)
        Me.MenuFile.MenuItems.Add(Me.RecorderSW)
        Me.MenuFile.MenuItems.Add(Me.SystemInfo)
        Me.MenuFile.MenuItems.Add(Me.ResetAllSetting)
        Me.MenuFile.MenuItems.Add(Me.MenuExit)
        Me.MenuFile.Text = "File"
        Me.Save2jpeg.Text = "Save to JPEG"
        Me.RecorderSW.Text = "Recorder"
        Me.SystemInfo.Text = "System info"
        Me.ResetAllSetting.Text = "Reset all setting"
        Me.MenuExit.Text = "Exit"
        Me.FirstTimeTimer.Interval = 2000
        Me.TimerRecBlink.Interval = 500
        Me.PanelHor.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.PanelHor.Controls.Add(Me.FreeAutoNorm)
        Me.PanelHor.Controls.Add(Me.AveragesPeaks)
        Me.PanelHor.Controls.Add(Me.KeyConnect)
        Me.PanelHor.Controls.Add(Me.WorkMode)
        Me.PanelHor.Controls.Add(Me.KeyStart)
        Me.PanelHor.Controls.Add(Me.ScrollTimeDiv)
        Me.PanelHor.Controls.Add(Me.TimeDivTransparant)
        Me.PanelHor.Location = New System.Drawing.Point(4, 177)
        Me.PanelHor.Size = New System.Drawing.Size(114, 81)
        Me.FreeAutoNorm.BackColor = System.Drawing.Color.White
        Me.FreeAutoNorm.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.FreeAutoNorm.ForeColor = System.Drawing.Color.Black
        Me.FreeAutoNorm.Items.Add("AutoSweep")
        Me.FreeAutoNorm.Items.Add("Normal")
        Me.FreeAutoNorm.Items.Add("Free Run")
        Me.FreeAutoNorm.Items.Add("Waiting")
        Me.FreeAutoNorm.Location = New System.Drawing.Point(2, 38)
        Me.FreeAutoNorm.Size = New System.Drawing.Size(66, 19)
        Me.AveragesPeaks.BackColor = System.Drawing.Color.White
        Me.AveragesPeaks.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.AveragesPeaks.ForeColor = System.Drawing.Color.Black
        Me.AveragesPeaks.Items.Add(" 1")
        Me.AveragesPeaks.Items.Add(" 2")
        Me.AveragesPeaks.Items.Add(" 4")
        Me.AveragesPeaks.Items.Add(" 8")
        Me.AveragesPeaks.Items.Add("16")
        Me.AveragesPeaks.Items.Add("32")
        Me.AveragesPeaks.Items.Add("64")
        Me.AveragesPeaks.Items.Add("128")
        Me.AveragesPeaks.Items.Add("256")
        Me.AveragesPeaks.Location = New System.Drawing.Point(72, 38)
        Me.AveragesPeaks.Size = New System.Drawing.Size(40, 19)
        Me.KeyConnect.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.KeyConnect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.KeyConnect.ForeColor = System.Drawing.Color.Black
        Me.KeyConnect.Location = New System.Drawing.Point(2, 60)
        Me.KeyConnect.Size = New System.Drawing.Size(110, 18)
        Me.KeyConnect.Text = "Connect"
        Me.WorkMode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.WorkMode.ForeColor = System.Drawing.Color.Black
        Me.WorkMode.Location = New System.Drawing.Point(3, 60)
        Me.WorkMode.Size = New System.Drawing.Size(52, 16)
        Me.WorkMode.Text = "Multi"
        Me.KeyStart.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.KeyStart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.KeyStart.ForeColor = System.Drawing.Color.Black
        Me.KeyStart.Location = New System.Drawing.Point(61, 60)
        Me.KeyStart.Size = New System.Drawing.Size(52, 18)
        Me.KeyStart.Text = "Start"
        Me.ScrollTimeDiv.LargeChange = 1
        Me.ScrollTimeDiv.Location = New System.Drawing.Point(-3, 16)
        Me.ScrollTimeDiv.Maximum = 26
        Me.ScrollTimeDiv.Minimum = 4
        Me.ScrollTimeDiv.Size = New System.Drawing.Size(116, 16)
        Me.ScrollTimeDiv.Value = 4
        Me.TimeDivTransparant.ForeColor = System.Drawing.Color.Black
        Me.TimeDivTransparant.Location = New System.Drawing.Point(9, 1)
        Me.TimeDivTransparant.Size = New System.Drawing.Size(59, 21)
        Me.TimeDivTransparant.Text = "time/div"
        Me.EnableRIS.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.EnableRIS.ForeColor = System.Drawing.Color.Black
        Me.EnableRIS.Location = New System.Drawing.Point(112, 11)
        Me.EnableRIS.Size = New System.Drawing.Size(77, 19)
        Me.EnableRIS.Text = "RIS averages"
        Me.PanelCH1.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.PanelCH1.Controls.Add(Me.MemoKey1)
        Me.PanelCH1.Controls.Add(Me.TrigPolar1)
        Me.PanelCH1.Controls.Add(Me.Filters1)
        Me.PanelCH1.Controls.Add(Me.TrigFilter1)
        Me.PanelCH1.Controls.Add(Me.ChMode1)
        Me.PanelCH1.Controls.Add(Me.AutoTrig1)
        Me.PanelCH1.Controls.Add(Me.Input1)
        Me.PanelCH1.Controls.Add(Me.scrollCH1)
        Me.PanelCH1.Controls.Add(Me.Ch1VdivTransparant)
        Me.PanelCH1.Location = New System.Drawing.Point(122, 177)
        Me.PanelCH1.Size = New System.Drawing.Size(114, 81)
        Me.MemoKey1.BackColor = System.Drawing.Color.White
        Me.MemoKey1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MemoKey1.ForeColor = System.Drawing.Color.Black
        Me.MemoKey1.Items.Add("None")
        Me.MemoKey1.Items.Add("Simple")
        Me.MemoKey1.Items.Add("Intensity")
        Me.MemoKey1.Items.Add("Color")
        Me.MemoKey1.Location = New System.Drawing.Point(74, 59)
        Me.MemoKey1.Size = New System.Drawing.Size(36, 19)
        Me.TrigPolar1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TrigPolar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TrigPolar1.ForeColor = System.Drawing.Color.Black
        Me.TrigPolar1.Location = New System.Drawing.Point(5, 60)
        Me.TrigPolar1.Size = New System.Drawing.Size(13, 16)
        Me.TrigPolar1.Text = "T"
        Me.Filters1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Filters1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Filters1.ForeColor = System.Drawing.Color.Black
        Me.Filters1.Location = New System.Drawing.Point(84, 38)
        Me.Filters1.Size = New System.Drawing.Size(26, 16)
        Me.Filters1.Text = "F"
        Me.TrigFilter1.BackColor = System.Drawing.Color.White
        Me.TrigFilter1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TrigFilter1.ForeColor = System.Drawing.Color.Black
        Me.TrigFilter1.Items.Add("Fstst")
        Me.TrigFilter1.Items.Add("Fast")
        Me.TrigFilter1.Items.Add("Slow")
        Me.TrigFilter1.Items.Add("Slwst")
        Me.TrigFilter1.Location = New System.Drawing.Point(37, 59)
        Me.TrigFilter1.Size = New System.Drawing.Size(36, 19)
        Me.ChMode1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ChMode1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChMode1.ForeColor = System.Drawing.Color.Black
        Me.ChMode1.Location = New System.Drawing.Point(5, 38)
        Me.ChMode1.Size = New System.Drawing.Size(39, 16)
        Me.ChMode1.Text = "M"
        Me.AutoTrig1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.AutoTrig1.ForeColor = System.Drawing.Color.Black
        Me.AutoTrig1.Location = New System.Drawing.Point(16, 59)
        Me.AutoTrig1.Size = New System.Drawing.Size(19, 19)
        Me.Input1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Input1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Input1.ForeColor = System.Drawing.Color.Black
        Me.Input1.Location = New System.Drawing.Point(49, 38)
        Me.Input1.Size = New System.Drawing.Size(30, 16)
        Me.Input1.Text = "I"
        Me.scrollCH1.LargeChange = 1
        Me.scrollCH1.Location = New System.Drawing.Point(3, 16)
        Me.scrollCH1.Maximum = 12
        Me.scrollCH1.Minimum = 4
        Me.scrollCH1.Size = New System.Drawing.Size(109, 16)
        Me.scrollCH1.Value = 12
        Me.Ch1VdivTransparant.ForeColor = System.Drawing.Color.Black
        Me.Ch1VdivTransparant.Location = New System.Drawing.Point(9, 1)
        Me.Ch1VdivTransparant.Size = New System.Drawing.Size(60, 21)
        Me.Ch1VdivTransparant.Text = "volt/div"
        Me.RecorderPanel.BackColor = System.Drawing.Color.White
        Me.RecorderPanel.Controls.Add(Me.RecorderStatus)
        Me.RecorderPanel.Controls.Add(Me.PanelPlayStp)
        Me.RecorderPanel.Controls.Add(Me.Panel8)
        Me.RecorderPanel.Controls.Add(Me.CloseKey)
        Me.RecorderPanel.Controls.Add(Me.MovePicture)
        Me.RecorderPanel.Controls.Add(Me.KeyFF)
        Me.RecorderPanel.Controls.Add(Me.KeyFrameSave)
        Me.RecorderPanel.Controls.Add(Me.KeyFrameRemove)
        Me.RecorderPanel.Controls.Add(Me.KeyStop)
        Me.RecorderPanel.Controls.Add(Me.KeyPause)
        Me.RecorderPanel.Controls.Add(Me.KeyPlay)
        Me.RecorderPanel.Controls.Add(Me.KeyRec)
        Me.RecorderPanel.Controls.Add(Me.KeyRev)
        Me.RecorderPanel.Controls.Add(Me.KeyRecFile)
        Me.RecorderPanel.Controls.Add(Me.KeySkipBK)
        Me.RecorderPanel.Controls.Add(Me.KeySave)
        Me.RecorderPanel.Controls.Add(Me.CheckSetting)
        Me.RecorderPanel.Controls.Add(Me.KeySkipSW)
        Me.RecorderPanel.Controls.Add(Me.KeyOpen)
        Me.RecorderPanel.Location = New System.Drawing.Point(0, 61)
        Me.RecorderPanel.Size = New System.Drawing.Size(176, 138)
        Me.RecorderPanel.Visible = False
        Me.RecorderStatus.BackColor = System.Drawing.Color.Transparent
        Me.RecorderStatus.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.RecorderStatus.ForeColor = System.Drawing.Color.Black
        Me.RecorderStatus.Location = New System.Drawing.Point(3, -1)
        Me.RecorderStatus.Size = New System.Drawing.Size(141, 15)
        Me.RecorderStatus.Text = "Recorder"
        Me.PanelPlayStp.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.PanelPlayStp.Controls.Add(Me.FrameInterval)
        Me.PanelPlayStp.Controls.Add(Me.LoopedPlay)
        Me.PanelPlayStp.Controls.Add(Me.PlayAfterLoading)
        Me.PanelPlayStp.Controls.Add(Me.Label71)
        Me.PanelPlayStp.Controls.Add(Me.Label72)
        Me.PanelPlayStp.Location = New System.Drawing.Point(3, 74)
        Me.PanelPlayStp.Size = New System.Drawing.Size(96, 59)
        Me.FrameSkip.AcceptsReturn = True
        Me.FrameSkip.Location = New System.Drawing.Point(5, 19)
        Me.FrameSkip.MaxLength = 0
        Me.FrameSkip.Size = New System.Drawing.Size(31, 21)
        Me.LoopedPlay.BackColor = System.Drawing.Color.Transparent
        Me.LoopedPlay.ForeColor = System.Drawing.Color.Black
        Me.LoopedPlay.Location = New System.Drawing.Point(1, 19)
        Me.LoopedPlay.Size = New System.Drawing.Size(90, 17)
        Me.LoopedPlay.Text = "Play looped"
        Me.PlayAfterLoading.BackColor = System.Drawing.Color.Transparent
        Me.PlayAfterLoading.ForeColor = System.Drawing.Color.Black
        Me.PlayAfterLoading.Location = New System.Drawing.Point(1, 5)
        Me.PlayAfterLoading.Size = New System.Drawing.Size(90, 17)
        Me.PlayAfterLoading.Text = "Load&&Play"
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(67, 39)
        Me.Label71.Size = New System.Drawing.Size(24, 13)
        Me.Label71.Text = "ms"
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(1, 39)
        Me.Label72.Size = New System.Drawing.Size(38, 13)
        Me.Label72.Text = "Interval"
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Panel8.Controls.Add(Me.Label29)
        Me.Panel8.Controls.Add(Me.Label70)
        Me.Panel8.Controls.Add(Me.FrameSkip)
        Me.Panel8.Location = New System.Drawing.Point(103, 74)
        Me.Panel8.Size = New System.Drawing.Size(67, 46)
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(37, 25)
        Me.Label29.Size = New System.Drawing.Size(17, 13)
        Me.Label29.Text = "th"
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Location = New System.Drawing.Point(2, 2)
        Me.Label70.Size = New System.Drawing.Size(64, 17)
        Me.Label70.Text = "Save every"
        Me.FrameInterval.AcceptsReturn = True
        Me.FrameInterval.Location = New System.Drawing.Point(41, 34)
        Me.FrameInterval.MaxLength = 0
        Me.FrameInterval.Size = New System.Drawing.Size(26, 21)
        Me.CloseKey.BackColor = System.Drawing.Color.White
        Me.CloseKey.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.CloseKey.Location = New System.Drawing.Point(162, -1)
        Me.CloseKey.Size = New System.Drawing.Size(16, 16)
        Me.CloseKey.Text = "X"
        Me.MovePicture.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.MovePicture.Location = New System.Drawing.Point(146, 1)
        Me.MovePicture.Size = New System.Drawing.Size(15, 15)
        Me.MovePicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KeyFF.BackColor = System.Drawing.Color.Transparent
        Me.KeyFF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyFF.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyFF.Location = New System.Drawing.Point(72, 17)
        Me.KeyFF.Size = New System.Drawing.Size(33, 17)
        Me.KeyFF.Text = "Forv"
        Me.KeyFrameSave.BackColor = System.Drawing.Color.Transparent
        Me.KeyFrameSave.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyFrameSave.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyFrameSave.Location = New System.Drawing.Point(72, 36)
        Me.KeyFrameSave.Size = New System.Drawing.Size(33, 17)
        Me.KeyFrameSave.Text = "Sav1"
        Me.KeyFrameRemove.BackColor = System.Drawing.Color.Transparent
        Me.KeyFrameRemove.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyFrameRemove.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyFrameRemove.Location = New System.Drawing.Point(140, 17)
        Me.KeyFrameRemove.Size = New System.Drawing.Size(33, 17)
        Me.KeyFrameRemove.Text = "Rmv"
        Me.KeyStop.BackColor = System.Drawing.Color.Transparent
        Me.KeyStop.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyStop.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyStop.Location = New System.Drawing.Point(72, 55)
        Me.KeyStop.Size = New System.Drawing.Size(33, 17)
        Me.KeyStop.Text = "Stop"
        Me.KeyPause.BackColor = System.Drawing.Color.Transparent
        Me.KeyPause.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyPause.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyPause.Location = New System.Drawing.Point(38, 55)
        Me.KeyPause.Size = New System.Drawing.Size(33, 17)
        Me.KeyPause.Text = "Paus"
        Me.KeyPlay.BackColor = System.Drawing.Color.Transparent
        Me.KeyPlay.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyPlay.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyPlay.Location = New System.Drawing.Point(4, 55)
        Me.KeyPlay.Size = New System.Drawing.Size(33, 17)
        Me.KeyPlay.Text = "Play"
        Me.KeyRec.BackColor = System.Drawing.Color.Transparent
        Me.KeyRec.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyRec.ForeColor = System.Drawing.Color.Black
        Me.KeyRec.Location = New System.Drawing.Point(140, 36)
        Me.KeyRec.Size = New System.Drawing.Size(33, 17)
        Me.KeyRec.Text = "RecM"
        Me.KeyRev.BackColor = System.Drawing.Color.Transparent
        Me.KeyRev.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyRev.ForeColor = System.Drawing.Color.Black
        Me.KeyRev.Location = New System.Drawing.Point(38, 17)
        Me.KeyRev.Size = New System.Drawing.Size(33, 17)
        Me.KeyRev.Text = "Rev"
        Me.KeyRecFile.BackColor = System.Drawing.Color.Transparent
        Me.KeyRecFile.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyRecFile.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeyRecFile.Location = New System.Drawing.Point(106, 36)
        Me.KeyRecFile.Size = New System.Drawing.Size(33, 17)
        Me.KeyRecFile.Text = "RecF"
        Me.KeySkipBK.BackColor = System.Drawing.Color.Transparent
        Me.KeySkipBK.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeySkipBK.ForeColor = System.Drawing.Color.Black
        Me.KeySkipBK.Location = New System.Drawing.Point(4, 17)
        Me.KeySkipBK.Size = New System.Drawing.Size(33, 17)
        Me.KeySkipBK.Text = "SkipB"
        Me.KeySave.BackColor = System.Drawing.Color.Transparent
        Me.KeySave.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeySave.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeySave.Location = New System.Drawing.Point(38, 36)
        Me.KeySave.Size = New System.Drawing.Size(33, 17)
        Me.KeySave.Text = "Save"
        Me.CheckSetting.BackColor = System.Drawing.Color.Transparent
        Me.CheckSetting.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.CheckSetting.Location = New System.Drawing.Point(108, 55)
        Me.CheckSetting.Size = New System.Drawing.Size(60, 17)
        Me.CheckSetting.Text = "Setup"
        Me.KeySkipSW.BackColor = System.Drawing.Color.Transparent
        Me.KeySkipSW.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeySkipSW.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
        Me.KeySkipSW.Location = New System.Drawing.Point(106, 17)
        Me.KeySkipSW.Size = New System.Drawing.Size(33, 17)
        Me.KeySkipSW.Text = "Skip"
        Me.KeyOpen.BackColor = System.Drawing.Color.Transparent
        Me.KeyOpen.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeyOpen.ForeColor = System.Drawing.Color.Black
        Me.KeyOpen.Location = New System.Drawing.Point(4, 36)
        Me.KeyOpen.Size = New System.Drawing.Size(33, 17)
        Me.KeyOpen.Text = "Open"
        Me.HScrollView.LargeChange = 60
        Me.HScrollView.Location = New System.Drawing.Point(55, 0)
        Me.HScrollView.Maximum = 179
        Me.HScrollView.Minimum = -120
        Me.HScrollView.Size = New System.Drawing.Size(185, 13)
        Me.HScrollView.SmallChange = 6
        Me.KeyNulOffset1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.KeyNulOffset1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.KeyNulOffset1.ForeColor = System.Drawing.Color.Black
        Me.KeyNulOffset1.Location = New System.Drawing.Point(227, 161)
        Me.KeyNulOffset1.Size = New System.Drawing.Size(13, 13)
        Me.KeyNulOffset1.Text = "o"
        Me.ScrollVzoom1.LargeChange = 16
        Me.ScrollVzoom1.Location = New System.Drawing.Point(0, 12)
        Me.ScrollVzoom1.Maximum = 95
        Me.ScrollVzoom1.Minimum = -80
        Me.ScrollVzoom1.Size = New System.Drawing.Size(13, 162)
        Me.VertDown1.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular)
        Me.VertDown1.ForeColor = System.Drawing.Color.White
        Me.VertDown1.Location = New System.Drawing.Point(13, 150)
        Me.VertDown1.Size = New System.Drawing.Size(19, 10)
        Me.VertDown1.Text = "VD"
        Me.TrigInd1.BackColor = System.Drawing.Color.Black
        Me.TrigInd1.Location = New System.Drawing.Point(21, 46)
        Me.TrigInd1.Size = New System.Drawing.Size(7, 9)
        Me.TrigInd1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.VertCenter1.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular)
        Me.VertCenter1.ForeColor = System.Drawing.Color.White
        Me.VertCenter1.Location = New System.Drawing.Point(13, 90)
        Me.VertCenter1.Size = New System.Drawing.Size(19, 10)
        Me.VertCenter1.Text = "VC"
        Me.VertTop1.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular)
        Me.VertTop1.ForeColor = System.Drawing.Color.White
        Me.VertTop1.Location = New System.Drawing.Point(13, 27)
        Me.VertTop1.Size = New System.Drawing.Size(19, 10)
        Me.VertTop1.Text = "VT"
        Me.HorRight.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular)
        Me.HorRight.ForeColor = System.Drawing.Color.White
        Me.HorRight.Location = New System.Drawing.Point(205, 19)
        Me.HorRight.Size = New System.Drawing.Size(24, 10)
        Me.HorRight.Text = "HW"
        Me.HorRight.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.HorLeft.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular)
        Me.HorLeft.ForeColor = System.Drawing.Color.White
        Me.HorLeft.Location = New System.Drawing.Point(15, 19)
        Me.HorLeft.Size = New System.Drawing.Size(24, 10)
        Me.HorLeft.Text = "HL"
        Me.HScrollCenter.Location = New System.Drawing.Point(15, 161)
        Me.HScrollCenter.Maximum = 196
        Me.HScrollCenter.Size = New System.Drawing.Size(210, 13)
        Me.InitializeDisplayTabs()
        Me.InitializeDeviceTabs()
        Me.InitializeTriggerCalibrationDelayTabs()

    End Sub

#End Region

End Class
