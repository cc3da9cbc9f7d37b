Partial Class mainwin
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeDisplayTabs()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainwin))
        '
        'PictureBoxRFL
        '
        Me.PictureBoxRFL.Image = CType(resources.GetObject("PictureBoxRFL.Image"), System.Drawing.Image)
        Me.PictureBoxRFL.Location = New System.Drawing.Point(205, 59)
        Me.PictureBoxRFL.Size = New System.Drawing.Size(7, 9)
        Me.PictureBoxRFL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxRFL.Visible = False
        '
        'PictureBoxFL
        '
        Me.PictureBoxFL.Image = CType(resources.GetObject("PictureBoxFL.Image"), System.Drawing.Image)
        Me.PictureBoxFL.Location = New System.Drawing.Point(205, 90)
        Me.PictureBoxFL.Size = New System.Drawing.Size(7, 9)
        Me.PictureBoxFL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxFL.Visible = False
        '
        'PictureBoxRL
        '
        Me.PictureBoxRL.Image = CType(resources.GetObject("PictureBoxRL.Image"), System.Drawing.Image)
        Me.PictureBoxRL.Location = New System.Drawing.Point(205, 75)
        Me.PictureBoxRL.Size = New System.Drawing.Size(7, 9)
        Me.PictureBoxRL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxRL.Visible = False
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 1024
        Me.VScroll1.Location = New System.Drawing.Point(227, 15)
        Me.VScroll1.Maximum = 11200
        Me.VScroll1.Size = New System.Drawing.Size(13, 147)
        Me.VScroll1.SmallChange = 128
        Me.VScroll1.Value = 4096
        '
        'VertZoomButton
        '
        Me.VertZoomButton.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.VertZoomButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.VertZoomButton.ForeColor = System.Drawing.Color.Black
        Me.VertZoomButton.Location = New System.Drawing.Point(0, 0)
        Me.VertZoomButton.Size = New System.Drawing.Size(27, 13)
        Me.VertZoomButton.Text = "1x"
        '
        'HorZoomButton
        '
        Me.HorZoomButton.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.HorZoomButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.HorZoomButton.ForeColor = System.Drawing.Color.Black
        Me.HorZoomButton.Location = New System.Drawing.Point(29, 0)
        Me.HorZoomButton.Size = New System.Drawing.Size(27, 13)
        Me.HorZoomButton.Text = "1x"
        '
        'ModeTransparant
        '
        Me.ModeTransparant.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ModeTransparant.ForeColor = System.Drawing.Color.White
        Me.ModeTransparant.Location = New System.Drawing.Point(75, 14)
        Me.ModeTransparant.Size = New System.Drawing.Size(27, 9)
        Me.ModeTransparant.Text = "mode"
        '
        'NoTriggerTransparant
        '
        Me.NoTriggerTransparant.BackColor = System.Drawing.Color.Transparent
        Me.NoTriggerTransparant.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.NoTriggerTransparant.ForeColor = System.Drawing.Color.Red
        Me.NoTriggerTransparant.Location = New System.Drawing.Point(86, 161)
        Me.NoTriggerTransparant.Size = New System.Drawing.Size(75, 13)
        Me.NoTriggerTransparant.Text = "No trigger!"
        Me.NoTriggerTransparant.Visible = False
        '
        'TrigIndHor
        '
        Me.TrigIndHor.Image = CType(resources.GetObject("TrigIndHor.Image"), System.Drawing.Image)
        Me.TrigIndHor.Location = New System.Drawing.Point(108, 20)
        Me.TrigIndHor.Size = New System.Drawing.Size(7, 9)
        Me.TrigIndHor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TrigIndHor.Visible = False
        '
        'Ch1Transparant
        '
        Me.Ch1Transparant.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Ch1Transparant.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Ch1Transparant.Location = New System.Drawing.Point(117, 14)
        Me.Ch1Transparant.Size = New System.Drawing.Size(36, 9)
        Me.Ch1Transparant.Text = "CH"
        '
        'Ch1InterpTransparant
        '
        Me.Ch1InterpTransparant.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Ch1InterpTransparant.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Ch1InterpTransparant.Location = New System.Drawing.Point(159, 14)
        Me.Ch1InterpTransparant.Size = New System.Drawing.Size(22, 9)
        Me.Ch1InterpTransparant.Text = "No"
        '
        'RISmodeTransparant
        '
        Me.RISmodeTransparant.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.RISmodeTransparant.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RISmodeTransparant.Location = New System.Drawing.Point(44, 14)
        Me.RISmodeTransparant.Size = New System.Drawing.Size(25, 9)
        Me.RISmodeTransparant.Text = "RIS"
        '
        'TreeView1
        '
        Me.TreeView1.Indent = 20
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Size = New System.Drawing.Size(200, 200)
        '
        'LineTrig1
        '
        Me.LineTrig1.BackColor = System.Drawing.Color.Maroon
        Me.LineTrig1.Location = New System.Drawing.Point(33, 41)
        Me.LineTrig1.Size = New System.Drawing.Size(192, 1)
        '
        'BackForCHtab
        '
        Me.BackForCHtab.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BackForCHtab.Controls.Add(Me.CHtab)
        Me.BackForCHtab.Location = New System.Drawing.Point(243, 0)
        Me.BackForCHtab.Size = New System.Drawing.Size(266, 131)
        Me.BackForCHtab.Visible = False
        '
        'CHtab
        '
        Me.CHtab.Controls.Add(Me.DispPage)
        Me.CHtab.Controls.Add(Me.ViewPage)
        Me.CHtab.Controls.Add(Me.PlotPage)
        Me.CHtab.Controls.Add(Me.NormAvgPage)
        Me.CHtab.Controls.Add(Me.PeakPage)
        Me.CHtab.Controls.Add(Me.MemoPage)
        Me.CHtab.Location = New System.Drawing.Point(9, 12)
        Me.CHtab.SelectedIndex = 0
        Me.CHtab.Size = New System.Drawing.Size(238, 109)
        '
        'DispPage
        '
        Me.DispPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DispPage.Controls.Add(Me.AutoPowerOFF)
        Me.DispPage.Controls.Add(Me.AutoDim)
        Me.DispPage.Controls.Add(Me.GridFore)
        Me.DispPage.Controls.Add(Me.GridColorKey)
        Me.DispPage.Controls.Add(Me.BackColorKey)
        Me.DispPage.Controls.Add(Me.LargeDispl)
        Me.DispPage.Controls.Add(Me.Label69)
        Me.DispPage.Controls.Add(Me.Hdiv)
        Me.DispPage.Controls.Add(Me.Label68)
        Me.DispPage.Controls.Add(Me.GridVisible)
        Me.DispPage.Location = New System.Drawing.Point(0, 0)
        Me.DispPage.Size = New System.Drawing.Size(238, 86)
        Me.DispPage.Text = "Displ"
        '
        'AutoPowerOFF
        '
        Me.AutoPowerOFF.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.AutoPowerOFF.ForeColor = System.Drawing.Color.Black
        Me.AutoPowerOFF.Location = New System.Drawing.Point(66, 64)
        Me.AutoPowerOFF.Size = New System.Drawing.Size(81, 19)
        Me.AutoPowerOFF.Text = "PowerOFF"
        '
        'AutoDim
        '
        Me.AutoDim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.AutoDim.ForeColor = System.Drawing.Color.Black
        Me.AutoDim.Location = New System.Drawing.Point(7, 64)
        Me.AutoDim.Size = New System.Drawing.Size(53, 19)
        Me.AutoDim.Text = "Dim"
        '
        'GridFore
        '
        Me.GridFore.Checked = True
        Me.GridFore.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GridFore.ForeColor = System.Drawing.Color.Black
        Me.GridFore.Location = New System.Drawing.Point(128, 39)
        Me.GridFore.Size = New System.Drawing.Size(76, 17)
        Me.GridFore.Text = "Fore grid"
        '
        'GridColorKey
        '
        Me.GridColorKey.ForeColor = System.Drawing.Color.Black
        Me.GridColorKey.Location = New System.Drawing.Point(71, 39)
        Me.GridColorKey.Size = New System.Drawing.Size(45, 18)
        Me.GridColorKey.Text = "Color"
        '
        'BackColorKey
        '
        Me.BackColorKey.ForeColor = System.Drawing.Color.Black
        Me.BackColorKey.Location = New System.Drawing.Point(71, 12)
        Me.BackColorKey.Size = New System.Drawing.Size(45, 18)
        Me.BackColorKey.Text = "Color"
        '
        'LargeDispl
        '
        Me.LargeDispl.Checked = True
        Me.LargeDispl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LargeDispl.ForeColor = System.Drawing.Color.Black
        Me.LargeDispl.Location = New System.Drawing.Point(127, 11)
        Me.LargeDispl.Size = New System.Drawing.Size(95, 17)
        Me.LargeDispl.Text = "Large displ"
        '
        'Label69
        '
        Me.Label69.Enabled = False
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label69.ForeColor = System.Drawing.Color.Black
        Me.Label69.Location = New System.Drawing.Point(156, 66)
        Me.Label69.Size = New System.Drawing.Size(33, 13)
        Me.Label69.Text = "H.div"
        '
        'Hdiv
        '
        Me.Hdiv.BackColor = System.Drawing.Color.White
        Me.Hdiv.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Hdiv.ForeColor = System.Drawing.Color.Black
        Me.Hdiv.Items.Add("6")
        Me.Hdiv.Items.Add("7")
        Me.Hdiv.Items.Add("8")
        Me.Hdiv.Items.Add("9")
        Me.Hdiv.Items.Add("10")
        Me.Hdiv.Items.Add("11")
        Me.Hdiv.Items.Add("12")
        Me.Hdiv.Items.Add("13")
        Me.Hdiv.Items.Add("14")
        Me.Hdiv.Items.Add("15")
        Me.Hdiv.Location = New System.Drawing.Point(195, 62)
        Me.Hdiv.Size = New System.Drawing.Size(36, 19)
        '
        'Label68
        '
        Me.Label68.Enabled = False
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label68.ForeColor = System.Drawing.Color.Black
        Me.Label68.Location = New System.Drawing.Point(10, 13)
        Me.Label68.Size = New System.Drawing.Size(60, 13)
        Me.Label68.Text = "Backplane"
        '
        'GridVisible
        '
        Me.GridVisible.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.GridVisible.ForeColor = System.Drawing.Color.Black
        Me.GridVisible.Location = New System.Drawing.Point(7, 38)
        Me.GridVisible.Size = New System.Drawing.Size(53, 19)
        Me.GridVisible.Text = "Grid"
        '
        'ViewPage
        '
        Me.ViewPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ViewPage.Controls.Add(Me.FPSlabel)
        Me.ViewPage.Controls.Add(Me.NoTriggerMsg)
        Me.ViewPage.Controls.Add(Me.Label56)
        Me.ViewPage.Controls.Add(Me.DispShowTime)
        Me.ViewPage.Controls.Add(Me.Label65)
        Me.ViewPage.Controls.Add(Me.DividerMenu1)
        Me.ViewPage.Controls.Add(Me.SyncroLine)
        Me.ViewPage.Controls.Add(Me.Label64)
        Me.ViewPage.Controls.Add(Me.Label63)
        Me.ViewPage.Location = New System.Drawing.Point(0, 0)
        Me.ViewPage.Size = New System.Drawing.Size(230, 83)
        Me.ViewPage.Text = "View"
        '
        'FPSlabel
        '
        Me.FPSlabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FPSlabel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.FPSlabel.ForeColor = System.Drawing.Color.Black
        Me.FPSlabel.Location = New System.Drawing.Point(192, 5)
        Me.FPSlabel.ReadOnly = True
        Me.FPSlabel.Size = New System.Drawing.Size(44, 18)
        '
        'NoTriggerMsg
        '
        Me.NoTriggerMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.NoTriggerMsg.Checked = True
        Me.NoTriggerMsg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NoTriggerMsg.ForeColor = System.Drawing.Color.Black
        Me.NoTriggerMsg.Location = New System.Drawing.Point(4, 34)
        Me.NoTriggerMsg.Size = New System.Drawing.Size(130, 14)
        Me.NoTriggerMsg.Text = """No trigger"" transp"
        '
        'Label56
        '
        Me.Label56.Enabled = False
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(163, 11)
        Me.Label56.Size = New System.Drawing.Size(31, 13)
        Me.Label56.Text = "FPS"
        '
        'DispShowTime
        '
        Me.DispShowTime.BackColor = System.Drawing.Color.White
        Me.DispShowTime.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.DispShowTime.ForeColor = System.Drawing.Color.Black
        Me.DispShowTime.Items.Add("5")
        Me.DispShowTime.Items.Add("10")
        Me.DispShowTime.Items.Add("15")
        Me.DispShowTime.Items.Add("20")
        Me.DispShowTime.Items.Add("25")
        Me.DispShowTime.Items.Add("30")
        Me.DispShowTime.Items.Add("40")
        Me.DispShowTime.Items.Add("50")
        Me.DispShowTime.Items.Add("70")
        Me.DispShowTime.Items.Add("100")
        Me.DispShowTime.Items.Add("150")
        Me.DispShowTime.Items.Add("250")
        Me.DispShowTime.Items.Add("500")
        Me.DispShowTime.Items.Add("1000")
        Me.DispShowTime.Items.Add("2000")
        Me.DispShowTime.Items.Add("5000")
        Me.DispShowTime.Location = New System.Drawing.Point(67, 7)
        Me.DispShowTime.Size = New System.Drawing.Size(46, 17)
        '
        'Label65
        '
        Me.Label65.Enabled = False
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(118, 11)
        Me.Label65.Size = New System.Drawing.Size(26, 13)
        Me.Label65.Text = "ms"
        '
        'DividerMenu1
        '
        Me.DividerMenu1.BackColor = System.Drawing.Color.White
        Me.DividerMenu1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DividerMenu1.ForeColor = System.Drawing.Color.Black
        Me.DividerMenu1.Items.Add("1x")
        Me.DividerMenu1.Items.Add("3x")
        Me.DividerMenu1.Items.Add("10x")
        Me.DividerMenu1.Items.Add("30x")
        Me.DividerMenu1.Items.Add("100x")
        Me.DividerMenu1.Items.Add("300x")
        Me.DividerMenu1.Items.Add("1000x")
        Me.DividerMenu1.Location = New System.Drawing.Point(140, 58)
        Me.DividerMenu1.Size = New System.Drawing.Size(52, 19)
        '
        'SyncroLine
        '
        Me.SyncroLine.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.SyncroLine.ForeColor = System.Drawing.Color.Black
        Me.SyncroLine.Location = New System.Drawing.Point(140, 30)
        Me.SyncroLine.Size = New System.Drawing.Size(95, 19)
        Me.SyncroLine.Text = "Trigger lines"
        '
        'Label64
        '
        Me.Label64.Enabled = False
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 11)
        Me.Label64.Size = New System.Drawing.Size(66, 13)
        Me.Label64.Text = "Show time"
        '
        'Label63
        '
        Me.Label63.Enabled = False
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(7, 61)
        Me.Label63.Size = New System.Drawing.Size(130, 13)
        Me.Label63.Text = "Probe (external divider)"
        '
        'PlotPage
        '
        Me.PlotPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PlotPage.Controls.Add(Me.CLRbyNoTriggerOccurs)
        Me.PlotPage.Controls.Add(Me.CLRbyKeyStart)
        Me.PlotPage.Controls.Add(Me.ParallPlotEn)
        Me.PlotPage.Controls.Add(Me.PlotSpeed1)
        Me.PlotPage.Controls.Add(Me.RePlotShowTime)
        Me.PlotPage.Controls.Add(Me.Label55)
        Me.PlotPage.Location = New System.Drawing.Point(0, 0)
        Me.PlotPage.Size = New System.Drawing.Size(230, 83)
        Me.PlotPage.Text = "Plot"
        '
        'CLRbyNoTriggerOccurs
        '
        Me.CLRbyNoTriggerOccurs.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CLRbyNoTriggerOccurs.ForeColor = System.Drawing.Color.Black
        Me.CLRbyNoTriggerOccurs.Location = New System.Drawing.Point(109, 36)
        Me.CLRbyNoTriggerOccurs.Size = New System.Drawing.Size(118, 19)
        Me.CLRbyNoTriggerOccurs.Text = "CLR if NoTrigger"
        '
        'CLRbyKeyStart
        '
        Me.CLRbyKeyStart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CLRbyKeyStart.ForeColor = System.Drawing.Color.Black
        Me.CLRbyKeyStart.Location = New System.Drawing.Point(7, 36)
        Me.CLRbyKeyStart.Size = New System.Drawing.Size(96, 19)
        Me.CLRbyKeyStart.Text = "CLR by Start"
        '
        'ParallPlotEn
        '
        Me.ParallPlotEn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ParallPlotEn.ForeColor = System.Drawing.Color.Black
        Me.ParallPlotEn.Location = New System.Drawing.Point(6, 59)
        Me.ParallPlotEn.Size = New System.Drawing.Size(136, 19)
        Me.ParallPlotEn.Text = "ROLL enable, re-plot: "
        '
        'PlotSpeed1
        '
        Me.PlotSpeed1.BackColor = System.Drawing.Color.White
        Me.PlotSpeed1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.PlotSpeed1.ForeColor = System.Drawing.Color.Black
        Me.PlotSpeed1.Items.Add("Draft")
        Me.PlotSpeed1.Items.Add("Low")
        Me.PlotSpeed1.Items.Add("Mid")
        Me.PlotSpeed1.Items.Add("High")
        Me.PlotSpeed1.Location = New System.Drawing.Point(53, 6)
        Me.PlotSpeed1.Size = New System.Drawing.Size(58, 19)
        '
        'RePlotShowTime
        '
        Me.RePlotShowTime.BackColor = System.Drawing.Color.White
        Me.RePlotShowTime.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.RePlotShowTime.ForeColor = System.Drawing.Color.Black
        Me.RePlotShowTime.Items.Add("None")
        Me.RePlotShowTime.Items.Add("100 ms")
        Me.RePlotShowTime.Items.Add("200 ms")
        Me.RePlotShowTime.Items.Add("500 ms")
        Me.RePlotShowTime.Items.Add("1000 ms")
        Me.RePlotShowTime.Items.Add("2000 ms")
        Me.RePlotShowTime.Location = New System.Drawing.Point(143, 59)
        Me.RePlotShowTime.Size = New System.Drawing.Size(48, 19)
        '
        'Label55
        '
        Me.Label55.Enabled = False
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label55.ForeColor = System.Drawing.Color.Black
        Me.Label55.Location = New System.Drawing.Point(5, 9)
        Me.Label55.Size = New System.Drawing.Size(42, 13)
        Me.Label55.Text = "Quality"
        '
        'NormAvgPage
        '
        Me.NormAvgPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.NormAvgPage.Controls.Add(Me.LineWidth1)
        Me.NormAvgPage.Controls.Add(Me.Label59)
        Me.NormAvgPage.Controls.Add(Me.Label58)
        Me.NormAvgPage.Controls.Add(Me.Label57)
        Me.NormAvgPage.Controls.Add(Me.VarBrightLine1)
        Me.NormAvgPage.Controls.Add(Me.InterPoint1)
        Me.NormAvgPage.Controls.Add(Me.Interpol1)
        Me.NormAvgPage.Controls.Add(Me.ColorPset1)
        Me.NormAvgPage.Controls.Add(Me.PeakDecimation1)
        Me.NormAvgPage.Controls.Add(Me.AvgDecimation1)
        Me.NormAvgPage.Controls.Add(Me.PsetPlot1)
        Me.NormAvgPage.Controls.Add(Me.ColorLine1)
        Me.NormAvgPage.Controls.Add(Me.LinePlot1)
        Me.NormAvgPage.Location = New System.Drawing.Point(0, 0)
        Me.NormAvgPage.Size = New System.Drawing.Size(230, 83)
        Me.NormAvgPage.Text = "Norm/Avg/HiRes"
        '
        'LineWidth1
        '
        Me.LineWidth1.BackColor = System.Drawing.Color.White
        Me.LineWidth1.ForeColor = System.Drawing.Color.Black
        Me.LineWidth1.Location = New System.Drawing.Point(193, 23)
        Me.LineWidth1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.LineWidth1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LineWidth1.Size = New System.Drawing.Size(39, 22)
        Me.LineWidth1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label59
        '
        Me.Label59.Enabled = False
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(152, 67)
        Me.Label59.Size = New System.Drawing.Size(35, 13)
        Me.Label59.Text = "points"
        '
        'Label58
        '
        Me.Label58.Enabled = False
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(5, 67)
        Me.Label58.Size = New System.Drawing.Size(73, 13)
        Me.Label58.Text = "Interpolation"
        '
        'Label57
        '
        Me.Label57.Enabled = False
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(158, 30)
        Me.Label57.Size = New System.Drawing.Size(34, 13)
        Me.Label57.Text = "width"
        '
        'VarBrightLine1
        '
        Me.VarBrightLine1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.VarBrightLine1.ForeColor = System.Drawing.Color.Black
        Me.VarBrightLine1.Location = New System.Drawing.Point(159, 3)
        Me.VarBrightLine1.Size = New System.Drawing.Size(74, 19)
        Me.VarBrightLine1.Text = "Var.brghnss"
        '
        'InterPoint1
        '
        Me.InterPoint1.BackColor = System.Drawing.Color.White
        Me.InterPoint1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.InterPoint1.ForeColor = System.Drawing.Color.Black
        Me.InterPoint1.Items.Add("2")
        Me.InterPoint1.Items.Add("4")
        Me.InterPoint1.Items.Add("8")
        Me.InterPoint1.Items.Add("16")
        Me.InterPoint1.Items.Add("32")
        Me.InterPoint1.Items.Add("64")
        Me.InterPoint1.Items.Add("128")
        Me.InterPoint1.Items.Add("256")
        Me.InterPoint1.Location = New System.Drawing.Point(194, 64)
        Me.InterPoint1.Size = New System.Drawing.Size(39, 19)
        '
        'Interpol1
        '
        Me.Interpol1.BackColor = System.Drawing.Color.White
        Me.Interpol1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Interpol1.ForeColor = System.Drawing.Color.Black
        Me.Interpol1.Items.Add("None")
        Me.Interpol1.Items.Add("Line")
        Me.Interpol1.Items.Add("Sin(x)/x")
        Me.Interpol1.Items.Add("Lanczos")
        Me.Interpol1.Items.Add("Lagrange")
        Me.Interpol1.Location = New System.Drawing.Point(78, 64)
        Me.Interpol1.Size = New System.Drawing.Size(68, 19)
        '
        'ColorPset1
        '
        Me.ColorPset1.BackColor = System.Drawing.Color.White
        Me.ColorPset1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ColorPset1.ForeColor = System.Drawing.Color.Black
        Me.ColorPset1.Items.Add("Black")
        Me.ColorPset1.Items.Add("Red")
        Me.ColorPset1.Items.Add("Green")
        Me.ColorPset1.Items.Add("Yellow")
        Me.ColorPset1.Items.Add("Blue")
        Me.ColorPset1.Items.Add("Magenta")
        Me.ColorPset1.Items.Add("Cyan")
        Me.ColorPset1.Items.Add("White")
        Me.ColorPset1.Location = New System.Drawing.Point(64, 24)
        Me.ColorPset1.Size = New System.Drawing.Size(79, 19)
        '
        'PeakDecimation1
        '
        Me.PeakDecimation1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.PeakDecimation1.ForeColor = System.Drawing.Color.Black
        Me.PeakDecimation1.Location = New System.Drawing.Point(3, 46)
        Me.PeakDecimation1.Size = New System.Drawing.Size(110, 19)
        Me.PeakDecimation1.Text = "Peak decimation"
        '
        'PsetPlot1
        '
        Me.PsetPlot1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.PsetPlot1.ForeColor = System.Drawing.Color.Black
        Me.PsetPlot1.Location = New System.Drawing.Point(3, 25)
        Me.PsetPlot1.Size = New System.Drawing.Size(66, 19)
        Me.PsetPlot1.Text = "Point"
        '
        'ColorLine1
        '
        Me.ColorLine1.BackColor = System.Drawing.Color.White
        Me.ColorLine1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ColorLine1.ForeColor = System.Drawing.Color.Black
        Me.ColorLine1.Items.Add("Black")
        Me.ColorLine1.Items.Add("Red")
        Me.ColorLine1.Items.Add("Green")
        Me.ColorLine1.Items.Add("Yellow")
        Me.ColorLine1.Items.Add("Blue")
        Me.ColorLine1.Items.Add("Magenta")
        Me.ColorLine1.Items.Add("Cyan")
        Me.ColorLine1.Items.Add("White")
        Me.ColorLine1.Location = New System.Drawing.Point(64, 1)
        Me.ColorLine1.Size = New System.Drawing.Size(79, 19)
        '
        'LinePlot1
        '
        Me.LinePlot1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LinePlot1.ForeColor = System.Drawing.Color.Black
        Me.LinePlot1.Location = New System.Drawing.Point(3, 3)
        Me.LinePlot1.Size = New System.Drawing.Size(66, 19)
        Me.LinePlot1.Text = "Vector"
        '
        'PeakPage
        '
        Me.PeakPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PeakPage.Controls.Add(Me.PeakWidth1)
        Me.PeakPage.Controls.Add(Me.Label60)
        Me.PeakPage.Controls.Add(Me.Label62)
        Me.PeakPage.Controls.Add(Me.Label61)
        Me.PeakPage.Controls.Add(Me.Pinterpol1)
        Me.PeakPage.Controls.Add(Me.ColorPeak1)
        Me.PeakPage.Location = New System.Drawing.Point(0, 0)
        Me.PeakPage.Size = New System.Drawing.Size(230, 83)
        Me.PeakPage.Text = "Peak"
        '
        'PeakWidth1
        '
        Me.PeakWidth1.BackColor = System.Drawing.Color.White
        Me.PeakWidth1.ForeColor = System.Drawing.Color.Black
        Me.PeakWidth1.Location = New System.Drawing.Point(187, 5)
        Me.PeakWidth1.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PeakWidth1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PeakWidth1.Size = New System.Drawing.Size(40, 22)
        Me.PeakWidth1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label60
        '
        Me.Label60.Enabled = False
        Me.Label60.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(12, 41)
        Me.Label60.Size = New System.Drawing.Size(73, 13)
        Me.Label60.Text = "Interpolation"
        '
        'Label62
        '
        Me.Label62.Enabled = False
        Me.Label62.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label62.ForeColor = System.Drawing.Color.Black
        Me.Label62.Location = New System.Drawing.Point(12, 11)
        Me.Label62.Size = New System.Drawing.Size(34, 13)
        Me.Label62.Text = "Color"
        '
        'Label61
        '
        Me.Label61.Enabled = False
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(145, 11)
        Me.Label61.Size = New System.Drawing.Size(34, 13)
        Me.Label61.Text = "width"
        '
        'Pinterpol1
        '
        Me.Pinterpol1.BackColor = System.Drawing.Color.White
        Me.Pinterpol1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Pinterpol1.ForeColor = System.Drawing.Color.Black
        Me.Pinterpol1.Items.Add("CopyMin")
        Me.Pinterpol1.Items.Add("LineMax")
        Me.Pinterpol1.Location = New System.Drawing.Point(87, 37)
        Me.Pinterpol1.Size = New System.Drawing.Size(68, 19)
        '
        'ColorPeak1
        '
        Me.ColorPeak1.BackColor = System.Drawing.Color.White
        Me.ColorPeak1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ColorPeak1.ForeColor = System.Drawing.Color.Black
        Me.ColorPeak1.Items.Add("Black")
        Me.ColorPeak1.Items.Add("Red")
        Me.ColorPeak1.Items.Add("Green")
        Me.ColorPeak1.Items.Add("Yellow")
        Me.ColorPeak1.Items.Add("Blue")
        Me.ColorPeak1.Items.Add("Magenta")
        Me.ColorPeak1.Items.Add("Cyan")
        Me.ColorPeak1.Items.Add("White")
        Me.ColorPeak1.Location = New System.Drawing.Point(55, 8)
        Me.ColorPeak1.Size = New System.Drawing.Size(73, 19)
        '
        'MemoPage
        '
        Me.MemoPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.MemoPage.Controls.Add(Me.Label76)
        Me.MemoPage.Controls.Add(Me.MemoDepth1)
        Me.MemoPage.Controls.Add(Me.Label75)
        Me.MemoPage.Controls.Add(Me.Emphasize1)
        Me.MemoPage.Controls.Add(Me.InvertColorIntenc1)
        Me.MemoPage.Controls.Add(Me.Label74)
        Me.MemoPage.Controls.Add(Me.Label73)
        Me.MemoPage.Controls.Add(Me.AcqPerPlot1)
        Me.MemoPage.Controls.Add(Me.LeaveSingle1)
        Me.MemoPage.Location = New System.Drawing.Point(0, 0)
        Me.MemoPage.Size = New System.Drawing.Size(230, 83)
        Me.MemoPage.Text = "Memo"
        '
        'Label76
        '
        Me.Label76.Enabled = False
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(7, 11)
        Me.Label76.Size = New System.Drawing.Size(58, 13)
        Me.Label76.Text = "Time Depth"
        '
        'MemoDepth1
        '
        Me.MemoDepth1.BackColor = System.Drawing.Color.White
        Me.MemoDepth1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.MemoDepth1.ForeColor = System.Drawing.Color.Black
        Me.MemoDepth1.Items.Add("Infinite")
        Me.MemoDepth1.Items.Add("2 (fast)")
        Me.MemoDepth1.Items.Add("4")
        Me.MemoDepth1.Items.Add("8")
        Me.MemoDepth1.Items.Add("16")
        Me.MemoDepth1.Items.Add("32")
        Me.MemoDepth1.Items.Add("64 ")
        Me.MemoDepth1.Items.Add("128 (slow)")
        Me.MemoDepth1.Location = New System.Drawing.Point(69, 7)
        Me.MemoDepth1.Size = New System.Drawing.Size(42, 19)
        '
        'Label75
        '
        Me.Label75.Enabled = False
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(6, 40)
        Me.Label75.Size = New System.Drawing.Size(58, 13)
        Me.Label75.Text = "Emphasize"
        '
        'Emphasize1
        '
        Me.Emphasize1.BackColor = System.Drawing.Color.White
        Me.Emphasize1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Emphasize1.ForeColor = System.Drawing.Color.Black
        Me.Emphasize1.Items.Add("0%")
        Me.Emphasize1.Items.Add("20%")
        Me.Emphasize1.Items.Add("40%")
        Me.Emphasize1.Items.Add("60%")
        Me.Emphasize1.Items.Add("80%")
        Me.Emphasize1.Items.Add("100%")
        Me.Emphasize1.Location = New System.Drawing.Point(69, 36)
        Me.Emphasize1.Size = New System.Drawing.Size(42, 19)
        '
        'InvertColorIntenc1
        '
        Me.InvertColorIntenc1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.InvertColorIntenc1.ForeColor = System.Drawing.Color.Black
        Me.InvertColorIntenc1.Location = New System.Drawing.Point(127, 36)
        Me.InvertColorIntenc1.Size = New System.Drawing.Size(75, 19)
        Me.InvertColorIntenc1.Text = "Inverted"
        '
        'Label74
        '
        Me.Label74.Enabled = False
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(117, 66)
        Me.Label74.Size = New System.Drawing.Size(41, 13)
        Me.Label74.Text = "frame"
        '
        'Label73
        '
        Me.Label73.Enabled = False
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(7, 66)
        Me.Label73.Size = New System.Drawing.Size(58, 13)
        Me.Label73.Text = "Show each"
        '
        'AcqPerPlot1
        '
        Me.AcqPerPlot1.BackColor = System.Drawing.Color.White
        Me.AcqPerPlot1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.AcqPerPlot1.ForeColor = System.Drawing.Color.Black
        Me.AcqPerPlot1.Items.Add("1")
        Me.AcqPerPlot1.Items.Add("2")
        Me.AcqPerPlot1.Items.Add("5")
        Me.AcqPerPlot1.Items.Add("10")
        Me.AcqPerPlot1.Items.Add("20")
        Me.AcqPerPlot1.Location = New System.Drawing.Point(69, 64)
        Me.AcqPerPlot1.Size = New System.Drawing.Size(42, 19)
        '
        'LeaveSingle1
        '
        Me.LeaveSingle1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LeaveSingle1.ForeColor = System.Drawing.Color.Black
        Me.LeaveSingle1.Location = New System.Drawing.Point(128, 10)
        Me.LeaveSingle1.Size = New System.Drawing.Size(98, 19)
        Me.LeaveSingle1.Text = "Leave Single"
        '
        'AvgDecimation1
        '
        Me.AvgDecimation1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.AvgDecimation1.ForeColor = System.Drawing.Color.Black
        Me.AvgDecimation1.Location = New System.Drawing.Point(115, 46)
        Me.AvgDecimation1.Size = New System.Drawing.Size(115, 19)
        Me.AvgDecimation1.Text = "Avg decimation"
        '
        'BackForDevTab
        '
        Me.BackForDevTab.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackForDevTab.Controls.Add(Me.DeviceTab)
        Me.BackForDevTab.Location = New System.Drawing.Point(243, 132)
        Me.BackForDevTab.Size = New System.Drawing.Size(267, 133)
        Me.BackForDevTab.Visible = False
        '
        'DeviceTab
        '
        Me.DeviceTab.Controls.Add(Me.VersionPage)
        Me.DeviceTab.Controls.Add(Me.ClockPage)
        Me.DeviceTab.Controls.Add(Me.MemoryPage)
        Me.DeviceTab.Controls.Add(Me.FsamplingPage)
        Me.DeviceTab.Controls.Add(Me.SamplingSetupPage)
        Me.DeviceTab.Controls.Add(Me.TriggerPage)
        Me.DeviceTab.Controls.Add(Me.CH1page)
        Me.DeviceTab.Controls.Add(Me.CalibrationPage)
        Me.DeviceTab.Controls.Add(Me.DelayPage)
        Me.DeviceTab.Location = New System.Drawing.Point(1, 12)
        Me.DeviceTab.SelectedIndex = 0
        Me.DeviceTab.Size = New System.Drawing.Size(238, 109)
        '
        'VersionPage
        '
        Me.VersionPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.VersionPage.Controls.Add(Me.Label34)
        Me.VersionPage.Controls.Add(Me.Label40)
        Me.VersionPage.Controls.Add(Me.Label33)
        Me.VersionPage.Controls.Add(Me.Label38)
        Me.VersionPage.Controls.Add(Me.DevProperty_TOv)
        Me.VersionPage.Controls.Add(Me.Label32)
        Me.VersionPage.Controls.Add(Me.DevClockMCUdef)
        Me.VersionPage.Controls.Add(Me.Label30)
        Me.VersionPage.Controls.Add(Me.DevProperty_TMh)
        Me.VersionPage.Controls.Add(Me.DevClockMCUmin)
    End Sub
End Class
