Namespace FVC3
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModeDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbFast = New System.Windows.Forms.RadioButton()
        Me.rbDetail = New System.Windows.Forms.RadioButton()
        Me.pbOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rbFast
        '
        Me.rbFast.Checked = True
        Me.rbFast.Location = New System.Drawing.Point(16, 12)
        Me.rbFast.Name = "rbFast"
        Me.rbFast.Size = New System.Drawing.Size(260, 24)
        Me.rbFast.TabIndex = 0
        Me.rbFast.TabStop = True
        Me.rbFast.Text = "Fast (display values)"
        '
        'rbDetail
        '
        Me.rbDetail.Location = New System.Drawing.Point(16, 40)
        Me.rbDetail.Name = "rbDetail"
        Me.rbDetail.Size = New System.Drawing.Size(260, 24)
        Me.rbDetail.TabIndex = 1
        Me.rbDetail.Text = "Detail (time and volts)"
        '
        'pbOK
        '
        Me.pbOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.pbOK.Location = New System.Drawing.Point(64, 76)
        Me.pbOK.Name = "pbOK"
        Me.pbOK.Size = New System.Drawing.Size(80, 28)
        Me.pbOK.TabIndex = 2
        Me.pbOK.Text = "OK"
        '
        'ModeDialog
        '
        Me.AcceptButton = Me.pbOK
        Me.ClientSize = New System.Drawing.Size(296, 116)
        Me.Controls.Add(Me.rbFast)
        Me.Controls.Add(Me.rbDetail)
        Me.Controls.Add(Me.pbOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModeDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CSV format"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbFast As System.Windows.Forms.RadioButton
    Friend WithEvents rbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents pbOK As System.Windows.Forms.Button
End Class
End Namespace
