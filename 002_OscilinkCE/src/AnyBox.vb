' Shows information boxes and yes/no questions for the rest of the program, and lets the user
' suppress each one through flags kept under the HideInfoWin and HideQuestWin registry sections.
' InfoBox opens a non-modal window and returns at once. The two question functions open a dialog,
' then poll the shared UserAnswer field until it holds Yes or No or the polls run out; nothing in
' this module sets that field.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Module AnyBox
    Public DefaultCaption As String = "WELVOVIA"
    Public UserAnswer As MsgBoxResult

    Public Sub NotOnline()
        InfoBox("You are must connect first!", DefaultCaption)
    End Sub
    Public Sub InfoBox(ByRef message As String, ByRef title As String)
        Dim Box As New InfoBoxOkno
        ' A box with the default caption has no key to store a hide flag under, so its checkbox is
        ' hidden. Any other non-empty title is first checked against its stored flag, and when the
        ' flag is set nothing is shown.
        If title = DefaultCaption Then
            Box.Check1.Visible = False
        Else
            If Len(title) > 0 Then
                If registryuni.BoolFromReg(registryuni.GetSetting(RegistryFolder, "HideInfoWin", title, "False")) Then Exit Sub
                Box.Title = title
            End If
        End If
        Box.TextOkno.Text = message
        Box.Show()
        Box.BringToFront()
        Box.Focus()

    End Sub

    Public Function YesOlvNoBox(ByRef message As String, ByRef regKey As String) As MsgBoxResult
        Dim Dialog As New YesOlvNoDialog
        Dim I As Integer
        If Len(regKey) > 0 Then
            ' A stored Yes answers at once without showing a dialog; otherwise the key is handed
            ' to the dialog as zTag.
            If CInt(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.No))) = MsgBoxResult.Yes Then
                YesOlvNoBox = MsgBoxResult.Yes
                Exit Function
            Else
                Dialog.zTag = regKey
            End If
        End If
        ' Cleared so that an answer left over from an earlier prompt cannot end the loop before
        ' the user replies.
        UserAnswer = 0
        Dialog.Show()
        Dialog.TextOkno.Text = message
        ' With no answer after 200 polls, the dialog is closed and the answer is No, as at the
        ' dialog's own timeout.
        For I = 1 To 200
            If UserAnswer = MsgBoxResult.No Then
                YesOlvNoBox = MsgBoxResult.No
                Exit Function
            ElseIf UserAnswer = MsgBoxResult.Yes Then
                YesOlvNoBox = MsgBoxResult.Yes
                Exit Function
            End If
            Delay(100)
        Next I
        Dialog.Dispose() : YesOlvNoBox = MsgBoxResult.No
    End Function

    Public Function YesNoOlvNothBox(ByRef message As String, ByRef regKey As String) As MsgBoxResult
        Dim Dialog As New YesNoOlvNeverDialog
        Dim I As Integer
        If Len(regKey) > 0 Then
            ' Two reads with opposite defaults tell a stored answer from none. With nothing
            ' stored, the first read yields Yes and the second yields No, so neither matches and
            ' the dialog is shown.
            If Val(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.Yes))) = MsgBoxResult.No Then
                YesNoOlvNothBox = MsgBoxResult.No
                Exit Function
            ElseIf Val(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.No))) = MsgBoxResult.Yes Then
                YesNoOlvNothBox = MsgBoxResult.Yes
                Exit Function
            Else
                Dialog.zTag = regKey
            End If
        End If
        UserAnswer = 0
        Dialog.Show()
        Dialog.TextOkno.Text = message
        For I = 1 To 200
            If UserAnswer = MsgBoxResult.No Then
                YesNoOlvNothBox = MsgBoxResult.No
                Exit Function
            ElseIf UserAnswer = MsgBoxResult.Yes Then
                YesNoOlvNothBox = MsgBoxResult.Yes
                Exit Function
            End If
            Delay(100)
        Next I
        Dialog.Dispose() : YesNoOlvNothBox = MsgBoxResult.No
    End Function
End Module
