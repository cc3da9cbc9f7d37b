<Collection("UI")>
Public Class SettingsTests

    Private Shared Function Restarted() As mainwin
        Dim w As New mainwin
        w.Show()
        Return w
    End Function

    <Fact>
    Public Sub ZoomChosenInOneInstanceComesBackInTheNext()
        Dim folder As String = FreshSettings()
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            w.HorZoomButton.PerformClick()
            w.VertZoomButton.PerformClick()
            Assert.Equal("2x", w.HorZoomButton.Text)
            w.Close()
        End Using
        Assert.True(IO.Directory.GetFiles(folder, "*.sz", IO.SearchOption.AllDirectories).Length > 0, "nothing reached the settings folder")
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            Assert.Equal("2x", w.HorZoomButton.Text)
            Assert.Equal("2x", w.VertZoomButton.Text)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OffsetTriggerLevelAndInterpolationPointsComeBack()
        FreshSettings()
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            w.VScroll1.Value = 5000
            CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.Oemcomma))
            w.InterPoint1.SelectedIndex = 2
            w.Close()
        End Using
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            Assert.Equal(5000, w.VScroll1.Value)
            Assert.Equal(131, CInt(w.TrigLev1.Text))
            Assert.Equal("8", CStr(w.InterPoint1.SelectedItem))
            ' The plot routines take the stored value as a power of two.
            Assert.Equal(8.0, 2 ^ CInt(registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "InterpolationPoints", "5")))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InputSetOnTheDeviceComesBackTheSameWay()
        FreshSettings()
        Using device As New DeviceLink(), w As New mainwin
            Connect(w)
            ' The default input is ~AC; one click goes to =DC and the device echoes O1.
            w.Input1.PerformClick()
            Assert.True(WaitFor(Function() registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "CloseInput", "") = "0", 10000), "coupling not saved")
            ' The next click grounds the input.
            w.Input1.PerformClick()
            Assert.True(WaitFor(Function() registryuni.GetSetting(registryuni.RegistryFolder, "Ch1", "GroundInput", "") = "1", 10000), "ground not saved")
            Disconnect(w)
            w.Close()
        End Using
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            Assert.Equal("GND", w.Input1.Text)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PlotStyleKeyAndInvertedBoxTakeEffect()
        FreshSettings()
        registryuni.SaveSetting(registryuni.RegistryFolder, "Plot1", "Pixel", "True")
        registryuni.SaveSetting(registryuni.RegistryFolder, "Plot1", "Line", "False")
        Using answers As New DialogAnswerer(DialogResult.OK), w As mainwin = Restarted()
            ' V steps points, points and lines, lines, points.
            Dim styles As New List(Of String)
            For i As Integer = 1 To 3
                CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.V))
                styles.Add(w.PsetPlot1.Checked & " " & w.LinePlot1.Checked)
            Next
            Assert.Equal({"True True", "False True", "True False"}, styles)
            Assert.Equal("False", registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "Line", ""))
            ' Points, ticked by the rule that keeps one style, is saved too.
            Assert.Equal("True", registryuni.GetSetting(registryuni.RegistryFolder, "Plot1", "Pixel", ""))
            ' Inverted turns the emphasis factors over at once.
            CallPrivate(w.InvertColorIntenc1, "OnClick", EventArgs.Empty)
            Assert.True(Field(Of Integer)(w, "EmphazFactorI") < 0, "Inverted changed nothing")
            w.Close()
        End Using
    End Sub

End Class
