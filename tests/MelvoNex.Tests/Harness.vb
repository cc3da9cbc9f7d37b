Imports System.IO
Imports System.Reflection

''' <summary>
''' Test helpers: a fresh settings folder, the device stand-in behind a pseudo-terminal, modal
''' dialogs answered, and mainwin's private members reached the way its own handlers do.
''' </summary>
Public Module Harness
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static

    Public Function Field(Of T)(ByVal target As Object, ByVal name As String) As T
        Return CType(target.GetType().GetField(name, Flags).GetValue(target), T)
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    ''' <summary>Points the registry stand-in at a new empty folder.</summary>
    Public Function FreshSettings() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "melvonex-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("MELVONEX_REGISTRY", dir)
        ' The packet a closed window left beside the program would be drawn at the next start.
        File.Delete(Path.Combine(Path.GetDirectoryName(New Uri(GetType(mainwin).Assembly.CodeBase).LocalPath), "default.osc"))
        Return dir
    End Function

    Public Function StubsBin() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "stubs", "bin", "device", "Device.exe"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return Path.Combine(dir, "stubs", "bin")
    End Function

    ''' <summary>Shows the window and connects; the connect key gives way to Start once the session is ready.</summary>
    Public Sub Connect(ByVal w As mainwin)
        w.Show()
        w.KeyConnect.PerformClick()
        Assert.True(WaitFor(Function() Not w.KeyConnect.Visible, 15000), "the session never became ready")
    End Sub

    Public Sub Disconnect(ByVal w As mainwin)
        w.LinkControl.PerformClick()
        Assert.True(WaitFor(Function() Not w.KeyStart.Enabled, 10000), "Disconnect did not end the session")
    End Sub

    ''' <summary>Pumps messages until the condition holds or the time runs out.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 10000) As Boolean
        Dim until As Integer = Environment.TickCount + ms
        Do Until condition()
            If Environment.TickCount > until Then Return False
            Application.DoEvents() : Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Answers every modal dialog that opens on this thread with the given result and collects its
    ''' text, until disposed.
    ''' </summary>
    Public Class DialogAnswerer
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}
        Private ReadOnly Answer As DialogResult
        Public Sub New(ByVal answer As DialogResult)
            Me.Answer = answer
        End Sub
        Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.Modal Then
                    Texts.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)) & " " & f.Text)
                    f.DialogResult = Answer
                ElseIf TypeOf f Is YesOlvNoDialog AndAlso f.Visible Then
                    ' The program's own question box polls for its answer instead of being modal.
                    Dim q As YesOlvNoDialog = CType(f, YesOlvNoDialog)
                    Texts.Add(q.TextOkno.Text)
                    If Answer = DialogResult.Yes Then q.KnopkaYes.PerformClick() Else q.NoButton.PerformClick()
                End If
            Next
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' The device stand-in joined by socat to a pseudo-terminal named linkName in the current
    ''' folder, which is where SerialPort opens "COM1".
    ''' </summary>
    Public Class DeviceLink
        Implements IDisposable
        Private ReadOnly Socat As Process
        Public ReadOnly LinkPath As String
        ''' <param name="program">What answers on the line instead of the device, e.g. a silent one.</param>
        Public Sub New(Optional ByVal linkName As String = "COM1", Optional ByVal program As String = Nothing)
            LinkPath = Path.Combine(Directory.GetCurrentDirectory(), linkName)
            If program Is Nothing Then program = "mono " & Path.Combine(StubsBin(), "device", "Device.exe")
            File.Delete(LinkPath) ' a link left by a socat that could not clean up
            Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & LinkPath & " ""EXEC:" & program & """") With {.UseShellExecute = False})
            If Not WaitFor(Function() File.Exists(LinkPath), 10000) Then Throw New InvalidOperationException("no " & LinkPath)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            ' SIGTERM lets socat remove its link.
            If Not Socat.HasExited Then Process.Start("kill", Socat.Id.ToString()).WaitForExit()
            Socat.WaitForExit(5000)
            WaitFor(Function() Not File.Exists(LinkPath), 5000)
        End Sub
    End Class
End Module
