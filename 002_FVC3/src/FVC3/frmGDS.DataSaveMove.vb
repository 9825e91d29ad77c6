' Handles the waveform display part of the scope form: it clears and resets the plots and channel
' controls, saves traces as CSV files or the graph as an image, and moves channel plots up and
' down. Vertical moves go through MovePlotByStep, which rebuilds a plot from fresh trace data plus
' an absolute offset and records that offset in the trace's Pos. The buttons, the knob and the
' track bar all feed it step sizes, and for every checked channel they also move the other
' channels. Traces are read from a 1-based collection at plot index + 1, and the axis marker for a
' plot sits at custom division index + 1.
Option Strict Off
Option Explicit On 

Imports System.Math
Imports System.Drawing.Imaging

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
     
    
    
#End Region

#Region "Global Collections"
    



#End Region

#Region "Clear Wave"
    ''' <summary>
    ''' Returns the display to its empty state: plots 0 to 10 are hidden and their axis labels
    ''' turned off. The button and checkbox collections are reset only from entry 1 up, since entry
    ''' 0 is never touched here.
    ''' </summary>
    Private Sub ClearWaveData()
        Dim i As Integer

        For i = 0 To 10
            waveDSO.Plots(i).Visible = False
            waveDSO.YAxes(0).CustomDivisions(i).LabelVisible = False
            If i > 0 Then
                g_PBCollection(i).BackColor = Color.White
                g_PBCollection(i).ForeColor = Color.Black
                g_PBCollection(i).Visible = False
                g_CBCollection(i).Checked = False
                g_CBCollection(i).Visible = False
            End If
        Next i

        ' Each pass removes the current last item of the 1-based collection, so Count passes empty
        ' it however many traces it held.
        For i = 1 To g_TraceCollection.Count
            g_TraceCollection.Remove(g_TraceCollection.Count)
        Next i

        pBarCH1.Value = 0
        pBarCH2.Value = 0
        pBarCH3.Value = 0
        pBarCH4.Value = 0

        lblLeft.Visible = False
        lblRight.Visible = False
        g_iDataCnt = 0
        g_iSelectPlot = 0

        trackPlot.Visible = False
        pbTraceForm.Visible = False

        ' With no scope attached, the channel and source controls keep whatever state they had.
        If Not g_DSO Is Nothing Then

            If g_DSO.IsDSO1K Then
                gbSameAsScope.Enabled = False
            Else
                gbSameAsScope.Enabled = True
            End If
            g_DSO.Port = g_iSelectDSO

            Dim strModelChk As String
            strModelChk = g_DSO.modelname
            ' Only the last character of the model name is checked. A trailing "2", or a DSO1K
            ' unit, hides and unchecks CH3 and CH4 and shrinks the source group to 160 pixels.
            strModelChk = strModelChk.Substring(strModelChk.Length - 1, 1)
            If (strModelChk = "2") Or (g_DSO.IsDSO1K) Then
                cbCH3.Visible = False
                cbCH4.Visible = False
                cbCH3.Checked = False
                cbCH4.Checked = False
                gbSource.Height = 160
            Else
                cbCH3.Visible = True
                cbCH4.Visible = True
                gbSource.Height = 288
            End If
        End If

        If lsvStatus.Items.Count > 0 Then lsvStatus.Items.Clear()

        Me.Refresh()
    End Sub
#End Region

#Region "DSO Related"
    ''' <summary>
    ''' Shows and checks the channel's checkbox and redraws its button. Channel 0 or below is
    ''' ignored, matching the 1-based collections.
    ''' </summary>
    Private Sub UpdateDataDisplay(ByVal iCH As Integer)
        If iCH <= 0 Then Exit Sub
        g_CBCollection(iCH).Visible = True
        g_CBCollection(iCH).Checked = True
        DrawButton(g_PBCollection(iCH))
    End Sub

#End Region

#Region "Save"
    ''' <summary>
    ''' Saves every LM trace as CSV, one file per trace. The ModeDialog chooses between the fast and
    ''' the detailed writer.
    ''' </summary>
    Private Sub SaveLMWaveData()
        Dim dlgMode As New ModeDialog
        Try
            Dim iPlot As Integer
            Dim strKey As String
            Dim strFileName As String


            dlgSave.Filter = "CSV (*.csv)|*.csv"

            If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFileName = dlgSave.FileName
                strKey = strFileName.Substring(strFileName.Length - 3, 3)
                ' The last four characters, the extension and its dot, are removed so a 1-based
                ' trace number can be added, e.g. "run.csv" becomes "run1.csv", "run2.csv" and so
                ' on.
                strFileName = strFileName.Substring(0, strFileName.Length - 4)
                dlgMode.ShowDialog()
                If dlgMode.rbFast.Checked Then
                    For iPlot = 1 To g_LMTraceCollection.Count
                        g_LMTraceCollection(iPlot).SaveCSVFile(strFileName + iPlot.ToString & ".csv")
                    Next
                Else
                    For iPlot = 1 To g_LMTraceCollection.Count
                        g_LMTraceCollection(iPlot).SaveDetailCSVFile(strFileName + iPlot.ToString & ".csv")
                    Next
                End If
            End If
        Catch excep As Exception
            MessageBox.Show(excep.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Chooses by the last three characters of the chosen name. "csv" writes one file for each
    ''' checked channel 1 to 10. The image extensions save a picture of the whole graph under the
    ''' full name. The comparison is case-sensitive, so any other ending writes nothing.
    ''' </summary>
    Private Sub SaveWaveData()

        Dim iCnt As Integer
        Dim dlgMode As ModeDialog
        Dim dCSVBuffer(25000) As Double
        Try
            Dim strKey As String
            Dim strFileName As String

            dlgSave.Filter = "CSV (*.csv)|*.csv|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|PNG (*.png)|*.png"

            If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFileName = dlgSave.FileName
                strKey = strFileName.Substring(strFileName.Length - 3, 3)

                If strKey = "csv" Then

                    dlgMode = New ModeDialog
                    dlgMode.ShowDialog()
                    strFileName = strFileName.Substring(0, strFileName.Length - 4)

                    If dlgMode.rbFast.Checked Then
                        ' Files are numbered by channel, not in sequence, so with channels 1 and 3
                        ' checked, "wave.csv" gives "wave1.csv" and "wave3.csv".
                        For iCnt = 1 To 10
                            If g_CBCollection(iCnt).checked = True Then
                                g_TraceCollection(iCnt).SaveCSVFile(strFileName + iCnt.ToString & ".csv")
                            End If
                        Next
                    Else
                        For iCnt = 1 To 10
                            If g_CBCollection(iCnt).checked = True Then
                                g_TraceCollection(iCnt).SaveDetailCSVFile(strFileName + iCnt.ToString & ".csv")
                            End If
                        Next
                    End If

                ElseIf strKey.Equals("gif") Then
                    waveDSO.ToImage.Save(strFileName, ImageFormat.Gif)
                ElseIf strKey.Equals("jpg") Then
                    waveDSO.ToImage.Save(strFileName, ImageFormat.Jpeg)
                ElseIf strKey.Equals("bmp") Then
                    waveDSO.ToImage.Save(strFileName, ImageFormat.Bmp)
                ElseIf strKey.Equals("tif") Then
                    waveDSO.ToImage.Save(strFileName, ImageFormat.Tiff)
                ElseIf strKey.Equals("png") Then
                    waveDSO.ToImage.Save(strFileName, ImageFormat.Png)
                End If
            End If
        Catch excep As Exception
            MessageBox.Show(excep.Message)
        Finally
        End Try
    End Sub
#End Region

#Region "Wavepos"
    ''' <summary>
    ''' Parses a value with unit text such as "500mV". If the second-to-last character is m, u or n,
    ''' the last two characters are removed and the result is scaled, so "500mV" gives 500 / 1000 =
    ''' 0.5. Otherwise only the last character is removed, so "2V" gives 2. Text that is too short
    ''' or does not parse returns 0.
    ''' </summary>
    Private Function GetD(ByVal sRx As String) As Double
        sRx = sRx.Trim
        Try
            Dim len As Integer = sRx.Length

            If sRx.Length = 0 Then
                GetD = 0
                Exit Function
            End If

            If sRx(len - 2) = "m" Then
                GetD = CDbl(sRx.Remove(len - 2, 2)) / 1000
            ElseIf sRx(len - 2) = "u" Then
                GetD = CDbl(sRx.Remove(len - 2, 2)) / 1000000
            ElseIf sRx(len - 2) = "n" Then
                GetD = CDbl(sRx.Remove(len - 2, 2)) / 1000000000.0
            Else
                GetD = CDbl(sRx.Remove(len - 1, 1))
            End If

        Catch excep As Exception
            GetD = 0
        End Try

    End Function

    ''' <summary>
    ''' The reverse of GetD, without a unit letter. The magnitude picks the prefix, so 0.5 gives
    ''' "500m" and -0.000002 gives "-2u". Zero gives "0", and values of 1 or more, or below 1e-9,
    ''' are printed as they are.
    ''' </summary>
    Private Function PutD(ByVal dVal As Double) As String
        Dim dAbs As Double

        If dVal > 0 Then
            dAbs = dVal
        Else
            dAbs = -1 * dVal
        End If

        Try
            If dAbs = 0 Then
                PutD = "0"
            ElseIf (dAbs < 1.0) And (dAbs >= 0.001) Then
                PutD = (dVal * 1000).ToString + "m"
            ElseIf (dAbs < 0.001) And (dAbs >= 0.000001) Then
                PutD = (dVal * 1000000).ToString + "u"
            ElseIf (dAbs < 0.000001) And (dAbs >= 0.000000001) Then
                PutD = (dVal * 1000000000).ToString + "n"
            Else
                PutD = dVal.ToString
            End If

        Catch ee As Exception
            PutD = dVal.ToString
        End Try
    End Function

    ''' <summary>
    ''' Turns a plot position into volts using the sensitivity text in column 1 of the channel's
    ''' status row. Each 25 position steps equal one sensitivity value, so pos 25 at "500mV" gives
    ''' 0.5, which is returned as "500m".
    ''' </summary>
    Private Function GetDsoValue(ByVal index As Integer, ByVal pos As Integer) As String
        Dim strVal As String
        Dim strSensitivity As String
        Dim dblVal As Double
        Dim dblVolts As Double
        strSensitivity = lsvStatus.Items(index).SubItems(1).Text

        dblVolts = GetD(strSensitivity)

        dblVal = (pos * dblVolts) / 25.0
        strVal = PutD(dblVal)
        Return strVal
    End Function

    ''' <summary>
    ''' Moves plot index by stepmove from the trace's stored Pos and returns the new position. The
    ''' plot is redrawn from fresh trace data plus the absolute new offset, so repeated calls do not
    ''' stack offsets on the data. bRefresh controls whether the track bar follows the new position.
    ''' </summary>
    Private Function MovePlotByStep(ByVal index As Integer, ByVal stepmove As Integer, ByVal bRefresh As Boolean) As Integer
        Dim dCHData(25000) As Double
        Dim iPos As Integer
        Dim i As Integer
        Dim iLen As Integer
        Dim iLeft As Integer
        Dim bApplyWave As Boolean = False
        Dim iCurPos As Integer
        iCurPos = CInt(g_TraceCollection(index + 1).Pos)
        lblWavePos.Text = iCurPos.ToString

        ' The stored Pos goes through the label and is parsed back, so the label shows the old
        ' position until the end.
        iPos = CInt(lblWavePos.Text) + stepmove

        Try
            If cbSameAsScope.Checked = True Then
                dCHData = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_SameAsScope)
                iLen = g_TraceCollection(index + 1).ScopeDataLen
            Else
                dCHData = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_General)
                iLen = g_TraceCollection(index + 1).DataLen
            End If

            ' When zoomed, only the Left to Right window of the trace is plotted, and its length
            ' replaces the full data length.
            If g_bRoom Then
                iLeft = g_TraceCollection(index + 1).Left
                iLen = g_TraceCollection(index + 1).Right - g_TraceCollection(index + 1).Left
            Else
                iLeft = 0
            End If
            ' A zoomed window is moved to the start of the array, where the zoomed plot shows it.
            For i = iLeft To iLeft + iLen - 1
                dCHData(i - iLeft) = dCHData(i) + iPos
            Next
            ' Repeats the last sample one slot past the window. An iLen of zero makes that index
            ' -1, which raises an exception shown in the message box.
            dCHData(iLen) = dCHData(iLen - 1)
            waveDSO.Plots(index).PlotY(dCHData)


            ' Column 3 of the status row shows the offset in volts, e.g. position 50 at "1V" gives
            ' "2V".
            lsvStatus.Items(index).SubItems(3).Text = GetDsoValue(index, iPos) + "V"

            ' Only positions strictly between -98 and 98 move the channel marker. Otherwise the
            ' track bar is hidden and an edge marker is shown in the plot's colour: division 13
            ' pinned at 98 or division 12 at -98.
            If iPos > -98 And iPos < 98 Then
                bApplyWave = True
            End If

            If bApplyWave Then
                If bRefresh = True Then
                    trackPlot.Visible = True
                    trackPlot.Value = iPos
                End If
                waveDSO.YAxes(0).CustomDivisions(index + 1).Value = iPos
                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelVisible = True
                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelForeColor = waveDSO.Plots(index).LineColor
                waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
                waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False
            Else
                trackPlot.Visible = False
                If iPos >= 98 Then
                    waveDSO.YAxes(0).CustomDivisions(13).Value = 98
                    waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor = waveDSO.Plots(index).LineColor
                    waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
                Else
                    waveDSO.YAxes(0).CustomDivisions(12).Value = -98
                    waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor = waveDSO.Plots(index).LineColor
                    waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
                End If
                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelVisible = False
            End If

            lblWavePos.Text = iPos.ToString
            ' Pos is stored even when it is out of range, so the next step starts from it. From
            ' 95, +5 gives 100, and -5 then gives 95 again.
            g_TraceCollection(index + 1).Pos = iPos
            MovePlotByStep = iPos
        Catch ee As Exception
            MessageBox.Show(ee.Message, ee.Source)
        End Try

    End Function

    ''' <summary>
    ''' Moves every checked channel except the selected one down 5 steps without touching the track
    ''' bar. The selected plot is moved last, with refresh, so the label and track bar end up
    ''' showing it. Any exception is swallowed silently.
    ''' </summary>
    Private Sub pbWaveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbWaveDown.Click
        cbPosition.Checked = False
        g_bKnobWave = False
        Try
            '' Move all plot except g_iSelectPlot
            Dim k As Integer
            If cmCH.MenuItems.Count > 0 Then
                For k = 0 To cmCH.MenuItems.Count - 1
                    If k <> g_iSelectPlot Then
                        If cmCH.MenuItems(k).Checked = True Then
                            MovePlotByStep(k, -5, False)
                        End If
                    End If
                Next k
            End If

            MovePlotByStep(g_iSelectPlot, -5, True)
        Catch ee As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the down button with +5. Turning off g_bKnobWave here keeps knob events from adding
    ''' their own moves.
    ''' </summary>
    Private Sub pbWaveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbWaveUp.Click
        cbPosition.Checked = False
        g_bKnobWave = False
        Try
            Dim k As Integer
            If cmCH.MenuItems.Count > 0 Then
                For k = 0 To cmCH.MenuItems.Count - 1
                    If k <> g_iSelectPlot Then
                        If cmCH.MenuItems(k).Checked = True Then
                            MovePlotByStep(k, 5, False)
                        End If
                    End If
                Next k
            End If
            MovePlotByStep(g_iSelectPlot, 5, True)

        Catch ee As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves only the selected plot, by the difference between the knob's new and old values, e.g.
    ''' 12 to 9 moves it -3.
    ''' </summary>
    Private Sub knobWave_AfterChangeValue(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterChangeNumericValueEventArgs)
        If g_bKnobWave Then
            Dim tmp As Integer
            tmp = CInt(e.NewValue - e.OldValue)
            MovePlotByStep(g_iSelectPlot, tmp, True)
        End If
    End Sub

    ''' <summary>
    ''' Resets the trace's Pos to its SourcePos, then offsets fresh data by the track bar value plus
    ''' diff. If same-as-scope is on, the time-base box is checked too.
    ''' </summary>
    Private Sub MovePlot(ByVal index As Integer, ByVal diff As Integer)
        Dim dCHData(25000) As Double
        Dim i As Integer
        Dim iLen As Integer
        Dim iLeft As Integer
        Dim iPos As Integer

        iPos = CInt(g_TraceCollection(index + 1).SourcePos)
        If g_TraceCollection(index + 1).Pos <> iPos Then
            g_TraceCollection(index + 1).Pos = iPos
        End If
        If cbSameAsScope.Checked Then cbTimeBase.Checked = True
        cbPosition.Checked = False
        Try
            If cbSameAsScope.Checked = True Then
                dCHData = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_SameAsScope)

                iLen = g_TraceCollection(index + 1).ScopeDataLen
            Else
                dCHData = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_General)
                iLen = g_TraceCollection(index + 1).DataLen
            End If

            If g_bRoom Then
                iLeft = g_TraceCollection(index + 1).Left
                iLen = g_TraceCollection(index + 1).Right - g_TraceCollection(index + 1).Left
            Else
                iLeft = 0
            End If
            For i = iLeft To iLeft + iLen - 1
                ' The offset is track bar value plus diff, applied to fresh data, so repeated
                ' calls do not accumulate. A zoomed window is moved to the start of the array.
                dCHData(i - iLeft) = dCHData(i) + trackPlot.Value + diff
            Next
            dCHData(iLen) = dCHData(iLen - 1)

            waveDSO.YAxes(0).CustomDivisions(index + 1).Value = trackPlot.Value + diff
            waveDSO.Plots(index).PlotY(dCHData)
            ' VShift subtracts the zoom start, e.g. track 10, diff 2 and Left 100 give -88. The
            ' label gets the track value without diff.
            g_TraceCollection(index + 1).VShift = trackPlot.Value - iLeft + diff
            lsvStatus.Items(index).SubItems(3).Text = GetDsoValue(index, trackPlot.Value + diff) + "V"
            lblWavePos.Text = trackPlot.Value.ToString
        Catch excep As Exception
            MessageBox.Show(excep.Message, excep.Source)
        End Try
    End Sub

    ''' <summary>
    ''' The track bar gives an absolute position. diff is that position minus the selected trace's
    ''' Pos, and the same diff is applied to each checked channel's own Pos so the spacing between
    ''' them is kept. With the selected channel at 10, dragging to 20 gives diff 10, and a channel
    ''' at -30 goes to -20.
    ''' </summary>
    Private Sub trackPlot_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackPlot.Scroll
        Try
            Dim diff As Integer = CInt(trackPlot.Value - g_TraceCollection(g_iSelectPlot + 1).Pos)
            Dim irelative As Integer
            Dim k As Integer
            If cmCH.MenuItems.Count > 0 Then
                For k = 0 To cmCH.MenuItems.Count - 1
                    If k <> g_iSelectPlot Then
                        irelative = CInt(waveDSO.YAxes(0).CustomDivisions(k + 1).Value - waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).Value)
                        If cmCH.MenuItems(k).Checked = True Then
                            MovePlotByStep(k, diff, False)
                        End If
                    End If
                Next k
            End If
            MovePlotByStep(g_iSelectPlot, diff, True)
        Catch excep As Exception
            MessageBox.Show(excep.Message)
        End Try
    End Sub

#End Region

#Region "Same as Scope"
    Private Sub cbSameAsScope_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSameAsScope.CheckedChanged

    End Sub
#End Region

End Class
End Namespace
