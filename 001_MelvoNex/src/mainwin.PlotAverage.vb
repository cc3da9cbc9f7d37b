' Turns one acquired channel buffer into a screen trace. The bytes are widened into level values,
' resampled to the window's pixel columns, scaled to 0..255 display levels, and then drawn as
' lines, dots or persistence rasters on the shared bitmap. MakePlotAvg picks a horizontal path
' from zoomstep, the number of columns per sample: decimation (average or min/max pairs) when
' samples outnumber columns, a straight copy at 1:1, or interpolation (sinc, Lanczos, Lagrange,
' linear or none) when zoomed in. Each path writes its columns into BigTempArray within
' WindowStart..WindowEnd, and every later stage reads only that range with stride ArraySize. The
' acquisition counters decide when the display and statistics are cleared, and clearing happens
' only on calls with Nchan = 1.
Partial Public Class mainwin
    Inherits System.Windows.Forms.Form


#Region "Process acquired data. Convert to display"


    ''' <summary>
    ''' Reads rezult and the form's zoom, scroll, mode and color controls, and writes to
    ''' BitmapBuffer, the persistence arrays and the mode label. The ByRef parameters are only read
    ''' here. ShortArray has 2049 slots, so rezult may yield at most 2048 widened values.
    ''' BigTempArray and AvgArray are indexed by screen column up to 800.
    ''' </summary>
    Private Sub MakePlotAvg(ByRef rezult As Byte(), ByRef Nchan As Byte, ByRef NoSimpleMode As Boolean, ByRef HiResMode As Boolean)
        Dim currentcolorB, currentcolorG, K1, currentcolorR As Integer
        Dim currentcolorBr As Short
        Dim ModeLabel As String

        ' Holds one widened level value per acquired point. The slot just past the last sample is
        ' filled with a copy of the last sample by the linear and no-interpolation paths.
        Dim ShortArray(2048) As Integer 'Массив переворачивания
        Dim AccumulateAverage As Integer 'Аккумулирует декодирование
        Dim InterpValue As Single

        Dim CurrentPoint, CurrentSample As Integer
        Dim WindowStart, WindowEnd As Integer
        Dim InterpStart, InterpEnd As Integer
        Dim setpt As Short
        Dim BasePoint As Short
        Dim pointstepp As Short
        Dim LevelIndex As Byte
        Dim CalibLeft, CalibRight, CalibMed As Integer

        Dim curpemp As Single
        Dim DotGreen As Integer
        Dim CurrentStep As Integer
        Dim DotSize As Integer
        Dim SampleColumnStep As Integer
        Dim DotRed As Integer
        Dim OverSample As Integer
        Dim KeepColumnSamples As Boolean
        Dim NewPlotCycle As Boolean
        Dim UpperLimit As Integer
        Dim ArraySize As Integer
        Dim countarray As Integer
        Dim zoomstep As Single
        Dim cc As Single
        Dim BasisWeight As Single
        ' Holds per-column level values before vertical scaling, and AvgArray receives their
        ' 0..255 display levels. MakeDecimatedArray and miniArray start as 2x2 placeholders and
        ' are resized only when every raw sample of a column is kept.
        Dim BigTempArray(800) As Integer
        Dim AvgArray() As Byte
        Dim cap1 As Integer
        Dim MakeDecimatedArray(,) As Integer
        Dim miniArray(,) As Byte
        ReDim MakeDecimatedArray(1, 1)
        ReDim miniArray(1, 1)
        ReDim AvgArray(800)
        Dim DotBlue As Integer
        ' A buffer of fewer than eight bytes (four widened values in HiResMode) is not plotted,
        ' and the display is left as it was.
        If UBound(rezult) < 7 Then Exit Sub
        ' ArraySize is the column stride for every later loop. With a value of 2, only every other
        ' column is computed, scaled and drawn.
        ArraySize = GetHorStep()
        ' In HiResMode each sample arrives as a high byte followed by a low byte. For example,
        ' with LevelPerWinY of 100, bytes 3 and 20 give 3*100+20 = 320.
        If HiResMode Then 'Output decimated array
            countarray = (UBound(rezult) + 1) \ 2
            For CurrentPoint = 0 To countarray - 1
                ShortArray(CurrentPoint) = rezult(CurrentPoint + CurrentPoint) * LevelPerWinY + rezult(CurrentPoint + CurrentPoint + 1)
            Next
        Else
            ' Without HiResMode each byte is only scaled by LevelPerWinY, so both modes land on
            ' the same level scale.
            countarray = UBound(rezult) + 1
            For CurrentPoint = 0 To countarray - 1
                ShortArray(CurrentPoint) = rezult(CurrentPoint) * LevelPerWinY
            Next
        End If 'hires mode
        ' zoomstep is the number of screen columns per sample. Below 1, several samples share a
        ' column; at 1, each sample gets one column; above 1, columns fall between samples and
        ' must be interpolated.
        zoomstep = PointsPerDivX / HPointsPerDiv * _horizontalZoom
        ' Keeping every sample of a column needs decimation (zoomstep < 1), peak decimation
        ' selected and NoSimpleMode off. When set, it switches the scaling, persistence and dot
        ' stages to MakeDecimatedArray and miniArray.
        KeepColumnSamples = zoomstep < 1 And (PeakDecimation1.Checked And Not NoSimpleMode)
        If zoomstep < 1 Then
            ' setpt is the first sample shown, moved away from the buffer centre by the scroll
            ' fraction HScrollView.Value/HScrollViewMax; the trailing PointsPerWinX\2 is taken
            ' after scaling by zoomstep.
            setpt = ((countarray / 2) - (LevelPerDivY * (countarray \ LevelPerDivY) - PointsPerWinX / zoomstep) * (HScrollView.Value / HScrollViewMax) / 2) * zoomstep - (PointsPerWinX \ 2)
            ' Samples per column, rounded into a Short. A zoomstep of 0.25 gives 4, so a
            ' 500-column window reads 2000 samples from setpt onward.
            pointstepp = 1 / zoomstep
            If AvgDecimation1.Checked Then
                ' When the visible span fills the whole window, column n averages samples
                ' setpt+n*pointstepp through setpt+n*pointstepp+pointstepp-1.
                If countarray * zoomstep >= PointsPerWinX Then
                    WindowStart = 0
                    WindowEnd = PointsPerWinX - 1
                    For CurrentPoint = WindowStart To WindowEnd
                        CurrentSample = CShort(CurrentPoint * pointstepp + setpt)
                        AccumulateAverage = 0
                        For CalibMed = CurrentSample To CurrentSample + pointstepp - 1
                            AccumulateAverage = AccumulateAverage + ShortArray(CalibMed)
                        Next
                        ' The sum over the pointstepp samples, divided by their count, is the group
                        ' mean. For example, four samples summing to 4000 give 1000.
                        BigTempArray(CurrentPoint) = (AccumulateAverage / pointstepp)
                    Next
                Else 'Decimation (overview)
                    ' When the buffer is shorter than the window, it is cut to a whole number of
                    ' pointstepp groups and centred. Example: 1000 samples at zoomstep 0.25 cover
                    ' 250 columns of a 500-column window, so WindowStart = 125, WindowEnd = 374,
                    ' and column 125 reads samples 0..3.
                    countarray = pointstepp * (countarray \ pointstepp)
                    WindowStart = (PointsPerWinX - countarray * zoomstep) \ 2
                    WindowEnd = (PointsPerWinX + countarray * zoomstep) \ 2 - 1
                    For CurrentPoint = WindowStart To WindowEnd
                        CurrentSample = CShort((CurrentPoint - WindowStart) * pointstepp)
                        AccumulateAverage = 0
                        For CalibMed = CurrentSample To CurrentSample + pointstepp - 1
                            AccumulateAverage = AccumulateAverage + ShortArray(CalibMed)
                        Next
                        BigTempArray(CurrentPoint) = (AccumulateAverage / pointstepp)
                    Next
                End If
            Else
                'Процедура декодирования
                If countarray * zoomstep >= PointsPerWinX Then
                    WindowStart = 0
                    WindowEnd = PointsPerWinX - 1
                    ' Peak decimation works on column pairs. Each pair scans 2*pointstepp samples,
                    ' keeping the minimum in CalibLeft and the maximum in CalibRight, and writes
                    ' both extremes so that a one-sample spike still reaches the screen. The
                    ' starting bounds 65535 and 0 are replaced by the first sample scanned.
                    For CurrentPoint = WindowStart To WindowEnd Step 2
                        CurrentSample = CurrentPoint * pointstepp + setpt
                        CalibLeft = 65535 : CalibRight = 0
                        AccumulateAverage = ShortArray(CurrentSample)
                        For CalibMed = CurrentSample To CurrentSample + pointstepp * 2 - 1
                            If CalibLeft > ShortArray(CalibMed) Then CalibLeft = ShortArray(CalibMed)
                            If CalibRight < ShortArray(CalibMed) Then CalibRight = ShortArray(CalibMed)
                            ' The pair's order is re-decided on every scanned sample, and the last
                            ' decision stands. The extreme farther from the running value goes in
                            ' the second column. Example: min 10, max 100 and running value 90
                            ' give columns 100 then 10.
                            If (Math.Abs(CalibLeft - AccumulateAverage) > Math.Abs(CalibRight - AccumulateAverage)) Then
                                BigTempArray(CurrentPoint) = CalibRight
                                BigTempArray(CurrentPoint + 1) = CalibLeft
                            Else
                                BigTempArray(CurrentPoint) = CalibLeft
                                BigTempArray(CurrentPoint + 1) = CalibRight
                            End If
                            ' The running value moves toward the mean of itself and the current
                            ' extremes, using integer division. From 90 with extremes 10 and 100
                            ' it becomes (10+100+90)\3 = 66.
                            AccumulateAverage = (CalibLeft + CalibRight + AccumulateAverage) \ 3
                        Next
                    Next
                Else 'Decimation (overview)
                    ' Uses the same centring as the averaging overview, so column WindowStart
                    ' starts reading at sample 0.
                    countarray = pointstepp * (countarray \ pointstepp)
                    WindowStart = (PointsPerWinX - countarray * zoomstep) \ 2
                    WindowEnd = (PointsPerWinX + countarray * zoomstep) \ 2 - 1
                    For CurrentPoint = WindowStart To WindowEnd Step 2
                        CurrentSample = (CurrentPoint - WindowStart) * pointstepp
                        CalibLeft = 65535 : CalibRight = 0
                        AccumulateAverage = ShortArray(CurrentSample)
                        For CalibMed = CurrentSample To CurrentSample + pointstepp * 2 - 1
                            If CalibLeft > ShortArray(CalibMed) Then CalibLeft = ShortArray(CalibMed)
                            If CalibRight < ShortArray(CalibMed) Then CalibRight = ShortArray(CalibMed)
                            If (Math.Abs(CalibLeft - AccumulateAverage) > Math.Abs(CalibRight - AccumulateAverage)) Then
                                BigTempArray(CurrentPoint) = CalibRight
                                BigTempArray(CurrentPoint + 1) = CalibLeft
                            Else
                                BigTempArray(CurrentPoint) = CalibLeft
                                BigTempArray(CurrentPoint + 1) = CalibRight
                            End If
                            AccumulateAverage = (CalibLeft + CalibRight + AccumulateAverage) \ 3
                        Next
                    Next
                End If
            End If
            ' For peak decimation, every raw sample of each column is kept as a row of
            ' MakeDecimatedArray, using the same sample indexing as the window branch taken above.
            ' The dot and persistence stages can then mark every level a column covered, not only
            ' its summary.
            If KeepColumnSamples Then
                ReDim MakeDecimatedArray(pointstepp, PointsPerWinX)
                ReDim miniArray(pointstepp, PointsPerWinX)
                If countarray * zoomstep >= PointsPerWinX Then
                    For CurrentPoint = WindowStart To WindowEnd
                        For K1 = 0 To (pointstepp - 1)
                            MakeDecimatedArray(K1, CurrentPoint) = ShortArray(CurrentPoint * pointstepp + setpt + K1)
                        Next
                    Next
                Else 'Overview
                    For CurrentPoint = WindowStart To WindowEnd
                        For K1 = 0 To (pointstepp - 1)
                            MakeDecimatedArray(K1, CurrentPoint) = ShortArray((CurrentPoint - WindowStart) * pointstepp + K1)
                        Next
                    Next
                End If
            End If
            ModeLabel = "Ovrs"
        Else
            ' At exactly one sample per column, the widened values are copied straight into
            ' BigTempArray. BlockCopy counts bytes, hence the factor 4 for each Integer.
            If zoomstep = 1 Then
                ' At a scroll value of 0 the window is centred on the buffer. For example, 2048
                ' samples and 800 columns give setpt = 1024 - 400 = 624.
                setpt = (countarray / 2) - (16 * (countarray \ 16) - PointsPerWinX / zoomstep) * (HScrollView.Value / HScrollViewMax) / 2 - (PointsPerWinX \ 2) / (zoomstep)
                If countarray >= PointsPerWinX Then
                    WindowStart = 0
                    WindowEnd = PointsPerWinX - 1
                    System.Buffer.BlockCopy(ShortArray, setpt * 4, BigTempArray, WindowStart * 4, PointsPerWinX * 4)
                Else
                    ' A buffer shorter than the window is copied whole and centred. For example,
                    ' 600 samples in 800 columns land in columns 100..699.
                    WindowStart = (PointsPerWinX - countarray) \ 2
                    WindowEnd = (PointsPerWinX + countarray) \ 2 - 1
                    System.Buffer.BlockCopy(ShortArray, 0, BigTempArray, WindowStart * 4, countarray * 4)
                End If
                ModeLabel = "1:1"
            Else ' interpolation part.
                setpt = (countarray / 2) - (LevelPerDivY * (countarray \ LevelPerDivY) - PointsPerWinX / zoomstep) * (HScrollView.Value / HScrollViewMax) / 2 - (PointsPerWinX \ 2) / (zoomstep)
                ' OverSample is the number of neighbouring samples used by the sinc, Lanczos and
                ' Lagrange paths. It is 2 raised to the stored InterpolationPoints setting, so the
                ' default 5 gives 32, and it is capped at the buffer length.
                OverSample = 2 ^ CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "InterpolationPoints", "5"))
                If OverSample > countarray Then OverSample = countarray
                ' A short buffer is centred as in the other paths, taking zoomstep*countarray as
                ' the trace width in columns.
                If zoomstep * countarray >= PointsPerWinX Then
                    WindowStart = 0
                    WindowEnd = PointsPerWinX - 1
                Else
                    WindowStart = ((PointsPerWinX - zoomstep * countarray)) \ 2
                    WindowEnd = (PointsPerWinX + (zoomstep * countarray)) \ 2 - 1
                End If
                If Interpol1.SelectedIndex = 2 Then 'Sinus
                    ' cap1 pulls the sinc clip thresholds in by cap1*LevelPerWinY at each end.
                    ' OverSample 32 gives cap1 = 2 + 2 = 4, and fewer points give a wider margin.
                    ' A result beyond a threshold is snapped to the full-scale limit, so overshoot
                    ' near the rails is drawn at the rail.
                    cap1 = 2 + 64 \ OverSample
                    CalibLeft = -32896 + LevelPerWinY * cap1
                    CalibRight = 32639 - LevelPerWinY * cap1
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        ' Each computed column maps back to a fractional sample position. With
                        ' zoomstep 4 and setpt 100, column 6 is position 101.5. A column that
                        ' lands exactly on a sample copies that sample unchanged.
                        curpemp = CurrentPoint / zoomstep + setpt
                        BasePoint = Int(curpemp)
                        If curpemp = BasePoint Then
                            BigTempArray(CurrentPoint) = ShortArray(BasePoint)
                        Else
                            InterpValue = 0
                            ' The kernel window holds OverSample samples around the position and
                            ' is shifted, not shrunk, at either end of the buffer. With OverSample
                            ' 32 and BasePoint 101 it spans samples 86..117.
                            InterpStart = BasePoint + 1 - OverSample \ 2
                            If InterpStart < 0 Then InterpStart = 0
                            InterpEnd = InterpStart + OverSample - 1
                            If InterpEnd > (countarray - 1) Then
                                InterpEnd = (countarray - 1)
                                InterpStart = InterpEnd - OverSample + 1
                            End If
                            For CurrentSample = InterpStart To InterpEnd
                                cc = Pi * (curpemp - CurrentSample)
                                ' Samples are centred on 32896 before being weighted by sin(x)/x,
                                ' and the offset is added back after clipping. cc is not zero
                                ' here, because positions that fall on a sample took the copy
                                ' branch.
                                InterpValue = InterpValue + (ShortArray(CurrentSample) - 32896) * (Math.Sin(cc) / cc)
                            Next
                            If (InterpValue < CalibLeft) Then InterpValue = -32896
                            If (InterpValue > CalibRight) Then InterpValue = 32639
                            BigTempArray(CurrentPoint) = InterpValue + 32896
                        End If
                    Next
                    ModeLabel = "SinX"
                ElseIf Interpol1.SelectedIndex = 3 Then 'Lanczos
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        curpemp = CurrentPoint / zoomstep + setpt
                        BasePoint = Int(curpemp)
                        If curpemp = BasePoint Then
                            BigTempArray(CurrentPoint) = ShortArray(BasePoint)
                        Else
                            InterpValue = 0
                            InterpStart = BasePoint + 1 - OverSample \ 2
                            If InterpStart < 0 Then InterpStart = 0
                            InterpEnd = InterpStart + OverSample - 1
                            If InterpEnd > (countarray - 1) Then
                                InterpEnd = (countarray - 1)
                                InterpStart = InterpEnd - OverSample + 1
                            End If
                            For CurrentSample = InterpStart To InterpEnd
                                cc = Pi * (curpemp - CurrentSample)
                                ' Lanczos multiplies the sinc by a second, wider sinc term with
                                ' scale 1.3, which tapers distant samples. Results are clipped to
                                ' -32896..32639 before the offset is restored.
                                InterpValue = InterpValue + (ShortArray(CurrentSample) - 32896) * (Math.Sin(cc) / cc) * 1.3 * (Math.Sin(cc / 1.3) / cc)
                            Next
                            If (InterpValue < -32896) Then InterpValue = -32896
                            If (InterpValue > 32639) Then InterpValue = 32639
                            BigTempArray(CurrentPoint) = InterpValue + 32896
                        End If
                    Next
                    ModeLabel = "Lncz"
                ElseIf Interpol1.SelectedIndex = 4 Then 'Lagrangian
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        curpemp = CurrentPoint / zoomstep + setpt
                        BasePoint = Int(curpemp)
                        If curpemp = BasePoint Then
                            BigTempArray(CurrentPoint) = ShortArray(BasePoint)
                        Else
                            InterpValue = 0
                            InterpStart = BasePoint + 1 - OverSample \ 2
                            If InterpStart < 0 Then InterpStart = 0
                            InterpEnd = InterpStart + OverSample - 1
                            If InterpEnd > (countarray - 1) Then
                                InterpEnd = (countarray - 1)
                                InterpStart = InterpEnd - OverSample + 1
                            End If
                            For CurrentSample = InterpStart To InterpEnd
                                BasisWeight = 1
                                For CurrentStep = InterpStart To InterpEnd
                                    If CurrentStep <> CurrentSample Then
                                        ' BasisWeight is the Lagrange basis polynomial for
                                        ' CurrentSample: the product, over the other window nodes,
                                        ' of (x - node)/(sample - node). It is 1 at its own sample
                                        ' and 0 at the others, and the cost per column grows with
                                        ' the square of OverSample.
                                        BasisWeight = BasisWeight * (curpemp - CurrentStep) / (CurrentSample - CurrentStep)
                                    End If
                                Next
                                ' This path centres samples on LevelPerWinY*128. After clipping to
                                ' the signed 16-bit range, it restores them by adding 32768.
                                InterpValue = InterpValue + (ShortArray(CurrentSample) - LevelPerWinY * 128) * BasisWeight
                            Next
                            If (InterpValue < -32768) Then InterpValue = -32768
                            If (InterpValue > 32767) Then InterpValue = 32767
                            BigTempArray(CurrentPoint) = InterpValue + 32768
                        End If
                    Next
                    ModeLabel = "Lgrn"
                ElseIf Interpol1.SelectedIndex = 1 Or zoomstep <> Int(zoomstep) Then 'Linear Interpolation
                    ' Copying the last sample into the spare slot lets the final column read
                    ' BasePoint+1 without a special case. Example: position 10.25 between samples
                    ' 100 and 200 gives 100*0.75 + 200*0.25 = 125.
                    ShortArray(countarray) = ShortArray(countarray - 1)
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        curpemp = CurrentPoint / zoomstep + setpt
                        BasePoint = Int(curpemp)
                        InterpValue = curpemp - BasePoint
                        BigTempArray(CurrentPoint) = ShortArray(BasePoint) * (1 - InterpValue) + ShortArray(BasePoint + 1) * InterpValue
                    Next
                    ModeLabel = "Line"
                Else 'Overs>4 samplerate>=4
                    ' With no interpolation, only columns that fall exactly on samples get a
                    ' value, so the stride is widened to at least zoomstep. ArraySize stays
                    ' widened for every later stage of this call.
                    If ArraySize < zoomstep Then ArraySize = zoomstep
                    ShortArray(countarray) = ShortArray(countarray - 1)
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        curpemp = CurrentPoint / zoomstep + setpt
                        BasePoint = Int(curpemp)
                        If curpemp = BasePoint Then
                            BigTempArray(CurrentPoint) = ShortArray(BasePoint)
                        End If
                    Next
                    ' After the loop, one more value is placed at the column of the sample after
                    ' the last one visited. For example, zoomstep 4, setpt 100 and BasePoint 199
                    ' give column 400.
                    BigTempArray(zoomstep * (BasePoint + 1 - setpt)) = ShortArray(BasePoint + 1)
                    ModeLabel = "None"
                End If
            End If
        End If
        ' The label is assigned only when its text differs, so an unchanged mode leaves the
        ' control alone on each acquisition.
        If (Ch1InterpTransparant.Text <> ModeLabel) Then Ch1InterpTransparant.Text = ModeLabel

        Dim BigWinShift As Integer
        Dim PrePerdivValue As Integer
        Dim PersistenceOn As Boolean 'Флаг что изображение будет сохранено
        ' The persistence modes are MemoKey1 indices 2 and up.
        PersistenceOn = ((MemoKey1.SelectedIndex >= 2))
        ' NewPlotCycle is true when persistence is off, before AcquisitionPerPlot acquisitions
        ' have been counted, or on the first acquisition of each group. With AcquisitionPerPlot 4
        ' this holds for counters 1, 2, 3, 5, 9 and so on.
        NewPlotCycle = ((AcquisitionCounter - 1) Mod (AcquisitionPerPlot) = 0 Or AcquisitionCounter < AcquisitionPerPlot Or (Not PersistenceOn))
        ' BigWinShift offsets the vertically zoomed values so the chosen slice of the level range
        ' lands in 0..65535. At _verticalZoom 1 it is 0; at zoom 2 it is -32768 minus 65536 times
        ' the scroll fraction.
        BigWinShift = ((-32768) * _verticalZoom + 32768) - CInt(65536 * (_verticalZoom - 1) * ScrollVzoom1.Value / (ScrollVzoom1Max - ScrollVzoom1.Minimum))
        UpperLimit = 65535 - LevelPerWinY * _verticalZoom 'Подгонка графиков после ухода за пределы 0..256
        ' When zoomed, values scaled past UpperLimit are pinned to level 255 and negative ones to
        ' 0, so every scaled level fits a Byte.
        If _verticalZoom > 1 Then

            For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                PrePerdivValue = BigTempArray(CurrentPoint) * _verticalZoom + BigWinShift
                If (PrePerdivValue > UpperLimit) Then
                    AvgArray(CurrentPoint) = 255
                ElseIf (PrePerdivValue < 0) Then
                    AvgArray(CurrentPoint) = 0
                Else : AvgArray(CurrentPoint) = CByte(PrePerdivValue \ LevelPerWinY)
                End If
            Next
        Else
            For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                AvgArray(CurrentPoint) = CByte(BigTempArray(CurrentPoint) \ LevelPerWinY) 'When _verticalZoom=1 then level 255 auto limiting
            Next
        End If

        If KeepColumnSamples Then
            ' The same vertical scaling is applied to every kept sample of a column. The cases for
            ' 2 and 4 samples per column are unrolled copies of the general loop.
            If _verticalZoom > 1 Then
                For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                    For K1 = 0 To (pointstepp - 1)
                        PrePerdivValue = MakeDecimatedArray(K1, CurrentPoint) * _verticalZoom + BigWinShift
                        If (PrePerdivValue > UpperLimit) Then
                            miniArray(K1, CurrentPoint) = 255
                        ElseIf (PrePerdivValue < 0) Then
                            miniArray(K1, CurrentPoint) = 0
                        Else : miniArray(K1, CurrentPoint) = CByte(PrePerdivValue \ LevelPerWinY) 'level 255 auto limiting
                        End If
                    Next
                Next
            ElseIf pointstepp = 2 Then 'Acceleration if 2 points per pixel.
                For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                    miniArray(0, CurrentPoint) = CByte(MakeDecimatedArray(0, CurrentPoint) \ LevelPerWinY) 'When _verticalZoom=1 then level 255 auto limiting
                    miniArray(1, CurrentPoint) = CByte(MakeDecimatedArray(1, CurrentPoint) \ LevelPerWinY)
                Next
            ElseIf pointstepp = 4 Then 'Acceleration if 4 points per pixel.
                For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                    miniArray(0, CurrentPoint) = CByte(MakeDecimatedArray(0, CurrentPoint) \ LevelPerWinY)
                    miniArray(1, CurrentPoint) = CByte(MakeDecimatedArray(1, CurrentPoint) \ LevelPerWinY)
                    miniArray(2, CurrentPoint) = CByte(MakeDecimatedArray(2, CurrentPoint) \ LevelPerWinY)
                    miniArray(3, CurrentPoint) = CByte(MakeDecimatedArray(3, CurrentPoint) \ LevelPerWinY)
                Next
            Else
                For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                    For K1 = 0 To (pointstepp - 1)
                        miniArray(K1, CurrentPoint) = CByte(MakeDecimatedArray(K1, CurrentPoint) \ LevelPerWinY)
                    Next
                Next
            End If
        End If

        ' Statistics are cleared only on the channel 1 call at the start of a plot cycle, so calls
        ' for other channels add to the same cycle.
        If Nchan = 1 And NewPlotCycle Then ClrStatBeforeNewPlot()

        ' Each persistence hit adds MemoDepthFactor to the count for (column, level), and
        ' DispCount keeps the largest count seen in each column.
        If PersistenceOn Then
            If KeepColumnSamples Then
                If pointstepp = 2 Then 'Accelerated line
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        LevelIndex = miniArray(0, CurrentPoint) 'Adding first layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                        LevelIndex = miniArray(1, CurrentPoint) 'Adding second layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                    Next
                ElseIf pointstepp = 4 Then 'Accelerated line
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        LevelIndex = miniArray(0, CurrentPoint) 'Adding first layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                        LevelIndex = miniArray(1, CurrentPoint) 'Adding second layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                        LevelIndex = miniArray(2, CurrentPoint) 'Adding third layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                        LevelIndex = miniArray(3, CurrentPoint) 'Adding fourth layer
                        persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                        If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                    Next
                Else 'Accelerated line
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        For CalibMed = 0 To (pointstepp - 1)
                            LevelIndex = miniArray(CalibMed, CurrentPoint)
                            persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                            If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                        Next
                    Next
                End If
            Else 'PsetGrading
                ' Without kept samples, each column adds one hit at its single display level.
                For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                    LevelIndex = AvgArray(CurrentPoint)
                    persistence.DispArray(CurrentPoint, LevelIndex) = persistence.DispArray(CurrentPoint, LevelIndex) + MemoDepthFactor
                    If persistence.DispArray(CurrentPoint, LevelIndex) > persistence.DispCount(CurrentPoint) Then persistence.DispCount(CurrentPoint) = persistence.DispArray(CurrentPoint, LevelIndex)
                Next
            End If
        End If

        ' SampleColumnStep is the wider of the stride and zoomstep. The line and dot stages below
        ' treat columns whose index is a multiple of it as sample columns.
        SampleColumnStep = IIf(ArraySize > zoomstep, ArraySize, zoomstep)
        ' Clearing and the background grid happen only on channel 1 at a new cycle. With MemoKey1
        ' index 1 they also need AcqModeChanged, so otherwise that mode keeps earlier traces on
        ' screen.
        If Nchan = 1 And NewPlotCycle And (MemoKey1.SelectedIndex <> 1 Or AcqModeChanged) Then
            ClrDisplay()
            If Not GridFore.Checked Then DrawDisplayGrid()
        End If
        Display.Image = BitmapBuffer
        ' The previous Graphics object is disposed before a new one is created on the image, so
        ' only one stays open between calls.
        _displayGraphics?.Dispose() : _displayGraphics = Graphics.FromImage(Display.Image)

        'LineStyle stuff
        If LinePlot1.Checked And MemoKey1.SelectedIndex = 0 Then 'DrawingLine begin
            ' Lines start at the first window column. Each segment joins the previously drawn
            ' column to the current one, with y = DispHeight - level \ DispDiv.
            CurrentPoint = WindowStart
            PrePerdivValue = AvgArray(WindowStart)
            currentcolorR = Functions.Colornum2red(ColorLine1.SelectedIndex)
            currentcolorG = Functions.Colornum2green(ColorLine1.SelectedIndex)
            currentcolorB = Functions.Colornum2blue(ColorLine1.SelectedIndex)
            If VarBrightLine1.Checked Then
                ' With no interpolation or linear interpolation, only columns that are multiples
                ' of SampleColumnStep are joined, so the columns between them are passed over.
                If Interpol1.SelectedIndex = 0 Or Interpol1.SelectedIndex = 1 Then
                    For CurrentSample = WindowStart To WindowEnd Step ArraySize
                        If CurrentSample Mod SampleColumnStep = 0 Then
                            ' A segment is skipped when both ends are at 0 or both are at 255,
                            ' since only then is the sum 0 or 510. A trace clipped at an edge is
                            ' therefore not drawn along that edge.
                            If (CShort(PrePerdivValue) + AvgArray(CurrentSample)) Mod 510 > 0 Then
                                ' Brightness comes from BrightnessTable, indexed by the level
                                ' change across the segment (0..255), and scales each color
                                ' component.
                                currentcolorBr = BrightnessTable(Math.Abs(CShort(PrePerdivValue) - AvgArray(CurrentSample)))
                                LinePen.Color = Color.FromArgb(currentcolorR * currentcolorBr, currentcolorG * currentcolorBr, currentcolorB * currentcolorBr)
                                _displayGraphics.DrawLine(LinePen, CurrentPoint, DispHeight - PrePerdivValue \ DispDiv, CurrentSample, DispHeight - AvgArray(CurrentSample) \ DispDiv)
                            End If
                            CurrentPoint = CurrentSample
                            PrePerdivValue = AvgArray(CurrentSample)
                        End If
                    Next
                Else
                    For CurrentSample = WindowStart To WindowEnd Step ArraySize
                        If (CShort(PrePerdivValue) + AvgArray(CurrentSample)) Mod 510 > 0 Then
                            currentcolorBr = BrightnessTable(Math.Abs(CShort(PrePerdivValue) - AvgArray(CurrentSample)))
                            LinePen.Color = Color.FromArgb(currentcolorR * currentcolorBr, currentcolorG * currentcolorBr, currentcolorB * currentcolorBr)
                            _displayGraphics.DrawLine(LinePen, CurrentPoint, DispHeight - PrePerdivValue \ DispDiv, CurrentSample, DispHeight - AvgArray(CurrentSample) \ DispDiv)
                        End If
                        CurrentPoint = CurrentSample
                        PrePerdivValue = AvgArray(CurrentSample)
                    Next
                End If
            Else
                ' Fixed brightness applies a factor of 255 to each component instead of a table
                ' value.
                LinePen.Color = Color.FromArgb(currentcolorR * 255, currentcolorG * 255, currentcolorB * 255)
                If Interpol1.SelectedIndex = 0 Or Interpol1.SelectedIndex = 1 Then
                    For CurrentSample = WindowStart To WindowEnd Step ArraySize
                        If CurrentSample Mod SampleColumnStep = 0 Then
                            If (CShort(PrePerdivValue) + AvgArray(CurrentSample)) Mod 510 > 0 Then
                                _displayGraphics.DrawLine(LinePen, CurrentPoint, DispHeight - PrePerdivValue \ DispDiv, CurrentSample, DispHeight - AvgArray(CurrentSample) \ DispDiv)
                            End If
                            CurrentPoint = CurrentSample
                            PrePerdivValue = AvgArray(CurrentSample)
                        End If
                    Next
                Else
                    For CurrentSample = WindowStart To WindowEnd Step ArraySize
                        If (CShort(PrePerdivValue) + AvgArray(CurrentSample)) Mod 510 > 0 Then
                            _displayGraphics.DrawLine(LinePen, CurrentPoint, DispHeight - PrePerdivValue \ DispDiv, CurrentSample, DispHeight - AvgArray(CurrentSample) \ DispDiv)
                        End If
                        CurrentPoint = CurrentSample
                        PrePerdivValue = AvgArray(CurrentSample)
                    Next
                End If
            End If

        End If

        'points stuff
        DotSize = LineDimArray(ZoomType)

        ' Dots are drawn when dot plotting is on or any MemoKey1 mode above 0 is selected. A dot
        ' in the same color as an enabled line grows by one pixel.
        If PsetPlot1.Checked Or MemoKey1.SelectedIndex > 0 Then
            DotRed = Functions.Colornum2red(ColorPset1.SelectedIndex)
            DotGreen = Functions.Colornum2green(ColorPset1.SelectedIndex)
            DotBlue = Functions.Colornum2blue(ColorPset1.SelectedIndex)
            If LinePlot1.Checked And currentcolorR = DotRed And currentcolorG = DotGreen And currentcolorB = DotBlue Then DotSize = DotSize + 1
            ' MemoKey1 indices 0 and 1 draw dots directly. The Mod 255 test skips levels 0 and
            ' 255, so clipped values leave no dot.
            If MemoKey1.SelectedIndex <= 1 Then
                PsetPen.Color = Color.FromArgb(DotRed * 255, DotGreen * 255, DotBlue * 255)
                If KeepColumnSamples Then
                    For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                        For CalibMed = 0 To (pointstepp - 1)
                            If miniArray(CalibMed, CurrentPoint) Mod 255 > 0 Then _displayGraphics.DrawRectangle(PsetPen, CurrentPoint, DispHeight - miniArray(CalibMed, CurrentPoint) \ DispDiv, DotSize, DotSize)
                        Next
                    Next
                Else
                    If zoomstep > 1 Then
                        If Interpol1.SelectedIndex = 0 Then
                            For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                                If AvgArray(CurrentPoint) Mod 255 > 0 Then _displayGraphics.DrawRectangle(PsetPen, CurrentPoint, DispHeight - AvgArray(CurrentPoint) \ DispDiv, DotSize, DotSize)
                            Next
                        Else
                            ' With interpolation, columns on real samples get full-color dots and
                            ' the others use LinePen at 150 per color unit. LinePen keeps that
                            ' color after this call.
                            LinePen.Color = Color.FromArgb(150 * DotRed, 150 * DotGreen, 150 * DotBlue)
                            For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                                If AvgArray(CurrentPoint) Mod 255 > 0 Then
                                    If CurrentPoint Mod SampleColumnStep = 0 Then
                                        _displayGraphics.DrawRectangle(PsetPen, CurrentPoint, DispHeight - AvgArray(CurrentPoint) \ DispDiv, DotSize, DotSize)
                                    Else
                                        _displayGraphics.DrawRectangle(LinePen, CurrentPoint, DispHeight - AvgArray(CurrentPoint) \ DispDiv, DotSize, DotSize)
                                    End If
                                End If
                            Next
                        End If
                    Else
                        For CurrentPoint = WindowStart To WindowEnd Step ArraySize
                            If AvgArray(CurrentPoint) Mod 255 > 0 Then _displayGraphics.DrawRectangle(PsetPen, CurrentPoint, DispHeight - AvgArray(CurrentPoint) \ DispDiv, DotSize, DotSize)
                        Next
                    End If 'Overview
                End If
            ElseIf MemoKey1.SelectedIndex = 2 And NewPlotCycle Then
                ShowRasterByPsetGrading(WindowStart, WindowEnd, ArraySize, DotRed, DotGreen, DotBlue)
            ElseIf MemoKey1.SelectedIndex = 3 And NewPlotCycle Then
                ShowRasterByPsetColor(WindowStart, WindowEnd, ArraySize)
            End If
        End If 'all types of sample

        ' With GridFore checked, the grid is drawn after the trace and so lies on top of it;
        ' otherwise it was drawn before, underneath.
        If GridFore.Checked Then DrawDisplayGrid()

        If PersistenceOn And MemoDepthFactor > 1 Then
            ' The decay factor is (MemoDepthFactor-1)/MemoDepthFactor, so a depth of 4 gives 0.75.
            ' It is passed with the same window and stride to the single or integer persistence
            ' routine, chosen by LeaveSingle1.
            curpemp = (MemoDepthFactor - 1) / MemoDepthFactor
            If LeaveSingle1.Checked Then
                persistence.singlepersistence(WindowStart, WindowEnd, ArraySize, curpemp)
            Else
                persistence.integerpersistence(WindowStart, WindowEnd, ArraySize, curpemp)
            End If
        End If
    End Sub
#End Region

End Class
