Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic
''' <summary>
''' Same as AlwaysYesNoDialog plus a Never button. It also closes itself after 20000 ms.
''' </summary>
Public Class FourChoiceDialog


    Public zTag As String

    Dim LastDPI As Integer = 96

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' LastDPI starts at 96 and is passed with the system DPI to rescale the designer sizes.
        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
    End Sub

    Private Sub FourChoiceDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = AnyBox.DefaultCaption
        Me.Show()
    End Sub
    Private Sub NoButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoButton.Click
        Dispose()
    End Sub
    Private Sub KnopkaNoth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnopkaNoth.Click
        ' No is saved only when zTag is non-empty, since Len of Nothing is 0. UserAnswer is left
        ' for the Closed handler to turn into No.
        If Len(zTag) > 0 Then registryuni.SaveSetting(registryuni.RegistryFolder, "HideQuestWin", zTag, MsgBoxResult.No)

        Dispose()
    End Sub
    Private Sub AlwaysButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AlwaysButton.Click
        AnyBox.UserAnswer = MsgBoxResult.Yes
        ' Saving is skipped when zTag is Nothing or empty.
        If Len(zTag) > 0 Then registryuni.SaveSetting(registryuni.RegistryFolder, "HideQuestWin", zTag, MsgBoxResult.Yes)

        Dispose()
    End Sub
    Private Sub KnopkaYes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnopkaYes.Click
        AnyBox.UserAnswer = MsgBoxResult.Yes
        Dispose()
    End Sub
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dispose()
    End Sub

    Private Sub FourChoiceDialog_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' Timeout, No and Never all end here as No, because none of them sets Yes.
        If AnyBox.UserAnswer <> MsgBoxResult.Yes Then AnyBox.UserAnswer = MsgBoxResult.No
    End Sub
End Class
