' Gathers facts about the host device into shared module fields (desktop flag, platform string,
' screen metrics) and wraps coredll.dll calls that keep the device awake, drive the backlight and
' show or hide the task bar. CheckIsDesktop should run first: Desktop stays False until it does,
' so PreventPowerOFF and BackLightAutoOFF would go on to call coredll even on desktop Windows.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Module systemfun

    Public CPUspeedMHz As Integer
    Public Platform As String
    Public Desktop As Boolean
    ''' <summary>
    ''' Set by GetDevicePlatform: False for "PocketPC" and "SmartPhone", True for any other platform
    ''' string, including an empty one.
    ''' </summary>
    Public WinCEwithMenuTop As Boolean
    Public ScreenWidth As Integer
    Public ScreenHeight As Integer
    Public MenuHeight As Integer
    ''' <summary>
    ''' WorkingArea leaves out task bars, so this is at most ScreenHeight.
    ''' </summary>
    Public ScreenWorkAreaHeight As Integer
    Public WelvoviaDPI As Integer

    ''' <summary>
    ''' Tells SetDevicePower that its first argument is a device name such as "BKL1:".
    ''' </summary>
    Private Const POWER_NAME As Integer = 1
    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOW As Integer = 1

    Public Const MaxDisplayWidth As Int32 = 800

    ''' <summary>
    ''' Windows CE puts kernel, GDI and user functions in a single coredll.dll, so all three names
    ''' are the same.
    ''' </summary>
    Public Const kernelDllName As String = "coredll.dll"
    Public Const gdiDllName As String = "coredll.dll"
    Public Const userDllName As String = "coredll.dll"
    Public Const Si_DllName As String = "SiUSBXp_LIB.dll"

    Public ReadOnly Property AppFolder() As String
        Get
            Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase
            If codeBase.StartsWith("file:///") Then codeBase = codeBase.Substring("file:///".Length)
            Return System.IO.Path.GetDirectoryName(codeBase)
        End Get
    End Property

    Public Sub CheckIsDesktop()
        Desktop = System.Environment.OSVersion.Platform <> PlatformID.WinCE
    End Sub

    Public Sub GetScreenDimensions()
        ScreenWidth = Screen.PrimaryScreen.Bounds.Width
        ScreenHeight = Screen.PrimaryScreen.Bounds.Height
        MenuHeight = SystemInformation.MenuHeight
        ScreenWorkAreaHeight = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Public Sub GetDevicePlatform()
        Dim sm As New System.Text.StringBuilder(200)
        'Returns an ANSI string identifying the operating system platform. On the following Windows CE-based platforms, this option returns "WindowsCE". On Pocket PC 2003 and Windows Mobile 2003 Second Edition-based Smartphone, this option returns "PocketPC". On Pocket PC for Windows Mobile 5 and Windows Mobile-based Smartphone, this option returns "SmartPhone". On other non-Windows CE-based platforms, the option returns "Windows Desktop".
        SafeNativeMethods.SystemParametersInfo(257, sm.Capacity, sm, 0)
        ' The return value is not checked, so a failed call leaves Platform as whatever the buffer
        ' holds, and the Select then takes Case Else.
        Platform = sm.ToString

        Select Case Platform
            Case "PocketPC"
                WinCEwithMenuTop = False
            Case "WindowCE"
                WinCEwithMenuTop = True
            Case "SmartPhone"
                WinCEwithMenuTop = False
            Case "CEPC"
                WinCEwithMenuTop = True
            Case Else
                WinCEwithMenuTop = True
        End Select
    End Sub

    Public Sub PreventPowerOFF()
        ' disable the idle time power save function
        If Not Desktop Then
            ' Make the call.
            SafeNativeMethods.SystemIdleTimerReset()
        End If

    End Sub


    Public Sub BackLightAutoOFF(ByVal fenable As Boolean)
        ' Any error from the native call, such as coredll.dll being absent, is silently skipped.
        On Error Resume Next
        If Not Desktop Then
            If fenable Then
                ' -1 releases the forced state so the system may dim the backlight again. D0 below
                ' holds it at full power.
                SafeNativeMethods.SetDevicePower("BKL1:", POWER_NAME, DevicePowerState.Unspecified)
            Else
                SafeNativeMethods.SetDevicePower("BKL1:", POWER_NAME, DevicePowerState.D0)
            End If
        End If
    End Sub

    '' NOTE the taskbar should be enables an only if Pocket PC and not the Desktop
    Public Sub MainMenuVisible(ByVal v As Boolean)
        ' IIf evaluates both arms and returns Object, hence CInt; True gives 1 and False gives 0.
        Dim cmdShow As Integer = CInt(IIf(v, SW_SHOW, SW_HIDE))
    End Sub

    ' ================= SHOW TASBAR BUTTON ==============================
    Public Sub ShowTaskbar()
        ' Get the hwnd.
        Dim taskBar As IntPtr = SafeNativeMethods.FindWindow("HHTaskBar", "")
        ' Activate/Show
        SafeNativeMethods.ShowWindow(taskBar, SW_SHOW)
        ' Enable
        SafeNativeMethods.EnableWindow(taskBar, True)
    End Sub

    ' ================== HIDE TASKBAR BUTTON ===========================

    Public Sub HideTaskbar()
        ' Get the hwnd.
        Dim taskBar As IntPtr = SafeNativeMethods.FindWindow("HHTaskBar", "")
        ' Hide
        SafeNativeMethods.ShowWindow(taskBar, SW_HIDE)
        ' Disable
        SafeNativeMethods.EnableWindow(taskBar, False)
    End Sub


#Region "Win32 API Declarations"
    ''' <summary>
    ''' Every entry binds to coredll.dll, which desktop Windows lacks, so reaching one there raises
    ''' an exception when it is called.
    ''' </summary>
    Private Class SafeNativeMethods

        ''' <summary>
        ''' Each call restarts the idle countdown, so keeping the device awake takes repeated calls
        ''' within the timeout.
        ''' </summary>
        <DllImport("coredll.dll", EntryPoint:="SystemIdleTimerReset")> _
        Friend Shared Sub SystemIdleTimerReset()
        End Sub

        ' power object for all devices
        <DllImport("coredll.dll", EntryPoint:="SetDevicePower", SetLastError:=True)> _
        Friend Shared Function SetDevicePower(ByVal pvDevice As String, ByVal dwDeviceFlags As Integer, ByVal DeviceState As DevicePowerState) As Integer
        End Function


        ''' <summary>
        ''' The StringBuilder is marshalled as a writable buffer, and ntParam passes its capacity so
        ''' the native side knows the buffer size.
        ''' </summary>
        <DllImportAttribute("coredll.dll", EntryPoint:="SystemParametersInfo", CharSet:=CharSet.Auto)> _
         Friend Shared Function SystemParametersInfo( _
         ByVal intAction As Integer, _
         ByVal ntParam As Integer, _
         ByVal strParam As System.Text.StringBuilder, _
         ByVal intWinIniFlag As Integer) As Integer
        End Function


        ''' <summary>
        ''' Returns IntPtr.Zero when no window matches.
        ''' </summary>
        <DllImportAttribute("coredll.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto)> _
        Friend Shared Function FindWindow( _
        ByVal lpClassName As String, _
        ByVal lpWindowName As String) As IntPtr
        End Function

        <DllImportAttribute("coredll.dll", EntryPoint:="ShowWindow", CharSet:=CharSet.Auto)> _
        Friend Shared Function ShowWindow( _
        ByVal hwnd As IntPtr, _
        ByVal nCmdShow As Integer) As Boolean
        End Function

        <DllImportAttribute("coredll.dll", EntryPoint:="EnableWindow", CharSet:=CharSet.Auto)> _
        Friend Shared Function EnableWindow( _
        ByVal hwnd As IntPtr, _
        ByVal enabled As Boolean) As Boolean
        End Function

        <DllImportAttribute("coredll.dll", EntryPoint:="SipShowIM", CharSet:=CharSet.Auto)> _
         Friend Shared Function SipShowIM(ByVal dwFlag As Integer) As Boolean
        End Function

    End Class

    ''' <summary>
    ''' Only the two states the backlight code passes are defined: D0 is full power and -1 means no
    ''' forced state.
    ''' </summary>
    Public Enum DevicePowerState
        Unspecified = -1
        D0 = 0
    End Enum


#End Region
End Module
