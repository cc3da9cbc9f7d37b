''' <summary>
''' Holds the program-wide settings and state shared by the link code: the packet record, behaviour
''' flags, speeds, timeouts and the counters and limits for unanswered or error replies. Everything
''' is Public and module-level, so any part of the program reads and writes the same values without
''' passing them around.
''' </summary>
Module common

    ''' <summary>
    ''' Assigning a packet copies PackType, PackName and IsVariableTime, but PackBody is an array,
    ''' so the copy shares the same byte array.
    ''' </summary>
    Public Structure packet
        Public PackType As Byte
        Public PackBody() As Byte
        Public PackName As String
        Public IsVariableTime As Boolean
    End Structure

    Public Const KolvoPorts As Short = 101          ' デバイスポート数
    Public Const MaxComPortNumber As Short = 16     ' シリアルポート最大数
    ''' <summary>
    ''' 101 lies above MaxComPortNumber of 16, so USB port numbers never collide with serial port
    ''' numbers.
    ''' </summary>
    Public Const FirstSilabsUSBport As Short = 101  ' 最初に割り当てるUSBポート番号
    Public OBEXtypeFlag As Boolean                  ' OBEX形式使用フラグ
    Public Start9600flag As Boolean
    Public EnRepeateFlag As Boolean
    Public StartedOn9600 As Boolean
    Public FixedDefaultSpeed As Boolean
    Public EnCheckSymObexFlag As Boolean
    Public EnReRequestFlag As Boolean               ' 再要求指定フラグ
    Public PCMCIA8xFlag As Boolean
    Public AutoConnectFlag As Boolean
    Public AutoReConnectFlag As Boolean
    Public ComResEventFlag As Boolean
    Public SessionInProgress As Boolean

    ''' <summary>
    ''' Starts equal to FastResponseTime, 500 ms.
    ''' </summary>
    Public VarResponseTime As Integer = 500
    Public EstimResponceLength As Integer = 20
    Public ROLLenabledFlag As Boolean
    Public Const FastResponseTime As Short = 500    ' 500ms
    Public Const QTYnorespForReconnect As Short = 5

    Public CurComUSBspeed As Integer
    Public MaxComUSBspeed As Integer

    Public Const DefaultSpeed As Integer = 9600

    Public RXTimeOut As Integer
    Public Const MaxOutputBytes As Integer = 1024
    '※XでOBEX を使わず、Vが37Byte受信する場合サイズを増やす
    Public AwaitingResponse As Boolean              ' 応答待ちフラグ
    Public AutoPacketsInterval As Integer
    Public AbortEnabled As Boolean
    ''' <summary>
    ''' A zero-length array rather than Nothing, so reading its Length or looping over it needs no
    ''' Nothing check.
    ''' </summary>
    Public EmptyArray() As Byte = New Byte() {}
    Public WorkComPort As Short
    Public AutoDisconnectInterval As Integer
    Public LastActivityTime As Integer
    Public NoAnswerCounter As Integer
    Public Const MaxNoAnswerForReconnect As Integer = 4 ' 自動再接続を行なう無返答回数
    Public Const MaxNoAnswerForStopAutoCmd As Integer = 2 'コマンドストップを行なう無返答回数
    Public ErrAnswerCounter As Integer
    Public Const MaxErrAnswerForStopAutoCmd As Integer = 4 'コマンドストップを行なうエラー応答回数
    Public MainWinVisible As Boolean                ' メインウィンドウ表示フラグ
    Public Logging As Boolean                       ' ログ記録
    ''' <summary>
    ''' Typed Byte so they can go straight into Byte fields such as PackType without conversion.
    ''' </summary>
    Public Const Byte0 As Byte = 0
    Public Const Byte2 As Byte = 2
    Public Const Byte3 As Byte = 3
    Public Const Byte4 As Byte = 4
    Public Const Byte5 As Byte = 5
    Public Const Byte6 As Byte = 6
    Public Const Byte16 As Byte = 16

    ''' <summary>
    ''' Holds the structure's default value: PackType 0, with PackName and PackBody both Nothing, so
    ''' its body is not EmptyArray.
    ''' </summary>
    Public EmptyPacket As packet                    ' 空パケット
    Public LastPacket As packet                     ' 最後のパケット

End Module
