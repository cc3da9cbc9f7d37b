Imports System.Resources
Imports OscilinkCE
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class mainwin
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

	'TabPage_Clock
	''' <summary>
	''' MaximizeClock and the two MCU clock value boxes below are Public, unlike most controls here,
	''' so other assemblies can reach them too; making them Friend would limit them to this one.
	''' </summary>
	Public WithEvents MaximizeClock As System.Windows.Forms.CheckBox
	''' <summary>
	''' The box holds free text, so any clock limit read from it must be parsed and may not be a
	''' number.
	''' </summary>
	Public WithEvents MinMCUclockValue As System.Windows.Forms.TextBox
	Public WithEvents MaxMCUclockValue As System.Windows.Forms.TextBox
	''' <summary>
	''' These labels are Public as well, so the same wider reach applies to them.
	''' </summary>
	Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents Label49 As System.Windows.Forms.Label
    Public WithEvents Label1_4 As System.Windows.Forms.Label
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents Label1_5 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents Label1_6 As System.Windows.Forms.Label
    Public WithEvents Label48 As System.Windows.Forms.Label

#End Region

End Class
