Namespace FVC3
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrace
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序。
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbClose = New System.Windows.Forms.Button
        Me.traceGraph = New NationalInstruments.UI.WindowsForms.WaveformGraph
        Me.Y1 = New NationalInstruments.UI.XYCursor
        Me.plot1 = New NationalInstruments.UI.WaveformPlot
        Me.X1M = New NationalInstruments.UI.XAxis
        Me.Y = New NationalInstruments.UI.YAxis
        Me.X2M = New NationalInstruments.UI.XAxis
        Me.pbRoomPan = New System.Windows.Forms.Button
        Me.pbOriginal = New System.Windows.Forms.Button
        Me.lblTimeUnit = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.traceGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Y1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbClose
        '
        Me.pbClose.Location = New System.Drawing.Point(777, 454)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(119, 34)
        Me.pbClose.TabIndex = 1
        Me.pbClose.Text = "Close"
        Me.pbClose.UseVisualStyleBackColor = True
        '
        'traceGraph
        '
        Me.traceGraph.Border = NationalInstruments.UI.Border.None
        Me.traceGraph.CanShowFocus = True
        Me.traceGraph.CaptionVisible = False
        Me.traceGraph.Cursors.AddRange(New NationalInstruments.UI.XYCursor() {Me.Y1})
        Me.traceGraph.Dock = System.Windows.Forms.DockStyle.Top
        Me.traceGraph.ImmediateUpdates = True
        Me.traceGraph.InteractionMode = CType(175, NationalInstruments.UI.GraphInteractionModes)
        Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.ZoomX
        Me.traceGraph.Location = New System.Drawing.Point(0, 0)
        Me.traceGraph.Name = "traceGraph"
        Me.traceGraph.Plots.AddRange(New NationalInstruments.UI.WaveformPlot() {Me.plot1})
        Me.traceGraph.SelectionStyle = NationalInstruments.UI.SelectionStyle.Outline
        Me.traceGraph.Size = New System.Drawing.Size(900, 420)
        Me.traceGraph.TabIndex = 2
        Me.traceGraph.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.X1M, Me.X2M})
        Me.traceGraph.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.Y})
        '
        'Y1
        '
        Me.Y1.Color = System.Drawing.Color.Yellow
        Me.Y1.HorizontalCrosshairLength = 1.0!
        Me.Y1.HorizontalCrosshairMode = CType(0, NationalInstruments.UI.CursorCrosshairMode)
        Me.Y1.LabelVisible = True
        Me.Y1.Plot = Me.plot1
        Me.Y1.VerticalCrosshairLength = 1.0!
        Me.Y1.XPosition = 0
        Me.Y1.YPosition = 0
        '
        'plot1
        '
        Me.plot1.CanScaleYAxis = False
        Me.plot1.XAxis = Me.X1M
        Me.plot1.YAxis = Me.Y
        '
        'X1M
        '
        Me.X1M.Range = New NationalInstruments.UI.Range(0, 1000000)
        Me.X1M.Visible = False
        '
        'Y
        '
        Me.Y.MajorDivisions.GridColor = System.Drawing.Color.White
        Me.Y.MajorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.Y.MajorDivisions.GridVisible = True
        Me.Y.MajorDivisions.Interval = 25
        Me.Y.Mode = CType(0, NationalInstruments.UI.AxisMode)
        Me.Y.Range = New NationalInstruments.UI.Range(-10, 10)
        '
        'X2M
        '
        Me.X2M.Range = New NationalInstruments.UI.Range(0, 2000000)
        Me.X2M.Visible = False
        '
        'pbRoomPan
        '
        Me.pbRoomPan.Location = New System.Drawing.Point(656, 454)
        Me.pbRoomPan.Name = "pbRoomPan"
        Me.pbRoomPan.Size = New System.Drawing.Size(115, 34)
        Me.pbRoomPan.TabIndex = 3
        Me.pbRoomPan.Text = "Zoom"
        Me.pbRoomPan.UseVisualStyleBackColor = True
        '
        'pbOriginal
        '
        Me.pbOriginal.Location = New System.Drawing.Point(535, 454)
        Me.pbOriginal.Name = "pbOriginal"
        Me.pbOriginal.Size = New System.Drawing.Size(115, 34)
        Me.pbOriginal.TabIndex = 4
        Me.pbOriginal.Text = "Original"
        Me.pbOriginal.UseVisualStyleBackColor = True
        '
        'lblTimeUnit
        '
        Me.lblTimeUnit.AutoSize = True
        Me.lblTimeUnit.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTimeUnit.Location = New System.Drawing.Point(855, 423)
        Me.lblTimeUnit.Name = "lblTimeUnit"
        Me.lblTimeUnit.Size = New System.Drawing.Size(18, 21)
        Me.lblTimeUnit.TabIndex = 5
        Me.lblTimeUnit.Text = "s"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 423)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 21)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "V"
        '
        'frmTrace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 494)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTimeUnit)
        Me.Controls.Add(Me.pbOriginal)
        Me.Controls.Add(Me.pbRoomPan)
        Me.Controls.Add(Me.traceGraph)
        Me.Controls.Add(Me.pbClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimizeBox = False
        Me.Name = "frmTrace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.traceGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Y1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbClose As System.Windows.Forms.Button
    Friend WithEvents traceGraph As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents plot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents X1M As NationalInstruments.UI.XAxis
    Friend WithEvents Y As NationalInstruments.UI.YAxis
    Friend WithEvents pbRoomPan As System.Windows.Forms.Button
    Friend WithEvents pbOriginal As System.Windows.Forms.Button
    Friend WithEvents X2M As NationalInstruments.UI.XAxis
    Friend WithEvents lblTimeUnit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Y1 As NationalInstruments.UI.XYCursor
End Class
End Namespace
