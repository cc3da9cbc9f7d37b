Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one field serves every mainwin instance. It is Nothing until assigned.
    ''' </summary>
    Private Shared splash As IntroWin = Nothing

    ''' <summary>
    ''' Entry point. Application.Run blocks until this window closes, so closing the main window
    ''' ends the message loop and the program.
    ''' </summary>
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New mainwin)
    End Sub

    ''' <summary>
    ''' Public, unlike the other controls, so code outside this assembly can reach this checkbox.
    ''' </summary>
    Public WithEvents NoTriggerMsg As System.Windows.Forms.CheckBox
End Class
