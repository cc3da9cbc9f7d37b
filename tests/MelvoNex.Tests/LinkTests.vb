''' <summary>
''' Connects the main window to a device link, or to a port that is silent or missing, and checks
''' what the user sees. On success the device property boxes fill and the link key reads Disconnect.
''' With Auto Connect on, Exit after a disconnect must not start a new session. A port that stays
''' silent or cannot be opened is reported in a box whose Yes opens the port setup window, while No
''' ends the question at once. Each test begins with FreshSettings, and the UI collection keeps
''' these tests from running in parallel with the other window tests.
''' </summary>
<Collection("UI")>
Public Class LinkTests

    <Fact>
    Public Sub ConnectReadsTheDeviceAndDisconnectEndsTheSession()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            ' The connect key gives way to Start once all seven clock and timing properties arrived.
            Connect(w)
            Assert.Equal("1.30", w.DevProperty_VSW.Text)
            Assert.Equal("Stand-in oscilloscope", w.DevProperty_VNM.Text)
            Assert.NotEqual("", w.DevProperty_VSN.Text)
            Assert.NotEqual("", w.DevClockMCUmin.Text)
            Assert.NotEqual("", w.DevClockMCUmax.Text)
            Assert.Equal("Disconnect", w.LinkControl.Text)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExitWithAutoConnectOnStartsNoSession()
        FreshSettings()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Link", "AutoConnect", "True")
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            ' Auto Connect counts as done once the connect key is hidden.
            Assert.True(WaitFor(Function() Not w.KeyConnect.Visible, 15000), "Auto Connect did not connect")
            Disconnect(w)
            Threading.Thread.Sleep(1100) ' Auto Connect tries at most once a second
            w.MenuExit.PerformClick()
            ' WaitFor must return false, meaning the link key never shows Disconnect in the 3 s
            ' after Exit.
            Assert.False(WaitFor(Function() w.LinkControl.Text = "Disconnect", 3000), "closing started a session")
        End Using
    End Sub

    <Fact>
    Public Sub SilentPortSaysNoAnswerAndOffersThePortSetup()
        FreshSettings()
        ' The port never answers. With Yes, the link window must appear again after a "No answer"
        ' box, and no session may remain.
        Using silent As New DeviceLink("COM1", "sleep 600"), w As New mainwin, answers As New DialogAnswerer(DialogResult.Yes)
            w.Show()
            ' Hidden with the log on, by its Hide menu: it then counts as closed, so the user is told.
            Dim link As OscilinkCE.LinkWin = Field(Of OscilinkCE.LinkWin)(w.ObexLinkDLL1, "_linkwiF")
            link.MenuLogView.PerformClick() : link.HideThisWin.PerformClick()
            w.KeyConnect.PerformClick()
            Assert.True(WaitFor(Function() link.Visible, 15000), "the link window was not opened")
            Assert.Contains(answers.Texts, Function(t) t.StartsWith("No answer"))
            Assert.False(w.ObexLinkDLL1.IsSessionInProgress)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MissingPortSaysSoAndOffersThePortSetup()
        FreshSettings()
        ' No device link is open, so the port is missing from the start and the window reports
        ' this once as it opens.
        Using answers As New DialogAnswerer(DialogResult.Yes), w As New mainwin
            w.Show()
            Assert.NotEmpty(answers.Texts) ' the "Port unavaliable" box
            w.ObexLinkDLL1.WinVisible = False
            w.KeyConnect.PerformClick()
            Assert.True(WaitFor(Function() w.ObexLinkDLL1.WinVisible, 10000), "the link window was not opened")
            Assert.Contains(answers.Texts, Function(t) t.StartsWith("Port unaccessible"))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnsweringNoLeavesThePortSetupClosedAtOnce()
        FreshSettings()
        Using answers As New DialogAnswerer(DialogResult.No), w As New mainwin
            w.Show()
            w.ObexLinkDLL1.WinVisible = False
            Dim started As Integer = Environment.TickCount
            w.KeyConnect.PerformClick()
            ' Finishing in under 5 s shows that No closed the question at once instead of waiting
            ' out its timeout.
            Assert.True(Environment.TickCount - started < 5000, "the question waited for its timeout")
            Assert.False(w.ObexLinkDLL1.WinVisible)
            w.Close()
        End Using
    End Sub

End Class
