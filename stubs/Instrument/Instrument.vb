' Stands in for the oscilloscope. It plays one instrument of the family given as its argument (1k, 1ka,
' 2k, 3k2, 3k4) on stdin/stdout, which socat joins to the pseudo-terminal that the library opens as COM3.
' Commands end at CR or LF. A query (ending in "?") gets one LF-terminated line or its data block; a
' setting is stored and never answered. Every answer is computed from the stored settings: each channel
' is a fixed waveform seen through its scale, offset and the timebase.
Module Instrument
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    ReadOnly Usb As String = "SYSTEM\CurrentControlSet\Enum\USB\Vid_0558&Pid_"
    ' Family, identity reply (maker, model, serial, firmware), USB product id, channel count.
    ReadOnly Models(,) As String = {
        {"1k", "GW,GDS1000,10001,V1.11", "1009", "2"},
        {"1ka", "GW,GDS1000A,10002,V1.11", "100a", "2"},
        {"2k", "GW,GDS2000,20001,V1.11", "2009", "4"},
        {"3k2", "NF,GDS3712,30002,V1.11", "3712", "2"},
        {"3k4", "GW,GDS3K4H,30004,V1.11", "3004", "4"}}
    ' Per channel: shape (0 sine, 1 square, 2 triangle), frequency in Hz, amplitude in V.
    ReadOnly Shape() As Integer = {0, 1, 2, 0}
    ReadOnly Freq() As Double = {1000, 2000, 500, 3000}
    ReadOnly Amp() As Double = {1, 0.5, 1, 0.5}
    ' RGB of the 16 palette indexes the screen uses, in VGA order; channel colours among them.
    ReadOnly Vga() As Integer = {&H0, &HA8, &HA800, &HA8A8, &HA80000, &HA800A8, &HA85400, &HA8A8A8,
        &H545454, &H5454FC, &H54FC54, &H54FCFC, &HFC5454, &HFC54FC, &HFCFC54, &HFCFCFC}
    ReadOnly ChColor() As Byte = {14, 11, 13, 10}

    Dim fam As String
    Dim nCh As Integer
    Dim st As New Dictionary(Of String, String)
    Dim outp As Stream
    Dim singleAt As Date = Date.MinValue

    Sub Main(ByVal args() As String)
        fam = args(0).ToLower()
        Dim m As Integer
        For i = 0 To Models.GetLength(0) - 1
            If Models(i, 0) = fam Then m = i
        Next
        fam = Models(m, 0)
        nCh = CInt(Models(m, 3))
        st("*IDN") = Models(m, 1)
        For c = 1 To nCh
            Dim p = ":CHAN" & c
            st(p & ":BWL") = "0" : st(p & ":COUP") = "1" : st(p & ":DISP") = "1" : st(p & ":INV") = "0"
            st(p & ":MATH") = "0" : st(p & ":PROB") = "0" : st(p & ":PROB:RAT") = E(1)
            st(p & ":SCAL") = E({0.5, 0.5, 1, 0.5}(c - 1)) : st(p & ":OFFS") = E({0.5, -1, 0, -0.5}(c - 1))
        Next
        st(":TIM:SCAL") = E(0.0005) : st(":TIM:DEL") = E(0) : st(":TIM:SWE") = "0" : st(":TRIG:LEV") = E(0)
        st(":ACQ:MOD") = "0" : st(":ACQ:AVER") = "2" : st(":ACQ:LENG") = "4000"
        st(":DISP:CONT") = "50" : st(":DISP:GRAT") = "0" : st(":DISP:WAV") = "0" : st(":DISP:ACC") = "0"
        st(":DISP:OUTP") = "0" : st(":DISP:COL") = "fcfcfc" : st(":MEAS:SOUR") = "1"
        st(":CURS:SOUR") = "1" : st(":CURS:X1P") = "100" : st(":CURS:X2P") = "150"
        st(":CURS:Y1P") = "80" : st(":CURS:Y2P") = "120" : st(":CURS:XDIS") = "0" : st(":CURS:YDIS") = "0"
        Register(m)
        File.WriteAllText("scope.ready", fam)

        Dim inp = Console.OpenStandardInput()
        outp = Console.OpenStandardOutput()
        Dim buf(4095) As Byte
        Dim line As New StringBuilder
        Do
            Dim n = inp.Read(buf, 0, buf.Length)
            If n <= 0 Then Exit Do
            For i = 0 To n - 1
                If buf(i) = 10 Or buf(i) = 13 Then
                    If line.ToString().Trim() <> "" Then Handle(line.ToString().Trim())
                    line.Clear()
                Else
                    line.Append(ChrW(buf(i)))
                End If
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Registers the instrument as the USB driver would: HKLM\...\Vid_0558&Pid_xxxx\serial with the
    ''' subkeys Control and Device Parameters (PortName COM3). Registrations of the other families are
    ''' removed. Mono keeps key names in lower case, so the two subkeys are also made as folders that
    ''' keep their case, which is how the library lists them.
    ''' </summary>
    Sub Register(ByVal m As Integer)
        Dim root = Path.Combine(If(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "/etc/mono/registry"), "LocalMachine")
        For i = 0 To Models.GetLength(0) - 1
            Dim d = Path.Combine(root, (Usb & Models(i, 2) & "\" & Models(i, 1).Split(","c)(2)).Replace("\"c, "/"c).ToLower())
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        Dim key = Usb & Models(m, 2) & "\" & Models(m, 1).Split(","c)(2)
        Using k = Registry.LocalMachine.CreateSubKey(key & "\Device Parameters")
            k.SetValue("PortName", "COM3")
            k.Flush()
        End Using
        Dim dir = Path.Combine(root, key.Replace("\"c, "/"c).ToLower())
        Directory.CreateDirectory(Path.Combine(dir, "Control"))
        Directory.CreateDirectory(Path.Combine(dir, "Device Parameters"))
        File.Copy(Path.Combine(dir, "device parameters", "values.xml"), Path.Combine(dir, "Device Parameters", "values.xml"), True)
    End Sub

    Sub Handle(ByVal line As String)
        Try
            Dim sp = line.IndexOf(" "c)
            Dim head = If(sp < 0, line, line.Substring(0, sp)).ToUpper()
            Dim arg = If(sp < 0, "", line.Substring(sp + 1).Trim())
            Dim q = head.EndsWith("?")
            head = head.TrimEnd("?"c)
            Dim ch = If(head Like ":ACQ#:*", CInt(Val(head.Substring(4, 1))), 0)
            If Not q Then
                ' Long memory is asked for without "?".
                If ch > 0 And head.EndsWith(":LMEM") And fam = "1ka" Then SendPaced(LongBlock(ch))
                If head = ":SING" Then singleAt = Now
                If head = ":RUN" Then singleAt = Date.MinValue
                If head Like ":PANEL:*:KEY" Then Panel(head.Substring(7, head.Length - 11), CInt(Val(arg)))
                If arg = "" Then Return
                ' A setting whose value is in E-notation takes only a number.
                Dim d As Double
                If Not st.ContainsKey(head) OrElse Not st(head).Contains("E") Then
                    st(head) = arg
                ElseIf Double.TryParse(arg, NumberStyles.Float, Inv, d) Then
                    st(head) = E(d)
                End If
                Return
            End If
            If ch > 0 And head.EndsWith(":MEM") And ch <= nCh Then
                Send(MemBlock(ch))
            ElseIf head = ":DISP:OUTP" Then
                Send(Image())
            ElseIf head = ":TRIG:STAT" Then
                Reply(If(Now >= singleAt.AddSeconds(1), "1", "0"))
            ElseIf head = ":ACQ:STAT" Then
                Reply(If(Now >= singleAt.AddSeconds(2), "1", "0"))
            ElseIf head.StartsWith(":MEAS:") And head <> ":MEAS:SOUR" Then
                Reply(Measure(head.Substring(6)))
            ElseIf head = ":CURS:XDEL" Then
                Reply(E((Num(":CURS:X2P") - Num(":CURS:X1P")) / 25 * Num(":TIM:SCAL")))
            ElseIf head = ":CURS:YDEL" Then
                Reply(E((Num(":CURS:Y2P") - Num(":CURS:Y1P")) / 25 * Num(":CHAN" & st(":CURS:SOUR") & ":SCAL")))
            ElseIf fam.StartsWith("3") And (head Like ":CHAN#:SCAL" Or head Like ":CHAN#:OFFS") Then
                ' 3K replies carry a unit.
                Reply((Num(head) * 1000).ToString("0.00", Inv) & "mV")
            ElseIf st.ContainsKey(head) Then
                Reply(st(head))
            End If
        Catch ex As Exception
            Console.Error.WriteLine("Instrument: " & line & ": " & ex.Message)
        End Try
    End Sub

    Sub Send(ByVal b() As Byte)
        If b Is Nothing Then Return
        outp.Write(b, 0, b.Length)
        outp.Flush()
    End Sub

    ''' <summary>
    ''' Sends a long block in parts of 512 KB with 60 ms between them, as a transfer that takes time: the
    ''' reader sees it arrive in steps, and each pause is longer than the bytes still in the pipe take
    ''' to drain, and well within the reader's 100 ms poll.
    ''' </summary>
    Sub SendPaced(ByVal b() As Byte)
        For i = 0 To b.Length - 1 Step 524288
            outp.Write(b, i, Math.Min(524288, b.Length - i))
            outp.Flush()
            Threading.Thread.Sleep(60)
        Next
    End Sub

    Sub Reply(ByVal s As String)
        If s IsNot Nothing Then Send(Latin1.GetBytes(s & vbLf))
    End Sub

    Function E(ByVal d As Double) As String
        Return d.ToString("0.000E+00", Inv)
    End Function

    Function Num(ByVal key As String) As Double
        Return Double.Parse(st(key), NumberStyles.Float, Inv)
    End Function

    ''' <summary>Volts of channel c (0-based) at time t; t = 0 is a rising crossing of zero.</summary>
    Function Wave(ByVal c As Integer, ByVal t As Double) As Double
        Dim x = t * Freq(c) - Math.Floor(t * Freq(c))
        Dim tri = If(x < 0.25, 4 * x, If(x < 0.75, 2 - 4 * x, 4 * x - 4))
        Select Case Shape(c)
            Case 0 : Return Amp(c) * Math.Sin(2 * Math.PI * x)
            Case 1 : Return Amp(c) * Math.Max(-1, Math.Min(1, tri * 25))
            Case Else : Return Amp(c) * tri
        End Select
    End Function

    ''' <summary>
    ''' n samples of channel ch (1-based) from time t0, dt apart, in screen counts (25 a division,
    ''' clipped to the screen's +-100). On screen the offset is included; in the data blocks samples
    ''' count from the channel's ground, and the reader adds the position. A channel that is off
    ''' gives zeros.
    ''' </summary>
    Function Trace(ByVal ch As Integer, ByVal n As Integer, ByVal t0 As Double, ByVal dt As Double, Optional ByVal onScreen As Boolean = False) As Short()
        Dim s(n - 1) As Short
        If st(":CHAN" & ch & ":DISP") <> "1" Then Return s
        Dim offs = Num(":CHAN" & ch & ":OFFS"), scal = Num(":CHAN" & ch & ":SCAL")
        For k = 0 To n - 1
            s(k) = CShort(Math.Max(-100, Math.Min(100, (Wave(ch - 1, t0 + k * dt) + offs) / scal * 25)) - If(onScreen, 0, offs / scal * 25))
        Next
        Return s
    End Function

    ''' <summary>
    ''' :ACQn:MEM? reply. 1K/2K: #NL, sampling period (float32), position (int32, the offset in screen
    ''' counts as the reader adds it), int16 samples, all big-endian, L counting the 8 bytes. 3K: the
    ''' 20-field text header, then #NL and the samples.
    ''' </summary>
    Function MemBlock(ByVal ch As Integer) As Byte()
        Dim n = If(fam.StartsWith("1"), 4000, CInt(Num(":ACQ:LENG")))
        Dim res = Num(":TIM:SCAL") * 10 / n
        Dim b As New MemoryStream
        Dim p = ":CHAN" & ch
        If fam.StartsWith("3") Then
            Dim open = st(p & ":DISP") = "1"
            Dim h = {"Memory Length," & n, "IntpDistance,0", "Trigger Address," & n \ 2, "Trigger Level," & st(":TRIG:LEV"),
                "Source,CH" & ch, "Vertical Units,V", "Vertical Scale," & If(open, st(p & ":SCAL"), "inf"),
                "Probe," & {"1X", "10X", "100X"}(CInt(st(p & ":PROB"))), "Vertical Position," & If(open, st(p & ":OFFS"), "inf"),
                "Horizontal Units,S", "Horizontal Scale," & st(":TIM:SCAL"), "Horizontal Position," & st(":TIM:DEL"),
                "Horizontal Mode," & {"Main", "Window", "WindowZoom", "Roll", "XY"}(CInt(st(":TIM:SWE"))), "SincET Mode,Real Time",
                "Sampling Period," & E(res), "Horizontal Old Scale," & st(":TIM:SCAL"), "Horizontal Old Position," & st(":TIM:DEL"),
                "Firmware," & st("*IDN").Split(","c)(3), "Time," & Now.ToString("HH:mm:ss", Inv), "Waveform Data"}
            Put(b, String.Join(";", h) & ";" & Head(2 * n))
        Else
            Put(b, Head(2 * n + 8))
            PutBE(b, BitConverter.GetBytes(CSng(res)))
            PutBE(b, BitConverter.GetBytes(CInt(Num(p & ":OFFS") / Num(p & ":SCAL") * 25)))
        End If
        PutSamples(b, Trace(ch, n, Num(":TIM:DEL") - (n \ 2) * res, res))
        Return b.ToArray()
    End Function

    ''' <summary>
    ''' :ACQn:LMEM reply, laid out like the 1K block: 2,000,000 samples, or 1,000,000 when CH1 and CH2
    ''' are both on, at the sampling period of the 4000-sample record.
    ''' </summary>
    Function LongBlock(ByVal ch As Integer) As Byte()
        Dim n = If(st(":CHAN1:DISP") = "1" And st(":CHAN2:DISP") = "1", 1000000, 2000000)
        Dim res = Num(":TIM:SCAL") * 10 / 4000
        Dim b As New MemoryStream(2 * n + 20)
        Put(b, Head(2 * n + 8))
        PutBE(b, BitConverter.GetBytes(CSng(res)))
        PutBE(b, BitConverter.GetBytes(0))
        PutSamples(b, Trace(ch, n, Num(":TIM:DEL") - (n \ 2) * res, res))
        Return b.ToArray()
    End Function

    Function Head(ByVal len As Integer) As String
        Return "#" & CStr(len).Length & len
    End Function

    Sub Put(ByVal b As MemoryStream, ByVal s As String)
        Dim a = Latin1.GetBytes(s)
        b.Write(a, 0, a.Length)
    End Sub

    Sub PutBE(ByVal b As MemoryStream, ByVal a() As Byte)
        If BitConverter.IsLittleEndian Then Array.Reverse(a)
        b.Write(a, 0, a.Length)
    End Sub

    Sub PutSamples(ByVal b As MemoryStream, ByVal s() As Short)
        For Each v In s
            b.WriteByte(CByte((v >> 8) And 255))
            b.WriteByte(CByte(v And 255))
        Next
    End Sub

    ''' <summary>
    ''' The screen, 320 x 240 palette indexes, top row first: a 10 x 8 division graticule of 25 pixels
    ''' at (10,10) on a dark grey surround, the traces of the channels that are on, and a colour box per
    ''' channel that is on at the right.
    ''' </summary>
    Function Screen() As Byte(,)
        Dim s(239, 319) As Byte
        For y = 0 To 239
            For x = 0 To 319
                Dim gx = x - 10, gy = y - 10
                If gx < 0 Or gx > 250 Or gy < 0 Or gy > 200 Then
                    s(y, x) = 8
                ElseIf (gx Mod 25 = 0 And gy Mod 5 = 0) Or (gy Mod 25 = 0 And gx Mod 5 = 0) Or gx = 0 Or gx = 250 Or gy = 0 Or gy = 200 Then
                    s(y, x) = 7
                End If
            Next
        Next
        Dim ts = Num(":TIM:SCAL")
        For c = 1 To nCh
            If st(":CHAN" & c & ":DISP") <> "1" Then Continue For
            For y = 20 + 30 * (c - 1) To 35 + 30 * (c - 1)
                For x = 275 To 305
                    s(y, x) = ChColor(c - 1)
                Next
            Next
            Dim t = Trace(c, 251, Num(":TIM:DEL") - 5 * ts, ts / 25, True)
            For gx = 0 To 250
                Dim y0 = 110 - t(Math.Max(0, gx - 1)), y1 = 110 - t(gx)
                For y = Math.Min(y0, y1) To Math.Max(y0, y1)
                    s(y, gx + 10) = ChColor(c - 1)
                Next
            Next
        Next
        Return s
    End Function

    ''' <summary>
    ''' :DISP:OUTP? reply. 1K: #537440 and 234 rows of 160 bytes, 4 bits a pixel. 2K: #6112928, 320
    ''' rows of 256 bytes, row j being screen column 319-j and byte i screen row i, then two empty
    ''' cursor planes of 15504 bytes. 3K: #NL and records of an int16 count and an RGB565 pixel
    ''' (little-endian), rows top first.
    ''' </summary>
    Function Image() As Byte()
        Dim s = Screen()
        Dim b As New MemoryStream
        If fam.StartsWith("1") Then
            Put(b, "#537440")
            For y = 0 To 233
                For i = 0 To 159
                    b.WriteByte(CByte(s(y, 2 * i) << 4 Or s(y, 2 * i + 1)))
                Next
            Next
        ElseIf fam = "2k" Then
            Put(b, "#6112928")
            For j = 0 To 319
                For i = 0 To 255
                    b.WriteByte(If(i < 240, s(i, 319 - j), CByte(0)))
                Next
            Next
            b.Write(New Byte(31007) {}, 0, 31008)
        Else
            Dim r As New MemoryStream
            Dim run = 0, last = -1
            For k = 0 To 320 * 240
                Dim px = -1
                If k < 320 * 240 Then
                    Dim c = Vga(s(k \ 320, k Mod 320))
                    px = (c >> 19 And &H1F) << 11 Or (c >> 10 And &H3F) << 5 Or (c >> 3 And &H1F)
                End If
                If px <> last Or run = 32767 Then
                    If run > 0 Then
                        r.Write(BitConverter.GetBytes(CShort(run)), 0, 2)
                        r.Write(BitConverter.GetBytes(CUShort(last)), 0, 2)
                    End If
                    run = 0
                    last = px
                End If
                run += 1
            Next
            Put(b, Head(CInt(r.Length)))
            r.WriteTo(b)
        End If
        Return b.ToArray()
    End Function

    ''' <summary>:MEAS:xxx? of the :MEAS:SOUR channel, from its waveform; Nothing for an unknown item.</summary>
    Function Measure(ByVal what As String) As String
        Dim c = CInt(Num(":MEAS:SOUR")) - 1
        Dim a = Amp(c), p = 1 / Freq(c)
        Select Case what
            Case "FREQ" : Return E(Freq(c))
            Case "PER" : Return E(p)
            Case "RIS", "FALL" : Return E({Math.Asin(0.8) / Math.PI * p, 0.016 * p, 0.4 * p}(Shape(c)))
            Case "VMAX" : Return E(a)
            Case "VMIN" : Return E(-a)
            Case "VPP" : Return E(2 * a)
            Case "VAV" : Return E(0)
            Case "VRMS" : Return E(a * {Math.Sqrt(0.5), 1, Math.Sqrt(1 / 3)}(Shape(c)))
            Case "PWID", "NWID" : Return E(p / 2)
        End Select
        Return Nothing
    End Function

    ''' <summary>Virtual-panel knobs that map to a setting; n is the number of clicks.</summary>
    Sub Panel(ByVal id As String, ByVal n As Integer)
        Dim k = ":CHAN" & Mid(id, 3, 1)
        If id Like "CH#_VOLT" Then st(k & ":SCAL") = E(Step125(Num(k & ":SCAL"), n))
        If id Like "CH#_POSITION" Then st(k & ":OFFS") = E(Num(k & ":OFFS") + n * Num(k & ":SCAL") / 25)
        If id = "TIME_DIVISION" Then st(":TIM:SCAL") = E(Step125(Num(":TIM:SCAL"), n))
        If id = "H_POSITION" Then st(":TIM:DEL") = E(Num(":TIM:DEL") + n * Num(":TIM:SCAL") / 25)
        If id = "TRIGGER_LEVEL" Then st(":TRIG:LEV") = E(Num(":TRIG:LEV") + n * Num(":CHAN1:SCAL") / 25)
        If id = "SINGLE" Then singleAt = Now
    End Sub

    ''' <summary>Moves v n steps along 1-2-5 (e.g. 0.5 one step up is 1).</summary>
    Function Step125(ByVal v As Double, ByVal n As Integer) As Double
        Dim i = CInt(Math.Round(Math.Log10(v) * 3)) + n
        Dim d = CInt(Math.Floor(i / 3))
        Return {1, 2, 5}(i - 3 * d) * 10 ^ d
    End Function
End Module
