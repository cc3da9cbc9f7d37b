' Splash window that lays its controls out by fractions of the client height on load and animates
' a "Loading" label on each timer tick, at an interval the creator supplies. KillMe has an
' event-handler signature so it can be wired to an event that ends the splash.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class IntroWin

    ''' <summary>
    ''' Reference DPI passed to AdjustAllControls as the DPI the layout was designed for.
    ''' </summary>
    Dim LastDPI As Int32 = 96
    Dim timerInterval_ms As Int32
    Private numUpdates As Int32

    Public Sub New(ByVal timerInterval As Int32)
        MyBase.New()

        timerInterval_ms = timerInterval
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Timer1.Interval = timerInterval_ms

        Dim temp, temp2 As String
        ' Str pads positive numbers with a leading space, so this reads like " 120     96".
        temp = Str(DpiHelper.SystemDPI) & "    " & Str(LastDPI)
        temp2 = "test intro"
        AnyBox.InfoBox(temp, temp2)

        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub SplashForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Rows sit at eighths of the client height; at height 400 they land at 50, 150, 200, 250
        ' and 350.
        PictureBox1.Top = ClientSize.Height \ 8
        PictureBox1.Left = (ClientSize.Width - PictureBox1.Width) \ 2
        Label2.Top = ClientSize.Height * 3 \ 8
        Label1.Top = ClientSize.Height * 4 \ 8
        Label3.Top = ClientSize.Height * 5 \ 8
        InfoLabel.Top = ClientSize.Height * 7 \ 8
    End Sub

    Public Sub KillMe(ByVal o As System.Object, ByVal e As System.EventArgs)
        'Calls the standard "unload the form" method
        Timer1.Dispose()
        Me.Close()
    End Sub

    Protected Sub Draw(ByVal state As [Object])
        numUpdates += 1
        InfoLabel.Text = "Loading" & StrDup(numUpdates Mod 12, ".")

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        numUpdates += 1
        ' Mod 12 cycles the dots from 0 to 11, so every twelfth tick shows none.
        InfoLabel.Text = "Loading" & StrDup(numUpdates Mod 12, ".")
    End Sub

End Class
