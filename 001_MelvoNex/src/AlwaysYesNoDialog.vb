' Shows a question whose outcome is written to AnyBox.UserAnswer. Yes and Always set it to Yes,
' and Always also saves Yes in the registry under zTag. No and the timer only dispose the form,
' and the Closed handler turns any answer other than Yes into No.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic
Public Class AlwaysYesNoDialog


    Public zTag As String

    Dim LastDPI As Integer = 96

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This runs after InitializeComponent so that the controls exist before DpiHelper resizes
        ' them from LastDPI to the system DPI.
        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
    End Sub

    Private Sub AlwaysYesNoDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = AnyBox.DefaultCaption
        Me.Show()
    End Sub
    Private Sub NoButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoButton.Click
        Dispose()
    End Sub
    Private Sub AlwaysButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AlwaysButton.Click
        AnyBox.UserAnswer = MsgBoxResult.Yes
        ' Len of Nothing is 0, so with no tag nothing is saved.
        If Len(zTag) > 0 Then registryuni.SaveSetting(registryuni.RegistryFolder, "HideQuestWin", zTag, MsgBoxResult.Yes)

        Dispose()
    End Sub
    Private Sub KnopkaYes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnopkaYes.Click
        AnyBox.UserAnswer = MsgBoxResult.Yes
        Dispose()
    End Sub
    ''' <summary>
    ''' A timeout closes the form without setting UserAnswer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dispose()
    End Sub

    Private Sub AlwaysYesNoDialog_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' A non-Yes value left over from an earlier question also becomes No here.
        If AnyBox.UserAnswer <> MsgBoxResult.Yes Then AnyBox.UserAnswer = MsgBoxResult.No
    End Sub
End Class
