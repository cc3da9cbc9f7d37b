Imports System.IO

<Collection("UI")>
Public Class RecorderTests

    ''' <summary>
    ''' Answers as a user does, until disposed: Yes to a question box, whose text it keeps, and in
    ''' a modal file dialog types the name into the file name box and presses Save or Open.
    ''' </summary>
    Private Class UserAnswers
        Implements IDisposable
        ''' <summary>
        ''' Holds the text of each answered question box, joined from all of its controls.
        ''' </summary>
        Public ReadOnly Questions As New List(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread. It also fires while a modal dialog runs
        ''' its own message loop, which is when the answers are needed.
        ''' </summary>
        Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}
        Private ReadOnly Name As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        ''' <summary>
        ''' Lists every control under c depth-first, each child followed by all of its own
        ''' descendants.
        ''' </summary>
        Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
        End Function
        ''' <summary>
        ''' Every 50 ms each open form is checked. A modal form is treated as the file dialog, and a
        ''' visible non-modal form with a Yes button is treated as a question box.
        ''' </summary>
        Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
            ' The form list is copied first, because pressing a button can close a form while the
            ' loop runs.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                Dim yes As Button = All(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Yes")
                If f.Modal Then
                    ' The file name box is found by its current text ending in ".osc", and it is
                    ' given the name passed to the constructor.
                    All(f).OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".osc")).Text = Name
                    ' Ampersands are removed so that a mnemonic caption such as "&Save" still
                    ' matches.
                    All(f).OfType(Of Button).First(Function(b) {"Save", "Open"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                ElseIf yes IsNot Nothing AndAlso f.Visible Then
                    ' The question's words are kept from every control's text before Yes closes
                    ' the box.
                    Questions.Add(String.Join(" ", All(f).Select(Function(c) c.Text)))
                    yes.PerformClick()
                End If
            Next
        End Sub
        ''' <summary>
        ''' Only the ticker is stopped, so Questions can still be read after Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Connects, opens the recorder panel and returns the same window, so the call can stand as the
    ''' Using variable.
    ''' </summary>
    Private Shared Function Connected(ByVal w As mainwin) As mainwin
        Connect(w)
        w.RecorderSW.PerformClick()
        Return w
    End Function

    ''' <summary>Rec until count frames are in memory, then Stop.</summary>
    Private Shared Sub RecordFrames(ByVal w As mainwin, ByVal count As Integer)
        w.KeyRec.PerformClick()
        ' The wait fails the test if FrameQTY has not reached count within 10 s.
        Assert.True(WaitFor(Function() Field(Of Integer)(w, "FrameQTY") >= count, 10000), "no frame was recorded")
        w.KeyStop.PerformClick()
    End Sub

    ''' <summary>
    ''' Flattens the display image row by row into ARGB values. Index i is pixel (i Mod Width, i \
    ''' Width), so with a width of 400, i = 401 is (1, 1).
    ''' </summary>
    Private Shared Function Pixels(ByVal w As mainwin) As Integer()
        Dim bmp As Drawing.Bitmap = CType(w.Display.Image, Drawing.Bitmap)
        Return Enumerable.Range(0, bmp.Width * bmp.Height).Select(Function(i) bmp.GetPixel(i Mod bmp.Width, i \ bmp.Width).ToArgb()).ToArray()
    End Function

    ''' <summary>
    ''' Three frames are recorded, drawn and saved by answering the question on closing. Read back
    ''' from the file, they must give the same count, the same bytes and the same pixels.
    ''' </summary>
    <Fact>
    Public Sub RecordingSavedOnClosingAndOpenedAgainRedrawsTheSameFrames()
        FreshSettings()
        Dim file As String = Path.Combine(Path.GetTempPath(), "melvonex-rec-" & Guid.NewGuid().ToString("N") & ".osc")
        Using device As New DeviceLink(), w As mainwin = Connected(New mainwin)
            ' Rec takes the acquisitions the device sends through HeaderEvent.
            RecordFrames(w, 3)
            ' ToArray copies the outer frame list, so the later comparison is against what was
            ' recorded and not against what RestorePacket puts into the field.
            Dim recorded As Byte()() = Field(Of Byte()())(w, "PacketArray").ToArray()
            ' Each frame's attribute block is expected to be 30 bytes long.
            Assert.Equal(30, Field(Of Byte()())(w, "AttribArray")(0).Length)
            w.KeyRev.PerformClick()
            ' Playing back draws the recording, and these pixels are the reference for the
            ' restored copy.
            Dim drawn As Integer() = Pixels(w)
            ' Closing the recorder asks to save the frames; Yes saves them.
            Using answers As New UserAnswers(file)
                w.CloseKey.PerformClick()
                Assert.Contains(answers.Questions, Function(q) q.Contains("Multiframe file not saved. Save?"))
            End Using
            Disconnect(w)
            w.RecorderSW.PerformClick()
            ' RestorePacket is called directly with the path, so no file dialog is involved in
            ' reading the file back.
            CallPrivate(w, "RestorePacket", file)
            Assert.Equal(recorded.Length, Field(Of Integer)(w, "FrameQTY"))
            Assert.Equal(recorded, Field(Of Byte()())(w, "PacketArray"))
            w.KeyRev.PerformClick()
            Assert.Equal(drawn, Pixels(w))
            w.Close()
        End Using
        ' The temporary file has a fresh Guid in its name so repeated runs never meet an old file,
        ' and it is deleted once the window is gone.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub StepAndPlayStopTheAcquisitionClosingThePanelAndTheMultiKeyTurnItBack()
        FreshSettings()
        Using device As New DeviceLink(), w As mainwin = Connected(New mainwin), answers As New DialogAnswerer(DialogResult.No)
            RecordFrames(w, 2)
            ' Acquiring means the link's automatic commands are on and Start is hidden.
            Dim acquiring As Func(Of Boolean) = Function() w.ObexLinkDLL1.AutoCommandEnable And Not w.KeyStart.Visible
            w.KeyRev.PerformClick()
            Assert.False(acquiring())
            ' The \ key does what clicking Multi does.
            CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.OemPipe))
            Assert.True(acquiring())
            w.LoopedPlay.Checked = True
            w.KeyPlay.PerformClick()
            Assert.False(acquiring())
            ' Closing the panel ends the playback, whose next frame would stop the acquisition again.
            w.CloseKey.PerformClick()
            ' WaitFor must return false, so acquisition has to stay on for the whole 500 ms after
            ' the close.
            Assert.False(WaitFor(Function() Not acquiring(), 500), "the playback went on after the close")
            CallPrivate(w, "mainwin_KeyDown", w, New KeyEventArgs(Keys.OemPipe))
            Assert.False(acquiring())
            ' The second \ stops acquisition again, and this is saved as AutoStart "0".
            Assert.Equal("0", registryuni.GetSetting(registryuni.RegistryFolder, "Mode", "AutoStart", "unset"))
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    ''' <summary>
    ''' An interval of 1 ms is shorter than drawing a frame. Playback must still reach the end and
    ''' clear PlayingInProgress within 10 s.
    ''' </summary>
    <Fact>
    Public Sub AFixedIntervalShorterThanTheDrawingPlaysToTheEnd()
        FreshSettings()
        Using device As New DeviceLink(), w As mainwin = Connected(New mainwin), answers As New DialogAnswerer(DialogResult.No)
            RecordFrames(w, 4)
            w.FrameInterval.Text = "1"
            w.KeyPlay.PerformClick()
            Assert.True(WaitFor(Function() Not Field(Of Boolean)(w, "PlayingInProgress"), 10000), "the playback did not end")
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LiveFramesAfterAPlaybackGetTheLiveScalesBack()
        FreshSettings()
        Using device As New DeviceLink(), w As mainwin = Connected(New mainwin), answers As New DialogAnswerer(DialogResult.No)
            RecordFrames(w, 2)
            ' Frames were recorded at 10 V/div. Three steps down changes the live scale, playback
            ' must show the recorded 10V/, and closing the panel must bring back the live label.
            w.scrollCH1.Value -= 3
            Assert.True(WaitFor(Function() w.Ch1VdivTransparant.Text <> "10V/"), "volts/div did not change")
            Dim live As String = w.Ch1VdivTransparant.Text
            w.KeyRev.PerformClick()
            Assert.Equal("10V/", w.Ch1VdivTransparant.Text)
            w.CloseKey.PerformClick()
            Assert.Equal(live, w.Ch1VdivTransparant.Text)
            Disconnect(w)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileRecordingOpensAgainAndSavesAgain()
        FreshSettings()
        Dim first As String = Path.Combine(Path.GetTempPath(), "melvonex-rec-" & Guid.NewGuid().ToString("N") & ".osc")
        ' Adding ".osc" to the first name keeps the two files distinct.
        Dim second As String = first & ".osc"
        Using device As New DeviceLink(), w As mainwin = Connected(New mainwin)
            Using New UserAnswers(first)
                w.KeyRecFile.PerformClick()
            End Using
            ' The count of frames written to the file is polled until it reaches at least 3.
            Assert.True(WaitFor(Function() Field(Of Integer)(w, "FrameFileQTY") >= 3, 10000), "no frame was written")
            w.KeyStop.PerformClick()
            Disconnect(w)
            CallPrivate(w, "RestorePacket", first)
            ' After reading back, the frame count in memory must equal the count that was written.
            Assert.Equal(Field(Of Integer)(w, "FrameFileQTY"), Field(Of Integer)(w, "FrameQTY"))
            ' Frames written without attributes share the previous frame's, so Save writes them as
            ' they were recorded; only the frame count of the first record differs.
            Using New UserAnswers(second)
                w.KeySave.PerformClick()
            End Using
            ' The first 16 bytes are left out of the comparison.
            Assert.Equal(File.ReadAllBytes(first).Skip(16), File.ReadAllBytes(second).Skip(16))
            w.Close()
        End Using
        File.Delete(first) : File.Delete(second)
    End Sub

    <Fact>
    Public Sub OneFrameSaveOpensAgain()
        FreshSettings()
        Dim bare As String = Path.Combine(Path.GetTempPath(), "melvonex-one-" & Guid.NewGuid().ToString("N") & ".osc")
        ' The packet is 4 header bytes, then 96 sample bytes rising by one every fourth byte: 128,
        ' 128, 128, 128, 129 and so on up to 151.
        Dim packet As Byte() = New Byte() {&H10, 0, 0, 0}.Concat(Enumerable.Range(0, 96).Select(Function(i) CByte(128 + i \ 4))).ToArray()
        ' A header with no attribute block: "welvovia", length 0, then the packet.
        File.WriteAllBytes(bare, Text.Encoding.ASCII.GetBytes("welvovia").Concat({CByte(0)}).Concat(packet).ToArray())
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            w.RecorderSW.PerformClick()
            ' RestorePacket returns whether the file was read, and it must be True here.
            Assert.True(CBool(CallPrivate(w, "RestorePacket", bare)))
            Assert.Equal(packet, Field(Of Byte())(w, "lastsampledata"))
            Using New UserAnswers(bare & ".osc")
                w.KeyFrameSave.PerformClick()
            End Using
            Assert.True(CBool(CallPrivate(w, "RestorePacket", bare & ".osc")))
            Assert.Equal(packet, Field(Of Byte())(w, "lastsampledata"))
            w.Close()
        End Using
        File.Delete(bare) : File.Delete(bare & ".osc")
    End Sub

    <Fact>
    Public Sub AFileThatIsNotOneSaysSo()
        FreshSettings()
        ' One hundred bytes of "A" lack the welvovia header. RestorePacket must return False and
        ' leave a message box open, which is found by its text and closed.
        Dim junk As String = Path.Combine(Path.GetTempPath(), "melvonex-junk-" & Guid.NewGuid().ToString("N") & ".osc")
        File.WriteAllBytes(junk, Enumerable.Repeat(CByte(&H41), 100).ToArray())
        Using device As New DeviceLink(), w As New mainwin
            w.Show()
            Assert.False(CBool(CallPrivate(w, "RestorePacket", junk)))
            Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Controls.Cast(Of Control).Any(Function(c) c.Text = "This is not welvovia file"))
            Assert.NotNull(box)
            box.Close()
            w.Close()
        End Using
        File.Delete(junk)
    End Sub

    ''' <summary>
    ''' Two windows open in turn. Values typed in the first are saved and shown by the second, and
    ''' Reset puts 1 and 0 back in the open panel.
    ''' </summary>
    <Fact>
    Public Sub RecorderSetupIsSavedRestoredAndReset()
        FreshSettings()
        Using device As New DeviceLink()
            Using w As New mainwin
                w.Show()
                w.RecorderSW.PerformClick()
                ' Frame skip is the "Save every ... th" box, the interval the "Interval ... ms" one.
                Assert.Same(w.Label70.Parent, w.FrameSkip.Parent)
                Assert.Same(w.Label72.Parent, w.FrameInterval.Parent)
                w.FrameSkip.Text = "3"
                w.FrameInterval.Text = "200"
                w.Close()
            End Using
            Using w As New mainwin
                w.Show()
                w.RecorderSW.PerformClick()
                Assert.Equal("3", w.FrameSkip.Text)
                Assert.Equal("200", w.FrameInterval.Text)
                ' Reset all setting puts the open panel's defaults back too.
                w.ResetAllSetting.PerformClick()
                Assert.Equal("1", w.FrameSkip.Text)
                Assert.Equal("0", w.FrameInterval.Text)
                w.Close()
            End Using
        End Using
    End Sub

End Class
