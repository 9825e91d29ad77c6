' Drives the trace display's navigation and channel controls: panning a zoomed window across a
' trace, deleting the selected trace, selecting a channel, and showing or hiding plots. Traces in
' g_TraceCollection are numbered from 1, while waveDSO plots, channel buttons in menus and
' g_iSelectPlot count from 0, so most calls add 1 to a plot index. g_iDataCnt (number of loaded
' traces), g_iSelectPlot (current channel) and g_bRoom (zoom active) are shared by all handlers.
' lblLeft and lblRight hold the current window bounds between calls, and the trace's Left and
' Right repeat them for the next pan step.
Option Strict Off
Option Explicit On

Imports BytescoutScreenCapturingLib
Imports DSOFramer
Imports NationalInstruments.UI

Imports System.Windows.Forms.DataFormats

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plots samples iPos..iPos + iLen of the trace's own data, each offset by the trace's Pos, and records the
    ''' window on the trace. It acts only while g_bRoom is set and the current labels lie within the
    ''' trace length. The buffers hold 25001 points, so iLen must not exceed 25000.
    ''' </summary>
    Private Sub MovePlot2(ByVal index As Integer, ByVal iPos As Integer, ByVal iLen As Integer)
        Dim d(25000) As Double
        Dim dArray(25000) As Double
        Dim i As Integer
        Try
            ' And evaluates every operand, so label text that is not a whole number, such as the
            ' time labels DrawButton writes, makes CInt throw, and the Catch below shows the
            ' message.
            If g_bRoom And CInt(lblLeft.Text) >= 0 And CInt(lblRight.Text) <= g_TraceCollection.Item(index + 1).DataLen Then
                dArray = g_TraceCollection.Item(index + 1).GetData(CTrace.TraceMode.g_General)
                ' Writes iLen + 1 points, from iPos through iPos + iLen. Example: iPos 100 and
                ' iLen 50 read samples 100 to 150 into d(0) to d(50).
                For i = 0 To iLen
                    d(i) = dArray(i + iPos) + g_TraceCollection.Item(index + 1).Pos
                Next
                ' When the window ends exactly at DataLen, the final point is replaced by the one
                ' before it. Example: DataLen 1000, iPos 900, iLen 100 gives d(100) = d(99).
                If iLen + iPos = g_TraceCollection.Item(index + 1).DataLen Then
                    d(iLen) = d(iLen - 1)
                End If
                waveDSO.Plots(index).PlotY(d)

                ' These labels carry the window to the next call, whose range check reads them
                ' before any plotting.
                lblRight.Text = (iPos + iLen).ToString
                lblLeft.Text = iPos.ToString

                ' Both pan buttons are enabled first, and then each is disabled only at its own
                ' edge, so a window covering the whole trace disables both.
                pbPlotLeft.Enabled = True
                pbPlotRight.Enabled = True
                If iPos = 0 Then
                    pbPlotLeft.Enabled = False
                End If
                If iPos + iLen = g_TraceCollection.Item(index + 1).DataLen Then
                    pbPlotRight.Enabled = False
                End If

                ' MovePlotH reads these bounds to size and place the next step, so they must match
                ' the labels just written.
                g_TraceCollection.Item(index + 1).Right = iPos + iLen
                g_TraceCollection.Item(index + 1).Left = iPos
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shifts the trace's window by a tenth of its width and keeps the width unchanged. Example:
    ''' Left 200, Right 300 and DataLen 1000 give a step of 10, so left moves to 190 and right to
    ''' 210. Moving left from 5 clamps to 0, and moving right from Left 895 clamps to 900, the last
    ''' start that still fits the width.
    ''' </summary>
    Private Sub MovePlotH(ByVal index As Integer, ByVal dir As Direction)
        Dim dataLen As Double
        Dim winLen As Double
        Dim sect As Double
        Dim result As Double
        dataLen = g_TraceCollection.Item(index + 1).DataLen
        winLen = g_TraceCollection.Item(index + 1).Right - g_TraceCollection.Item(index + 1).Left
        sect = winLen / 10
        If dir = Direction.g_Left Then 'left
            result = g_TraceCollection.Item(index + 1).Left - sect
            If result < 0 Then
                result = 0
            End If
        Else   'right
            result = g_TraceCollection.Item(index + 1).Left + sect
            If result > dataLen - winLen Then
                result = dataLen - winLen
            End If
        End If
        ' result and winLen are Doubles; with Option Strict Off they are rounded to Integer when
        ' passed, so a fractional step is rounded.
        MovePlot2(index, result, winLen)
    End Sub

    ''' <summary>
    ''' Pans each checked trace in cmCH2 except the selected one, and pans the selected trace last.
    ''' Every MovePlot2 call rewrites the shared labels and button states, so the selected trace's
    ''' call is the one left on screen. Menu position index - 1 is the plot index, which is why the
    ''' comparison adds 1 to g_iSelectPlot.
    ''' </summary>
    Private Sub pbPlotLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlotLeft.Click
        Dim index As Integer

        If cmCH2.MenuItems.Count > 0 Then
            For index = 1 To cmCH2.MenuItems.Count
                If cmCH2.MenuItems(index - 1).Checked Then
                    If index <> g_iSelectPlot + 1 Then
                        MovePlotH(index - 1, Direction.g_Left)
                    End If
                End If
            Next
        End If
        MovePlotH(g_iSelectPlot, Direction.g_Left)
    End Sub

    ''' <summary>
    ''' Mirrors pbPlotLeft_Click for the rightward step, with the same order so that the selected
    ''' trace sets the final labels.
    ''' </summary>
    Private Sub pbPlotRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlotRight.Click
        Dim index As Integer

        If cmCH2.MenuItems.Count > 0 Then
            For index = 1 To cmCH2.MenuItems.Count
                If cmCH2.MenuItems(index - 1).Checked Then
                    If index <> g_iSelectPlot + 1 Then
                        MovePlotH(index - 1, Direction.g_Right)
                    End If
                End If
            Next
        End If
        MovePlotH(g_iSelectPlot, Direction.g_Right)
    End Sub

    ''' <summary>
    ''' Removes the selected trace and closes the gap. Each later plot copies its axis, tag, data,
    ''' color and Y-axis label onto the slot before it. For plot i the label is custom division i +
    ''' 1, so divisions move with the same offset.
    ''' </summary>
    Private Sub DeleteSelectPlot()
        Dim i As Integer

        Dim lColor As System.Drawing.Color
        Dim item As System.Windows.Forms.ListViewItem
        If g_iDataCnt = 0 Then
            Exit Sub
        End If
        ' The deleted plot's color is saved before the shift overwrites it, then given to the
        ' freed last slot.
        lColor = waveDSO.Plots(g_iSelectPlot).LineColor
        g_TraceCollection.Remove(g_iSelectPlot + 1)
        item = lsvStatus.Items.Item(g_iSelectPlot)
        lsvStatus.Items.Remove(item)
        If g_iDataCnt > g_iSelectPlot + 1 Then
            ' Example: four traces with plot 1 selected. The loop runs i = 1 to 2, copying 2 onto
            ' 1 and 3 onto 2, and exits with i = 3, the last plot, which the lines after the loop
            ' hide.
            For i = g_iSelectPlot To g_iDataCnt - 2
                waveDSO.Plots(i).XAxis = waveDSO.Plots(i + 1).XAxis
                waveDSO.Plots(i).Tag = waveDSO.Plots(i + 1).Tag
                waveDSO.Plots(i).PlotY(waveDSO.Plots(i + 1).GetYData())
                waveDSO.Plots(i).LineColor = waveDSO.Plots(i + 1).LineColor
                waveDSO.YAxes(0).CustomDivisions(i + 1).Value = waveDSO.YAxes(0).CustomDivisions(i + 2).Value
                waveDSO.YAxes(0).CustomDivisions(i + 1).LabelForeColor = waveDSO.YAxes(0).CustomDivisions(i + 2).LabelForeColor
            Next
            waveDSO.Plots(i).Visible = False
            waveDSO.Plots(i).LineColor = lColor
            waveDSO.YAxes(0).CustomDivisions(i + 1).LabelVisible = False
            waveDSO.YAxes(0).CustomDivisions(i + 1).LabelForeColor = lColor
        Else
            waveDSO.Plots(g_iSelectPlot).Visible = False
            waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).LabelVisible = False
        End If

        ' The list shrinks from its end, so the channel checkbox and button numbered g_iDataCnt,
        ' which count from 1, are the ones hidden.
        DeletePlot((g_iDataCnt))
        g_iDataCnt = g_iDataCnt - 1

        ' Deleting the last trace moves the selection to the one before it. Deleting the only
        ' trace leaves g_iSelectPlot at -1, so UpdateDataDisplay receives 0.
        If (g_iSelectPlot = g_iDataCnt) Then
            g_iSelectPlot = g_iSelectPlot - 1
        End If
        UpdateDataDisplay(g_iSelectPlot + 1)

        ' With no traces left, every navigation control is disabled or hidden, including the
        ' off-scale position labels at divisions 12 and 13 that DrawButton may have shown.
        If g_iDataCnt = 0 Then
            pbDelete.Enabled = False
            pbSave.Enabled = False
            pbPlotRight.Enabled = False
            pbPlotLeft.Enabled = False
            pbRoomIn.BackColor = System.Drawing.Color.LightGray
            pbClear.BackColor = System.Drawing.Color.LightGray
            pbPlotRight.BackColor = System.Drawing.Color.LightGray
            pbPlotLeft.BackColor = System.Drawing.Color.LightGray
            pbRoomIn.Enabled = False
            pbClear.Enabled = False
            trackPlot.Visible = False
            pbTraceForm.Visible = False
            lblLeft.Visible = False
            lblRight.Visible = False
            pbWaveUp.Visible = False
            pbWaveDown.Visible = False
            waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False
            waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
        End If
    End Sub

    ''' <summary>
    ''' iSelect counts from 1 and indexes both g_CBCollection and g_PBCollection.
    ''' </summary>
    Private Sub DeletePlot(ByVal iSelect As Integer)
        g_CBCollection.Item(iSelect).Checked = False
        g_CBCollection.Item(iSelect).Visible = False
        g_PBCollection.Item(iSelect).BackColor = System.Drawing.Color.White
        g_PBCollection.Item(iSelect).Visible = False
    End Sub

    ''' <summary>
    ''' Marks the selected channel's button in its plot color, resets the other channel buttons to
    ''' white, and recolors the navigation controls to match. It then resets the window labels to 0
    ''' through the plot's X maximum and places the position marker. pbSelect is late-bound through
    ''' Option Strict Off, so any control with these properties works.
    ''' </summary>
    Private Sub DrawButton(ByVal pbSelect As Object)
        Dim i As Integer
        Dim dSourceTime As Double
        Dim dTime As Double
        Try
            For i = 1 To 10
                g_PBCollection.Item(i).BackColor = System.Drawing.Color.White
            Next
            pbSelect.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbClear.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbRoomIn.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbPlotLeft.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbPlotRight.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            lblLeft.ForeColor = waveDSO.Plots(g_iSelectPlot).LineColor
            lblRight.ForeColor = waveDSO.Plots(g_iSelectPlot).LineColor
            Dim dataLen As Integer = waveDSO.Plots(g_iSelectPlot).XAxis.Range.Maximum

            lblLeft.Text = "0"
            lblRight.Text = dataLen.ToString

            Dim pos As Integer
            ' cbPosition chooses whether the marker shows SourcePos or Pos.
            If cbPosition.Checked Then
                pos = g_TraceCollection.Item(g_iSelectPlot + 1).SourcePos
            Else
                pos = g_TraceCollection.Item(g_iSelectPlot + 1).Pos
            End If

            Dim iTop As Integer
            Dim iDown As Integer


            ' A position at or beyond ±98 hides the trackbar and pins a label at the edge instead:
            ' division 13 at 98 for high values and division 12 at -98 for low ones. Example: pos
            ' 120 shows a label at 98 in the plot color, and lblWavePos holds "120".
            iTop = 98
            iDown = -98
            If pos >= iTop Then
                trackPlot.Visible = False
                lblWavePos.Text = pos.ToString
                waveDSO.YAxes(0).CustomDivisions(13).Value = 98
                waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
                waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor = waveDSO.Plots(g_iSelectPlot).LineColor
            ElseIf pos <= iDown Then
                trackPlot.Visible = False
                lblWavePos.Text = pos.ToString
                waveDSO.YAxes(0).CustomDivisions(12).Value = -98
                waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
                waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor = waveDSO.Plots(g_iSelectPlot).LineColor
            Else
                trackPlot.Value = pos
                trackPlot.Visible = True
                pbWaveUp.Visible = False
                pbWaveDown.Visible = False
                lblWavePos.Visible = False
                lblWavePos.Text = pos
            End If

            ' These run after every branch, so the up and down buttons end up visible even when
            ' the in-range branch has just hidden them.
            pbWaveUp.Visible = True
            pbWaveDown.Visible = True

            pbSelect.Visible = True
            pbSelect.Enabled = True
            pbSelect.Refresh()
            ' While zoom is active, plot 10, the one past the ten channel plots, is hidden.
            If g_bRoom Then
                waveDSO.Plots(10).Visible = False
            End If

            cmCH.MenuItems.Clear()
            trackPlot.BackColor = System.Drawing.Color.White
            ' Traces longer than 25000 samples, the size of MovePlot2's buffer, get time labels
            ' and keep pbRoomIn and cbPosition disabled; they open in the trace window instead.
            ' Example: a sampling period of 0.000001 and a memory length of 100000 give -0.05s
            ' and 0.05s.
            If g_TraceCollection.Item(g_iSelectPlot + 1).SourceDataLen > 25000 Then
                dSourceTime = g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Sampling Period")
                dTime = CDbl(g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Memory Length")) / 2
                dTime = dSourceTime * dTime
                lblLeft.Text = "-" + dTime.ToString + "s"
                lblRight.Text = dTime.ToString + "s"
                pbRoomIn.Enabled = False
                cbPosition.Enabled = False
                pbTraceForm.Visible = True
            Else
                ' g_bRoom is cleared before pbClear_Click is called with Nothing arguments, so
                ' that handler must not depend on sender or e.
                cbPosition.Enabled = True
                pbRoomIn.Enabled = True
                g_bRoom = False
                pbClear_Click(Nothing, Nothing)
                pbTraceForm.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks on a channel with no trace loaded are ignored. An active zoom is cleared before the
    ''' selection changes, and g_iSelectPlot is set before DrawButton because DrawButton reads it
    ''' throughout. pbCH2_Click to pbCH10_Click repeat this pattern for the next indices.
    ''' </summary>
    Private Sub pbCH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH1.Click
        If g_iDataCnt < 1 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 0
        DrawButton(sender)
    End Sub

    Private Sub pbCH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH2.Click
        If g_iDataCnt < 2 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 1
        DrawButton(sender)
    End Sub

    Private Sub pbCH3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH3.Click
        If g_iDataCnt < 3 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 2
        DrawButton(sender)
    End Sub

    Private Sub pbCH4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH4.Click
        If g_iDataCnt < 4 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 3
        DrawButton(sender)
    End Sub

    Private Sub pbCH5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH5.Click
        If g_iDataCnt < 5 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 4
        DrawButton(sender)
    End Sub

    Private Sub pbCH6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH6.Click
        If g_iDataCnt < 6 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 5
        DrawButton(sender)
    End Sub

    Private Sub pbCH7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH7.Click
        If g_iDataCnt < 7 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 6
        DrawButton(sender)
    End Sub

    Private Sub pbCH8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH8.Click
        If g_iDataCnt < 8 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 7
        DrawButton(sender)
    End Sub

    Private Sub pbCH9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH9.Click
        If g_iDataCnt < 9 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 8
        DrawButton(sender)
    End Sub

    ''' <summary>
    ''' The last channel needs all ten traces loaded, because g_iDataCnt must be at least 10.
    ''' </summary>
    Private Sub pbCH10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH10.Click
        If g_iDataCnt < 10 Then
            Exit Sub
        End If
        If g_bRoom Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 9
        DrawButton(sender)
    End Sub

    ''' <summary>
    ''' Checkbox n toggles plot n - 1 and its label at custom division n, the same plot-to-division
    ''' offset that DeleteSelectPlot keeps when shifting. sender is late-bound, so Checked is read
    ''' at run time.
    ''' </summary>
    Private Sub cb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1.CheckedChanged
        waveDSO.Plots(0).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(1).LabelVisible = sender.Checked
    End Sub

    Private Sub cb2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2.CheckedChanged
        waveDSO.Plots(1).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(2).LabelVisible = sender.Checked
    End Sub

    Private Sub cb3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb3.CheckedChanged
        waveDSO.Plots(2).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(3).LabelVisible = sender.Checked
    End Sub

    Private Sub cb4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4.CheckedChanged
        waveDSO.Plots(3).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(4).LabelVisible = sender.Checked
    End Sub

    Private Sub cb5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb5.CheckedChanged
        waveDSO.Plots(4).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(5).LabelVisible = sender.Checked
    End Sub

    Private Sub cb6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb6.CheckedChanged
        waveDSO.Plots(5).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(6).LabelVisible = sender.Checked
    End Sub

    ''' <summary>
    ''' Handles plot 6 with division 7, following the same offset as the checkboxes above.
    ''' </summary>
    Private Sub cb7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb7.CheckedChanged
        waveDSO.Plots(6).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(7).LabelVisible = sender.Checked
    End Sub

End Class
End Namespace
