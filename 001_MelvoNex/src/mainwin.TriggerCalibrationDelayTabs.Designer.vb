Partial Public Class mainwin
    Inherits System.Windows.Forms.Form
    ' Windows Forms Designer generated code
    Private Sub InitializeTriggerCalibrationDelayTabs()


        Me.TimeDivExpCur.Items.Add("ms/div")
        Me.TimeDivExpCur.Items.Add("s/div")
        Me.TimeDivExpCur.Location = New System.Drawing.Point(135, 50)
        Me.TimeDivExpCur.Size = New System.Drawing.Size(49, 19)


        Me.Label27.Enabled = False
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(6, 54)
        Me.Label27.Size = New System.Drawing.Size(54, 16)
        Me.Label27.Text = "Fine T/div"
        ' 
        ' TimeDivValCur
        ' 
        Me.TimeDivValCur.BackColor = System.Drawing.Color.White
        Me.TimeDivValCur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TimeDivValCur.ForeColor = System.Drawing.Color.Black
        Me.TimeDivValCur.Location = New System.Drawing.Point(71, 51)
        Me.TimeDivValCur.Size = New System.Drawing.Size(58, 18)
        ' 
        ' FineTimeDivSetKey
        ' 
        Me.FineTimeDivSetKey.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.FineTimeDivSetKey.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.FineTimeDivSetKey.ForeColor = System.Drawing.Color.Black
        Me.FineTimeDivSetKey.Location = New System.Drawing.Point(194, 53)
        Me.FineTimeDivSetKey.Size = New System.Drawing.Size(38, 17)
        Me.FineTimeDivSetKey.Text = "Update"
        ' 
        ' RisAveragesPeaks
        ' 
        Me.RisAveragesPeaks.BackColor = System.Drawing.Color.White
        Me.RisAveragesPeaks.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.RisAveragesPeaks.ForeColor = System.Drawing.Color.Black
        Me.RisAveragesPeaks.Items.Add(" 1")
        Me.RisAveragesPeaks.Items.Add(" 2")
        Me.RisAveragesPeaks.Items.Add(" 4")
        Me.RisAveragesPeaks.Items.Add(" 8")
        Me.RisAveragesPeaks.Items.Add("16")
        Me.RisAveragesPeaks.Items.Add("32")
        Me.RisAveragesPeaks.Items.Add("64")
        Me.RisAveragesPeaks.Items.Add("128")
        Me.RisAveragesPeaks.Items.Add("255")
        Me.RisAveragesPeaks.Location = New System.Drawing.Point(192, 11)
        Me.RisAveragesPeaks.Size = New System.Drawing.Size(38, 19)
        ' 
        ' RealtmDraw
        ' 
        Me.RealtmDraw.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.RealtmDraw.ForeColor = System.Drawing.Color.Black
        Me.RealtmDraw.Location = New System.Drawing.Point(0, 11)
        Me.RealtmDraw.Size = New System.Drawing.Size(81, 20)
        Me.RealtmDraw.Text = "Slow RT tx"
        ' 
        ' TriggerPage
        ' 
        Me.TriggerPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TriggerPage.Controls.Add(Me.Panel7)
        Me.TriggerPage.Controls.Add(Me.Panel6)
        Me.TriggerPage.Controls.Add(Me.TrigWaitTimeNorm)
        Me.TriggerPage.Controls.Add(Me.TrigWaitTimeAuto)
        Me.TriggerPage.Controls.Add(Me.TWTnorm)
        Me.TriggerPage.Controls.Add(Me.TWTauto)
        Me.TriggerPage.Controls.Add(Me.CurTrigWaitTime)
        Me.TriggerPage.Controls.Add(Me.CurrentTriggerModeWin)
        Me.TriggerPage.Controls.Add(Me.Label52)
        Me.TriggerPage.Controls.Add(Me.Label51)
        Me.TriggerPage.Controls.Add(Me.Label16)
        Me.TriggerPage.Controls.Add(Me.Label15)
        Me.TriggerPage.Controls.Add(Me.Label54)
        Me.TriggerPage.Controls.Add(Me.Label53)
        Me.TriggerPage.Controls.Add(Me.Label14)
        Me.TriggerPage.Location = New System.Drawing.Point(0, 0)
        Me.TriggerPage.Size = New System.Drawing.Size(230, 83)
        Me.TriggerPage.Text = "Trig"
        ' 
        ' Panel7
        ' 
        Me.Panel7.BackColor = System.Drawing.Color.Silver
        Me.Panel7.Location = New System.Drawing.Point(121, 38)
        Me.Panel7.Size = New System.Drawing.Size(2, 45)
        ' 
        ' Panel6
        ' 
        Me.Panel6.BackColor = System.Drawing.Color.Silver
        Me.Panel6.Location = New System.Drawing.Point(9, 35)
        Me.Panel6.Size = New System.Drawing.Size(223, 2)
        ' 
        ' TrigWaitTimeNorm
        ' 
        Me.TrigWaitTimeNorm.LargeChange = 3
        Me.TrigWaitTimeNorm.Location = New System.Drawing.Point(127, 64)
        Me.TrigWaitTimeNorm.Maximum = 21
        Me.TrigWaitTimeNorm.Minimum = 1
        Me.TrigWaitTimeNorm.Size = New System.Drawing.Size(109, 19)
        Me.TrigWaitTimeNorm.Value = 12
        ' 
        ' TrigWaitTimeAuto
        ' 
        Me.TrigWaitTimeAuto.LargeChange = 3
        Me.TrigWaitTimeAuto.Location = New System.Drawing.Point(6, 64)
        Me.TrigWaitTimeAuto.Maximum = 21
        Me.TrigWaitTimeAuto.Minimum = 1
        Me.TrigWaitTimeAuto.Size = New System.Drawing.Size(109, 19)
        Me.TrigWaitTimeAuto.Value = 10
        ' 
        ' TWTnorm
        ' 
        Me.TWTnorm.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TWTnorm.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TWTnorm.ForeColor = System.Drawing.Color.Black
        Me.TWTnorm.Location = New System.Drawing.Point(166, 41)
        Me.TWTnorm.ReadOnly = True
        Me.TWTnorm.Size = New System.Drawing.Size(48, 19)
        ' 
        ' TWTauto
        ' 
        Me.TWTauto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TWTauto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TWTauto.ForeColor = System.Drawing.Color.Black
        Me.TWTauto.Location = New System.Drawing.Point(46, 41)
        Me.TWTauto.ReadOnly = True
        Me.TWTauto.Size = New System.Drawing.Size(48, 19)
        ' 
        ' CurTrigWaitTime
        ' 
        Me.CurTrigWaitTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CurTrigWaitTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CurTrigWaitTime.ForeColor = System.Drawing.Color.Black
        Me.CurTrigWaitTime.Location = New System.Drawing.Point(174, 7)
        Me.CurTrigWaitTime.ReadOnly = True
        Me.CurTrigWaitTime.Size = New System.Drawing.Size(48, 19)
        ' 
        ' CurrentTriggerModeWin
        ' 
        Me.CurrentTriggerModeWin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CurrentTriggerModeWin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CurrentTriggerModeWin.ForeColor = System.Drawing.Color.Black
        Me.CurrentTriggerModeWin.Location = New System.Drawing.Point(78, 7)
        Me.CurrentTriggerModeWin.ReadOnly = True
        Me.CurrentTriggerModeWin.Size = New System.Drawing.Size(65, 19)
        ' 
        ' Label52
        ' 
        Me.Label52.Enabled = False
        Me.Label52.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(98, 49)
        Me.Label52.Size = New System.Drawing.Size(18, 13)
        Me.Label52.Text = "ms"
        ' 
        ' Label51
        ' 
        Me.Label51.Enabled = False
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(217, 49)
        Me.Label51.Size = New System.Drawing.Size(18, 13)
        Me.Label51.Text = "ms"
        ' 
        ' Label16
        ' 
        Me.Label16.Enabled = False
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(220, 9)
        Me.Label16.Size = New System.Drawing.Size(18, 13)
        Me.Label16.Text = "ms"
        ' 
        ' Label15
        ' 
        Me.Label15.Enabled = False
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(144, 10)
        Me.Label15.Size = New System.Drawing.Size(30, 13)
        Me.Label15.Text = "time:"
        ' 
        ' Label54
        ' 
        Me.Label54.Enabled = False
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(131, 45)
        Me.Label54.Size = New System.Drawing.Size(36, 13)
        Me.Label54.Text = "Norm"
        ' 
        ' Label53
        ' 
        Me.Label53.Enabled = False
        Me.Label53.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(10, 45)
        Me.Label53.Size = New System.Drawing.Size(30, 13)
        Me.Label53.Text = "Auto"
        ' 
        ' Label14
        ' 
        Me.Label14.Enabled = False
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(1, 10)
        Me.Label14.Size = New System.Drawing.Size(79, 13)
        Me.Label14.Text = "Current mode:"
        ' 
        ' CH1page
        ' 
        Me.CH1page.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CH1page.Controls.Add(Me.TriggerCompensation1)
        Me.CH1page.Controls.Add(Me.TrigLev1)
        Me.CH1page.Controls.Add(Me.Offs1cur)
        Me.CH1page.Controls.Add(Me.Vdiv1cur)
        Me.CH1page.Controls.Add(Me.HysteresisR1)
        Me.CH1page.Controls.Add(Me.HysteresisF1)
        Me.CH1page.Controls.Add(Me.NIpeak1)
        Me.CH1page.Controls.Add(Me.Label9)
        Me.CH1page.Controls.Add(Me.Label12)
        Me.CH1page.Controls.Add(Me.Label13)
        Me.CH1page.Controls.Add(Me.Label11)
        Me.CH1page.Controls.Add(Me.Label10)
        Me.CH1page.Controls.Add(Me.Label8)
        Me.CH1page.Location = New System.Drawing.Point(0, 0)
        Me.CH1page.Size = New System.Drawing.Size(230, 83)
        Me.CH1page.Text = "CH"
        ' 
        ' TriggerCompensation1
        ' 
        Me.TriggerCompensation1.BackColor = System.Drawing.Color.White
        Me.TriggerCompensation1.ForeColor = System.Drawing.Color.Black
        Me.TriggerCompensation1.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TriggerCompensation1.Location = New System.Drawing.Point(70, 29)
        Me.TriggerCompensation1.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.TriggerCompensation1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TriggerCompensation1.Size = New System.Drawing.Size(55, 22)
        Me.TriggerCompensation1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        ' 
        ' TrigLev1
        ' 
        Me.TrigLev1.BackColor = System.Drawing.Color.White
        Me.TrigLev1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TrigLev1.ForeColor = System.Drawing.Color.Black
        Me.TrigLev1.Location = New System.Drawing.Point(203, 40)
        Me.TrigLev1.Size = New System.Drawing.Size(34, 18)
        ' 
        ' Offs1cur
        ' 
        Me.Offs1cur.BackColor = System.Drawing.Color.White
        Me.Offs1cur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Offs1cur.ForeColor = System.Drawing.Color.Black
        Me.Offs1cur.Location = New System.Drawing.Point(203, 21)
        Me.Offs1cur.Size = New System.Drawing.Size(34, 18)
        ' 
        ' Vdiv1cur
        ' 
        Me.Vdiv1cur.BackColor = System.Drawing.Color.White
        Me.Vdiv1cur.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Vdiv1cur.ForeColor = System.Drawing.Color.Black
        Me.Vdiv1cur.Location = New System.Drawing.Point(203, 1)
        Me.Vdiv1cur.Size = New System.Drawing.Size(34, 18)
        ' 
        ' HysteresisR1
        ' 
        Me.HysteresisR1.BackColor = System.Drawing.Color.White
        Me.HysteresisR1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.HysteresisR1.ForeColor = System.Drawing.Color.Black
        Me.HysteresisR1.Items.Add("no")
        Me.HysteresisR1.Items.Add("small")
        Me.HysteresisR1.Items.Add("mid")
        Me.HysteresisR1.Items.Add("large")
        Me.HysteresisR1.Location = New System.Drawing.Point(114, 66)
        Me.HysteresisR1.Size = New System.Drawing.Size(49, 19)
        ' 
        ' HysteresisF1
        ' 
        Me.HysteresisF1.BackColor = System.Drawing.Color.White
        Me.HysteresisF1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.HysteresisF1.ForeColor = System.Drawing.Color.Black
        Me.HysteresisF1.Items.Add("no")
        Me.HysteresisF1.Items.Add("small")
        Me.HysteresisF1.Items.Add("mid")
        Me.HysteresisF1.Items.Add("large")
        Me.HysteresisF1.Items.Add("")
        Me.HysteresisF1.Location = New System.Drawing.Point(185, 66)
        Me.HysteresisF1.Size = New System.Drawing.Size(49, 19)
        ' 
        ' NIpeak1
        ' 
        Me.NIpeak1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NIpeak1.ForeColor = System.Drawing.Color.Black
        Me.NIpeak1.Location = New System.Drawing.Point(3, 3)
        Me.NIpeak1.Size = New System.Drawing.Size(122, 20)
        Me.NIpeak1.Text = "Interlaced peakdet"
        ' 
        ' Label9
        ' 
        Me.Label9.Enabled = False
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(170, 71)
        Me.Label9.Size = New System.Drawing.Size(15, 12)
        Me.Label9.Text = "F:"
        ' 
        ' Label12
        ' 
        Me.Label12.Enabled = False
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(146, 43)
        Me.Label12.Size = New System.Drawing.Size(53, 13)
        Me.Label12.Text = "Trig.level"
        ' 
        ' Label13
        ' 
        Me.Label13.Enabled = False
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(6, 36)
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.Text = "Trig.delay"
        ' 
        ' Label11
        ' 
        Me.Label11.Enabled = False
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(160, 24)
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.Text = "Offset"
        ' 
        ' Label10
        ' 
        Me.Label10.Enabled = False
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(144, 4)
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.Text = "Sencitivity"
        ' 
        ' Label8
        ' 
        Me.Label8.Enabled = False
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(4, 70)
        Me.Label8.Size = New System.Drawing.Size(111, 12)
        Me.Label8.Text = "Trigger hysteresis  R:"
        ' 
        ' CalibrationPage
        ' 
        Me.CalibrationPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CalibrationPage.Controls.Add(Me.Panel1)
        Me.CalibrationPage.Controls.Add(Me.PeriodicCalibrInterval)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtStartDelay)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtRunPeriodic)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtRunAC)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtRunRIS)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtStartAC)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtStartRIS)
        Me.CalibrationPage.Controls.Add(Me.CalibrAtKeyStart)
        Me.CalibrationPage.Controls.Add(Me.Label3)
        Me.CalibrationPage.Controls.Add(Me.Label7)
        Me.CalibrationPage.Controls.Add(Me.Label5)
        Me.CalibrationPage.Controls.Add(Me.Label6)
        Me.CalibrationPage.Controls.Add(Me.Label4)
        Me.CalibrationPage.Controls.Add(Me.Label2)
        Me.CalibrationPage.Location = New System.Drawing.Point(0, 0)
        Me.CalibrationPage.Size = New System.Drawing.Size(230, 83)
        Me.CalibrationPage.Text = "Clb"
        ' 
        ' Panel1
        ' 
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(115, 4)
        Me.Panel1.Size = New System.Drawing.Size(3, 76)
        ' 
        ' PeriodicCalibrInterval
        ' 
        Me.PeriodicCalibrInterval.BackColor = System.Drawing.Color.White
        Me.PeriodicCalibrInterval.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.PeriodicCalibrInterval.ForeColor = System.Drawing.Color.Black
        Me.PeriodicCalibrInterval.Items.Add(" 5")
        Me.PeriodicCalibrInterval.Items.Add(" 10")
        Me.PeriodicCalibrInterval.Items.Add(" 20")
        Me.PeriodicCalibrInterval.Items.Add(" 50")
        Me.PeriodicCalibrInterval.Items.Add(" 100")
        Me.PeriodicCalibrInterval.Items.Add(" 200")
        Me.PeriodicCalibrInterval.Items.Add(" 500")
        Me.PeriodicCalibrInterval.Location = New System.Drawing.Point(166, 34)
        Me.PeriodicCalibrInterval.Size = New System.Drawing.Size(48, 19)
        ' 
        ' CalibrAtStartDelay
        ' 
        Me.CalibrAtStartDelay.BackColor = System.Drawing.Color.White
        Me.CalibrAtStartDelay.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtStartDelay.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtStartDelay.Items.Add("No")
        Me.CalibrAtStartDelay.Items.Add("0.5")
        Me.CalibrAtStartDelay.Items.Add(" 1")
        Me.CalibrAtStartDelay.Items.Add(" 2")
        Me.CalibrAtStartDelay.Items.Add(" 5")
        Me.CalibrAtStartDelay.Location = New System.Drawing.Point(38, 34)
        Me.CalibrAtStartDelay.Size = New System.Drawing.Size(49, 19)
        ' 
        ' CalibrAtRunPeriodic
        ' 
        Me.CalibrAtRunPeriodic.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtRunPeriodic.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtRunPeriodic.Location = New System.Drawing.Point(131, 14)
        Me.CalibrAtRunPeriodic.Size = New System.Drawing.Size(93, 20)
        Me.CalibrAtRunPeriodic.Text = "periodically"
        ' 
        ' CalibrAtRunAC
        ' 
        Me.CalibrAtRunAC.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtRunAC.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtRunAC.Location = New System.Drawing.Point(183, 59)
        Me.CalibrAtRunAC.Size = New System.Drawing.Size(49, 20)
        Me.CalibrAtRunAC.Text = "AC"
        ' 
        ' CalibrAtRunRIS
        ' 
        Me.CalibrAtRunRIS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtRunRIS.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtRunRIS.Location = New System.Drawing.Point(132, 59)
        Me.CalibrAtRunRIS.Size = New System.Drawing.Size(46, 20)
        Me.CalibrAtRunRIS.Text = "RIS"
        ' 
        ' CalibrAtStartAC
        ' 
        Me.CalibrAtStartAC.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtStartAC.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtStartAC.Location = New System.Drawing.Point(64, 61)
        Me.CalibrAtStartAC.Size = New System.Drawing.Size(43, 20)
        Me.CalibrAtStartAC.Text = "AC"
        ' 
        ' CalibrAtStartRIS
        ' 
        Me.CalibrAtStartRIS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtStartRIS.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtStartRIS.Location = New System.Drawing.Point(14, 61)
        Me.CalibrAtStartRIS.Size = New System.Drawing.Size(45, 20)
        Me.CalibrAtStartRIS.Text = "RIS"
        ' 
        ' CalibrAtKeyStart
        ' 
        Me.CalibrAtKeyStart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CalibrAtKeyStart.ForeColor = System.Drawing.Color.Black
        Me.CalibrAtKeyStart.Location = New System.Drawing.Point(12, 14)
        Me.CalibrAtKeyStart.Size = New System.Drawing.Size(74, 20)
        Me.CalibrAtKeyStart.Text = "by Start"
        ' 
        ' Label3
        ' 
        Me.Label3.Enabled = False
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(129, 0)
        Me.Label3.Size = New System.Drawing.Size(76, 12)
        Me.Label3.Text = "RUN mode"
        ' 
        ' Label7
        ' 
        Me.Label7.Enabled = False
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(220, 38)
        Me.Label7.Size = New System.Drawing.Size(15, 12)
        Me.Label7.Text = "s"
        ' 
        ' Label5
        ' 
        Me.Label5.Enabled = False
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(93, 38)
        Me.Label5.Size = New System.Drawing.Size(15, 12)
        Me.Label5.Text = "s"
        ' 
        ' Label6
        ' 
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(135, 38)
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.Text = "each"
        ' 
        ' Label4
        ' 
        Me.Label4.Enabled = False
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(14, 38)
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.Text = "Del"
        ' 
        ' Label2
        ' 
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 0)
        Me.Label2.Size = New System.Drawing.Size(74, 12)
        Me.Label2.Text = "ONCE mode"
        ' 
        ' DelayPage
        ' 
        Me.DelayPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DelayPage.Controls.Add(Me.TimeAsqLbl)
        Me.DelayPage.Controls.Add(Me.TrigDelayLbl)
        Me.DelayPage.Controls.Add(Me.ModeRadio0)
        Me.DelayPage.Controls.Add(Me.Multiplier10000Label)
        Me.DelayPage.Controls.Add(Me.Multiplier1000Label)
        Me.DelayPage.Controls.Add(Me.Multiplier100Label)
        Me.DelayPage.Controls.Add(Me.Multiplier10Label)
        Me.DelayPage.Controls.Add(Me.Multiplier1Label)
        Me.DelayPage.Controls.Add(Me.Label67)
        Me.DelayPage.Controls.Add(Me.Label66)
        Me.DelayPage.Controls.Add(Me.KeyDelayRestore)
        Me.DelayPage.Controls.Add(Me.KeyDelayOff)
        Me.DelayPage.Controls.Add(Me.Multiplier1Picker)
        Me.DelayPage.Controls.Add(Me.Multiplier10Picker)
        Me.DelayPage.Controls.Add(Me.Multiplier100Picker)
        Me.DelayPage.Controls.Add(Me.Multiplier1000Picker)
        Me.DelayPage.Controls.Add(Me.Multiplier10000Picker)
        Me.DelayPage.Controls.Add(Me.ModeRadio3)
        Me.DelayPage.Controls.Add(Me.ModeRadio2)
        Me.DelayPage.Controls.Add(Me.ModeRadio1)
        Me.DelayPage.Location = New System.Drawing.Point(0, 0)
        Me.DelayPage.Size = New System.Drawing.Size(230, 83)
        Me.DelayPage.Text = "Delay"
        ' 
        ' TimeAsqLbl
        ' 
        Me.TimeAsqLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TimeAsqLbl.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TimeAsqLbl.ForeColor = System.Drawing.Color.Black
        Me.TimeAsqLbl.Location = New System.Drawing.Point(174, 2)
        Me.TimeAsqLbl.ReadOnly = True
        Me.TimeAsqLbl.Size = New System.Drawing.Size(55, 18)
        ' 
        ' TrigDelayLbl
        ' 
        Me.TrigDelayLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TrigDelayLbl.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.TrigDelayLbl.ForeColor = System.Drawing.Color.Black
        Me.TrigDelayLbl.Location = New System.Drawing.Point(47, 2)
        Me.TrigDelayLbl.ReadOnly = True
        Me.TrigDelayLbl.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TrigDelayLbl.Size = New System.Drawing.Size(55, 18)
        ' 
        ' ModeRadio0
        ' 
        Me.ModeRadio0.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ModeRadio0.Location = New System.Drawing.Point(171, 47)
        Me.ModeRadio0.Size = New System.Drawing.Size(16, 17)
        ' 
        ' Multiplier10000Label
        ' 
        Me.Multiplier10000Label.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Multiplier10000Label.ForeColor = System.Drawing.Color.Black
        Me.Multiplier10000Label.Location = New System.Drawing.Point(6, 26)
        Me.Multiplier10000Label.Size = New System.Drawing.Size(25, 30)
        Me.Multiplier10000Label.Text = "5"
        ' 
        ' Multiplier1000Label
        ' 
        Me.Multiplier1000Label.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Multiplier1000Label.ForeColor = System.Drawing.Color.Black
        Me.Multiplier1000Label.Location = New System.Drawing.Point(35, 26)
        Me.Multiplier1000Label.Size = New System.Drawing.Size(25, 30)
        Me.Multiplier1000Label.Text = "4"
        ' 
        ' Multiplier100Label
        ' 
        Me.Multiplier100Label.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Multiplier100Label.ForeColor = System.Drawing.Color.Black
        Me.Multiplier100Label.Location = New System.Drawing.Point(73, 26)
        Me.Multiplier100Label.Size = New System.Drawing.Size(25, 30)
        Me.Multiplier100Label.Text = "3"
        ' 
        ' Multiplier10Label
        ' 
        Me.Multiplier10Label.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Multiplier10Label.ForeColor = System.Drawing.Color.Black
        Me.Multiplier10Label.Location = New System.Drawing.Point(109, 26)
        Me.Multiplier10Label.Size = New System.Drawing.Size(25, 30)
        Me.Multiplier10Label.Text = "2"
        ' 
        ' Multiplier1Label
        ' 
        Me.Multiplier1Label.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.Multiplier1Label.ForeColor = System.Drawing.Color.Black
        Me.Multiplier1Label.Location = New System.Drawing.Point(148, 26)
        Me.Multiplier1Label.Size = New System.Drawing.Size(23, 30)
        Me.Multiplier1Label.Text = "8"
        ' 
        ' Label67
        ' 
        Me.Label67.Enabled = False
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(135, 5)
        Me.Label67.Size = New System.Drawing.Size(35, 13)
        Me.Label67.Text = "T asq"
        ' 
        ' Label66
        ' 
        Me.Label66.Enabled = False
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(3, 5)
        Me.Label66.Size = New System.Drawing.Size(48, 13)
        Me.Label66.Text = "T delay"
        ' 
        ' KeyDelayRestore
        ' 
        Me.KeyDelayRestore.Enabled = False
        Me.KeyDelayRestore.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.KeyDelayRestore.ForeColor = System.Drawing.Color.Black
        Me.KeyDelayRestore.Location = New System.Drawing.Point(194, 58)
        Me.KeyDelayRestore.Size = New System.Drawing.Size(43, 25)
        Me.KeyDelayRestore.Text = "Last"
        ' 
        ' KeyDelayOff
        ' 
        Me.KeyDelayOff.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.KeyDelayOff.ForeColor = System.Drawing.Color.Black
        Me.KeyDelayOff.Location = New System.Drawing.Point(194, 28)
        Me.KeyDelayOff.Size = New System.Drawing.Size(43, 25)
        Me.KeyDelayOff.Text = "OFF"
        ' 
        ' Multiplier1Picker
        ' 
        Me.Multiplier1Picker.Location = New System.Drawing.Point(150, 58)
        Me.Multiplier1Picker.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.Multiplier1Picker.ReadOnly = True
        Me.Multiplier1Picker.Size = New System.Drawing.Size(21, 22)
        ' 
        ' Multiplier10Picker
        ' 
        Me.Multiplier10Picker.Location = New System.Drawing.Point(112, 58)
        Me.Multiplier10Picker.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.Multiplier10Picker.ReadOnly = True
        Me.Multiplier10Picker.Size = New System.Drawing.Size(21, 22)
        ' 
        ' Multiplier100Picker
        ' 
        Me.Multiplier100Picker.Location = New System.Drawing.Point(75, 58)
        Me.Multiplier100Picker.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.Multiplier100Picker.ReadOnly = True
        Me.Multiplier100Picker.Size = New System.Drawing.Size(21, 22)
        ' 
        ' Multiplier1000Picker
        ' 
        Me.Multiplier1000Picker.Location = New System.Drawing.Point(37, 58)
        Me.Multiplier1000Picker.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.Multiplier1000Picker.ReadOnly = True
        Me.Multiplier1000Picker.Size = New System.Drawing.Size(21, 22)
        ' 
        ' Multiplier10000Picker
        ' 
        Me.Multiplier10000Picker.Location = New System.Drawing.Point(7, 58)
        Me.Multiplier10000Picker.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.Multiplier10000Picker.ReadOnly = True
        Me.Multiplier10000Picker.Size = New System.Drawing.Size(21, 22)
        ' 
        ' ModeRadio3
        ' 
        Me.ModeRadio3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ModeRadio3.Location = New System.Drawing.Point(58, 47)
        Me.ModeRadio3.Size = New System.Drawing.Size(16, 17)
        ' 
        ' ModeRadio2
        ' 
        Me.ModeRadio2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ModeRadio2.Location = New System.Drawing.Point(95, 47)
        Me.ModeRadio2.Size = New System.Drawing.Size(16, 17)
        ' 
        ' ModeRadio1
        ' 
        Me.ModeRadio1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.ModeRadio1.Location = New System.Drawing.Point(133, 47)
        Me.ModeRadio1.Size = New System.Drawing.Size(16, 17)
        ' 
        ' GridDisplay
        ' 
        Me.GridDisplay.Location = New System.Drawing.Point(1000, 1000)
        Me.GridDisplay.Size = New System.Drawing.Size(193, 129)
        Me.GridDisplay.Visible = False
        ' 
        ' Display
        ' 
        Me.Display.Location = New System.Drawing.Point(48, 41)
        Me.Display.Size = New System.Drawing.Size(143, 95)
        ' 
        ' PanelKey
        ' 
        Me.PanelKey.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PanelKey.ForeColor = System.Drawing.Color.Black
        Me.PanelKey.Location = New System.Drawing.Point(187, 34)
        Me.PanelKey.Size = New System.Drawing.Size(14, 14)
        Me.PanelKey.Text = "P"
        ' 
        ' LineTrigHor
        ' 
        Me.LineTrigHor.BackColor = System.Drawing.Color.Yellow
        Me.LineTrigHor.Location = New System.Drawing.Point(143, 34)
        Me.LineTrigHor.Size = New System.Drawing.Size(1, 49)
        ' 
        ' mainwin
        ' 
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.LineTrigHor)
        Me.Controls.Add(Me.RecorderPanel)
        Me.Controls.Add(Me.PanelKey)
        Me.Controls.Add(Me.BackForDevTab)
        Me.Controls.Add(Me.BackForCHtab)
        Me.Controls.Add(Me.TrigIndHor)
        Me.Controls.Add(Me.LineTrig1)
        Me.Controls.Add(Me.Ch1InterpTransparant)
        Me.Controls.Add(Me.Ch1Transparant)
        Me.Controls.Add(Me.RISmodeTransparant)
        Me.Controls.Add(Me.ModeTransparant)
        Me.Controls.Add(Me.HScrollView)
        Me.Controls.Add(Me.HorZoomButton)
        Me.Controls.Add(Me.VertZoomButton)
        Me.Controls.Add(Me.KeyNulOffset1)
        Me.Controls.Add(Me.ScrollVzoom1)
        Me.Controls.Add(Me.TrigInd1)
        Me.Controls.Add(Me.VertCenter1)
        Me.Controls.Add(Me.VertTop1)
        Me.Controls.Add(Me.HorRight)
        Me.Controls.Add(Me.HorLeft)
        Me.Controls.Add(Me.PictureBoxRFL)
        Me.Controls.Add(Me.PictureBoxFL)
        Me.Controls.Add(Me.PictureBoxRL)
        Me.Controls.Add(Me.VScroll1)
        Me.Controls.Add(Me.PanelCH1)
        Me.Controls.Add(Me.PanelHor)
        Me.Controls.Add(Me.VertDown1)
        Me.Controls.Add(Me.NoTriggerTransparant)
        Me.Controls.Add(Me.HScrollCenter)
        Me.Controls.Add(Me.GridDisplay)
        Me.Controls.Add(Me.Display)
        Me.ForeColor = System.Drawing.Color.White
        Me.Menu = Me.MainMenu
        Me.MinimizeBox = False
        Me.Text = "Welvovia oscilloscope"

    End Sub
End Class
