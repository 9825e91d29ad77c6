Imports System.Threading
Imports System.Windows.Forms
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

''' <summary>
''' The long-memory tab, driven by its controls against the stand-in of the long-memory family (1ka).
''' </summary>
Public Class LongMemoryTabTests

    <Fact>
    Public Sub ReadWaitsForTheTriggerThenReadsAndPlotsEachChannelWithItsProgress()
        AppUnderTest.Run("1ka",
            Sub(app)
                ' With 1 and 2 passed, both CH1 and CH2 are ticked before Read is pressed.
                ToLongMemoryTab(app, 1, 2)
                Dim dialog As Form = Nothing
                ' Answer's callback receives the form the app opens, so the test can check which
                ' dialog the read shows while it waits.
                app.Answer(Sub(f) dialog = f)
                Dim bar = CType(app.Item("pBarLMCH1"), ProgressBar)
                ' The set gathers every progress value seen while polling, so an intermediate
                ' value (between 0 and 100) can be proved to have shown, not just the final 100.
                Dim seen As New HashSet(Of Integer)
                app.Click("pbRead")
                ' The bar is sampled on each poll until the read thread has ended, with a limit of
                ' 30.
                app.WaitFor(Function()
                                seen.Add(bar.Value)
                                Return Ended(app, "ReadThread")
                            End Function, 30)
                Assert.IsType(Of FVC3.dlgMsg)(dialog)
                Assert.Contains(seen, Function(v) v > 0 And v < 100)
                Assert.Equal(100, bar.Value)
                Dim wave = Graph(app)
                ' CH1: 1 V sine; CH2: 0.5 V square.
                Assert.Equal(1000000, wave.Plots(0).GetYData().Length)
                ' The sine's peak is checked against a range, not an exact 1.
                Assert.InRange(wave.Plots(0).GetYData().Max(), 0.95, 1)
                ' The square's low level is -0.5 V, allowed a small margin.
                Assert.InRange(wave.Plots(1).GetYData().Min(), -0.5, -0.45)
                Assert.True(wave.Plots(1).Visible)
                ' One trace per ticked channel lands in g_LMTraceCollection.
                Assert.Equal(2, Traces(app).Count)
                Assert.True(Enabled(app, "pbSave") And Enabled(app, "pbDelete") And Enabled(app, "pbRead"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelInTheWaitDialogEndsTheWaitAndLetsTheUserReadAgain()
        AppUnderTest.Run("1ka",
            Sub(app)
                ' No channels are passed, so only the tab is selected and the boxes keep their
                ' current state.
                ToLongMemoryTab(app)
                ' With no channel ticked nothing is read, and the boxes and Read are given back.
                For Each c In {1, 2}
                    CType(app.Item("cbLMCH" & c), CheckBox).Checked = False
                Next
                app.Click("pbRead")
                ' WaitFor is given no limit here, so it uses its own default.
                app.WaitFor(Function() Ended(app, "ReadThread"))
                Assert.True(Enabled(app, "cbLMCH1") And Enabled(app, "cbLMCH2") And Enabled(app, "pbRead"))
                CType(app.Item("cbLMCH1"), CheckBox).Checked = True
                Dim trig As Integer
                ' The handler runs on the dialog's own thread through Invoke. PerformClick runs
                ' the Cancel handler before g_iTrig is read, so the value is taken after the
                ' cancel is handled.
                app.Answer(Sub(f) f.Invoke(Sub()
                                               CType(f.Controls("pbCancel"), Button).PerformClick()
                                               trig = CInt(app.Item("g_iTrig"))
                                           End Sub))
                app.Click("pbRead")
                ' Both the read thread and the wait thread must have finished.
                app.WaitFor(Function() Ended(app, "ReadThread") AndAlso Ended(app, "WaitThread"), 10)
                ' After Cancel, g_iTrig holds 2, no trace is kept and Read is usable again.
                Assert.Equal(2, trig)
                Assert.Equal(0, Traces(app).Count)
                Assert.True(Enabled(app, "pbRead"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CursorZoomAndPanChangeHowTheGraphIsHandled()
        AppUnderTest.Run("1ka",
            Sub(app)
                ToLongMemoryTab(app)
                ' Each channel gets its own 1000-sample CSV, so both plots have data before the
                ' modes are tried.
                Load(app, 1) : Load(app, 2)
                Dim wave = Graph(app)
                ' Cursor mode sets ZoomXY as the default interaction and shows both cursors.
                app.Click("pbCursor")
                Assert.Equal(GraphDefaultInteractionMode.ZoomXY, wave.InteractionModeDefault)
                Assert.True(wave.Cursors(0).Visible And wave.Cursors(1).Visible)
                ' 1000 samples 1 us apart: the cursors start at -0.25 ms and +0.25 ms.
                Assert.Equal(String.Format("{0:E}", -0.0005), CType(app.Item("lblDelta"), Label).Text)
                ' Zoom switches to ZoomX and hides the delta label that cursor mode showed.
                app.Click("pbZoom")
                Assert.Equal(GraphDefaultInteractionMode.ZoomX, wave.InteractionModeDefault)
                Assert.False(CType(app.Item("lblDelta"), Label).Visible)
                app.Click("pbPan")
                Assert.Equal(GraphDefaultInteractionMode.PanY, wave.InteractionModeDefault)
            End Sub)
    End Sub

    <Fact>
    Public Sub OriginalRestoresTheViewAndUndoesTheMode()
        AppUnderTest.Run("1ka",
            Sub(app)
                ToLongMemoryTab(app)
                Load(app, 1)
                Dim wave = Graph(app)
                ' The ranges after loading are the view that Original is expected to bring back.
                Dim x = wave.XAxes(0).Range, y = wave.YAxes(0).Range
                ' The X axis is narrowed to the first millisecond, so Original has a change to
                ' undo.
                wave.XAxes(0).Range = New Range(0, 0.001)
                app.Click("pbCursor")
                app.Click("pbPan")
                ' Original must restore both axis ranges, hide the cursors, and return the default
                ' mode to ZoomXY.
                app.Click("pbOriginal")
                Assert.Equal({x.Minimum, x.Maximum, y.Minimum, y.Maximum},
                             {wave.XAxes(0).Range.Minimum, wave.XAxes(0).Range.Maximum, wave.YAxes(0).Range.Minimum, wave.YAxes(0).Range.Maximum})
                Assert.False(wave.Cursors(0).Visible)
                Assert.Equal(GraphDefaultInteractionMode.ZoomXY, wave.InteractionModeDefault)
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadPlotsALongMemoryCsvOnItsChannelAndEnablesSaveAndDelete()
        AppUnderTest.Run("1ka",
            Sub(app)
                ToLongMemoryTab(app)
                ' 30000 samples is above the 25000 that long memory needs, at the cost of a slower
                ' load.
                Load(app, 2, 30000)
                Dim plot = Graph(app).Plots(1)
                Assert.True(plot.Visible)
                ' Samples -50..49 counts at 0.5 V a division of 25 counts.
                Assert.Equal(30000, plot.GetYData().Length)
                ' Samples run -50..49 counts at 0.02 V a count, since 0.5 V spans 25 counts: 49
                ' gives 0.98 and -50 gives -1.0. Values are compared to 6 digits.
                Assert.Equal(0.98, plot.GetYData().Max(), 6)
                Assert.Equal(-1.0, plot.GetYData().Min(), 6)
                ' The first sample, k = 0, is 0 Mod 100 - 50 = -50 counts, which is -1.0 V.
                Assert.Equal(-1.0, plot.GetYData()(0), 6)
                Assert.Equal(100, CType(app.Item("pBarLMCH2"), ProgressBar).Value)
                Assert.True(Enabled(app, "pbSave") And Enabled(app, "pbDelete"))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesEachTraceAsCsvWithItsHeader()
        AppUnderTest.Run("1ka",
            Sub(app)
                ToLongMemoryTab(app)
                Dim source = Load(app, 1)
                ' The save dialog is given the path and then OK is clicked on it.
                app.AnswerText(Path.GetFullPath("saved.csv"), Sub(f) CType(f.Controls("pbOK"), Button).PerformClick())
                app.Click("pbSave")
                ' Collection is 1-based, so item 1 is the first and only trace.
                Dim trace = CType(Traces(app)(1), FVC3.CTrace)
                ' The app writes CH1's trace to the given base name with the channel number
                ' appended.
                Dim lines = File.ReadAllLines("saved1.csv")
                ' The eight header lines must come back exactly as they were loaded.
                Assert.Equal(File.ReadAllLines(source).Take(8), lines.Take(8))
                ' Every data line ends in a comma, which is trimmed before comparing with the
                ' trace's source samples.
                Assert.Equal(trace.m_dSource.Take(1000), lines.Skip(8).Select(Function(l) CDbl(l.TrimEnd(","c))))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheLongMemoryTraces()
        AppUnderTest.Run("1ka",
            Sub(app)
                ToLongMemoryTab(app)
                Load(app, 1)
                ' Delete empties the collection and hides the plot.
                app.Click("pbDelete")
                Assert.Equal(0, Traces(app).Count)
                Assert.False(Graph(app).Plots(0).Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub AModelWithoutLongMemoryIsToldSoAndSentBackToTheConnectTab()
        AppUnderTest.Run("2k",
            Sub(app)
                Dim caption As String = Nothing
                ' Closing the dialog after reading its caption lets the app continue, so the tab
                ' switch can complete.
                app.Answer(Sub(f)
                               caption = f.Text
                               f.Close()
                           End Sub)
                ToLongMemoryTab(app)
                Assert.Equal("Error", caption)
                ' The app sends the user back to the first tab instead of staying on the
                ' long-memory tab.
                Assert.Equal(0, CType(app.Item("tabDSO"), TabControl).SelectedIndex)
            End Sub)
    End Sub

    Private Shared Sub ToLongMemoryTab(ByVal app As AppUnderTest, ByVal ParamArray channels() As Integer)
        ' Index 4 is the long-memory tab. Selecting it is what makes the app check the model.
        CType(app.Item("tabDSO"), TabControl).SelectedIndex = 4
        For Each c In channels
            CType(app.Item("cbLMCH" & c), CheckBox).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Writes a long-memory CSV of channel ch as the app saves one (Fast): n samples k Mod 100 - 50 in
    ''' counts, 0.5 V a division, 1 us apart; then loads it through pbLMLoad. Loading takes about 70 us a
    ''' sample, so only the test of Load itself has more than 25000, as long memory has.
    ''' </summary>
    Private Shared Function Load(ByVal app As AppUnderTest, ByVal ch As Integer, Optional ByVal n As Integer = 1000) As String
        ' The file name is resolved against the current directory.
        Dim csv = Path.GetFullPath("lm" & ch & ".csv")
        ' The eight header lines match the Take(8) compared in the save test.
        Dim head = {"Memory Length," & n, "Source,CH" & ch, "Vertical Scale,5.000E-01", "Vertical Position,0.000E+00",
            "Horizontal Position,0.000E+00", "Sampling Period,1.000E-06", "Mode,Fast", "Waveform Data"}
        ' Joining with a comma and CRLF, plus the final suffix, makes every line end in a comma,
        ' as the app's own files do. For n = 1000 that gives 1008 lines.
        File.WriteAllText(csv, String.Join("," & vbCrLf, head.Concat(Enumerable.Range(0, n).Select(Function(k) CStr(k Mod 100 - 50)))) & "," & vbCrLf)
        ' The path is queued for the file dialog that pbLMLoad opens.
        app.AnswerText(csv)
        app.Click("pbLMLoad")
        Return csv
    End Function

    Private Shared Function Graph(ByVal app As AppUnderTest) As WaveformGraph
        Return CType(app.Item("waveLongMemory"), WaveformGraph)
    End Function

    Private Shared Function Traces(ByVal app As AppUnderTest) As Collection
        Return CType(app.Item("g_LMTraceCollection"), Collection)
    End Function

    Private Shared Function Enabled(ByVal app As AppUnderTest, ByVal name As String) As Boolean
        Return CType(app.Item(name), Control).Enabled
    End Function

    Private Shared Function Ended(ByVal app As AppUnderTest, ByVal name As String) As Boolean
        ' The field is Nothing before the thread starts, so a thread that has not started does not
        ' count as ended.
        Dim t = CType(app.Item(name), Thread)
        Return t IsNot Nothing AndAlso Not t.IsAlive
    End Function

End Class
