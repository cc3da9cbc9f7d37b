' Public fields hold platform and screen facts for the rest of the program; only Desktop is set
' here, and both DLL name constants point at coredll.dll.
Option Strict On

Imports Microsoft.Win32
Module OsFramework
    Public CPUspeedMHz As Integer
    Public OSinfo As OperatingSystem
    Public Desktop As Boolean
    Public ScreenWidth As Integer
    Public ScreenHeight As Integer
    Public ClientSizeHeight As Integer
    Public ScreenDPI As Integer

    Public Const kernelDllName As String = "coredll.dll"
    Public Const gdiDllName As String = "coredll.dll"

    Public Sub CheckIsDesktop()
        ' Desktop is True on every platform except Windows CE.
        Desktop = Not (Environment.OSVersion.Platform = PlatformID.WinCE)
    End Sub
End Module
