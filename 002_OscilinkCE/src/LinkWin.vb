' Holds the link settings window for a serial or USB connection: it picks the port and baud rate,
' toggles the protocol option flags, shows activity lamps and keeps a scrolling packet log. Menu
' clicks write the shared global flags, update the check marks and save each choice under the
' "Link" registry section, while Load reads the same globals back into the menus. Other code
' drives the lamps and log through the public Ind* methods and AddToLog, which write only while
' the global Logging is set by LoggingOnOff. Port selection runs ComportClick, then
' TestComUsbPort, then the mark helpers, and is refused while a port is open. Closing the window
' only hides it, so the same instance is reused.
Option Strict Off
Option Explicit On

Public Class LinkWin

    Public Event SpeedChangeOnFly(ByRef speed As Integer)

    Dim LastDPI As Integer = 96
    Dim LastRequestTime As Integer
    Dim ResizeEnable As Boolean

    Public Sub New()

        ' Вызов обязательный для работы конструктора форм Windows.Forms
        InitializeComponent()
        ' Scales the designer layout by passing the current system DPI and LastDPI, which starts
        ' at 96.
        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
    End Sub

    '#################
    Private Sub LinkWin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Only restores check marks from globals loaded elsewhere; nothing is recomputed here.
        OBEXtype.Checked = OBEXtypeFlag
        EnCheckSymObex.Checked = EnCheckSymObexFlag
        EnRepeate.Checked = EnRepeateFlag
        EnReRequest.Checked = EnReRequestFlag
        Start9600.Checked = Start9600flag
        AutoReConnect.Checked = AutoReConnectFlag
        AutoConnect.Checked = AutoConnectFlag
        COMresEvent.Checked = ComResEventFlag
        For Each item As MenuItem In AutoDisConnectMenu.MenuItems
            ' Checks the auto-disconnect item whose caption equals the saved text exactly, which
            ' works because AutoDisConnectTimeoutClick saves the caption itself; with no saved
            ' value the default "" matches nothing and no item is checked.
            item.Checked = (item.Text = GetSetting(RegistryFolder, "Link", "AutoDisConnect", ""))
        Next
        ' The port and speed marks come from the current globals, not the registry, so they show
        ' the live selection.
        MarkPortByIndex(WorkComPort)
        MarkSpeedByItValue(MaxComUSBspeed)
    End Sub
    '#################
    Public Sub SelectPort()
        ' MainWinVisible is set here and cleared in Form_Closing, so it tracks whether the window
        ' is shown.
        MainWinVisible = True : Me.Show()
    End Sub
    '######### INDICATORS ##############
    Public Sub IndRXon()
        IndRX.BackColor = System.Drawing.Color.Yellow
        ' The RX lamp stays yellow until RXtimer fires once and restores grey, so each call
        ' restarts a short flash.
        RXtimer.Enabled = True
    End Sub

    Public Sub IndTXon()
        IndTX.BackColor = System.Drawing.Color.Green
        TXtimer.Enabled = True
        ' Records the tick count of the most recent transmit in milliseconds since system start.
        LastRequestTime = System.Environment.Tickcount
    End Sub

    Public Sub IndStartedSession()
        OBEXsession.Text = "In progress"
        If Logging Then AddToLog("########### Session started ###########")
    End Sub

    Public Sub IndEndedSession()
        OBEXsession.Text = "Ended"
        If Logging Then AddToLog("########### Session  closed ###########")
    End Sub

    Public Sub IndNoResponse(ByRef addtext As String)
        If Logging Then AddToLog(addtext)
        ' Red marks a missing response and magenta in IndBadResponse marks a bad one; both share
        ' NoRespIndTimer, which turns the field silver again.
        OBEXsession.BackColor = System.Drawing.Color.Red
        NoRespIndTimer.Enabled = True
    End Sub

    Public Sub IndBadResponse()
        If Logging Then AddToLog("Bad Response on first attempt. Resend last request")
        OBEXsession.BackColor = System.Drawing.Color.Magenta
        NoRespIndTimer.Enabled = True
    End Sub

    Public Sub IndTimeout()
        If Logging Then AddToLog(">>> Disconnecting by timeout (no activity) <<<")
    End Sub

    Public Sub IndReconnect()
        If Logging Then AddToLog(">>> Reconnecting by permanent responce lost <<<")
    End Sub

    Private Sub NoRespIndTimer_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles NoRespIndTimer.Tick
        ' Each timer is one-shot: it disables itself before resetting the colour, so the lamp
        ' flashes once per Ind* call.
        NoRespIndTimer.Enabled = False
        OBEXsession.BackColor = System.Drawing.Color.Silver
    End Sub

    Private Sub TXtimer_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXtimer.Tick
        TXtimer.Enabled = False
        IndTX.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
    End Sub

    Private Sub RXtimer_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles RXtimer.Tick
        RXtimer.Enabled = False
        IndRX.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
    End Sub

    Private Function TextOfSender(ByRef sender As Object) As String
        ' Relies on the sender's ToString ending with "Text: " followed by the caption; InStrRev
        ' finds the last marker and +6 skips its six characters, so "…, Text: 5" yields "5".
        TextOfSender = Mid(sender.ToString, InStrRev(sender.ToString, "Text: ") + 6)
    End Function


    '#### MENU handlers ####################
    Public Sub SpeedList1_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList1.Click
        ' All eight speed items pass their own caption, so each caption must be a plain number for
        ' the conversions below.
        SpeedListClick(SpeedList1.Text)
    End Sub
    Public Sub SpeedList2_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList2.Click
        SpeedListClick(SpeedList2.Text)
    End Sub
    Public Sub SpeedList3_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList3.Click
        SpeedListClick(SpeedList3.Text)
    End Sub
    Public Sub SpeedList4_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList4.Click
        SpeedListClick(SpeedList4.Text)
    End Sub
    Public Sub SpeedList5_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList5.Click
        SpeedListClick(SpeedList5.Text)
    End Sub
    Public Sub SpeedList6_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList6.Click
        SpeedListClick(SpeedList6.Text)
    End Sub
    Public Sub SpeedList7_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList7.Click
        SpeedListClick(SpeedList7.Text)
    End Sub
    Public Sub SpeedList8_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpeedList8.Click
        SpeedListClick(SpeedList8.Text)
    End Sub


    Public Sub SpeedListClick(ByVal SpeedInBauds As String)
        ' Option Strict Off lets the caption string convert implicitly into the numeric global, so
        ' "115200" becomes 115200.
        MaxComUSBspeed = SpeedInBauds
        MarkSpeedByItValue(MaxComUSBspeed)
        ' While a port is open, the speed is not saved; it is raised to listeners only if a
        ' session is running, and the handler gets the value by reference.
        If IsCommUsbPortOpen() Then
            If SessionInProgress Then
                RaiseEvent SpeedChangeOnFly(MaxComUSBspeed)
            End If
        Else
            ' The saved speed is what ComportClick reads back and rounds with StandardSpeed the
            ' next time a port is chosen.
            SaveSetting(RegistryFolder, "Link", "Speed", SpeedInBauds)
        End If
    End Sub

    Private Sub MarkSpeedByItValue(ByVal spd As Integer)

        ' Clears every mark first so at most one speed stays checked; a value matching no caption
        ' leaves all unchecked.
        SpeedList1.Checked = False
        SpeedList2.Checked = False
        SpeedList3.Checked = False
        SpeedList4.Checked = False
        SpeedList5.Checked = False
        SpeedList6.Checked = False
        SpeedList7.Checked = False
        SpeedList8.Checked = False
        ' Case values are evaluated from the menu captions at run time, in order, so the first
        ' item whose caption equals spd wins.
        Select Case spd
            Case CInt(SpeedList1.Text) : SpeedList1.Checked = True
            Case CInt(SpeedList2.Text) : SpeedList2.Checked = True
            Case CInt(SpeedList3.Text) : SpeedList3.Checked = True
            Case CInt(SpeedList4.Text) : SpeedList4.Checked = True
            Case CInt(SpeedList5.Text) : SpeedList5.Checked = True
            Case CInt(SpeedList6.Text) : SpeedList6.Checked = True
            Case CInt(SpeedList7.Text) : SpeedList7.Checked = True
            Case CInt(SpeedList8.Text) : SpeedList8.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Rounds down to the nearest listed rate: 100000 gives 57600, 921600 or more gives 921600, and
    ''' anything below 19200, including 0 or negatives, gives 9600.
    ''' </summary>
    Public Function StandardSpeed(ByVal ProposedSpeed As Integer) As Integer

        Select Case ProposedSpeed
            Case Is >= 921600 : Return 921600
            Case Is >= 460800 : Return 460800
            Case Is >= 230400 : Return 230400
            Case Is >= 115200 : Return 115200
            Case Is >= 57600 : Return 57600
            Case Is >= 38400 : Return 38400
            Case Is >= 19200 : Return 19200
            Case Else : Return 9600
        End Select
    End Function

    Public Sub Comport1_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport1.Click
        ComportClick(1) : End Sub
    Public Sub Comport2_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport2.Click
        ComportClick(2) : End Sub
    Public Sub Comport3_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport3.Click
        ComportClick(3) : End Sub
    Public Sub Comport4_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport4.Click
        ComportClick(4) : End Sub
    Public Sub Comport5_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport5.Click
        ComportClick(5) : End Sub
    Public Sub Comport6_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport6.Click
        ComportClick(6) : End Sub
    Public Sub Comport7_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport7.Click
        ComportClick(7) : End Sub
    Public Sub Comport8_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport8.Click
        ComportClick(8) : End Sub
    Public Sub Comport9_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Comport9.Click
        ComportClick(9) : End Sub
    Private Sub USBport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles USBport1.Click
        ' The USB item maps to the first Silabs port number, so ComportClick and TestComUsbPort
        ' treat numbers from FirstSilabsUSBport upward as USB devices.
        ComportClick(FirstSilabsUSBport) : End Sub

    Private Sub MarkPortByIndex(ByVal num As Int16)
        ' Same clear-then-mark pattern as the speed list: at most one port item ends up checked,
        ' and an unknown number leaves none.
        Comport1.Checked = False
        Comport2.Checked = False
        Comport3.Checked = False
        Comport4.Checked = False
        Comport5.Checked = False
        Comport6.Checked = False
        Comport7.Checked = False
        Comport8.Checked = False
        Comport9.Checked = False
        USBport1.Checked = False
        Select Case num
            Case 1 : Comport1.Checked = True
            Case 2 : Comport2.Checked = True
            Case 3 : Comport3.Checked = True
            Case 4 : Comport4.Checked = True
            Case 5 : Comport5.Checked = True
            Case 6 : Comport6.Checked = True
            Case 7 : Comport7.Checked = True
            Case 8 : Comport8.Checked = True
            Case 9 : Comport9.Checked = True
            Case FirstSilabsUSBport : USBport1.Checked = True
        End Select
    End Sub

    Public Function ComportClick(ByVal PortNum As Int16) As Boolean
        ' Changing the port is refused while one is open; that path and the failure path both
        ' return the default False.
        If IsCommUsbPortOpen() Then
            AnyBox.InfoBox("For port number change" & vbCr & "you must disconnect first!", AnyBox.DefaultCaption)
        Else
            ' The new port is committed, saved and marked only after the test open succeeds, so a
            ' failed test leaves WorkComPort unchanged.
            If TestComUsbPort(PortNum) Then
                WorkComPort = PortNum
                KnoConnect.Text = "Connect"
                KnoConnect.Enabled = True
                SaveSetting(RegistryFolder, "Link", "ComPort", CStr(PortNum))
                MarkPortByIndex(PortNum)
                ' Val of the stored text, default 115200, is rounded by StandardSpeed, so a saved
                ' 100000 restores as 57600.
                MaxComUSBspeed = StandardSpeed(Val(GetSetting(RegistryFolder, "Link", "Speed", 115200)))
                MarkSpeedByItValue(MaxComUSBspeed)
                Return True
            Else
                ' Numbers at or above FirstSilabsUSBport get the USB message; lower numbers name
                ' the COM port.
                If PortNum >= FirstSilabsUSBport Then
                    MsgBox("USB unaccessible!", MsgBoxStyle.Critical, AnyBox.DefaultCaption)
                Else
                    MsgBox("Port " & Str(PortNum) & " unaccessible!", MsgBoxStyle.Critical, AnyBox.DefaultCaption)
                End If
                ' On failure the Connect button is disabled and relabelled so no connection can
                ' start on a bad port.
                KnoConnect.Text = "No port"
                KnoConnect.Enabled = False
            End If
        End If
    End Function

    Public Function TestComUsbPort(ByRef PortNum As Short) As Boolean
        ' Проверка на доступность ком порта
        If PortNum <= MaxComPortNumber Then
            ' A COM port is tested by opening and closing it at once, so the port is left closed
            ' either way.
            If OpenCOMport(PortNum, True) Then CloseCOMport() Else GoTo FAIL
        ElseIf PortNum >= FirstSilabsUSBport Then
            ' A nonzero (True) result from SI_GetNumDevices or SI_Open counts as failure and jumps
            ' to FAIL.
            If SI_GetNumDevices(NumUsbSilabsDevices) Then GoTo FAIL
            ' Converts the port number to a zero-based device index: FirstSilabsUSBport is index 0
            ' and needs at least one device, the next number needs two, and so on.
            If PortNum + 1 - FirstSilabsUSBport > NumUsbSilabsDevices Then GoTo FAIL
            If SI_Open(PortNum - FirstSilabsUSBport, hUSBDevice) Then GoTo FAIL
            ' The device is closed right after a successful open, so the test leaves no handle
            ' held.
            If hUSBDevice > 0 Then CloseSilabs()
        End If
        ' Success sets True and exits before FAIL; falling through to FAIL leaves the default
        ' False as the result.
        TestComUsbPort = True
        Exit Function
' Cleanup runs on every failure path and closes whichever of the COM port or USB handle may have
' opened.
FAIL:   CloseCOMport() : If hUSBDevice > 0 Then CloseSilabs()
    End Function

    Public Sub AutoConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoConnect.Click
        ' Each option toggle follows the same pattern: negate the global, mirror it in the check
        ' mark, and save it under "Link".
        AutoConnectFlag = Not AutoConnectFlag
        AutoConnect.Checked = AutoConnectFlag
        SaveSetting(RegistryFolder, "Link", "AutoConnect", AutoConnectFlag)
    End Sub

    Public Sub AutoReConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoReConnect.Click
        AutoReConnectFlag = Not AutoReConnectFlag
        AutoReConnect.Checked = AutoReConnectFlag
        SaveSetting(RegistryFolder, "Link", "AutoReConnect", AutoReConnectFlag)
    End Sub

    Private Sub AutoDisConnectTimeout0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoDisConnectTimeout0.Click
        ' The caption goes through TextOfSender and AutoDisConnectTimeoutClick clears all marks,
        ' so this item is checked only after that call returns.
        AutoDisConnectTimeoutClick(TextOfSender(sender)) : AutoDisConnectTimeout0.Checked = True
    End Sub
    Private Sub AutoDisConnectTimeout1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoDisConnectTimeout1.Click
        AutoDisConnectTimeoutClick(TextOfSender(sender)) : AutoDisConnectTimeout1.Checked = True
    End Sub
    Private Sub AutoDisConnectTimeout2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoDisConnectTimeout2.Click
        AutoDisConnectTimeoutClick(TextOfSender(sender)) : AutoDisConnectTimeout2.Checked = True
    End Sub
    Private Sub AutoDisConnectTimeout3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoDisConnectTimeout3.Click
        AutoDisConnectTimeoutClick(TextOfSender(sender)) : AutoDisConnectTimeout3.Checked = True
    End Sub
    Private Sub AutoDisConnectTimeout4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoDisConnectTimeout4.Click
        AutoDisConnectTimeoutClick(TextOfSender(sender)) : AutoDisConnectTimeout4.Checked = True
    End Sub

    Private Sub AutoDisConnectTimeoutClick(ByVal DisconTimeoutText As String)
        AutoDisConnectTimeout0.Checked = False
        AutoDisConnectTimeout1.Checked = False
        AutoDisConnectTimeout2.Checked = False
        AutoDisConnectTimeout3.Checked = False
        AutoDisConnectTimeout4.Checked = False
        SaveSetting(RegistryFolder, "Link", "AutoDisConnect", DisconTimeoutText)
        ' Val reads the leading number of the caption as minutes and converts to milliseconds:
        ' "10" gives 600000; a caption with no leading number gives 0.
        AutoDisconnectInterval = Val(DisconTimeoutText) * 60 * 1000
    End Sub

    Public Sub Start9600_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Start9600.Click
        Start9600flag = Not Start9600flag
        Start9600.Checked = Start9600flag
        SaveSetting(RegistryFolder, "Link", "StartOn9600", Start9600flag)
    End Sub
    Public Sub OBEXtype_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OBEXtype.Click
        OBEXtypeFlag = Not OBEXtypeFlag
        OBEXtype.Checked = OBEXtypeFlag
        SaveSetting(RegistryFolder, "Link", "OBEXtype", OBEXtypeFlag)
    End Sub

    Public Sub EnCheckSymObex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnCheckSymObex.Click
        EnCheckSymObexFlag = Not EnCheckSymObexFlag
        EnCheckSymObex.Checked = EnCheckSymObexFlag
        SaveSetting(RegistryFolder, "Link", "CheckSymOBEX", EnCheckSymObexFlag)
    End Sub

    Public Sub EnRepeate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnRepeate.Click
        EnRepeateFlag = Not EnRepeateFlag
        EnRepeate.Checked = EnRepeateFlag
        SaveSetting(RegistryFolder, "Link", "RepeateOBEX", EnRepeateFlag)
    End Sub

    Public Sub EnReRequest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnReRequest.Click
        EnReRequestFlag = Not EnReRequestFlag
        EnReRequest.Checked = EnReRequestFlag
        SaveSetting(RegistryFolder, "Link", "ReRequestOBEX", EnReRequestFlag)
    End Sub
#Disable Warning BC31506 ' Необработанное исключение
    Private Sub ClearLogWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearLogWindow.Click
        OknoLog.Text = ""
    End Sub

    Sub AddToLog(ByVal serialevent As String, Optional ByRef packet() As Byte = Nothing)
        ' Replaces Nothing with EmptyArray so that UBound below does not throw on a missing packet.
        If packet Is Nothing Then packet = EmptyArray
        ' отфильтруем слишком частые пакеты обновления сенсоров
        If Not ShowAcqPackets.Checked And UBound(packet) > 30 Then
            ' Packets whose first header (bytes 3 to 6) is the command name "D" are dropped unless
            ' "Show acquisitions" is checked.
            If packet(3) = &H72 And packet(4) = 0 And packet(5) = 4 And packet(6) = &H44 Then Exit Sub
        End If

        ' Trims the log from the front: with 1000 characters, Mid from position 200 keeps the last
        ' 801, so the box stays near 800 characters.
        If Len(OknoLog.Text) > 800 Then OknoLog.Text = Mid(OknoLog.Text, Len(OknoLog.Text) - 800)
        ' Packets of one byte or fewer are logged as plain event text; longer ones get a decoded
        ' header name and, if ShowPacketBody is checked, a hex dump.
        If UBound(packet) > 0 Then
            If ShowPacketBody.Checked Then
                OknoLog.Text = OknoLog.Text & serialevent & FirstHeaderName(packet) & DataHexView(packet) & vbCrLf
            Else
                OknoLog.Text = OknoLog.Text & serialevent & FirstHeaderName(packet) & vbCrLf
            End If
        Else : OknoLog.Text = OknoLog.Text & serialevent & vbCrLf
        End If
        ' Moving the caret to the end and scrolling keeps the newest line in view after each
        ' append.
        OknoLog.SelectionStart = Len(OknoLog.Text)
        OknoLog.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Returns a short label for the packet's kind, or "" when no pattern below matches.
    ''' </summary>
    Private Function FirstHeaderName(ByRef packet() As Byte) As String
        FirstHeaderName = ""
        If UBound(packet) >= 6 Then
            ' Byte 5 minus 3 is the header name length; byte 5 below 3 gives a negative length and
            ' fails the range test.
            Dim NameLen As Integer = packet(5) - 3
            ' Accepts names of 1 to 3 bytes that fit in the packet: with byte 5 equal to 5,
            ' NameLen is 2, which needs UBound of at least 7.
            If NameLen <= UBound(packet) - 5 And NameLen > 0 And NameLen <= 3 Then

                ' Only these three codes get a one-letter prefix; any other code shows the name
                ' alone.
                Select Case packet(0)
                    Case Opcode_DataPutF : FirstHeaderName = "P "
                    Case Opcode_DataGetF : FirstHeaderName = "G "
                    Case RespCode_Success : FirstHeaderName = "S "
                End Select
                ' Choose pads names of 1, 2 or 3 bytes with two, one or no spaces, so the "|"
                ' separator lines up.
                FirstHeaderName = FirstHeaderName & _
                 ASCarray2string(packet, 6, NameLen) & Choose(NameLen, "  ", " ", "") & "|"
            ElseIf packet(0) = Opcode_Connect Then
                FirstHeaderName = "Connect|"
            ElseIf packet(0) = RespCode_Success Then
                FirstHeaderName = "Online |"
            End If
        ElseIf UBound(packet) = 2 Then
            Select Case packet(0)
                Case RespCode_Success : FirstHeaderName = "Success|"
                Case Opcode_ResendLastResp : FirstHeaderName = "Repite |"
                Case Opcode_Disconnect : FirstHeaderName = "Dscnnct|"
                Case RespCode_Error : FirstHeaderName = "Error  |"
            End Select
        ElseIf UBound(packet) = 3 Then
            ' если не обсчитан ранее, то возможен пакет команды скорости

            Select Case packet(0)
                ' Four-byte packets are checked only for the speed change request and its reply.
                Case Opcode_ChangeSpeed : FirstHeaderName = "Change port speed    |"
                Case RespCode_AcceptSpeed : FirstHeaderName = "Port speed changed   |"
            End Select
        End If
    End Function

    Private Function DataHexView(ByRef dataarr() As Byte) As String
        DataHexView = ""
        Dim j As Int32, HexByte As String
        ' Builds space-separated two-digit hex with no trailing space: bytes 0A and FF give "0A
        ' FF".
        For j = 0 To UBound(dataarr)
            HexByte = Hex(dataarr(j))
            ' Hex drops the leading zero, so a one-character result such as "A" is padded to "0A".
            If Len(HexByte) Mod 2 = 1 Then HexByte = "0" & HexByte
            DataHexView = DataHexView & HexByte
            If j < UBound(dataarr) Then DataHexView = DataHexView & " "
        Next
    End Function

    Private Sub ShowPacketBody_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowPacketBody.Click
        ' Only the check mark changes; AddToLog reads it on each call, so the change affects later
        ' entries only.
        ShowPacketBody.Checked = Not ShowPacketBody.Checked
    End Sub

    Private Sub ShowAcqPackets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAcqPackets.Click
        ShowAcqPackets.Checked = Not ShowAcqPackets.Checked
    End Sub
#Disable Warning BC31506 ' Необработанное исключение

    Private Sub Form_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Turning logging off also shrinks the window back to its small height before hiding.
        LoggingOnOff(False)
        MainWinVisible = False
        Me.Hide()
        ' Cancelling the close keeps the form alive so SelectPort can show it again.
        e.Cancel = True
    End Sub

    Private Sub HideThisWin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideThisWin.Click
        ' Goes through Form_Closing, so this hides the window rather than disposing it.
        Me.Close()
    End Sub

    Private Sub MenuLogView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLogView.Click
        MenuLogView.Checked = Not MenuLogView.Checked
        LoggingOnOff(MenuLogView.Checked)
    End Sub

    Private Sub Form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Reapplies the menu's logging state each time the window is activated, restoring what
        ' Form_Closing turned off.
        LoggingOnOff(MenuLogView.Checked)
    End Sub

    Private Sub LoggingOnOff(ByVal OnOff As Boolean)
        ' The global Logging gates every logging call in the Ind* methods.
        Logging = OnOff
        If OnOff Then
            Me.Height = 280
            ' The logging view uses a 280 pixel height, and on non-desktop systems the window is
            ' also maximized.
            If Not OsFramework.Desktop Then Me.WindowState = FormWindowState.Maximized
        Else
            ' With logging off, only the 80 pixel top strip remains, in the normal window state.
            Me.Height = 80
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub COMresEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COMresEvent.Click
        ComResEventFlag = Not ComResEventFlag
        COMresEvent.Checked = ComResEventFlag
        ' Saved under "COM events", unlike the other toggles, whose keys match their option names.
        SaveSetting(RegistryFolder, "Link", "COM events", ComResEventFlag)
    End Sub

End Class 'LinkWin
