' Turns one capture of min/max byte pairs into a screen trace and handles the view settings menu.
' MakePlotPeak first merges or resamples the pairs into interpbuffer, one pair per screen column,
' and then applies vertical zoom. It then either adds each column's span to the persistence counts
' or draws the span directly onto BitmapBuffer. The two ShowRaster methods paint those counts as
' graded shading or colour bands. The persistence arrays, AcquisitionCounter and AcqModeChanged
' are shared with the clearing methods, and ClrStatBeforeNewPlot has to run before ClrDisplay,
' because ClrDisplay resets AcqModeChanged. The click handlers store a checkbox or list value
' under a registry key and then refresh the part of the display it affects.
Option Strict Off
Option Explicit On
Partial Public Class mainwin
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' hs holds pairs with the minimum at each even index and the maximum at the following odd
	''' index. Fewer than 17 bytes draws nothing. The merging pass writes into hs itself, and
	''' because arrays are reference types the caller sees those changes. Nchan and interlaced are
	''' only read.
	''' </summary>
	Private Sub MakePlotPeak(ByVal hs() As Byte, ByRef Nchan As Byte, ByRef interlaced As Boolean)
		Dim PeakGreen As Integer
		Dim PeakBlue As Integer
		Dim brightness As Byte
		Dim ModeLabel As String
		Dim PeakRed As Integer
		Dim horstep As Integer
		Dim PairCount As Integer
		Dim AlignedPairs As Integer
		Dim LevelShift As Single
		Dim byte21 As Integer
		Dim PersistenceOn As Boolean
		Dim Lowsample As Integer
		Dim Highsample As Integer
		Dim hpos As Single
		Dim horzoom As Single
		Dim verzoom As Integer
		Dim i As Integer
		Dim MinLevel As Short
		Dim MaxLevel As Short
		Dim PrevMax As Short
		Dim FirstPair As Short
		Dim PrevMin As Short
		' One min/max pair per screen column at index 2*column; 1441 bytes hold columns 0 to 719.
		Dim interpbuffer(1440) As Byte
		Dim xx As Short
		Dim yy As Short
		Dim yStep As Short
		Dim PeakWidth As Integer
		Dim j As Integer
		Dim NewPlotCycle As Boolean
		Dim PairOffset As Integer
		Dim i2 As Integer
		Dim persistfactor As Single

		If UBound(hs) < 16 Then Exit Sub
		horstep = GetHorStep()

		' 1000 bytes give 500 pairs.
		PairCount = UBound(hs) + 1
		PairCount = PairCount \ 2 'Peak/2 samples for screen on Dual mode
		' Interlaced data halves the points per division, which doubles horzoom.
		If interlaced Then
			horzoom = PointsPerDivX / (HPointsPerDiv / 2.0!) * _horizontalZoom
		Else
			horzoom = PointsPerDivX / HPointsPerDiv * _horizontalZoom
		End If

		' Each pass merges neighbouring pairs into one (minimum of the minima, maximum of the
		' maxima), halving PairCount and doubling horzoom. For example, horzoom 0.3 needs two
		' passes (0.6, then 1.2) and leaves a quarter of the pairs.
		If horzoom < 1 Then
			Do Until horzoom >= 1
				For i = 0 To PairCount - 1 Step 2
					If (hs(2 * i) < hs(2 * i + 2)) Then
						hs(i) = hs(2 * i)
					Else
						hs(i) = hs(2 * i + 2)
					End If

					If (hs(2 * i + 1) > hs(2 * i + 3)) Then
						hs(i + 1) = hs(2 * i + 1)
					Else
						hs(i + 1) = hs(2 * i + 3)
					End If
				Next
				horzoom = horzoom * 2
				PairCount = PairCount \ 2
			Loop
			ModeLabel = "Ovrs"
		Else
			ModeLabel = "1:1"
		End If

		'Adjust position
		AlignedPairs = 16 * (PairCount \ 16)
		' AlignedPairs is the pair count rounded down to a multiple of 16 (1000 gives 992) and
		' sets the scroll range. At exactly 1:1, pairs are block-copied straight into the window.
		If horzoom = 1 Then
			' A scroll value of 0 centres the window on the capture, and each 120 units shift it
			' by half of (AlignedPairs - PointsPerWinX). With 1000 pairs and a 240 point window, value
			' 0 gives start 380 and value 120 gives start 0.
			FirstPair = PairCount / 2 - (AlignedPairs - PointsPerWinX) * (HScrollView.Value / HScrollViewMax) / 2 - PointsPerWinX \ 2
			' A capture longer than the window fills it from FirstPair. A shorter one is centred
			' with blank columns on both sides: 200 pairs in a 240 window fill columns 20 to 219.
			If PairCount > PointsPerWinX Then
				Lowsample = 0 'No horiziontal empty position
				Highsample = PointsPerWinX - 1
				System.Buffer.BlockCopy(hs, 2 * FirstPair, interpbuffer, Lowsample * 2, PointsPerWinX * 2)
			Else
				Lowsample = (PointsPerWinX - PairCount) \ 2 'Horiziontal empty position
				Highsample = (PointsPerWinX + PairCount) \ 2 - 1
				System.Buffer.BlockCopy(hs, 0, interpbuffer, Lowsample * 2, PairCount * 2)
			End If
		Else
			' Same scroll rule as above, but the window spans PointsPerWinX / horzoom pairs.
			FirstPair = PairCount / 2 - (AlignedPairs - PointsPerWinX / horzoom) * (HScrollView.Value / HScrollViewMax) / 2 - (PointsPerWinX \ 2) / horzoom
			byte21 = Math.Pow(2, CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "InterpolationPoints", "5"))) 'Determina il numero di punti a cui fare la media
			If (byte21 > PairCount) Then byte21 = PairCount
			' With a 240 window, horzoom 2 and 100 pairs, the trace covers columns (240-200)\2 =
			' 20 to (240+200)\2-1 = 219.
			If horzoom * PairCount > PointsPerWinX Then
				'All samples
				Lowsample = 0
				Highsample = PointsPerWinX - 1
			Else
				'Interpolation
				Lowsample = CInt(PointsPerWinX - horzoom * PairCount) \ 2
				Highsample = CInt(PointsPerWinX + horzoom * PairCount) \ 2 - 1
			End If

			' Sampled mode keeps one real pair per column and never widens a span.
			If Pinterpol1.SelectedIndex = 0 Then 'Interpolation = sampled ?
				For i2 = Lowsample To Highsample Step horstep
					hpos = i2 / horzoom + FirstPair
					' PairOffset is the byte offset of the pair at Int(hpos). hpos equals
					' PairOffset/2 only when the column lands exactly on a sample.
					PairOffset = Int(hpos) + Int(hpos)
					If hpos = PairOffset / 2 Then
						'Valore reale
						interpbuffer(i2 + i2) = hs(PairOffset)
						interpbuffer(i2 + i2 + 1) = hs(PairOffset + 1)
					ElseIf PairOffset < hs.Length - 2 Then
						' Between two samples, the pair with the smaller max-minus-min spread is
						' kept. For hpos 3.5, bytes 6,7 are compared with bytes 8,9.
						If Math.Abs(CShort(hs(PairOffset + 1)) - hs(PairOffset)) < Math.Abs(CShort(hs(PairOffset + 3)) - hs(PairOffset + 2)) Then
							interpbuffer(i2 + i2) = hs(PairOffset)
							interpbuffer(i2 + i2 + 1) = hs(PairOffset + 1)
						Else
							interpbuffer(i2 + i2) = hs(PairOffset + 2)
							interpbuffer(i2 + i2 + 1) = hs(PairOffset + 3)
						End If
					Else
						'Ultimo valore
						interpbuffer(i2 + i2) = hs(PairOffset)
						interpbuffer(i2 + i2 + 1) = hs(PairOffset + 1)
					End If
				Next
				ModeLabel = "CpMn"
			Else 'peak (column) mode
				' Line-max mode joins the two neighbouring pairs into one span covering both, so
				' no peak between samples is lost.
				For i2 = Lowsample To Highsample Step horstep
					hpos = i2 / horzoom + FirstPair
					PairOffset = CShort(2 * Int(hpos))
					' The last pair has no next one, so it is used as it is, as in the sampled case.
					If hpos = PairOffset / 2 OrElse PairOffset >= hs.Length - 2 Then
						interpbuffer(i2 + i2) = hs(PairOffset)
						interpbuffer(i2 + i2 + 1) = hs(PairOffset + 1)
					Else
						If hs(PairOffset) < hs(PairOffset + 2) Then
							interpbuffer(i2 + i2) = hs(PairOffset)
						Else
							interpbuffer(i2 + i2) = hs(PairOffset + 2)
						End If

						If (hs(PairOffset + 1) > hs(PairOffset + 3)) Then
							interpbuffer(i2 + i2 + 1) = hs(PairOffset + 1)
						Else
							interpbuffer(i2 + i2 + 1) = hs(PairOffset + 3)
						End If
					End If
				Next
				ModeLabel = "LnMx"
			End If
		End If
		' The label is only assigned when it differs from the current text.
		If (Ch1InterpTransparant.Text <> ModeLabel) Then Ch1InterpTransparant.Text = ModeLabel

		' Persistence is on for MemoKey1 indexes 2 and up. A new plot cycle starts whenever
		' persistence is off; otherwise it starts while the counter is below AcquisitionPerPlot
		' and on every count whose predecessor is a multiple of it. With 4 that means counters 1,
		' 2, 3, 5, 9 and so on.
		PersistenceOn = (MemoKey1.SelectedIndex >= 2)

		'First plot
		NewPlotCycle = (((AcquisitionCounter - 1) Mod AcquisitionPerPlot) = 0) Or (AcquisitionCounter < AcquisitionPerPlot) Or (Not PersistenceOn)

		'Vertical zoom
		verzoom = _verticalZoom
		If verzoom > 1 Then
			' A scroll value of 0 zooms about mid-scale 128. With zoom 2, Minimum 0 and value 80,
			' LevelShift is -128: sample 160 maps to -64 and is clamped to 0, and sample 255 maps to
			' 126.
			LevelShift = 128.0! - 256.0! * (1.0! - 1.0! / verzoom) * verzoom * ScrollVzoom1.Value / (ScrollVzoom1Max - ScrollVzoom1.Minimum)
			' Zoom is applied to every column in range, not only the stepped ones, and results are
			' clamped to 0..255.
			For i2 = Lowsample To Highsample
				PairOffset = 2 * i2
				xx = (interpbuffer(PairOffset) - 128) * verzoom + LevelShift
				If xx > 255 Then
					interpbuffer(PairOffset) = 255
				ElseIf xx < 0 Then
					interpbuffer(PairOffset) = 0
				Else
					interpbuffer(PairOffset) = xx
				End If
				xx = (interpbuffer(PairOffset + 1) - 128) * verzoom + LevelShift
				If xx > 255 Then
					interpbuffer(PairOffset + 1) = 255
				ElseIf xx < 0 Then
					interpbuffer(PairOffset + 1) = 0
				Else
					interpbuffer(PairOffset + 1) = xx
				End If
			Next
		End If


		' Persistence counts are cleared here only after an acquisition mode change. This must run
		' before ClrDisplay, which resets AcqModeChanged.
		If (Nchan = 1) And NewPlotCycle Then Me.ClrStatBeforeNewPlot()
		' Seeding from the first column means that column is never joined to anything.
		PrevMin = interpbuffer(Lowsample * 2)
		PrevMax = interpbuffer(Lowsample * 2 + 1)
		' Each column's span is stretched to touch the previous column's span so steep edges leave
		' no gaps. Previous 100..120 followed by current 130..140 counts rows 120 to 140.
		If PersistenceOn Then
			For i2 = Lowsample To Highsample Step horstep
				MinLevel = interpbuffer(i2 + i2)
				MaxLevel = interpbuffer(i2 + i2 + 1)
				If MinLevel > PrevMax Then MinLevel = PrevMax
				If MaxLevel < PrevMin Then MaxLevel = PrevMin

				PrevMin = interpbuffer(i2 + i2)
				PrevMax = interpbuffer(i2 + i2 + 1)
				' A reversed pair (minimum above maximum) is still walked, downwards.
				If MinLevel <= MaxLevel Then yStep = 1 Else yStep = -1
				For yy = MinLevel To MaxLevel Step yStep
					' Each hit adds MemoDepthFactor. DispCount keeps each column's peak, which
					' ShowRaster* use to scale shading.
					persistence.DispArray(i2, yy) += MemoDepthFactor
					If persistence.DispArray(i2, yy) > persistence.DispCount(i2) Then persistence.DispCount(i2) = persistence.DispArray(i2, yy)
				Next
			Next

		End If

		' MemoKey1 index 1 keeps drawing over the old image until the acquisition mode changes;
		' other modes start from a blank bitmap. With GridFore unchecked the grid goes underneath
		' the trace, otherwise it is drawn on top afterwards.
		If (Nchan = 1) And NewPlotCycle And ((MemoKey1.SelectedIndex <> 1) Or AcqModeChanged) Then
			ClrDisplay()
			If Not GridFore.Checked Then DrawDisplayGrid()
		End If

		Display.Image = BitmapBuffer
		' The previous Graphics is disposed before a new one is made on the bitmap.
		_displayGraphics?.Dispose() : _displayGraphics = Graphics.FromImage(Display.Image)

		' Str puts a leading space before positive numbers, so ZoomType 2 reads key "PeakWidth 2".
		' The default is ZoomType, or 1 below 1. The width is raised to horstep so stepped columns
		' leave no gaps.
		PeakWidth = CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "PeakWidth" & Str(ZoomType), CStr(IIf(ZoomType < 1, 1, ZoomType))))
		If PeakWidth < horstep Then PeakWidth = horstep
		PeakRed = Functions.Colornum2red(ColorPeak1.SelectedIndex)
		PeakGreen = Functions.Colornum2green(ColorPeak1.SelectedIndex)
		PeakBlue = Functions.Colornum2blue(ColorPeak1.SelectedIndex)

		' Index 2 shades by hit count, index 3 uses colour bands, and other indexes draw directly.
		' Outside a new plot cycle nothing is drawn on this call.
		If (MemoKey1.SelectedIndex = 2) And NewPlotCycle Then
			ShowRasterByPsetGrading(Lowsample, Highsample, horstep, PeakRed, PeakGreen, PeakBlue)
		ElseIf (MemoKey1.SelectedIndex = 3) And NewPlotCycle Then
			ShowRasterByPsetColor(Lowsample, Highsample, horstep)
		ElseIf NewPlotCycle Then
			'Direct colors
			PsetPen.Color = Color.FromArgb(PeakRed * 255, PeakGreen * 255, PeakBlue * 255)

			For i2 = Lowsample To Highsample Step horstep
				MinLevel = interpbuffer(i2 + i2)
				MaxLevel = interpbuffer(i2 + i2 + 1)
				j = Math.Abs(MinLevel - MaxLevel)
				' A span shorter than one pixel row becomes a PeakWidth square outline at the
				' minimum level, skipped at levels 0 and 255. Wider spans become a filled bar
				' whose brightness comes from the span length. Level 0 is at the bottom, because y
				' is DispHeight - level \ DispDiv.
				If j \ DispDiv = 0 Then 'Full brightness
					If MinLevel Mod 255 > 0 Then _displayGraphics.DrawRectangle(PsetPen, i2, DispHeight - MinLevel \ DispDiv, PeakWidth, PeakWidth)
				Else
					brightness = BrightnessPeakTable(j)
					LineBrush.Color = Color.FromArgb(PeakRed * brightness, PeakGreen * brightness, PeakBlue * brightness)
					_displayGraphics.FillRectangle(LineBrush, i2, DispHeight - MaxLevel \ DispDiv, PeakWidth, j \ DispDiv)
				End If

				' When this span does not overlap the previous one, a line joins the nearer ends,
				' dimmed by the current span's brightness.
				If MinLevel > PrevMax Then
					MinLevel = PrevMax
					brightness = BrightnessPeakTable(j)
					LinePen.Color = Color.FromArgb(PeakRed * brightness, PeakGreen * brightness, PeakBlue * brightness)
					_displayGraphics.DrawLine(LinePen, i2 - horstep, DispHeight - MinLevel \ DispDiv, i2, DispHeight - MaxLevel \ DispDiv)
				ElseIf MaxLevel < PrevMin Then
					MaxLevel = PrevMin
					brightness = BrightnessPeakTable(j)
					LinePen.Color = Color.FromArgb(PeakRed * brightness, PeakGreen * brightness, PeakBlue * brightness)
					_displayGraphics.DrawLine(LinePen, i2, DispHeight - MinLevel \ DispDiv, i2 - horstep, DispHeight - MaxLevel \ DispDiv)
				End If

				PrevMin = interpbuffer(i2 + i2)
				PrevMax = interpbuffer(i2 + i2 + 1)
			Next
		End If
		If GridFore.Checked Then DrawDisplayGrid()

		Display.Invalidate()

		' Persistence fades by (M-1)/M per plot. MemoDepthFactor 4 gives 0.75; a factor of 1 skips
		' fading.
		If PersistenceOn And (MemoDepthFactor > 1) Then
			persistfactor = CSng(MemoDepthFactor - 1) / CSng(MemoDepthFactor)
			If LeaveSingle1.Checked Then
				persistence.singlepersistence(Lowsample, Highsample, horstep, persistfactor)
			Else
				persistence.integerpersistence(Lowsample, Highsample, horstep, persistfactor)
			End If
		End If
	End Sub
	''' <summary>
	''' Only rows 1 to 254 are painted, so the clamped levels 0 and 255 never appear. Brightness
	''' rises with a cell's hits relative to its column's peak, DispCount, from EmphazFactorA up to
	''' EmphazFactorA + EmphazFactorI. When DispDiv &gt; 1, several rows share a pixel and the
	''' higher row is painted last.
	''' </summary>
	Private Sub ShowRasterByPsetGrading(ByRef startsoftsample As Integer, ByRef endsoftsample As Integer, ByRef horstep As Integer, ByRef RedP As Integer, ByRef GreenP As Integer, ByRef BlueP As Integer)
		Dim Yindex As Byte
		Dim bright As Integer
		Dim Xplot As Integer

		For Xplot = startsoftsample To endsoftsample Step horstep
			For Yindex = 1 To 254
				If (persistence.DispArray(Xplot, Yindex) > 0) Then
					bright = EmphazFactorA + EmphazFactorI * persistence.DispArray(Xplot, Yindex) / persistence.DispCount(Xplot)
					BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color.FromArgb(RedP * bright, GreenP * bright, BlueP * bright))
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Ten colour bands are picked by how far a cell's count falls below its column's peak.
	''' Checking InvertColorIntenc1 reverses the band order.
	''' </summary>
	Private Sub ShowRasterByPsetColor(ByRef startsoftsample As Integer, ByRef endsoftsample As Integer, ByRef horstep As Integer)
		Dim Color21 As Color
		Dim Color22 As Color
		Dim Color23 As Color
		Dim Color24 As Color
		Dim Color25 As Color
		Dim Color26 As Color
		Dim Color27 As Color
		Dim Color28 As Color
		Dim Color29 As Color
		Dim Color30 As Color

		If (InvertColorIntenc1.Checked) Then
			Color21 = Color.FromArgb(&HFF00FFFF)
			Color22 = Color.FromArgb(&HFF0000FF)
			Color23 = Color.FromArgb(&HFF008080)
			Color24 = Color.FromArgb(&HFF00C040)
			Color25 = Color.FromArgb(&HFF00FF00)
			Color26 = Color.FromArgb(&HFF40C000)
			Color27 = Color.FromArgb(&HFF808000)
			Color28 = Color.FromArgb(&HFF808000)
			Color29 = Color.FromArgb(&HFFFF0000)
			Color30 = Color.FromArgb(&HFFC04000)
		Else
			Color30 = Color.FromArgb(&HFF00FFFF)
			Color29 = Color.FromArgb(&HFF0000FF)
			Color28 = Color.FromArgb(&HFF008080)
			Color27 = Color.FromArgb(&HFF00C040)
			Color26 = Color.FromArgb(&HFF00FF00)
			Color25 = Color.FromArgb(&HFF40C000)
			Color24 = Color.FromArgb(&HFF808000)
			Color23 = Color.FromArgb(&HFF808000)
			Color22 = Color.FromArgb(&HFFFF0000)
			Color21 = Color.FromArgb(&HFFC04000)
		End If

		' Cells hit only once get this fixed grey, whatever their band.
		Dim Color32 As Color = Color.FromArgb(&HFF505050) 'Single count samples
		Dim Xplot As Integer
		Dim Yindex As Byte
		Dim ratio As Double

		For Xplot = startsoftsample To endsoftsample Step horstep
			For Yindex = 1 To 254

				If (persistence.DispArray(Xplot, Yindex) > 0) Then
					If (persistence.DispArray(Xplot, Yindex) > 1) Then
						' The ratio is at least 1, and the most-hit cells have exactly 1. The
						' EmphazFactor1 thresholds are tested in order, and the first one not
						' exceeded picks the colour.
						ratio = persistence.DispCount(Xplot) / persistence.DispArray(Xplot, Yindex)
						If (ratio <= EmphazFactor1(0)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color21)
						ElseIf (ratio <= EmphazFactor1(1)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color22)
						ElseIf (ratio <= EmphazFactor1(2)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color23)
						ElseIf (ratio <= EmphazFactor1(3)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color24)
						ElseIf (ratio <= EmphazFactor1(4)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color25)
						ElseIf (ratio <= EmphazFactor1(5)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color26)
						ElseIf (ratio <= EmphazFactor1(6)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color27)
						ElseIf (ratio <= EmphazFactor1(7)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color28)
						ElseIf (ratio <= EmphazFactor1(8)) Then
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color29)
						Else
							BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color30)
						End If
					Else
						'1 count
						BitmapBuffer.SetPixel(Xplot, DispHeight - Yindex \ DispDiv, Color32)
					End If
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' The list index is what gets saved, while the sleep interval comes from the selected item's
	''' own value. Changes made while ClickPossible is false are ignored.
	''' </summary>
	Public Sub DispShowTime_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DispShowTime.SelectedIndexChanged
		Dim showtimedelay As Integer

		If (ClickPossible) Then
			showtimedelay = DispShowTime.SelectedIndex
			registryuni.SaveSetting(registryuni.RegistryFolder, "View", "ShowTime", CStr(showtimedelay))
			ObexLinkDLL1.SleepInterval = CType(DispShowTime.SelectedItem, Integer)
		End If
	End Sub
	Private Sub NoTriggerMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoTriggerMsg.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "NoTrigMsg", Functions.Bool2str(NoTriggerMsg.Checked))
	End Sub
	Private Sub CLRbyKeyStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLRbyKeyStart.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "StartKeyClear", Functions.Bool2str(CLRbyKeyStart.Checked))
	End Sub
	Private Sub CLRbyNoTriggerOccurs_Click() Handles CLRbyNoTriggerOccurs.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "NoTriggerClear", Functions.Bool2str(CLRbyNoTriggerOccurs.Checked))
	End Sub
	''' <summary>
	''' Besides saving, this applies the backlight setting at once.
	''' </summary>
	Private Sub AutoDim_click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoDim.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "System", "AutoDim", Functions.Bool2str(AutoDim.Checked))
		systemfun.BackLightAutoOFF(AutoDim.Checked)
	End Sub
	Private Sub AutoPowerOFF_click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoPowerOFF.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "System", "AutoPowerOFF", Functions.Bool2str(AutoPowerOFF.Checked))
	End Sub
	Private Sub GridVisible_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridVisible.Click
		' The screen is rebuilt before the setting is saved.
		MakeScreen()
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "GridVisible", Functions.Bool2str(GridVisible.Checked))
	End Sub

	Private Sub GridFore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridFore.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "GridFore", Functions.Bool2str(GridFore.Checked))
		' The last capture is replotted so the grid layering changes immediately.
		DisplaySampleData(lastsampledata)
	End Sub
	Private Sub SyncroLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SyncroLine.Click
		registryuni.SaveSetting(registryuni.RegistryFolder, "View", "TrigLevelLine", Functions.Bool2str(SyncroLine.Checked))
		SyncroLineApply()
	End Sub
	Private Sub SyncroLineApply()
		LineTrig1.Visible = SyncroLine.Checked
		VisibleUnvisibleLineTrigHor()
	End Sub
	Private Sub Hdiv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hdiv.SelectedIndexChanged
		If ClickPossible Then
			' Str gives the saved index a leading space.
			registryuni.SaveSetting(registryuni.RegistryFolder, "Startup Position", "HorDiv", Str(Hdiv.SelectedIndex))
			MakeScreenWithDivXpossibleChange()
		End If
	End Sub
	''' <summary>
	''' Steps to the next division count and wraps to the first. Setting SelectedIndex raises
	''' Hdiv_SelectedIndexChanged, which saves and rebuilds the screen.
	''' </summary>
	Private Sub NextDisplayWide()
		If Hdiv.SelectedIndex < Hdiv.Items.Count - 1 Then
			Hdiv.SelectedIndex = Hdiv.SelectedIndex + 1
		Else
			Hdiv.SelectedIndex = 0
		End If
	End Sub
	''' <summary>
	''' Also clears AcqModeChanged, so a mode change triggers only one clear.
	''' </summary>
	Private Sub ClrDisplay()
		Dim g As Graphics
		g = Graphics.FromImage(BitmapBuffer)
		g.Clear(DispBackColor)
		g.Dispose()
		AcqModeChanged = False
	End Sub
	''' <summary>
	''' Unlike ClrStatBeforeNewPlot, this always empties the counts and resets the counter, then
	''' blanks the bitmap.
	''' </summary>
	Private Sub ClrDisplayAndStat()
		Array.Clear(persistence.DispArray, 0, persistence.DispArray.Length)
		Array.Clear(persistence.DispCount, 0, persistence.DispCount.Length)
		AcquisitionCounter = 0
		ClrDisplay()
	End Sub
	''' <summary>
	''' Clears counts and the counter only after an acquisition mode change, and leaves
	''' AcqModeChanged set for ClrDisplay to reset.
	''' </summary>
	Private Sub ClrStatBeforeNewPlot()
		If AcqModeChanged Then
			Array.Clear(persistence.DispArray, 0, persistence.DispArray.Length)
			Array.Clear(persistence.DispCount, 0, persistence.DispCount.Length)
			AcquisitionCounter = 0
		End If
	End Sub
End Class
