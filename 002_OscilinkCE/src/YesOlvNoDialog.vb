' Dialog whose buttons set UserAnswer before Dispose: KnopkaYes and Always give Yes, NoButton
' gives No, and Always also stores Yes under HideQuestWin keyed by zTag when the tag is non-empty.
' The timer disposes without an answer, and the Closed handler turns any answer other than Yes
' into No.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Public Class YesOlvNoDialog

    Private LastDPI As Integer = 96

    ''' <summary>
    ''' Registry value name under HideQuestWin; with Nothing or an empty tag the Always choice is
    ''' not remembered.
    ''' </summary>
    Public zTag As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        DpiHelper.AdjustAllControls(Me, DpiHelper.SystemDPI, LastDPI)
    End Sub

    Private Sub YesOlvNoDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = DefaultCaption
        Me.Show()
    End Sub
    Private Sub NoButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoButton.Click
        ' Dispose raises no Closed under Mono, so the answer is set here as Yes and Always do.
        UserAnswer = MsgBoxResult.No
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
        ' UserAnswer is not set here, so a timeout keeps its earlier value unless Closed runs.
        Me.Dispose()
    End Sub
    Private Sub YesOlvNoDialog_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        If UserAnswer <> MsgBoxResult.Yes Then
            UserAnswer = MsgBoxResult.No
        End If
    End Sub
End Class
