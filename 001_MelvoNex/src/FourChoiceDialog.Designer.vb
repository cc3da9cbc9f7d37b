Partial Class FourChoiceDialog
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then Timer1.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents NoButton As System.Windows.Forms.Button
    Public WithEvents KnopkaNoth As System.Windows.Forms.Button
    Public WithEvents AlwaysButton As System.Windows.Forms.Button
    Public WithEvents TextOkno As System.Windows.Forms.Label
    Public WithEvents KnopkaYes As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.AlwaysButton = New System.Windows.Forms.Button
        Me.TextOkno = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.KnopkaYes = New System.Windows.Forms.Button
        Me.NoButton = New System.Windows.Forms.Button
        Me.KnopkaNoth = New System.Windows.Forms.Button
        '
        'AlwaysButton
        '
        Me.AlwaysButton.Location = New System.Drawing.Point(3, 80)
        Me.AlwaysButton.Size = New System.Drawing.Size(54, 17)
        Me.AlwaysButton.Text = "Always"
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
        'KnopkaYes
        '
        Me.KnopkaYes.Location = New System.Drawing.Point(62, 80)
        Me.KnopkaYes.Size = New System.Drawing.Size(54, 17)
        Me.KnopkaYes.Text = "Yes"
        '
        'NoButton
        '
        Me.NoButton.Location = New System.Drawing.Point(121, 80)
        Me.NoButton.Size = New System.Drawing.Size(54, 17)
        Me.NoButton.Text = "No"
        '
        'KnopkaNoth
        '
        Me.KnopkaNoth.Location = New System.Drawing.Point(180, 80)
        Me.KnopkaNoth.Size = New System.Drawing.Size(54, 17)
        Me.KnopkaNoth.Text = "Never"
        '
        'FourChoiceDialog
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(240, 100)
        Me.Controls.Add(Me.KnopkaNoth)
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.KnopkaYes)
        Me.Controls.Add(Me.TextOkno)
        Me.Controls.Add(Me.AlwaysButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 100)

    End Sub
#End Region
End Class
