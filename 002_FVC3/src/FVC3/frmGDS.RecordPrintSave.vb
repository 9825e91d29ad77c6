' Handles the oscilloscope form's output actions: screen recording through the capture library,
' printing and saving the current image g_bmpDSO, exporting two channels of scope measurements to
' a file or the clipboard, loading command lists, the trace context menu, and switching the
' display into a virtual front-panel layout read from XML. Actions that need the scope or a modal
' dialog first pause a running read by clearing bRead and bWorking and joining ReadThread. They
' then resume it through pbRead_Click, with both flags set back to True. Each scope exchange sits
' between g_DSO.Open and g_DSO.Close, and Close also runs in the Catch. Saving dispatches on
' g_iWorkItem to the image, data, command or long-memory saver.
Option Explicit On
Imports System.IO
Imports BytescoutScreenCapturingLib
Imports System.Threading
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.Xml.XPath

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The first click stores the active form's bounds in iX, iY, iWidth and iHeight, and
    ''' pictureDSO's bounds in ipX, ipY, ipWidth and ipHeight. It then stretches both over the
    ''' primary screen with no border. The values are stored before SetBounds overwrites them. A
    ''' second click, with g_bFull True, hands the way back to pictureDSO_DoubleClick.
    ''' </summary>
    Private Sub pbScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbScreen.Click
        Try
            Dim sc As Screen
            If g_bFull = False Then
                sc = Screen.PrimaryScreen
                iY = Form.ActiveForm.Top
                iX = Form.ActiveForm.Left
                iWidth = Form.ActiveForm.Width
                iHeight = Form.ActiveForm.Height
                ipX = Me.pictureDSO.Left
                ipY = Me.pictureDSO.Top
                ipWidth = Me.pictureDSO.Width
                ipHeight = Me.pictureDSO.Height
                Form.ActiveForm.FormBorderStyle = FormBorderStyle.None
                Form.ActiveForm.SetBounds(sc.Bounds.X, sc.Bounds.Y, sc.Bounds.Width, sc.Bounds.Height)
                ' Reparenting to the form lets the picture cover the whole form rather than stay
                ' clipped to its current container, and BringToFront keeps the other controls from
                ' covering it.
                Me.pictureDSO.Parent = Me
                Me.pictureDSO.BringToFront()
                Me.pictureDSO.SetBounds(sc.Bounds.X, sc.Bounds.Y, sc.Bounds.Width, sc.Bounds.Height)
                ' g_bFull is set last, so if any step above throws it stays False and the next
                ' click tries the switch again.
                g_bFull = True
            Else
                pictureDSO_DoubleClick(Nothing, Nothing)
            End If
        Catch ex As Exception
            lblMsg.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Treats any OS major version above 5 as True, so 6.1 and 10.0 both give True and 5.1 gives
    ''' False.
    ''' </summary>
    Private Function IsWin7() As Boolean
        Dim is_win7 As Boolean = False

        Dim os_ As OperatingSystem
        os_ = Environment.OSVersion

        If os_.Version.Major > 5 Then
            is_win7 = True
        End If
        Return is_win7

    End Function

    ''' <summary>
    ''' Records the whole desktop to EntireScreenCaptured.wmv at 640 x 480 for a fixed 25 seconds,
    ''' using its own local capturer rather than the form-level one. Thread.Sleep blocks the calling
    ''' thread for that whole time, so on the UI thread the form does not respond until Stop runs
    ''' and the message box appears.
    ''' </summary>
    Private Sub ScreenCapture()

        'this code showing how to initiate screen capturing of entire screen (desktop) area
        Dim capturer As CapturerClass

        'create an instance of CapturerClass
        capturer = New CapturerClass

        capturer.CapturingType = CaptureAreaType.catEntireScreen

        capturer.OutputFileName = "EntireScreenCaptured.wmv"

        capturer.OutputWidth = 640
        capturer.OutputHeight = 480

        capturer.Run()
        Thread.Sleep(25000)

        capturer.Stop()

        MessageBox.Show("OK")

    End Sub
    ''' <summary>
    ''' Starts recording into strTmpFile with the form-level capturer, so pbRecStop_Click can stop
    ''' the same instance. While bRec is True a further click does nothing.
    ''' </summary>
    Private Sub pbRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRec.Click
        If bRec = False Then
            ' TopMost keeps the form above other windows while a fixed screen rectangle is being
            ' captured.
            Me.TopMost = True
            barRec.Visible = True
            barRec.Value = 0
            capturer.OutputFileName = strTmpFile
            capturer.CaptureMouseCursor = False
            capturer.CapturingType = CaptureAreaType.catSelectedArea

            capturer.RegistrationName = "registered.user@mail.example"
            capturer.RegistrationKey = "YOUR-REGISTRATION-KEY"
            ' A g_iRecImg of 0 records the whole form window by its screen Left, Top, Width and
            ' Height, and any other value records just the waveform picture.
            If g_iRecImg = 0 Then
                capturer.CaptureRectLeft = Left
                capturer.CaptureRectTop = Top
                capturer.CaptureRectWidth = Width
                capturer.CaptureRectHeight = Height
            Else
                ' Left adds the offsets of pictureDSO, pageDisplay, the form and tabDSO, plus 5.
                ' With form Left 100, tabDSO 4, pageDisplay 4 and pictureDSO 30, the capture
                ' starts at screen X 143. Top comes from PointToScreen on the picture's parent
                ' instead, and the height is 5 pixels less than the picture's.
                capturer.CaptureRectLeft = pictureDSO.Left + pageDisplay.Left + Left + tabDSO.Left + 5
                capturer.CaptureRectTop = pictureDSO.Parent.PointToScreen(pictureDSO.Location()).Y
                capturer.CaptureRectWidth = pictureDSO.Width
                capturer.CaptureRectHeight = pictureDSO.Height - 5
            End If

            capturer.Run()
            ' g_RecTime marks the moment recording started.
            g_RecTime = Now()
            pbRec.Enabled = False
            pbRecStop.Enabled = True
            bRec = True
            AddMsg(6)
        End If

    End Sub

    ''' <summary>
    ''' Stops the recorder first so the temporary file is complete before it is copied. Rec is
    ''' offered again once the recorder stops, whether the recording is saved or not. An exception
    ''' is shown in the message list.
    ''' </summary>
    Private Sub pbRecStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRecStop.Click
        Try
            If bRec = True Then
                bRec = False
                capturer.Stop()
                barRec.Value = 0
                barRec.Visible = False
                lblRec.Text = ""
                Me.TopMost = False
                pbRec.Enabled = True
                pbRecStop.Enabled = False
            Else
                ' With no recording in progress, only the message label changes and no dialog
                ' opens.
                lblMsg.Text = "System ideal..."
                Exit Sub
            End If

            dlgSave.Filter = "WMV (*.wmv)|*.wmv"

            Dim sFile As String
            Dim bRet As DialogResult = dlgSave.ShowDialog
            If bRet = Windows.Forms.DialogResult.OK Then
                sFile = dlgSave.FileName
                ' Copy overwrites an existing target, and then the temporary recording and
                ' Temp.wme in the temp folder are deleted. If the dialog is cancelled, strTmpFile
                ' stays, and the next recording writes to the same name.
                File.Copy(strTmpFile, sFile, True)
                File.Delete(strTmpFile)
                File.Delete(Path.GetTempPath & "Temp.wme")
                AddMsg(7)
            End If

        Catch ex As Exception
            listMsg.Items.Add(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also bound to the menu item. It joins ReadThread without checking bWorking and restarts
    ''' reading afterwards, whether the print succeeds, is cancelled or fails.
    ''' </summary>
    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click, miPrint.Click
        Try
            bRead = False
            bWorking = False
            ReadThread.Join()
            Dim printResult As DialogResult = dlgPrint.ShowDialog
            If printResult = Windows.Forms.DialogResult.OK Then
                Dim psPageSetting As PageSettings
                ' Landscape is set on the default settings before Print, and printDoc_PrintPage
                ' sets it again on each page's own settings.
                psPageSetting = printDoc.DefaultPageSettings
                psPageSetting.Landscape = True
                printDoc.Print()

            End If
            bRead = True
            bWorking = True
            pbRead_Click(Nothing, Nothing)
        Catch ex As Exception
            listMsg.Items.Add(ex.Message)
            bRead = True
            bWorking = True
            pbRead_Click(Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves g_bmpDSO in the format picked by the file's extension. bReading keeps whether a read
    ''' was running on entry, because bWorking is cleared below and can no longer tell whether to
    ''' resume.
    ''' </summary>
    Private Sub SaveImage()
        Dim bReading As Boolean
        If bWorking = True Then
            bReading = True
        Else
            bReading = False
        End If
        Try
            If bWorking = True Then
                bRead = False
                bWorking = False
                ReadThread.Join()
            End If
            dlgSave.Filter = "GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|PNG (*.png)|*.png"
            ' Clearing FileName keeps the last chosen name, possibly a .wmv or .txt from another
            ' save, out of this dialog.
            dlgSave.FileName = ""
            Dim Ret As DialogResult = dlgSave.ShowDialog()
            Dim sFo As String
            If Ret = Windows.Forms.DialogResult.OK Then
                Dim sFile As String = dlgSave.FileName
                ' The format comes from the last three characters, in any case. ".jpeg" matches no
                ' branch, and nothing is written.
                sFo = sFile.Substring(sFile.Length - 3, 3).ToLower()
                If sFile.Length <> 0 Then
                    If sFo.Equals("gif") Then g_bmpDSO.Save(sFile, System.Drawing.Imaging.ImageFormat.Gif)
                    If sFo.Equals("jpg") Then g_bmpDSO.Save(sFile, System.Drawing.Imaging.ImageFormat.Jpeg)
                    If sFo.Equals("bmp") Then g_bmpDSO.Save(sFile, System.Drawing.Imaging.ImageFormat.Bmp)
                    If sFo.Equals("tif") Then g_bmpDSO.Save(sFile, System.Drawing.Imaging.ImageFormat.Tiff)
                    If sFo.Equals("png") Then g_bmpDSO.Save(sFile, System.Drawing.Imaging.ImageFormat.Png)
                End If
            End If

            ' Reading resumes only if it was running on entry, on both the normal and the error
            ' path.
            If bReading Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            listMsg.Items.Add(ex.Message)
            If bReading Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Routes Save to the saver for the current work mode. A g_iWorkItem outside these four cases
    ''' does nothing.
    ''' </summary>
    Private Sub pbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave.Click
        Select Case g_iWorkItem
            Case WorkItem.g_ReadImg

                SaveImage()
            Case WorkItem.g_ReadData
                SaveWaveData()
            Case WorkItem.g_Command
                pbSaveCmd_Click(Nothing, Nothing)
            Case WorkItem.g_LongMemory
                SaveLMWaveData()
        End Select
        Return


    End Sub

    ''' <summary>
    ''' Draws the image at the page's top-left corner at twice its pixel size, so a 400 x 300 bitmap
    ''' fills an 800 x 600 area in the page's units. HasMorePages is left False, so one page is
    ''' printed.
    ''' </summary>
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDoc.PrintPage
        e.PageSettings.Landscape = True
        e.Graphics.DrawImage(g_bmpDSO, 0, 0, g_bmpDSO.Width * 2, g_bmpDSO.Height * 2)
    End Sub

    ''' <summary>
    ''' Picks the unit by rounded thresholds. 400 bytes gives 400/1024, which rounds to 0, so "400
    ''' Byte". 1536 bytes gives 1.5, which rounds to 2, and then 1536/1048576 rounds to 0, so "1.5
    ''' KB". 600 bytes already rounds to 1 and is shown as "0.5859375 KB". The KB and M figures
    ''' themselves are not rounded.
    ''' </summary>
    Private Function GetFileSize(ByVal lFileSize As Long) As String
        Dim lK_Size As Long
        Dim strRet As String

        lK_Size = Math.Round(lFileSize / 1024)
        If lK_Size < 1 Then
            strRet = lFileSize.ToString & " Byte"
        Else
            lK_Size = Math.Round(lFileSize / (1024 * 1024))
            If lK_Size < 1 Then
                strRet = (lFileSize / (1024)).ToString & " KB"
            Else
                strRet = (lFileSize / (1024 * 1024)).ToString & " M"
            End If
        End If

        Return strRet
    End Function

    Private Sub tmData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmData.Tick
        ' The timer only refreshes the clock label with the current local time.
        lblClock.Text = Now.ToString
    End Sub

    ''' <summary>
    ''' Closing the form runs pbClose_Click, as if the Close button had been pressed.
    ''' </summary>
    Private Sub frmGDS_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        pbClose_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Converts a scope reply in "mantissa E exponent" form to an engineering-prefixed string. For
    ''' example, "2.952E-04" gives iPIdx 5, mantissa "2.952" and power -4, which falls in the -6 to
    ''' -3 band, so 2.952 * 10^2 = "295.20uSec". A reply with no "E" makes Substring throw, and the
    ''' Catch returns the input unchanged.
    ''' </summary>
    Private Function ToUnit(ByVal sIn As String, ByVal u As UnitType) As String
        Dim strRet As String = ""
        Dim strUnit As String = ""
        Dim dbValue As Double
        Dim iPower As Integer
        Dim iPIdx As Integer
        Dim iLen As Integer
        Try
            'Freq, Sec, Vol
            Select Case u
                Case frmGDS.UnitType.g_Freq
                    strUnit = "Hz"
                Case frmGDS.UnitType.g_Sec
                    strUnit = "Sec"
                Case frmGDS.UnitType.g_Vol
                    strUnit = "V"
            End Select
            iPIdx = sIn.LastIndexOf("E")
            iLen = sIn.Length
            ' The mantissa is the text before the last "E".
            dbValue = CDbl(sIn.Substring(0, iPIdx))
            iPower = CInt(sIn.Substring(iPIdx + 1))

            ' Each band rescales the mantissa to its prefix's exponent. "1.5E+07" has power 7, so
            ' 1.5 * 10^1 gives "15.00MHz" for a frequency, and "-2.0E-02" gives -2.0 * 10^1,
            ' "-20.00mV", for a voltage.
            If iPower >= 6 Then
                dbValue = dbValue * 10 ^ (iPower - 6)
                strRet = Format(dbValue, "0.00") & "M" & strUnit
            ElseIf iPower >= 3 And iPower < 6 Then
                dbValue = dbValue * 10 ^ (iPower - 3)
                strRet = Format(dbValue, "0.00") & "k" & strUnit
            ElseIf iPower >= 0 And iPower < 3 Then
                strRet = Format(dbValue, "0.00") & strUnit
            ElseIf iPower >= -3 And iPower < 0 Then
                dbValue = dbValue * 10 ^ (iPower + 3)
                strRet = Format(dbValue, "0.00") & "m" & strUnit
            ElseIf iPower >= -6 And iPower < -3 Then
                dbValue = dbValue * 10 ^ (iPower + 6)
                strRet = Format(dbValue, "0.00") & "u" & strUnit
            ElseIf iPower >= -9 And iPower < -6 Then
                dbValue = dbValue * 10 ^ (iPower + 9)
                strRet = Format(dbValue, "0.00") & "n" & strUnit

            End If


        Catch ex As Exception
            strRet = sIn
        End Try



        Return strRet
    End Function

    ''' <summary>
    ''' Queries eleven measurements for channels 1 and 2 and writes them as ASCII text. The scope is
    ''' opened only after a file name is chosen, so cancelling never touches it.
    ''' </summary>
    Private Sub pbSaveAsTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveAsTxt.Click
        Dim sChk As String
        Dim sSource As String
        Dim iIdx As Integer
        Dim bReadLater As Boolean
        Try
            If bWorking = True Then
                bReadLater = True
            Else
                bReadLater = False
            End If
            If bWorking = True Then
                bRead = False
                bWorking = False
                ReadThread.Join()
            End If

            dlgSave.Filter = "TXT (*.txt)|*.txt"
            dlgSave.FileName = ""
            dlgSave.ShowDialog()
            Dim sFile As String = dlgSave.FileName
            ' A cancelled dialog leaves FileName empty and returns here, before the scope is
            ' opened, resuming a read that was running.
            If sFile.Length = 0 Then
                If bReadLater Then pbRead_Click(Nothing, Nothing)
                Exit Sub
            End If
            g_DSO.Open()
            sChk = ""
            'Measure Source channel
            'code =  1 : Channel 1
            For iIdx = 1 To 2
                sSource = iIdx.ToString
                ' ":MEAS:SOUR" selects the channel the following queries measure, so it is sent
                ' first in each pass. It passes False and its return is ignored; the queries pass
                ' True and their replies go through ToUnit.
                g_DSO.SendCmd(":MEAS:SOUR " & sSource, False)
                ' Fields are separated by three NUL characters, and each channel's row ends with
                ' CrLf, so the file holds two rows.
                sChk = sChk & "CH" & sSource & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Freq:" & ToUnit(g_DSO.SendCmd(":MEAS:FREQ", True).Trim, UnitType.g_Freq) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Period:" & ToUnit(g_DSO.SendCmd(":MEAS:PER", True).Trim, UnitType.g_Sec) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "RiseTime:" & ToUnit(g_DSO.SendCmd(":MEAS:RIS", True).Trim, UnitType.g_Sec) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "FallTime:" & ToUnit(g_DSO.SendCmd(":MEAS:FALL", True).Trim, UnitType.g_Sec) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Vmax:" & ToUnit(g_DSO.SendCmd(":MEAS:VMAX", True).Trim, UnitType.g_Vol) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Vmin:" & ToUnit(g_DSO.SendCmd(":MEAS:VMIN", True).Trim, UnitType.g_Vol) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Vavg:" & ToUnit(g_DSO.SendCmd(":MEAS:VAV", True).Trim, UnitType.g_Vol) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Vrms:" & ToUnit(g_DSO.SendCmd(":MEAS:VRMS", True).Trim, UnitType.g_Vol) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "+Width:" & ToUnit(g_DSO.SendCmd(":MEAS:PWID", True).Trim, UnitType.g_Sec) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "-Width:" & ToUnit(g_DSO.SendCmd(":MEAS:NWID", True).Trim, UnitType.g_Sec) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar
                sChk = sChk & "Vpp:" & ToUnit(g_DSO.SendCmd(":MEAS:VPP", True).Trim, UnitType.g_Vol) & "" & ControlChars.NullChar & "" & ControlChars.NullChar & "" & ControlChars.NullChar & vbCrLf
            Next
            ' Append is False, so an existing file is replaced.
            Dim sWriter As New StreamWriter(sFile, False, Encoding.ASCII)
            sWriter.Write(sChk)
            sWriter.Close()
            g_DSO.Close()
            If bReadLater Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            listMsg.Items.Add(ex.Message)
            ' On failure the scope is closed and the message is added to listMsg.
            g_DSO.Close()
            If bReadLater Then pbRead_Click(Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same two-row report as pbSaveAsTxt_Click, but with three spaces between fields,
    ''' and puts it on the clipboard. Passing True keeps the text there after the program exits.
    ''' </summary>
    Private Sub pbCopyTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCopyTxt.Click
        Dim sSource As String
        Dim sChk As String
        Dim iIdx As Integer
        Dim bReadLater As Boolean
        Try
            If bWorking = True Then
                bReadLater = True
            Else
                bReadLater = False
            End If
            If bWorking = True Then
                bRead = False
                bWorking = False
                ReadThread.Join()
            End If

            g_DSO.Open()
            sChk = ""
            'Measure Source channel
            'code =  1 : Channel 1
            For iIdx = 1 To 2
                sSource = iIdx.ToString
                g_DSO.SendCmd(":MEAS:SOUR " & sSource, False)
                sChk = sChk & "CH" & sSource & "   "
                sChk = sChk & "Freq:" & ToUnit(g_DSO.SendCmd(":MEAS:FREQ", True).Trim, UnitType.g_Freq) & "   "
                sChk = sChk & "Period:" & ToUnit(g_DSO.SendCmd(":MEAS:PER", True).Trim, UnitType.g_Sec) & "   "
                sChk = sChk & "RiseTime:" & ToUnit(g_DSO.SendCmd(":MEAS:RIS", True).Trim, UnitType.g_Sec) & "   "
                sChk = sChk & "FallTime:" & ToUnit(g_DSO.SendCmd(":MEAS:FALL", True).Trim, UnitType.g_Sec) & "   "
                sChk = sChk & "Vmax:" & ToUnit(g_DSO.SendCmd(":MEAS:VMAX", True).Trim, UnitType.g_Vol) & "   "
                sChk = sChk & "Vmin:" & ToUnit(g_DSO.SendCmd(":MEAS:VMIN", True).Trim, UnitType.g_Vol) & "   "
                sChk = sChk & "Vavg:" & ToUnit(g_DSO.SendCmd(":MEAS:VAV", True).Trim, UnitType.g_Vol) & "   "
                sChk = sChk & "Vrms:" & ToUnit(g_DSO.SendCmd(":MEAS:VRMS", True).Trim, UnitType.g_Vol) & "   "
                sChk = sChk & "+Width:" & ToUnit(g_DSO.SendCmd(":MEAS:PWID", True).Trim, UnitType.g_Sec) & "   "
                sChk = sChk & "-Width:" & ToUnit(g_DSO.SendCmd(":MEAS:NWID", True).Trim, UnitType.g_Sec) & "   "
                sChk = sChk & "Vpp:" & ToUnit(g_DSO.SendCmd(":MEAS:VPP", True).Trim, UnitType.g_Vol) & "   " & vbCrLf
            Next
            Clipboard.SetDataObject(sChk, True)
            g_DSO.Close()
            If bReadLater Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            g_DSO.Close()
            If bReadLater Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads a fresh screen image from the scope, not g_bmpDSO, and closes the scope before handing
    ''' the bitmap to the clipboard.
    ''' </summary>
    Private Sub pbCopyImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCopyImg.Click
        Dim bReadLater As Boolean
        Dim bmp As Bitmap
        Try
            If bWorking = True Then
                bReadLater = True
            Else
                bReadLater = False
            End If
            If bWorking = True Then
                bRead = False
                bWorking = False
                ReadThread.Join()
            End If
            g_DSO.Open()
            bmp = g_DSO.ReadImg()
            g_DSO.Close()
            Clipboard.SetDataObject(bmp, True)

            If bReadLater Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            g_DSO.Close()
            If bReadLater Then
                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        End Try

    End Sub

    Private Sub pbSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSendMail.Click

    End Sub

    Private Sub cbRepeat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRepeat.CheckedChanged
        ' g_bRepeat follows the check box directly.
        g_bRepeat = cbRepeat.Checked
    End Sub

    Private Sub lblCmdTip_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCmdTip.DoubleClick
        ' Toggles the same flag as cbRepeat without changing the check box.
        g_bRepeat = Not g_bRepeat
    End Sub

    Private Sub lsvStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvStatus.Click
        ' List rows are counted from 0 and g_PBCollection from 1, so clicking row 0 fires button
        ' 1's Click.
        g_PBCollection(sender.SelectedItems(0).Index + 1).PerformClick()
    End Sub

    ''' <summary>
    ''' Toggles a trace menu item, except the item for g_iSelectPlot, which stays checked. The item
    ''' index equals the plot index because gbH_MouseUp adds one item per trace in order. The group
    ''' box turns blue when more than one item is checked and white otherwise.
    ''' </summary>
    Private Sub CM2MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cm As MenuItem
        Dim i As Integer
        Dim idx As Integer
        cm = CType(sender, MenuItem)

        If sender.index = g_iSelectPlot Then
            Exit Sub
        End If
        'ch selected
        cm.Checked = Not cm.Checked

        idx = 0
        For i = 0 To cm.Parent.MenuItems.Count - 1
            If cm.Parent.MenuItems(i).Checked Then
                idx += 1
            End If
        Next i
        If idx > 1 Then
            gbH.BackColor = Color.Blue
        Else
            gbH.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' A right-click opens the trace menu at the pointer, and nothing happens before any trace
    ''' exists.
    ''' </summary>
    Private Sub gbH_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbH.MouseUp
        If g_TraceCollection.Count = 0 Then Exit Sub
        Dim iLen As Integer
        Dim i As Integer
        Dim pt As Point
        Dim iIdx As Integer
        If e.Button = Windows.Forms.MouseButtons.Right Then
            iLen = g_TraceCollection(g_iSelectPlot + 1).DataLen
            iIdx = 0
            'add the menuitem to plot trace choose
            If g_TraceCollection.Count <> Me.cmCH2.MenuItems.Count Or Me.cmCH2.MenuItems.Count = 0 Then

                cmCH2.MenuItems.Clear()
                For i = 1 To g_TraceCollection.Count
                    'If channel is visible then show it; a hidden one keeps its place, so item i - 1
                    'is trace i
                    If g_CBCollection(i).Visible = True Then
                        cmCH2.MenuItems.Add("Trace " & i.ToString, AddressOf CM2MenuItem_Click)
                    Else
                        cmCH2.MenuItems.Add("Trace " & i.ToString, AddressOf CM2MenuItem_Click).Visible = False
                    End If

                Next

            End If
            ' The selected plot's item is forced checked on each opening. Menu items count from 0
            ' while g_TraceCollection is read at g_iSelectPlot + 1.
            Me.cmCH2.MenuItems(g_iSelectPlot).Checked = True
            ' As in CM2MenuItem_Click, the background turns blue when more than one trace is
            ' checked.
            For i = 0 To cmCH2.MenuItems.Count - 1
                If cmCH2.MenuItems(i).Checked Then iIdx += 1
            Next i
            If iIdx > 1 Then
                gbH.BackColor = Color.Blue
            Else
                gbH.BackColor = Color.White
            End If

            pt.X = e.X
            pt.Y = e.Y
            ' Show takes the point relative to sender, so e.X and e.Y put the menu under the
            ' pointer.
            cmCH2.Show(sender, pt)

        End If
    End Sub

    Private Sub pageData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pageData.Click

    End Sub

    Private Sub knobWave_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub trackPlot_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackPlot.ValueChanged
    End Sub


    Private Sub cbTimeBase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTimeBase.CheckedChanged

    End Sub

    Private Sub cbPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPosition.CheckedChanged

    End Sub

    Private Sub cbPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPosition.Click
        ' Redraws only when traces exist.
        If g_TraceCollection.Count = 0 Then Exit Sub
        RedrawAllPlot()
    End Sub

    Private Sub cbTimeBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTimeBase.Click
        If g_TraceCollection.Count = 0 Then Exit Sub
        ' The timebase choice is mirrored into cbSameAsScope before the redraw. Checking it
        ' disables pbRoomIn, and unchecking leaves pbRoomIn as it was.
        Me.cbSameAsScope.Checked = Me.cbTimeBase.Checked
        RedrawAllPlot()
        If Me.cbTimeBase.Checked = True Then
            Me.pbRoomIn.Enabled = False
        End If

    End Sub
    Private Sub pbWaveUp_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbWaveUp.MouseUp
        ' Both wave buttons pass themselves and the mouse arguments to ShowMoveTogether.
        ShowMoveTogether(Me.pbWaveUp, e)
    End Sub

    Private Sub pbWaveDown_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbWaveDown.MouseUp
        ShowMoveTogether(Me.pbWaveDown, e)
    End Sub

    ''' <summary>
    ''' Each non-empty line holds four fields separated by "^". A line with fewer fields throws;
    ''' the lines added before it stay in the list and are counted, and its own partial row is
    ''' dropped.
    ''' </summary>
    Private Sub pbLoadCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLoadCmd.Click
        Dim iIdx As Integer
        Try
            Dim sAry() As String
            Dim sLines() As String
            Dim sLine As String
            Dim sFile As String
            dlgOpen.FileName = ""
            dlgOpen.Filter = "TXT (*.txt)|*.txt"
            dlgOpen.ShowDialog()
            sFile = dlgOpen.FileName
            ' A cancelled dialog leaves FileName empty, so nothing is read.
            If sFile.Length = 0 Then Exit Sub

            Dim sReader As New StreamReader(sFile, Encoding.ASCII)
            Dim sChk As String = sReader.ReadToEnd
            sReader.Close()

            ' Lines are split on CrLf only, and empty lines, including the one after a final CrLf,
            ' are skipped.
            sLines = Split(sChk, vbCrLf)
            ' New rows go after the g_iCmdCnt existing ones. Items(iIdx) addresses the row just
            ' added, which relies on the list holding exactly g_iCmdCnt rows on entry.
            iIdx = g_iCmdCnt
            For Each sLine In sLines
                If sLine.Length > 0 Then
                    sAry = Split(sLine, "^")

                    lsvCmd.Items.Add(sAry(0))
                    For j As Integer = 1 To 3

                        lsvCmd.Items(iIdx).SubItems.Add(sAry(j))
                    Next
                    iIdx += 1
                End If
            Next
            g_iCmdCnt = iIdx

        Catch ex As Exception
            ' If the error came before any row was added, such as while opening the file, Count is
            ' not above g_iCmdCnt and nothing is removed.
            If lsvCmd.Items.Count > g_iCmdCnt Then
                lsvCmd.Items.RemoveAt(iIdx)
                g_iCmdCnt = iIdx
            End If
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the virtual-panel layout used when the scope is not a 1K model. pbVirtualPanel at
    ''' Left 8 marks the normal layout: the current positions are saved, the background image and
    ''' picture move to fixed coordinates, and FWVP-3K.xml is loaded into xpathDoc and xmlNav for
    ''' ReadVPCmd. Otherwise the normal layout is restored.
    ''' </summary>
    Private Sub VP3K()
        Dim pt As Point
        If pbVirtualPanel.Left = 8 Then
            ptPicture3K = pictureDSO.Location
            ptRec3K = gbRec.Location
            ptVPButton3K = pbVirtualPanel.Location

            pt.X = 0
            pt.Y = -30
            imgVirtual.Height = 520
            imgVirtual.Width = 855
            imgVirtual.Location = pt
            ' SendToBack keeps the panel image behind the picture and buttons placed over it.
            imgVirtual.SendToBack()
            imgVirtual.Visible = True

            pt.X = gbInkSaver.Location.X + 18
            pt.Y = 32
            pictureDSO.Location = pt
            pictureDSO.Width = 380
            pictureDSO.Height = 280

            pt.X = gbInkSaver.Location.X + 100
            pt.Y = gbInkSaver.Location.Y - 10
            pbVirtualPanel.Location = pt
            pt.X = pictureDSO.Location.X + pictureDSO.Width + 10
            pt.Y = pictureDSO.Location.Y - 10

            'load xml
            Dim xmlName As String = Application.StartupPath & "\FWVP-3K.xml"
            Dim xmlSettings As New XmlReaderSettings()
            xmlSettings.DtdProcessing = DtdProcessing.Parse
            ' DTDs are parsed, but with no resolver no external DTD or entity file is fetched.
            xmlSettings.XmlResolver = Nothing
            Using vpReader As XmlReader = XmlReader.Create(xmlName, xmlSettings)
                xpathDoc = New XPath.XPathDocument(vpReader)
            End Using
            xmlNav = xpathDoc.CreateNavigator()
            ' The panel layout forces rbFull and disables rbImage, and the restore branch enables
            ' rbImage again.
            rbFull.Checked = True
            rbImage.Checked = False
            rbImage.Enabled = False
            gbRec.Visible = False
            gbInkSaver.Visible = False
        Else
            ' Moving the button back to (8, 8) is also what marks the normal layout on the next
            ' click.
            pbVirtualPanel.Left = 8
            pbVirtualPanel.Top = 8

            gbRec.Left = ptRec3K.X
            gbRec.Top = ptRec3K.Y
            ' The picture is sized from pageDisplay's height. A height of 400 gives 500 wide and
            ' 396 tall, and for an 800-wide page Left is (800 - 500) * 0.95 = 285.
            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95
            imgVirtual.Visible = False
            rbImage.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same toggle for 1K scopes, with its own fixed sizes and FWVP-1K.xml. Here gbRec is moved
    ''' beside gbInkSaver and given its height, and the saved ptRec1K puts it back.
    ''' </summary>
    Private Sub VP()
        Dim pt As Point
        If pbVirtualPanel.Left = 8 Then
            ptPicture1K = pictureDSO.Location
            ptRec1K = gbRec.Location
            ptVPButton1K = pbVirtualPanel.Location

            pt.X = 0
            pt.Y = -30
            imgVirtual.Height = 445
            imgVirtual.Width = 840
            imgVirtual.Location = pt
            imgVirtual.SendToBack()
            imgVirtual.Visible = True

            pt.X = gbInkSaver.Location.X + 45
            pt.Y = 28
            pictureDSO.Location = pt
            pictureDSO.Width = 360
            pictureDSO.Height = 270

            pt.X = gbInkSaver.Location.X + gbInkSaver.Width + 10
            pt.Y = gbInkSaver.Location.Y
            gbRec.Height = gbInkSaver.Height
            gbRec.Location = pt

            pt.X = gbRec.Location.X + gbRec.Width + 10
            pt.Y = gbRec.Location.Y
            pbVirtualPanel.Location = pt
            pt.X = pictureDSO.Location.X + pictureDSO.Width + 10
            pt.Y = pictureDSO.Location.Y - 10

            'load xml
            Dim xmlName As String = Application.StartupPath & "\FWVP-1K.xml"
            Dim xmlSettings As New XmlReaderSettings()
            xmlSettings.DtdProcessing = DtdProcessing.Parse
            xmlSettings.XmlResolver = Nothing
            Using vpReader As XmlReader = XmlReader.Create(xmlName, xmlSettings)
                xpathDoc = New XPath.XPathDocument(vpReader)
            End Using
            xmlNav = xpathDoc.CreateNavigator()
            rbFull.Checked = True
            rbImage.Checked = False
            rbImage.Enabled = False
        Else
            pbVirtualPanel.Left = 8
            pbVirtualPanel.Top = 8

            gbRec.Left = ptRec1K.X
            gbRec.Top = ptRec1K.Y
            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95
            imgVirtual.Visible = False
            rbImage.Enabled = True

        End If
    End Sub
    Private Sub pbVirtualPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbVirtualPanel.Click

        ' IsDSO1K picks which layout, positions and XML file the panel uses.
        If g_DSO.IsDSO1K = True Then
            VP()
        Else
            VP3K()
        End If
    End Sub

    ''' <summary>
    ''' Builds a panel command from the loaded XML: the KEY text, the text at /DSO/xpath1/xpath2, a
    ''' colon, the CODE text, a space, and the first attribute of /DSO/xpath1. Only the first match
    ''' of each path is used. For KNOB the attribute is multiplied by div, so KEY "a", coordinate
    ''' text "b", CODE "c", attribute "3" and div 2 give "ab:c 6". The xmlNav parameter hides the
    ''' form field of the same name.
    ''' </summary>
    Private Function ReadVPCmd(ByVal xmlNav As XPathNavigator, ByVal xpath1 As String, ByVal xpath2 As String, Optional ByVal div As Integer = 1) As String
        Dim tmp As String = ""
        Dim nav As XPathNavigator
        Dim nodes As XPathNodeIterator
        Dim strRet As String
        Dim iIn As Integer
        Dim strpath As String
        'Command name
        nodes = xmlNav.Select("/DSO/KEY")
        nodes.MoveNext()
        tmp = tmp & nodes.Current.Value

        'VP coordination x, y
        strpath = "/DSO/" & xpath1 & "/" & xpath2
        nodes = xmlNav.Select(strpath)
        nodes.MoveNext()
        tmp = tmp & nodes.Current.Value & ":" 'x

        'code
        nodes = xmlNav.Select("/DSO/CODE")
        nodes.MoveNext()
        tmp = tmp & nodes.Current.Value
        strpath = "/DSO/" & xpath1
        nodes = xmlNav.Select(strpath)
        nodes.MoveNext()
        ' Clone gives a separate navigator, so moving it to the attribute leaves the iterator's
        ' current node in place.
        nav = nodes.Current.Clone

        If xpath1 = "KNOB" Then
            nav.MoveToFirstAttribute()
            strRet = nav.Value
            ' CInt on the attribute throws if it is not a whole number, and that exception reaches
            ' the caller since nothing here catches it.
            iIn = CInt(strRet) * div
            tmp = tmp & " " & iIn.ToString
        Else
            nav.MoveToFirstAttribute()
            tmp = tmp & " " & nav.Value
        End If

        Return tmp
    End Function

End Class
End Namespace
