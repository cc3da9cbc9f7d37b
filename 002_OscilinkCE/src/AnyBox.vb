Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Module AnyBox
    Public DefaultCaption As String = "WELVOVIA"
    Public UserAnswer As MsgBoxResult

    Public Sub NotOnline()
        Dim soob As String
        soob = "You are must connect first!"
        InfoBox(soob, DefaultCaption)
    End Sub
    Public Sub InfoBox(ByRef soob As String, ByRef title As String)
        Dim InfoBoxOkno As New InfoBoxOkno
        ' The default caption gets no checkbox and cannot be hidden for good.
        If title = DefaultCaption Then
            InfoBoxOkno.Check1.Visible = False
        Else
            If Len(title) > 0 Then
                ' A stored True for this title skips the box; Title is set so Check1 can store
                ' that flag.
                If registryuni.BoolFromReg(registryuni.GetSetting(RegistryFolder, "HideInfoWin", title, "False")) Then Exit Sub
                InfoBoxOkno.Title = title
            End If
        End If
        InfoBoxOkno.TextOkno.Text = soob
        InfoBoxOkno.Show()
        InfoBoxOkno.BringToFront()
        InfoBoxOkno.Focus()

    End Sub

    Public Function YesOlvNoBox(ByRef soob As String, ByRef regKey As String) As MsgBoxResult
        Dim YesOlvNoCOM As New YesOlvNoDialog
        Dim I As Integer
        If Len(regKey) > 0 Then
            ' Only a remembered Yes skips the question; a missing key reads as No and the dialog
            ' is shown.
            If CInt(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.No))) = MsgBoxResult.Yes Then
                YesOlvNoBox = CType(MsgBoxResult.Yes, MsgBoxResult)
                Exit Function
            Else
                YesOlvNoCOM.zTag = regKey
            End If
        End If
        ' Cleared so an answer left from an earlier dialog is not taken as this one's.
        UserAnswer = 0
        YesOlvNoCOM.Show()
        YesOlvNoCOM.TextOkno.Text = soob
        ' With no answer after 200 polls, the dialog is closed and the answer is No, as at the
        ' dialog's own timeout.
        For I = 1 To 200
            If UserAnswer = MsgBoxResult.No Then
                YesOlvNoBox = CType(MsgBoxResult.No, MsgBoxResult)
                Exit Function
            ElseIf UserAnswer = MsgBoxResult.Yes Then
                YesOlvNoBox = CType(MsgBoxResult.Yes, MsgBoxResult)
                Exit Function
            End If
            Delay(100)
        Next I
        YesOlvNoCOM.Dispose() : YesOlvNoBox = MsgBoxResult.No
    End Function

    Public Function YesNoOlvNothBox(ByRef soob As String, ByRef regKey As String) As MsgBoxResult
        Dim YesNoOlvNothCOM As New YesNoOlvNeverDialog
        Dim I As Integer
        If Len(regKey) > 0 Then
            ' Opposite defaults make a missing key match neither test, so the dialog is shown; a
            ' stored 7 returns No, 6 returns Yes.
            If Val(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.Yes))) = MsgBoxResult.No Then
                YesNoOlvNothBox = CType(MsgBoxResult.No, MsgBoxResult)
                Exit Function
            ElseIf Val(registryuni.GetSetting(RegistryFolder, "HideQuestWin", regKey, CStr(MsgBoxResult.No))) = MsgBoxResult.Yes Then
                YesNoOlvNothBox = CType(MsgBoxResult.Yes, MsgBoxResult)
                Exit Function
            Else
                YesNoOlvNothCOM.zTag = regKey
            End If
        End If
        UserAnswer = 0
        YesNoOlvNothCOM.Show()
        YesNoOlvNothCOM.TextOkno.Text = soob
        For I = 1 To 200
            If UserAnswer = MsgBoxResult.No Then
                YesNoOlvNothBox = CType(MsgBoxResult.No, MsgBoxResult)
                Exit Function
            ElseIf UserAnswer = MsgBoxResult.Yes Then
                YesNoOlvNothBox = CType(MsgBoxResult.Yes, MsgBoxResult)
                Exit Function
            End If
            Delay(100)
        Next I
        YesNoOlvNothCOM.Dispose() : YesNoOlvNothBox = MsgBoxResult.No
    End Function
End Module
