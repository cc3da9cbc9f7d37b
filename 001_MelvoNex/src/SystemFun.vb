' Stores host facts in OsFramework's shared fields and reports the assembly's folder. On
' non-desktop devices it also calls coredll.dll to keep the device awake and control the
' backlight. Both power routines do nothing when OsFramework.Desktop is true, so the native
' declarations are only called on the device.
Imports System.Runtime.InteropServices

Module systemfun

#Region "Application folder"
    Public ReadOnly Property AppFolder() As String
        Get
            Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase
            ' CodeBase is a URI. Its local path is the plain file path GetDirectoryName needs, with
            ' the leading "/" of a Linux path kept.
            codeBase = New Uri(codeBase).LocalPath
            Return System.IO.Path.GetDirectoryName(codeBase)
        End Get
    End Property
#End Region

#Region "Get Screen Dimensions"
    Public Sub GetScreenDimensions()
        ' Bounds is the whole primary screen, including any taskbar area, unlike WorkingArea.
        OsFramework.ScreenWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        OsFramework.ScreenHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

    End Sub
#End Region

#Region "Get CPU speed"
    Public Sub GetCPUspeedMHz()

        ' A fixed 200 is stored; no processor measurement is made.
        OsFramework.CPUspeedMHz = 200
    End Sub

#End Region

#Region "Prevent Power OFF"

    Public Sub PreventPowerOFF()
        If Not OsFramework.Desktop Then
            ' This only postpones the idle timeout, so it must be called again before the timeout
            ' runs out each time.
            SafeNativeMethods.SystemIdleTimerReset()

        End If
    End Sub
#End Region


#Region "Screen backlight automatic OFF or continuously ON"

    ''' <summary>
    ''' This flag tells SetDevicePower that the first argument is a device name, such as "BKL1:".
    ''' </summary>
    Const POWER_NAME As Integer = 1
    ''' <summary>
    ''' D0 asks for full power, and -1 releases the requested state back to the system.
    ''' </summary>
    Enum DevicePowerState
        Unspecified = -1
        D0 = 0
    End Enum

    Public Sub BackLightAutoOFF(ByVal fenable As Boolean)
        If Not OsFramework.Desktop Then
            If fenable Then    'set BackLight to automatic variation (default return to normal conditions)
                SafeNativeMethods.SetDevicePower("BKL1:", POWER_NAME, DevicePowerState.Unspecified)

            Else         'set BackLight to continuosly ON
                SafeNativeMethods.SetDevicePower("BKL1:", POWER_NAME, DevicePowerState.D0)

            End If
        End If
    End Sub
#End Region

    Private Class SafeNativeMethods

        <DllImport("coredll.dll", EntryPoint:="SystemIdleTimerReset")> _
        Friend Shared Sub SystemIdleTimerReset()
        End Sub

        ''' <summary>
        ''' SetLastError lets a failure code be read afterwards through Marshal.GetLastWin32Error.
        ''' </summary>
        <DllImport("coredll.dll", EntryPoint:="SetDevicePower", SetLastError:=True)> _
        Friend Shared Function SetDevicePower(ByVal pvDevice As String, ByVal dwDeviceFlags As Integer, ByVal DeviceState As DevicePowerState) As Integer
        End Function

    End Class

End Module
