' Lays out the waveform display and its surrounding controls to fit the current screen, draws the
' division grid into an off-screen bitmap, and manages the time-per-division setting, the edge
' time labels and the horizontal trigger marker. MakeScreen sets the shared geometry fields
' (DispShiftX, DispHeight, PointsPerDivX, PointsPerWinX, DivPerWinX, ZoomType). DrawDisplayGrid,
' SetupIndLineTrigHor and the label updates read those fields, so they must run after it. At
' startup, stored settings are loaded, clamped and applied through SetupTimeDiv. Later scroll
' events go through ChangeTimeDiv, which may substitute a horizontal zoom for too small a time
' index, and HorExpandOff, which steps that zoom back down. The RS register is packed from two
' check boxes and unpacked again, and a one-shot timer finishes the first device setup.
Imports VB = Microsoft.VisualBasic
Imports OscilinkCE
Partial Public Class mainwin
    Inherits System.Windows.Forms.Form
    Private Sub MakeScreen()
        Dim i, HScrollBar1Y, SpareWidthX, borderW As Integer
        Dim WorkPointY As Point
        Dim IsLandscapeMode, ManySepPanels As Boolean
        Dim UseCompactPanels As Boolean = False
        Dim ButtSpWidth, LeftHorPos As Integer

        IsLandscapeMode = False
        ManySepPanels = False

        ' The DPI is chosen by size class, so with a system DPI of 96 a window whose smaller side
        ' is between 320 and 479 gets 96 * 128 \ 96 = 128. The height is then measured again after
        ' the controls are rescaled.
        If Desktop Then 'get client size on Desk Top Style Mode
            ScreenWidth = SnapToStandardWidth(Me.ClientSize.Width)
            ' This first height comes from the whole window and is used only to pick the DPI
            ' class. It is replaced after AdjustAllControls, once the client area reflects the new
            ' scale.
            ScreenHeight = SnapToStandardWidth(Me.Height - 5)
            If ScreenWidth < 320 Or ScreenHeight < 320 Then
                ScreenDPI = DpiHelper.SystemDPI * 96 \ 96
            ElseIf ScreenWidth < 480 Or ScreenHeight < 480 Then
                ScreenDPI = DpiHelper.SystemDPI * 128 \ 96
            Else
                ScreenDPI = DpiHelper.SystemDPI * 160 \ 96
            End If
            DpiHelper.AdjustAllControls(Me, ScreenDPI, LastDPI)
            ScreenHeight = SnapToStandardWidth(Me.ClientSize.Height + 52 * ScreenDPI \ 96)
            ' The height is padded by 52 scaled pixels before snapping, and the same amount is
            ' taken off again. ClientSizeHeight therefore follows the snapped value rather than
            ' the raw client height.
            ClientSizeHeight = ScreenHeight - 52 * ScreenDPI \ 96
        Else          'get client size on Pocket PC Style Mode
            GetScreenDimensions() 'get real client width and height of monitor
            ClientSizeHeight = Me.ClientSize.Height
            ScreenDPI = DpiHelper.SystemDPI
        End If

        ' ZoomType is 0 or 1 and scales most sizes below. Only for heights between 241 and 479
        ' with a width of at least 400 does the LargeDispl option appear and decide it.
        Select Case ScreenHeight
            Case Is <= 240
                ZoomType = 0
                LargeDispl.Visible = False
            Case Is >= 480
                ZoomType = 1
                LargeDispl.Visible = False
            Case Else
                If ScreenWidth >= 400 Then
                    LargeDispl.Visible = True
                    If LargeDispl.Checked Then
                        ZoomType = 1
                    Else
                        ZoomType = 0
                    End If
                Else
                    ZoomType = 0
                    LargeDispl.Visible = False
                End If
        End Select
        If ZoomType = 0 Then
            ' Compact panels need both sides small. For example, a 240 by 320 screen at ZoomType 0
            ' is not compact, because a width of 320 is not below 320.
            UseCompactPanels = (ScreenHeight < 320) And ScreenWidth < 320
        Else
            UseCompactPanels = (ScreenHeight < 400) And ScreenWidth < 480
        End If
        ' Each pass fits as many divisions as the width allows. If fewer than three fit, the pass
        ' is repeated with compact panels, which drops the side-panel width from the calculation.
        Do
            PanelKey.Visible = UseCompactPanels
            '------------------- put right panelkey to place---------------------
            PanelKey.Left = ScreenWidth - PanelKey.Width
            PanelKey.Top = ClientSizeHeight - PanelKey.Height
            PanelHor.Visible = Not UseCompactPanels
            PanelCH1.Visible = Not UseCompactPanels
            ' ZoomType 0 gives a border of 13, a spin gap of 2 and a display start of 30; ZoomType
            ' 1 gives 19, 3 and 43.
            borderW = 13 + ZoomType * 6  ' calculate border width of divisions
            ButtSpWidth = 2 + ZoomType 'the extra width of spin buttons for changing horisontal and vertical
            DispShiftX = borderW + 17 + ZoomType * 7   '17,24  start point ech divition at Piccto view
            ' Landscape means the display height plus PanelHor does not fit vertically, so the
            ' panels go to the right of the display. ManySepPanels is stricter: even the display
            ' plus two border rows does not fit, so the horizontal scroll controls also move to
            ' the right.
            IsLandscapeMode = (ZoomType + 1) * 128 + PanelHor.Height + 40 > ClientSizeHeight
            ManySepPanels = (ZoomType + 1) * 128 + 2 * borderW > ClientSizeHeight 'Vertical Controls begin touch at the bottom center
            If IsLandscapeMode And Not UseCompactPanels Then
                DivPerWinX = (ScreenWidth - DispShiftX - PanelHor.Width - borderW - 1) \ (ZoomType * 16 + 16) '7,12  number division per x Picto view
                SpareWidthX = (ScreenWidth - DispShiftX - PanelHor.Width - borderW - 1 - DivPerWinX * (ZoomType * 16 + 16)) \ 2  'dividing additional pixels between buttons
            Else
                ' Example at ZoomType 0 with a width of 320: (320 - 30 - 13 - 1) \ 16 = 17
                ' divisions, leaving 276 - 272 = 4 spare pixels.
                DivPerWinX = (ScreenWidth - DispShiftX - borderW - 1) \ (ZoomType * 16 + 16) '7,12  number division per x Picto view
                SpareWidthX = (ScreenWidth - DispShiftX - borderW - 1 - DivPerWinX * (ZoomType * 16 + 16))  'dividing additional pixels between buttons
            End If
            ' The division count chosen in Hdiv is read from its text with Val and can only lower
            ' the fitted count.
            DivPerWinX = Math.Min(CShort(VB.Val(Hdiv.SelectedItem)), DivPerWinX) 'set number division zoom
            If DivPerWinX >= 3 Then Exit Do
            UseCompactPanels = True
        Loop
        WorkPointY = New Point(0, ClientSizeHeight - CHtab.Height)
        ' A division is half of LevelPerDivY pixels at ZoomType 0 and the full LevelPerDivY at
        ' ZoomType 1. X uses the same size, so the divisions are square.
        PointsPerDivY = ((ZoomType + 1) * LevelPerDivY) \ 2
        PointsPerDivX = PointsPerDivY
        '-------------VerticalWidth------Size all Controls In Up part
        VertZoomButton.Height = borderW
        HorZoomButton.Height = borderW
        HScrollView.Height = borderW
        HScrollCenter.Height = borderW
        KeyNulOffset1.Height = borderW
        KeyNulOffset1.Width = borderW
        VScroll1.Width = borderW
        ScrollVzoom1.Width = borderW
        If ZoomType = 0 Then  ' 'calculate window shift y for small Display
            DispShiftY = 29
        Else
            If ManySepPanels Then ' calculate window shift y for Large landscape screen
                DispShiftY = 15
            Else
                DispShiftY = borderW + 20
            End If
        End If
        ' The display height follows the same halving rule from LevelPerWinY. The control is one
        ' pixel taller so the bottom grid line at DispHeight is visible.
        DispHeight = ((ZoomType + 1) * LevelPerWinY) \ 2           'calculate number Display area yPixels
        Display.Height = DispHeight + 1

        Display.Top = DispShiftY
        ' HScrollBar1Y is the first row below the display plus the spin gap; the scroll bars, zero
        ' key and trigger label are placed relative to it.
        HScrollBar1Y = DispShiftY + DispHeight + 1 + ButtSpWidth
        DispDiv = 2 - ZoomType
        ' TrigYadder is the bottom edge of the display in form coordinates.
        TrigYadder = DispHeight + DispShiftY
        LineTrigHor.Top = Display.Top
        LineTrigHor.Height = Display.Height

        ' The display width is exactly the division count times the pixels per division, with one
        ' extra pixel on the control for the last grid line.
        PointsPerWinX = DivPerWinX * PointsPerDivX
        DispWidth = PointsPerWinX
        Display.Width = DispWidth + 1
        Display.Left = DispShiftX

        ' LeftHorPos is the x just right of the display, plus a gap that is never larger than the
        ' spare width left over from fitting divisions.
        LeftHorPos = DispShiftX + DispWidth + 1 + Math.Min(ButtSpWidth, SpareWidthX)

        LineTrig1.Left = DispShiftX
        LineTrig1.Width = DispWidth + 1
        ScrollVzoom1.Top = borderW
        If ManySepPanels Then
            ScrollVzoom1.Height = HScrollBar1Y - ScrollVzoom1.Top
        Else
            ScrollVzoom1.Height = HScrollBar1Y + borderW - ScrollVzoom1.Top
        End If

        VertTop1.Left = borderW
        VertCenter1.Left = borderW
        VertDown1.Left = borderW
        VertTop1.Width = DispShiftX - VertTop1.Left
        VertCenter1.Width = DispShiftX - VertCenter1.Left
        VertDown1.Width = DispShiftX - VertDown1.Left
        VertTop1.Top = DispShiftY + 1
        VertCenter1.Top = DispShiftY + (DispHeight - VertCenter1.Height) \ 2
        VertDown1.Top = DispShiftY + DispHeight - VertDown1.Height
        TrigInd1.Width = 6
        TrigInd1.Left = DispShiftX - TrigInd1.Width - 1
        VertZoomButton.Width = 27
        HorZoomButton.Width = 27
        ' With ManySepPanels the zoom button and view scroll bar move into the column right of the
        ' display and stretch to the screen edge. Otherwise they sit under the display, starting
        ' after the vertical zoom button.
        If ManySepPanels Then
            HorZoomButton.Left = LeftHorPos + borderW + ButtSpWidth
            HScrollView.Left = LeftHorPos + borderW + ButtSpWidth + 27
            HScrollView.Width = ScreenWidth - HScrollView.Left
        Else
            HorZoomButton.Left = 27 + ButtSpWidth
            HScrollView.Left = 54 + ButtSpWidth
            HScrollView.Width = LeftHorPos + borderW - HScrollView.Left
        End If
        If ManySepPanels Then
            HScrollCenter.Left = LeftHorPos + borderW + ButtSpWidth
            HScrollCenter.Width = ScreenWidth - HScrollCenter.Left
            HScrollCenter.Top = HScrollBar1Y - borderW
        Else
            HScrollCenter.Left = borderW + ButtSpWidth
            HScrollCenter.Width = LeftHorPos - ButtSpWidth - HScrollCenter.Left
            HScrollCenter.Top = HScrollBar1Y
        End If
        NoTriggerTransparant.Top = HScrollBar1Y
        NoTriggerTransparant.Left = (HScrollCenter.Width - NoTriggerTransparant.Width) \ 2
        If ManySepPanels Then
            VScroll1.Top = 0
            VScroll1.Height = HScrollBar1Y - borderW
            KeyNulOffset1.Top = HScrollBar1Y - borderW
        Else
            VScroll1.Top = borderW + 3
            VScroll1.Height = HScrollBar1Y - VScroll1.Top
            KeyNulOffset1.Top = HScrollBar1Y
        End If
        VScroll1.Left = LeftHorPos
        KeyNulOffset1.Left = LeftHorPos
        ' With separate panels, the four labels share the width right of the display in quarters.
        ' Otherwise each label is one sixth of the display width, starting at 1/6 through 4/6; for
        ' a width of 272, the widths are 45 and the offsets 45, 90, 136 and 181.
        If ManySepPanels Then
            i = DispShiftX + DispWidth + borderW * 2
            RISmodeTransparant.Left = i
            ModeTransparant.Left = i + (ScreenWidth - i) \ 4
            Ch1Transparant.Left = i + (ScreenWidth - i) \ 2
            Ch1InterpTransparant.Left = i + (ScreenWidth - i) * 3 \ 4
            RISmodeTransparant.Width = (ScreenWidth - i) \ 4
            ModeTransparant.Width = (ScreenWidth - i) \ 4
            Ch1Transparant.Width = (ScreenWidth - i) \ 4
            Ch1InterpTransparant.Width = (ScreenWidth - i) \ 4
        Else
            RISmodeTransparant.Left = DispShiftX + DispWidth \ 6
            ModeTransparant.Left = DispShiftX + DispWidth * 2 \ 6
            Ch1Transparant.Left = DispShiftX + DispWidth * 3 \ 6
            Ch1InterpTransparant.Left = DispShiftX + DispWidth * 4 \ 6
            RISmodeTransparant.Width = DispWidth \ 6
            ModeTransparant.Width = DispWidth \ 6
            Ch1Transparant.Width = DispWidth \ 6
            Ch1InterpTransparant.Width = DispWidth \ 6
        End If
        RISmodeTransparant.Top = borderW + 1
        ModeTransparant.Top = borderW + 1
        Ch1Transparant.Top = borderW + 1
        Ch1InterpTransparant.Top = borderW + 1
        HorLeft.Top = DispShiftY - HorLeft.Height + 1
        HorRight.Top = HorLeft.Top
        TrigIndHor.Top = HorLeft.Top
        If ManySepPanels Then
            HorLeft.Left = Math.Max(DispShiftX, VertZoomButton.Width)
        Else
            HorLeft.Left = DispShiftX
            HorRight.Left = LeftHorPos - HorRight.Width
        End If
        '_________Put PanelHor and PanelCH1 to right place on screen____________________________
        If Not IsLandscapeMode Then
            PanelHor.Location = New Point(3, ClientSizeHeight - PanelHor.Height - 1)
            PanelCH1.Location = New Point(6 + PanelHor.Width, ClientSizeHeight - PanelCH1.Height - 1)
        ElseIf ManySepPanels Then
            PanelHor.Location = New Point(SpareWidthX + LeftHorPos + borderW, 3 + 2 * borderW)
            PanelCH1.Location = New Point(SpareWidthX + LeftHorPos + borderW, 6 + 2 * borderW + PanelHor.Height)
        Else
            PanelHor.Location = New Point(SpareWidthX + LeftHorPos + borderW, 3)
            PanelCH1.Location = New Point(SpareWidthX + LeftHorPos + borderW, 6 + PanelHor.Height)
        End If

        BackForDevTab.Location = WorkPointY
        BackForCHtab.Location = WorkPointY


        ' The old bitmap is released before a new one of the new display size, plus one pixel,
        ' replaces it.
        If BitmapBuffer IsNot Nothing Then BitmapBuffer.Dispose()
        BitmapBuffer = New Bitmap(DispWidth + 1, DispHeight + 1)
        ' The display is cleared first so the grid is drawn onto an empty buffer.
        ClrDisplayAndStat()

        DrawDisplayGrid()
        Display.Image = BitmapBuffer
        ' Line and peak widths come from per-zoom arrays indexed by ZoomType.
        LineWidth1.Value = LineDimArray(ZoomType)
        PeakWidth1.Value = PeakDimArray(ZoomType)
        ' The plot speed is stored separately for each zoom type. Str puts a leading space before
        ' non-negative numbers, so the key becomes "Speed 0" or "Speed 1". The default index is 3.
        PlotSpeed1.SelectedIndex = CShort(registryuni.GetSetting(RegistryFolder, "Plot1", "Speed" & Str(ZoomType), "3"))

        ' These indicator updates read DispShiftX, DispHeight and PointsPerWinX, so they must
        ' follow the geometry above.
        SetupIndLineTrig1()
        SetLineNul1()
        SetupIndLineTrigHor()
        ChTransparantUpdate(1, 0)

        TimeDivTransparantUpdate(SecPerDiv)
        Ch1VdivTransparantUpdate()

    End Sub
    Private Sub DrawDisplayGrid()

        ' The grid is drawn into BitmapBuffer, so this needs MakeScreen to have created the bitmap
        ' at the current display size.
        Dim LocalGraph As System.Drawing.Graphics = Graphics.FromImage(BitmapBuffer)

        If GridVisible.Checked Then
            LinePen.Color = DispGridColor
            Dim x1, y1 As Integer
            ' A vertical line is drawn at each division boundary, with a short tick across the
            ' middle height at each division's centre. The tick reaches ZoomType + 1 pixels above
            ' and below the centre.
            For x1 = 0 To PointsPerWinX Step PointsPerDivX
                LocalGraph.DrawLine(LinePen, x1, 0, x1, DispHeight)
                LocalGraph.DrawLine(LinePen, x1 + PointsPerDivX \ 2, DispHeight \ 2 - ZoomType - 1, x1 + PointsPerDivX \ 2, DispHeight \ 2 + ZoomType + 1)
            Next x1
            LocalGraph.DrawLine(LinePen, x1, 0, x1, DispHeight)
            ' Horizontal lines are drawn every PointsPerDivY, with a short tick at each
            ' half-division on the vertical line after DivPerWinX \ 2 divisions. With an odd
            ' count, that line lies half a division left of the true centre.
            For y1 = 0 To DispHeight Step PointsPerDivY
                LocalGraph.DrawLine(LinePen, 0, y1, PointsPerWinX, y1)
                LocalGraph.DrawLine(LinePen, PointsPerDivX * (DivPerWinX \ 2) + ZoomType + 1, y1 + PointsPerDivY \ 2, PointsPerDivX * (DivPerWinX \ 2) - ZoomType - 1, y1 + PointsPerDivY \ 2)
            Next y1
            LocalGraph.DrawLine(LinePen, 0, y1, PointsPerWinX, y1)
        End If
        LocalGraph.Dispose()
        Display.Image = BitmapBuffer

    End Sub

    Private Sub HorLabelCalc()
        TimeDivTransparantUpdate(SecPerDiv)
        ' The edge labels show the times at the left and right display edges. For example, 1
        ' ms/div, 10 divisions and a 2 ms centre give -3 ms and 7 ms.
        HorLeft.Text = CalcAddPrefixM(TimeOfCenterDiv - SecPerDiv * DivPerWinX / 2, SecPerDiv, "")
        HorRight.Text = CalcAddPrefixM(TimeOfCenterDiv + SecPerDiv * DivPerWinX / 2, SecPerDiv, "")
        ' After the labels, the trigger marker is repositioned, then shown or hidden, and then the
        ' graph is redrawn for the new centre.
        SetupIndLineTrigHor()
        VisibleUnvisibleLineTrigHor()
        ShowGraphCentedAndDelay()


    End Sub
    Private Sub TimeDivTransparantUpdate(ByVal iSecPerDiv As Single)
        ' The same value is passed as both the number and its scale reference, so the unit prefix
        ' is chosen from the value itself.
        TimeDivTransparant.Text = CalcAddPrefix2(iSecPerDiv, iSecPerDiv, "s/div", False)
    End Sub
    Private Sub SetupIndLineTrigHor()
        Dim TriggerX As Double
        If SecPerDiv > 0 Then
            ' This converts the centre time to pixels left of the middle. For example, 320 pixels,
            ' 32 per division, 1 ms/div and a 2 ms centre give 160 - 64 = 96. The guard avoids
            ' dividing by zero, and the line keeps its old place when SecPerDiv is not positive.
            ' Both marks are on the form, where the display starts at DispShiftX.
            TriggerX = PointsPerWinX / 2 - (TimeOfCenterDiv * PointsPerDivX) / SecPerDiv
            LineTrigHor.Left = DispShiftX + TriggerX
            TrigIndHor.Left = LineTrigHor.Left - TrigIndHor.Width \ 2
        End If
    End Sub
    Private Sub VisibleUnvisibleLineTrigHor()
        ' The marker shows only when its line falls within the display span and no trigger delay
        ' is set. The vertical line also needs SyncroLine to be checked.
        TrigIndHor.Visible = (LineTrigHor.Left >= DispShiftX) And (LineTrigHor.Left <= DispShiftX + PointsPerWinX) And (TriggerDelayTime = 0)
        LineTrigHor.Visible = TrigIndHor.Visible And SyncroLine.Checked
    End Sub
    Private Sub StartupSetupHor()
        Dim StoredValue As Integer
        '--------Load Parameters from Registry
        StoredValue = registryuni.GetSetting(RegistryFolder, "Hor", "HorZoom", "1")
        Select Case StoredValue
            Case 2
                HorZoomButton.Text = "2x"
            Case 4
                HorZoomButton.Text = "4x"
            Case 5
                HorZoomButton.Text = "5x"
            Case 8
                HorZoomButton.Text = "8x"
            Case 10
                HorZoomButton.Text = "10x"
            Case Else
                HorZoomButton.Text = "1x"
        End Select
        HzoomSetup(StoredValue)
        EnableRIS.CheckState = Str2checkState(registryuni.GetSetting(RegistryFolder, "Sampling", "RIS", "0"))
        ' The stored index is raised to the scroll minimum, then to MinOneShotTimeDivIndex when
        ' the RIS box is unchecked, then capped at the maximum. If that index were 8, a stored 3
        ' with the box unchecked would become 8.
        StoredValue = registryuni.GetSetting(RegistryFolder, "Sampling", "TimePerDiv", 15)
        If StoredValue < ScrollTimeDiv.Minimum Then StoredValue = ScrollTimeDiv.Minimum
        If StoredValue < MinOneShotTimeDivIndex And EnableRIS.CheckState = CheckState.Unchecked Then StoredValue = MinOneShotTimeDivIndex
        If StoredValue > ScrollTimeDiv.Maximum Then StoredValue = ScrollTimeDiv.Maximum
        ' Setting Value can raise ValueChanged. ChangeTimeDiv acts on it only when ClickPossible
        ' is true, and SetupTimeDiv is also called directly on the next line.
        ScrollTimeDiv.Value = StoredValue
        SetupTimeDiv()


        SampleMemoDepth.SelectedIndex = registryuni.GetSetting(RegistryFolder, "Sampling", "MemoDepth", "1")
        KeepPropPresamp.CheckState = Str2checkState(registryuni.GetSetting(RegistryFolder, "Sampling", "KeepPropPresmp", "1"))
        RealtmDraw.CheckState = Str2checkState(registryuni.GetSetting(RegistryFolder, "Sampling", "ROLL", "1"))
        RePlotShowTime.SelectedIndex = registryuni.GetSetting(RegistryFolder, "Sampling", "RollReDraw", "2")
        ' The redraw time is taken from the text of the selected item with Val.
        RollReDrawShowTime = VB.Val(RePlotShowTime.SelectedItem)

        CLRbyKeyStart.Checked = Str2bool(registryuni.GetSetting(RegistryFolder, "View", "StartKeyClear", "True"))
        CLRbyNoTriggerOccurs.Checked = Str2bool(registryuni.GetSetting(RegistryFolder, "View", "NoTriggerClear", "False"))
        ParallPlotEn.Checked = Str2bool(registryuni.GetSetting(RegistryFolder, "Sampling", "RollEn", "True"))
        RePlotShowTime.Enabled = ParallPlotEn.Checked

        ObexLinkDLL1.RollEnabled = RealtmDraw.CheckState = CheckState.Checked And ParallPlotEn.Checked
        ' PreSamples is stored per mille of the reachable range. In WinForms a scroll bar's
        ' highest user value is Maximum - LargeChange + 1, so a stored 500 with Maximum 109 and
        ' LargeChange 10 gives 50.
        HScrollCenter.Value = (HScrollCenter.Maximum - HScrollCenter.LargeChange + 1) * (CDbl(registryuni.GetSetting(RegistryFolder, "Sampling", "PreSamples", "0")) / 1000)

    End Sub

    '---------------------------------------
    'Register RS EnableRIS
    Private Sub EnableRIS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnableRIS.Click
        PutGetRegisterRS()
    End Sub
    Public Sub PutGetRegisterRS()
        ' Bit 0 comes from EnableRIS and bit 1 from RealtmDraw, so both checked gives 3. The value
        ' goes to the device when online and is otherwise kept in DevPrReg.
        Dim ve As Byte = 2 * RealtmDraw.CheckState + EnableRIS.CheckState
        If Online() Then
            ObexLinkDLL1.PutGetOnebyteRegister("RS", ve)
        Else
            DevPrReg.Register_RS = ve
        End If

    End Sub
    Private Sub UpdateWithNew_RS()
        Dim vi As Integer
        ' Math.Sign turns each masked bit into 0 or 1. The value is saved to the registry, and the
        ' check box is changed only when it differs.
        vi = Math.Sign(DevPrReg.Register_RS And ByteMask1(0))
        registryuni.SaveSetting(RegistryFolder, "Sampling", "RIS", vi)
        If vi <> EnableRIS.CheckState Then EnableRIS.CheckState = Int2checkstate(vi)
        vi = Math.Sign(DevPrReg.Register_RS And 2)
        registryuni.SaveSetting(RegistryFolder, "Sampling", "ROLL", vi)
        If vi <> RealtmDraw.CheckState Then RealtmDraw.CheckState = Int2checkstate(vi)

        ' Roll drawing follows the register's roll bit only while parallel plotting is enabled.
        ObexLinkDLL1.RollEnabled = RealtmDraw.CheckState And ParallPlotEn.Checked
        SetupNewQSh()
        SetupNewTCh()


    End Sub
    '--------------------------------------------------------------------
    Private Sub ScrollTimeDiv_ValueChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles ScrollTimeDiv.ValueChanged
        ' The label shows the requested s/div at once, even when ClickPossible blocks the actual
        ' change.
        TimeDivTransparantUpdate(CalcUserNeedSecPerDiv)
        ChangeTimeDiv()
    End Sub
    Private Sub ScrollTimeDiv_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ScrollTimeDiv.KeyUp
        ' Key releases also apply the change, so keyboard scrolling may run ChangeTimeDiv twice.
        ChangeTimeDiv()
    End Sub

    Private Sub ChangeTimeDiv()
        If ClickPossible Then
            ' Below the one-shot minimum with RIS unchecked, the time division is not changed. The
            ' shortfall selects a horizontal zoom instead: 1 step gives 2x, 2 gives 4x, 3 gives
            ' 5x, and more gives 10x.
            If EnableRIS.CheckState = CheckState.Checked Or ScrollTimeDiv.Value >= MinOneShotTimeDivIndex Then
                SetupTimeDiv()
            Else
                Select Case MinOneShotTimeDivIndex - ScrollTimeDiv.Value
                    Case 1
                        HorZoomButton.Text = "2x"
                        HzoomSetup(2)
                    Case 2
                        HorZoomButton.Text = "4x"
                        HzoomSetup(4)
                    Case 3
                        HorZoomButton.Text = "5x"
                        HzoomSetup(5)
                    Case Else
                        HorZoomButton.Text = "10x"
                        HzoomSetup(10)
                End Select
            End If
            HorExpandOff()


        End If
    End Sub

    Private Sub HorExpandOff()

        ' LastTimeDivIndex holds the previous scroll value. When moving from below 8 back to 8 or
        ' more, the zoom is stepped down according to the distance moved.
        If ScrollTimeDiv.Value >= MinOneShotTimeDivIndex And LastTimeDivIndex < MinOneShotTimeDivIndex And EnableRIS.CheckState = CheckState.Unchecked Then

            ' The zoom steps down by the distance moved back up. For example, 8x or 10x moved up
            ' by 2 becomes 4x, and a larger move removes the zoom.
            Select Case HorZoomButton.Text
                Case "2x"
                    HorUnZoom()
                Case "4x"
                    If ScrollTimeDiv.Value - LastTimeDivIndex > 1 Then
                        HorUnZoom()
                    Else
                        HorZoomButton.Text = "2x"
                        HzoomSetup(2)
                    End If
                Case "5x"
                    Select Case (ScrollTimeDiv.Value - LastTimeDivIndex)
                        Case 1
                            HorZoomButton.Text = "4x"
                            HzoomSetup(4)
                        Case 2
                            HorZoomButton.Text = "2x"
                            HzoomSetup(2)
                        Case Else
                            HorUnZoom()
                    End Select
                Case "8x", "10x"
                    Select Case (ScrollTimeDiv.Value - LastTimeDivIndex)
                        Case 1
                            HorZoomButton.Text = "5x"
                            HzoomSetup(5)
                        Case 2
                            HorZoomButton.Text = "4x"
                            HzoomSetup(4)
                        Case 3
                            HorZoomButton.Text = "2x"
                            HzoomSetup(2)
                        Case Else
                            HorUnZoom()
                    End Select

            End Select
        End If
        ' This is updated on every call, so the next call compares against the latest scroll
        ' position.
        LastTimeDivIndex = ScrollTimeDiv.Value
    End Sub
    Private Sub FirstTimeSetupMCTSRS()
        If RegisterMCTSRSneedUpdated Then
            ' The first register send waits until all seven flags are set.
            ' RegisterMCTSRSneedUpdated is then cleared, so it happens only once.
            If Fl_TOv And Fl_TOl And Fl_MCl And Fl_MCh And Fl_TMl And Fl_TMh And Fl_TPl Then
                DevPrReg.Register_TS = 0
                PutGetRegisterMCTSRS(CalcUserNeedSecPerDiv)
                RegisterMCTSRSneedUpdated = False
                FirstTimeTimer.Enabled = True
            End If
        End If
    End Sub
    Private Sub FirstTimeTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FirstTimeTimer.Tick
        ' The timer is stopped first, so this runs once per start. It sends the registers a second
        ' time before enabling the start controls, and acquisition starts automatically only in
        ' the checked work mode.
        FirstTimeTimer.Enabled = False
        PutGetRegisterMCTSRS(CalcUserNeedSecPerDiv)
        KeyStart.Enabled = True
        WorkMode.Enabled = True
        KeyConnect.Visible = False

        If WorkMode.CheckState = CheckState.Checked Then
            StartMultiAcquisition()
        End If
    End Sub
End Class
