Option Strict Off
Option Explicit On

Partial Class LinkWin
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoConnect As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectMenu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPortSelect As System.Windows.Forms.MenuItem
    Friend WithEvents Comport1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport2 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport3 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport4 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport5 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport6 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport7 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport8 As System.Windows.Forms.MenuItem
    Friend WithEvents Comport9 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList1 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList2 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList3 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList4 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList5 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList6 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList7 As System.Windows.Forms.MenuItem
    Friend WithEvents SpeedList8 As System.Windows.Forms.MenuItem
    Friend WithEvents OBEXtype As System.Windows.Forms.MenuItem
    Friend WithEvents EnCheckSymObex As System.Windows.Forms.MenuItem
    Friend WithEvents EnRepeate As System.Windows.Forms.MenuItem
    Friend WithEvents EnReRequest As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectTimeout2 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectTimeout1 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectTimeout0 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents Start9600 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectTimeout4 As System.Windows.Forms.MenuItem
    Friend WithEvents AutoDisConnectTimeout3 As System.Windows.Forms.MenuItem
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents OffPPc As System.Windows.Forms.MenuItem
#Enable Warning IDE1006 ' Стили именования
    Friend WithEvents AutoReConnect As System.Windows.Forms.MenuItem
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents OknoLog As System.Windows.Forms.TextBox
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents IndTX As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents IndRX As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents OBEXsession As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents KnoConnect As System.Windows.Forms.Button
#Enable Warning IDE1006 ' Стили именования
    Friend WithEvents RXtimer As System.Windows.Forms.Timer
    Friend WithEvents TXtimer As System.Windows.Forms.Timer
    Friend WithEvents TimerActivity As System.Windows.Forms.Timer
    Friend WithEvents NoRespIndTimer As System.Windows.Forms.Timer
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents TimerReseive As System.Windows.Forms.Timer
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents TimerResponse As System.Windows.Forms.Timer
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents Nomerporta As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Стили именования
#Disable Warning IDE1006 ' Стили именования
    Friend WithEvents Scorporta As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Стили именования
    Friend WithEvents LogMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ShowAcqPackets As System.Windows.Forms.MenuItem
    Friend WithEvents ClearLogWindow As System.Windows.Forms.MenuItem
    Friend WithEvents ShowPacketBody As System.Windows.Forms.MenuItem
    Friend WithEvents HideThisWin As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLogView As System.Windows.Forms.MenuItem
    Friend WithEvents USBport1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents COMresEvent As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents OscilinkMenu As System.Windows.Forms.MainMenu

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    ' Оно может быть изменено в редакторе форм Windows Form.  
    ' Не изменяйте его в редакторе исходного кода.
    Private Sub InitializeComponent()
        Me.OscilinkMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.AutoConnect = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectMenu = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectTimeout0 = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectTimeout1 = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectTimeout2 = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectTimeout3 = New System.Windows.Forms.MenuItem
        Me.AutoDisConnectTimeout4 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.OffPPc = New System.Windows.Forms.MenuItem
        Me.AutoReConnect = New System.Windows.Forms.MenuItem
        Me.MenuPortSelect = New System.Windows.Forms.MenuItem
        Me.Comport1 = New System.Windows.Forms.MenuItem
        Me.Comport2 = New System.Windows.Forms.MenuItem
        Me.Comport3 = New System.Windows.Forms.MenuItem
        Me.Comport4 = New System.Windows.Forms.MenuItem
        Me.Comport5 = New System.Windows.Forms.MenuItem
        Me.Comport6 = New System.Windows.Forms.MenuItem
        Me.Comport7 = New System.Windows.Forms.MenuItem
        Me.Comport8 = New System.Windows.Forms.MenuItem
        Me.Comport9 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.USBport1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Start9600 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.SpeedList1 = New System.Windows.Forms.MenuItem
        Me.SpeedList2 = New System.Windows.Forms.MenuItem
        Me.SpeedList3 = New System.Windows.Forms.MenuItem
        Me.SpeedList4 = New System.Windows.Forms.MenuItem
        Me.SpeedList5 = New System.Windows.Forms.MenuItem
        Me.SpeedList6 = New System.Windows.Forms.MenuItem
        Me.SpeedList7 = New System.Windows.Forms.MenuItem
        Me.SpeedList8 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.COMresEvent = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.OBEXtype = New System.Windows.Forms.MenuItem
        Me.EnCheckSymObex = New System.Windows.Forms.MenuItem
        Me.EnRepeate = New System.Windows.Forms.MenuItem
        Me.EnReRequest = New System.Windows.Forms.MenuItem
        Me.LogMenu = New System.Windows.Forms.MenuItem
        Me.MenuLogView = New System.Windows.Forms.MenuItem
        Me.ShowPacketBody = New System.Windows.Forms.MenuItem
        Me.ShowAcqPackets = New System.Windows.Forms.MenuItem
        Me.ClearLogWindow = New System.Windows.Forms.MenuItem
        Me.HideThisWin = New System.Windows.Forms.MenuItem
        Me.OknoLog = New System.Windows.Forms.TextBox
        Me.IndTX = New System.Windows.Forms.Label
        Me.IndRX = New System.Windows.Forms.Label
        Me.OBEXsession = New System.Windows.Forms.Label
        Me.KnoConnect = New System.Windows.Forms.Button
        Me.RXtimer = New System.Windows.Forms.Timer
        Me.TXtimer = New System.Windows.Forms.Timer
        Me.TimerActivity = New System.Windows.Forms.Timer
        Me.NoRespIndTimer = New System.Windows.Forms.Timer
        Me.TimerReseive = New System.Windows.Forms.Timer
        Me.TimerResponse = New System.Windows.Forms.Timer
        Me.Nomerporta = New System.Windows.Forms.Label
        Me.Scorporta = New System.Windows.Forms.Label
        Me.OscilinkMenu.MenuItems.Add(Me.MenuItem1)
        Me.OscilinkMenu.MenuItems.Add(Me.MenuPortSelect)
        Me.OscilinkMenu.MenuItems.Add(Me.MenuItem3)
        Me.OscilinkMenu.MenuItems.Add(Me.MenuItem4)
        Me.OscilinkMenu.MenuItems.Add(Me.LogMenu)
        Me.OscilinkMenu.MenuItems.Add(Me.HideThisWin)
        Me.MenuItem1.MenuItems.Add(Me.AutoConnect)
        Me.MenuItem1.MenuItems.Add(Me.AutoDisConnectMenu)
        Me.MenuItem1.MenuItems.Add(Me.AutoReConnect)
        Me.MenuItem1.Text = "Mode"
        Me.AutoConnect.Text = "AutoConnect"
        Me.AutoDisConnectMenu.MenuItems.Add(Me.AutoDisConnectTimeout0)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.AutoDisConnectTimeout1)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.AutoDisConnectTimeout2)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.AutoDisConnectTimeout3)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.AutoDisConnectTimeout4)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.MenuItem12)
        Me.AutoDisConnectMenu.MenuItems.Add(Me.OffPPc)
        Me.AutoDisConnectMenu.Text = "AutoDisConnect"
        Me.AutoDisConnectTimeout0.Text = "No"
        Me.AutoDisConnectTimeout1.Text = "1 min"
        Me.AutoDisConnectTimeout2.Text = "2 min"
        Me.AutoDisConnectTimeout3.Text = "5 min"
        Me.AutoDisConnectTimeout4.Text = "10 min"
        Me.MenuItem12.Text = "-"
        Me.OffPPc.Text = "OFF after disconnect"
        Me.AutoReConnect.Text = "Auto ReConnect"
        Me.MenuPortSelect.MenuItems.Add(Me.Comport1)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport2)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport3)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport4)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport5)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport6)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport7)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport8)
        Me.MenuPortSelect.MenuItems.Add(Me.Comport9)
        Me.MenuPortSelect.MenuItems.Add(Me.MenuItem5)
        Me.MenuPortSelect.MenuItems.Add(Me.USBport1)
        Me.MenuPortSelect.Text = "Port"
        Me.Comport1.Text = "COM1"
        Me.Comport2.Text = "COM2"
        Me.Comport3.Text = "COM3"
        Me.Comport4.Text = "COM4"
        Me.Comport5.Text = "COM5"
        Me.Comport6.Text = "COM6"
        Me.Comport7.Text = "COM7"
        Me.Comport8.Text = "COM8"
        Me.Comport9.Text = "COM9"
        Me.MenuItem5.Text = "-"
        Me.USBport1.Text = "USB1"
        Me.MenuItem3.MenuItems.Add(Me.Start9600)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList1)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList2)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList3)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList4)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList5)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList6)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList7)
        Me.MenuItem3.MenuItems.Add(Me.SpeedList8)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem3.MenuItems.Add(Me.COMresEvent)
        Me.MenuItem3.Text = "Spd"
        Me.Start9600.Text = "Start 9600"
        Me.MenuItem7.Text = "-"
        Me.SpeedList1.Text = "9600"
        Me.SpeedList2.Text = "19200"
        Me.SpeedList3.Text = "38400"
        Me.SpeedList4.Text = "57600"
        Me.SpeedList5.Text = "115200"
        Me.SpeedList6.Text = "230400"
        Me.SpeedList7.Text = "460800"
        Me.SpeedList8.Text = "921600"
        Me.MenuItem2.Text = "-"
        Me.COMresEvent.Text = "RECV events"
        Me.MenuItem4.MenuItems.Add(Me.OBEXtype)
        Me.MenuItem4.MenuItems.Add(Me.EnCheckSymObex)
        Me.MenuItem4.MenuItems.Add(Me.EnRepeate)
        Me.MenuItem4.MenuItems.Add(Me.EnReRequest)
        Me.MenuItem4.Text = "OBEX"
        Me.OBEXtype.Text = "Std File Pack"
        Me.EnCheckSymObex.Text = "Check Sum"
        Me.EnRepeate.Text = "Repeate Pack"
        Me.EnReRequest.Text = "Request Repeate"
        Me.LogMenu.MenuItems.Add(Me.MenuLogView)
        Me.LogMenu.MenuItems.Add(Me.ShowPacketBody)
        Me.LogMenu.MenuItems.Add(Me.ShowAcqPackets)
        Me.LogMenu.MenuItems.Add(Me.ClearLogWindow)
        Me.LogMenu.Text = "Log"
        Me.MenuLogView.Text = "View log"
        Me.ShowPacketBody.Text = "Show body"
        Me.ShowAcqPackets.Text = "Show acquisitions"
        Me.ClearLogWindow.Text = "Clear log window"
        Me.HideThisWin.Text = "Hide"
        Me.OknoLog.Font = New System.Drawing.Font("Courier New", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OknoLog.Location = New System.Drawing.Point(0, 18)
        Me.OknoLog.Multiline = True
        Me.OknoLog.ReadOnly = True
        Me.OknoLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OknoLog.Size = New System.Drawing.Size(240, 252)
        Me.OknoLog.WordWrap = False
        Me.IndTX.BackColor = System.Drawing.SystemColors.Control
        Me.IndTX.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.IndTX.Location = New System.Drawing.Point(0, 0)
        Me.IndTX.Size = New System.Drawing.Size(17, 16)
        Me.IndTX.Text = "TX"
        Me.IndTX.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.IndRX.BackColor = System.Drawing.SystemColors.Control
        Me.IndRX.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.IndRX.Location = New System.Drawing.Point(17, 0)
        Me.IndRX.Size = New System.Drawing.Size(17, 16)
        Me.IndRX.Text = "RX"
        Me.IndRX.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.OBEXsession.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.OBEXsession.Location = New System.Drawing.Point(34, 1)
        Me.OBEXsession.Size = New System.Drawing.Size(74, 14)
        Me.OBEXsession.Text = "status"
        Me.OBEXsession.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.KnoConnect.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.KnoConnect.Location = New System.Drawing.Point(189, 0)
        Me.KnoConnect.Size = New System.Drawing.Size(51, 18)
        Me.KnoConnect.Text = "Sel.port"
        Me.RXtimer.Interval = 200
        Me.TXtimer.Interval = 200
        Me.TimerActivity.Enabled = True
        Me.TimerActivity.Interval = 1000
        Me.NoRespIndTimer.Interval = 200
        Me.Nomerporta.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Nomerporta.Location = New System.Drawing.Point(107, 0)
        Me.Nomerporta.Size = New System.Drawing.Size(41, 16)
        Me.Nomerporta.Text = "PORT"
        Me.Nomerporta.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Scorporta.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Scorporta.Location = New System.Drawing.Point(143, 0)
        Me.Scorporta.Size = New System.Drawing.Size(49, 16)
        Me.Scorporta.Text = "SPD"
        Me.Scorporta.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClientSize = New System.Drawing.Size(240, 270)
        Me.Controls.Add(Me.OBEXsession)
        Me.Controls.Add(Me.KnoConnect)
        Me.Controls.Add(Me.Scorporta)
        Me.Controls.Add(Me.Nomerporta)
        Me.Controls.Add(Me.IndRX)
        Me.Controls.Add(Me.IndTX)
        Me.Controls.Add(Me.OknoLog)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.OscilinkMenu
        Me.Text = "WELVOVIA connection setup"

    End Sub

End Class
