' Draws loaded waveform traces on the waveDSO graph and keeps the status list, Y-axis markers and
' zoom buttons in step with them. Each trace lives in g_TraceCollection, which the code indexes
' from 1, while plots, status rows and menu items are indexed from 0, so most calls pass index + 1
' to the collection. Loading, redrawing, zooming and clearing all follow the same path: pick the
' data and length for the cbSameAsScope mode, plot with PlotCH, then refresh the time base and the
' axis markers. g_bRoom records whether a zoom is active; pbRoomIn_Click sets it, and
' pbClear_Click acts only while it is set.
Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Writes the time base for one trace into column 2 of its status row, using the trace's own
    ''' scope length, horizontal scale or sampling period.
    ''' </summary>
    Private Sub UpdateTimeBase(ByVal index As Integer, ByVal iDataLen As Integer)
        Dim dTime, dPeriod As Double
        Dim iScopeDataLen As Integer
        Dim cSampleRate, cHScale As Single
        iScopeDataLen = g_TraceCollection(index + 1).ScopeDataLen
        ' Scope mode scales the instrument's horizontal scale by the share of the scope record
        ' shown: 500 of 1000 samples at 0.001 gives 0.0005.
        If cbSameAsScope.Checked = True Then
            cSampleRate = CSng(iDataLen) / CSng(iScopeDataLen)
            cHScale = g_TraceCollection(index + 1).ReadStatusInfo("Horizontal Scale")
            cHScale = cHScale * cSampleRate
            lsvStatus.Items(index).SubItems(2).Text = ShowSingle(cHScale) + "S"
        Else
            ' Otherwise the value is one tenth of the span that iDataLen samples cover: 10000
            ' samples at a 1e-6 period give 1e-3.
            dPeriod = g_TraceCollection(index + 1).ReadStatusInfo("Sampling Period")
            dTime = ((iDataLen * dPeriod) / 10)
            lsvStatus.Items(index).SubItems(2).Text = PutD(dTime) + "S"
        End If
    End Sub
    ''' <summary>
    ''' Replots every trace from its stored data, then rebuilds the Y-axis markers and the data
    ''' display for the selected trace.
    ''' </summary>
    Private Sub RedrawAllPlot()
        Dim dWave(25000) As Double
        Dim i, j, k As Integer
        For i = 0 To g_TraceCollection.Count - 1
            ' When cbPosition is checked, each trace's SourcePos is copied into Pos, so any offset
            ' set earlier is replaced by the source position.
            If cbPosition.Checked = True Then
                j = g_TraceCollection(i + 1).SourcePos
                g_TraceCollection(i + 1).Pos = j
            Else
                j = g_TraceCollection(i + 1).Pos
            End If
            If cbSameAsScope.Checked = True Then
                k = g_TraceCollection(i + 1).ScopeDataLen
                dWave = g_TraceCollection(i + 1).GetData(CTrace.TraceMode.g_SameAsScope)
            Else
                k = g_TraceCollection(i + 1).DataLen
                dWave = g_TraceCollection(i + 1).GetData(CTrace.TraceMode.g_General)
            End If
            PlotCH(i, j, k, dWave)
            UpdateTimeBase(i, k)
            ' Column 3 of the status row shows the value from GetDsoValue for this trace at offset
            ' j.
            lsvStatus.Items(i).SubItems(3).Text = GetDsoValue(i, j) + "V"
        Next
        DrawYAxis()
        UpdateDataDisplay(g_iSelectPlot + 1)
    End Sub

    ''' <summary>
    ''' Custom division i marks trace i at its vertical offset, drawn in that plot's line colour.
    ''' Offsets at or beyond ±98 instead light shared marker 13 (top) or 12 (bottom).
    ''' </summary>
    Private Sub DrawYAxis()
        Dim i As Integer
        Dim iYPos As Integer
        ' Both shared markers are hidden first, so they reappear only if some trace is out of
        ' range on this pass. If several traces are out of range, the last one in loop order sets
        ' the colour.
        waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
        waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False

        For i = 1 To g_TraceCollection.Count
            If cbPosition.Checked = True Then
                iYPos = g_TraceCollection(i).SourcePos
            Else
                iYPos = g_TraceCollection(i).Pos
            End If

            If iYPos < 98 And iYPos > -98 Then
                waveDSO.YAxes(0).CustomDivisions(i).Value = iYPos
                waveDSO.YAxes(0).CustomDivisions(i).LabelForeColor = waveDSO.Plots(i - 1).LineColor
                waveDSO.YAxes(0).CustomDivisions(i).LabelVisible = True
                Continue For
            End If
            waveDSO.YAxes(0).CustomDivisions(i).LabelVisible = False

            If iYPos >= 98 Then
                waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor = waveDSO.Plots(i - 1).LineColor
                waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
            End If
            If iYPos <= -98 Then
                waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor = waveDSO.Plots(i - 1).LineColor
                waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
            End If
        Next
        If waveDSO.YAxes(0).Visible = False Then
            waveDSO.YAxes(0).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles a trace in the move-together menu and colours trackPlot blue when more than one
    ''' entry is checked, white otherwise.
    ''' </summary>
    Private Sub CMMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mitem As System.Windows.Forms.MenuItem
        Dim i, j As Integer
        mitem = CType(sender, System.Windows.Forms.MenuItem)

        ' The selected trace's entry is never toggled, so it stays checked as ShowMoveTogether set
        ' it. sender is read late-bound here, through .index and .Checked.
        If sender.index = g_iSelectPlot Then
            Exit Sub
        End If
        sender.Checked = Not sender.Checked
        j = 0
        For i = 0 To mitem.Parent.MenuItems.Count - 1
            If mitem.Parent.MenuItems(i).Checked = True Then
                j = j + 1
            End If
        Next
        If j > 1 Then
            trackPlot.BackColor = Color.Blue
        Else
            trackPlot.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' On a right click, shows the cmCH menu of traces at the pointer, first rebuilding it if it is
    ''' empty or has fewer entries than there are traces.
    ''' </summary>
    Private Sub ShowMoveTogether(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pnt As Point
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' A rebuild clears all earlier checks. Entries are added only for visible checkboxes,
            ' in order cb1 to cb10, so a menu position matches a trace position only while the
            ' visible boxes come first.
            If (g_TraceCollection.Count > cmCH.MenuItems.Count) Or (cmCH.MenuItems.Count = 0) Then
                If cmCH.MenuItems.Count <> 0 Then
                    cmCH.MenuItems.Clear()
                End If
                If cb1.Visible = True Then
                    cmCH.MenuItems.Add("Trace 1", AddressOf CMMenuItem_Click)
                End If
                If cb2.Visible = True Then
                    cmCH.MenuItems.Add("Trace 2", AddressOf CMMenuItem_Click)
                End If
                If cb3.Visible = True Then
                    cmCH.MenuItems.Add("Trace 3", AddressOf CMMenuItem_Click)
                End If
                If cb4.Visible = True Then
                    cmCH.MenuItems.Add("Trace 4", AddressOf CMMenuItem_Click)
                End If
                If cb5.Visible = True Then
                    cmCH.MenuItems.Add("Trace 5", AddressOf CMMenuItem_Click)
                End If
                If cb6.Visible = True Then
                    cmCH.MenuItems.Add("Trace 6", AddressOf CMMenuItem_Click)
                End If
                If cb7.Visible = True Then
                    cmCH.MenuItems.Add("Trace 7", AddressOf CMMenuItem_Click)
                End If
                If cb8.Visible = True Then
                    cmCH.MenuItems.Add("Trace 8", AddressOf CMMenuItem_Click)
                End If
                If cb9.Visible = True Then
                    cmCH.MenuItems.Add("Trace 9", AddressOf CMMenuItem_Click)
                End If
                If cb10.Visible = True Then
                    cmCH.MenuItems.Add("Trace 10", AddressOf CMMenuItem_Click)
                End If
            End If

            pnt.X = e.X
            pnt.Y = e.Y

            ' The selected trace is always checked before the menu opens, and
            ' cmCH.MenuItems(g_iSelectPlot) must exist at that point.
            cmCH.MenuItems(g_iSelectPlot).Checked = True
            cmCH.Show(CType(sender, Control), pnt)
        End If
    End Sub

    Private Sub trackPlot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trackPlot.MouseUp
        ShowMoveTogether(trackPlot, e)
    End Sub

    ''' <summary>
    ''' Loads a CSV file as a new trace, makes it the selected trace and plots it at full length.
    ''' </summary>
    Private Sub pbLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLoadData.Click
        Dim filepath As String
        Dim dWave(2000000) As Double
        Dim newTrace As CTrace
        Dim iDataLen, iPos As Integer
        Try
            dlgOpen.FileName = ""
            dlgOpen.Filter = "CSV (*.csv)|*.csv"
            dlgOpen.ShowDialog()
            filepath = dlgOpen.FileName
            ' A cancelled dialog leaves FileName empty, and the handler returns without changing
            ' anything.
            If filepath.Length = 0 Then
                Exit Sub
            End If

            newTrace = New CTrace(filepath, Me)
            g_TraceCollection.Add(newTrace)

            ' The new trace is last in the collection, so its 0-based plot index is Count - 1.
            ' g_iDataCnt, passed to UpdateDataDisplay, is the same trace's 1-based index.
            g_iSelectPlot = g_TraceCollection.Count - 1
            g_iDataCnt = g_TraceCollection.Count


            If cbSameAsScope.Checked = True Then
                dWave = g_TraceCollection(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_SameAsScope)
                iDataLen = g_TraceCollection(g_iSelectPlot + 1).ScopeDataLen
            Else
                dWave = g_TraceCollection(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_General)
                iDataLen = g_TraceCollection(g_iSelectPlot + 1).DataLen
            End If

            iPos = g_TraceCollection(g_iSelectPlot + 1).Pos
            PlotCH(g_iSelectPlot, iPos, iDataLen, dWave)
            lblLeft.Visible = True
            lblRight.Visible = True
            lblLeft.Text = "0"
            lblRight.Text = iDataLen.ToString
            UpdateDataDisplay(g_iDataCnt)
            DrawYAxis()
            pbDelete.Enabled = True
            pbSave.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ends a zoom. The selected trace and every trace checked in cmCH2 are redrawn at full length,
    ''' and their Left/Right window is reset to 0..DataLen.
    ''' </summary>
    Private Sub pbClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbClear.Click
        Dim iPos, i, icount As Integer
        Dim dWave(25000) As Double
        If g_bRoom = True Then
            If cmCH2.MenuItems.Count <> 0 Then
                For i = 1 To g_TraceCollection.Count
                    ' AndAlso keeps the menu lookup within range when there are more traces than
                    ' cmCH2 entries. The selected trace is restored even if its entry is
                    ' unchecked.
                    If (i <= cmCH2.MenuItems.Count AndAlso cmCH2.MenuItems(i - 1).Checked) Or i = g_iSelectPlot + 1 Then

                        If cbSameAsScope.Checked = True Then
                            dWave = g_TraceCollection(i).GetData(CTrace.TraceMode.g_SameAsScope)
                            icount = g_TraceCollection(i).ScopeDataLen
                        Else
                            dWave = g_TraceCollection(i).GetData(CTrace.TraceMode.g_General)
                            icount = g_TraceCollection(i).DataLen
                        End If

                        iPos = g_TraceCollection(i).Pos
                        PlotCH(i - 1, iPos, icount, dWave)
                        If iPos < 98 And iPos > -98 Then
                            waveDSO.YAxes(0).CustomDivisions(i).Value = iPos
                        End If

                        g_TraceCollection(i).Left = 0
                        g_TraceCollection(i).Right = g_TraceCollection(i).DataLen
                        UpdateTimeBase(i - 1, icount)
                    End If
                Next i
            Else
                If cbSameAsScope.Checked = True Then
                    dWave = g_TraceCollection(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_SameAsScope)
                    icount = g_TraceCollection(g_iSelectPlot + 1).ScopeDataLen
                Else
                    dWave = g_TraceCollection(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_General)
                    icount = g_TraceCollection(g_iSelectPlot + 1).DataLen
                End If
                iPos = g_TraceCollection(g_iSelectPlot + 1).Pos
                PlotCH(g_iSelectPlot, iPos, icount, dWave)
                If iPos < 98 And iPos > -98 Then
                    waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).Value = iPos
                End If

                g_TraceCollection(g_iSelectPlot + 1).Left = 0
                g_TraceCollection(g_iSelectPlot + 1).Right = g_TraceCollection(g_iSelectPlot + 1).DataLen
                UpdateTimeBase(g_iSelectPlot, icount)
            End If
            ' The labels take icount from the last trace restored. trackPlot comes back only if
            ' the selected trace's offset is inside ±98.
            g_bRoom = False
            lblLeft.Text = "0"
            lblRight.Text = icount.ToString
            iPos = g_TraceCollection(g_iSelectPlot + 1).Pos
            If iPos < 98 And iPos > -98 Then
                trackPlot.Enabled = True
                trackPlot.Visible = True
            End If
            pbPlotRight.Enabled = False
            pbPlotLeft.Enabled = False
            pbRoomIn.Enabled = True
            pbClear.Enabled = False
            pbWaveUp.Visible = True
            pbWaveDown.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Moves one plot's X axis to the next entry of a fixed range table, then redraws a window of
    ''' that length centred on the trace's current Left/Right midpoint.
    ''' </summary>
    Private Sub ZoomInPlot(ByVal index As Integer)
        Dim dWave(25000) As Double
        Dim iLeft, iRight, i, iIndex As Integer
        Try
            iIndex = g_PlotXRange(index)
            ' Range index 1 is the end of the table, so no further zoom is done.
            If iIndex = 1 Then
                Exit Sub
            End If

            Select Case iIndex
                Case 10
                    g_PlotXRange(index) = XRange.X_12500
                Case 9
                    g_PlotXRange(index) = XRange.X_10000
                Case 8
                    g_PlotXRange(index) = XRange.X_5000
                Case 6
                    g_PlotXRange(index) = XRange.X_2500
                Case 5
                    g_PlotXRange(index) = XRange.X_2500
                Case 4
                    g_PlotXRange(index) = XRange.X_1000
                Case 3
                    g_PlotXRange(index) = XRange.X_500
                Case 2
                    g_PlotXRange(index) = XRange.X_500
                Case 1
                    pbRoomIn.Enabled = False
            End Select
            iIndex = g_PlotXRange(index)

            ' The plot is attached to a different preset X axis, and that axis's maximum becomes
            ' the new window length in g_dPlotLen.
            waveDSO.Plots(index).XAxis = waveDSO.XAxes(iIndex)

            g_dPlotLen = waveDSO.Plots(index).XAxis.Range.Maximum
            iLeft = g_TraceCollection(index + 1).Left
            iRight = g_TraceCollection(index + 1).Right

            ' The window start centres the new length on the old window: Left 0, Right 10000 and
            ' length 5000 give 0.5*10000 - 2500 = 2500.
            g_dXPlotPos = 0.5 * (iLeft + iRight) - (g_dPlotLen / 2)
            ' Zoom always reads data in General mode, whatever cbSameAsScope says.
            g_dData = g_TraceCollection(index + 1).GetData(CTrace.TraceMode.g_General)

            ' The loop is inclusive, so g_dPlotLen + 1 samples are copied. Each one is lifted by
            ' the trace's Pos so the zoomed curve keeps its vertical offset.
            For i = 0 To g_dPlotLen
                dWave(i) = g_dData((i + g_dXPlotPos)) + g_TraceCollection(index + 1).Pos
            Next
            waveDSO.Plots(index).PlotY(dWave)
            UpdateTimeBase(index, g_dPlotLen)
            lblLeft.Text = g_dXPlotPos.ToString
            lblRight.Text = (g_dXPlotPos + g_dPlotLen).ToString
            ' Storing the new window lets a later zoom step centre on it, and pbClear_Click resets
            ' it.
            g_TraceCollection(index + 1).Left = g_dXPlotPos
            g_TraceCollection(index + 1).Right = g_dXPlotPos + g_dPlotLen
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Zooms the selected trace and every other trace checked in cmCH2 by one range step, then
    ''' switches the buttons into zoomed mode.
    ''' </summary>
    Private Sub pbRoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRoomIn.Click
        Dim i As Integer
        Try

            trackPlot.Enabled = False
            If cmCH2.MenuItems.Count > 0 Then
                For i = 1 To cmCH2.MenuItems.Count

                    If cmCH2.MenuItems(i - 1).Checked = True Then
                        ' The selected trace is skipped inside the loop and zoomed last.
                        ' ZoomInPlot overwrites the shared labels and g_dXPlotPos, so they end up
                        ' showing the selected trace's window.
                        If i <> g_iSelectPlot + 1 Then
                            ZoomInPlot(i - 1)
                        End If
                    End If
                Next
            End If
            ZoomInPlot(g_iSelectPlot)

            ' Setting g_bRoom is what lets pbClear_Click restore the full view later. trackPlot
            ' and the up/down buttons stay hidden until then.
            g_bRoom = True
            pbClear.Enabled = True
            pbPlotLeft.Enabled = True
            pbPlotRight.Enabled = True

            trackPlot.Visible = False
            pbWaveUp.Visible = False
            pbWaveDown.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
End Namespace
