' Displays a captured trace in a graph and lets the user navigate it. When the form is shown or
' reset, LoadTrace copies the samples out of the CTrace object and scales them by its "Vertical
' Scale" status value. It fits the Y range to the data with padding, picks an X axis by point
' count, and plots the samples centred on time zero. Buttons cycle the graph's interaction mode,
' reload the plot, or close the form.
Option Strict Off
Option Explicit On
Namespace FVC3
Public Class frmTrace
    Inherits System.Windows.Forms.Form

    Private m_trace As CTrace = New CTrace()
    Public Property trace() As CTrace

        Get
            Return m_trace
        End Get

        Set(ByVal value As CTrace)
            m_trace = value
        End Set

    End Property

    ''' <summary>
    ''' Sampling period saved by the last LoadTrace; pbLeft_Click uses it to move the cursor by
    ''' exactly one sample.
    ''' </summary>
    Private g_dSample As Double

    Private Sub LoadTrace()

        ' Indices run from 0 to 2,000,000, so SourceDataLen must not exceed 2,000,000 or the copy
        ' loop goes out of range.
        Dim pdSource(2000000) As Double
        Dim dMax As Double
        Dim dMin As Double
        Dim dPad As Double
        Dim i As Integer
        Dim iPointNum As Integer
        Dim dSample As Double
        Dim dVScale As Double
        Dim yDivScale As NationalInstruments.UI.Range

        iPointNum = trace.SourceDataLen

        dSample = trace.ReadStatusInfo("Sampling Period")
        dVScale = trace.ReadStatusInfo("Vertical Scale")

        ' Copies samples starting at index 1; the first scaled sample seeds both dMax and dMin.
        For i = 1 To iPointNum - 1

            pdSource(i) = trace.m_dSource(i)
            pdSource(i) = pdSource(i) * dVScale / 25
            If i = 1 Then
                dMax = pdSource(i)
                dMin = pdSource(i)
            Else
                If pdSource(i) > dMax Then
                    dMax = pdSource(i)
                End If

                If pdSource(i) < dMin Then
                    dMin = pdSource(i)
                End If
            End If

        Next i

        ' Pads the range by a quarter of the span on each side, e.g. min -2 and max 2 give pad 1
        ' and a range of -3 to 3.
        dPad = (dMax - dMin) * 0.25

        dMin = dMin - dPad
        dMax = dMax + dPad

        ' Slots 0 and iPointNum are filled from their neighbours because the loop never writes
        ' them.
        pdSource(iPointNum) = pdSource(iPointNum - 1)
        pdSource(0) = pdSource(1)

        yDivScale = New NationalInstruments.UI.Range(dMin, dMax)
        Me.traceGraph.YAxes(0).Range = yDivScale

        ' Exactly 1,000,000 points uses the first X axis; any other count uses the second.
        If iPointNum = 1000000 Then
            Me.traceGraph.Plots(0).XAxis = Me.traceGraph.XAxes(0)
            Me.traceGraph.XAxes(0).Visible = True
            Me.traceGraph.XAxes(1).Visible = False
        Else
            Me.traceGraph.Plots(0).XAxis = Me.traceGraph.XAxes(1)
            Me.traceGraph.XAxes(1).Visible = True
            Me.traceGraph.XAxes(0).Visible = False
        End If

        ' Starts at -iPointNum*dSample/2 so the trace is centred on zero, e.g. 1000 points at
        ' 0.001 s run from -0.5 s.
        Me.traceGraph.PlotY(pdSource, 0, iPointNum, -1 * iPointNum * dSample / 2, dSample)

        g_dSample = dSample

    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        Close()
    End Sub

    Public Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。

    End Sub
    Private Sub frmTrace_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        LoadTrace()
    End Sub

    ''' <summary>
    ''' Cycles PanY to ZoomX to ZoomXY and back; the button text names the new mode, and any other
    ''' mode resets to PanY.
    ''' </summary>
    Private Sub pbRoomPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRoomPan.Click
        If Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.PanY Then
            Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.ZoomX
            pbRoomPan.Text = "Zoom"
        Else
            If Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.ZoomX Then
                Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.ZoomXY
                pbRoomPan.Text = "Cursor"
            Else
                Me.traceGraph.InteractionModeDefault = NationalInstruments.UI.GraphDefaultInteractionMode.PanY
                pbRoomPan.Text = "Pan"
            End If
        End If
    End Sub

    Private Sub pbOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOriginal.Click
        ' Replotting restores the full data and the padded Y range, which undoes any zoom or pan.
        LoadTrace()
    End Sub

    Private Sub traceGraph_PlotDataChanged(ByVal sender As System.Object, ByVal e As NationalInstruments.UI.XYPlotDataChangedEventArgs) Handles traceGraph.PlotDataChanged
    End Sub

    Private Sub pbLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Advances cursor 0 along X by one sampling period.
        Me.traceGraph.Cursors(0).XPosition = Me.traceGraph.Cursors(0).XPosition + g_dSample
    End Sub

End Class
End Namespace
