Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    Private Sub InitializeDeviceTabs()
        Me.VersionPage.Controls.Add(Me.DevProperty_VSW)
        Me.VersionPage.Controls.Add(Me.DevProperty_TMl)
        Me.VersionPage.Controls.Add(Me.DevClockMCUmax)
        Me.VersionPage.Controls.Add(Me.DevProperty_VHW)
        Me.VersionPage.Controls.Add(Me.DevProperty_TOl)
        Me.VersionPage.Controls.Add(Me.DevProperty_VSN)
        Me.VersionPage.Controls.Add(Me.DevProperty_VNM)
        Me.VersionPage.Controls.Add(Me.Label39)
        Me.VersionPage.Controls.Add(Me.Label37)
        Me.VersionPage.Controls.Add(Me.Label36)
        Me.VersionPage.Controls.Add(Me.Label35)
        Me.VersionPage.Controls.Add(Me.Label31)
        Me.VersionPage.Location = New System.Drawing.Point(0, 0)
        Me.VersionPage.Size = New System.Drawing.Size(238, 86)
        Me.VersionPage.Text = "Ver"
        '
        'Label34
        '
        Me.Label34.Enabled = False
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(2, 70)
        Me.Label34.Size = New System.Drawing.Size(26, 13)
        Me.Label34.Text = "SW"
        '
        'Label40
        '
        Me.Label40.Enabled = False
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(164, 49)
        Me.Label40.Size = New System.Drawing.Size(30, 13)
        Me.Label40.Text = "Tsaf"
        '
        'Label33
        '
        Me.Label33.Enabled = False
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(2, 49)
        Me.Label33.Size = New System.Drawing.Size(26, 13)
        Me.Label33.Text = "HW"
        '
        'Label38
        '
        Me.Label38.Enabled = False
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(164, 7)
        Me.Label38.Size = New System.Drawing.Size(30, 13)
        Me.Label38.Text = "Tmin"
        '
        'DevProperty_TOv
        '
        Me.DevProperty_TOv.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_TOv.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_TOv.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_TOv.Location = New System.Drawing.Point(103, 66)
        Me.DevProperty_TOv.ReadOnly = True
        Me.DevProperty_TOv.Size = New System.Drawing.Size(135, 18)
        '
        'Label32
        '
        Me.Label32.Enabled = False
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(2, 28)
        Me.Label32.Size = New System.Drawing.Size(26, 13)
        Me.Label32.Text = "S/N"
        '
        'DevClockMCUdef
        '
        Me.DevClockMCUdef.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevClockMCUdef.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevClockMCUdef.ForeColor = System.Drawing.Color.Black
        Me.DevClockMCUdef.Location = New System.Drawing.Point(194, 45)
        Me.DevClockMCUdef.ReadOnly = True
        Me.DevClockMCUdef.Size = New System.Drawing.Size(44, 18)
        '
        'Label30
        '
        Me.Label30.Enabled = False
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(2, 7)
        Me.Label30.Size = New System.Drawing.Size(26, 13)
        Me.Label30.Text = "Mod"
        '
        'DevProperty_TMh
        '
        Me.DevProperty_TMh.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_TMh.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_TMh.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_TMh.Location = New System.Drawing.Point(118, 45)
        Me.DevProperty_TMh.ReadOnly = True
        Me.DevProperty_TMh.Size = New System.Drawing.Size(44, 18)
        '
        'DevClockMCUmin
        '
        Me.DevClockMCUmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevClockMCUmin.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevClockMCUmin.ForeColor = System.Drawing.Color.Black
        Me.DevClockMCUmin.Location = New System.Drawing.Point(194, 24)
        Me.DevClockMCUmin.ReadOnly = True
        Me.DevClockMCUmin.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_VSW
        '
        Me.DevProperty_VSW.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_VSW.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_VSW.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_VSW.Location = New System.Drawing.Point(28, 66)
        Me.DevProperty_VSW.ReadOnly = True
        Me.DevProperty_VSW.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_TMl
        '
        Me.DevProperty_TMl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_TMl.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_TMl.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_TMl.Location = New System.Drawing.Point(118, 24)
        Me.DevProperty_TMl.ReadOnly = True
        Me.DevProperty_TMl.Size = New System.Drawing.Size(44, 18)
        '
        'DevClockMCUmax
        '
        Me.DevClockMCUmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevClockMCUmax.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevClockMCUmax.ForeColor = System.Drawing.Color.Black
        Me.DevClockMCUmax.Location = New System.Drawing.Point(194, 3)
        Me.DevClockMCUmax.ReadOnly = True
        Me.DevClockMCUmax.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_VHW
        '
        Me.DevProperty_VHW.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_VHW.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_VHW.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_VHW.Location = New System.Drawing.Point(28, 45)
        Me.DevProperty_VHW.ReadOnly = True
        Me.DevProperty_VHW.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_TOl
        '
        Me.DevProperty_TOl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_TOl.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_TOl.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_TOl.Location = New System.Drawing.Point(118, 3)
        Me.DevProperty_TOl.ReadOnly = True
        Me.DevProperty_TOl.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_VSN
        '
        Me.DevProperty_VSN.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_VSN.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_VSN.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_VSN.Location = New System.Drawing.Point(28, 24)
        Me.DevProperty_VSN.ReadOnly = True
        Me.DevProperty_VSN.Size = New System.Drawing.Size(44, 18)
        '
        'DevProperty_VNM
        '
        Me.DevProperty_VNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DevProperty_VNM.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DevProperty_VNM.ForeColor = System.Drawing.Color.Black
        Me.DevProperty_VNM.Location = New System.Drawing.Point(28, 3)
        Me.DevProperty_VNM.ReadOnly = True
        Me.DevProperty_VNM.Size = New System.Drawing.Size(44, 18)
        '
        'Label39
        '
        Me.Label39.Enabled = False
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(164, 28)
        Me.Label39.Size = New System.Drawing.Size(31, 13)
        Me.Label39.Text = "Tmax"
        '
        'Label37
        '
        Me.Label37.Enabled = False
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(78, 70)
        Me.Label37.Size = New System.Drawing.Size(24, 13)
        Me.Label37.Text = "Fast"
        '
        'Label36
        '
        Me.Label36.Enabled = False
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(78, 50)
        Me.Label36.Size = New System.Drawing.Size(42, 13)
        Me.Label36.Text = "RISmax"
        '
        'Label35
        '
        Me.Label35.Enabled = False
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(78, 28)
        Me.Label35.Size = New System.Drawing.Size(42, 13)
        Me.Label35.Text = "RISmin"
        '
        'Label31
        '
        Me.Label31.Enabled = False
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(78, 7)
        Me.Label31.Size = New System.Drawing.Size(42, 13)
        Me.Label31.Text = "REALmi"
        '
        'ClockPage
        '
        Me.ClockPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClockPage.Controls.Add(Me.Panel5)
        Me.ClockPage.Controls.Add(Me.MaximizeClock)
        Me.ClockPage.Controls.Add(Me.MinMCUclockValue)
        Me.ClockPage.Controls.Add(Me.MaxMCUclockValue)
        Me.ClockPage.Controls.Add(Me.MinMCUclock)
        Me.ClockPage.Controls.Add(Me.MaxMCUclock)
        Me.ClockPage.Controls.Add(Me.ClockMCUdefF)
        Me.ClockPage.Controls.Add(Me.ClockMCUminF)
        Me.ClockPage.Controls.Add(Me.ClockMCUmaxF)
        Me.ClockPage.Controls.Add(Me.ClockMCUcurF)
        Me.ClockPage.Controls.Add(Me.Label41)
        Me.ClockPage.Controls.Add(Me.Label42)
        Me.ClockPage.Controls.Add(Me.Label50)
        Me.ClockPage.Controls.Add(Me.Label49)
        Me.ClockPage.Controls.Add(Me.Label1_4)
        Me.ClockPage.Controls.Add(Me.Label44)
        Me.ClockPage.Controls.Add(Me.Label47)
        Me.ClockPage.Controls.Add(Me.Label1_5)
        Me.ClockPage.Controls.Add(Me.Label43)
        Me.ClockPage.Controls.Add(Me.Label45)
        Me.ClockPage.Controls.Add(Me.Label46)
        Me.ClockPage.Controls.Add(Me.Label1_6)
        Me.ClockPage.Controls.Add(Me.Label48)
        Me.ClockPage.Location = New System.Drawing.Point(0, 0)
        Me.ClockPage.Size = New System.Drawing.Size(230, 83)
        Me.ClockPage.Text = "Clk"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Silver
        Me.Panel5.Location = New System.Drawing.Point(102, 5)
        Me.Panel5.Size = New System.Drawing.Size(3, 76)
        '
        'MaximizeClock
        '
        Me.MaximizeClock.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.MaximizeClock.Checked = True
        Me.MaximizeClock.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MaximizeClock.ForeColor = System.Drawing.Color.Black
        Me.MaximizeClock.Location = New System.Drawing.Point(117, 64)
        Me.MaximizeClock.Size = New System.Drawing.Size(119, 17)
        Me.MaximizeClock.Text = "Maximize clock"
        '
        'MinMCUclockValue
        '
        Me.MinMCUclockValue.AcceptsReturn = True
        Me.MinMCUclockValue.BackColor = System.Drawing.Color.White
        Me.MinMCUclockValue.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MinMCUclockValue.ForeColor = System.Drawing.Color.Black
        Me.MinMCUclockValue.Location = New System.Drawing.Point(188, 36)
        Me.MinMCUclockValue.MaxLength = 0
        Me.MinMCUclockValue.Size = New System.Drawing.Size(27, 18)
        '
        'MaxMCUclockValue
        '
        Me.MaxMCUclockValue.AcceptsReturn = True
        Me.MaxMCUclockValue.BackColor = System.Drawing.Color.White
        Me.MaxMCUclockValue.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MaxMCUclockValue.ForeColor = System.Drawing.Color.Black
        Me.MaxMCUclockValue.Location = New System.Drawing.Point(188, 15)
        Me.MaxMCUclockValue.MaxLength = 0
        Me.MaxMCUclockValue.Size = New System.Drawing.Size(27, 18)
        '
        'MinMCUclock
        '
        Me.MinMCUclock.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MinMCUclock.ForeColor = System.Drawing.Color.Black
        Me.MinMCUclock.Location = New System.Drawing.Point(139, 38)
        Me.MinMCUclock.Size = New System.Drawing.Size(46, 19)
        Me.MinMCUclock.Text = "Min"
        '
        'MaxMCUclock
        '
        Me.MaxMCUclock.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MaxMCUclock.ForeColor = System.Drawing.Color.Black
        Me.MaxMCUclock.Location = New System.Drawing.Point(139, 17)
        Me.MaxMCUclock.Size = New System.Drawing.Size(46, 19)
        Me.MaxMCUclock.Text = "Safe"
        '
        'ClockMCUdefF
        '
        Me.ClockMCUdefF.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClockMCUdefF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockMCUdefF.ForeColor = System.Drawing.Color.Black
        Me.ClockMCUdefF.Location = New System.Drawing.Point(36, 66)
        Me.ClockMCUdefF.ReadOnly = True
        Me.ClockMCUdefF.Size = New System.Drawing.Size(34, 18)
        '
        'ClockMCUminF
        '
        Me.ClockMCUminF.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClockMCUminF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockMCUminF.ForeColor = System.Drawing.Color.Black
        Me.ClockMCUminF.Location = New System.Drawing.Point(36, 45)
        Me.ClockMCUminF.ReadOnly = True
        Me.ClockMCUminF.Size = New System.Drawing.Size(34, 18)
        '
        'ClockMCUmaxF
        '
        Me.ClockMCUmaxF.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClockMCUmaxF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockMCUmaxF.ForeColor = System.Drawing.Color.Black
        Me.ClockMCUmaxF.Location = New System.Drawing.Point(36, 24)
        Me.ClockMCUmaxF.ReadOnly = True
        Me.ClockMCUmaxF.Size = New System.Drawing.Size(34, 18)
        '
        'ClockMCUcurF
        '
        Me.ClockMCUcurF.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClockMCUcurF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockMCUcurF.ForeColor = System.Drawing.Color.Black
        Me.ClockMCUcurF.Location = New System.Drawing.Point(36, 3)
        Me.ClockMCUcurF.ReadOnly = True
        Me.ClockMCUcurF.Size = New System.Drawing.Size(34, 18)
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(71, 5)
        Me.Label41.Size = New System.Drawing.Size(25, 17)
        Me.Label41.Text = "MHz"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(5, 6)
        Me.Label42.Size = New System.Drawing.Size(36, 18)
        Me.Label42.Text = "Curr:"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label50.ForeColor = System.Drawing.Color.Black
        Me.Label50.Location = New System.Drawing.Point(108, 39)
        Me.Label50.Size = New System.Drawing.Size(36, 17)
        Me.Label50.Text = "Low:"
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(108, 18)
        Me.Label49.Size = New System.Drawing.Size(36, 17)
        Me.Label49.Text = "High:"
        '
        'Label1_4
        '
        Me.Label1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label1_4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1_4.ForeColor = System.Drawing.Color.Black
        Me.Label1_4.Location = New System.Drawing.Point(5, 27)
        Me.Label1_4.Size = New System.Drawing.Size(36, 17)
        Me.Label1_4.Text = "Max:"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.ForeColor = System.Drawing.Color.Black
        Me.Label44.Location = New System.Drawing.Point(216, 40)
        Me.Label44.Size = New System.Drawing.Size(22, 17)
        Me.Label44.Text = "MHz"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(139, 1)
        Me.Label47.Size = New System.Drawing.Size(68, 13)
        Me.Label47.Text = "Clock limits"
        '
        'Label1_5
        '
        Me.Label1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label1_5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1_5.ForeColor = System.Drawing.Color.Black
        Me.Label1_5.Location = New System.Drawing.Point(5, 47)
        Me.Label1_5.Size = New System.Drawing.Size(36, 13)
        Me.Label1_5.Text = "Min:"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(216, 19)
        Me.Label43.Size = New System.Drawing.Size(22, 17)
        Me.Label43.Text = "MHz"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(71, 25)
        Me.Label45.Size = New System.Drawing.Size(25, 17)
        Me.Label45.Text = "MHz"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(71, 45)
        Me.Label46.Size = New System.Drawing.Size(25, 17)
        Me.Label46.Text = "MHz"
        '
        'Label1_6
        '
        Me.Label1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label1_6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1_6.ForeColor = System.Drawing.Color.Black
        Me.Label1_6.Location = New System.Drawing.Point(5, 67)
        Me.Label1_6.Size = New System.Drawing.Size(36, 17)
        Me.Label1_6.Text = "Safe:"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label48.ForeColor = System.Drawing.Color.Black
        Me.Label48.Location = New System.Drawing.Point(71, 65)
        Me.Label48.Size = New System.Drawing.Size(25, 17)
        Me.Label48.Text = "MHz"
        '
        'MemoryPage
        '
        Me.MemoryPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.MemoryPage.Controls.Add(Me.KeepPropPresamp)
        Me.MemoryPage.Controls.Add(Me.Panel2)
        Me.MemoryPage.Controls.Add(Me.SampleMemoDepth)
        Me.MemoryPage.Controls.Add(Me.Label19)
        Me.MemoryPage.Controls.Add(Me.Label25)
        Me.MemoryPage.Controls.Add(Me.Label21)
        Me.MemoryPage.Controls.Add(Me.Label24)
        Me.MemoryPage.Controls.Add(Me.Label20)
        Me.MemoryPage.Controls.Add(Me.Label23)
        Me.MemoryPage.Controls.Add(Me.Label22)
        Me.MemoryPage.Controls.Add(Me.Label1)
        Me.MemoryPage.Controls.Add(Me.OknoMaxPreSamples)
        Me.MemoryPage.Controls.Add(Me.OknoBytesPerSample)
        Me.MemoryPage.Controls.Add(Me.OknoMaxSamples)
        Me.MemoryPage.Controls.Add(Me.OknoPreSamples)
        Me.MemoryPage.Controls.Add(Me.OknoCurSamples)
        Me.MemoryPage.Controls.Add(Me.OknoSamples)
        Me.MemoryPage.Location = New System.Drawing.Point(0, 0)
        Me.MemoryPage.Size = New System.Drawing.Size(230, 83)
        Me.MemoryPage.Text = "Mem"
        '
        'KeepPropPresamp
        '
        Me.KeepPropPresamp.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KeepPropPresamp.ForeColor = System.Drawing.Color.Black
        Me.KeepPropPresamp.Location = New System.Drawing.Point(158, 64)
        Me.KeepPropPresamp.Size = New System.Drawing.Size(76, 19)
        Me.KeepPropPresamp.Text = "proport."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(152, 7)
        Me.Panel2.Size = New System.Drawing.Size(3, 76)
        '
        'SampleMemoDepth
        '
        Me.SampleMemoDepth.BackColor = System.Drawing.Color.White
        Me.SampleMemoDepth.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.SampleMemoDepth.ForeColor = System.Drawing.Color.Black
        Me.SampleMemoDepth.Items.Add("Min.(fast)")
        Me.SampleMemoDepth.Items.Add("Norm")
        Me.SampleMemoDepth.Items.Add("High")
        Me.SampleMemoDepth.Items.Add("Max(slow)")
        Me.SampleMemoDepth.Location = New System.Drawing.Point(64, 5)
        Me.SampleMemoDepth.Size = New System.Drawing.Size(79, 19)
        '
        'Label19
        '
        Me.Label19.Enabled = False
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(114, 36)
        Me.Label19.Size = New System.Drawing.Size(34, 13)
        Me.Label19.Text = "bytes"
        '
        'Label25
        '
        Me.Label25.Enabled = False
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(161, 47)
        Me.Label25.Size = New System.Drawing.Size(28, 13)
        Me.Label25.Text = "Max:"
        '
        'Label21
        '
        Me.Label21.Enabled = False
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(77, 64)
        Me.Label21.Size = New System.Drawing.Size(28, 13)
        Me.Label21.Text = "Max:"
        '
        'Label24
        '
        Me.Label24.Enabled = False
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(161, 25)
        Me.Label24.Size = New System.Drawing.Size(26, 13)
        Me.Label24.Text = "Cur:"
        '
        'Label20
        '
        Me.Label20.Enabled = False
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(6, 64)
        Me.Label20.Size = New System.Drawing.Size(26, 13)
        Me.Label20.Text = "Cur:"
        '
        'Label23
        '
        Me.Label23.Enabled = False
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(7, 10)
        Me.Label23.Size = New System.Drawing.Size(51, 13)
        Me.Label23.Text = "Request: "
        '
        'Label22
        '
        Me.Label22.Enabled = False
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(161, 4)
        Me.Label22.Size = New System.Drawing.Size(70, 13)
        Me.Label22.Text = "Presamples:"
        '
        'Label1
        '
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(42, 36)
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.Text = "samples x"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OknoMaxPreSamples
        '
        Me.OknoMaxPreSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoMaxPreSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoMaxPreSamples.ForeColor = System.Drawing.Color.Black
        Me.OknoMaxPreSamples.Location = New System.Drawing.Point(193, 41)
        Me.OknoMaxPreSamples.ReadOnly = True
        Me.OknoMaxPreSamples.Size = New System.Drawing.Size(35, 18)
        '
        'OknoBytesPerSample
        '
        Me.OknoBytesPerSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoBytesPerSample.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoBytesPerSample.ForeColor = System.Drawing.Color.Black
        Me.OknoBytesPerSample.Location = New System.Drawing.Point(99, 30)
        Me.OknoBytesPerSample.ReadOnly = True
        Me.OknoBytesPerSample.Size = New System.Drawing.Size(14, 18)
        '
        'OknoMaxSamples
        '
        Me.OknoMaxSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoMaxSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoMaxSamples.ForeColor = System.Drawing.Color.Black
        Me.OknoMaxSamples.Location = New System.Drawing.Point(108, 58)
        Me.OknoMaxSamples.ReadOnly = True
        Me.OknoMaxSamples.Size = New System.Drawing.Size(35, 18)
        '
        'OknoPreSamples
        '
        Me.OknoPreSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoPreSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoPreSamples.ForeColor = System.Drawing.Color.Black
        Me.OknoPreSamples.Location = New System.Drawing.Point(193, 19)
        Me.OknoPreSamples.ReadOnly = True
        Me.OknoPreSamples.Size = New System.Drawing.Size(35, 18)
        '
        'OknoCurSamples
        '
        Me.OknoCurSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoCurSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoCurSamples.ForeColor = System.Drawing.Color.Black
        Me.OknoCurSamples.Location = New System.Drawing.Point(34, 58)
        Me.OknoCurSamples.ReadOnly = True
        Me.OknoCurSamples.Size = New System.Drawing.Size(35, 18)
        '
        'OknoSamples
        '
        Me.OknoSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.OknoSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoSamples.ForeColor = System.Drawing.Color.Black
        Me.OknoSamples.Location = New System.Drawing.Point(7, 30)
        Me.OknoSamples.ReadOnly = True
        Me.OknoSamples.Size = New System.Drawing.Size(35, 18)
        '
        'FsamplingPage
        '
        Me.FsamplingPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.FsamplingPage.Controls.Add(Me.Panel3)
        Me.FsamplingPage.Controls.Add(Me.CurMegaSamples)
        Me.FsamplingPage.Controls.Add(Me.CurSamplesPerDiv)
        Me.FsamplingPage.Controls.Add(Me.CurNanoSecPerSample)
        Me.FsamplingPage.Controls.Add(Me.Label26)
        Me.FsamplingPage.Controls.Add(Me.Label18)
        Me.FsamplingPage.Controls.Add(Me.Label28)
        Me.FsamplingPage.Controls.Add(Me.Label17)
        Me.FsamplingPage.Controls.Add(Me.ClockPerSampleCur)
        Me.FsamplingPage.Controls.Add(Me.ClockPeriodMCUcur)
        Me.FsamplingPage.Controls.Add(Me.ClockUpdate)
        Me.FsamplingPage.Location = New System.Drawing.Point(0, 0)
        Me.FsamplingPage.Size = New System.Drawing.Size(230, 83)
        Me.FsamplingPage.Text = "Fsmp"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Silver
        Me.Panel3.Location = New System.Drawing.Point(7, 39)
        Me.Panel3.Size = New System.Drawing.Size(223, 2)
        '
        'CurMegaSamples
        '
        Me.CurMegaSamples.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CurMegaSamples.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.CurMegaSamples.ForeColor = System.Drawing.Color.Black
        Me.CurMegaSamples.Location = New System.Drawing.Point(55, 8)
        Me.CurMegaSamples.ReadOnly = True
        Me.CurMegaSamples.Size = New System.Drawing.Size(64, 18)
        '
        'CurSamplesPerDiv
        '
        Me.CurSamplesPerDiv.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CurSamplesPerDiv.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.CurSamplesPerDiv.ForeColor = System.Drawing.Color.Black
        Me.CurSamplesPerDiv.Location = New System.Drawing.Point(189, 8)
        Me.CurSamplesPerDiv.ReadOnly = True
        Me.CurSamplesPerDiv.Size = New System.Drawing.Size(20, 18)
        '
        'CurNanoSecPerSample
        '
        Me.CurNanoSecPerSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CurNanoSecPerSample.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.CurNanoSecPerSample.ForeColor = System.Drawing.Color.Black
        Me.CurNanoSecPerSample.Location = New System.Drawing.Point(118, 8)
        Me.CurNanoSecPerSample.ReadOnly = True
        Me.CurNanoSecPerSample.Size = New System.Drawing.Size(64, 18)
        '
        'Label26
        '
        Me.Label26.Enabled = False
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(121, 60)
        Me.Label26.Size = New System.Drawing.Size(69, 13)
        Me.Label26.Text = "clock/sample"
        '
        'Label18
        '
        Me.Label18.Enabled = False
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(4, 12)
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.Text = "Fsample"
        '
        'Label28
        '
        Me.Label28.Enabled = False
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(212, 16)
        Me.Label28.Size = New System.Drawing.Size(19, 13)
        Me.Label28.Text = "s/d"
        '
        'Label17
        '
        Me.Label17.Enabled = False
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(55, 60)
        Me.Label17.Size = New System.Drawing.Size(19, 13)
        Me.Label17.Text = "ps"
        '
        'ClockPerSampleCur
        '
        Me.ClockPerSampleCur.BackColor = System.Drawing.Color.White
        Me.ClockPerSampleCur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockPerSampleCur.ForeColor = System.Drawing.Color.Black
        Me.ClockPerSampleCur.Location = New System.Drawing.Point(74, 52)
        Me.ClockPerSampleCur.Size = New System.Drawing.Size(45, 18)
        '
        'ClockPeriodMCUcur
        '
        Me.ClockPeriodMCUcur.BackColor = System.Drawing.Color.White
        Me.ClockPeriodMCUcur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockPeriodMCUcur.ForeColor = System.Drawing.Color.Black
        Me.ClockPeriodMCUcur.Location = New System.Drawing.Point(7, 52)
        Me.ClockPeriodMCUcur.Size = New System.Drawing.Size(45, 18)
        '
        'ClockUpdate
        '
        Me.ClockUpdate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ClockUpdate.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ClockUpdate.ForeColor = System.Drawing.Color.Black
        Me.ClockUpdate.Location = New System.Drawing.Point(195, 55)
        Me.ClockUpdate.Size = New System.Drawing.Size(38, 18)
        Me.ClockUpdate.Text = "Update"
        '
        'SamplingSetupPage
        '
        Me.SamplingSetupPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.SamplingSetupPage.Controls.Add(Me.Panel4)
        Me.SamplingSetupPage.Controls.Add(Me.EnableRIS)
        Me.SamplingSetupPage.Controls.Add(Me.TimeDivExpCur)
        Me.SamplingSetupPage.Controls.Add(Me.Label27)
        Me.SamplingSetupPage.Controls.Add(Me.TimeDivValCur)
        Me.SamplingSetupPage.Controls.Add(Me.FineTimeDivSetKey)
        Me.SamplingSetupPage.Controls.Add(Me.RisAveragesPeaks)
        Me.SamplingSetupPage.Controls.Add(Me.RealtmDraw)
        Me.SamplingSetupPage.Location = New System.Drawing.Point(0, 0)
        Me.SamplingSetupPage.Size = New System.Drawing.Size(230, 83)
        Me.SamplingSetupPage.Text = "SmpStp"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Silver
        Me.Panel4.Location = New System.Drawing.Point(9, 40)
        Me.Panel4.Size = New System.Drawing.Size(223, 2)
        '
        'TimeDivExpCur
        '
        Me.TimeDivExpCur.BackColor = System.Drawing.Color.White
        Me.TimeDivExpCur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TimeDivExpCur.ForeColor = System.Drawing.Color.Black
        Me.TimeDivExpCur.Items.Add("ns/div")
        Me.TimeDivExpCur.Items.Add("us/div")
    End Sub


End Class
