Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

''' <summary>
''' The jobs of the Connect and Image tabs, each run from its control against the stand-in.
''' </summary>
Public Class ImageTabTests

    ''' <summary>
    ''' Returns each item of the named list box as its display string.
    ''' </summary>
    Private Shared Function Texts(ByVal app As AppUnderTest, ByVal name As String) As String()
        Return CType(app.Item(name), ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    ''' <summary>Runs the body on the Image tab; a read still running at its end is stopped.</summary>
    Private Shared Sub OnImageTab(ByVal family As String, ByVal body As Action(Of AppUnderTest))
        AppUnderTest.Run(family,
            Sub(app)
                ' Index 1 is the Image tab.
                CType(app.Item("tabDSO"), TabControl).SelectedIndex = 1
                Try
                    body(app)
                Finally
                    ' Finally stops a read that is still running even when the body fails, so its
                    ' thread does not outlive the run.
                    If Reading(app) Then StopRead(app)
                End Try
            End Sub)
    End Sub

    Private Shared Function Reading(ByVal app As AppUnderTest) As Boolean
        ' ReadThread is Nothing until the first read starts, and an ended thread stays assigned,
        ' so both cases count as not reading.
        Dim t = CType(app.Item("ReadThread"), Threading.Thread)
        Return t IsNot Nothing AndAlso t.IsAlive
    End Function

    ''' <summary>Clicks Read and waits for a new frame.</summary>
    Private Shared Function ReadFrame(ByVal app As AppUnderTest) As Bitmap
        ' old is compared by reference, so any newly assigned bitmap counts as a new frame, even
        ' one with the same pixels.
        Dim old = app.Item("g_bmpDSO")
        app.Click("pbRead")
        app.WaitFor(Function() app.Item("g_bmpDSO") IsNot Nothing AndAlso app.Item("g_bmpDSO") IsNot old)
        Return CType(app.Item("g_bmpDSO"), Bitmap)
    End Function

    ''' <summary>Clicks Stop and waits until the read loop's thread has ended.</summary>
    Private Shared Sub StopRead(ByVal app As AppUnderTest)
        app.Click("pbStopRead")
        app.WaitFor(Function() Not Reading(app))
    End Sub

    Private Shared Function NewFile(ByVal ext As String) As String
        ' A GUID name in the current directory keeps the files of different loops and repeated
        ' runs apart.
        Return Path.Combine(Environment.CurrentDirectory, Guid.NewGuid().ToString("N") & "." & ext)
    End Function

    <Fact>
    Public Sub ScanListsTheInstrumentOrTheNotConnectedText()
        AppUnderTest.Run("3k4",
            Sub(app)
                ' pbScan lists the identity string the instrument answers with. Once the Scope is
                ' disposed, the list holds only the not-connected text.
                app.Click("pbScan")
                Assert.Equal({"GW,GDS3K4H,30004,V1.11"}, Texts(app, "listDSO"))
                app.Scope.Dispose()
                app.Click("pbScan")
                Assert.Equal({"No scope connected"}, Texts(app, "listDSO"))
                ' Selecting that text still sets g_iSelectDSO to its index, 0.
                CType(app.Item("listDSO"), ListBox).SelectedIndex = 0
                Assert.Equal(0, app.Item("g_iSelectDSO"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingTheInstrumentShowsModelSerialAndFirmware()
        AppUnderTest.Run("1ka",
            Sub(app)
                ' Clearing the labels first proves that the handler writes them.
                For Each l In {"lblModel", "lblSerial", "lblFirmVer"}
                    CType(app.Item(l), Label).Text = ""
                Next
                ' The event is raised directly, so the handler runs without the selection
                ' changing.
                app.Raise("listDSO", "SelectedIndexChanged", EventArgs.Empty)
                Assert.Equal("Model Name : GDS1000A", CType(app.Item("lblModel"), Label).Text)
                Assert.Equal("Serial No. : 10002", CType(app.Item("lblSerial"), Label).Text)
                Assert.Equal("Firmware version : V1.11", CType(app.Item("lblFirmVer"), Label).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadRepeatsUntilStopAndThe3KReadsOneImage()
        ' 1K and 2K keep reading until Stop, so a second frame is awaited before stopping; 3K2
        ' reads one image and its thread ends by itself. Either way, the log's last line must end
        ' in Stopped and Read must be enabled again.
        For Each family In {"1k", "2k", "3k2"}
            OnImageTab(family,
                Sub(app)
                    Dim first = ReadFrame(app)
                    Assert.Equal(New Size(320, 240), first.Size)
                    If family = "3k2" Then
                        app.WaitFor(Function() Not Reading(app))
                    Else
                        app.WaitFor(Function() app.Item("g_bmpDSO") IsNot first)
                        StopRead(app)
                    End If
                    Assert.EndsWith("Stopped", Texts(app, "listMsg").Last())
                    Assert.True(CType(app.Item("pbRead"), Button).Enabled)
                End Sub)
        Next
        ' With the instrument gone, the read tries again until Stop ends it.
        OnImageTab("1k",
            Sub(app)
                ' With the instrument gone, the read keeps retrying. The one-second sleep lets it
                ' loop before Stop, which must still end the thread and enable Read again.
                app.Scope.Dispose()
                app.Click("pbRead")
                Threading.Thread.Sleep(1000)
                StopRead(app)
                Assert.True(CType(app.Item("pbRead"), Button).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub InkSaverChangesTheImageRead()
        For Each family In {"1k", "2k"}
            OnImageTab(family,
                Sub(app)
                    ' The pixel at (20, 20) is sampled without and then with ink saver, and each
                    ' read is stopped before the option changes.
                    Dim plain = ReadFrame(app).GetPixel(20, 20)
                    StopRead(app)
                    CType(app.Item("rbInkSaverYes"), RadioButton).Checked = True
                    Dim saver = ReadFrame(app).GetPixel(20, 20)
                    StopRead(app)
                    Assert.NotEqual(plain, saver)
                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub SaveWritesTheImageInTheChosenFormat()
        ' A 3K image: Mono's libgdiplus writes no TIFF of the 1K/2K palette images ("not implemented").
        OnImageTab("3k2",
            Sub(app)
                ' A 3K read ends by itself after one image, so its thread is awaited before
                ' saving.
                ReadFrame(app)
                app.WaitFor(Function() Not Reading(app))
                Dim formats = {ImageFormat.Gif, ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Tiff, ImageFormat.Png}
                ' Index i picks both the file extension and the expected format. Each file is
                ' reopened, and its raw format GUID and its 320 × 240 size are checked.
                For i = 0 To 4
                    Dim file = NewFile({"gif", "jpg", "bmp", "tif", "png"}(i))
                    app.AnswerText(file)
                    app.Click("pbSave")
                    Using img = Image.FromFile(file)
                        Assert.Equal(formats(i).Guid, img.RawFormat.Guid)
                        Assert.Equal(New Size(320, 240), img.Size)
                    End Using
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintLandsAsAPdfAndReadingGoesOn()
        ' The CUPS PDF printer (see .ci/run) writes the page to ~/PDF.
        Dim pdfDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        OnImageTab("2k",
            Sub(app)
                ReadFrame(app)
                ' since is taken before printing, so only a PDF written by this print passes. The
                ' print dialog is accepted as it stands.
                Dim since = Now
                app.Answer(Sub(f) CType(f.AcceptButton, Button).PerformClick())
                app.Click("pbPrint")
                ' After waiting up to 30 for the PDF, Reading must still be True, so the read loop
                ' keeps going through printing.
                app.WaitFor(Function() Directory.Exists(pdfDir) AndAlso Directory.GetFiles(pdfDir, "*.pdf").Any(Function(p) File.GetLastWriteTime(p) >= since), 30)
                Assert.True(Reading(app))
            End Sub)
    End Sub

    <Fact>
    Public Sub FullScreenAndBackByDoubleClick()
        OnImageTab("2k",
            Sub(app)
                Dim pic = CType(app.Item("pictureDSO"), PictureBox)
                Dim before = pic.Bounds
                app.Activate()
                ' Full screen moves the picture from pageDisplay onto the form itself, sized to
                ' the primary screen. A double click puts it back with the bounds it had before.
                app.Click("pbScreen")
                Assert.Same(app.Form, pic.Parent)
                Assert.Equal(Screen.PrimaryScreen.Bounds, pic.Bounds)
                app.Raise("pictureDSO", "DoubleClick", EventArgs.Empty)
                Assert.Same(app.Item("pageDisplay"), pic.Parent)
                Assert.Equal(before, pic.Bounds)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordsTheWindowAndSavesTheRecording()
        OnImageTab("2k",
            Sub(app)
                app.Click("pbRec")
                ' Records for one second before stopping. The save dialog is given a new .wmv
                ' name, and the test checks the file's first byte and the last two log lines.
                Threading.Thread.Sleep(1000)
                Dim file = NewFile("wmv")
                app.AnswerText(file)
                app.Click("pbRecStop")
                Assert.Equal(&H89, System.IO.File.ReadAllBytes(file)(0))
                Dim msgs = Texts(app, "listMsg")
                Assert.EndsWith("Recording started", msgs(msgs.Length - 2))
                Assert.EndsWith("Recording saved", msgs.Last())
                ' A recording stopped without saving it still lets a new one start.
                app.Click("pbRec")
                ' Cancelling the save dialog on the second stop must still leave Rec enabled.
                app.Answer(Sub(f) CType(f.CancelButton, Button).PerformClick())
                app.Click("pbRecStop")
                Assert.True(CType(app.Item("pbRec"), Button).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub MeasurementsSaveAsTextAndCopyTextAndImage()
        OnImageTab("1ka",
            Sub(app)
                ' The virtual-panel layout uncovers the three buttons.
                app.Click("pbVirtualPanel")
                ' In the saved text, measurement fields are separated by three NUL characters,
                ' while the copied text uses three spaces.
                Dim file = NewFile("txt")
                app.AnswerText(file)
                app.Click("pbSaveAsTxt")
                Dim nul = New String(ControlChars.NullChar, 3)
                Assert.StartsWith("CH1" & nul & "Freq:1.00kHz" & nul & "Period:1.00mSec" & nul & "RiseTime:295.20uSec", System.IO.File.ReadAllText(file))
                ' The file is overwritten with "kept", so a cancelled save can be seen to write
                ' nothing.
                System.IO.File.WriteAllText(file, "kept")
                app.Answer(Sub(f) CType(f.CancelButton, Button).PerformClick())
                app.Click("pbSaveAsTxt")
                Assert.Equal("kept", System.IO.File.ReadAllText(file))
                app.Click("pbCopyTxt")
                Assert.Contains("CH2   Freq:2.00kHz   Period:500.00uSec", Clipboard.GetText())
                app.Click("pbCopyImg")
                ' Mono's X11 clipboard does not hand an image back to its own process; its owner's copy is read.
                Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
                Dim held = x11.GetField("Clipboard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
                Assert.Equal(New Size(320, 240), CType(held.GetImage(), Image).Size)
            End Sub)
    End Sub

    <Fact>
    Public Sub VirtualPanelKnobClickAndWheelTurnTheInstrument()
        For Each family In {"1ka", "3k4"}
            OnImageTab(family,
                Sub(app)
                    Assert.True(CType(app.Item("pbVirtualPanel"), Button).Visible)
                    ' The record group's location is kept, to check that it is restored when the
                    ' panel closes.
                    Dim rec = CType(app.Item("gbRec"), GroupBox).Location
                    app.Click("pbVirtualPanel")
                    Assert.True(CType(app.Item("imgVirtual"), PictureBox).Visible)
                    ' The CH1 VOLT/DIV knob's right half, on each panel picture.
                    Dim knob = If(family = "1ka", New Point(540, 270), New Point(490, 340))
                    app.Raise("imgVirtual", "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, knob.X, knob.Y, 0))
                    ' On 3K each panel click reads the screen again.
                    app.WaitFor(Function() Not Reading(app))
                    ' The click and then one downward wheel notch (delta -120) at the same point
                    ' each act on the knob. The query afterwards must read CH1's scale as 2 V, in
                    ' the form each family replies with.
                    app.Raise("imgVirtual", "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, knob.X, knob.Y, -120))
                    Dim dso = CType(app.Item("g_DSO"), DSOInterface.CDSO)
                    Assert.Equal(If(family = "1ka", "2.000E+00", "2000.00mV") & vbLf, dso.SendCmd(":CHAN1:SCAL", True))
                    ' Leaving the panel puts the record group back where it was.
                    app.Click("pbVirtualPanel")
                    Assert.Equal(rec, CType(app.Item("gbRec"), GroupBox).Location)
                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub PictureContextMenuPrintsThroughThePrintDialog()
        OnImageTab("2k",
            Sub(app)
                ' Reads from the picture's context menu and waits for the first bitmap before
                ' printing.
                CType(app.Item("miRead"), MenuItem).PerformClick()
                app.WaitFor(Function() app.Item("g_bmpDSO") IsNot Nothing)
                Dim shown = False
                ' Print from the menu must open a form titled Print, which is then closed.
                app.Answer(Sub(f)
                               shown = f.Text = "Print"
                               f.Close()
                           End Sub)
                CType(app.Item("miPrint"), MenuItem).PerformClick()
                Assert.True(shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub EachTabKeepsItsOwnMessages()
        OnImageTab("2k",
            Sub(app)
                ReadFrame(app)
                StopRead(app)
                Dim imageMsgs = Texts(app, "listMsg")
                ' A read and its stop leave two messages on the Image tab. Tab 0 shows an empty
                ' log, and returning to tab 1 brings back the same two.
                Assert.Equal(2, imageMsgs.Length)
                Dim tab = CType(app.Item("tabDSO"), TabControl)
                tab.SelectedIndex = 0
                Assert.Empty(Texts(app, "listMsg"))
                tab.SelectedIndex = 1
                Assert.Equal(imageMsgs, Texts(app, "listMsg"))
            End Sub)
    End Sub

End Class
