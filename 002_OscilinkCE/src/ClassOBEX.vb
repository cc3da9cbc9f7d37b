Option Strict On
Option Explicit On
''' <summary>
''' Runs a framed request and reply link to a device over a numbered COM port or a USB device
''' handle, building each frame as an opcode, two length bytes and a body of headers, and turning
''' replies back into named values raised as events. Public methods queue requests through
''' SendPacket, and SendNextOpcodeFromStack sends one only while TimerResponse is off, so just one
''' request is outstanding at a time. Received bytes are polled by TimerReseive into InpPack, cut
''' into whole frames by ReceiveParse and handed to IncomPacket, which stops the response timer,
''' judges the reply by the type of common.LastPacket and sends the next request. A session exists
''' only after InitSession has sent a Connect frame and its success reply has reached
''' StartSessionOperations; until then SendPacket queues nothing. Timeouts and error replies retry a
''' request once, and a failed Connect is retried at the other port speed; most flags and counters
''' live in the shared common module.
''' </summary>
Public Class ClassOBEX

    Public Event NoWelvoviaFoundEvent()
    ''' <summary>
    ''' Raised from TimerActivity_Tick on each tick once a request has waited more than one second,
    ''' with the estimated and the elapsed wait in milliseconds.
    ''' </summary>
    Public Event LongRespAwaiting(ByVal AllRespTime As Long, ByVal CurRespTime As Long)
    Public Event EndSessionEvent()
    Public Event StartSessionEvent()
    Public Event StartSessionMsgEvent(ByRef Message As String)
    ''' <summary>
    ''' Raised once for each name header that is followed by a value header in a DataGetF reply; the
    ''' name is taken from the header that came just before the value.
    ''' </summary>
    Public Event HeaderEvent(ByRef NameOfPropRegCmd As String, ByVal BodyOfPropRegCmd() As Byte, ByRef WasShowedAsRoll As Boolean)
    ''' <summary>
    ''' Raised through RollDataReady with raw received bytes while a roll transfer is still
    ''' arriving, before the whole frame is complete.
    ''' </summary>
    Public Event RollEvent(ByRef data() As Byte, ByRef EstLen As Integer)

    ''' <summary>
    ''' These timers and the button are taken from linkwiF in the constructor, so the Handles
    ''' clauses below fire on that window's controls.
    ''' </summary>
    Private WithEvents TimerReseive As Timer
    Private WithEvents TimerResponse As Timer
    Private WithEvents TimerActivity As Timer
    Private WithEvents KnoConnect As Button
    Private WithEvents linkwiF As New LinkWin
    ''' <summary>
    ''' RequestOnCloseLink is set by EndSession and cleared by OpenLink; while set, SendPacket
    ''' queues nothing and a second failed attempt closes the link. WaitAnswerDisconnect makes a
    ''' repeated EndSession close the port at once instead of sending Disconnect again.
    ''' </summary>
    Private RequestOnCloseLink, WaitAnswerDisconnect, AckReceived, NackReceived As Boolean
    ''' <summary>
    ''' Filled by PackBody2headersCS for the frame being handled and read straight after by
    ''' IncomPacket.
    ''' </summary>
    Private HeadersOfPacket() As Header
    ''' <summary>
    ''' IsFirstAttempt allows one resend of LastPacket after a timeout or error reply;
    ''' LastResponseBad allows one ResendLastResp request after a malformed reply. Both are reloaded
    ''' from the settings for each new request in SendNewPacket.
    ''' </summary>
    Private IsFirstAttempt, FerstPacket, LastChannelPacketIsOpcode, LastResponseBad As Boolean
    ''' <summary>
    ''' Used as a first-in first-out queue in slots 1 to PacketStackIndex, with slot 0 never used;
    ''' SendPacket accepts entries only while PacketStackIndex is below 100.
    ''' </summary>
    Private PacketStack(100) As common.packet, PacketStackIndex As Integer
    ''' <summary>
    ''' AutoPacket is sent each time the queue runs empty while AutoPacketing is on; PeriodicPacket
    ''' takes its place once whenever PeriodicPacketTime has been set by TimerActivity_Tick.
    ''' </summary>
    Private AutoPacketing, PeriodicPacketing, PeriodicPacketTime As Boolean
    Private AutoPacket As common.packet, PeriodicPacket As common.packet, PeriodicPackInterval As Integer
    ''' <summary>
    ''' Written by SetupResponseTimer; TimerActivity_Tick uses them to report how long the current
    ''' request has been waiting.
    ''' </summary>
    Private LastRequestTime As Long, EstimatedResponseInterval As Integer, WaitingResponse As Boolean
    ''' <summary>
    ''' MaxPackSizeT is read from the device's Connect reply, while MaxPackSizeR is the size this
    ''' side announces in its Connect request.
    ''' </summary>
    Private MaxPackSizeT As Integer
    Const MaxPackSizeR As Integer = 4096
    ''' <summary>
    ''' One parsed header: its id byte and its payload, without the id or any length prefix.
    ''' </summary>
    Structure Header
        Dim Id As Byte
        Dim Body() As Byte
    End Structure

    ''' <summary>
    ''' Poll interval in milliseconds for TimerReseive after a frame is handled with auto packets
    ''' off, and the starting value of AutoPacketsInterval.
    ''' </summary>
    Const SinglePacketInterval As Int16 = 20

    Public Sub New()
        MyBase.New()
        OsFramework.CheckIsDesktop()
        common.AutoPacketsInterval = SinglePacketInterval
        common.VarResponseTime = 500
        PacketStackIndex = 0
        common.CurComUSBspeed = common.DefaultSpeed
        TimerReseive = linkwiF.TimerReseive
        TimerResponse = linkwiF.TimerResponse
        TimerActivity = linkwiF.TimerActivity
        KnoConnect = linkwiF.KnoConnect

        common.OBEXtypeFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "OBEXtype", "False"))
        common.EnCheckSymObexFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "CheckSymOBEX", "False"))
        common.EnRepeateFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "RepeateOBEX", "True"))
        common.EnReRequestFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "ReRequestOBEX", "True"))
        common.Start9600flag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "StartOn9600", "True"))
        ' Val gives 0 for a value that is not a number, and PortOpenForWork then refuses port 0.
        Dim PortNum As Int16 = CShort(Val(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "ComPort", CStr(1))))
        ' Only a port that passes TestComUsbPort becomes the work port; otherwise the button is
        ' disabled and WorkComPort keeps its earlier value.
        If linkwiF.TestComUsbPort(PortNum) Then
            common.WorkComPort = PortNum
            common.MaxComUSBspeed = linkwiF.StandardSpeed(CInt(Val(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "Speed", CStr(115200)))))
            KnoConnect.Text = "Connect" : KnoConnect.Enabled = True
        Else
            KnoConnect.Text = "No port" : KnoConnect.Enabled = False
            MsgBox("Port unavaliable")
        End If

        common.AutoConnectFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "AutoConnect", "False"))
        common.AutoReConnectFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "AutoReConnect", "False"))
        common.ComResEventFlag = registryuni.BoolFromReg(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "COM events", "False"))
        ' The setting is in minutes and is stored in milliseconds, so "5" gives 300000; the
        ' default "No" gives 0, which TimerActivity_Tick reads as auto-disconnect off.
        common.AutoDisconnectInterval = CInt(Val(registryuni.GetSetting(registryuni.RegistryFolder, "Link", "AutoDisConnect", "No")) * 60 * 1000)

    End Sub

    ''' <summary>
    ''' The result only says whether the port is open; the device's answer to Connect arrives later
    ''' through IncomPacket, and only then is SessionInProgress set.
    ''' </summary>
    Public Function InitSession() As Boolean
        common.FixedDefaultSpeed = False
        StartSession()
        InitSession = CommPort.IsCommUsbPortOpen()
        WaitAnswerDisconnect = False
    End Function
    Private Sub StartSession()
        ' LastActivityTime is placed five seconds ahead, giving the new session extra time before
        ' the auto-disconnect check in TimerActivity_Tick.
        Dim ConnectPack As common.packet = common.EmptyPacket : common.LastActivityTime = Environment.TickCount + 5000
        common.NoAnswerCounter = 0 : common.ErrAnswerCounter = 0
        If Not common.SessionInProgress Then
            common.StartedOn9600 = common.Start9600flag
            If Not CommPort.IsCommUsbPortOpen() Then OpenLink()
            If CommPort.IsCommUsbPortOpen() Then

                registryuni.SaveSetting(registryuni.RegistryFolder, "Link", "ComPort", CStr(common.WorkComPort))
                PacketStackIndex = 0
                ' The Connect frame goes straight to SendNewPacket because SendPacket queues
                ' nothing until a session is in progress.
                ConnectPack.PackType = TypePack.Opcode_Connect
                ConnectPack.PackBody = New Byte(1) {}
                ConnectPack.PackBody.SetValue(CByte(16), 0)
                ConnectPack.PackBody.SetValue(CByte(0), 1)
                ' Body is the bytes 16 and 0 followed by MaxPackSizeR as two bytes; the Connect
                ' reply handler reads the device's size from the same places of its reply.
                funobex.AppendArray(ConnectPack.PackBody, funobex.Num2ByteToArray(MaxPackSizeR))
                common.EstimResponceLength = 32
                SendNewPacket(ConnectPack)
            End If
        Else : EndSession() : funobex.Delay(1000)
        End If
    End Sub
    Public Sub EndSession()
        ' The queue and auto packets are cleared first, so Disconnect is the only request left to
        ' send.
        If common.SessionInProgress And Not WaitAnswerDisconnect Then
            AutoPacketing = False : PacketStackIndex = 0
            SendPacket(TypePack.Opcode_Disconnect, common.EmptyArray, "EndSession", False)
            WaitAnswerDisconnect = True
        Else : CloseLink()
        End If
        ' Set after the Disconnect is queued, because once set SendPacket would refuse it; the
        ' Disconnect reply then reaches CloseLink from IncomPacket.
        RequestOnCloseLink = True
    End Sub
    Dim AssemblyVersion As System.Version = GetType(ClassOBEX).Assembly.GetName().Version
    Public ReadOnly Property DLLname() As String
        Get
            ' Gives the whole four-part assembly version.
            DLLname = AssemblyVersion.ToString
        End Get
    End Property
    Dim myType As Type
    Public ReadOnly Property DLLversion() As String
        Get
            DLLversion = AssemblyVersion.Major.ToString & "." & AssemblyVersion.Minor.ToString & "." & AssemblyVersion.Revision.ToString
        End Get
    End Property
    ''' <summary>
    ''' Reading this property has a side effect: with AutoConnectFlag set and no session, it starts
    ''' InitSession at most once a second; it gives False whenever no session is in progress.
    ''' </summary>
    Public ReadOnly Property IsSessionInProgress() As Boolean
        Get
            Static LastAutoConnectTime As Integer
            If common.SessionInProgress Then
                IsSessionInProgress = True
            Else
                If common.AutoConnectFlag Then
                    If Environment.TickCount - LastAutoConnectTime > 1000 Then
                        InitSession()
                        LastAutoConnectTime = Environment.TickCount
                    End If
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property USBserialNumber() As String
        Get
            USBserialNumber = "None"
        End Get
    End Property
    Public ReadOnly Property USBversion() As String
        Get
            USBversion = "None"
        End Get
    End Property
    Public ReadOnly Property USBname() As String
        Get
            USBname = "None"
        End Get
    End Property
    Public Property WinVisible() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                linkwiF.Show()
            Else
                linkwiF.Hide()
            End If
            ' MainWinVisible also decides whether the receive and send indicators are lit in
            ' ReceiveGet and SendByPort.
            common.MainWinVisible = Value
        End Set
        Get
            WinVisible = common.MainWinVisible
        End Get
    End Property
    Public WriteOnly Property CurRegistryFolder() As String
        Set(ByVal Value As String)
            registryuni.RegistryFolder = Value
        End Set
    End Property
    Public Property RollEnabled() As Boolean
        Set(ByVal Value As Boolean)
            common.ROLLenabledFlag = Value
        End Set
        Get
            RollEnabled = common.ROLLenabledFlag
        End Get
    End Property
    Public Property VariableResponseTime() As Integer
        Set(ByVal Value As Integer)
            common.VarResponseTime = Value
        End Set
        Get
            VariableResponseTime = common.VarResponseTime
        End Get
    End Property
    Public Property EstimatedResponceLength() As Integer
        Set(ByVal Value As Integer)
            common.EstimResponceLength = Value
        End Set
        Get
            EstimatedResponceLength = common.EstimResponceLength
        End Get
    End Property
    Public ReadOnly Property MaxOBEXpacketSize() As Integer
        Get
            MaxOBEXpacketSize = MaxPackSizeT
        End Get
    End Property
    Public Property SleepInterval() As Integer
        Set(ByVal Value As Integer)
            ' Values below 10 are ignored and the old interval stays.
            If Value >= 10 Then common.AutoPacketsInterval = Value
        End Set
        Get
            SleepInterval = common.AutoPacketsInterval
        End Get
    End Property
    Public Property AutoCommandEnable() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                If Not AutoPacketing Then
                    AutoPacketing = True
                    ' Sending at once starts the auto cycle without waiting for a reply;
                    ' AutoPacket must already have been set by AutoCommandToScope.
                    SendNextOpcodeFromStack()
                End If
            Else
                AutoPacketing = False
            End If
        End Set
        Get
            AutoCommandEnable = AutoPacketing
        End Get
    End Property
    Public Sub DataToScope(ByRef DataType As String, ByRef DataBody() As Byte, ByRef IsReturnData As Boolean, ByRef VariableTime As Boolean)
        Static DataCounter As Integer
        ' The counter makes each PackName differ, for example "Set0" then "Set1", so SendPacket
        ' never merges two data requests.
        SendPacket(GetOpcode(IsReturnData), funobex.ArraySumma(funobex.NameToHeader(DataType, TypePack.HeadID_Command), funobex.DataToHeader(DataBody)), DataType & Format(DataCounter), VariableTime)
        DataCounter += 1
    End Sub
    Public Sub CommandToScope(ByRef NameCmnd As String, ByRef SingleCMD As Boolean, ByRef IsReturnData As Boolean, ByRef VariableTime As Boolean)
        Static CommandCounter As Integer
        ' With SingleCMD the bare name is the PackName, so a newer call replaces an older queued
        ' request with the same opcode and name; otherwise a counter is added and every call is
        ' queued.
        SendPacket(GetOpcode(IsReturnData), funobex.NameToHeader(NameCmnd, TypePack.HeadID_Command), CStr(IIf(SingleCMD, NameCmnd, NameCmnd & Format(CommandCounter))), VariableTime)
        CommandCounter += 1
    End Sub
    ''' <summary>
    ''' The first frame uses the opcode chosen by IsReturnData, but the repeated AutoPacket is
    ''' always DataGetF with variable time; turning it off only stops repeats and keeps AutoPacket.
    ''' </summary>
    Public Sub AutoCommandToScope(ByRef OnOff As Boolean, Optional ByRef NameCmnd As String = "", Optional ByRef IsReturnData As Boolean = False)
        AutoPacketing = OnOff
        If OnOff Then
            AutoPacket.PackType = TypePack.Opcode_DataGetF
            AutoPacket.PackBody = funobex.NameToHeader(NameCmnd, TypePack.HeadID_Command)
            AutoPacket.IsVariableTime = True
            SendPacket(GetOpcode(IsReturnData), funobex.NameToHeader(NameCmnd, TypePack.HeadID_Command), NameCmnd, True)
        End If
    End Sub
    Private Function GetOpcode(ByVal IsReturnData As Boolean) As Byte
        If IsReturnData Then GetOpcode = TypePack.Opcode_DataGetF Else GetOpcode = TypePack.Opcode_DataPutF
    End Function
    ''' <summary>
    ''' Interval is counted in TimerActivity ticks and a value of 0 or less becomes 30; the packet
    ''' is always DataPutF with fixed response time, and the fields are set even when OnOff is
    ''' False.
    ''' </summary>
    Public Sub PeriodicCommandToScope(ByRef OnOff As Boolean, Optional ByRef NameCmnd As String = "", Optional ByRef Interval As Integer = 30)
        PeriodicPacketing = OnOff
        PeriodicPacket.PackType = TypePack.Opcode_DataPutF
        PeriodicPacket.PackBody = funobex.NameToHeader(NameCmnd, TypePack.HeadID_Command)
        PeriodicPacket.IsVariableTime = False
        If Interval > 0 Then PeriodicPackInterval = Interval Else PeriodicPackInterval = 30
    End Sub

    Public Sub GetRegisterFromScope(ByRef NameReg As String)
        SendPacket(TypePack.Opcode_DataGetF, funobex.NameToHeader(NameReg, TypePack.HeadID_Register), NameReg, False)
    End Sub
    Public Sub GetPropertyFromScope(ByRef NameReg As String)
        SendPacket(TypePack.Opcode_DataGetF, funobex.NameToHeader(NameReg, TypePack.HeadID_Property), NameReg, False)
    End Sub
    ''' <summary>
    ''' Sent as DataGetF with a name header and a value header so the reply carries the register
    ''' back; the name alone is the PackName, so repeated writes to the same queued register keep
    ''' only the newest value.
    ''' </summary>
    Public Sub PutGetOnebyteRegister(ByRef NameReg As String, ByRef ValueReg As Byte)
        SendPacket(TypePack.Opcode_DataGetF, funobex.ArraySumma(funobex.NameToHeader(NameReg, TypePack.HeadID_Register), funobex.ValueToHeader(funobex.Num1ByteToArray(ValueReg))), NameReg, False)
    End Sub
    Public Sub PutGetTwobyteRegister(ByRef NameReg As String, ByRef ValueReg As Integer)
        SendPacket(TypePack.Opcode_DataGetF, funobex.ArraySumma(funobex.NameToHeader(NameReg, TypePack.HeadID_Register), funobex.ValueToHeader(funobex.Num2ByteToArray(ValueReg))), NameReg, False)
    End Sub
    Public Sub PutGetFourbyteRegister(ByRef NameReg As String, ByRef ValueReg As Long)
        SendPacket(TypePack.Opcode_DataGetF, funobex.ArraySumma(funobex.NameToHeader(NameReg, TypePack.HeadID_Register), funobex.ValueToHeader(funobex.Num4ByteToArray(ValueReg))), NameReg, False)
    End Sub

    Private Sub KnoConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnoConnect.Click
        ' The button text carries the link state: PortOpenForWork sets "Disconnect" and PortClose
        ' sets "Connect".
        If KnoConnect.Text = "Connect" Then
            ' InitSession fails only when the port could not be opened, and then the user may
            ' choose another port.
            If Not InitSession() Then
                If MsgBox("No answer from last used port. Select new?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then linkwiF.SelectPort()
            End If
        Else
            EndSession()
        End If
    End Sub

    Private Sub ReceiveEvent(ByRef InputArr() As Byte)
        ' Appends bytes pushed in from outside and parses them at once; the poll interval that
        ' ReceiveParse returns is not used here.
        funobex.AppendArray(InpPack, InputArr) : LastReceiveTime = Environment.TickCount : ReceiveParse(InpPack)
    End Sub

    Private Sub TimerReseive_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerReseive.Tick
        ' The value from ReceiveParse becomes the next poll delay: 10 ms while a frame is
        ' incomplete, else SinglePacketInterval or AutoPacketsInterval.
        ReceiveGet() : TimerReseive.Interval = ReceiveParse(InpPack)
    End Sub
    Dim LastReceiveTime As Int32 : Dim RollFlag As Boolean
    Private Sub ReceiveGet()
        Dim ReceivedPack(-1) As Byte, bytesRead, nbrOfBytesRead, QueueStatus As Int32
        ' Port numbers up to MaxComPortNumber are read through CommPort and numbers from
        ' FirstSilabsUSBport up through Cp210xUsbDriver; any number between them reads nothing.
        If common.WorkComPort <= common.MaxComPortNumber Then
            bytesRead = CommPort.GetFromCOMportB(ReceivedPack)
        ElseIf common.WorkComPort >= common.FirstSilabsUSBport Then
            If Cp210xUsbDriver.SI_CheckRXQueue(Cp210xUsbDriver.hUSBDevice, bytesRead, QueueStatus) = 0 Then
                If QueueStatus = Cp210xUsbDriver.SI_QUEUE_READY Then
                    ReDim ReceivedPack(Cp210xUsbDriver.CP2101bufferRXfromDevice)
                    ' The read is capped at the buffer size; a failed read counts as zero bytes,
                    ' and trimming to bytesRead - 1 then leaves an empty array.
                    If bytesRead > ReceivedPack.Length Then bytesRead = ReceivedPack.Length
                    If Cp210xUsbDriver.SI_Read(Cp210xUsbDriver.hUSBDevice, ReceivedPack(0), bytesRead, nbrOfBytesRead) <> 0 Then nbrOfBytesRead = 0
                    bytesRead = nbrOfBytesRead : ReDim Preserve ReceivedPack(bytesRead - 1)
                End If
            End If
        End If
        If bytesRead > 0 Then
            funobex.AppendArray(InpPack, ReceivedPack)
            ' During a roll transfer each chunk goes straight to RollEvent, and LastReceiveTime is
            ' moved 50 ms ahead so the timeout cut in ReceiveParse comes later.
            If RollFlag Then RollDataReady(ReceivedPack) : LastReceiveTime = Environment.TickCount + 50 Else LastReceiveTime = Environment.TickCount
            If common.MainWinVisible Then linkwiF.IndRXon()
        End If
    End Sub
    ''' <summary>
    ''' Collects received bytes until ReceiveParse hands over a frame; a fresh empty array replaces
    ''' it each time.
    ''' </summary>
    Dim InpPack(-1) As Byte

    Private Function ReceiveParse(ByVal ReceivedPack() As Byte) As Integer
        Dim WasRoll As Boolean
        If UBound(ReceivedPack) >= 2 Then
            ' PackLen keeps the expected frame length across calls, read as 256 * byte 1 + byte 2
            ' once the first three bytes are in, and is zeroed after each hand-off; for example 00
            ' 0A gives 10.
            Static PackLen As Integer
            Static RollCheck As Boolean
            If PackLen = 0 Then
                PackLen = 256 * ReceivedPack(1) + ReceivedPack(2)
                RollCheck = common.ROLLenabledFlag
            End If
            ' ReceivedPack still refers to the collected array after InpPack is given a new empty
            ' one, so the frame is not lost when the buffer is cleared before IncomPacket.
            If UBound(ReceivedPack) + 1 = PackLen Then 'full packet
                ReDim InpPack(-1) : PackLen = 0
                WasRoll = RollFlag : RollFlag = False
                IncomPacket(ReceivedPack, WasRoll)
                ReceiveParse = CInt(IIf(AutoPacketing, common.AutoPacketsInterval, SinglePacketInterval))
            ElseIf Environment.TickCount > LastReceiveTime + common.RXTimeOut Then 'part of packet
                ReDim InpPack(-1) : PackLen = 0
                WasRoll = RollFlag : RollFlag = False
                IncomPacket(ReceivedPack, WasRoll)
                ReceiveParse = CInt(IIf(AutoPacketing, common.AutoPacketsInterval, SinglePacketInterval))
            ElseIf UBound(InpPack) + 1 > PackLen Then
                ReDim Preserve ReceivedPack(PackLen - 1) : ReDim InpPack(-1) : PackLen = 0
                WasRoll = RollFlag : RollFlag = False
                IncomPacket(ReceivedPack, WasRoll)
                ReceiveParse = CInt(IIf(AutoPacketing, common.AutoPacketsInterval, SinglePacketInterval))
            ElseIf RollCheck And UBound(ReceivedPack) >= 10 Then
                If ReceivedPack(3) = TypePack.HeadID_Command And ReceivedPack(4) = 0 And _
                    ReceivedPack(5) = 4 And ReceivedPack(6) = 68 And ReceivedPack(7) = TypePack.HeadID_EBody And (InpPack(10) And 2) > 0 Then
                    Dim DataLen As Integer = CInt(funobex.ArrayToNumber(ReceivedPack, 8, 2))
                    RollDataReady(funobex.MidArray(ReceivedPack, 10, 0), DataLen - 3) : RollFlag = True
                End If
                RollCheck = False
                ReceiveParse = SinglePacketInterval
            Else : ReceiveParse = 10
            End If

        Else : ReceiveParse = 10
        End If
    End Function

    ''' <summary>
    ''' A malformed reply is asked for again only once per request; after that the request is given
    ''' up and the queue moves on.
    ''' </summary>
    Private Sub ReRequestLastResp()
        Dim ReReqPack As common.packet = common.EmptyPacket
        ReReqPack.PackType = TypePack.Opcode_ResendLastResp : ReReqPack.PackBody = common.EmptyArray : ReReqPack.IsVariableTime = False
        If LastResponseBad Then
            LastResponseBad = False : SendSinglePacket(ReReqPack)
        Else : SendNextOpcodeFromStack()
        End If
    End Sub
    ''' <summary>
    ''' Sends the resend request at once, bypassing the queue, and leaves LastPacket unchanged so a
    ''' timeout retry still repeats the earlier request.
    ''' </summary>
    Public Sub ManualRequestLastResp()
        Dim ReReqPack As common.packet = common.EmptyPacket
        ReReqPack.PackType = TypePack.Opcode_ResendLastResp : ReReqPack.PackBody = common.EmptyArray : ReReqPack.IsVariableTime = False
        SendSinglePacket(ReReqPack)
    End Sub
    Private Sub SendSinglePacket(ByRef SendPack As common.packet)
        ' The frame is the opcode, two length bytes and the body, and the length counts the whole
        ' frame: a body of n bytes gives n + 3, so an empty body gives 3.
        Dim FullOutPack(0) As Byte : FullOutPack.SetValue(SendPack.PackType, 0)
        If Not common.EnCheckSymObexFlag Then
            funobex.AppendArray(FullOutPack, funobex.Num2ByteToArray(UBound(SendPack.PackBody) + 4)) : funobex.AppendArray(FullOutPack, SendPack.PackBody)
        Else
            ' The declared length is two bytes larger, to cover what AddCheckSym appends to the
            ' frame.
            funobex.AppendArray(FullOutPack, funobex.Num2ByteToArray(UBound(SendPack.PackBody) + 6)) : funobex.AppendArray(FullOutPack, SendPack.PackBody)
            funobex.AddCheckSym(FullOutPack)
        End If
        ' The timer is armed before sending, so SendNextOpcodeFromStack already sees the link as
        ' busy.
        SetupResponseTimer(UBound(FullOutPack) + 1, SendPack.IsVariableTime)
        SendByPort(FullOutPack)
    End Sub
    Private Sub TimerResponse_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerResponse.Tick
        If common.SessionInProgress Then
            ' Within a session, the first timeout resends LastPacket, and the second gives the
            ' request up and counts it in NoAnswerCounter, which drives auto reconnect and the
            ' stop of auto packets.
            If IsFirstAttempt Then
                linkwiF.IndNoResponse("No Resp on 1st attempt")
                IsFirstAttempt = False : SendSinglePacket(common.LastPacket)
            Else
                linkwiF.IndNoResponse("No Resp on 2nd attempt")
                ' Stopped first because SendNextOpcodeFromStack sends nothing while TimerResponse
                ' is enabled.
                TimerResponse.Enabled = False
                If RequestOnCloseLink Then CloseLink() Else SendNextOpcodeFromStack() : common.NoAnswerCounter += 1
            End If
        Else
            If IsFirstAttempt Then
                linkwiF.IndNoResponse("No Resp 1st'Cnnct'. Repite on " & CStr(IIf(common.StartedOn9600, "high speed", "9600")))
                ' Before a session, the Connect retry flips StartedOn9600 and reopens the port, so
                ' OpenLink picks the other speed.
                IsFirstAttempt = False : PortClose() : common.StartedOn9600 = Not (common.StartedOn9600) : OpenLink()
                If CommPort.IsCommUsbPortOpen() Then SendSinglePacket(common.LastPacket)
            Else
                linkwiF.IndNoResponse("No Resp 2nd'Cnnct': no Welvovia.")
                If WinVisible And Not common.Logging Then AnyBox.InfoBox("No answer. Check device power and cable." & vbCrLf & "Or setup another port number.", "NoAnswer")
                ' A second silent Connect closes the port and reports that no device answered.
                PortClose() : RaiseEvent NoWelvoviaFoundEvent()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles error replies with the same one-retry rule as timeouts; IncomPacket has already
    ''' stopped the response timer, so moving on to the queue here can send at once.
    ''' </summary>
    Private Sub ReceivedError()
        If common.SessionInProgress Then
            If IsFirstAttempt Then
                linkwiF.IndNoResponse("Response ERR on 1st attempt")
                IsFirstAttempt = False : SendSinglePacket(common.LastPacket) : common.ErrAnswerCounter += 1
            Else
                linkwiF.IndNoResponse("Response ERR on 2nd attempt")
                If RequestOnCloseLink Then CloseLink() Else SendNextOpcodeFromStack()
            End If
        Else
            If IsFirstAttempt Then
                linkwiF.IndNoResponse("Resp ERR on 1st 'Connect'")
                IsFirstAttempt = False : SendSinglePacket(common.LastPacket)
            Else
                linkwiF.IndNoResponse("Resp ERR on 2nd 'Connect'")
                ' A second error reply to Connect only closes the port and raises no event.
                PortClose()
            End If
        End If
    End Sub

    Private Sub TimerActivity_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerActivity.Tick
        ' Auto-disconnect runs only when an interval above zero is set; LastActivityTime moves
        ' only when a queued request is sent.
        If common.SessionInProgress And common.AutoDisconnectInterval > 0 And Environment.TickCount - common.LastActivityTime > common.AutoDisconnectInterval Then
            linkwiF.IndTimeout()
            AnyBox.InfoBox("Session ended by timeout", "Session timeout")
            EndSession()
        End If
        If common.AutoReConnectFlag And common.NoAnswerCounter >= common.MaxNoAnswerForReconnect Then
            ' Reconnect is triggered by NoAnswerCounter, which TimerResponse_Tick raises after
            ' each second timeout and IncomPacket resets on any reply.
            linkwiF.IndReconnect() : AnyBox.InfoBox("Link lost. Auto Reconnect", "Reconnect") : CloseLink() : funobex.Delay(1000) : StartSession()
        End If
        Static PeriodicTickCount As Integer
        If PeriodicPacketing Then
            If Not PeriodicPacketTime Then
                ' With an interval of 30 the flag is set on every 30th tick; it stays set until
                ' the periodic packet is sent, and counting pauses until then.
                PeriodicTickCount += 1 : If PeriodicTickCount Mod PeriodicPackInterval = 0 Then PeriodicPacketTime = True
            End If
        End If
        If TimerResponse.Enabled Then
            If (Environment.TickCount - LastRequestTime) > 1000 Then
                RaiseEvent LongRespAwaiting(EstimatedResponseInterval, Environment.TickCount - LastRequestTime)
                common.AbortEnabled = True
            End If
        End If

    End Sub

    Private Sub SendPacket(ByRef PackType As Byte, ByRef PackBody() As Byte, ByRef PackName As String, ByVal IsVariableTime As Boolean)
        ' Requests are refused outside a session, after EndSession, or when 100 entries are
        ' already queued.
        If common.SessionInProgress And Not RequestOnCloseLink And PacketStackIndex < UBound(PacketStack) Then
            Dim NewPacket As common.packet, Cnt As Integer
            NewPacket.PackType = PackType : NewPacket.PackBody = PackBody : NewPacket.PackName = PackName : NewPacket.IsVariableTime = IsVariableTime
            If PacketStackIndex = 0 Then
                PacketStackIndex += 1 : PacketStack(PacketStackIndex) = NewPacket
                SendNextOpcodeFromStack()
            ElseIf PacketStackIndex > 0 Then
                ' A queued entry with the same opcode and name is replaced where it stands, so
                ' only the newest body is sent and the queue order is kept.
                For Cnt = PacketStackIndex To 1 Step -1
                    If PacketStack(Cnt).PackType = NewPacket.PackType And PacketStack(Cnt).PackName = NewPacket.PackName Then
                        PacketStack(Cnt) = NewPacket : SendNextOpcodeFromStack() : Exit Sub
                    End If
                Next
                PacketStackIndex += 1 : PacketStack(PacketStackIndex) = NewPacket
                SendNextOpcodeFromStack()
            Else : PacketStackIndex += 1
            End If
        End If
    End Sub
    Private Sub SendNextOpcodeFromStack()
        ' Nothing is sent while a reply is awaited; the next request leaves when IncomPacket,
        ' TimerResponse_Tick or ReceivedError calls here again after stopping the timer.
        If Not TimerResponse.Enabled Then
            If PacketStackIndex > 0 Then
                ' Takes slot 1 and shifts the rest down: with three entries, slots 2 and 3 move to
                ' 1 and 2 and the count becomes 2.
                PacketStackIndex -= 1
                Dim SimpleCounter As Integer, CurrentPacket As common.packet
                CurrentPacket = PacketStack(1)
                For SimpleCounter = 1 To PacketStackIndex
                    PacketStack(SimpleCounter) = PacketStack(SimpleCounter + 1)
                Next
                SendNewPacket(CurrentPacket) : common.LastActivityTime = Environment.TickCount
            ElseIf AutoPacketing And common.NoAnswerCounter < common.MaxNoAnswerForStopAutoCmd And common.ErrAnswerCounter < common.MaxErrAnswerForStopAutoCmd Then
                If PeriodicPacketTime Then
                    SendNewPacket(PeriodicPacket) : PeriodicPacketTime = False
                Else : SendNewPacket(AutoPacket)
                End If

            End If
        End If
    End Sub
    Private Sub SendNewPacket(ByRef NewPacket As common.packet)
        ' Each new request gets a fresh retry allowance, and LastPacket is what retries resend and
        ' what reply handling matches against.
        IsFirstAttempt = common.EnRepeateFlag : LastResponseBad = common.EnReRequestFlag
        common.LastPacket = NewPacket : SendSinglePacket(NewPacket)
    End Sub
    Friend Sub RollDataReady(ByRef InputArr() As Byte, Optional ByRef lendata As Integer = 0)
        RaiseEvent RollEvent(InputArr, lendata)
    End Sub
    Private Sub IncomPacket(ByRef packet() As Byte, ByVal WasShowedAsRoll As Boolean)
        Dim OperSuccess As Boolean, PackType As Byte
        Dim ByteSum As Int16, AllPackLen As Int32, ResName As String
        Dim HeadCounter As Int32
        ResName = ""
        ' Any reply, even a malformed one, stops the response timer and clears NoAnswerCounter.
        TimerResponse.Enabled = False : common.NoAnswerCounter = 0
        If common.Logging Then linkwiF.AddToLog("<", packet)
        If UBound(packet) < 2 Then '< 3 bytes 
            ReRequestLastResp()
        Else
            ' The total length is read as 256 * byte 1 + byte 2 and must equal the received count,
            ' or the reply is asked for again.
            PackType = packet(0) : AllPackLen = packet(1) * 256 + packet(2)
            If UBound(packet) + 1 <> AllPackLen Then
                ReRequestLastResp()
            Else 'Packet header is OK, continue reseiving
                Dim PackBodyStart As Byte
                If UBound(packet) >= 3 Then
                    PackBodyStart = 3 'Exist Pack opcode
                Else
                    PackBodyStart = 0 'No Pack opcode
                End If
                ' ByteSum is the sum of all frame bytes kept to its low eight bits, so bytes
                ' summing to 512 give 0; a nonzero sum fails a frame that ends with a check
                ' header.
                For HeadCounter = 0 To UBound(packet)
                    ByteSum = CByte((ByteSum + packet(HeadCounter)) And 255)
                Next
                Select Case PackType
                    Case TypePack.RespCode_Success    'good response
                        common.ErrAnswerCounter = 0
                        ' The reply is judged by the type of the request it answers, kept in
                        ' LastPacket.
                        Select Case common.LastPacket.PackType
                            Case TypePack.Opcode_DataGetF    ' Oparations with commands is there
                                If PackBody2headersCS(packet, PackBodyStart) And ByteSum > 0 Then
                                    ReRequestLastResp()
                                Else
                                    ' The next request is sent before the headers are raised,
                                    ' unless the frame was already shown as roll data.
                                    If Not WasShowedAsRoll Then SendNextOpcodeFromStack()
                                    For HeadCounter = 0 To UBound(HeadersOfPacket)
                                        Select Case HeadersOfPacket(HeadCounter).Id
                                            Case TypePack.HeadID_Property, TypePack.HeadID_Register, TypePack.HeadID_Command
                                                ResName = funobex.ASCarray2string(HeadersOfPacket(HeadCounter).Body, 0, 0)
                                            Case TypePack.HeadID_Name
                                                ResName = funobex.UnicodeArray2string(HeadersOfPacket(HeadCounter).Body, 0, 0)
                                            Case TypePack.HeadID_OneByte, TypePack.HeadID_TwoByte, TypePack.HeadID_FourByte, TypePack.HeadID_EBody
                                                ' A value header raises HeaderEvent only when a name
                                                ' came before it; the name is then cleared so each
                                                ' name pairs with one value.
                                                If ResName <> "" Then
                                                    RaiseEvent HeaderEvent(ResName, HeadersOfPacket(HeadCounter).Body, WasShowedAsRoll)
                                                    ResName = ""
                                                End If
                                        End Select
                                    Next
                                    OperSuccess = True
                                End If
                            Case TypePack.Opcode_DataPutF   'Oparations with headers is there
                                If PackBody2headersCS(packet, PackBodyStart) And ByteSum > 0 Then ReRequestLastResp() Else OperSuccess = True
                            Case TypePack.Opcode_Connect    'Start session
                                If PackBodyStart = 0 Then
                                    ReRequestLastResp() : Exit Sub ' Sended packet with no body
                                End If

                                ' When the reply body starts with 16 and has at least four bytes,
                                ' body bytes 2 and 3 give the device's largest frame size.
                                If packet(PackBodyStart) = 16 And UBound(packet) >= PackBodyStart + 3 Then
                                    MaxPackSizeT = CInt(funobex.ArrayToNumber(packet, PackBodyStart + 2, 2)) '128 00 OSCI 10 00 04 00
                                End If
                                If UBound(packet) > 7 And packet(UBound(packet) - 1) = TypePack.HeadID_PackSym And ByteSum > 0 Then
                                    ReRequestLastResp() : Exit Sub
                                End If
                                ' Drops the last two bytes of the frame before the description is
                                ' read.
                                ReDim Preserve packet(UBound(packet) - 2)
                                StartSessionOperations(packet, PackBodyStart) : OperSuccess = True
                            Case TypePack.Opcode_Disconnect 'End session
                                ' The session ends here; OperSuccess stays False, so nothing more
                                ' is sent.
                                CloseLink()
                        End Select
                    Case TypePack.RespCode_Continue, TypePack.RespCode_Abort  'Stop transfer
                    ' Continue, Abort and NotImpl replies leave OperSuccess False, so this reply
                    ' does not trigger the next request.
                    Case TypePack.RespCode_NotImpl
                        AnyBox.InfoBox("Your device don't support opcode " & Hex(common.LastPacket.PackType), "Error")
                    Case TypePack.RespCode_Error
                        ReceivedError()    'Error
                        Exit Sub
                    Case TypePack.RespCode_AcceptSpeed         'GO at new speed
                        ' The body byte is a divisor of 1843200: 16 gives 115200 and 2 gives
                        ' 921600; a 0 byte is skipped so there is no division by zero.
                        If UBound(packet) >= PackBodyStart AndAlso packet(PackBodyStart) > 0 Then
                            SetupNewSpeed(1843200 \ packet(PackBodyStart))
                        End If
                        OperSuccess = True
                End Select
            End If
        End If
        ' A good reply moves the queue on; while a request is still awaited this call sends
        ' nothing.
        If OperSuccess Then SendNextOpcodeFromStack()
    End Sub

    ''' <summary>
    ''' The port is closed and reopened, and the value from StandardSpeed becomes both the maximum
    ''' and the current speed.
    ''' </summary>
    Private Sub SetupNewSpeed(ByVal NewSpeed As Integer)
        PortClose()
        common.MaxComUSBspeed = linkwiF.StandardSpeed(NewSpeed)
        common.CurComUSBspeed = common.MaxComUSBspeed : PortOpenForWork()
    End Sub

    Public Sub StartSessionOperations(ByRef Packet() As Byte, ByVal PackBodyIndex As Integer)
        Dim PackLen As Integer, DeviceMessage As String = ""
        If UBound(Packet) >= PackBodyIndex + 6 Then
            ' A description header at body + 4 has its length at body + 5 and body + 6, counting
            ' its own three-byte prefix; the text starts at body + 7 and is cut to what the frame
            ' holds, so a length of 13 asks for 10.
            If Packet(PackBodyIndex + 4) = TypePack.HeadID_Description Then
                PackLen = CInt(funobex.ArrayToNumber(Packet, PackBodyIndex + 5, 2))
                If PackLen >= 3 Then
                    Dim MsgLen As Integer = Math.Min(PackLen - 3, UBound(Packet) - PackBodyIndex - 6)
                    If MsgLen >= 0 Then DeviceMessage = funobex.UnicodeArray2string(Packet, PackBodyIndex + 7, MsgLen)
                End If
            End If
        End If
        ' The session counts as started even when no description was found.
        common.SessionInProgress = True : linkwiF.IndStartedSession()
        If Len(DeviceMessage) > 0 Then
            RaiseEvent StartSessionMsgEvent(DeviceMessage)
        Else
            ' A device message takes the place of the speed change; otherwise, if the session
            ' began at the default speed and a different maximum is set, ChangeSpeed is queued
            ' with divisor 1843200 \ MaxComUSBspeed, for example 921600 gives 2.
            If common.MaxComUSBspeed <> common.DefaultSpeed And common.StartedOn9600 And Not common.FixedDefaultSpeed Then SendPacket(TypePack.Opcode_ChangeSpeed, funobex.Num1ByteToArray(CByte(1843200 \ common.MaxComUSBspeed)), "ChangeSpeed", False)
            RaiseEvent StartSessionEvent()
        End If
    End Sub
    ''' <summary>
    ''' Header size comes from the id: below &amp;H80 a two-byte length that counts the three-byte
    ''' prefix, up to &amp;HBF one value byte, from &amp;HC0 four value bytes. The result is True
    ''' only when the last header is the check header, which is then removed.
    ''' </summary>
    Private Function PackBody2headersCS(ByRef Packet() As Byte, ByVal PackBodyIndex As Integer) As Boolean
        Dim NextPartLen As Integer
        ReDim HeadersOfPacket(-1)
        While PackBodyIndex <= UBound(Packet)
            ReDim Preserve HeadersOfPacket(UBound(HeadersOfPacket) + 1)
            HeadersOfPacket(UBound(HeadersOfPacket)).Id = Packet(PackBodyIndex)
            Select Case Packet(PackBodyIndex)
                Case Is < &H80  'variable
                    ' A truncated header ends the walk, but its entry stays in HeadersOfPacket
                    ' with only its Id set.
                    If PackBodyIndex + 2 > UBound(Packet) Then Exit While
                    NextPartLen = CInt(funobex.ArrayToNumber(Packet, PackBodyIndex + 1, 2))
                    If PackBodyIndex + NextPartLen - 1 > UBound(Packet) Then Exit While
                    If NextPartLen < 3 Then Exit While
                    ' A length of 3 gives an empty body; for 01 00 05 41 42 the body is the two
                    ' bytes 41 42 and the walk moves five bytes on.
                    ReDim HeadersOfPacket(UBound(HeadersOfPacket)).Body(NextPartLen - 4)
                    Array.Copy(Packet, PackBodyIndex + 3, HeadersOfPacket(UBound(HeadersOfPacket)).Body, 0, NextPartLen - 3)
                    PackBodyIndex += NextPartLen
                Case Is < &HC0 '1byte
                    If PackBodyIndex + 1 > UBound(Packet) Then Exit While
                    ReDim HeadersOfPacket(UBound(HeadersOfPacket)).Body(0)
                    HeadersOfPacket(UBound(HeadersOfPacket)).Body(0) = Packet(PackBodyIndex + 1)
                    PackBodyIndex += 2
                Case Else       '4-byte
                    If PackBodyIndex + 4 > UBound(Packet) Then Exit While
                    ReDim HeadersOfPacket(UBound(HeadersOfPacket)).Body(3)
                    Array.Copy(Packet, PackBodyIndex + 1, HeadersOfPacket(UBound(HeadersOfPacket)).Body, 0, 4)
                    PackBodyIndex += 5
            End Select
        End While
        If UBound(HeadersOfPacket) >= 0 Then
            If HeadersOfPacket(UBound(HeadersOfPacket)).Id = TypePack.HeadID_PackSym Then
                ReDim Preserve HeadersOfPacket(UBound(HeadersOfPacket) - 1)
                PackBody2headersCS = True
            End If
        End If
    End Function
    Private Sub linkwiF_SpeedChangeOnFly(ByRef speed As Integer) Handles linkwiF.SpeedChangeOnFly
        ' Only queues the ChangeSpeed request with divisor 1843200 \ speed; the port is reopened
        ' when the AcceptSpeed reply reaches IncomPacket.
        SendPacket(TypePack.Opcode_ChangeSpeed, funobex.Num1ByteToArray(CByte(1843200 \ speed)), "ChangeSpeed", False)
    End Sub

    Private Function OpenLink() As Boolean
        ' The default speed is used for a 9600 start or a fixed default, otherwise the saved
        ' maximum; RequestOnCloseLink is cleared so SendPacket takes requests again.
        If common.StartedOn9600 Or common.FixedDefaultSpeed Then
            common.CurComUSBspeed = common.DefaultSpeed
        Else : common.CurComUSBspeed = common.MaxComUSBspeed
        End If : RequestOnCloseLink = False : OpenLink = PortOpenForWork()
    End Function
    Private Sub CloseLink()
        PortClose()
        ' The port is always closed, but EndSessionEvent is raised only when a session was active,
        ' so repeated calls raise it once.
        If common.SessionInProgress Then common.SessionInProgress = False : linkwiF.IndEndedSession() : RaiseEvent EndSessionEvent()
    End Sub
    Private Sub SendByPort(ByRef outdata() As Byte)
        ' Any error while writing shows a message and closes the link.
        On Error GoTo PortProblem
        Dim PacketLen As Int32 = UBound(outdata) + 1
        If common.WorkComPort <= common.MaxComPortNumber Then
            CommPort.SendByCOMportB(outdata)
        ElseIf common.WorkComPort >= common.FirstSilabsUSBport Then
            Cp210xUsbDriver.SI_Write(Cp210xUsbDriver.hUSBDevice, outdata(0), PacketLen, PacketLen)
        End If
        On Error GoTo 0
        If common.MainWinVisible Then linkwiF.IndTXon()
        ' Frames shorter than three bytes are logged with "C", all others with ">".
        If common.Logging Then linkwiF.AddToLog(CStr(IIf(UBound(outdata) < 2, "C", ">")), outdata)
        Exit Sub
PortProblem:
        AnyBox.InfoBox("USB hang. You must reconnect device", "USBhang") : CloseLink()
    End Sub
    Private Sub SetupResponseTimer(ByVal OutDataLen As Integer, ByVal IsVariableTime As Boolean)
        TimerResponse.Enabled = False
        ' For a 6-byte frame, a 32-byte expected reply, 115200 speed, variable time 500 and
        ' interval 20: 38 * 10500 / 115200 is about 3.46, plus 520 rounds to 523, plus 500 gives
        ' 1023 ms.
        EstimatedResponseInterval = 500 + CInt(((OutDataLen + common.EstimResponceLength) * 10500) / common.CurComUSBspeed _
        + CInt(IIf(IsVariableTime, common.VarResponseTime, common.FastResponseTime)) + common.AutoPacketsInterval)
        TimerResponse.Interval = EstimatedResponseInterval
        TimerResponse.Enabled = True : LastRequestTime = Environment.TickCount

    End Sub
    Private Function PortOpenForWork() As Boolean

        ' The timeout for a stalled frame shrinks as speed grows: 533 ms at 9600 and 44 ms at
        ' 115200.
        Dim PortName As String = "" : common.RXTimeOut = CInt(5120000 / common.CurComUSBspeed)
        On Error GoTo OpenErr
        Select Case common.WorkComPort
            ' Port 0 is refused and the function returns False.
            Case 0 : MsgBox("You must select Port!", MsgBoxStyle.Critical, AnyBox.DefaultCaption) : Exit Function
            Case Is <= common.MaxComPortNumber
                PortName = "COM" & Format(common.WorkComPort) : If CommPort.OpenCOMport(common.WorkComPort, False) Then linkwiF.Scorporta.Text = CStr(common.CurComUSBspeed) Else GoTo OpenErr
            Case common.FirstSilabsUSBport
                PortName = "USB" & Format(common.WorkComPort + 1 - common.FirstSilabsUSBport)
                ' Any open USB handle is closed before the device list is read and the device at
                ' index WorkComPort - FirstSilabsUSBport is opened.
                If Cp210xUsbDriver.hUSBDevice > 0 Then Cp210xUsbDriver.SI_Close(Cp210xUsbDriver.hUSBDevice)
                If Cp210xUsbDriver.SI_SetTimeouts(0, 0) <> 0 Then GoTo OpenErr
                If Cp210xUsbDriver.SI_GetNumDevices(Cp210xUsbDriver.NumUsbSilabsDevices) <> 0 Then GoTo OpenErr
                If common.WorkComPort + 1 - common.FirstSilabsUSBport > Cp210xUsbDriver.NumUsbSilabsDevices Then GoTo OpenErr
                If Cp210xUsbDriver.SI_Open(common.WorkComPort - common.FirstSilabsUSBport, Cp210xUsbDriver.hUSBDevice) <> 0 Then GoTo OpenErr
                If Cp210xUsbDriver.SI_SetBaudRate(Cp210xUsbDriver.hUSBDevice, common.CurComUSBspeed) <> 0 Then GoTo OpenErr
                If Cp210xUsbDriver.SI_SetLineControl(Cp210xUsbDriver.hUSBDevice, 2048) <> 0 Then GoTo OpenErr
                ' A flow control failure does not stop opening; it only turns the port label
                ' white.
                If Cp210xUsbDriver.SI_SetFlowControl(Cp210xUsbDriver.hUSBDevice, Cp210xUsbDriver.SI_STATUS_INPUT, Cp210xUsbDriver.SI_HELD_INACTIVE, Cp210xUsbDriver.SI_HELD_ACTIVE, Cp210xUsbDriver.SI_STATUS_INPUT, Cp210xUsbDriver.SI_STATUS_INPUT, 0) <> 0 Then linkwiF.Nomerporta.BackColor = Color.White
                linkwiF.Scorporta.Text = CStr(common.CurComUSBspeed)
        End Select
        ' Reached only on success: the button offers disconnect and polling of received data
        ' starts.
        KnoConnect.Text = "Disconnect" : linkwiF.Nomerporta.Text = PortName : linkwiF.Refresh() : TimerReseive.Enabled = True
        If common.Logging Then linkwiF.AddToLog("++++++ Port " & PortName & " open at" & Str(common.CurComUSBspeed) & " +++++++", Nothing)
        PortOpenForWork = True
        Exit Function
        '-----------------------------------------------------------------------------------
        '---------------------- Error in opening Port ---------------------------------
        '------------------------------------------------------------------------------------
OpenErr:
        ' On failure an open USB handle is closed and the function returns False.
        If Cp210xUsbDriver.hUSBDevice > 0 Then Cp210xUsbDriver.CloseSilabs()
        If common.Logging Then linkwiF.AddToLog("!! Port " + PortName + " failed at" & Str(common.CurComUSBspeed) & "!!", Nothing)
    End Function
    Private Sub PortClose()
        common.AwaitingResponse = False
        ' Both timers stop first, so no poll or timeout runs against a closed port.
        TimerResponse.Enabled = False : TimerReseive.Enabled = False
        Dim PortWasClosed As Boolean
        If CommPort.CloseCOMport() Then PortWasClosed = True
        If Cp210xUsbDriver.hUSBDevice > 0 Then Cp210xUsbDriver.CloseSilabs() : PortWasClosed = True
        ' The closing is logged only when a COM port or USB handle was actually closed.
        If PortWasClosed AndAlso common.Logging Then linkwiF.AddToLog("----------- Port " & linkwiF.Nomerporta.Text & " closed ----------", Nothing)
        KnoConnect.Text = "Connect" : linkwiF.Nomerporta.Text = "" : linkwiF.Scorporta.Text = ""
    End Sub

End Class
