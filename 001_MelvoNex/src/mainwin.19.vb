Imports System.IO

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

#Region "File menu, recorder and closing"
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.Close()
    End Sub

    Private Sub mainwin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The last packet goes beside the program, where Form_load restores it from next time.
        If UBound(lastsampledata) >= 0 Then
            Dim myfile2 As New FileStream(Path.Combine(strAppDir, "default.osc"), FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            Dim ZZ() As Byte = ArraySumma(MakeHeader(), lastsampledata)
            myfile2.Write(ZZ, 0, UBound(ZZ) + 1)
            myfile2.Close()
        End If
        ObexLinkDLL1.AutoCommandToScope(False, "", False)
        If Online() Then ObexLinkDLL1.EndSession()
    End Sub

    Private Sub KeyOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyOpen.Click
        RestorePacket(FileOpenDialog("Welvovia data files (*.osc)|*.osc"))
    End Sub

    Private Sub CheckSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSetting.Click
        SetRecorderHeight(CheckSetting.Checked)
    End Sub

    Private Sub Save2jpeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Save2jpeg.Click
        SaveFileDialog.FileName = "display.jpg"
        SaveFileDialog.Filter = "JPEG files (*.jpg)|*.jpg"
        SaveFileDialog.FilterIndex = 1
        If SaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then BitmapBuffer.Save(SaveFileDialog.FileName, Imaging.ImageFormat.Jpeg)
    End Sub

    Private Sub ResetAllSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetAllSetting.Click
        DeleteSettings(RegistryFolder)
        ' As in Form_load, the handlers neither save nor send while the defaults are put back.
        ClickPossible = False
        StartupSetupAll()
        ClickPossible = True
        MakeScreenWithDivXpossibleChange()
        ' The registers that loading leaves alone, as at the start of a session.
        PutGetRegisterO1() : PutGetRegisterM1() : PutGetRegisterS1() : PutGetRegisterRT() : PutGetRegisterAP()
        PutGetRegisterAR() : PutGetRegisterTA() : PutGetRegisterTW() : PutGetRegisterTD() : PutGetRegisterRS()
    End Sub
#End Region

#Region "Display"
    Private Sub BackColorKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackColorKey.Click
        Dim Pick As New ColorDialog With {.Color = DispBackColor}
        If Pick.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        DispBackColor = Pick.Color
        SaveSetting(RegistryFolder, "View", "Color", Color2string(DispBackColor))
        MakeScreen() : DisplaySampleData(lastsampledata)
    End Sub

    Private Sub GridColorKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridColorKey.Click
        Dim Pick As New ColorDialog With {.Color = DispGridColor}
        If Pick.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        DispGridColor = Pick.Color
        SaveSetting(RegistryFolder, "View", "GridColor", Color2string(DispGridColor))
        MakeScreen() : DisplaySampleData(lastsampledata)
    End Sub

    Private Sub LargeDispl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LargeDispl.Click
        MakeScreenWithDivXpossibleChange()
    End Sub
#End Region

End Class
