Imports System.Diagnostics
Imports System.Drawing
Imports DSOInterface

''' <summary>
''' The library's jobs, each against the stand-in instrument on COM3.
''' </summary>
Public Class LibraryJobsTests

    <Fact>
    Public Sub FindsAndIdentifiesTheInstrument()
        ' The Scope provides COM3 only, so port 4 is reported unavailable and GetPortList holds
        ' just 3. DSOInfo parses the identity string, setting the 2K flag and the serial number.
        Using New Scope("2k")
            Dim dso As New CDSO
            Assert.True(dso.IsPortAvailable(3))
            Assert.False(dso.IsPortAvailable(4))
            dso.Open(3)
            Dim idn = dso.ScanDSO(3)
            Assert.Equal("GW,GDS2000,20001,V1.11", idn)
            Assert.Equal(New Object() {3}, dso.GetPortList().ToArray())
            dso.DSOInfo(idn)
            Assert.True(dso.IsDSO2K())
            Assert.Equal("20001", dso.serialnumber)
        End Using
    End Sub

    <Fact>
    Public Sub ScanFindsNothingWhereNothingAnswers()
        Using s As New Scope("1k")
            ' socat makes a pseudo-terminal linked as COM4 in the Scope's directory, with its
            ' other end running sleep 30 so nothing ever answers. The loop waits for the link,
            ' checked relative to the current directory.
            Using silent = Process.Start(New ProcessStartInfo("socat", "PTY,link=COM4,rawer EXEC:""sleep 30""") With {.UseShellExecute = False, .WorkingDirectory = s.Dir})
                Do Until File.Exists("COM4")
                    Threading.Thread.Sleep(50)
                Loop
                Dim dso As New CDSO
                dso.Open(4)
                Assert.Equal("", dso.ScanDSO(4))
                ' Kill ends socat before the Scope is disposed, rather than waiting out the sleep.
                silent.Kill()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SendsRawCommands()
        Using New Scope("1k")
            Dim dso As New CDSO
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            dso.SendCmd(":CHAN1:COUP 0", False)
            ' Raw queries come back with a trailing line feed. The overload given a Label writes
            ' the reply into the label instead, which shows AC for coupling 0.
            Assert.Equal("0" & vbLf, dso.SendCmd(":CHAN1:COUP", True))
            Dim out As New Windows.Forms.Label
            dso.SendCmd(":CHAN1:COUP", True, out)
            Assert.Equal("AC", out.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadsAndWritesNamedSettings()
        Using New Scope("2k")
            Dim dso As New CDSO
            dso.Open(3)
            dso.ch2.couple = "GND"
            Assert.Equal("GND", dso.ch2.couple)
            ' A value outside the command's list is refused, and nothing is sent.
            Assert.False(dso.SetProperty("C2_COUP", "Bogus"))
            Assert.Equal("GND", dso.ch2.couple)
            Assert.Equal("Full", dso.display.graticule)
        End Using
    End Sub

    <Theory>
    <InlineData("1k")>
    <InlineData("3k2")>
    Public Sub ReadsWaveforms(ByVal family As String)
        Using New Scope(family)
            Dim dso As New CDSO
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            ' The buffer holds 25001 doubles, but a read fills 4000 of them.
            Dim data(25000) As Double
            Assert.Equal(4000, dso.ReadData("1", data))
            ' CH1 is a 1 V sine at 0.5 V/div: 25 counts a division; its 0.5 V offset is the position.
            Assert.InRange(data.Take(4000).Max(), 48, 50)
            Assert.InRange(data.Take(4000).Min(), -50, -48)
            Assert.Equal(25, dso.ReadCHPos("1"))
            If family = "1k" Then
                ' On 1K, the memory header, the data string (4000 comma-ended values) and
                ' ReadTraceData must all agree with the same read.
                Assert.Equal(CSng(0.0005), dso.ReadResolution())
                Dim w = dso.ch1.memory
                Assert.Equal(4000, w.length)
                Assert.Equal("DSO 1000", w.dsotype)
                Assert.Equal(4000, dso.ch1.datastring.Split(","c).Length - 1)
                Assert.Equal(data(100), dso.ReadTraceData("1")(100))
            End If
        End Using
    End Sub

    <Fact>
    Public Sub ReadsLongMemoryWithProgress()
        Using New Scope("1ka")
            Dim dso As New CDSO
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            Dim progress As New List(Of Double)
            ' ReadDataEvent reports progress during the long read, and its last value must be 100.
            AddHandler dso.ReadDataEvent, Sub(p, ch) progress.Add(p)
            Dim data(2000000) As Double
            ' One million samples fill half of the 2,000,001-element buffer.
            Assert.Equal(1000000, dso.ReadLongData("1", data))
            Assert.Equal(100, progress.Last())
            Assert.InRange(data.Take(1000000).Max(), 48, 50)
        End Using
    End Sub

    <Theory>
    <InlineData("1k")>
    <InlineData("2k")>
    <InlineData("3k4")>
    Public Sub ReadsTheScreenImage(ByVal family As String)
        Using s As New Scope(family)
            Dim dso As New CDSO
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            ' For every family, the image read through acquire.image and both file saves must give
            ' 320 × 240.
            Dim bmp = dso.acquire.image.readimage
            Assert.Equal(New Size(320, 240), bmp.Size)
            Assert.True(dso.ReadImgToFile(Path.Combine(s.Dir, "screen.bmp")))
            Assert.True(dso.acquire.SaveImage(Path.Combine(s.Dir, "screen.png")))
            Assert.Equal(New Size(320, 240), New Bitmap(Path.Combine(s.Dir, "screen.png")).Size)
        End Using
    End Sub

End Class
