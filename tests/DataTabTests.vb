Imports System.Drawing
Imports System.Windows.Forms
Imports NationalInstruments.UI.WindowsForms
Imports FVC3

''' <summary>
''' The Data tab and the trace window, each job from its control against the stand-in instrument.
''' After a read with the tab's defaults, CH1 and CH2 (of every family) give these status rows.
''' </summary>
Public Class DataTabTests
    ''' <summary>
    ''' Each row is one status line's subitem texts joined by "|", as Rows builds them. The fourth
    ''' field follows the trace position at 25 counts per 0.5 V division, so CH1's 25 counts show as
    ''' 500mV and CH2's -50 as -1V.
    ''' </summary>
    Shared ReadOnly Row1 As String = "CH1|500mV|500uS|500mV|0S", Row2 As String = "CH2|500mV|500uS|-1V|0S"

    ''' <summary>
    ''' Selects the Data tab (index 2) and clicks Read. Setting an index that is already selected
    ''' raises no tab change, so repeated calls keep the earlier traces;
    ''' ReadAgainAddsTracesUntilTheTenPlotsAreFull depends on this.
    ''' </summary>
    Shared Sub ReadData(ByVal app As AppUnderTest)
        CType(app.Item("tabDSO"), TabControl).SelectedIndex = 2
        app.Click("pbRead")
    End Sub

    ''' <summary>
    ''' Builds one string per status-list item, in display order, with its subitems' texts joined by
    ''' "|", so a whole row compares as one value against Row1 or Row2.
    ''' </summary>
    Shared Function Rows(ByVal app As AppUnderTest) As String()
        Return CType(app.Item("lsvStatus"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    Shared Function Graph(ByVal app As AppUnderTest) As WaveformGraph
        Return CType(app.Item("waveDSO"), WaveformGraph)
    End Function

    ''' <summary>
    ''' g_TraceCollection is a VB Collection, whose indexer starts at 1, so trace n backs plot n - 1
    ''' and callers pass i + 1 for plot i.
    ''' </summary>
    Shared Function Trace(ByVal app As AppUnderTest, ByVal n As Integer) As CTrace
        Return CType(CType(app.Item("g_TraceCollection"), Collection)(n), CTrace)
    End Function

    ''' <summary>
    ''' Casts a named member to the type the caller asks for, so assertions can read its typed
    ''' properties without a CType at each use.
    ''' </summary>
    Shared Function Ctl(Of T As Control)(ByVal app As AppUnderTest, ByVal name As String) As T
        Return CType(app.Item(name), T)
    End Function

    ''' <summary>
    ''' Writes a 30000-sample fast-mode CSV at 1 µs per sample, where sample k is k Mod 100 - 50 (a
    ''' sawtooth from -50 to 49 counts), then loads it through the file dialog. The file is written
    ''' relative to the current directory but answered as a path under app.Scope.Dir, so the two
    ''' must be one directory.
    ''' </summary>
    Shared Sub LoadLongCsv(ByVal app As AppUnderTest)
        File.WriteAllText("long.csv", "Memory Length,30000," & vbCrLf & "Source,CH1," & vbCrLf & "Vertical Scale,5.000E-01," & vbCrLf &
            "Vertical Position,0.000E+00," & vbCrLf & "Horizontal Position,0.000E+00," & vbCrLf & "Sampling Period,1.000E-06," & vbCrLf &
            "Mode,Fast," & vbCrLf & "Waveform Data," & vbCrLf & String.Join(vbCrLf, Enumerable.Range(0, 30000).Select(Function(k) CStr(k Mod 100 - 50))) & vbCrLf)
        app.AnswerText(Path.Combine(app.Scope.Dir, "long.csv"))
        app.Click("pbLoadData")
    End Sub

    ' Plot i shows trace i + 1's samples (general or same-as-scope) moved to its position.
    Shared Sub AssertPlotted(ByVal app As AppUnderTest, ByVal i As Integer, Optional ByVal first As Integer = 0, Optional ByVal n As Integer = 4000)
        ' t is the trace behind plot i. Sample first + k of its data, plus t.Pos, must equal point
        ' k of the plot for k from 1 to n - 1; point 0 of each is not compared. For a zoom from
        ' 750 with 2500 points, plot point 1 must be trace sample 751.
        Dim t = Trace(app, i + 1), y = Graph(app).Plots(i).GetYData(), d = t.GetData(CTrace.TraceMode.g_General)
        Assert.Equal(d.Skip(first + 1).Take(n - 1).Select(Function(v) v + t.Pos), y.Skip(1).Take(n - 1))
    End Sub

    ''' <summary>
    ''' For each family, a read with the tab's defaults must give CH1 and CH2 rows, yellow and aqua
    ''' plots, a full progress bar per channel, and a spread of more than 25 counts over the first
    ''' 4000 samples, which a flat line would not have.
    ''' </summary>
    <Theory>
    <InlineData("1k")>
    <InlineData("2k")>
    <InlineData("3k4")>
    Public Sub ReadPlotsEachTickedChannelInItsColourWithItsStatusRow(ByVal family As String)
        AppUnderTest.Run(family,
            Sub(app)
                ReadData(app)
                Assert.Equal({Row1, Row2}, Rows(app))
                For i = 0 To 1
                    Assert.True(Graph(app).Plots(i).Visible)
                    Assert.Equal({Color.Yellow, Color.Aqua}(i), Graph(app).Plots(i).LineColor)
                    AssertPlotted(app, i)
                    Dim d = Trace(app, i + 1).GetData(CTrace.TraceMode.g_General).Take(4000)
                    Assert.True(d.Max() - d.Min() > 25)
                    ' & binds looser than +, so these names are pBarCH1 and pBarCH2.
                    Assert.Equal(100, Ctl(Of ProgressBar)(app, "pBarCH" & i + 1).Value)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadReportsAClosedChannelAndDoesNotPlotIt()
        AppUnderTest.Run("3k4",
            Sub(app)
                ' Turns CH2's display off on the instrument through the library on port 3, then
                ' closes the port before the app's read.
                Dim dso = CType(app.Item("g_DSO"), DSOInterface.CDSO)
                dso.Open(3) : dso.SendCmd(":CHAN2:DISP 0", False) : dso.Close()
                Dim caption As String = Nothing
                ' AnswerAnyThread is used here rather than Answer, so the box is caught whichever
                ' thread shows it; its caption is kept and the form is closed.
                app.AnswerAnyThread(Sub(f)
                                        caption = f.Text
                                        f.Close()
                                    End Sub)
                ReadData(app)
                ' The read must report the closed channel in a box captioned Error, list only CH1
                ' and leave plot 1 hidden.
                Assert.Equal("Error", caption)
                Assert.Equal({Row1}, Rows(app))
                Assert.False(Graph(app).Plots(1).Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadAgainAddsTracesUntilTheTenPlotsAreFull()
        AppUnderTest.Run("2k",
            Sub(app)
                ' Five reads of two channels each fill all ten plots, and the tenth tick box,
                ' cb10, then shows.
                For k = 1 To 5
                    ReadData(app)
                Next
                Assert.Equal(10, Rows(app).Length)
                Assert.True(Ctl(Of CheckBox)(app, "cb10").Visible)
                Dim refused = False
                ' A sixth Read must raise a form, closed here, and add nothing, so ten rows
                ' remain.
                app.Answer(Sub(f)
                               refused = True
                               f.Close()
                           End Sub)
                app.Click("pbRead")
                Assert.True(refused)
                Assert.Equal(10, Rows(app).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectsAPlotByItsButtonOrStatusRowAndShowsOrHidesItWithItsBox()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' pbCH1 selects plot 0 (g_iSelectPlot counts from zero) and paints the button in
                ' that plot's yellow.
                app.Click("pbCH1")
                Assert.Equal(0, app.Item("g_iSelectPlot"))
                Assert.Equal(Color.Yellow, Ctl(Of Button)(app, "pbCH1").BackColor)
                ' The row is selected first and the list is then clicked, so g_iSelectPlot follows
                ' the list on its Click.
                Ctl(Of ListView)(app, "lsvStatus").Items(1).Selected = True
                app.Click("lsvStatus")
                Assert.Equal(1, app.Item("g_iSelectPlot"))
                Assert.Equal(Color.Aqua, Ctl(Of Button)(app, "pbCH2").BackColor)
                ' The button of the plot that was selected before goes back to white.
                Assert.Equal(Color.White, Ctl(Of Button)(app, "pbCH1").BackColor)
                ' Unticking cb1 hides both plot 0 and the label of y-axis custom division 1, and
                ' ticking restores both. The loop runs off and then on, so plot 0 ends shown.
                For Each shown In {False, True}
                    Ctl(Of CheckBox)(app, "cb1").Checked = shown
                    Assert.Equal(shown, Graph(app).Plots(0).Visible)
                    Assert.Equal(shown, Graph(app).YAxes(0).CustomDivisions(1).LabelVisible)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub MovesTheSelectedPlotUpAndDownAloneOrWithTheOthersTogether()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' After a read the selected plot is plot 1, so Up moves only trace 2, from -50 to
                ' -45 counts, while trace 1 stays at 25. Its row's position field then reads -45 /
                ' 25 × 0.5 V = -900mV.
                app.Click("pbWaveUp")
                Assert.Equal({25, -45}, {Trace(app, 1).Pos, Trace(app, 2).Pos})
                Assert.Equal("-900mV", Rows(app)(1).Split("|"c)(3))
                AssertPlotted(app, 1)
                ' Setting Value does not raise Scroll, so OnScroll is invoked by reflection to run
                ' the app's scroll handler, which sets the selected trace's position to the bar's
                ' -20.
                Dim track = Ctl(Of TrackBar)(app, "trackPlot")
                track.Value = -20
                track.GetType().GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(track, {EventArgs.Empty})
                Assert.Equal(-20, Trace(app, 2).Pos)
                ' Right-clicking the bar opens cmCH. Item 0 makes Up and Down move every trace, so
                ' Down takes trace 1 from 25 to 20 and trace 2 from -20 to -25.
                app.ChooseInMenu(CType(app.Item("cmCH"), ContextMenu), 0, Sub() AppUnderTest.Mouse(track, "MouseUp", MouseButtons.Right, 5, 5))
                app.Click("pbWaveDown")
                Assert.Equal({20, -25}, {Trace(app, 1).Pos, Trace(app, 2).Pos})
                AssertPlotted(app, 0)
                AssertPlotted(app, 1)
                ' Loading a long trace keeps trace 2 zoomed; moved with it, it keeps its window.
                app.Click("pbRoomIn")
                LoadLongCsv(app)
                ' Item 1 of cmCH goes back to moving the selected trace alone. Up brings trace 2
                ' from -25 to -20, and its plot still shows the zoomed window from sample 750,
                ' 2500 points long.
                app.ChooseInMenu(CType(app.Item("cmCH"), ContextMenu), 1, Sub() AppUnderTest.Mouse(track, "MouseUp", MouseButtons.Right, 5, 5))
                app.Click("pbWaveUp")
                Assert.Equal(-20, Trace(app, 2).Pos)
                AssertPlotted(app, 1, 750, 2500)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZoomsInScrollsAndResetsTheViewAloneOrWithTheOthersTogether()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' Zoom In narrows the selected plot to 2500 of its 4000 points, centred: the
                ' window runs from (4000 - 2500) / 2 = 750 to 3250, and the row's time field
                ' scales to 500uS × 2500 / 4000 = 312.5uS.
                app.Click("pbRoomIn")
                Assert.Equal(2500.0, Graph(app).Plots(1).XAxis.Range.Maximum)
                Assert.Equal({"750", "3250"}, {Ctl(Of Label)(app, "lblLeft").Text, Ctl(Of Label)(app, "lblRight").Text})
                Assert.Equal("312.5uS", Rows(app)(1).Split("|"c)(2))
                AssertPlotted(app, 1, 750, 2500)
                ' Right shifts the window by 250 samples, to 1000 to 3500; Left shifts it back to
                ' 750.
                app.Click("pbPlotRight")
                Assert.Equal({"1000", "3500"}, {Ctl(Of Label)(app, "lblLeft").Text, Ctl(Of Label)(app, "lblRight").Text})
                AssertPlotted(app, 1, 1000, 2500)
                app.Click("pbPlotLeft")
                Assert.Equal("750", Ctl(Of Label)(app, "lblLeft").Text)
                app.Click("pbPlotRight")
                ' Clear restores the full 4000-point range and the row's original text.
                app.Click("pbClear")
                Assert.Equal(4000.0, Graph(app).Plots(1).XAxis.Range.Maximum)
                Assert.Equal(Row2, Rows(app)(1))
                ' A fresh zoom starts centred at 750 again, not where the window was before Clear.
                app.Click("pbRoomIn")
                Assert.Equal("750", Ctl(Of Label)(app, "lblLeft").Text)
                ' The group menu is built with trace 2 selected; trace 1, selected then, is zoomed and reset unticked.
                app.ChooseInMenu(CType(app.Item("cmCH2"), ContextMenu), 1, Sub() AppUnderTest.Mouse(Ctl(Of GroupBox)(app, "gbH"), "MouseUp", MouseButtons.Right, 5, 5))
                app.Click("pbCH1") : app.Click("pbRoomIn") : app.Click("pbClear")
                Assert.Equal(4000.0, Graph(app).Plots(0).XAxis.Range.Maximum)
                app.Click("pbCH2")
                ' Item 0 of the group menu, chosen with trace 2 selected, makes zoom and scroll
                ' act on the group together: one Zoom In narrows plots 0 and 1 to 2500 points, and
                ' Right moves plot 0's window to 1000 as well.
                app.ChooseInMenu(CType(app.Item("cmCH2"), ContextMenu), 0, Sub() AppUnderTest.Mouse(Ctl(Of GroupBox)(app, "gbH"), "MouseUp", MouseButtons.Right, 5, 5))
                app.Click("pbRoomIn")
                Assert.Equal({2500.0, 2500.0}, {Graph(app).Plots(0).XAxis.Range.Maximum, Graph(app).Plots(1).XAxis.Range.Maximum})
                app.Click("pbPlotRight")
                AssertPlotted(app, 0, 1000, 2500)
                ' Clear resets the whole group, and the first two rows return to Row1 and Row2.
                app.Click("pbClear")
                Assert.Equal({Row1, Row2}, Rows(app).Take(2))
                ' Traces read after the group menu was built are outside the group; the selected one zooms.
                ReadData(app)
                ' Zoom In now raises a form, which is closed. Plot 3, the newest read's CH2, still
                ' zooms, and Clear resets it.
                app.Answer(Sub(f) f.Close())
                app.Click("pbRoomIn")
                Assert.Equal(2500.0, Graph(app).Plots(3).XAxis.Range.Maximum)
                app.Click("pbClear")
                Assert.Equal(4000.0, Graph(app).Plots(3).XAxis.Range.Maximum)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletesTheSelectedPlotAndClearsAllOnComingBackToTheTab()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' Deleting plot 0 moves CH2's trace into plot 0 with its aqua colour and its data,
                ' and plot 1 and its tick box cb2 are hidden.
                app.Click("pbCH1")
                app.Click("pbDelete")
                Assert.Equal({Row2}, Rows(app))
                Assert.Equal(Color.Aqua, Graph(app).Plots(0).LineColor)
                AssertPlotted(app, 0)
                Assert.False(Graph(app).Plots(1).Visible)
                Assert.False(Ctl(Of CheckBox)(app, "cb2").Visible)
                ' Going to tab 0 and back to the Data tab clears every trace, row and plot.
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 0
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 2
                Assert.Empty(Rows(app))
                Assert.Equal(0, CType(app.Item("g_TraceCollection"), Collection).Count)
                Assert.False(Graph(app).Plots(0).Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavesFastOrDetailedCsvThroughCTraceOrTheGraphAsAnImage()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' The first save answers the file dialog with fast.csv and accepts the options
                ' form as it stands. The second ticks rbDetail before accepting. The third gives a
                ' .png name and handles no further form.
                app.AnswerText(Path.Combine(app.Scope.Dir, "fast.csv"), Sub(f) CType(f.AcceptButton, Button).PerformClick())
                app.Click("pbSave")
                app.AnswerText(Path.Combine(app.Scope.Dir, "detail.csv"),
                               Sub(f)
                                   CType(f.Controls("rbDetail"), RadioButton).Checked = True
                                   CType(f.AcceptButton, Button).PerformClick()
                               End Sub)
                app.Click("pbSave")
                app.AnswerText(Path.Combine(app.Scope.Dir, "graph.png"))
                app.Click("pbSave")
                ' Each CSV save writes one numbered file per trace, so fast1 and fast2, and
                ' detail1 and detail2, must all exist.
                Dim fast = File.ReadAllLines("fast2.csv"), detail = File.ReadAllLines("detail1.csv")
                Assert.Contains("Mode,Fast,", fast)
                ' The fast file's first data line is trace 2's first source sample followed by a
                ' comma.
                Assert.Equal(Trace(app, 2).m_dSource(0) & ",", fast(Array.IndexOf(fast, "Waveform Data,") + 1))
                Assert.Contains("Mode,Detail,", detail)
                ' Only the first 15 characters of the detail file's first data line are compared.
                Assert.Equal("-2.500000E-003,", detail(Array.IndexOf(detail, "Waveform Data,") + 1).Substring(0, 15))
                Assert.True(File.Exists("fast1.csv") And File.Exists("detail2.csv"))
                ' Image.FromFile keeps the file open until the image is disposed, so Using
                ' releases it.
                Using img = Image.FromFile("graph.png")
                    ' The saved picture must have the graph control's size.
                    Assert.Equal(Graph(app).Size, img.Size)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadsBothCsvFormatsBackAndRefusesAnotherFile()
        AppUnderTest.Run("2k",
            Sub(app)
                ReadData(app)
                ' Trace 1's samples are kept to compare with each reload, and both CSV formats are
                ' written directly through CTrace.
                Dim saved = Trace(app, 1).GetData(CTrace.TraceMode.g_General)
                Trace(app, 1).SaveCSVFile("fast.csv")
                Trace(app, 1).SaveDetailCSVFile("detail.csv")
                File.WriteAllText("other.csv", "Time,Volt" & vbCrLf & "0,1" & vbCrLf)
                ' Leaving the tab and returning clears the read traces, so the three loads become
                ' traces 1 to 3.
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 0
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 2
                For Each name In {"fast.csv", "detail.csv"}
                    app.AnswerText(Path.Combine(app.Scope.Dir, name))
                    app.Click("pbLoadData")
                Next
                ' again.csv is written from trace 2, the one loaded from the detail file, so a
                ' detail load saved back as fast must also load to the same samples.
                Trace(app, 2).SaveCSVFile("again.csv")
                app.AnswerText(Path.Combine(app.Scope.Dir, "again.csv"))
                app.Click("pbLoadData")
                ' Each load shows CH1's row, and every loaded trace must match the saved samples
                ' after rounding to six decimals.
                Assert.Equal({Row1, Row1, Row1}, Rows(app))
                For i = 1 To 3
                    Assert.Equal(saved.Take(4000).Select(Function(v) Math.Round(v, 6)), Trace(app, i).GetData(CTrace.TraceMode.g_General).Take(4000).Select(Function(v) Math.Round(v, 6)))
                    AssertPlotted(app, i - 1)
                Next
                Dim refused = False
                ' A CSV with neither header is refused through a form, closed here, and adds no
                ' trace.
                app.AnswerText(Path.Combine(app.Scope.Dir, "other.csv"), Sub(f)
                                                                             refused = True
                                                                             f.Close()
                                                                         End Sub)
                app.Click("pbLoadData")
                Assert.True(refused)
                Assert.Equal(3, Rows(app).Length)
                ' A third header layout, with upper-case keys and TIME,VALUE columns, is read by
                ' the CTrace constructor directly. Saved as fast, the lines after its first six
                ' are the three values, each followed by a comma.
                File.WriteAllText("stored.csv", "RECORD LENGTH,3" & vbCrLf & "SCOPE DATA LENGTH,3" & vbCrLf & "SCOPE DATA SHIFT,0" & vbCrLf & "VERTICAL SCALE,5.000E-01" & vbCrLf &
                    "VERTICAL POSITION,0" & vbCrLf & "TIME,VALUE" & vbCrLf & "0,1" & vbCrLf & "1,2" & vbCrLf & "2,3" & vbCrLf)
                Assert.True(New CTrace("stored.csv", app.Form).SaveCSVFile("stored2.csv"))
                Assert.Equal({"1,", "2,", "3,"}, File.ReadAllLines("stored2.csv").Skip(6))
            End Sub)
    End Sub

    <Fact>
    Public Sub TraceWindowShowsTheSelectedLongTraceRestoresItsViewAndClosesBackToTheMainWindow()
        AppUnderTest.Run("2k",
            Sub(app)
                ' Loading the 30000-sample trace makes pbTraceForm visible, and Delete hides it
                ' again at the end.
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 2
                LoadLongCsv(app)
                Assert.True(Ctl(Of Button)(app, "pbTraceForm").Visible)
                Dim data As Double() = Nothing, mode = "", full As NationalInstruments.UI.Range = Nothing, back = full
                ' This handler runs while the trace window is open. It keeps the plotted data and
                ' the full x range, presses the zoom/pan button twice so its text reads Pan,
                ' narrows the range, presses pbOriginal and records the range it restores, then
                ' closes the window.
                app.Answer(
                    Sub(f)
                        Dim g = CType(f.Controls("traceGraph"), WaveformGraph), x = g.XAxes(1)
                        Dim press = Sub(name As String) CType(f.Controls(name), Button).PerformClick()
                        data = g.Plots(0).GetYData()
                        full = x.Range
                        press("pbRoomPan") : press("pbRoomPan")
                        mode = f.Controls("pbRoomPan").Text
                        x.Range = New NationalInstruments.UI.Range(-0.001, 0.001)
                        press("pbOriginal")
                        back = x.Range
                        press("pbClose")
                    End Sub)
                app.Click("pbTraceForm")
                Assert.Equal(30000, data.Length)
                ' Plotted samples are volts: count × 0.5 V/div ÷ 25 counts/div, so sample 7, whose
                ' count is 7 - 50 = -43, plots as -0.86 V.
                Assert.Equal((7 - 50) * 0.5 / 25, data(7), 9)
                ' The x axis is time centred on zero: 30000 samples at 1 µs span -15000 µs to
                ' +14999 µs.
                Assert.Equal(-0.015, full.Minimum, 9)
                Assert.Equal(0.014999, full.Maximum, 9)
                Assert.Equal("Pan", mode)
                Assert.Equal({full.Minimum, full.Maximum}, {back.Minimum, back.Maximum})
                ' The main form must be enabled again once the trace window closes.
                Assert.True(app.Form.Enabled)
                app.Click("pbDelete")
                Assert.False(Ctl(Of Button)(app, "pbTraceForm").Visible)
            End Sub)
    End Sub

End Class
