Partial Public Class InfoBoxOkno
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents TextOkno As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Knopka As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.Knopka = New System.Windows.Forms.Button()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.TextOkno = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer()
        '
        'Knopka
        '
        Me.Knopka.Location = New System.Drawing.Point(3, 78)
        Me.Knopka.Size = New System.Drawing.Size(64, 20)
        Me.Knopka.Text = "OK"
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Location = New System.Drawing.Point(73, 80)
        Me.Check1.Size = New System.Drawing.Size(150, 17)
        Me.Check1.Text = "Do not show in future"
        '
        'TextOkno
        '
        Me.TextOkno.BackColor = System.Drawing.SystemColors.Control
        Me.TextOkno.Location = New System.Drawing.Point(3, 13)
        Me.TextOkno.Size = New System.Drawing.Size(214, 54)
        Me.TextOkno.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'InfoBoxOkno
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(220, 100)
        Me.Controls.Add(Me.TextOkno)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.Knopka)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 100)

    End Sub
#End Region
End Class
