' Declares, on one part of a partial Windows Forms class, five button fields and ten check box
' fields, each WithEvents so Handles clauses can attach to their events.
Option Strict Off
Option Explicit On
Imports NationalInstruments.UI

Namespace FVC3
Partial Public Class frmGDS
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Protected Friend exposes these controls to derived forms and to code in the same assembly.
	''' </summary>
	Protected Friend WithEvents pbCH5 As System.Windows.Forms.Button
	Protected Friend WithEvents pbCH4 As System.Windows.Forms.Button
	Protected Friend WithEvents pbCH3 As System.Windows.Forms.Button
	Protected Friend WithEvents pbCH2 As System.Windows.Forms.Button
	''' <summary>
	''' WithEvents handlers attach only when a control is assigned to the field.
	''' </summary>
	Protected Friend WithEvents cb10 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb1 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb9 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb8 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb7 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb6 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb5 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb4 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb3 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents cb2 As System.Windows.Forms.CheckBox
	Protected Friend WithEvents pbCH1 As System.Windows.Forms.Button

End Class
End Namespace
