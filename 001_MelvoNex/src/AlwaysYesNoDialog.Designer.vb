Partial Class AlwaysYesNoDialog
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then Timer1.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents AlwaysButton As System.Windows.Forms.Button
    Public WithEvents TextOkno As System.Windows.Forms.Label
    Public WithEvents KnopkaYes As System.Windows.Forms.Button
    Public WithEvents NoButton As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.KnopkaYes = New System.Windows.Forms.Button
        Me.TextOkno = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.AlwaysButton = New System.Windows.Forms.Button
        Me.NoButton = New System.Windows.Forms.Button
        '
        'KnopkaYes
        '
        Me.KnopkaYes.Location = New System.Drawing.Point(3, 80)
        Me.KnopkaYes.Size = New System.Drawing.Size(70, 17)
        Me.KnopkaYes.Text = "Yes"
        '
        'TextOkno
        '
        Me.TextOkno.BackColor = System.Drawing.SystemColors.Control
        Me.TextOkno.Location = New System.Drawing.Point(3, 13)
        Me.TextOkno.Size = New System.Drawing.Size(237, 54)
        Me.TextOkno.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 20000
        '
        'AlwaysButton
        '
        Me.AlwaysButton.Location = New System.Drawing.Point(75, 80)
        Me.AlwaysButton.Size = New System.Drawing.Size(70, 17)
        Me.AlwaysButton.Text = "Always"
        '
        'NoButton
        '
        Me.NoButton.Location = New System.Drawing.Point(147, 80)
        Me.NoButton.Size = New System.Drawing.Size(70, 17)
        Me.NoButton.Text = "No"
        '
        'AlwaysYesNoDialog
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(220, 100)
        Me.ControlBox = False
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.AlwaysButton)
        Me.Controls.Add(Me.TextOkno)
        Me.Controls.Add(Me.KnopkaYes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(10, 100)

    End Sub
#End Region
End Class
