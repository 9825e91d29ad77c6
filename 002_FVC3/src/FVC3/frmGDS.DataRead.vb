' Reads one channel's waveform and settings from the instrument behind g_DSO, stores them as a
' CTrace in g_TraceCollection, draws the samples on waveDSO and adds a settings row to lsvStatus.
' ReadData runs StartReadData, ReadDSO and StopReadData in that order, locking the UI first and
' releasing it after. ReadCHData opens the instrument, reads samples and position, and builds a
' status text that differs by instrument family. It then calls PlotCH, which shifts and draws the
' samples and has WriteStatus add the list row. Shared globals carry the state: g_iDataCnt gives
' the next plot slot, g_bReadOK and g_DSOMode mark instrument use, and SetProgress drives the
' per-channel bars.
Imports System.Threading
Imports System.IO
Imports System.IO.Ports
Imports NationalInstruments
Imports NationalInstruments.UI
Imports System.Threading.Timer
Imports System.Drawing.Drawing2D
Imports NationalInstruments.UI.WindowsForms
Imports System.Runtime.InteropServices

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    Private ptPicture3K, ptPicture1K, ptRec3K, ptRec1K, ptVPButton3K, ptVPButton1K As System.Drawing.Point

    ''' <summary>
    ''' If ReadThread exists, Join blocks until it ends, so the stop handler and message 5 only run
    ''' after reading has finished.
    ''' </summary>
    Private Sub StopReadData()
        Try
            If ReadThread Is Nothing Then
            Else
                ReadThread.Join()
            End If
            ' Reuses the stop button's click handler directly, passing Nothing for both sender and
            ' event arguments.
            pbStopRead_Click(Nothing, Nothing)
            AddMsg(5)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Locks the UI before a read. DisableReadData turns off the plot buttons and Delete, and Save,
    ''' Stop and Read are disabled here. ReadCHData turns Stop and Read back on when it finishes.
    ''' </summary>
    Private Sub StartReadData()
        DisableReadData()
        bWorking = False
        pbSave.Enabled = False
        pbStopRead.Enabled = False
        pbRead.Enabled = False
        AddMsg(1)
    End Sub

    ''' <summary>
    ''' The order matters: the UI is locked before ReadDSO runs and released only after it returns.
    ''' </summary>
    Private Sub ReadData()
        StartReadData()
        ReadDSO()
        StopReadData()
    End Sub

    ''' <summary>
    ''' Polls ":TRIG:STAT" every 3 seconds while g_iTrig is 0. The integer reply overwrites g_iTrig,
    ''' so any nonzero reply ends the loop. A non-numeric reply makes CInt throw out of this method.
    ''' </summary>
    Private Sub WaitInput()
        Dim strReadTrig As String = ":TRIG:STAT"
        Dim strTrig As String
        Dim iStatus As Integer
        Dim sLines(1) As String
        While g_iTrig = 0
            ' This can only be true if another thread sets g_iTrig between the loop test and here.
            If g_iTrig = 2 Then
                Exit While
            End If
            strTrig = g_DSO.SendCmd(strReadTrig, True).Trim
            iStatus = CInt(strTrig)
            g_iTrig = iStatus
            ' A reply of 1 also leaves a one-line file "~tmp" holding "1" in the current working
            ' directory.
            If g_iTrig = 1 Then 'Triggered in DSO
                sLines(0) = "1"
                IO.File.WriteAllLines("~tmp", sLines)
                Exit While
            End If
            Threading.Thread.Sleep(3000)
        End While
    End Sub
    ''' <summary>
    ''' Sends ":CHANn:DISP 1" or ":CHANn:DISP 0" with the False flag, which this file uses for
    ''' commands whose reply is not read.
    ''' </summary>
    Private Sub SetCHDisplay(ByVal bCH As Boolean, ByVal sCH As String)
        Dim strCMD As String
        If bCH Then
            strCMD = ":CHAN" + sCH + ":DISP 1"
        Else
            strCMD = ":CHAN" + sCH + ":DISP 0"
        End If
        g_DSO.SendCmd(strCMD, False)
    End Sub

    Private Function ReformatStatus(ByVal sDSO As String) As String
        Dim sLines() As String = Split(sDSO, vbCrLf)
        Dim strContents As String
        strContents = sLines(0) + vbCrLf + sLines(3) + vbCrLf + sLines(4) + vbCrLf + _
            sLines(7) + vbCrLf + sLines(5) + vbCrLf + sLines(6) + vbCrLf + _
            sLines(8) + vbCrLf + sLines(9) + vbCrLf + sLines(10) + vbCrLf + _
            sLines(11) + vbCrLf + sLines(14) + vbCrLf + sLines(17) + vbCrLf + _
            sLines(18) + vbCrLf + "Mode,Fast," + vbCrLf + sLines(19) + vbCrLf
        Return strContents
    End Function

    Private Sub ReadCHData()
        Dim bKA As Boolean
        ' Holds indices 0..25000, which covers the largest length PlotCH handles (25000).
        Dim data() As Double = New Double(25000) {}
        Dim dWaveData() As Double = New Double(1999999) {}
        Dim cnt, test, iLen, iPos As Integer
        Dim sCH, strEnableCH As String
        Dim strStatus(25000) As String
        Try
            ' Set before opening the instrument. Only the failure paths clear it, while Finally
            ' always returns g_DSOMode to idle.
            g_bReadOK = True 'To show DSO is in use now
            g_DSO.Open(g_iSelectDSO)
            If g_DSO.IsDSO1KA Then
                bKA = True
            Else
                bKA = False
            End If
            sCH = g_strReadCH
            strEnableCH = ":CHAN" + sCH + ":DISP 1"
            ' On the IsDSO1KA family the channel display is switched on before reading.
            ' ReadDSOStatus2 is also told to query probe ratio instead of probe code.
            If bKA Then
                g_DSO.SendCmd(strEnableCH, False)
            End If
            bConnect = True
            ' Fills data and returns the sample count, which later selects the X range in PlotCH.
            iLen = g_DSO.ReadData(sCH, data)
            SetProgress(sCH, 40)
            iPos = g_DSO.ReadCHPos(sCH)
            For cnt = 0 To iLen
                test = CInt(data(cnt))
            Next
            SetProgress(sCH, 60)
            Dim newTrace As CTrace
            ' Non-3K instruments get a status built from individual queries. In ReadData mode the
            ' "SAMPLERATE" placeholder is swapped for g_DSO.resolution and the trace is built with
            ' length 4000 and shift 0. Otherwise it uses the scope's own data length and shift.
            If Not g_DSO.IsDSO3K Then
                Dim sStatus As String
                'Read other status informations
                sStatus = ReadDSOStatus2(sCH, bKA)
                If g_iWorkItem = WorkItem.g_ReadData Then
                    sStatus = sStatus.Replace("SAMPLERATE", g_DSO.resolution)
                    newTrace = New CTrace(iLen, 4000, 0, iPos, sStatus, data)
                Else
                    newTrace = New CTrace(iLen, g_DSO.GetScopeDataLen, g_DSO.GetScopeDataShift, iPos, sStatus, data) 'TRACE DATA
                End If
            Else 'DSO3K
                Dim sStatus As String
                sStatus = g_DSO.CHStatus 'data status for CH
                sStatus = ReformatStatus(sStatus)
                ' A reformatted status containing "inf" means the channel is off. The read is
                ' abandoned without adding a trace, and Finally still sets idle mode.
                If sStatus.Contains("inf") Then
                    MessageBox.Show("Selected channel is closed!", "Error")
                    g_DSO.Close()
                    g_bReadOK = False

                    bConnect = False
                    pbStopRead.Enabled = True
                    pbRead.Enabled = True
                    SetProgress(sCH, 0)
                    Exit Sub
                End If

                newTrace = New CTrace(iLen, iLen, 0, iPos, sStatus, data) 'TRACE DATA
            End If
            ' The trace's position must match plot index g_iDataCnt, because WriteStatus reads
            ' Item(index + 1) for plot index.
            g_TraceCollection.Add(newTrace) 'add new object trace to collection

            ' Selecting the new plot before PlotCH makes WriteStatus read memory length and
            ' sampling period from this same trace.
            g_iSelectPlot = g_iDataCnt
            PlotCH(g_iDataCnt, iPos, iLen, data)
            SetProgress(sCH, 80)
            ' Advanced only after a successful plot, so a failed read reuses the slot.
            g_iDataCnt = g_iDataCnt + 1

            bConnect = False
            pbStopRead.Enabled = True
            pbRead.Enabled = True

            g_DSO.Close()
            SetProgress(sCH, 100)
            newTrace = Nothing
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            g_DSO.Close()
            g_bReadOK = False
            bConnect = False
            SetProgress(sCH, 0)
        Finally
            g_DSOMode = Mode.IdleMode
        End Try
    End Sub

    ''' <summary>
    ''' Channels "1" to "4" pick their own bar, and any other string falls back to pBarCH1. per must
    ''' lie within the bar's Minimum..Maximum or ProgressBar throws. Callers here pass 0 to 100.
    ''' </summary>
    Public Sub SetProgress(ByVal sCH As String, ByVal per As Integer)
        Dim pBarCH As ProgressBar = Me.pBarCH1
        Select Case sCH
            Case "1"
                pBarCH = Me.pBarCH1
            Case "2"
                pBarCH = Me.pBarCH2
            Case "3"
                pBarCH = Me.pBarCH3
            Case "4"
                pBarCH = Me.pBarCH4
        End Select
        pBarCH.Value = per
    End Sub

    ''' <summary>
    ''' Builds a "SCOPE INFORMATION:" header followed by length, shift and resolution as name,value
    ''' lines, without the trailing comma that ReadDSOStatus2 adds.
    ''' </summary>
    Private Function ReadScopeStatus() As String
        Dim strReturn As String
        strReturn = "SCOPE INFORMATION:" + vbCrLf
        strReturn += "SCOPE DATA LENGTH," + g_DSO.GetScopeDataLen.ToString + vbCrLf
        strReturn += "SCOPE DATA SHIFT," + g_DSO.GetScopeDataShift.ToString + vbCrLf
        strReturn += "SCOPE RESOLUTION," + g_DSO.GetResolution.ToString + vbCrLf
        Return strReturn
    End Function

    ''' <summary>
    ''' Builds the name,value status that ReadCHData stores in the trace, advancing progress from 5
    ''' to 75. A positive len overrides the memory length. Otherwise IsDSO1K uses a fixed 4000 and
    ''' other instruments are asked with ":ACQ:LENG".
    ''' </summary>
    Private Function ReadDSOStatus2(ByVal sCH As String, _
                                    Optional ByVal bKA As Boolean = True, _
                                    Optional ByVal len As Integer = 0) As String
        Dim s As String = Nothing
        Dim sTmp As String = Nothing
        Dim lenTime As Integer
        Dim Tmp As String
        Dim newTime As String
        Dim i As Integer
        Try
            SetProgress(sCH, 5)
            If len > 0 Then
                sTmp = len.ToString + vbCrLf
            Else
                If g_DSO.IsDSO1K Then
                    sTmp = "4000" + vbCrLf
                Else
                    sTmp = g_DSO.SendCmd(":ACQ:LENG", True).Trim(vbLf) + vbCrLf
                End If
            End If
            s = "Memory Length," + sTmp
            s += "Trigger Level," + g_DSO.SendCmd(":TRIG:LEV", True).Trim(vbLf) + vbCrLf
            s += "Source,CH" + sCH + vbCrLf
            s += "Probe,"
            ' A ratio reply of "10" gives "10X". A reply of "0.5" rounds to 0 under CInt, so the
            ' raw text is kept and "0.5X" is written.
            If bKA Then
                sTmp = g_DSO.SendCmd(":CHAN" + sCH + ":PROB:RAT", True)
                sTmp = sTmp.Trim
                If CInt(sTmp) >= 1 Then
                    s += CInt(sTmp).ToString + "X" + vbCrLf
                Else
                    s += sTmp + "X" + vbCrLf
                End If

            Else
                sTmp = g_DSO.SendCmd(":CHAN" + sCH + ":PROB", True)
                sTmp = sTmp.Trim
                ' Codes 0, 1 and 2 map to 1X, 10X and 100X. Any other reply adds nothing, so
                ' "Vertical Units,V" continues on the Probe line.
                Select Case sTmp
                    Case "0"
                        s += "1X" + vbCrLf
                    Case "1"
                        s += "10X" + vbCrLf
                    Case "2"
                        s += "100X" + vbCrLf
                End Select
            End If
            SetProgress(sCH, 25)
            s += "Vertical Units,V" + vbCrLf
            s += "Vertical Scale," + g_DSO.SendCmd(":CHAN" + sCH + ":SCAL", True).Trim(vbLf) + vbCrLf
            s += "Vertical Position," + g_DSO.SendCmd(":CHAN" + sCH + ":OFFS", True).Trim(vbLf) + vbCrLf
            s += "Horizontal Units,S" + vbCrLf
            s += "Horizontal Scale," + g_DSO.SendCmd(":TIM:SCAL", True).Trim(vbLf) + vbCrLf
            s += "Horizontal Position," + g_DSO.SendCmd(":TIM:DEL", True).Trim(vbLf) + vbCrLf
            sTmp = g_DSO.SendCmd(":TIM:SWE", True)
            sTmp = sTmp.Trim
            ' Sweep codes 0 to 4 map to named modes. Any other reply writes no Horizontal Mode
            ' line.
            Select Case sTmp
                Case "0"
                    s += "Horizontal Mode,Main" + vbCrLf
                Case "1"
                    s += "Horizontal Mode,Window" + vbCrLf
                Case "2"
                    s += "Horizontal Mode,WindowZoom" + vbCrLf
                Case "3"
                    s += "Horizontal Mode,Roll" + vbCrLf
                Case "4"
                    s += "Horizontal Mode,XY" + vbCrLf
            End Select

            ' In ReadData mode the resolution is not known yet, so a placeholder is written and
            ' ReadCHData replaces it.
            If g_iWorkItem = WorkItem.g_ReadData Then
                s += "Sampling Period,SAMPLERATE" + vbCrLf
            Else
                s += "Sampling Period," + g_DSO.resolution + vbCrLf
            End If

            s += "Firmware," + g_DSO.firmware.Trim(vbLf) + vbCrLf
            ' Keeps only digits and colons from the long time string. For example, "9:05:07 AM"
            ' becomes "9:05:07", seven characters, which is padded to "09:05:07".
            lenTime = Now.ToLongTimeString.Length
            Tmp = Now.ToLongTimeString
            newTime = ""
            For i = 0 To lenTime - 1
                If IsNumeric(Tmp(i)) Or Tmp(i) = ":" Then
                    newTime += Tmp(i)
                End If
            Next
            SetProgress(sCH, 50)
            If newTime.Length = 7 Then
                newTime = "0" + newTime
            End If
            s += "Time, " + newTime + vbCrLf
            s += "Mode,Fast" + vbCrLf
            s += "Waveform Data" + vbCrLf
            ' Gives every line a trailing comma, e.g. "Source,CH1" becomes "Source,CH1,".
            s = s.Replace(vbCrLf, "," + vbCrLf)
            SetProgress(sCH, 75)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            s = ""
        Finally

        End Try
        Return s
    End Function

    ''' <summary>
    ''' Builds a sectioned report headed DESCRIPTION, VERTICAL, HORIZONTAL, TRIGGER and ACQUISITION.
    ''' Most replies are appended exactly as returned, so the line breaks between those fields come
    ''' from the replies themselves. An extra vbCrLf after a section's last field leaves a blank
    ''' line.
    ''' </summary>
    Private Function ReadDSOStatus(ByVal sCH As String) As String
        Dim s As String = Nothing
        Dim lenTime As Integer
        Dim Tmp As String
        Dim newTime As String
        Dim i As Integer
        Try
            SetProgress(sCH, 5)
            s = "DESCRIPTION" + vbCrLf
            s += "MANUFACTURE," + g_DSO.manufacture + vbCrLf
            s += "MODEL NAME," + g_DSO.modelname + vbCrLf
            s += "SERIAL NUMBER," + g_DSO.serialnumber + vbCrLf
            s += "FIRMWARE," + g_DSO.firmware + vbCrLf
            s += "DATE," + Now.ToShortDateString + vbCrLf
            lenTime = Now.ToLongTimeString.Length
            Tmp = Now.ToLongTimeString
            newTime = ""
            For i = 0 To lenTime - 1
                If IsNumeric(Tmp(i)) Or Tmp(i) = ":" Then
                    newTime += Tmp(i)
                End If
            Next
            If newTime.Length = 7 Then
                newTime = "0" + newTime
            End If
            s += "TIME, " + newTime + vbCrLf + vbCrLf

            SetProgress(sCH, 15)
            s += "VERTICAL:" + vbCrLf
            s += "CHANNEL,CH" + sCH + vbCrLf
            s += "VERTICAL SCALE," + g_DSO.SendCmd(":CHAN" + sCH + ":SCAL", True)
            s += "COUPLE," + g_DSO.SendCmd(":CHAN" + sCH + ":COUP", True)
            s += "VERTICAL POSITION," + g_DSO.SendCmd(":CHAN" + sCH + ":OFFS", True)
            s += "PROBE," + g_DSO.SendCmd(":CHAN" + sCH + ":PROB", True) + vbCrLf
            SetProgress(sCH, 25)
            s += "HORIZONTAL:" + vbCrLf
            s += "TIME BASE SCALE," + g_DSO.SendCmd(":TIM:SCAL", True)
            s += "HORIZONTAL POSITION," + g_DSO.SendCmd(":TIM:DEL", True) + vbCrLf
            SetProgress(sCH, 35)
            s += "TRIGGER:" + vbCrLf
            s += "SOURCE," + g_DSO.SendCmd(":TRIG:SOUR", True)
            s += "TYPE," + g_DSO.SendCmd(":TRIG:TYP", True)
            SetProgress(sCH, 45)
            s += "LEVEL," + g_DSO.SendCmd(":TRIG:LEV", True)
            s += "SLOPE," + g_DSO.SendCmd(":TRIG:SLOP", True)
            s += "COUPLE," + g_DSO.SendCmd(":TRIG:COUP", True) + vbCrLf
            SetProgress(sCH, 55)
            s += "ACQUISITION:" + vbCrLf
            s += "MODE," + g_DSO.SendCmd(":ACQ:MOD", True)
            Dim sLen As String
            If g_DSO.IsDSO1K Then
                ' Supplies its own line break to stand in for the terminator an ":ACQ:LENG" reply
                ' would carry.
                sLen = "4000" & vbCrLf
            Else
                sLen = g_DSO.SendCmd(":ACQ:LENG", True)
            End If

            SetProgress(sCH, 65)
            s += "RECORD LENGTH," + sLen
            s += "AVERAGE," + g_DSO.SendCmd(":ACQ:AVER", True) + vbCrLf
            SetProgress(sCH, 75)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            s = ""

        Finally

        End Try
        Return s
    End Function

    ''' <summary>
    ''' Turns "mantissaEexponent" text into engineering form. For "2.5E-2" the exponent is -2, so
    ''' 2.5 × 10 gives "25m". For "1E-10" the result is 0.1 and "0.1n". Exponents outside 2..-10
    ''' return an empty string, and text without "E" throws in Substring.
    ''' </summary>
    Private Function ShowSci(ByVal strSci As String) As String
        Dim dMantissa As Double, iExp As Integer
        Dim pos As Integer
        Dim ret As String
        Dim strTemp As String = strSci.ToUpper
        pos = strTemp.IndexOf("E")
        dMantissa = CDbl(strTemp.Substring(0, pos))
        iExp = CInt(strTemp.Substring(pos + 1, strSci.Length - pos - 1))
        ret = ""
        Select Case iExp
            Case 2
                dMantissa = dMantissa * 100
                ret = dMantissa.ToString
            Case 1
                dMantissa = dMantissa * 10
                ret = dMantissa.ToString
            Case 0
                ret = dMantissa.ToString
            Case -1
                dMantissa = dMantissa * 100
                ret = dMantissa.ToString + "m"
            Case -2
                dMantissa = dMantissa * 10
                ret = dMantissa.ToString + "m"
            Case -3
                ret = dMantissa.ToString + "m"
            Case -4
                dMantissa = dMantissa * 100
                ret = dMantissa.ToString + "u"
            Case -5
                dMantissa = dMantissa * 10
                ret = dMantissa.ToString + "u"
            Case -6
                ret = dMantissa.ToString + "u"
            Case -7
                dMantissa = dMantissa * 100
                ret = dMantissa.ToString + "n"
            Case -8
                dMantissa = dMantissa * 10
                ret = dMantissa.ToString + "n"
            Case -9
                ret = dMantissa.ToString + "n"
            Case -10
                dMantissa = dMantissa / 10
                ret = dMantissa.ToString + "n"
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Above 1 the value is rounded by CInt (2.5 gives "2"). From 0.0001 to 1 it is shown in
    ''' thousandths, so 0.002 gives "2m" and exactly 1 gives "1000m". Smaller values use "u" down to
    ''' 1e-7, then "n".
    ''' </summary>
    Private Function ShowSingle(ByVal s As Double) As String
        Dim flCoeff As Single
        Dim ret As String
        If s > 1 Then

            ret = CInt(s).ToString()
        ElseIf s >= 0.0001 Then
            flCoeff = CSng(s * 1000)
            ret = flCoeff.ToString() + "m"
        ElseIf s >= 0.0000001 Then
            flCoeff = CSng(s * 1000000)
            ret = flCoeff.ToString() + "u"
        Else
            flCoeff = CSng(s * 1000000000)
            ret = flCoeff.ToString() + "n"
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Adds one list row per trace: source, vertical scale, a period, and vertical and horizontal
    ''' position. It leaves early once the row count equals the trace count, which stops repeated
    ''' calls adding duplicates. Row index must equal plot index, since later cells are set through
    ''' Items(index).
    ''' </summary>
    Private Sub WriteStatus(ByVal index As Integer, ByVal color As Color)
        If lsvStatus.Items.Count = g_TraceCollection.Count Then Exit Sub
        Dim s As String
        s = g_TraceCollection.Item(index + 1).ReadStatusInfo("Source")
        lsvStatus.Items.Add(s, index)

        s = Me.ShowSci(g_TraceCollection.Item(index + 1).ReadStatusInfo("Vertical Scale")) & "V"
        lsvStatus.Items(index).SubItems.Add(s)
        ' With a memory length of 4000, iLen is 2000. At a 1e-6 sampling period the time is 0.002,
        ' and dividing by 5 gives 0.0004 for PutD.
        Dim iLen As Double = g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Memory Length") / 2
        Dim dblPeriod As Double
        Dim dblSamplePeriod As Double
        Dim dblTime As Double
        Dim pos As Double
        'Fix Time Error, if it is not W=4000
        If iLen > 0 Then
            dblSamplePeriod = g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Sampling Period")
            dblTime = iLen * dblSamplePeriod
            dblPeriod = dblTime / 5

            lsvStatus.Items(index).SubItems.Add(Me.PutD(dblPeriod) & "S")

        Else
            ' With no memory length, the period comes from "Horizontal Scale". It is shown through
            ' ShowSci when cbSameAsScope is checked, or as a number through ShowSingle otherwise.
            If Me.cbSameAsScope.Checked Then
                lsvStatus.Items(index).SubItems.Add(Me.ShowSci(g_TraceCollection.Item(index + 1).ReadStatusInfo("Horizontal Scale")) & "S")
            Else

                pos = g_TraceCollection.Item(index + 1).DataLen / g_TraceCollection.Item(index + 1).DataLen
                dblPeriod = g_TraceCollection.Item(index + 1).ReadStatusInfo("Horizontal Scale")
                dblPeriod = dblPeriod * pos

                lsvStatus.Items(index).SubItems.Add(ShowSingle(dblPeriod) & "S")
            End If
        End If
        lsvStatus.Items(index).SubItems.Add(Me.ShowSci(g_TraceCollection.Item(index + 1).ReadStatusInfo("Vertical Position")) & "V")

        lsvStatus.Items(index).SubItems.Add(Me.ShowSci(g_TraceCollection.Item(index + 1).ReadStatusInfo("Horizontal Position")) & "S")
        lsvStatus.Items(index).ForeColor = color
        lsvStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Maps the nine supported sample counts, 250 to 25000, to their X axis, range record and
    ''' right-hand label. Zoom-in is disabled only for 250 and 500. Any other length leaves the
    ''' plot's axis, labels and pbRoomIn as they were.
    ''' </summary>
    Private Sub PlotCH(ByVal iIndex As Integer, ByVal iPos As Integer, _
                       ByVal iDataLen As Integer, ByRef dData() As Double)
        Dim color As Color
        Dim i As Integer
        Try
            lblLeft.Text = "0"
            Select Case iDataLen
                Case 250
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_250)
                    g_PlotXRange(iIndex) = XRange.X_250
                    lblRight.Text = "250"
                    pbRoomIn.Enabled = False
                Case 500
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_500)
                    g_PlotXRange(iIndex) = XRange.X_500
                    lblRight.Text = "500"
                    pbRoomIn.Enabled = False
                Case 1250
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_1250)
                    g_PlotXRange(iIndex) = XRange.X_1250
                    lblRight.Text = "1250"
                    pbRoomIn.Enabled = True
                Case 2500
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_2500)
                    g_PlotXRange(iIndex) = XRange.X_2500
                    lblRight.Text = "2500"
                    pbRoomIn.Enabled = True
                Case 4000 'Default display 
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_4000)
                    g_PlotXRange(iIndex) = XRange.X_4000
                    lblRight.Text = "4000"
                    pbRoomIn.Enabled = True
                Case 5000
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_5000)
                    g_PlotXRange(iIndex) = XRange.X_5000
                    lblRight.Text = "5000"
                    pbRoomIn.Enabled = True
                Case 6250
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_6250)
                    g_PlotXRange(iIndex) = XRange.X_6250
                    lblRight.Text = "6250"
                    pbRoomIn.Enabled = True
                Case 12500
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_12500) 'X_12500
                    g_PlotXRange(iIndex) = XRange.X_12500
                    lblRight.Text = "12500"
                    pbRoomIn.Enabled = True
                Case 25000
                    waveDSO.Plots.Item(iIndex).XAxis = waveDSO.XAxes.Item(XRange.X_25000) 'X_25000
                    g_PlotXRange(iIndex) = XRange.X_25000
                    lblRight.Text = "25000"
                    pbRoomIn.Enabled = True
            End Select
            ' Adds the channel position to each sample in place. dData is ByRef, so the caller's
            ' buffer ends up shifted too.
            For i = 0 To iDataLen - 1
                dData(i) = dData(i) + iPos
            Next
            ' Copies the second sample over the first, so dData needs at least two elements.
            dData(0) = dData(1)
            ' With no samples nothing is drawn, and color keeps its default Color.Empty for the
            ' status row.
            If iDataLen <> 0 Then
                waveDSO.Plots.Item(iIndex).PlotY(dData)
                waveDSO.Plots.Item(iIndex).Visible = True
                color = waveDSO.Plots.Item(iIndex).LineColor
            End If
            'show CH information
            WriteStatus(iIndex, color)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also resets and hides trackPlot and disables items 1 to 10 of g_PBCollection, so that
    ''' collection must hold at least ten items. When g_bRoom is set, plot 10 is hidden and the
    ''' selected plot is shown again with its full range labelled.
    ''' </summary>
    Private Sub DisableReadData()
        Dim i As Integer
        trackPlot.Value = 0
        trackPlot.Visible = False
        For i = 1 To 10
            g_PBCollection.Item(i).Enabled = False
        Next
        pbDelete.Enabled = False
        If g_bRoom Then
            waveDSO.Plots.Item(10).Visible = False
            waveDSO.Plots.Item(g_iSelectPlot).Visible = True
            lblLeft.Text = "0"
            lblRight.Text = waveDSO.Plots.Item(g_iSelectPlot).XAxis.Range.Maximum
            g_bRoom = False
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the same ten collection buttons and Delete that DisableReadData turns off.
    ''' </summary>
    Private Sub EnableReadData()
        Dim i As Integer
        For i = 1 To 10
            g_PBCollection.Item(i).Enabled = True
        Next
        pbDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' Only a trimmed reply of "0" disables and unchecks the box and returns False. Any other
    ''' reply, including unexpected text, enables and checks it and returns True.
    ''' </summary>
    Private Function CheckCHStatus(ByVal sCH As String, ByVal cbCH As CheckBox) As Boolean
        Dim sTmp As String
        Dim strCH As String = ":CHAN" + sCH + ":DISP"
        sTmp = g_DSO.SendCmd(strCH, True)
        If sTmp.Trim = "0" Then
            cbCH.Enabled = False
            cbCH.Checked = False
            CheckCHStatus = False
        Else
            cbCH.Enabled = True
            cbCH.Checked = True
            CheckCHStatus = True
        End If
        Return CheckCHStatus
    End Function

End Class
End Namespace
