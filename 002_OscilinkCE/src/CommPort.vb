Option Strict On
Option Explicit On

Imports System.IO.Ports

''' <summary>
''' The serial link: port "COM" &amp; n at common.CurComUSBspeed, 8 data bits, no parity, 1 stop bit.
''' </summary>
Module CommPort

    Private ComPort As SerialPort

    ''' <summary>
    ''' Any port already held is closed first, so only one SerialPort is kept at a time. With
    ''' TestOnly the port is opened and closed again, which only shows that it can be opened. On any
    ''' failure ComPort is left Nothing and the result is False.
    ''' </summary>
    Public Function OpenCOMport(ByVal PortNumber As Short, ByVal TestOnly As Boolean) As Boolean
        CloseCOMport()
        Try
            ComPort = New SerialPort("COM" & PortNumber.ToString, common.CurComUSBspeed, Parity.None, 8, StopBits.One)
            ComPort.Open()
            If TestOnly Then CloseCOMport()
            Return True
        Catch
            ComPort = Nothing
            Return False
        End Try
    End Function

    Public Function CloseCOMport() As Boolean
        ' False means nothing was held. Otherwise close errors are swallowed, so the field is
        ' always cleared and the result is True.
        If ComPort Is Nothing Then Return False
        Try
            If ComPort.IsOpen Then ComPort.Close()
        Catch
        End Try
        ComPort = Nothing
        Return True
    End Function

    Public Function IsCommUsbPortOpen() As Boolean
        ' The link counts as open when either the serial port is open or the USB driver's device
        ' handle is positive.
        Return (ComPort IsNot Nothing AndAlso ComPort.IsOpen) OrElse Cp210xUsbDriver.hUSBDevice > 0
    End Function

    Public Sub SendByCOMportB(ByVal OutData() As Byte)
        ' Expects ComPort to have been set by OpenCOMport.
        ComPort.Write(OutData, 0, OutData.Length)
    End Sub

    Public Function GetFromCOMportB(ByRef InData() As Byte) As Integer
        If ComPort Is Nothing OrElse Not ComPort.IsOpen Then Return 0
        Try
            Dim Count As Integer = ComPort.BytesToRead
            ' InData is sized to what is waiting, then trimmed to what Read returned: 10 waiting
            ' and 6 read gives 6 bytes. With nothing waiting, ReDim to -1 leaves an empty array
            ' and 0 is returned.
            ReDim InData(Count - 1)
            If Count > 0 Then Count = ComPort.Read(InData, 0, Count) : ReDim Preserve InData(Count - 1)
            Return Count
        Catch ex As IO.IOException
            ' A lost line reads as silence; the link's no-answer handling takes over.
            Return 0
        End Try
    End Function

End Module
