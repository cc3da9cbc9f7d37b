Option Strict Off
Option Explicit On
Partial Public Class mainwin
	Inherits System.Windows.Forms.Form

    Public Sub SetupTimeDiv()
        Dim RegIsRead As Boolean

        If Online() Then
            RegIsRead = False

            If Not Fl_MCl Then
                ObexLinkDLL1.GetPropertyFromScope("MCl")
                RegIsRead = True
            End If
            If Not Fl_MCh Then
                ObexLinkDLL1.GetPropertyFromScope("MCh")
                RegIsRead = True
            End If
            If Not Fl_TOv Then
                ObexLinkDLL1.GetPropertyFromScope("TOv")
                RegIsRead = True
            End If
            If Not Fl_TOl Then
                ObexLinkDLL1.GetPropertyFromScope("TOl")
                RegIsRead = True
            End If
            If Not Fl_TMl Then
                ObexLinkDLL1.GetPropertyFromScope("TMl")
                RegIsRead = True
            End If
            If Not Fl_TMh Then
                ObexLinkDLL1.GetPropertyFromScope("TMh")
                RegIsRead = True
            End If
            If Not Fl_TPl Then
                ObexLinkDLL1.GetPropertyFromScope("TPl")
                RegIsRead = True
            End If

            ' Registers are set only when all seven device properties are already held. If any
            ' read was issued above, this call writes nothing.
            If Not RegIsRead Then
                PutGetRegisterMCTSRS(CalcUserNeedSecPerDiv())
            End If
        Else
            ' 1 µs/div at 32 points per division gives 31.25 ns per sample.
            SecPerSample = CalcUserNeedSecPerDiv() / HPointsPerDiv
            CalcTimeOfCenterSample(HScrollCenter.Maximum, HScrollCenter.Value)
            CalcZoomedSecPerDivSecOnCenterDiv()
            HorLabelCalc()
        End If
    End Sub

    ''' <summary>
    ''' Lowest set bit index of TOv times LevelPerWinY, so lowest bit 3 gives 3 * LevelPerWinY. Bit
    ''' 0 gives 0, which is replaced by 128.
    ''' </summary>
    Private Function MinVariableCLperSMP() As Integer
        Dim r, m As Integer

        For r = 0 To 31
            If (DevPrReg.Property_TOv And CLng(2 ^ r)) > 0 Then Exit For
        Next r
        m = r * LevelPerWinY
        If m = 0 Then m = 128
        MinVariableCLperSMP = m
    End Function

    Public Sub PutGetRegisterMCTSRS(ByRef UserNeedSecPerDiv As Double)
        Dim MaxClockMHz, MaxClockPeriod, MinClockMHz, MinClockPeriod As Double

        ' Stored values are turned into periods by 1e-6 / value, so a setting of 2 gives 0.5 µs.
        ' MaxClockPeriod is the longest clock period and MinClockPeriod the shortest; manual values
        ' are clamped to MCl..MCh.
        MinClockMHz = registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Minimum", "0")
        ' A zero flag or a zero stored value keeps the device limit, which also keeps the division
        ' below away from zero.
        If registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Manual min", "0") = 0 Or MinClockMHz = 0 Then
            ' Register units are 1e-11 s, so an MCh of 100000 is 1 µs.
            MaxClockPeriod = DevPrReg.Property_MCh / 100000000000.0#
        Else
            MaxClockPeriod = 0.000001 / MinClockMHz
            If MaxClockPeriod > DevPrReg.Property_MCh / 100000000000.0# Then MaxClockPeriod = DevPrReg.Property_MCh / 100000000000.0#
            If MaxClockPeriod < DevPrReg.Property_MCl / 100000000000.0# Then MaxClockPeriod = DevPrReg.Property_MCl / 100000000000.0#
        End If

        MaxClockMHz = registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Maximum", "0")
        If registryuni.GetSetting(registryuni.RegistryFolder, "MCUclock", "Manual max", "0") = 0 Or MaxClockMHz = 0 Then
            MinClockPeriod = DevPrReg.Property_MCd / 100000000000.0#
        Else
            MinClockPeriod = 0.000001 / MaxClockMHz
            If MinClockPeriod > DevPrReg.Property_MCh / 100000000000.0# Then MinClockPeriod = DevPrReg.Property_MCh / 100000000000.0#
            If MinClockPeriod < DevPrReg.Property_MCl / 100000000000.0# Then MinClockPeriod = DevPrReg.Property_MCl / 100000000000.0#
        End If

        ' The first pass halves this, so the search starts at 16 * 2^MemoDepth points per division
        ' (MemoDepth 1 tries 32 first), and every try_again halves it again. If every attempt
        ' fails, integer halving reaches 0 and the check below ends the loop.
        HPointsPerDiv = 32 * 2 ^ CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Sampling", "MemoDepth", "1"))
        While True
            'запрос в секунде на один отсчет
            HPointsPerDiv = HPointsPerDiv \ 2 'пробуем сменить количество точек на экран
            ' Stops when the time per division exceeds HPointsPerDiv samples of 2^24 longest clock
            ' periods each. With HPointsPerDiv at 0 this holds for any non-negative request.
            If UserNeedSecPerDiv >= HPointsPerDiv * MaxClockPeriod * 16777216 Then
                AnyBox.InfoBox("Time/div not supported.", AnyBox.DefaultCaption)
                Exit While
            End If

            ' Modes are tried from the longest sample period down. A branch is taken when the
            ' requested sample period is at least the register value / 256 * MinClockPeriod, matching
            ' SecPerSample = TS / 256 * MC.
            If UserNeedSecPerDiv >= HPointsPerDiv * (DevPrReg.Property_TPl / 256.0#) * MinClockPeriod Then
                If SetupMCTSslow(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TPl, 2147483647, MinClockPeriod, MaxClockPeriod) Then Exit While
                GoTo try_again
            End If

            If UserNeedSecPerDiv >= HPointsPerDiv * (DevPrReg.Property_TOl / 256.0#) * MinClockPeriod Then
                If SetupMCTSslow(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TOl, 2147483647, MinClockPeriod, MaxClockPeriod) Then Exit While
                GoTo try_again
            End If

            If UserNeedSecPerDiv >= HPointsPerDiv * (DevPrReg.Property_TMh / 256.0#) * MinClockPeriod Then
                If UserNeedSecPerDiv >= HPointsPerDiv * (MinVariableCLperSMP() / 256.0#) * MinClockPeriod Then
                    If SetupMCTSfast(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TOv, MinClockPeriod, MaxClockPeriod) Then Exit While
                    GoTo try_again
                End If

                ' RIS is tried only when enabled and reachable with the longest clock period.
                If EnableRIS.CheckState = CheckState.Checked And UserNeedSecPerDiv <= HPointsPerDiv * (DevPrReg.Property_TMh / 256.0#) * MaxClockPeriod Then
                    If SetupMCTSris(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TMl, DevPrReg.Property_TMh, MinClockPeriod, MaxClockPeriod) Then Exit While
                    GoTo try_again
                Else
                    ' These branches give up at 16 points per division. The TPl and TOl branches
                    ' have no such stop.
                    If HPointsPerDiv = 16 Then
                        AnyBox.InfoBox("Time/div not supported." & vbCrLf & "Select other value.", AnyBox.DefaultCaption)
                        Exit While
                    Else
                        GoTo try_again
                    End If
                End If
            End If

            If Me.EnableRIS.CheckState = CheckState.Checked Then
                If UserNeedSecPerDiv >= HPointsPerDiv * (DevPrReg.Property_TMl / 256.0#) * MinClockPeriod Then
                    If SetupMCTSris(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TMl, DevPrReg.Property_TMh, MinClockPeriod, MaxClockPeriod) Then Exit While
                    GoTo try_again
                Else
                    If HPointsPerDiv = 16 Then
                        AnyBox.InfoBox("Time/div not supported." & vbCrLf & "Use high speed oscilloscope.", AnyBox.DefaultCaption)
                        Exit While
                    Else
                        GoTo try_again
                    End If
                End If
            Else
                If UserNeedSecPerDiv >= HPointsPerDiv * (MinVariableCLperSMP() / 256.0#) * MinClockPeriod Then
                    If SetupMCTSfast(UserNeedSecPerDiv / HPointsPerDiv, DevPrReg.Property_TOv, MinClockPeriod, MaxClockPeriod) Then Exit While
                    GoTo try_again
                Else
                    If HPointsPerDiv = 16 Then
                        AnyBox.InfoBox("Time/div not supported." & vbCrLf & "Use RIS for repetitive sig.", AnyBox.DefaultCaption)
                        Exit While
                    Else
                        GoTo try_again
                    End If
                End If
            End If
try_again:
        End While

        ' Shows whatever value the search stopped on, including after a "not supported" message.
        CurSamplesPerDiv.Text = CStr(HPointsPerDiv)
    End Sub

    Private Function SetupMCTSris(ByRef UserNeedSecPerSample As Double, ByRef MinRegister_TS As Long, ByRef MaxRegister_TS As Long, ByRef MinimumClockPeriod As Double, ByRef MaximumClockPeriod As Double) As Boolean
        Dim FractionOfTS As Double
        Dim ProgrammaCLlimit As Integer 'предельная возможная программой скорость сэмплирования на деление
        Dim MCleng As Integer
        Dim NeedSamplesPerWin As Integer
        Dim NewRegister_TS As Long

        NeedSamplesPerWin = HPointsPerDiv * DivPerWinX

        'если запрошена максимальная скорость и точки больше чем умещается в хорошей (малой) TS
        If MaximizeClock.CheckState = CheckState.Checked Then
            'вычислить в какое число можно раздробить максимальную TS так чтобы отсчеты TS с MC гранулированным по всем 0xFF легли на запрошенные пользователем
            '2*MaxRegister_TS/ требование пользователя внутри TSнужных на деление
            FractionOfTS = (2 * MaxRegister_TS) / (UserNeedSecPerSample * 256.0# / MinimumClockPeriod)
            ' The divisor is rounded up unless its fraction is at most 0.01: 3.005 stays 3 and
            ' 3.02 becomes 4. A divisor of at least 2 keeps TS at or below MaxRegister_TS; for
            ' example, 2 * 1000 \ 3 = 666.
            If FractionOfTS > Int(FractionOfTS) + 1 / 100 Then
                FractionOfTS = Int(FractionOfTS) + 1
            Else
                FractionOfTS = Int(FractionOfTS)
            End If

            If FractionOfTS < 2 Then FractionOfTS = 2
            NewRegister_TS = 2 * MaxRegister_TS \ FractionOfTS 'делим большую TS на установленное количество интервалов
            If NewRegister_TS > MaxRegister_TS Then NewRegister_TS = MaxRegister_TS 'контроль за верхним пределом TS
            'если запрошена минимальная скорость и точек внутри TS с MC заполненным по всем которые могут умещаться в минимальную TS, то
        Else
            'вычислить в какое число можно раздробить минимальную TS при помощи которой можно запросить точки с максимальной скоростью заполнения MC так чтобы отсчеты TS с MC гранулированным по минимуму (стандарт DSO) легли на запрошенные пользователем
            '2*MaxRegister_TS/ требование пользователя внутри TSнужных на деление

            FractionOfTS = (2 * MaxRegister_TS) / (UserNeedSecPerSample * 256.0# / MaximumClockPeriod + 1)
            If FractionOfTS > Int(FractionOfTS) + 1 / 100 Then
                FractionOfTS = Int(FractionOfTS) + 1
            Else
                FractionOfTS = Int(FractionOfTS)
            End If

            If FractionOfTS < 2 Then FractionOfTS = 2
            NewRegister_TS = 2 * MaxRegister_TS \ FractionOfTS 'делим большую TS на установленное количество интервалов
            If NewRegister_TS < MinRegister_TS Then NewRegister_TS = MinRegister_TS
        End If

        ProgrammaCLlimit = DevPrReg.Cache_QSh(CacheMd_index(NewRegister_TS), CacheCh_index())
        ' A cached limit of 0, or anything under 250, is treated as 250.
        If ProgrammaCLlimit < 250 Then ProgrammaCLlimit = 250 'контроль программы за разумным пределом по длинам

        'если на полный кадр точек на деление не хватит, а на каждую точку или процент точек хана то обнуляемся
        If NeedSamplesPerWin > ProgrammaCLlimit Then
            ' On failure no register is written, and the caller halves HPointsPerDiv.
            Exit Function
        End If

        ' TS is written before MC because MC is derived from the new TS: MC = 1e11 * seconds per
        ' sample * 256 / TS. For example, 1 ns per sample with TS 256 gives MC 100.
        PutGetRegisterTS(NewRegister_TS)
        MCleng = 100000000000.0# * UserNeedSecPerSample * 256 / NewRegister_TS 'длительность активного такта в фс
        PutGetRegisterMC(MCleng) ' установка MC
        ' Asks for 12 samples beyond one screen, capped at the limit: 320 needed samples give QS
        ' 332 when the limit is above 332.
        PutGetRegisterQS(IIf(NeedSamplesPerWin + ExtraSamples < ProgrammaCLlimit, NeedSamplesPerWin + ExtraSamples, ProgrammaCLlimit))
        ForceRunCalibration()
        ' Only the RIS setup sets this; the slow and fast setups clear it.
        RISrequested = True
        SetupMCTSris = True
    End Function

    Private Function SetupMCTSslow(ByRef UserNeedSecPerSample As Double, ByRef MinRegister_TS As Long, ByRef MaxRegister_TS As Long, ByRef MinimumClockPeriod As Double, ByRef MaximumClockPeriod As Double) As Boolean
        Dim ProgrammaCLlimit As Integer 'предельная возможная программой скорость сэмплирования на деление
        Dim MCleng As Integer
        Dim NeedSamplesPerWin As Integer
        Dim NewRegister_TS As Long

        NeedSamplesPerWin = HPointsPerDiv * DivPerWinX
        ' With maximum clock, TS is the largest multiple of LevelPerWinY not above CInt(sample
        ' period * 256 / MinimumClockPeriod). Otherwise TS is the next multiple of 256 above the
        ' rounded sample period * 256 / MaximumClockPeriod (700 gives 768), which keeps MC below
        ' MaximumClockPeriod; raising TS to MinRegister_TS only lowers MC further.
        If MaximizeClock.CheckState = CheckState.Checked Then
            'если запрошена максимальная скорость и точек больше чем умещается в хорошей (малой) TS на экран то
            NewRegister_TS = LevelPerWinY * (CInt(UserNeedSecPerSample * 256 / MinimumClockPeriod) \ LevelPerWinY)
            If NewRegister_TS > MaxRegister_TS Then NewRegister_TS = MaxRegister_TS 'контроль за верхним пределом TS
        Else
            'если запрошена минимальная скорость и точек внутри TS с МС заполненным по всем которые могут умещаться в минимальную TS, то
            NewRegister_TS = 256 * (UserNeedSecPerSample * 256 / MaximumClockPeriod \ 256 + 1)
            If NewRegister_TS < MinRegister_TS Then NewRegister_TS = MinRegister_TS
        End If

        ProgrammaCLlimit = DevPrReg.Cache_QSh(CacheMd_index(NewRegister_TS), CacheCh_index())

        If ProgrammaCLlimit < 250 Then ProgrammaCLlimit = 250 'контроль программы за разумным пределом по длинам

        'если на полный кадр точек на деление не хватит, а на каждую точку или процент точек хана то обнуляемся
        If NeedSamplesPerWin > ProgrammaCLlimit Then
            ' Slow mode accepts storing fewer samples than a screen needs, but only when the need
            ' is under twice the limit and the last memory depth item is selected.
            If NeedSamplesPerWin / ProgrammaCLlimit >= 2 Or CDbl(registryuni.GetSetting(registryuni.RegistryFolder, "Sampling", "MemoDepth", "1")) < SampleMemoDepth.Items.Count - 1 Then
                Exit Function
            End If
        End If

        PutGetRegisterTS(NewRegister_TS)
        MCleng = 100000000000.0# * UserNeedSecPerSample * 256 / NewRegister_TS 'длительность активного такта в фс
        PutGetRegisterMC(MCleng) ' установка MC
        PutGetRegisterQS(IIf(NeedSamplesPerWin + ExtraSamples < ProgrammaCLlimit, NeedSamplesPerWin + ExtraSamples, ProgrammaCLlimit))
        ForceRunCalibration()
        RISrequested = False
        SetupMCTSslow = True
    End Function

    Private Function SetupMCTSfast(ByRef UserNeedSecPerSample As Double, ByRef variants As Long, ByRef MinimumClockPeriod As Double, ByRef MaximumClockPeriod As Double) As Boolean
        Dim r As Integer
        Dim ProgrammaCLlimit As Integer 'предельная возможная программой скорость сэмплирования на деление
        Dim MCleng As Integer
        Dim NeedSamplesPerWin As Integer
        Dim NewRegister_TS As Long

        NeedSamplesPerWin = HPointsPerDiv * DivPerWinX

        'если запрошена максимальная скорость и точек больше чем умещается в хорошей (малой) TS
        If MaximizeClock.CheckState = CheckState.Checked Then
            'сделать измельченную TS стандартным уровнем заполнения регистра - никаких больше комбинаций
            For r = 30 To 3 Step -1
                If (variants And 2 ^ r) > 0 Then Exit For
            Next r

            ' If none of bits 3..30 is set, the For leaves r at 2.
            NewRegister_TS = r * LevelPerWinY

            ' Steps down to the next lower set bit of variants until MC (period * 256 / TS)
            ' reaches MinimumClockPeriod. With no lower bit, r becomes -1 and the last TS is kept.
            While Not (UserNeedSecPerSample * 256 / NewRegister_TS >= MinimumClockPeriod) 'если запрошено на 1 +-100 разу точек больше чем влезает...
                r = r - 1
                For r = r To 0 Step -1
                    If (variants And CInt(2 ^ r)) > 0 Then Exit For
                Next r
                If r >= 0 Then
                    NewRegister_TS = r * LevelPerWinY
                    ' Bit 0 would give TS 0, so 128 replaces it, as in MinVariableCLperSMP.
                    If NewRegister_TS = 0 Then NewRegister_TS = 128
                Else
                    Exit While
                End If
            End While
        Else
            'если запрошена минимальная скорость и точек внутри TS с MC заполненным по всем которые могут умещаться в минимальную TS, то
            For r = 0 To 28
                If (variants And CInt(2 ^ r)) > 0 Then Exit For
            Next r

            ' Starts from the lowest set bit in 0..28, or 29 if none is set. The loop then climbs
            ' to higher set bits until MC drops below MaximumClockPeriod, and ends once no set bit
            ' up to 30 is left.
            NewRegister_TS = r * LevelPerWinY
            If NewRegister_TS = 0 Then NewRegister_TS = 128

            While Not (UserNeedSecPerSample * 256 / NewRegister_TS < MaximumClockPeriod) 'если запрошено на 1 +-100 разу точек больше чем влезает...
                r = r + 1
                For r = r To 30
                    If (variants And CInt(2 ^ r)) > 0 Then
                        NewRegister_TS = r * LevelPerWinY
                        Exit For
                    End If
                Next r
                If r > 31 Then
                    Exit While
                End If
            End While
        End If

        ProgrammaCLlimit = DevPrReg.Cache_QSh(CacheMd_index(NewRegister_TS), CacheCh_index())
        If ProgrammaCLlimit < 250 Then ProgrammaCLlimit = 250 'контроль программы за разумным пределом по длинам

        'если на полный кадр точек на деление не хватит, а на каждую точку или процент точек хана то обнуляемся
        If NeedSamplesPerWin > ProgrammaCLlimit Then
            Exit Function
        End If

        PutGetRegisterTS(NewRegister_TS)
        MCleng = 100000000000.0# * UserNeedSecPerSample * 256 / NewRegister_TS 'длительность активного такта в фс
        PutGetRegisterMC(MCleng)
        PutGetRegisterQS(IIf(NeedSamplesPerWin + ExtraSamples < ProgrammaCLlimit, NeedSamplesPerWin + ExtraSamples, ProgrammaCLlimit))
        ForceRunCalibration()
        RISrequested = False
        SetupMCTSfast = True
    End Function

    Private Sub PutGetRegisterMC(ByRef sndRegister_MC As Integer)
        ObexLinkDLL1.PutGetTwobyteRegister("MC", sndRegister_MC)
    End Sub

    ''' <summary>
    ''' The write is skipped when TS equals the last known value; MC is always sent.
    ''' </summary>
    Private Sub PutGetRegisterTS(ByRef sndRegister_TS As Long)
        'если регистр не изменился, то выдается старый register_TS
        If sndRegister_TS <> DevPrReg.Register_TS Then ObexLinkDLL1.PutGetFourbyteRegister("TS", sndRegister_TS)
    End Sub

    Private Sub UpdateWithNew_MC()
        ' FindKnopByTimeDiv runs first because it recomputes SecPerSample, which the following
        ' calculations read.
        FindKnopByTimeDiv()
        CalcTriggerDelayTime()
        CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC)
        CalcZoomedSecPerDivSecOnCenterDiv()
        HorLabelCalc()
        CalcEstimatedSamplingTime()
    End Sub

    Private Sub UpdateWithNew_TS()
        ' Saved before FindKnopByTimeDiv can move the knob to match the new TS.
        registryuni.SaveSetting(registryuni.RegistryFolder, "Sampling", "TimePerDiv", Str(ScrollTimeDiv.Value))

        FindKnopByTimeDiv()
        CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC)
        CalcZoomedSecPerDivSecOnCenterDiv()
        HorLabelCalc()
        SetupNewQSh()
        SetupNewTCh()
        CalcEstimatedSamplingTime()
    End Sub

    Private Function CalcUserNeedSecPerDiv() As Single
        Dim CurSec As Single
        Dim SecInx As Integer

        ' Index 0..26 runs in 1-2-5 steps through ns, µs and ms: 0 is 1 ns, 10 is 2 µs and 26 is
        ' 500 ms. Any other index returns 0.
        SecInx = ScrollTimeDiv.Value
        Select Case SecInx
            Case 0 To 8
                CurSec = CSng(WelvoviaStepDiv(SecInx + 1)) / 1000000000.0F
            Case 9 To 17
                CurSec = CSng(WelvoviaStepDiv(SecInx - 8)) / 1000000.0F
            Case 18 To 26
                CurSec = CSng(WelvoviaStepDiv(SecInx - 17)) / 1000.0F
        End Select
        Return CurSec
    End Function

    Private Function WelvoviaStepDiv(ByRef z As Integer) As String
        Dim Ind As Double 'от 1 до 9
        Ind = z
        ' Choose is 1-based, and z outside 1..9 yields Nothing.
        WelvoviaStepDiv = Choose(Ind, "1", "2", "5", "10", "20", "50", "100", "200", "500")
    End Function

    Private Function FindKnopByTimeDiv() As Short
        Dim k As Short
        Dim T, VT As Single, WasPossible As Boolean = ClickPossible, NanoSecPerSample As Double

        'вычислить текущий период сэмпла и занести его в известные переменные
        SecPerSample = CSng(DevPrReg.Register_TS / 256.0# * DevPrReg.Register_MC * 0.00000000001)
        ' The Fsample boxes show it in MS/s and ns, from the registers in full precision; a period
        ' of 0 leaves them as they are.
        NanoSecPerSample = DevPrReg.Register_TS / 256.0# * DevPrReg.Register_MC * 0.01
        If SecPerSample > 0 Then CurMegaSamples.Text = Format(1000.0# / NanoSecPerSample, "0.###") : CurNanoSecPerSample.Text = Format(NanoSecPerSample, "0.###")
        ' TS 256 and MC 100 give 1 ns per sample, so 32 points make 32 ns/div. The knob moves only
        ' within 10% of a step, so 32 ns matches neither 20 nor 50 ns and leaves it unchanged.
        T = HPointsPerDiv * SecPerSample
        For k = 0 To 26
            Select Case k
                Case 0 To 8
                    VT = CSng(Val(WelvoviaStepDiv(k + 1)) * 0.000000001)
                Case 9 To 17
                    VT = CSng(Val(WelvoviaStepDiv(k - 8)) * 0.000001)
                Case 18 To 26
                    VT = CSng(Val(WelvoviaStepDiv(k - 17)) * 0.001)
            End Select
            If Math.Abs((VT - T) / VT) < 0.1 Then
                ' ClickPossible is cleared so the knob shows the device's time base without
                ' sending one back, as IndAveragesPeaks does.
                ClickPossible = False : ScrollTimeDiv.Value = k : ClickPossible = WasPossible
                Exit For
            End If
        Next k
    End Function

    Private Sub HScrollCenter_ValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles HScrollCenter.ValueChanged
        If Not ClickPossible Then Exit Sub
        CalcTimeOfCenterSample(DevPrReg.Register_QS, HScrollCenter.Value)
        CalcZoomedSecPerDivSecOnCenterDiv()
        HorLabelCalc()
        ' UpdateHorCenterScrollView sets this flag while it assigns Value. A position that came
        ' from the device is shown here but not written back as TC.
        If HscrollCenter_setted Then Exit Sub
        PutGetRegisterTC()
    End Sub

    Private Sub UpdateHorCenterScrollView()
        HscrollCenter_setted = True

        If DevPrReg.Property_TCh > 0 Then
            ' A scrollbar's reachable Value tops out at Maximum - LargeChange + 1, so this range
            ' lets the user reach exactly TCh. PreSamples is saved per mille of TCh, so TC 50 of
            ' 200 gives 250. The TCh > 0 test keeps that division away from zero.
            HScrollCenter.Maximum = DevPrReg.Property_TCh + HScrollCenter.LargeChange - 1
            HScrollCenter.Value = DevPrReg.Register_TC

            registryuni.SaveSetting(registryuni.RegistryFolder,
                            "Sampling", "PreSamples", Str(CShort(1000 * HScrollCenter.Value / (HScrollCenter.Maximum - HScrollCenter.LargeChange + 1))))
        End If

        HscrollCenter_setted = False
    End Sub

    Public Sub PutGetRegisterQS(ByRef NewRegister_QS As Integer)
        If NewRegister_QS <> DevPrReg.Register_QS Then
            If Online() Then
                ObexLinkDLL1.PutGetTwobyteRegister("QS", NewRegister_QS)
            Else
                DevPrReg.Register_QS = NewRegister_QS
                OknoSamples.Text = Str(DevPrReg.Register_QS)
                'Если окно смещается за левый край то...
                If DevPrReg.Property_TCh > DevPrReg.Register_QS Then
                    ' Offline, the pre-trigger maximum is kept within the new sample count.
                    DevPrReg.Property_TCh = DevPrReg.Register_QS
                    UpdateWithNew_TCh()
                End If
            End If
        End If
    End Sub

    Private Sub PutGetRegisterTC()
        If Online() Then
            ObexLinkDLL1.PutGetTwobyteRegister("TC", HScrollCenter.Value)
        Else
            CalcTimeOfCenterSample(DevPrReg.Register_QS, HScrollCenter.Value)
            CalcZoomedSecPerDivSecOnCenterDiv()
            HorLabelCalc()
            registryuni.SaveSetting(registryuni.RegistryFolder,
                            "Sampling", "PreSamples", CStr(CShort(1000 * HScrollCenter.Value / (HScrollCenter.Maximum - HScrollCenter.LargeChange + 1))))
        End If
    End Sub

    Private Sub UpdateWithNew_QS()
        OknoSamples.Text = Str(DevPrReg.Register_QS)
        SetupNewTCh()
        CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC)
        CalcZoomedSecPerDivSecOnCenterDiv()
        HorLabelCalc()
        CalcEstimatedSamplingTime()
    End Sub

    Private Sub UpdateWithNew_TC()
        If DevPrReg.Register_TC > DevPrReg.Property_TCh Then DevPrReg.Property_TCh = DevPrReg.Register_TC
        OknoPreSamples.Text = Str(DevPrReg.Register_TC)
        OknoMaxPreSamples.Text = Str(DevPrReg.Property_TCh)
        CalcTimeOfCenterSample(DevPrReg.Register_QS, DevPrReg.Register_TC)
        CalcZoomedSecPerDivSecOnCenterDiv()
        HorLabelCalc()
        UpdateHorCenterScrollView()
    End Sub

    ''' <summary>
    ''' If the current QS no longer fits the new QSh, the whole timebase search is re-run.
    ''' </summary>
    Private Sub UpdateWithNew_QSh()
        OknoMaxSamples.Text = Str(DevPrReg.Property_QSh)
        'контроль переполнения кадра
        If DevPrReg.Register_QS > DevPrReg.Property_QSh Then PutGetRegisterMCTSRS(CalcUserNeedSecPerDiv())

        LastQSh = DevPrReg.Property_QSh
    End Sub

    Private Sub UpdateWithNew_TCh()
        Dim TempTC As Integer
        ' Captured before UpdateHorCenterScrollView below overwrites Value with TC.
        TempTC = HScrollCenter.Value

        ' Keeps TC ≤ TCh ≤ QS.
        If DevPrReg.Property_TCh > DevPrReg.Register_QS Then DevPrReg.Property_TCh = DevPrReg.Register_QS
        If DevPrReg.Register_TC > DevPrReg.Property_TCh Then DevPrReg.Register_TC = DevPrReg.Property_TCh

        OknoMaxPreSamples.Text = Str(DevPrReg.Property_TCh)
        OknoPreSamples.Text = Str(DevPrReg.Register_TC)
        UpdateHorCenterScrollView()

        ' With KeepPropPresmp on, the old position is rescaled to the new TCh, so 100 of an old
        ' 400 becomes 50 of 200. LastTCh still holds the previous TCh here. The flag guard
        ' is already cleared, so the change handler sends this TC whenever ClickPossible is set.
        If Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Sampling", "KeepPropPresmp", "1")) = CheckState.Checked And LastTCh > 0 Then HScrollCenter.Value = TempTC * DevPrReg.Property_TCh / LastTCh
        LastTCh = DevPrReg.Property_TCh
    End Sub

    Private Sub SetupNewQSh()
        If DevPrReg.Register_TS = 0 Then Exit Sub
        ' A cached 0 counts as unknown, and the value is requested from the device instead.
        If DevPrReg.Cache_QSh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index()) > 0 Then
            DevPrReg.Property_QSh = DevPrReg.Cache_QSh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index())
            UpdateWithNew_QSh()
        Else
            'попытка забрать старое значение не сработала
            ObexLinkDLL1.GetPropertyFromScope("QSh")
        End If
    End Sub

    Private Sub SetupNewTCh()
        If DevPrReg.Register_TS = 0 Then Exit Sub
        If DevPrReg.Cache_TCh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index()) > 0 Then
            DevPrReg.Property_TCh = DevPrReg.Cache_TCh(CacheMd_index(DevPrReg.Register_TS), CacheCh_index())
            UpdateWithNew_TCh()
        Else
            'попытка забрать старое значение не сработала
            ObexLinkDLL1.GetPropertyFromScope("TCh")
        End If
    End Sub

    Private Function CacheCh_index() As Integer
        ' Low 3 bits of M1, plus 8 when AP is positive: M1 5 with a positive AP gives 13.
        CacheCh_index = (DevPrReg.Register_M1 And 7) + 8 * Math.Sign(DevPrReg.Register_AP)
    End Function

    Private Function CacheMd_index(ByRef Reg_TS As Long) As Integer
        Dim CacheMd_part As Short

        ' Select Case True takes the first true case, so a TS in TMl..TMh below
        ' MinVariableCLperSMP gets part 1, not part 2. The index is part * 8 + the low 3 bits of
        ' RS, giving 0..39; part 2 with RS 3 gives 19.
        Select Case True
            Case Reg_TS < DevPrReg.Property_TMl
                CacheMd_part = 0 'CacheMd_RIS
            Case Reg_TS <= DevPrReg.Property_TMh And Reg_TS < MinVariableCLperSMP()
                CacheMd_part = 1 'CacheMd_TMODE_CLFAST
            Case Reg_TS <= DevPrReg.Property_TMh
                CacheMd_part = 2 'CacheMd_TMODE
            Case Reg_TS < DevPrReg.Property_TOl
                CacheMd_part = 3 'CacheMd_OMODE_CLFAST
            Case Reg_TS >= DevPrReg.Property_TOl
                CacheMd_part = 4 'CacheMd_OMODE
        End Select
        CacheMd_index = CacheMd_part * 8 + (DevPrReg.Register_RS And 7)
    End Function

    Private Sub CalcTimeOfCenterSample(ByVal QS As Integer, ByVal TC As Integer)
        'вычислить время, соответсвующее середине центральной точки и центру сетки
        Dim QScenter As Integer

        ' A QS of 0 or less falls back to the scrollbar's reachable range. Without trigger delay,
        ' QS 1000 and TC 200 at 1 ns give 300 ns; with a delay, TC is ignored.
        If QS > 0 Then QScenter = QS Else QScenter = HScrollCenter.Maximum - HScrollCenter.LargeChange + 1
        If TriggerDelayTime = 0 Then
            TimeOfCenterSample = SecPerSample * (QScenter / 2 - TC)
        Else
            TimeOfCenterSample = CSng(SecPerSample * (QScenter / 2) + TriggerDelayTime)

        End If
    End Sub

    Private Sub CalcZoomedSecPerDivSecOnCenterDiv()
        SecPerDiv = SecPerSample * HPointsPerDiv / _horizontalZoom
        If _horizontalZoom > 1 Then
            ' Zoom 2, 1 µs/div after zoom, DivPerWinX 10 and HScrollView 60 shift the centre by
            ' 1e-6 * 1 * 10 * 0.5 / 2 = 2.5 µs.
            TimeOfCenterDiv = TimeOfCenterSample + SecTriggerCompensation - CSng(SecPerDiv * (_horizontalZoom - 1) * DivPerWinX * (HScrollView.Value / HScrollViewMax) / 2)
        Else
            TimeOfCenterDiv = TimeOfCenterSample + SecTriggerCompensation
        End If
    End Sub

    Private Sub StartupSetupMODE()
        ' Sweep mode is restored before SetupWorkMode, which may start acquisition. AutoStart
        ' defaults to checked.
        WorkMode.CheckState = Str2checkState(registryuni.GetSetting(registryuni.RegistryFolder, "Mode", "AutoStart", CheckState2str(CheckState.Checked)))
        FreeAutoNorm.SelectedIndex = CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Mode", "Sweep", "0")) 'Free run, Auto or Norm
        UpdAutoNorm()

        SetupWorkMode()
        IndAveragesPeaks(registryuni.GetSetting(registryuni.RegistryFolder, "Sampling", "AveragesPeaks", "0"))
        IndRisAveragesPeaks(registryuni.GetSetting(registryuni.RegistryFolder, "Sampling", "RisAveragesPeaks", "16"))
        TrigTimeoutsInd()
        ShowDelayStatus(CDbl(registryuni.GetSetting(registryuni.RegistryFolder, "Mode", "TrigDelay", "0")) > 0)
        'is calibration needed
        CalibrationInitialise()
    End Sub

    Private Sub WorkMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles WorkMode.Click
        SetupWorkMode()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Mode", "AutoStart", CheckState2str(WorkMode.CheckState))
    End Sub

    Private Sub SetupWorkMode()
        If WorkMode.Checked Then
            WorkMode.Width = PanelHor.Width - 2 * WorkMode.Left
            KeyStart.Visible = False

            ShowAutoNormTriggerRun()
            If Online() Then StartMultiAcquisition()
        Else
            ObexLinkDLL1.AutoCommandToScope(False, "", False)
            ModeTransparant.Text = "Ready"
            ModeTransparant.ForeColor = Drawing.Color.White

            ' KeyStart sits at the panel's right edge with the same margin as WorkMode.Left, and
            ' WorkMode ends one margin before it.
            KeyStart.Left = PanelHor.Width - KeyStart.Width - WorkMode.Left
            WorkMode.Width = KeyStart.Left - 2 * WorkMode.Left
            KeyStart.Visible = True
        End If
    End Sub

End Class
