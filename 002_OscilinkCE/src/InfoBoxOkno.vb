''' <summary>
''' An information window that closes itself after a countdown, when its button is clicked or when
''' any key is pressed. It can record a per-title flag that makes InfoBox skip later boxes with that
''' title, and its controls are rescaled from a 96 DPI layout when it is built.
''' </summary>
Public Class InfoBoxOkno
	Public Sub New()
		MyBase.New()
        InitializeComponent()
        ' LastDPI already holds 96 here, because field initializers run after MyBase.New and
        ' before the rest of the constructor.
        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
	End Sub
    Dim LastDPI As Integer = 96

    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click

        If Len(Title) > 0 Then
            registryuni.SaveSetting(registryuni.RegistryFolder, "HideInfoWin", Title, Check1.Checked)
        End If
    End Sub
    Public Title As String
    Private Sub InfoBoxOkno_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = AnyBox.DefaultCaption
        ' Each timer tick lowers the count before showing it, so the button reads OK=10 on the
        ' first tick and the window disposes itself on the eleventh.
        Counter = 11
    End Sub
    Private Sub Knopka_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Knopka.Click
        Timer1.Enabled = False
        Me.Dispose()
    End Sub
    Dim Counter As Integer
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Counter = Counter - 1
        Knopka.Text = "OK=" & Format(Counter, "")
        If Counter = 0 Then
            Timer1.Enabled = False
            Me.Dispose()
        End If
    End Sub
    Private Sub InfoBoxOkno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        Me.Close()
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
