Imports OscilinkCE

''' <summary>The link library's setup window (LinkWin) and the USB1 link through the CP210x driver.</summary>
<Collection("UI")>
Public Class LinkSetupTests

    ''' <summary>
    ''' The setup window belongs to the link object and is read from its private field _linkwiF, so
    ''' the tests drive the same window the link object shows.
    ''' </summary>
    Private Shared Function LinkWindow(ByVal w As mainwin) As LinkWin
        Return Field(Of LinkWin)(w.ObexLinkDLL1, "_linkwiF")
    End Function

    ''' <summary>
    ''' Port 2 cannot be opened: its message goes to the answerer, Connect is disabled and the port
    ''' is not stored. Port 1 then opens, enables Connect and is saved as "1".
    ''' </summary>
    <Fact>
    Public Sub PortThatCannotOpenDisablesConnectAndOneThatOpensIsStored()
        FreshSettings()
        Using device As New DeviceLink(), answers As New DialogAnswerer(DialogResult.OK), w As New mainwin
            w.Show()
            Dim link As LinkWin = LinkWindow(w)
            link.Comport2.PerformClick()
            Assert.NotEmpty(answers.Texts) ' "Port 2 unaccessible!"
            Assert.False(link.KnoConnect.Enabled)
            Assert.NotEqual("2", GetSetting(RegistryFolder, "Link", "ComPort", ""))
            link.Comport1.PerformClick()
            Assert.True(link.KnoConnect.Enabled)
            Assert.Equal("1", GetSetting(RegistryFolder, "Link", "ComPort", ""))
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The speed is changed inside a running session. The cleared version box must refill at 38400
    ''' to show the device still answers at the new speed, and clicking LinkControl then ends the
    ''' session.
    ''' </summary>
    <Fact>
    Public Sub SpeedChosenWhileConnectedSwitchesAndTheSessionStillAnswers()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            Connect(w)
            Dim link As LinkWin = LinkWindow(w)
            ' Start 9600 is on by default: the session began at 9600 and moved to the saved 115200.
            Assert.Equal("115200", link.Scorporta.Text)
            link.SpeedList3.PerformClick()
            Assert.True(WaitFor(Function() link.Scorporta.Text = "38400", 5000), "the port did not move to 38400")
            ' The box is cleared first, so only a new answer can satisfy the wait.
            w.DevProperty_VSW.Text = ""
            w.ObexLinkDLL1.GetPropertyFromScope("VSW")
            Assert.True(WaitFor(Function() w.DevProperty_VSW.Text = "1.30", 5000), "no answer at the new speed")
            w.LinkControl.PerformClick()
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' With the checksum option on and packet bodies shown in the log, a sent line must start with
    ''' "&gt;" and end in B0 followed by one hex byte.
    ''' </summary>
    <Fact>
    Public Sub CheckSumOptionIsSavedAndPutsB0OnTheWire()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            Dim link As LinkWin = LinkWindow(w)
            link.EnCheckSymObex.PerformClick()
            Assert.Equal("True", GetSetting(RegistryFolder, "Link", "CheckSymOBEX", ""))
            link.MenuLogView.PerformClick() : link.ShowPacketBody.PerformClick()
            ' The stand-in answers a bad checksum with an error, so the session only gets ready when
            ' the sums are right.
            Connect(w)
            Assert.Matches("(?m)^>.* B0 [0-9A-F]{2}\r?$", link.OknoLog.Text)
            w.LinkControl.PerformClick()
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AcquisitionAnswersAreLoggedOnlyWithShowAcquisitions()
        ' A 40-byte answer with only its first ten bytes set is enough for the log to treat it as
        ' an acquisition.
        Using link As New LinkWin
            ' A0, length 40, name header 72 00 04 "D", then the 49 header of the frame.
            Dim answer() As Byte = New Byte(39) {}
            Array.Copy(New Byte() {&HA0, 0, 40, &H72, 0, 4, &H44, &H49, 0, 33}, answer, 10)
            link.AddToLog("<", answer)
            ' Without ShowAcqPackets, the acquisition answer is left out of the log entirely.
            Assert.Equal("", link.OknoLog.Text)
            link.ShowAcqPackets.PerformClick()
            link.AddToLog("<", answer)
            Assert.StartsWith("<S D", link.OknoLog.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The restored "1 min" timeout must mark its menu item. The last activity is then set two
    ''' minutes back and the timer given 2.5 s; with no session running, no box may open.
    ''' </summary>
    <Fact>
    Public Sub SavedAutoDisConnectIsMarkedAndEndsNothingWithoutASession()
        FreshSettings()
        SaveSetting(RegistryFolder, "Link", "AutoDisConnect", "1 min")
        Using answers As New DialogAnswerer(DialogResult.OK)
            Dim obex As New ClassOBEX
            Dim link As LinkWin = Field(Of LinkWin)(obex, "_linkwiF")
            obex.WinVisible = True
            Assert.True(link.AutoDisConnectTimeout1.Checked)
            ' The restored minute has long passed, but with no session there is nothing to end.
            common.LastActivityTime = Environment.TickCount - 120000
            WaitFor(Function() False, 2500)
            ' The timer and the shared interval are turned off so the timeout cannot reach a later
            ' test.
            link.TimerActivity.Enabled = False : common.AutoDisconnectInterval = 0
            Assert.Empty(Application.OpenForms.OfType(Of OscilinkCE.InfoBoxOkno))
            link.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Choosing USB1 stores port 101. The connection must then name USB1 and deliver an acquisition
    ''' longer than eight bytes within 10 s.
    ''' </summary>
    <Fact>
    Public Sub Usb1ConnectsAndAcquiresThroughTheCp210xDriver()
        FreshSettings()
        Using device As New DeviceLink(), usb As New DeviceLink("USB1"), w As New mainwin
            w.Show()
            Dim link As LinkWin = LinkWindow(w)
            link.USBport1.PerformClick()
            Assert.Equal("101", GetSetting(RegistryFolder, "Link", "ComPort", ""))
            Connect(w)
            Assert.Equal("USB1", link.Nomerporta.Text)
            Assert.True(WaitFor(Function() Field(Of Byte())(w, "lastsampledata").Length > 8, 10000), "no acquisition arrived")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

End Class
