' Declares the program's main window as a WinForms Form, holding references to its labels, combo
' boxes, tab pages, scroll bars, track bars, picture boxes, timer, menus and file dialogs. It also
' keeps the private fields for display geometry, timing, voltage scaling, recording and playback.
' No methods appear in the class, so these fields are state shared by every routine that works on
' mainwin. Imports System.IO supplies the FileStream type of the recording stream field.
Imports System.IO

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each control field is declared WithEvents, so a method with a Handles clause on that field
    ''' is attached whenever an object is assigned to it and detached when it is reassigned. Until
    ''' assignment every such field is Nothing.
    ''' </summary>
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Pinterpol1 As System.Windows.Forms.ComboBox
    Friend WithEvents ColorPeak1 As System.Windows.Forms.ComboBox
    Friend WithEvents BackForDevTab As System.Windows.Forms.Panel
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents PeakWidth1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PeakPage As System.Windows.Forms.TabPage
    Friend WithEvents DeviceTab As System.Windows.Forms.TabControl
    Friend WithEvents VersionPage As System.Windows.Forms.TabPage
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LinePlot1 As System.Windows.Forms.CheckBox
    Friend WithEvents ColorLine1 As System.Windows.Forms.ComboBox
    Friend WithEvents PsetPlot1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents PeakDecimation1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents DevProperty_TOv As System.Windows.Forms.TextBox
    Friend WithEvents ColorPset1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Interpol1 As System.Windows.Forms.ComboBox
    Friend WithEvents InterPoint1 As System.Windows.Forms.ComboBox
    Friend WithEvents DevClockMCUdef As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents VarBrightLine1 As System.Windows.Forms.CheckBox
    Friend WithEvents DevProperty_TMh As System.Windows.Forms.TextBox
    Friend WithEvents DevClockMCUmin As System.Windows.Forms.TextBox
    Friend WithEvents DevProperty_VSW As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents DevProperty_TMl As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents DevClockMCUmax As System.Windows.Forms.TextBox
    Friend WithEvents DevProperty_VHW As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents DevProperty_TOl As System.Windows.Forms.TextBox
    Friend WithEvents DevProperty_VSN As System.Windows.Forms.TextBox
    Friend WithEvents LineWidth1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents DevProperty_VNM As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents NormAvgPage As System.Windows.Forms.TabPage
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents RePlotShowTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents PlotSpeed1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ClockPage As System.Windows.Forms.TabPage
    Friend WithEvents ParallPlotEn As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents PlotPage As System.Windows.Forms.TabPage
    Friend WithEvents MinMCUclock As System.Windows.Forms.CheckBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents MaxMCUclock As System.Windows.Forms.CheckBox
    Friend WithEvents ClockMCUdefF As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents ClockMCUminF As System.Windows.Forms.TextBox
    Friend WithEvents DividerMenu1 As System.Windows.Forms.ComboBox
    Friend WithEvents ClockMCUmaxF As System.Windows.Forms.TextBox
    Friend WithEvents ClockMCUcurF As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents DispShowTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents FPSlabel As System.Windows.Forms.TextBox
    Friend WithEvents ViewPage As System.Windows.Forms.TabPage
    Friend WithEvents CHtab As System.Windows.Forms.TabControl
    Friend WithEvents MemoryPage As System.Windows.Forms.TabPage
    Friend WithEvents BackForCHtab As System.Windows.Forms.Panel
    Friend WithEvents LineTrig1 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so Tick handlers can touch the
    ''' controls directly, but a long handler stalls painting and input.
    ''' </summary>
    Friend WithEvents FirstTimeTimer As System.Windows.Forms.Timer
    Friend WithEvents AutoTrig1 As System.Windows.Forms.CheckBox
    Friend WithEvents AveragesPeaks As System.Windows.Forms.ComboBox
    Friend WithEvents TrigFilter1 As System.Windows.Forms.ComboBox
    Friend WithEvents ChMode1 As System.Windows.Forms.Button
    Friend WithEvents Filters1 As System.Windows.Forms.Button
    Friend WithEvents RISmodeTransparant As System.Windows.Forms.Label
    Friend WithEvents Ch1InterpTransparant As System.Windows.Forms.Label
    Friend WithEvents Ch1Transparant As System.Windows.Forms.Label
    Friend WithEvents EnableRIS As System.Windows.Forms.CheckBox
    Friend WithEvents TrigIndHor As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' MenuItem and MainMenu belong to the older WinForms menu API. A MainMenu only appears once it
    ''' is assigned to the form's Menu property.
    ''' </summary>
    Friend WithEvents LinkSetup As System.Windows.Forms.MenuItem
    Friend WithEvents LinkControl As System.Windows.Forms.MenuItem
    Friend WithEvents Ch1VdivTransparant As System.Windows.Forms.Label
    Friend WithEvents SystemInfo As System.Windows.Forms.MenuItem
    Friend WithEvents TrigPolar1 As System.Windows.Forms.Button
    Friend WithEvents Input1 As System.Windows.Forms.Button
    Friend WithEvents NoTriggerTransparant As System.Windows.Forms.Label
    Friend WithEvents ModeTransparant As System.Windows.Forms.Label
    Friend WithEvents WorkMode As System.Windows.Forms.CheckBox
    Friend WithEvents KeyStart As System.Windows.Forms.Button
    Friend WithEvents KeyConnect As System.Windows.Forms.Button
    Friend WithEvents TimeDivTransparant As System.Windows.Forms.Label
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents HorZoomButton As System.Windows.Forms.Button
    Friend WithEvents VertZoomButton As System.Windows.Forms.Button
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Friend WithEvents PictureBoxRL As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFL As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRFL As System.Windows.Forms.PictureBox
    Friend WithEvents HScrollCenter As System.Windows.Forms.HScrollBar
    Friend WithEvents HorLeft As System.Windows.Forms.Label
    Friend WithEvents HorRight As System.Windows.Forms.Label
    Friend WithEvents VertTop1 As System.Windows.Forms.Label
    Friend WithEvents VertCenter1 As System.Windows.Forms.Label
    Friend WithEvents TrigInd1 As System.Windows.Forms.PictureBox
    Friend WithEvents VertDown1 As System.Windows.Forms.Label
    Friend WithEvents ScrollVzoom1 As System.Windows.Forms.VScrollBar
    Friend WithEvents KeyNulOffset1 As System.Windows.Forms.Button
    Friend WithEvents HScrollView As System.Windows.Forms.HScrollBar
    Friend WithEvents ScrollTimeDiv As System.Windows.Forms.TrackBar
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents scrollCH1 As System.Windows.Forms.TrackBar
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDisplay As System.Windows.Forms.MenuItem
    Friend WithEvents PanelHor As System.Windows.Forms.Panel
    Friend WithEvents MenuLink As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A form shows a single MainMenu at a time, so this field and MainMenu below cannot both be
    ''' visible menus at once.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents RecorderSW As System.Windows.Forms.MenuItem
    Friend WithEvents MovePicture As System.Windows.Forms.PictureBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents PanelPlayStp As System.Windows.Forms.Panel
    ''' <summary>
    ''' A file dialog's FileName is meaningful only after ShowDialog returns DialogResult.OK. On
    ''' Cancel it keeps whatever it held before.
    ''' </summary>
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CLRbyKeyStart As System.Windows.Forms.CheckBox
    Friend WithEvents CLRbyNoTriggerOccurs As System.Windows.Forms.CheckBox
    Friend WithEvents GridFore As System.Windows.Forms.CheckBox
    Friend WithEvents MemoPage As System.Windows.Forms.TabPage
    Friend WithEvents LeaveSingle1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents AcqPerPlot1 As System.Windows.Forms.ComboBox
    Friend WithEvents MemoKey1 As System.Windows.Forms.ComboBox
    Friend WithEvents InvertColorIntenc1 As System.Windows.Forms.CheckBox
    Friend WithEvents Emphasize1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents MemoDepth1 As System.Windows.Forms.ComboBox
    Friend WithEvents LineTrigHor As System.Windows.Forms.Panel
    Friend WithEvents AutoPowerOFF As System.Windows.Forms.CheckBox
    Friend WithEvents AutoDim As System.Windows.Forms.CheckBox
    Friend WithEvents AvgDecimation1 As System.Windows.Forms.CheckBox
    Friend WithEvents ResetAllSetting As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu

#End Region

    ''' <summary>
    ''' None of these fields has an initializer, so numeric fields start at 0, Booleans at False,
    ''' and strings, arrays and objects at Nothing. Reading an array element or a member of an
    ''' object field before assignment throws NullReferenceException.
    ''' </summary>
    Private strAppDir As String
    ''' <summary>
    ''' The F suffix makes the literal a Single, and 3.1415927F is the Single closest to pi. Mixing
    ''' it with Double values widens it without restoring the lost digits.
    ''' </summary>
    Private Const Pi As Single = 3.1415927F
    ''' <summary>
    ''' A Byte holds 0 to 255. With VB's default integer overflow checking, storing 256 or a
    ''' negative value throws OverflowException.
    ''' </summary>
    Private ActiveChannels As Byte
    Private ReceivedSamples As Integer
    ''' <summary>
    ''' A Short constant widens to Integer when combined with an Integer, so an expression such as
    ''' ReceivedSamples + ExtraSamples is evaluated as Integer.
    ''' </summary>
    Private Const ExtraSamples As Short = 12
    Private AcqModeChanged As Boolean
    Private EmphazFactorA As Integer
    Private EmphazFactorI As Integer
    Private MemoDepthFactor As Short
    Private AcquisitionPerPlot As Short
    Private AcquisitionCounter As Integer
    Private ClickPossible As Boolean
    Private MultiBinFileRecording As Boolean
    Private ZoomType As Short
    ''' <summary>
    ''' A Color field starts as Color.Empty, whose alpha is 0, so it draws as fully transparent
    ''' until it is set.
    ''' </summary>
    Private DispGridColor As System.Drawing.Color
    Private DispBackColor As System.Drawing.Color
    ''' <summary>
    ''' Bitmap and Graphics both wrap GDI+ resources and implement IDisposable. Replacing either
    ''' field without disposing the old object leaves those resources until finalization.
    ''' </summary>
    Private BitmapBuffer As System.Drawing.Bitmap
    Private _displayGraphics As System.Drawing.Graphics
    Private DispWidth As Integer
    Private DispShiftX As Integer
    Private DivPerWinX As Integer
    Private DispVadder As Integer
    Private TrigYadder As Integer
    ''' <summary>
    ''' HPointsPerDiv is the only Public field here, so code outside the class can read and change
    ''' it.
    ''' </summary>
    Public HPointsPerDiv As Integer
    Private PointsPerWinX As Integer
    Private PointsPerDivX As Integer
    ''' <summary>
    ''' LevelPerWinY equals DivPerWinY times LevelPerDivY (8 × 32 = 256). The three are independent
    ''' constants, so changing one does not change the others.
    ''' </summary>
    Private Const LevelPerDivY As Integer = 32
    Private Const LevelPerWinY As Integer = 256
    Private Const DivPerWinY As Integer = 8
    Private PointsPerDivY As Integer
    Private DispDiv As Integer
    Private DispShiftY As Integer
    Private DispHeight As Integer
    Private Const CoefVoltPerADC As Byte = 8
    Private MarkerX As Integer
    Private MarkerY As Integer
    Private Ch1modeChanged As Boolean
    Private WasCalibration As Boolean
    Private HscrollCenter_setted As Boolean
    Private VScroll1_setted As Boolean
    Private RollReDrawShowTime As Integer
    Private Fl_TMh As Boolean
    Private Fl_MCh As Boolean
    Private Fl_TOl As Boolean
    Private Fl_TOv As Boolean
    Private Fl_MCl As Boolean
    Private Fl_TMl As Boolean
    Private Fl_TPl As Boolean
    Private RegisterMCTSRSneedUpdated As Boolean
    Private _verticalZoom As Integer
    Private _horizontalZoom As Integer
    Private Const MinOneShotTimeDivIndex As Short = 8
    ''' <summary>
    ''' Single carries about seven significant decimal digits, so adding a very small per-sample
    ''' time to a much larger time loses the low digits of the small one.
    ''' </summary>
    Private SecPerSample As Single
    Private SecPerDiv As Single
    Private RISrequested As Boolean
    Private SecTriggerCompensation As Single
    Private TimeOfCenterSample As Single
    Private TimeOfCenterDiv As Single
    Private TriggerDelayTime As Single
    Private SecOnLeftDiv As Single
    Private ExtDivider1 As Single
    Private intVoltPerADC1 As Single
    Private intVoltOnCenterADC1 As Single
    Private extVoltPerADC1 As Single
    Private extVoltOnCenterADC1 As Single
    Private MinVoltOnCenterADC1 As Single
    Private MaxVoltOnCenterADC1 As Single
    Private VoltPerDiv1 As Single
    Private VoltOnCenterDiv1 As Single
    Private MinVoltOnCenterDiv1 As Single
    Private MaxVoltOnCenterDiv1 As Single
    Private DelayValueNoChange As Boolean
    ''' <summary>
    ''' LastDelay is a Double while the neighbouring timing fields are Single. A Single widened to
    ''' Double need not equal a Double computed directly from the same expression, so exact equality
    ''' tests between them can fail.
    ''' </summary>
    Private LastDelay As Double
    Private ObexLinkDLL1initialised As Boolean
    ''' <summary>
    ''' If these constants become a ScrollBar's Maximum, the user can only move Value up to Maximum
    ''' − LargeChange + 1. For example, 8192 with LargeChange 10 stops at 8183.
    ''' </summary>
    Private Const VScroll1Max As Integer = 8192
    Private Const HScrollViewMax As Integer = 120
    Private Const ScrollVzoom1Max As Integer = 80
    Private FrameQTY As Integer
    Private FrameNumber As Integer
    Private FrameFileQTY As Integer
    Private PlayingInProgress As Boolean
    Private LastFileName As String
    Private RecordingTime As Integer
    ''' <summary>
    ''' A FileStream buffers writes, so data reaches the file only after Flush, Close or Dispose.
    ''' The file stays open, and may be locked against other writers, until the stream is closed.
    ''' </summary>
    Private RecordingFileN As FileStream
    Private WasAutoCommandOnStartRecorder As Boolean
    Private SampleCount As Integer
    Private TriggerLevelIndex As Integer
    ''' <summary>
    ''' FrameCounter is a Short, so incrementing it past 32767 throws OverflowException under
    ''' default checking.
    ''' </summary>
    Private FrameCounter As Short
    Private ScrollOffset As Integer
    Private PlotWidth As Integer
    Private LastVoltage As Double
    Private ColumnIndex As Integer
    Private IsRecording As Boolean
    Private ChannelSelect As Byte
    Private TriggerSource As Byte
    Private MarkerMode As Byte
    Private DisplayMode As Byte
    Private RowIndex As Integer
    Private BufferOffset As Integer
    ''' <summary>
    ''' Like the colours above, HighlightColor starts as the transparent Color.Empty.
    ''' </summary>
    Private HighlightColor As System.Drawing.Color
    Private CurrentFolder As String
    Private DeviceName As String
    Private HorizontalPosition As Integer
    Private LastTimeDivIndex As Integer
    Private LastQSh As Integer
    Private PostSampleCount As Integer
    Private LastTCh As Integer
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until assigned or given a size with ReDim. ReDim
    ''' without Preserve discards existing contents.
    ''' </summary>
    Private SampleHistogram() As Integer
    Private LineThickness As Short
    Private PeakThreshold As Short
    Private FrameBufferSize As Integer
    Private LastTickCount As Integer
    Private WritePosition As Integer
    Private ErrorCount As Integer
    ''' <summary>
    ''' Byte arrays compared with = compare references, not contents, so two arrays holding the same
    ''' bytes are not equal that way.
    ''' </summary>
    Private LastAttribPacket() As Byte
    Private LiveAttrib() As Byte
    ''' <summary>
    ''' Summing bytes into a Byte throws OverflowException past 255 unless the sum is first reduced
    ''' in a wider type, for example with And &amp;HFF.
    ''' </summary>
    Private LastChecksum As Byte
    Private ProtocolVersion As Byte
    Private SelectedFileName As String
    Private LastFilterHOn As Boolean
    Private RetryCount As Integer
    Private O1BitSet As Boolean
    Private TimeoutMs As Integer
    Private BaudRate As Integer
    ''' <summary>
    ''' A Short code multiplied by another Short is computed as Short and can overflow. Widening one
    ''' operand to Integer first avoids that.
    ''' </summary>
    Private GainCode As Short
    ''' <summary>
    ''' Short elements hold −32768 to 32767, so results from Integer arithmetic must fit that range
    ''' or the assignment throws.
    ''' </summary>
    Private InterpolatedSamples() As Short
    Private MemoryOffset As Integer
    Private BlinkState As Boolean
    Private MinCursorX As Integer
    Private MaxCursorX As Integer
    Private OffsetCode As Byte
    Private IsCalibrated As Boolean
    Private AveragedSamples() As Short
    ''' <summary>
    ''' ScratchBuffer is also Nothing until it is assigned, so its length has to be checked or set
    ''' before indexing into it.
    ''' </summary>
    Private ScratchBuffer() As Byte
End Class
