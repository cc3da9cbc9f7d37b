' Handles channel 1 of the scope form. It restores the channel's controls from the registry at
' startup and turns knob, scrollbar and button changes into device registers V1, P1, O1, M1 and
' T1. When online, each register is sent through ObexLinkDLL1; when offline, the form computes the
' result locally and saves it. The UpdateWithNew_* routines take values read back into DevPrReg
' and refresh the scaling, the offset limits, the scrollbar, the labels and the registry. All of
' them share intVoltPerADC1, intVoltOnCenterADC1 and the Min/Max center limits, and always
' recompute in the order internal, then external divider, then zoomed, then labels. ClickPossible,
' VScroll1_setted and Ch1modeChanged stop programmatic changes from being sent back as user input.
Option Strict Off
Option Explicit On
Partial Public Class mainwin
	Inherits System.Windows.Forms.Form
#Region "Plot1"
	'#######################################################################
	Private Sub AcqPerPlot1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AcqPerPlot1.SelectedIndexChanged
		' Stores the selected index, not the count. Str puts a leading space before non-negative
		' numbers, for example " 3".
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Plot1", "AcqPerPlot", Str(AcqPerPlot1.SelectedIndex))
	End Sub
	Private Sub UpdateAcqPerPlot1()
		' Choose is 1-based, hence the +1. Index 0 gives 1 acquisition per plot and index 3 gives
		' 10.
		AcquisitionPerPlot = Choose(AcqPerPlot1.SelectedIndex + 1, 1, 2, 5, 10, 20)
	End Sub
	'#######################################################################
	Private Sub LeaveSingle1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LeaveSingle1.Click
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Plot1", "Leave Single", Functions.Bool2str(LeaveSingle1.Checked))
	End Sub
	'#######################################################################
	Private Sub InvertColorIntenc1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InvertColorIntenc1.Click
		' The emphasis display is refreshed from the new check state before that state is saved.
		UpdateEmphasize1()
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Plot1", "Emphasize invert", Functions.Bool2str(InvertColorIntenc1.Checked))
	End Sub
	'#######################################################################
	Private Sub SetLineNul1()
	End Sub
	''' <summary>
	''' The three labels show the voltage at the center line and four divisions above and below it.
	''' For example, center 0.5 V at 0.1 V/div gives 0.9, 0.5 and 0.1.
	''' </summary>
	Private Sub VertLabelCalc1()
		Ch1VdivTransparantUpdate()

		VertTop1.Text = Functions.CalcAddPrefixM(VoltOnCenterDiv1 + VoltPerDiv1 * 4, VoltPerDiv1, "")
		VertCenter1.Text = Functions.CalcAddPrefixM(VoltOnCenterDiv1, VoltPerDiv1, "")
		VertDown1.Text = Functions.CalcAddPrefixM(VoltOnCenterDiv1 - VoltPerDiv1 * 4, VoltPerDiv1, "")
	End Sub
#End Region
#Region "Ch1"
	Private Sub Ch1VdivTransparantUpdate()
		Ch1VdivTransparant.Text = Functions.CalcAddPrefix2(VoltPerDiv1, VoltPerDiv1, "V/", False)
	End Sub

	Private Sub StartupSetupCH1()
		Dim Num1 As Integer
		Dim ii As Integer

		' The zoom is read with default "1". CInt throws if the stored text is not numeric.
		ii = CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "VertZoom", "1"))
		VertZoomButton.Text = Format(ii) & "x"
		Call Vzoom1setup(ii)

		' With no stored value the knob starts at its maximum. It is clamped because setting a
		' ScrollBar Value outside Minimum..Maximum throws.
		Num1 = CShort(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "VoltPerDiv", Str(scrollCH1.Maximum)))
		If Num1 < scrollCH1.Minimum Then Num1 = scrollCH1.Minimum
		If Num1 > scrollCH1.Maximum Then Num1 = scrollCH1.Maximum
		scrollCH1.Value = Num1
		' Setting Value above only sends V1 when ClickPossible is set, so the explicit call makes
		' sure it runs. When offline it also sets the ±span offset limits that PutGetRegisterP1
		' needs below, so V1 must come before P1.
		Call PutGetRegisterV1()

		VScroll1.Enabled = Functions.Str2bool(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "ShiftEnable", Functions.Bool2str(True)))
		VScroll1.Value = CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "Offset", Str(VScroll1.Value)))
		Call PutGetRegisterP1()

		' AC is the default. A stored GroundInput of checked then overrides both AC and DC with
		' GND.
		If Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "CloseInput", Functions.CheckState2str(System.Windows.Forms.CheckState.Checked))) = System.Windows.Forms.CheckState.Checked Then
			Input1.Text = "~AC"
		Else
			Input1.Text = "=DC"
		End If
		If Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "GroundInput", "0")) = System.Windows.Forms.CheckState.Checked Then Input1.Text = "GND"

		' The stored high and low filter flags combine into four labels: both gives F+, high only
		' gives FH, low only gives FL and neither gives F-.
		If Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "FilterInputH", Functions.CheckState2str(System.Windows.Forms.CheckState.Unchecked))) = System.Windows.Forms.CheckState.Checked Then
			If Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "FilterInputL", Functions.CheckState2str(System.Windows.Forms.CheckState.Unchecked))) = System.Windows.Forms.CheckState.Checked Then
				Filters1.Text = "F+"
			Else
				Filters1.Text = "FH"
			End If
		Else
			If Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "FilterInputL", Functions.CheckState2str(System.Windows.Forms.CheckState.Unchecked))) = System.Windows.Forms.CheckState.Checked Then
				Filters1.Text = "FL"
			Else
				Filters1.Text = "F-"
			End If
		End If

		' PeakInt and PeakNI both show "Peak" and differ only in the NIpeak1 check box. "Sample"
		' and any unknown text fall through to Smpl.
		Select Case registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "PeakNI")
			Case "Average"
				ChMode1.Text = "Avrg"
			Case "HiRes"
				ChMode1.Text = "HiRe"
			Case "PeakInt"
				ChMode1.Text = "Peak"
				NIpeak1.CheckState = System.Windows.Forms.CheckState.Checked
			Case "PeakNI"
				ChMode1.Text = "Peak"
				NIpeak1.CheckState = System.Windows.Forms.CheckState.Unchecked
			Case Else
				ChMode1.Text = "Smpl"
		End Select

		AutoTrig1.CheckState = Functions.Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "AutoTrigLevel", Functions.CheckState2str(System.Windows.Forms.CheckState.Checked)))
		' Combo indices are stored as text. SetComboSelectedIndex leaves a combo unchanged when
		' the text cannot be used.
		Call SetComboSelectedIndex(HysteresisF1, registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigFallHist", "2"))
		Call SetComboSelectedIndex(HysteresisR1, registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigRiseHist", "2"))
		Call SetComboSelectedIndex(TrigFilter1, registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigSpeed", "0"))
		Call SetupTriggerCompensation()

		' With no stored level, the trigger level text defaults to 127.
		TrigLev1.Text = registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigPoz", Str(127))

		TrigPolar1.Text = registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigRiseFall", "/")
		Call SetTrigIndPicture()

		Call PutGetRegisterT1()
	End Sub
	' #######################################################################
	Sub SetComboSelectedIndex(ByRef SelObject As System.Windows.Forms.ComboBox, ByVal SetValue As String)
		' Any conversion or assignment error jumps to L0, so bad registry text leaves the current
		' selection as it was.
		On Error GoTo L0
		Dim temp As Integer
		temp = CInt(SetValue)
		If temp <= SelObject.Items.Count And temp >= 0 Then SelObject.SelectedIndex = temp
L0:
	End Sub
	'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
	Private Sub scrollCH1_ValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles scrollCH1.ValueChanged
		' During startup ClickPossible is off, so restoring the knob does not send V1 from here.
		If ClickPossible Then Call PutGetRegisterV1()
	End Sub
	Private Sub PutGetRegisterV1()
		Dim KnobPos As Integer
		Dim mySVolt As Single
		Dim tempInt As Integer

		KnobPos = scrollCH1.Value

		' Knob 0 to 8 uses table entries 1 to 9 divided by 1000, and knob 9 to 12 uses entries 1
		' to 4 as they are. Both are multiplied by 8, the number of divisions, to give the
		' full-screen span. A knob outside 0 to 12 leaves the span at 0.
		Select Case KnobPos
			Case 0 To 8
				mySVolt = (CSng(WelvoviaStepDiv(KnobPos + 1)) / 1000 * 8)
			Case 9 To 12
				mySVolt = CSng(WelvoviaStepDiv(KnobPos - 8)) * 8
		End Select
		If Online() Then
			' Online, the device gets the per-division value in thousandths. For example, a span
			' of 0.4 gives 0.4 × 1000 / 8 = 50.
			tempInt = CInt(mySVolt * 1000 / 8)
			Call ObexLinkDLL1.PutGetTwobyteRegister("V1", tempInt)
		Else
			VoltPerDiv1 = mySVolt / 8
			intVoltPerADC1 = mySVolt
			Call CalcExtVoltPerDivVoltOnCenterDiv1()
			Call CalcZoomedVoltPerDivVoltOnCenterDiv1()

			' Offline, the offset may move the center by at most one full span either way.
			MaxVoltOnCenterADC1 = intVoltPerADC1
			MinVoltOnCenterADC1 = -intVoltPerADC1
			Call VertLabelCalc1()
			Call SetLineNul1()
			Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "VoltPerDiv", CStr(KnobPos))
		End If
	End Sub
	Private Sub UpdateWithNew_V1()
		Dim KnobPos As Integer

		' V1 is per division in thousandths, so V1 = 100 gives a span of 0.8. P1 counts 256ths of
		' that span, so P1 = 64 puts the center at 0.2.
		intVoltPerADC1 = CSng(DevPrReg.Register_V1 * 0.001 * 8) ' get the Voltage per Division of the controller
		intVoltOnCenterADC1 = DevPrReg.Register_P1 * intVoltPerADC1 / 256

		' FindKnopByV1div also returns 0 when nothing matches, so knob position 0 is never saved
		' here.
		KnobPos = FindKnopByV1div()
		If KnobPos <> 0 Then
			' save settings
			Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "VoltPerDiv", CStr(KnobPos))
		End If

		' recalculate the Volt/Div and CenterVoltage/Div
		Call CalcExtVoltPerDivVoltOnCenterDiv1()
		Call CalcZoomedVoltPerDivVoltOnCenterDiv1()

		' get the minimum and maximum scrollup position 
		If DevPrReg.CacheHit_P1h(KnobPos) Then
			DevPrReg.Property_P1h = DevPrReg.Cache_P1h(KnobPos)
			Call UpdateWithNew_P1h()
		Else
			Call ObexLinkDLL1.GetPropertyFromScope("P1h")
		End If

		If DevPrReg.CacheHit_P1l(KnobPos) Then
			DevPrReg.Property_P1l = DevPrReg.Cache_P1l(KnobPos)
			Call UpdateWithNew_P1l()
		Else
			Call ObexLinkDLL1.GetPropertyFromScope("P1l")
		End If

		'Update scroll-position P1 can be done after Update New Property_P1l and Property_P1h. maybe the controller alter it
		If DevPrReg.Register_P1 < DevPrReg.Property_P1l Or DevPrReg.Register_P1 > DevPrReg.Property_P1h Then
			Call ObexLinkDLL1.GetRegisterFromScope("P1")
		Else
			Call VertLabelCalc1()
			Call SetLineNul1()
		End If
	End Sub
#End Region
#Region "Ch1 Vertical details"
	'---------------------------------------
	Private Function FindKnopByV1div() As Short
		' Finds the knob whose step lies within 20% of the current per-division value. The loop
		' does not stop at a match, so the last match wins. With no match, or a zero span where
		' every ratio is infinite or NaN, the result stays 0.
		Dim VoltsPerDiv As Single
		Dim ii As Short


		VoltsPerDiv = intVoltPerADC1 / 8
		For ii = 0 To 12
			If ii < 9 Then
				If Math.Abs(VoltsPerDiv - CDbl(WelvoviaStepDiv(ii + 1)) / 1000) / VoltsPerDiv < 0.2 Then
					FindKnopByV1div = ii
				End If
			Else
				If Math.Abs(VoltsPerDiv - CDbl(WelvoviaStepDiv(ii - 8))) / VoltsPerDiv < 0.2 Then
					FindKnopByV1div = ii
				End If
			End If
		Next ii
	End Function
	'---------------------------------------
	Private Sub UpdateWithNew_P1h()
		' P1h is in 256ths of the span, like P1, so it converts to the highest allowed center
		' voltage.
		MaxVoltOnCenterADC1 = DevPrReg.Property_P1h * intVoltPerADC1 / 256
		ChangeVscrollView1()
	End Sub
	'---------------------------------------
	Private Sub UpdateWithNew_P1l()
		MinVoltOnCenterADC1 = DevPrReg.Property_P1l * intVoltPerADC1 / 256
		ChangeVscrollView1()
	End Sub
	'---------------------------------------
	Private Sub UpdateWithNew_P1()

		intVoltOnCenterADC1 = DevPrReg.Register_P1 * intVoltPerADC1 / 256
		Call CalcExtVoltPerDivVoltOnCenterDiv1()
		Call CalcZoomedVoltPerDivVoltOnCenterDiv1()

		Call VertLabelCalc1()
		Call SetLineNul1()
		ChangeVscrollView1()
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "Offset", Str(VScroll1.Value))
	End Sub

	Private Sub ChangeVscrollView1()
		Dim tempint As Integer
		' VScroll1_setted tells VScroll1_ValueChanged that this position change is programmatic,
		' so it does not send P1 back to the device.
		VScroll1_setted = True

		' The scrollbar is only rescaled when the limits straddle zero. Otherwise position and
		' thumb size are left as they are.
		If MaxVoltOnCenterADC1 > 0 And MinVoltOnCenterADC1 < 0 Then

			If intVoltOnCenterADC1 > MaxVoltOnCenterADC1 Then
				VScroll1.Value = VScroll1Max
			ElseIf intVoltOnCenterADC1 < MinVoltOnCenterADC1 Then
				VScroll1.Value = VScroll1.Minimum
			Else
				' Maps the center voltage linearly onto Minimum..VScroll1Max. With limits of -0.8
				' and 0.8 and a center of 0, it lands halfway.
				VScroll1.Value = VScroll1.Minimum + (VScroll1Max - VScroll1.Minimum) * ((intVoltOnCenterADC1 - MinVoltOnCenterADC1) / (MaxVoltOnCenterADC1 - MinVoltOnCenterADC1))
			End If

			' The thumb size is one span's share of the whole limit range. For example, with 1026
			' scroll units and a span that is a quarter of the range, it gets (1026 - 2) / 4 =
			' 256.
			tempint = (VScroll1Max - VScroll1.Minimum - 2) * intVoltPerADC1 / (MaxVoltOnCenterADC1 - MinVoltOnCenterADC1)
			' Mono's scrollbar pulls Value down to Maximum - LargeChange + 1 at each change of
			' either, so Maximum first makes room for the largest LargeChange.
			VScroll1.Maximum = VScroll1Max + VScroll1Max - VScroll1.Minimum - 1
			If tempint < 1 Then
				VScroll1.LargeChange = 1
			ElseIf tempint > VScroll1Max - VScroll1.Minimum Then
				VScroll1.LargeChange = VScroll1Max - VScroll1.Minimum
			Else
				VScroll1.LargeChange = tempint
			End If
			' The highest Value a user can reach is Maximum - LargeChange + 1, so this puts the
			' top of the travel exactly at VScroll1Max.
			VScroll1.Maximum = VScroll1Max + VScroll1.LargeChange - 1
		End If
		VScroll1_setted = False
	End Sub
	'---------------------------------------
	Private Sub GetExtDivider1()
		' Val reads the leading number of the selected item's text, so an item like "10x" gives
		' 10.
		ExtDivider1 = CShort(Val(DividerMenu1.SelectedItem))
	End Sub
	'---------------------------------------
	Private Sub CalcExtVoltPerDivVoltOnCenterDiv1()
		' The external probe divider scales the span and the center together.
		extVoltPerADC1 = intVoltPerADC1 * ExtDivider1
		extVoltOnCenterADC1 = intVoltOnCenterADC1 * ExtDivider1
	End Sub
	'---------------------------------------
	Private Sub CalcZoomedVoltPerDivVoltOnCenterDiv1()
		' With zoom Z and the zoom scrollbar at fraction f of its travel, the center shifts by
		' span × ((Z-1)/Z × f + 0.5/Z - 0.5). Z = 1 gives no shift. Z = 2 gives -0.25 span at f =
		' 0, 0 at f = 0.5 and +0.25 span at f = 1, so the zoomed window slides over the unzoomed
		' screen.
		VoltPerDiv1 = extVoltPerADC1 / 8 / _verticalZoom
		VoltOnCenterDiv1 = extVoltOnCenterADC1 + extVoltPerADC1 * ((_verticalZoom - 1) / _verticalZoom * (ScrollVzoom1.Value - ScrollVzoom1.Minimum) / (ScrollVzoom1Max - ScrollVzoom1.Minimum) + 0.5F / _verticalZoom - 0.5F)
	End Sub
#End Region
#Region "Ch1 Vertical offset"
	Private Sub VScroll1_ValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged

		If Not (ClickPossible) Then Exit Sub

		intVoltOnCenterADC1 = VoltOnCenterADC1proposed()

		Call CalcExtVoltPerDivVoltOnCenterDiv1()
		Call CalcZoomedVoltPerDivVoltOnCenterDiv1()

		Call VertLabelCalc1()
		Call SetLineNul1()
		' P1 is only sent when the user moved the bar, not when ChangeVscrollView1 repositioned
		' it.
		If Not (VScroll1_setted) Then Call PutGetRegisterP1()
	End Sub

	Private Sub KeyNulOffset1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeyNulOffset1.Click
		' Moves the offset to position 4096 even when shifting is disabled and puts the disabled
		' state back afterwards. The ValueChanged handler then recomputes the offset.
		If Not (VScroll1.Enabled) Then
			VScroll1.Enabled = True
			VScroll1.Value = 4096
			VScroll1.Enabled = False
		Else
			VScroll1.Value = 4096
		End If
	End Sub
	' ***************************************************************************
	Private Function VoltOnCenterADC1proposed() As Single
		' This is the inverse of the mapping in ChangeVscrollView1. The bar at Minimum gives
		' MinVoltOnCenterADC1, and at VScroll1Max it gives MaxVoltOnCenterADC1.
		VoltOnCenterADC1proposed = MinVoltOnCenterADC1 + (MaxVoltOnCenterADC1 - MinVoltOnCenterADC1) * ((VScroll1.Value - VScroll1.Minimum) / (VScroll1Max - VScroll1.Minimum))
	End Function
	'---------------------------------------
	Private Sub PutGetRegisterP1()

		intVoltOnCenterADC1 = VoltOnCenterADC1proposed()

		If Online() Then
			' put new offset-value
			If intVoltPerADC1 > System.Math.Abs(intVoltPerADC1) / 128 Then Call ObexLinkDLL1.PutGetTwobyteRegister("P1", CShort(256 * intVoltOnCenterADC1 / intVoltPerADC1))
		Else
			' Offline, the offset is saved and the display is refreshed directly, because no
			' device reply will come.
			Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "Offset", Str(VScroll1.Value))
			Call CalcExtVoltPerDivVoltOnCenterDiv1()
			Call CalcZoomedVoltPerDivVoltOnCenterDiv1()
			Call VertLabelCalc1()
			Call SetLineNul1()
			Call ChangeVscrollView1()
		End If
	End Sub
#End Region
#Region "Ch1 Vertical input"
	Private Sub Input1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input1.Click
		Dim tempstr As String
		tempstr = Input1.Text
		' Cycles GND to AC to DC and back to GND. Any other text stays as it is but is still sent.
		If tempstr = "GND" Then
			Input1.Text = "~AC"
		ElseIf tempstr = "~AC" Then
			Input1.Text = "=DC"
		ElseIf tempstr = "=DC" Then
			Input1.Text = "GND"
		End If
		Call PutGetRegisterO1()
		Call SetupPeriodicCalibration()
	End Sub
	'---------------------------------------
	Private Sub ToggleInput1(ByVal input As String)
		' Pressing the same input again falls back to DC.
		If Input1.Text = input Then
			Input1.Text = "=DC"
		Else
			Input1.Text = input
		End If
		Call PutGetRegisterO1()
		Call SetupPeriodicCalibration()
	End Sub
	'---------------------------------------
	Private Sub Filters1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Filters1.Click
		Dim tempstr As String
		tempstr = Filters1.Text
		' Cycles F-, FH, FL, F+ and back to F-.
		If tempstr = "F-" Then
			Filters1.Text = "FH"
		ElseIf tempstr = "FH" Then
			Filters1.Text = "FL"
		ElseIf tempstr = "FL" Then
			Filters1.Text = "F+"
		ElseIf tempstr = "F+" Then
			Filters1.Text = "F-"
		End If
		Call PutGetRegisterO1()
	End Sub
	'---------------------------------------
	Private Sub ToggleFilter1(ByVal ftype As String)
		Dim qualifier As String
		' Only the named filter is flipped and the other is kept. For example, F+ toggled with "H"
		' gives FL. The new label is then sent to the device as O1.
		qualifier = Microsoft.VisualBasic.Right(Filters1.Text, 1)
		If qualifier = "+" Then
			If ftype = "H" Then
				Filters1.Text = "FL"
			Else
				Filters1.Text = "FH"
			End If
		ElseIf qualifier = "-" Then
			Filters1.Text = "F" & ftype
		ElseIf qualifier = ftype Then
			Filters1.Text = "F-"
		Else
			Filters1.Text = "F+"
		End If
		Call PutGetRegisterO1()
	End Sub
	'---------------------------------------
	Private Sub PutGetRegisterO1()
		Dim tempVal As Byte

		' Nothing is sent while Ch1modeChanged is True, which UpdateWithNew_O1 holds while it
		' rewrites the labels. tempVal starts at 0 on each call, so DC with no filters sends 0.
		If Not Ch1modeChanged Then
			If Input1.Text = "GND" Then tempVal = ByteMask1(0)
			If Input1.Text = "~AC" Then tempVal = tempVal + ByteMask1(1)
			If Filters1.Text = "FH" Or Filters1.Text = "F+" Then tempVal = tempVal + ByteMask1(2)
			If Filters1.Text = "FL" Or Filters1.Text = "F+" Then tempVal = tempVal + ByteMask1(3)

			If Online() Then
				Call ObexLinkDLL1.PutGetOnebyteRegister("O1", tempVal)
			Else
				DevPrReg.Register_O1 = tempVal
			End If
		End If
	End Sub
	'---------------------------------------
	Private Sub UpdateWithNew_O1()
		' Decodes the O1 bits back into labels and registry flags. Mask 1 clear means DC and set
		' means AC, and mask 0 then overrides with GND.
		Ch1modeChanged = True

		O1BitSet = (DevPrReg.Register_O1 And ByteMask1(1)) = 0
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "CloseInput", Functions.BoolAsCheckState2str(Not O1BitSet))
		If O1BitSet Then
			Input1.Text = "=DC"
		Else
			Input1.Text = "~AC"
		End If

		O1BitSet = ((DevPrReg.Register_O1 And ByteMask1(0)) > 0)
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "GroundInput", Functions.BoolAsCheckState2str(O1BitSet))
		If O1BitSet Then Input1.Text = "GND"

		O1BitSet = (DevPrReg.Register_O1 And ByteMask1(2)) > 0
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "FilterInputH", Functions.BoolAsCheckState2str(O1BitSet))

		' LastFilterHOn keeps the previous high-filter state here. A change of that state forces a
		' calibration when auto commands are enabled.
		If LastFilterHOn <> O1BitSet And ObexLinkDLL1.AutoCommandEnable Then Call ForceRunCalibration()
		LastFilterHOn = O1BitSet

		' The label is built from the high filter bit kept in LastFilterHOn together with the low
		' filter bit.
		O1BitSet = (DevPrReg.Register_O1 And ByteMask1(3)) > 0

		If LastFilterHOn Then
			If O1BitSet Then
				Filters1.Text = "F+"
			Else
				Filters1.Text = "FH"
			End If
		Else
			If O1BitSet Then
				Filters1.Text = "FL"
			Else
				Filters1.Text = "F-"
			End If
		End If
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "FilterInputL", Functions.BoolAsCheckState2str(O1BitSet))

		Ch1modeChanged = False
	End Sub
#End Region
#Region "Ch1 Horizontal Sample"
	Private Sub ChMode1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChMode1.Click

		' Cycles Smpl, Peak, Avrg, HiRe and back to Smpl.
		Select Case ChMode1.Text
			Case "Smpl"
				ChMode1.Text = "Peak"
			Case "Peak"
				ChMode1.Text = "Avrg"
			Case "Avrg"
				ChMode1.Text = "HiRe"
			Case "HiRe"
				ChMode1.Text = "Smpl"
		End Select

		Call PutGetRegisterM1()

	End Sub
	'--------
	Private Sub ToggleChMode1(ByVal mode As String)
		' Choosing the active mode again returns to Smpl.
		If ChMode1.Text = mode Then
			ChMode1.Text = "Smpl"
		Else
			ChMode1.Text = mode
		End If
		Call PutGetRegisterM1()
	End Sub
	'--------
	Private Sub PutGetRegisterM1() Handles NIpeak1.Click
		Dim tempVal As Byte

		Select Case ChMode1.Text
			Case "Smpl"
				tempVal = ByteMask1(2)
			Case "Peak"
				' Peak always sets mask 1 and adds mask 0 only when NIpeak1 is unchecked. This
				' matches the PeakNI case decoded in UpdateWithNew_M1.
				tempVal = ByteMask1(1) Or CByte(IIf(NIpeak1.Checked, 0, ByteMask1(0)))
			Case "Avrg"
				tempVal = 0
			Case "HiRe"
				tempVal = ByteMask1(0)
		End Select

		If (Online()) Then
			Call ObexLinkDLL1.PutGetOnebyteRegister("M1", tempVal)
		Else
			DevPrReg.Register_M1 = tempVal
		End If
	End Sub
	'--------
	Private Sub UpdateWithNew_M1()
		Dim tempVal As Byte

		' Only the three mode masks are kept. A combination that matches no case leaves the label
		' and the registry as they were, but the Q and T setups still run.
		tempVal = DevPrReg.Register_M1 And (ByteMask1(0) + ByteMask1(1) + ByteMask1(2))

		Select Case (tempVal)
			Case 0
				ChMode1.Text = "Avrg"
				Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "Average")
			Case ByteMask1(0)
				ChMode1.Text = "HiRe"
				Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "HiRes")
			Case ByteMask1(1)
				ChMode1.Text = "Peak"
				NIpeak1.Checked = True
				Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "PeakInt")
			Case ByteMask1(0) Or ByteMask1(1)
				ChMode1.Text = "Peak"
				NIpeak1.Checked = False
				Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "PeakNI")
			Case ByteMask1(2)
				ChMode1.Text = "Smpl"
				Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AcqMode", "Sample")
		End Select

		Call SetupNewQSh()
		Call SetupNewTCh()
	End Sub
#End Region
#Region "Ch1 Trigger Level"
	Private Sub Trigpolar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TrigPolar1.Click
		ChangeTrigPolar1()
	End Sub
	Private Sub ChangeTrigPolar1()
		' Cycles rising "/", falling "\" and "X"; any other text becomes "/".
		Select Case TrigPolar1.Text
			Case "/"
				TrigPolar1.Text = "\"
			Case "\"
				TrigPolar1.Text = "X"
			Case Else
				TrigPolar1.Text = "/"
		End Select
		Call SetTrigIndPicture()
		Call PutGetRegisterT1()
	End Sub
	Private Sub AutoTrig1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoTrig1.Click
		Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "AutoTrigLevel", Functions.CheckState2str(AutoTrig1.CheckState))
	End Sub
	'**********************************************************************************
	Private Sub TrigFilter1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TrigFilter1.SelectedIndexChanged
		' Controlled only by ClickPossible, so restoring the index at startup neither sends T1 nor
		' saves it.
		If ClickPossible Then
			Call PutGetRegisterT1()
			Call registryuni.SaveSetting(registryuni.RegistryFolder, "Ch1", "TrigSpeed", Str(TrigFilter1.SelectedIndex))
			Call SetupTriggerCompensation()
		End If
	End Sub
	Sub SetupTriggerCompensation()
		' Compensation is stored per filter index and polarity in nanoseconds. For example, key
		' "TrigCompens1/" holding "25" gives 25e-9 s and the text "25". With no stored value it is
		' 0. The horizontal scale and labels are then recalculated.
		SecTriggerCompensation = CSng(registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "TrigCompens" & Format(TrigFilter1.SelectedIndex) & TrigPolar1.Text, "0")) * 0.000000001F
		TriggerCompensation1.Text = CStr(CInt(SecTriggerCompensation * 1000000000.0))
		Call CalcZoomedSecPerDivSecOnCenterDiv()
		Call HorLabelCalc()
	End Sub
#End Region
End Class
