' Dialog whose buttons and timer each end with Dispose: KnopkaYes and Always set UserAnswer to
' Yes, Always also stores Yes under HideQuestWin keyed by zTag, and KnopkaNoth stores No there.
' NoButton, KnopkaNoth and the timer leave UserAnswer unchanged. When the form closes, the Closed
' handler turns any answer other than Yes into No.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Public Class YesNoOlvNeverDialog

    Private LastDPI As Integer = 96

    ''' <summary>
    ''' Registry value name under HideQuestWin; Len gives 0 for both Nothing and an empty tag, so
    ''' either skips saving.
    ''' </summary>
    Public zTag As String

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()

        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
    End Sub

    Private Sub YesNoOlvNeverDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = DefaultCaption
        Me.Show()
    End Sub
    Private Sub NoButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoButton.Click
        Me.Dispose()
    End Sub
    Private Sub KnopkaNoth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnopkaNoth.Click
        If Len(zTag) > 0 Then
            ' Option Strict Off lets the enum pass as the String argument, so its number is stored
            ' as text.
            SaveSetting(RegistryFolder, "HideQuestWin", zTag, MsgBoxResult.No)
        End If
        Me.Dispose()
    End Sub
    Private Sub AlwaysButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AlwaysButton.Click
        UserAnswer = MsgBoxResult.Yes
        If Len(zTag) > 0 Then
            SaveSetting(RegistryFolder, "HideQuestWin", zTag, MsgBoxResult.Yes)
        End If
        Me.Dispose()
    End Sub
    Private Sub KnopkaYes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KnopkaYes.Click
        UserAnswer = MsgBoxResult.Yes
        Me.Dispose()
    End Sub
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		Me.Dispose()
	End Sub

    Private Sub YesNoOlvNeverDialog_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        If UserAnswer <> MsgBoxResult.Yes Then
            UserAnswer = MsgBoxResult.No
        End If
    End Sub
End Class
