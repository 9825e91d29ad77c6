' Turns clicks, wheel turns and mouse moves on a picture of an oscilloscope front panel into
' instrument commands, and reads, loads, plots and inspects long-memory waveforms for two
' channels. A pointer position goes through GetVP, which picks the 1K or 3K coordinate map and
' returns a comma-separated id such as "KNOB,CH1_VOLT,-1". The handlers split that id and pass its
' parts to ReadVPCmd, and the command text it returns is sent through g_DSO. ReadLongData opens
' the scope, reads each ticked channel into a CTrace and hands each trace to PlotLMCH, which
' scales and draws it on waveLongMemory and enables the graph tool buttons. g_LMTraceCollection
' holds the plotted traces and g_iTrig carries the single-trigger state from one read to the next;
' DeleteLongMemory clears both.
Option Strict On
Option Explicit On 

Imports System.IO

Imports DSOInterface
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports System.Math
Imports Microsoft.Win32
Imports NationalInstruments.UI

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Handles a click on the panel picture. A point outside every region, or one for which
    ''' ReadVPCmd returns no text, sends nothing.
    ''' </summary>
    Private Sub imgVirtual_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseClick
        Dim sPart, sSuffix, BtnFuncID, sCmd As String
        Dim textArr As String()
        Dim iStep As Integer
        Dim x, y As Integer
        x = e.Location.X
        y = e.Location.Y
        sCmd = ""
        BtnFuncID = GetVP(x, y)
        If BtnFuncID = "" Then Exit Sub
        textArr = Split(BtnFuncID, ",")
        sPart = textArr(0)
        sSuffix = textArr(1)

        ' Ids from GetVP have two fields for buttons and function keys, and three for knobs. A
        ' two-field id is read with step 1, while a knob click uses the sign stored in its third
        ' field: "KNOB,TRIGGER_LEVEL,-1" reads the command with step -1.
        If textArr.Length = 2 Then
            sCmd = ReadVPCmd(xmlNav, sPart, sSuffix, 1)
        Else
            iStep = CType(textArr(2), Integer)
            sCmd = ReadVPCmd(xmlNav, sPart, sSuffix, iStep)
        End If

        If sCmd = "" Then Exit Sub

        ' False is passed for every command whose reply is not used. The only call in this file
        ' that passes True is the :ACQ:STAT poll in ReadLongData, whose return value is read.
        g_DSO.SendCmd(sCmd, False)

        ' On 3K models the pbRead click handler runs right after the command is sent. The
        ' mouse-wheel path does not do this.
        If g_DSO.IsDSO3K() Then
            pbRead_Click(Nothing, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Any scope not reported as a 1K model is mapped with the 3K layout.
    ''' </summary>
    Private Function GetVP(ByVal x As Integer, ByVal y As Integer) As String

        GetVP = ""
        If g_DSO.IsDSO1K() = False Then
            GetVP = Get3KVP(x, y)
        Else
            GetVP = Get1KVP(x, y)
        End If

    End Function

    ''' <summary>
    ''' Each test checks the point against a pixel box and assigns the id when it matches, with no
    ''' early exit, so if boxes overlapped the last matching test would win; a point in no box
    ''' returns an empty string. Knob boxes are split at their centre: the left half returns step -1
    ''' and the right half +1, and the centre pixel goes to +1. In the first band, x = 528 gives
    ''' "KNOB,VARIABLE,1" and x = 527 gives -1.
    ''' </summary>
    Private Function Get3KVP(ByVal x As Integer, ByVal y As Integer) As String
        'source is get from virtual panel image

        Get3KVP = ""

        ' Focus moves to the image for any point in this band, even when x misses the knob. In
        ' Windows Forms the focused control receives wheel messages, and imgVirtual_MouseWheel
        ' depends on that.
        If y > 52 And y < 100 Then
            If x > 504 And x < 528 Then Get3KVP = "KNOB,VARIABLE,-1"
            If x >= 528 And x < 552 Then Get3KVP = "KNOB,VARIABLE,1"
            imgVirtual.Focus()
        End If

        If y > 60 And y < 84 Then
            If x > 752 And x < 764 Then Get3KVP = "KNOB,TRIGGER_LEVEL,-1"
            If x >= 764 And x < 776 Then Get3KVP = "KNOB,TRIGGER_LEVEL,1"
            imgVirtual.Focus()
        End If

        If y > 170 And y < 188 Then
            If x > 466 And x < 500 Then Get3KVP = "BUTTON,DISPLAY"
            If x > 512 And x < 546 Then Get3KVP = "BUTTON,HELP"
            If x > 560 And x < 594 Then Get3KVP = "BUTTON,SAVE_RECALL"
            If x > 608 And x < 644 Then Get3KVP = "BUTTON,UTILITY"
        End If

        If y > 138 And y < 156 Then
            If x > 512 And x < 546 Then Get3KVP = "BUTTON,CURSOR"
            If x > 466 And x < 500 Then Get3KVP = "BUTTON,MEASURE"
            If x > 608 And x < 644 Then Get3KVP = "BUTTON,ACQUIRE"
        End If

        If y > 222 And y < 244 Then
            If x > 472 And x < 483 Then Get3KVP = "KNOB,CH1_POSITION,-1"
            If x >= 483 And x < 494 Then Get3KVP = "KNOB,CH1_POSITION,1"
            If x > 582 And x < 593 Then Get3KVP = "KNOB,CH2_POSITION,-1"
            If x >= 593 And x < 604 Then Get3KVP = "KNOB,CH2_POSITION,1"


            ' On 3K2H models the third knob in this row is the horizontal position and there is no
            ' CH4 knob. Other 3K models have CH3 and CH4 knobs here, with slightly shifted boxes.
            If g_DSO.IsDSO3K2H() = True Then
                If x > 690 And x < 701 Then Get3KVP = "KNOB,H_POSITION,-1"
                If x >= 701 And x < 712 Then Get3KVP = "KNOB,H_POSITION,1"
            Else
                If x > 688 And x < 699 Then Get3KVP = "KNOB,CH3_POSITION,-1"
                If x >= 699 And x < 710 Then Get3KVP = "KNOB,CH3_POSITION,1"
                If x > 800 And x < 811 Then Get3KVP = "KNOB,CH4_POSITION,-1"
                If x >= 811 And x < 822 Then Get3KVP = "KNOB,CH4_POSITION,1"
            End If
            imgVirtual.Focus()
        End If

        If y > 286 And y < 302 Then ' the channel row
            If x > 466 And x < 498 Then Get3KVP = "BUTTON,CH1"
            If x > 574 And x < 606 Then Get3KVP = "BUTTON,CH2"
            ' Same split as the knob row: the third button is ZOOM on 3K2H and CH3 otherwise, and
            ' CH4 appears only on the non-3K2H layout.
            If g_DSO.IsDSO3K2H() Then
                If x > 680 And x < 712 Then Get3KVP = "BUTTON,ZOOM"
            Else
                If x > 680 And x < 712 Then Get3KVP = "BUTTON,CH3"
                If x > 790 And x < 822 Then Get3KVP = "BUTTON,CH4"
            End If
        End If
        ' 3K4H models place the horizontal position, zoom and time/div controls in the upper
        ' middle of the panel. 3K2H models use slots on the lower rows for these controls.
        If g_DSO.IsDSO3K4H() Then
            If y > 60 And y < 78 Then
                If x > 675 And x < 685 Then Get3KVP = "KNOB,H_POSITION,-1"
                If x >= 685 And x < 695 Then Get3KVP = "KNOB,H_POSITION,1"

            End If
            If y > 97 And y < 111 Then
                If x > 665 And x < 700 Then Get3KVP = "BUTTON,ZOOM"

            End If
            If y > 135 And y < 185 Then
                If x > 660 And x < 685 Then Get3KVP = "KNOB,TIME_DIVISION,-1"
                If x >= 685 And x < 710 Then Get3KVP = "KNOB,TIME_DIVISION,1"

            End If
        End If
        If y > 328 And y < 364 Then
            If x > 464 And x < 482 Then Get3KVP = "KNOB,CH1_VOLT,-1"
            If x >= 482 And x < 500 Then Get3KVP = "KNOB,CH1_VOLT,1"
            If x > 574 And x < 592 Then Get3KVP = "KNOB,CH2_VOLT,-1"
            If x >= 592 And x < 610 Then Get3KVP = "KNOB,CH2_VOLT,1"
            ' On 3K2H the time/div knob sits in the third volt-knob slot; otherwise that slot is
            ' CH3 and a fourth slot holds CH4.
            If g_DSO.IsDSO3K2H() Then
                If x > 684 And x < 702 Then Get3KVP = "KNOB,TIME_DIVISION,-1"
                If x >= 702 And x < 720 Then Get3KVP = "KNOB,TIME_DIVISION,1"
            Else
                If x > 680 And x < 698 Then Get3KVP = "KNOB,CH3_VOLT,-1"
                If x >= 698 And x < 716 Then Get3KVP = "KNOB,CH3_VOLT,1"
                If x > 792 And x < 810 Then Get3KVP = "KNOB,CH4_VOLT,-1"
                If x >= 810 And x < 828 Then Get3KVP = "KNOB,CH4_VOLT,1"
            End If
            imgVirtual.Focus()
        End If

        ' the side menu

        If x > 415 And x < 435 Then 'F1 - F5
            If y > 117 And y < 143 Then Get3KVP = "FUNCTION_KEY,F1"
            If y > 154 And y < 176 Then Get3KVP = "FUNCTION_KEY,F2"
            If y > 188 And y < 210 Then Get3KVP = "FUNCTION_KEY,F3"
            If y > 223 And y < 244 Then Get3KVP = "FUNCTION_KEY,F4"
            If y > 258 And y < 280 Then Get3KVP = "FUNCTION_KEY,F5"
        End If

        If y > 350 And y < 364 Then 'B1 - B7
            If x > 48 And x < 83 Then Get3KVP = "FUNCTION_KEY,B1"
            If x > 99 And x < 134 Then Get3KVP = "FUNCTION_KEY,B2"
            If x > 148 And x < 183 Then Get3KVP = "FUNCTION_KEY,B3"
            If x > 199 And x < 234 Then Get3KVP = "FUNCTION_KEY,B4"
            If x > 248 And x < 283 Then Get3KVP = "FUNCTION_KEY,B5"
            If x > 299 And x < 334 Then Get3KVP = "FUNCTION_KEY,B6"
            If x > 348 And x < 383 Then Get3KVP = "FUNCTION_KEY,B7"
        End If

        If x > 742 And x < 778 Then
            If y > 108 And y < 128 Then Get3KVP = "BUTTON,TRIGGER_MENU"
            If y > 138 And y < 159 Then Get3KVP = "BUTTON,TRIGGER_50PA"
            If y > 168 And y < 188 Then Get3KVP = "BUTTON,FORCE_TRIGGER"
        End If
        ' This column overlaps the F-key column (x 415 to 435), but these y ranges do not meet F1
        ' to F5, so no point matches both.
        If x > 413 And x < 425 Then

            If y > 311 And y < 323 Then Get3KVP = "BUTTON,MENU_OFF"
            If y > 76 And y < 88 Then Get3KVP = "BUTTON,PRINT"
        End If
        ' MATH, REFERENCE and the two bus buttons use the same four y boxes on 3K2H and 3K4H. Only
        ' the column moves: x 528 to 544 on 3K2H, x 632 to 648 on 3K4H.
        If g_DSO.IsDSO3K2H() Then
            If x > 528 And x < 544 Then
                If y > 242 And y < 260 Then Get3KVP = "BUTTON,MATH"
                If y > 270 And y < 288 Then Get3KVP = "BUTTON,REFERENCE"
                If y > 298 And y < 314 Then Get3KVP = "BUTTON,BUS_ONE"
                If y > 324 And y < 340 Then Get3KVP = "BUTTON,BUS_TWO"
            End If
        End If
        If g_DSO.IsDSO3K4H() Then
            If x > 632 And x < 648 Then
                If y > 242 And y < 260 Then Get3KVP = "BUTTON,MATH"
                If y > 270 And y < 288 Then Get3KVP = "BUTTON,REFERENCE"
                If y > 298 And y < 314 Then Get3KVP = "BUTTON,BUS_ONE"
                If y > 324 And y < 340 Then Get3KVP = "BUTTON,BUS_TWO"
            End If

        End If
        If x > 798 And x < 834 Then
            If y > 48 And y < 68 Then Get3KVP = "BUTTON,AUTOSET"
            If y > 78 And y < 98 Then Get3KVP = "BUTTON,RUN_STOP"
            If y > 108 And y < 128 Then Get3KVP = "BUTTON,SINGLE"
            If y > 138 And y < 158 Then Get3KVP = "BUTTON,DEFAULT"
            If y > 168 And y < 188 Then Get3KVP = "BUTTON,AUTO_RANGE"
        End If

        If x > 568 And x < 596 Then
            If y > 46 And y < 62 Then Get3KVP = "BUTTON,W1"
            If y > 72 And y < 88 Then Get3KVP = "BUTTON,W3"
        End If

        If x > 606 And x < 634 Then
            If y > 46 And y < 62 Then Get3KVP = "BUTTON,W2"
            If y > 72 And y < 88 Then Get3KVP = "BUTTON,W4"
        End If

        If x > 588 And x < 612 Then
            If y > 104 And y < 126 Then Get3KVP = "BUTTON,SPLIT_WINDOW"
        End If

        If x > 466 And x < 500 Then
            If y > 102 And y < 120 Then Get3KVP = "BUTTON,KEY_SELECT"
        End If
    End Function

    ''' <summary>
    ''' Same scheme as Get3KVP, using the 1K panel layout. The VARIABLE knob's +1 half is narrower
    ''' here: x 538 to 544, against 520 to 537 for -1.
    ''' </summary>
    Private Function Get1KVP(ByVal x As Integer, ByVal y As Integer) As String
        'source is get from virtual panel image

        Get1KVP = ""

        If y > 70 And y < 95 Then
            If x > 519 And x < 538 Then Get1KVP = "KNOB,VARIABLE,-1"
            If x >= 538 And x < 545 Then Get1KVP = "KNOB,VARIABLE,1"
            imgVirtual.Focus()
        End If

        If y > 60 And y < 78 Then
            If x > 575 And x < 610 Then Get1KVP = "BUTTON,ACQUIRE"
            If x > 620 And x < 655 Then Get1KVP = "BUTTON,DISPLAY"
            If x > 670 And x < 705 Then Get1KVP = "BUTTON,UTILITY"
            If x > 720 And x < 755 Then Get1KVP = "BUTTON,HELP"
            If x > 770 And x < 806 Then Get1KVP = "BUTTON,AUTOSET"
        End If

        If y > 92 And y < 112 Then
            If x > 575 And x < 610 Then Get1KVP = "BUTTON,CURSOR"
            If x > 620 And x < 655 Then Get1KVP = "BUTTON,MEASURE"
            If x > 670 And x < 705 Then Get1KVP = "BUTTON,SAVE_RECALL"
            If x > 720 And x < 755 Then Get1KVP = "BUTTON,HARDCOPY"
            If x > 770 And x < 806 Then Get1KVP = "BUTTON,RUN_STOP"
        End If

        If y > 140 And y < 172 Then
            If x > 511 And x < 534 Then Get1KVP = "KNOB,CH1_POSITION,-1"
            If x >= 534 And x < 557 Then Get1KVP = "KNOB,CH1_POSITION,1"
            If x > 608 And x < 631 Then Get1KVP = "KNOB,CH2_POSITION,-1"
            If x >= 631 And x < 654 Then Get1KVP = "KNOB,CH2_POSITION,1"
            If x > 692 And x < 715 Then Get1KVP = "KNOB,H_POSITION,-1"
            If x >= 715 And x < 738 Then Get1KVP = "KNOB,H_POSITION,1"
            If x > 766 And x < 789 Then Get1KVP = "KNOB,TRIGGER_LEVEL,-1"
            If x >= 789 And x < 802 Then Get1KVP = "KNOB,TRIGGER_LEVEL,1"
            imgVirtual.Focus()
        End If

        If y > 196 And y < 216 Then
            If x > 516 And x < 546 Then Get1KVP = "BUTTON,CH1"
            If x > 566 And x < 596 Then Get1KVP = "BUTTON,MATH"
            If x > 614 And x < 644 Then Get1KVP = "BUTTON,CH2"
            If x > 696 And x < 726 Then Get1KVP = "BUTTON,H_MENU"
        End If

        If y > 249 And y < 296 Then
            If x > 511 And x < 534 Then Get1KVP = "KNOB,CH1_VOLT,-1"
            If x >= 534 And x < 557 Then Get1KVP = "KNOB,CH1_VOLT,1"
            If x > 608 And x < 631 Then Get1KVP = "KNOB,CH2_VOLT,-1"
            If x >= 631 And x < 654 Then Get1KVP = "KNOB,CH2_VOLT,1"
            If x > 692 And x < 715 Then Get1KVP = "KNOB,TIME_DIVISION,-1"
            If x >= 715 And x < 738 Then Get1KVP = "KNOB,TIME_DIVISION,1"
            imgVirtual.Focus()
        End If
        ' the side menu

        If x > 450 And x < 480 Then 'F1 - F5
            If y > 91 And y < 111 Then Get1KVP = "FUNCTION_KEY,F1"
            If y > 132 And y < 148 Then Get1KVP = "FUNCTION_KEY,F2"
            If y > 171 And y < 190 Then Get1KVP = "FUNCTION_KEY,F3"
            If y > 214 And y < 233 Then Get1KVP = "FUNCTION_KEY,F4"
            If y > 254 And y < 273 Then Get1KVP = "FUNCTION_KEY,F5"
        End If

        If x > 774 And x < 800 Then
            If y > 196 And y < 211 Then Get1KVP = "BUTTON,TRIGGER_MENU"
            If y > 234 And y < 250 Then Get1KVP = "BUTTON,SINGLE"
            If y > 270 And y < 286 Then Get1KVP = "BUTTON,FORCE_TRIGGER"
        End If


    End Function
    Private Sub imgVirtual_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.MouseEnter

    End Sub

    Private Sub imgVirtual_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.MouseHover

    End Sub


    Private Sub pageDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pageDisplay.Click

    End Sub

    ''' <summary>
    ''' Sets the pointer shape to show what lies under it: a hand for buttons and function keys, a
    ''' vertical-move cursor for knobs, and the default when nothing matches. Any other part name
    ''' leaves the cursor unchanged.
    ''' </summary>
    Private Sub imgVirtual_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseMove
        Dim sPart, BtnFuncID As String
        Dim textArr As String()
        Dim x, y As Integer
        x = e.X
        y = e.Y

        BtnFuncID = GetVP(x, y)
        If BtnFuncID <> "" Then
            textArr = Split(BtnFuncID, ",")

            sPart = textArr(0)
            Select Case sPart
                Case "BUTTON"
                    Cursor = Cursors.Hand
                Case "FUNCTION_KEY"
                    Cursor = Cursors.Hand
                Case "KNOB"
                    Cursor = Cursors.NoMoveVert
                Case Else
            End Select

        Else
            Cursor = Cursors.Default
        End If
        ' The position label shows the id, a semicolon and the coordinates. With the 3K map this
        ' gives "BUTTON,CH1;480,290" over the CH1 button and ";10,10" over empty space.
        lblPos.Text = BtnFuncID & ";" & x.ToString & "," & y.ToString

    End Sub


    Private Sub pbTraceForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbTraceForm.Click
        ' A Visual Basic Collection is indexed from 1, so the selected plot index is shifted by
        ' one. ShowDialog blocks until the trace form is closed.
        FVC3.frmTrace.trace = CType(g_TraceCollection.Item(g_iSelectPlot + 1), CTrace)
        FVC3.frmTrace.ShowDialog()

    End Sub

    Private Sub imgVirtual_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseWheel
        Dim sPart, BtnFuncID, sCmd As String
        Dim textArr As String()

        Dim x, y, dir As Integer
        ' One wheel notch is a Delta of 120, so a forward notch (Delta 120) gives -1 and a
        ' backward notch gives +1. CType rounds halves to even: a partial delta of 60 gives 0, and
        ' a delta of 180 gives -2.
        dir = CType((-1 * e.Delta) / 120, Integer)
        x = e.X
        y = e.Y
        sCmd = ""
        BtnFuncID = GetVP(x, y)
        If BtnFuncID = "" Then Exit Sub
        textArr = Split(BtnFuncID, ",")
        sPart = textArr(0)

        ' Only knobs react to the wheel. The stored step is multiplied by the wheel direction, so
        ' a forward notch over "KNOB,CH1_VOLT,1" asks ReadVPCmd for step -1, and over the -1 half
        ' for step +1.
        If sPart = "KNOB" Then
            sCmd = ReadVPCmd(xmlNav, sPart, textArr(1), dir * CType(textArr(2), Integer))
            g_DSO.SendCmd(sCmd, False)

        End If


    End Sub

    Private Sub pbRead_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbRead.MouseWheel

    End Sub


    Private Sub cbLM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLM.CheckedChanged

    End Sub

    Private Sub pageLongMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ProgressBar4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ProgressBar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub waveLongMemory_CursorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub waveLongMemory_CursorsChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)

    End Sub


    Private Sub WaveformGraph1_PlotDataChanged(ByVal sender As System.Object, ByVal e As NationalInstruments.UI.XYPlotDataChangedEventArgs)

    End Sub

    Private Sub imgVirtual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.Click

        Try

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private Sub pbTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub pbScan2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbScan2.Click
        ScreenCapture()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Re-plots the traces, which resets the ranges that zoom, pan and range changed, and undoes
    ''' the Cursor, Zoom and Pan modes.
    ''' </summary>
    Private Sub pbOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOriginal.Click
        For Each t As CTrace In g_LMTraceCollection
            PlotLMCH(t)
        Next
        waveLongMemory.Cursors(0).Visible = False
        waveLongMemory.Cursors(1).Visible = False
        lblDelta.Visible = False
        waveLongMemory.InteractionModeDefault = GraphDefaultInteractionMode.ZoomXY
    End Sub

    ''' <summary>
    ''' Loads a long-memory CSV, as pbLoadData does on the data tab, and plots it on its channel.
    ''' </summary>
    Private Sub pbLMLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLMLoad.Click
        Dim newTrace As CTrace
        Try
            ' FileName is cleared first, so cancelling the dialog leaves it empty and the next
            ' line exits; the dialog result itself is not checked.
            dlgOpen.FileName = ""
            dlgOpen.Filter = "CSV (*.csv)|*.csv"
            dlgOpen.ShowDialog()
            If dlgOpen.FileName.Length = 0 Then Exit Sub
            ' The trace is added to g_LMTraceCollection before it is plotted, so pbOriginal_Click
            ' will replot it. An exception thrown while plotting reaches the message box with the
            ' trace already in the collection.
            newTrace = New CTrace(dlgOpen.FileName, Me)
            g_LMTraceCollection.Add(newTrace)
            PlotLMCH(newTrace)
            waveLongMemory.XAxes(0).Visible = True
            pbSave.Enabled = True
            pbDelete.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by g_DSO while it reads data. CInt rounds the percentage to the nearest integer,
    ''' halves to even, before it reaches the channel's progress bar.
    ''' </summary>
    Private Sub g_DSO_ReadDataEvent(ByVal progress As Double, ByVal ch As String) Handles g_DSO.ReadDataEvent
        SetLMProgress(ch, CInt(progress))
    End Sub

    ''' <summary>
    ''' Returns the long-memory tab to its empty state: traces dropped, axes, plots and cursors
    ''' hidden, progress bars zeroed, channel boxes and Read enabled, and the range, zoom, pan and
    ''' reset buttons disabled. Setting g_iTrig to 0 makes the next long-memory read arm a single
    ''' trigger again.
    ''' </summary>
    Private Sub DeleteLongMemory()

        g_LMTraceCollection.Clear()
        waveLongMemory.XAxes(0).Visible = False
        waveLongMemory.YAxes(0).Visible = False
        waveLongMemory.YAxes(1).Visible = False
        waveLongMemory.Plots(0).Visible = False
        waveLongMemory.Plots(1).Visible = False
        waveLongMemory.Cursors(0).Visible = False
        waveLongMemory.Cursors(1).Visible = False

        pBarLMCH1.Value = 0
        pBarLMCH2.Value = 0
        cbLMCH1.Enabled = True
        cbLMCH2.Enabled = True
        pbRead.Enabled = True
        pbRange.Enabled = False
        pbZoom.Enabled = False
        pbPan.Enabled = False
        pbOriginal.Enabled = False
        pbPan.Enabled = False
        g_iTrig = 0

    End Sub
    ''' <summary>
    ''' Reads the ticked channels from the scope and plots each one as a CTrace. CH1 goes into
    ''' source and CH2 into source2, and each array holds 2,000,001 points. Close is called on both
    ''' the no-channel exit and at the end.
    ''' </summary>
    Private Sub ReadLongData()
        Dim bCHStatus(3) As Boolean
        Dim sCH, t As String
        Dim j, ret, PosVert As Integer
        Dim bLM As Boolean
        Dim source(2000000) As Double
        Dim source2(2000000) As Double
        Dim oTrace As CTrace
        Dim oTraceCollection As Collection

        ' Long-memory mode decides which read call is used, ReadLongData or ReadData. It also
        ' decides whether a single-trigger wait and an acquisition poll happen.
        If g_DSO.IsLongMemory Then

            bLM = True
        Else
            bLM = False
        End If
        oTraceCollection = New Collection
        g_DSO.Open(g_iSelectDSO)

        bCHStatus(0) = cbLMCH1.Checked
        bCHStatus(1) = cbLMCH2.Checked

        Dim k As Integer

        Dim DSOChCount As Integer = 0
        g_DSO.SendCmd(":RUN", False)

        ' SetCHDisplay is called for both channels with each box's state before anything is read.
        ' DSOChCount, 0 to 2, picks the path below.
        For k = 0 To 1

            sCH = (k + 1).ToString
            SetCHDisplay(bCHStatus(k), CStr(k + 1))
            If bCHStatus(k) Then
                DSOChCount = DSOChCount + 1
            End If

        Next

        ' With no channel selected, nothing is read, and the port and controls are given back. The
        ' memory depth is split between the selected channels: 2,000,000 points for one channel,
        ' 1,000,000 each for two.
        Select Case DSOChCount
            Case 0
                g_DSO.Close()
                cbLMCH1.Enabled = True
                cbLMCH2.Enabled = True
                pbRead.Enabled = True
                Exit Sub
            Case 1
                ret = 2000000
            Case 2
                ret = 1000000
        End Select

        For k = 0 To 1
            sCH = (k + 1).ToString
            If bCHStatus(k) Then
                PosVert = g_DSO.ReadCHPos(sCH)
            End If
        Next

        ' g_iTrig works as a state. At 0, a single acquisition is armed with :SING and the method
        ' blocks on dlgMsg while WaitThread runs WaitInput; the channels are read only if g_iTrig
        ' is 1 afterwards. Here it is set to 1 directly only when long memory is off. Any other
        ' value leads to state 2 and :RUN, and from state 2 a later long-memory call neither arms
        ' nor reads until DeleteLongMemory resets it to 0.
        If bLM Then
            If g_iTrig = 0 Then
                t = ":SING"
                g_DSO.SendCmd(t, False)
                ' File.Delete does nothing when ~tmp is absent. The path is relative, so it
                ' resolves against the current directory.
                File.Delete("~tmp")
                WaitThread = New Thread(AddressOf WaitInput)
                WaitThread.Start()
                ' ShowDialog, with this form as owner, blocks here until dlgMsg closes.
                dlgMsg.ShowDialog(Me)
            End If


        Else
            g_iTrig = 1

        End If
        Dim sStatus As String
        If g_iTrig = 1 Then

            For k = 0 To 1

                If bCHStatus(k) Then
                    sCH = (k + 1).ToString

                    If bLM Then
                        ' Done before the first channel read, whichever it is, once per second,
                        ' until :ACQ:STAT returns a non-zero number; j then stays non-zero. A reply
                        ' that is not numeric makes CType throw.
                        While j = 0
                            pbRead.Enabled = False
                            j = CType(g_DSO.SendCmd(":ACQ:STAT", True), Integer)
                            System.Threading.Thread.Sleep(1000)
                        End While

                    End If

                    ' The first channel always fills source and the second fills source2, so the
                    ' two arrays added to oTraceCollection are separate buffers. The count the
                    ' read returns replaces the depth chosen above, and that count goes to
                    ' ReadDSOStatus2 and CTrace.
                    If k = 0 Then
                        If bLM Then
                            ret = g_DSO.ReadLongData(sCH, source)

                        Else
                            ret = g_DSO.ReadData(sCH, source)
                        End If
                        oTraceCollection.Add(source)
                    Else

                        If bLM Then
                            ret = g_DSO.ReadLongData(sCH, source2)


                        Else
                            ret = g_DSO.ReadData(sCH, source2)
                        End If
                        oTraceCollection.Add(source2)

                    End If

                    sCH = (k + 1).ToString
                    PosVert = g_DSO.ReadCHPos(sCH)
                    ' The CTrace below is built from this status string. PlotLMCH reads its fields
                    ' back through ReadStatusInfo, using names such as "Vertical Scale" and
                    ' "Memory Length".
                    sStatus = ReadDSOStatus2(sCH, bLM, ret)

                    ' add the status string
                    If k = 0 Then
                        oTrace = New CTrace(ret, 0, 0, PosVert, sStatus, source)
                        PlotLMCH(oTrace)

                    Else
                        oTrace = New CTrace(ret, 0, 0, PosVert, sStatus, source2)
                        PlotLMCH(oTrace)

                    End If
                    g_LMTraceCollection.Add(oTrace)

                    ' Setting the bar to 100 after the read also ticks that channel's box, through
                    ' SetLMProgress.
                    SetLMProgress(sCH, 100)
                    oTrace = Nothing


                End If

            Next
            waveLongMemory.XAxes(0).Visible = True
            pbRead.Enabled = True
            pbSave.Enabled = True
            pbDelete.Enabled = True

        Else
            g_iTrig = 2
            t = ":RUN"
            g_DSO.SendCmd(t, False)
            pbRead.Enabled = True

        End If
        g_DSO.Close()
        cbLMCH1.Enabled = True
        cbLMCH2.Enabled = True

    End Sub

    ''' <summary>
    ''' Any channel string other than "1" or "2" falls back to the CH1 bar and leaves both
    ''' checkboxes alone. ProgressBar.Value throws when per is outside the bar's Minimum to Maximum
    ''' range, which is 0 to 100 at the defaults.
    ''' </summary>
    Public Sub SetLMProgress(ByVal sCH As String, ByVal per As Integer)
        Dim p As ProgressBar
        p = pBarLMCH1
        Select Case sCH
            Case "1"
                p = pBarLMCH1
                If cbLMCH1.Checked = False Then cbLMCH1.Checked = True
            Case "2"

                p = pBarLMCH2
                If cbLMCH2.Checked = False Then cbLMCH2.Checked = True


        End Select
        p.Value = per

    End Sub
    ''' <summary>
    ''' Copies the trace into a local 2,000,001-point buffer, scaled by the vertical scale, and
    ''' draws it on the plot for its channel, centred on the horizontal position. The y axis is set
    ''' to plus or minus 4 vertical scales and the x axis to the record's time span. All five graph
    ''' tool buttons are then enabled.
    ''' </summary>
    Private Sub PlotLMCH(ByVal trace As CTrace)
        Dim source(2000000) As Double
        Dim dMax, dMin, TimeScale, TimeDelay, VertScale As Double
        Dim Length, ChID, j, PosVert As Integer
        Dim sSource As String
        Dim xRange As Range
        Dim YRange As Range
        Dim offset As Integer = 0
        TimeScale = CType(trace.ReadStatusInfo("Sampling Period"), Double) 'in S
        PosVert = CType(trace.ReadStatusInfo("Vertical Position"), Integer)
        VertScale = CType(trace.ReadStatusInfo("Vertical Scale"), Double)
        Length = CType(trace.ReadStatusInfo("Memory Length"), Integer)
        TimeDelay = CType(trace.ReadStatusInfo("Horizontal Position"), Double)
        sSource = trace.ReadStatusInfo("Source")
        ' Source is expected as a two-character prefix followed by the channel number: "CH2" gives
        ' 2 - 1 = 1, the second plot and y axis. A shorter or non-numeric remainder throws.
        ChID = CType(sSource.Remove(0, 2), Integer) - 1

        For j = 0 To Length - 1
            source(j) = trace.m_dSource(j)
            ' Each raw sample is multiplied by VertScale / 25, so 25 raw units equal one vertical
            ' scale. With VertScale 0.5, a raw 100 becomes 2.0, and the y range of plus or minus 4
            ' VertScale covers raw values from -100 to 100.
            source(j) = source(j) * VertScale / 25
        Next

        ' Writes one point past Length. This needs Length to be at least 1 and at most 2,000,000,
        ' the local array's last index; otherwise the index is out of range.
        source(Length) = source(Length - 1)

        dMin = -4 * VertScale
        dMax = 4 * VertScale

        ' The first sample is placed at minus half the record time plus the delay, and each later
        ' sample one sampling period after it. This matches the x range set below.
        waveLongMemory.Plots(ChID).PlotY(source, offset, Length, -1 * (Length * TimeScale / 2) + TimeDelay, TimeScale)
        YRange = New Range(dMin, dMax)
        waveLongMemory.Plots(ChID).YAxis.Range = YRange
        YRange = Nothing

        ' For example, 1,000,000 points at 1e-9 s with zero delay give an x range of -0.0005 to
        ' 0.0005 s.
        dMin = Length * -1 * TimeScale / 2 + TimeDelay
        dMax = Length * TimeScale / 2 + TimeDelay
        xRange = New Range(dMin, dMax)

        ' The x range is set through plot 0's x axis, whichever channel was just plotted.
        waveLongMemory.Plots(0).XAxis.Range = xRange
        xRange = Nothing
        waveLongMemory.Plots(ChID).Visible = True
        waveLongMemory.YAxes(ChID).Visible = True
        waveLongMemory.Refresh()

        Me.pbZoom.Enabled = True
        Me.pbPan.Enabled = True
        Me.pbCursor.Enabled = True
        Me.pbOriginal.Enabled = True
        Me.pbRange.Enabled = True

    End Sub

    ''' <summary>
    ''' Switches the graph back to XY zoom. Cursor 0 goes to a quarter and cursor 1 to three
    ''' quarters of the current x range, each only if its plot is visible.
    ''' </summary>
    Private Sub pbCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCursor.Click

        Dim max As Double
        Dim min As Double

        max = waveLongMemory.XAxes(0).Range.Maximum
        min = waveLongMemory.XAxes(0).Range.Minimum

        waveLongMemory.InteractionModeDefault = GraphDefaultInteractionMode.ZoomXY
        Dim dDelta As Double

        If waveLongMemory.Plots(0).Visible Then
            waveLongMemory.Cursors(0).XPosition = min + 0.25 * (max - min)
            waveLongMemory.Cursors(0).Visible = True
        End If
        If waveLongMemory.Plots(1).Visible Then
            waveLongMemory.Cursors(1).XPosition = min + 0.75 * (max - min)
            waveLongMemory.Cursors(1).Visible = True

        End If
        If waveLongMemory.Plots(1).Visible And waveLongMemory.Plots(0).Visible Then
            lblDelta.Visible = True
            ' The label shows cursor 0 minus cursor 1 in exponential format. For an x range of
            ' -0.0005 to 0.0005 the cursors sit at -0.00025 and 0.00025, and the label reads
            ' -5.000000E-004.
            dDelta = waveLongMemory.Cursors(0).XPosition - waveLongMemory.Cursors(1).XPosition
            lblDelta.Text = String.Format("{0:E}", dDelta)
            lblDelta.Visible = True
        Else

            lblDelta.Visible = False

            lblDelta.Visible = False
        End If

    End Sub

    Private Sub pbPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPan.Click
        ' Each mode button sets the graph's default interaction and hides the cursor-delta label.
        ' Pan uses PanY and zoom uses ZoomX, while pbCursor and pbOriginal return to ZoomXY.
        waveLongMemory.InteractionModeDefault = GraphDefaultInteractionMode.PanY

        lblDelta.Visible = False
        lblDelta.Visible = False
    End Sub

    Private Sub pbZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbZoom.Click
        waveLongMemory.InteractionModeDefault = GraphDefaultInteractionMode.ZoomX
        lblDelta.Visible = False
        lblDelta.Visible = False

    End Sub

    ''' <summary>
    ''' Changes only YAxes(0). The limits are doubled, then the new range runs from 1.5 min - 0.5
    ''' max to 1.5 max - 0.5 min, so the span grows fourfold and the centre doubles. An axis of -2
    ''' to 2 becomes -8 to 8, and one of 0 to 2 becomes -2 to 6.
    ''' </summary>
    Private Sub pbRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRange.Click
        Dim max As Double
        Dim min As Double

        max = waveLongMemory.YAxes(0).Range.Maximum * 2
        min = waveLongMemory.YAxes(0).Range.Minimum * 2

        Dim oRange As New Range(1.5 * min - 0.5 * max, 1.5 * max - 0.5 * min)
        waveLongMemory.YAxes(0).Range = oRange
        oRange = Nothing

        lblDelta.Visible = False

        lblDelta.Visible = False
    End Sub

#End Region
   
End Class
End Namespace
