<Collection("UI")>
Public Class LinkTests

    <Fact>
    Public Sub ConnectReadsTheDeviceAndDisconnectEndsTheSession()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.KeyConnect.PerformClick()
            ' The connect key gives way to Start once all seven clock and timing properties arrived.
            Assert.True(WaitFor(Function() Not w.KeyConnect.Visible, 15000), "the session never became ready")
            Assert.Equal("1.30", w.DevProperty_VSW.Text)
            Assert.Equal("Stand-in oscilloscope", w.DevProperty_VNM.Text)
            Assert.Equal("Disconnect", w.LinkControl.Text)
            w.LinkControl.PerformClick()
            Assert.True(WaitFor(Function() Not w.KeyStart.Enabled, 10000), "Disconnect did not end the session")
            w.Close()
        End Using
    End Sub

End Class
