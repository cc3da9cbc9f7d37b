Partial Public Class mainwin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one field serves every mainwin instance. It is Nothing until assigned.
    ''' </summary>
    Private Shared splash As IntroWin = Nothing

    ''' <summary>
    ''' Entry point. Closing the main window ends the program. Under Mono a close handled inside
    ''' Delay's DoEvents loop consumes the message that ends Application.Run, so the program ends
    ''' once the window has closed rather than when Run returns.
    ''' </summary>
    Public Shared Sub Main()
        Dim w As New mainwin
        AddHandler w.FormClosed, Sub() Environment.Exit(0)
        System.Windows.Forms.Application.Run(w)
    End Sub

    ''' <summary>
    ''' Public, unlike the other controls, so code outside this assembly can reach this checkbox.
    ''' </summary>
    Public WithEvents NoTriggerMsg As System.Windows.Forms.CheckBox
End Class
