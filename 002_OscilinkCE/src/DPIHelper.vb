''' <summary>
''' Scales Windows Forms controls to the display's pixel density on Windows CE. SystemDPI queries
''' the display once through the native device-context calls and caches the result.
''' AdjustAllControls multiplies the bounds of every control under a parent by the ratio of the new
''' DPI to the previous one, then records the new DPI in the caller's variable.
''' </summary>
Public Class DpiHelper

    Private Const LOGPIXELSX As Integer = 88
    Public Shared ReadOnly Property SystemDPI As Integer
        Get
            If _dpi <> -1 Then Return _dpi
            ' Set before the native calls so that a failure or an exception still leaves 96
            ' cached; -1 in _dpi marks the value as not yet read.
            _dpi = 96
            Try
                Dim hdc As IntPtr = SafeNativeMethods.CreateDC("DISPLAY", Nothing, Nothing, IntPtr.Zero)
                If Not hdc.Equals(IntPtr.Zero) Then
                    _dpi = SafeNativeMethods.GetDeviceCaps(hdc, LOGPIXELSX)
                    ' 0 indicates error, do not override default
                    If _dpi = 0 Then
                        _dpi = 96
                    End If
                    SafeNativeMethods.DeleteDC(hdc)
                End If
            Catch ex As Exception
            End Try

            Return _dpi
        End Get
    End Property

    Private Shared _dpi As Integer = -1

    Public Shared Sub AdjustAllControls(parent As Control, curDPI As Integer, ByRef PrevDPI As Integer)

        If curDPI = PrevDPI Then Exit Sub
        ' For example, 192 / 96 gives 2.0, so a control at Left 10 with Width 50 becomes Left 20,
        ' Width 100. Updating PrevDPI afterwards makes a repeat call with the same DPI do nothing.
        Dim coef As Double = curDPI / PrevDPI
        AdjustControls(parent, coef)
        PrevDPI = curDPI

    End Sub

    Private Shared Sub AdjustControls(parent As Control, coef As Double)

        For Each control As Control In parent.Controls()
            AdjustControl(control, coef)
            ' Child positions are relative to their parent, so scaling every level by the same
            ' factor keeps the layout proportional.
            AdjustControls(control, coef)
        Next

    End Sub
    Private Shared Sub AdjustControl(CurControl As Control, coef As Double)

        CurControl.Bounds = New Rectangle(CurControl.Left * coef, _
                                      CurControl.Top * coef, _
                                      CurControl.Width * coef, _
                                      CurControl.Height * coef)
    End Sub

    Private Class SafeNativeMethods
        <System.Runtime.InteropServices.DllImport("coredll.dll")> _
        Friend Shared Function CreateDC(lpszDriver As String, lpszDeviceName As String, lpszOutput As String, devMode As IntPtr) As IntPtr

        End Function
        <System.Runtime.InteropServices.DllImport("coredll.dll")> _
        Friend Shared Function DeleteDC(hdc As IntPtr) As Boolean

        End Function
        <System.Runtime.InteropServices.DllImport("coredll.dll")> _
        Friend Shared Function GetDeviceCaps(hdc As IntPtr, nIndex As Integer) As Integer

        End Function
    End Class

End Class
