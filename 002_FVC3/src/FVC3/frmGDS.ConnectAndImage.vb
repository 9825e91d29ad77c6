' Loads the window's captions and message texts from FWUI.xml, sets up the form's state and
' controls, and drives the instrument workflow: switching tabs, scanning ports for oscilloscopes
' and reading screen images into pictureDSO. InitialFVC has to run first, because it creates
' g_DSO, fills g_strMsg and resets the flags that the other methods test. ScanDSO fills iDSOPort
' with one port per listDSO row, and listDSO_SelectedIndexChanged reads that array to set
' g_iSelectDSO. On each tab change, the old tab's message rows are saved into msgList and the new
' tab's rows are restored from it. ReadImg and pictureDSO_Paint share g_bmpDSO and hand off each
' new frame through bConnect.
Imports System.Xml

Namespace FVC3
Partial Class frmGDS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves every listMsg row into msgList and then empties listMsg. Each row is stored with the
    ''' work item number's text in front of it, so a row "X" under index 2 is stored as "2X". A
    ''' stored string that is already in msgList is skipped, which keeps rows from doubling when
    ''' GetMsg has put them back and the tab is left again.
    ''' </summary>
    Private Sub PutMsg(ByVal index As Integer)
        Dim i, j As Integer
        Dim bLoad As Boolean
        Dim strMsg As String

        If listMsg.Items.Count = 0 Then
            Exit Sub
        End If

        For i = 0 To listMsg.Items.Count - 1
            strMsg = index.ToString + listMsg.GetItemText(listMsg.Items(i))
            bLoad = True
            If msgList.Count > 0 Then
                For j = 0 To msgList.Count - 1
                    ' The scan keeps going after a match, because one hit is all it takes for
                    ' bLoad to stay False.
                    If strMsg = msgList(j) Then
                        bLoad = False
                    End If
                Next
            End If
            If bLoad Then
                msgList.Add(strMsg)
            End If
        Next
        listMsg.Items.Clear()
    End Sub

    ''' <summary>
    ''' Puts back into listMsg the msgList entries whose text starts with this index. The entries
    ''' stay in msgList, and PutMsg's duplicate check keeps them single the next time the tab is
    ''' left.
    ''' </summary>
    Private Sub GetMsg(ByVal index As Integer)
        Dim i As Integer
        Dim strMsg As String
        If msgList.Count = 0 Then
            Exit Sub
        End If

        For i = 0 To msgList.Count - 1
            strMsg = msgList(i)
            If strMsg.StartsWith(index.ToString) Then
                ' Substring(1) drops one character, which is the one-digit prefix that PutMsg adds
                ' for indexes 0 to 9.
                listMsg.Items.Add(strMsg.Substring(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends a timestamped line built from one of the g_strMsg slots that InitialFVC fills from
    ''' the MSG section. Refresh repaints the list at once instead of waiting for the next paint
    ''' message.
    ''' </summary>
    Private Sub AddMsg(ByVal index As Integer)
        listMsg.Items.Add(Now.ToString + " : " + g_strMsg(index))
        listMsg.Refresh()
    End Sub

    ''' <summary>
    ''' Reads FWUI.xml as a flat stream of nodes. Element nodes only record state: iSection holds
    ''' the last UI or MSG tag and iElement holds the last Name, Caption or Show tag. Each text node
    ''' is then read in the light of those two values. Any exception shows a message box and ends
    ''' the method, so the steps after the failing one do not run.
    ''' </summary>
    Private Sub InitialFVC()
        Try
            'Set up UI interface
            Dim iSection As Integer
            Dim iElement As Integer
            Dim strName As String
            Dim textReader As XmlTextReader
            Dim ctrl As Control

            ' The file name is relative, so it resolves against the process's current directory.
            textReader = New XmlTextReader("FWUI.xml")
            ' With no resolver, external resources such as DTDs are not fetched while reading.
            textReader.XmlResolver = Nothing
            strName = ""
            ' Closing tags change nothing, so a text node is always read against the most recently
            ' opened tag. For example, Name text "Print" sets strName, and a following Caption
            ' text then sets the Print tooltip and the menu item text.
            While textReader.Read()
                Select Case textReader.NodeType
                    Case XmlNodeType.Element
                        If textReader.Name = "Name" Then
                            iElement = 0
                        End If
                        If textReader.Name = "Caption" Then
                            iElement = 1
                        End If
                        If textReader.Name = "Show" Then
                            iElement = 2
                        End If
                        ' iSection starts at the Integer default of 0, so any text that comes
                        ' before a UI or MSG tag is treated as UI.
                        If textReader.Name = "UI" Then
                            iSection = 0
                        End If
                        If textReader.Name = "MSG" Then
                            iSection = 1
                        End If

                    Case XmlNodeType.Text

                        If iSection = 0 Then
                            If iElement = 0 Then
                                strName = textReader.Value
                            End If
                            If iElement = 1 Then
                                ' A Caption whose strName matches none of these tests changes
                                ' nothing. A Show text inside the UI section is ignored.
                                If strName = "Print" Then ttFVC.SetToolTip(pbPrint, textReader.Value) : miPrint.Text = textReader.Value
                                If strName = "Close" Then ttFVC.SetToolTip(pbClose, textReader.Value)
                                If strName = "Delete" Then ttFVC.SetToolTip(pbDelete, textReader.Value)
                                If strName = "Read" Then ttFVC.SetToolTip(pbRead, textReader.Value) : miRead.Text = textReader.Value
                                If strName = "Save" Then ttFVC.SetToolTip(pbSave, textReader.Value) : miSave.Text = textReader.Value
                                If strName = "Rec" Then ttFVC.SetToolTip(pbRec, textReader.Value) : miRec.Text = textReader.Value
                                If strName = "RecStop" Then ttFVC.SetToolTip(pbRecStop, textReader.Value) : miRecStop.Text = textReader.Value
                                If strName = "Stop" Then ttFVC.SetToolTip(pbStopRead, textReader.Value) : miStop.Text = textReader.Value
                                If strName = "RoomIn" Then ttFVC.SetToolTip(pbRoomIn, textReader.Value)
                                If strName = "Clear" Then ttFVC.SetToolTip(pbClear, textReader.Value)
                                If strName = "PlotLeft" Then ttFVC.SetToolTip(pbPlotLeft, textReader.Value)
                                If strName = "PlotRight" Then ttFVC.SetToolTip(pbPlotRight, textReader.Value)
                                If strName = "FullScreen" Then ttFVC.SetToolTip(pbScreen, textReader.Value)
                                If strName = "Connect" Then pageConnect.ToolTipText = textReader.Value
                                If strName = "Data" Then pageData.ToolTipText = textReader.Value
                                If strName = "Image" Then pageDisplay.ToolTipText = textReader.Value
                                If strName = "Command" Then pageCommand.ToolTipText = textReader.Value
                                If strName = "Scan" Then ttFVC.SetToolTip(pbScan, textReader.Value)
                                If strName = "RecType" Then gbRec.Text = textReader.Value
                                If strName = "RecImage" Then rbImage.Text = textReader.Value
                                If strName = "RecFull" Then rbFull.Text = textReader.Value
                                ' The FVC caption is used twice, as the window title and as the
                                ' lblSoftVer text.
                                If strName = "FVC" Then Me.Text = textReader.Value : lblSoftVer.Text = textReader.Value
                                If strName = "InkSaver" Then gbInkSaver.Text = textReader.Value
                                If strName = "InkSaverNo" Then rbInkSaverNo.Text = textReader.Value
                                If strName = "InkSaverYes" Then rbInkSaverYes.Text = textReader.Value
                                If strName = "Company" Then lblGW.Text = textReader.Value
                                If strName = "Source" Then gbSource.Text = textReader.Value
                                ' These three buttons become visible only when the file gives them
                                ' a caption. Otherwise they keep their designer visibility.
                                If strName = "SaveAsTxt" Then
                                    pbSaveAsTxt.Text = textReader.Value
                                    pbSaveAsTxt.Visible = True
                                End If
                                If strName = "CopyTxt" Then
                                    pbCopyTxt.Text = textReader.Value
                                    pbCopyTxt.Visible = True
                                End If
                                If strName = "CopyImg" Then
                                    pbCopyImg.Text = textReader.Value
                                    pbCopyImg.Visible = True
                                End If
                            End If

                        ElseIf iSection = 1 Then
                            If iElement = 0 Then
                                strName = textReader.Value
                            End If

                            ' Under MSG only Show text is kept, filling g_strMsg slots 0 to 7.
                            ' "Stop" is also a UI name, and iSection keeps the two apart.
                            If iElement = 2 Then
                                If strName = "DSO Not Connect" Then g_strMsg(0) = textReader.Value
                                If strName = "Start" Then g_strMsg(1) = textReader.Value
                                If strName = "Com Port" Then g_strMsg(2) = textReader.Value
                                If strName = "Time Out" Then g_strMsg(3) = textReader.Value
                                If strName = "Out of Range" Then g_strMsg(4) = textReader.Value
                                If strName = "Stop" Then g_strMsg(5) = textReader.Value
                                If strName = "Start Record" Then g_strMsg(6) = textReader.Value
                                If strName = "Save Record" Then g_strMsg(7) = textReader.Value
                            End If
                        End If

                End Select
            End While
            textReader.Close()

            ' These flags gate ReadImg's loop and pictureDSO_Paint, so they start cleared before
            ' any reading begins.
            bConnect = False
            bRec = False
            bWorking = False
            ' GetTempPath ends with a directory separator, so the file name can be appended
            ' directly.
            strTmpFile = System.IO.Path.GetTempPath + "Temp.wmv"

            'End UI interface setting
            iPortCnt = 0

            ' A g_iRecImg of 0 is the value rbFull_CheckedChanged sets. g_bFull False means the
            ' picture is not in full-screen mode.
            g_iRecImg = 0
            g_bFull = False
            'Initial Status Tab
            LsvInit(lsvStatus)

            'Initial Command Tab
            lsvCmd.Columns.Add("Command", 120, HorizontalAlignment.Right)
            lsvCmd.Columns.Add("Value", 200, HorizontalAlignment.Right)
            lsvCmd.Columns.Add("Set/Query", 115, HorizontalAlignment.Right)
            ' The Description column has zero width, so it holds text without showing it.
            lsvCmd.Columns.Add("Description", 0, HorizontalAlignment.Left)
            g_iCmdCnt = 0
            g_iDataCnt = 0
            ' These sizes come from the tab page heights when this method runs. The fractional
            ' results are converted to Integer when they are assigned.
            listDSO.Height = pageCommand.Height * 0.9
            listDSO.Width = pageData.Height * 0.85
            waveDSO.Height = pageData.Height * 0.8
            waveDSO.Width = pageData.Height * 1.2
            waveDSO.Left = 120
            trackPlot.Height = pageData.Height * 0.8
            'set up picture position
            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95
            pictureDSO.BringToFront()
            'Set up DSO
            g_DSO = New DSOInterface.CDSO
            g_TraceCollection = New Collection
            g_LMTraceCollection = New Collection
            g_CBCollection = New Collection
            g_PBCollection = New Collection

            ' A VB Collection is indexed from 1, so item n holds checkbox cbn, and item n of
            ' g_PBCollection holds button pbCHn.
            g_CBCollection.Add(cb1)
            g_CBCollection.Add(cb2)
            g_CBCollection.Add(cb3)
            g_CBCollection.Add(cb4)
            g_CBCollection.Add(cb5)
            g_CBCollection.Add(cb6)
            g_CBCollection.Add(cb7)
            g_CBCollection.Add(cb8)
            g_CBCollection.Add(cb9)
            g_CBCollection.Add(cb10)

            g_PBCollection.Add(pbCH1)
            g_PBCollection.Add(pbCH2)
            g_PBCollection.Add(pbCH3)
            g_PBCollection.Add(pbCH4)
            g_PBCollection.Add(pbCH5)
            g_PBCollection.Add(pbCH6)
            g_PBCollection.Add(pbCH7)
            g_PBCollection.Add(pbCH8)
            g_PBCollection.Add(pbCH9)
            g_PBCollection.Add(pbCH10)

            g_bRoom = False
            g_bRepeat = False
            g_bKnobWave = True
            ' CheckForIllegalCrossThreadCalls is a shared property, so setting it once per control
            ' has the same effect as setting it once. While it is False, WinForms does not throw
            ' when a control is used from a thread other than its creator.
            For Each ctrl In Me.Controls
                Control.CheckForIllegalCrossThreadCalls = False
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Adds the five status columns to the given ListView. Each call adds a further set, and
    ''' InitialFVC calls it once.
    ''' </summary>
    Private Sub LsvInit(ByVal lsv As ListView)
        lsv.Columns.Add("Source", 65, HorizontalAlignment.Center)
        lsv.Columns.Add("Volt/Div", 95, HorizontalAlignment.Center)
        lsv.Columns.Add("Time/ Div", 95, HorizontalAlignment.Center)
        lsv.Columns.Add("Volt Position", 115, HorizontalAlignment.Center)
        lsv.Columns.Add("Trigger Delay", 115, HorizontalAlignment.Center)
    End Sub

    ''' <summary>
    ''' Continuous image reading is stopped before the tab changes. The old tab's messages are saved
    ''' under the old g_iWorkItem before that value is overwritten, and the new tab's messages are
    ''' restored under the new one.
    ''' </summary>
    Private Sub tabDSO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDSO.SelectedIndexChanged
        If g_iWorkItem = WorkItem.g_ReadImg Then
            pbStopRead_Click(Nothing, Nothing)
        End If
        PutMsg(g_iWorkItem)
        ' An index outside 0 to 4 leaves g_iWorkItem unchanged.
        Select Case tabDSO.SelectedIndex
            Case 0
                g_iWorkItem = WorkItem.g_Connect
            Case 1
                g_iWorkItem = WorkItem.g_ReadImg
            Case 2
                g_iWorkItem = WorkItem.g_ReadData
            Case 3
                g_iWorkItem = WorkItem.g_Command
            Case 4
                g_iWorkItem = WorkItem.g_LongMemory
        End Select
        GetMsg(g_iWorkItem)
        Select Case g_iWorkItem
            Case WorkItem.g_ReadImg
                ' g_iSelectDSO is above 0 only after a scan found a port. At 0 the buttons keep
                ' their previous states.
                If g_iSelectDSO > 0 Then
                    pbRead.Enabled = True
                    ' A device that reads only single images cannot record. The Stop button is
                    ' enabled only for continuous reading.
                    If g_DSO.IsReadSingleImage Then
                        pbRec.Enabled = False
                    Else
                        pbRec.Enabled = True
                        pbStopRead.Enabled = True
                    End If
                    pbRecStop.Enabled = False
                    pbSave.Enabled = True
                    pbPrint.Enabled = True
                    pbScreen.Enabled = True
                    pbDelete.Enabled = False
                    If g_DSO.IsVPDislay Then
                        pbVirtualPanel.Visible = True
                    Else
                        pbVirtualPanel.Visible = False
                    End If

                    ' The virtual panel picture is chosen first by the manufacture string and then
                    ' by device type. Any combination not listed falls back to that manufacturer's
                    ' generic picture.
                    If g_DSO.manufacture = "GW" Then
                        If g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO3K2H Then
                            imgVirtual.Image = My.Resources.GDS_3K2H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO3K4H Then
                            imgVirtual.Image = My.Resources.GDS_3K4H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO1KA Or g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO1KU Then
                            imgVirtual.Image = My.Resources.GDS_1KAU
                        Else
                            imgVirtual.Image = My.Resources.GDS
                        End If
                    ElseIf g_DSO.manufacture = "NF" Then
                        If g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO3K2H Then
                            imgVirtual.Image = My.Resources.NF_3K2H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.DSO3K4H Then
                            imgVirtual.Image = My.Resources.NF_3K4H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.NF3K2H Then
                            imgVirtual.Image = My.Resources.NF_3K2H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.NF3K4H Then
                            imgVirtual.Image = My.Resources.NF_3K4H
                        Else
                            imgVirtual.Image = My.Resources.Freewave
                        End If
                    Else
                        If g_DSO.getDSOType = DSOInterface.CDSO.DSOType.FW3K2H Then
                            imgVirtual.Image = My.Resources.Freewave_3K2H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.FW3k4H Then
                            imgVirtual.Image = My.Resources.Freewave_3K4H
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.FW1KAU Then
                            imgVirtual.Image = My.Resources.Freewave_1KAU
                        ElseIf g_DSO.getDSOType = DSOInterface.CDSO.DSOType.FW1KU Then
                            imgVirtual.Image = My.Resources.Freewave_1KAU
                        Else
                            imgVirtual.Image = My.Resources.Freewave
                        End If
                    End If
                    imgVirtual.Refresh()
                End If
            Case WorkItem.g_ReadData
                ' Val parses the leading number of the four characters after the first one. For
                ' firmware "V1.07" that gives 1.07, which is below 1.08, so a message is shown and
                ' the Connect tab is selected again. That selection raises this handler again
                ' before Exit Select runs.
                If g_DSO.IsDSO3K AndAlso Val(g_DSO.firmware.Substring(1, 4)) < 1.08 Then
                    MessageBox.Show("Please upgrade the scope's firmware to V1.08 or above!")
                    tabDSO.SelectedIndex = 0
                    Exit Select
                End If
                If g_iSelectDSO > 0 Then
                    cbCH1.Checked = True
                    cbCH2.Checked = True
                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False
                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                    pbDelete.Enabled = False
                    pbRoomIn.Enabled = False
                    pbClear.Enabled = False
                    pbPlotLeft.Enabled = False
                    pbPlotRight.Enabled = False
                    ' Any waveform left from an earlier read is cleared before reading on this
                    ' tab.
                    ClearWaveData()
                End If
            Case WorkItem.g_Command
                If g_iSelectDSO > 0 Then
                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False
                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                    pbDelete.Enabled = True
                    ' LoadCmd fills the command list for the selected instrument.
                    LoadCmd()
                End If
            Case WorkItem.g_Connect
                pbDelete.Enabled = False
                pbRead.Enabled = False
                pbStopRead.Enabled = False
                pbRec.Enabled = False
                pbRecStop.Enabled = False
                pbSave.Enabled = False
                pbPrint.Enabled = False
                pbScreen.Enabled = False
                ' The version label is shown only while a scanned port is selected.
                If g_iSelectDSO = 0 Then
                    lblSoftVer.Visible = False
                Else
                    lblSoftVer.Visible = True
                End If
            Case WorkItem.g_LongMemory
                If g_DSO.IsLongMemory Then
                    pbDelete.Enabled = False
                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False
                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                Else
                    MessageBox.Show("The connected DSO does not support long memory!", "Error")
                    ' Going back to tab 0 raises this handler again, which sets the work item to
                    ' Connect and disables the buttons.
                    tabDSO.SelectedIndex = 0
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Probes every port that GetPortList returns by sending *IDN. Any port that answers becomes a
    ''' listDSO row, with its port stored at the same index in iDSOPort.
    ''' </summary>
    Private Sub ScanDSO2()
        Dim i As Integer
        Dim strDSO As String
        Dim arPort As ArrayList
        Try
            ' iPortCnt goes on from its value on entry, so iDSOPort indexes match listDSO rows
            ' only when the count is 0 at the start.
            arPort = g_DSO.GetPortList
            listDSO.Items.Clear()
            For i = 0 To arPort.Count - 1
                g_DSO.Port = arPort(i)
                strDSO = ""
                Try
                    g_DSO.Open()
                    ' An empty reply counts as no instrument. A failure on one port closes it and
                    ' moves on to the next port.
                    strDSO = g_DSO.SendCmd("*IDN", True)
                    g_DSO.Close()
                    If strDSO <> "" Then
                        listDSO.Items.Add(strDSO)
                        listDSO.Refresh()
                        iDSOPort(iPortCnt) = arPort(i)
                        iPortCnt = iPortCnt + 1
                    End If

                Catch ex As Exception
                    g_DSO.Close()
                End Try
            Next

        Catch ex As Exception
            MessageBox.Show(ex.GetType.ToString)
        Finally
            ' The Finally block runs even after the outer exception, so any ports already found
            ' are still selected.
            If iPortCnt > 0 Then
                g_iSelectDSO = iDSOPort(0)
                listDSO.SelectedIndex = 0
            ElseIf iPortCnt = 0 Then
                listDSO.Items.Add(g_strMsg(0))
            End If
        End Try
    End Sub


    Private Sub ScanDSO()
        Dim i As Integer
        Dim strDSO As String
        Try
            ' The count restarts with each scan so iDSOPort lines up with the cleared list, and no
            ' port is chosen while the list is cleared, so the selection handler does nothing.
            iPortCnt = 0
            g_iSelectDSO = 0
            listDSO.Items.Clear()
            ' Only ports 1 to 20 are probed, and only those that IsPortAvailable reports are
            ' opened.
            For i = 1 To 20
                If g_DSO.IsPortAvailable(i) Then
                    g_DSO.Port = i
                    strDSO = ""
                    Try
                        g_DSO.Open()
                        ' ScanDSO returns the device's identification text, or an empty string
                        ' when nothing answered.
                        strDSO = g_DSO.ScanDSO(i)
                        g_DSO.Close()
                        If strDSO <> "" Then
                            listDSO.Items.Add(strDSO)
                            listDSO.Refresh()
                            iDSOPort(iPortCnt) = i
                            iPortCnt = iPortCnt + 1
                        End If

                    Catch ex As Exception
                        g_DSO.Close()
                    End Try
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.GetType.ToString)
        Finally
            If iPortCnt > 0 Then
                ' g_iSelectDSO is set before SelectedIndex. The selection raises
                ' listDSO_SelectedIndexChanged, which acts only when g_iSelectDSO is above 0.
                g_iSelectDSO = iDSOPort(0)
                listDSO.SelectedIndex = 0
            ElseIf iPortCnt = 0 Then
                ' With no instrument found, the "DSO Not Connect" text from FWUI.xml becomes a
                ' list row, and g_iSelectDSO is 0 as at start, so that row selects nothing.
                g_iSelectDSO = 0
                listDSO.Items.Add(g_strMsg(0))
            End If
        End Try
    End Sub

    Private Sub pbScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbScan.Click
        ScanDSO()
    End Sub

    ''' <summary>
    ''' Does nothing while g_iSelectDSO is 0, so clearing the list or choosing the placeholder row
    ''' loads no device. Otherwise it maps the chosen row to its port through iDSOPort, passes the
    ''' row text to DSOInfo and shows the model, serial number and firmware that g_DSO then reports.
    ''' </summary>
    Private Sub listDSO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listDSO.SelectedIndexChanged
        If g_iSelectDSO > 0 Then
            g_iSelectDSO = iDSOPort(listDSO.SelectedIndex)
            g_DSO.DSOInfo(listDSO.SelectedItem)
            lblSoftVer.Visible = True
            lblModel.Text = "Model Name : " + g_DSO.modelname
            lblSerial.Text = "Serial No. : " + g_DSO.serialnumber
            lblFirmVer.Text = "Firmware version : " + g_DSO.firmware
        End If

    End Sub

    ''' <summary>
    ''' Opens the selected port, applies the ink-saver setting and reads one bitmap into g_bmpDSO on
    ''' each pass while both bRead and bWorking are set. bConnect marks a new frame for
    ''' pictureDSO_Paint, which clears it again while reading.
    ''' </summary>
    Private Sub ReadImg()
Retry:
        Try
            g_DSO.Open(g_iSelectDSO)
            g_DSO.InkSave = g_InkSaver
            While (bRead) And (bWorking)
                ' When the previous frame is still marked as new, Sleep(0) gives up the rest of
                ' the thread's time slice.
                If bConnect Then System.Threading.Thread.Sleep(0)
                If bRec Then
                    ' The bar cycles from 1 to 100: at 100 it is reset to 0 and then incremented.
                    ' The label shows the seconds since g_RecTime to one decimal place, so 12.34
                    ' seconds shows as "12.3 Seconds".
                    If barRec.Value = 100 Then
                        barRec.Value = 0
                    End If
                    barRec.Value = barRec.Value + 1
                    lblRec.Text = Format(Now.Subtract(g_RecTime).TotalSeconds, "0.0") + " Seconds"
                End If
                g_bmpDSO = g_DSO.ReadImg
                bConnect = True
                If bRec = False Then lblRec.Text = Now.ToString
                ' A zero-width bitmap marks a failed read. bConnect is cleared and no repaint is
                ' requested.
                If g_bmpDSO.Width > 0 Then
                    pictureDSO.Visible = True
                    pictureDSO.Refresh()
                Else
                    bConnect = False
                End If
                ' For single-image devices the Stop handler is called after one frame. The loop
                ' ends once bRead or bWorking is cleared.
                If g_DSO.IsReadSingleImage Then
                    pbStopRead_Click(Nothing, Nothing)
                End If

            End While
            g_DSO.Close()
        Catch ex As Exception
            ' On any error the port is closed and reading starts over from Open while bRead and
            ' bWorking are set, so the loop ends only through them.
            g_DSO.Close()
            If bRead And bWorking Then GoTo Retry
        End Try
    End Sub

    ''' <summary>
    ''' Stretches g_bmpDSO to the box's current size. A new frame is drawn and, during reading,
    ''' marked as consumed. Without a new frame the bitmap is drawn only if it has width. Any
    ''' exception, such as from a bitmap that is not yet set, is swallowed so painting never throws.
    ''' </summary>
    Private Sub pictureDSO_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictureDSO.Paint
        Dim iWidth As Integer
        Dim iHeight As Integer
        iWidth = pictureDSO.Width
        iHeight = pictureDSO.Height

        Try
            If bConnect Then
                e.Graphics.DrawImage(g_bmpDSO, 0, 0, iWidth, iHeight)
                If bRead Then bConnect = False
            Else
                If g_bmpDSO.Width > 0 Then
                    e.Graphics.DrawImage(g_bmpDSO, 0, 0, iWidth, iHeight)
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Leaves full-screen mode only when g_bFull is set. It restores the window's bounds from iX,
    ''' iY, iWidth and iHeight, moves the picture back onto pageDisplay and restores the picture's
    ''' bounds from the ip fields.
    ''' </summary>
    Private Sub pictureDSO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureDSO.DoubleClick
        If g_bFull Then
            Form.ActiveForm.FormBorderStyle = FormBorderStyle.Sizable
            Form.ActiveForm.Top = iY
            Form.ActiveForm.Left = iX
            Form.ActiveForm.Width = iWidth
            Form.ActiveForm.Height = iHeight
            pictureDSO.Parent = pageDisplay
            pictureDSO.Left = ipX
            pictureDSO.Top = ipY
            pictureDSO.Width = ipWidth
            pictureDSO.Height = ipHeight
            ' The panel button handler is called when the panel is visible and its Left is beyond
            ' 8.
            If pbVirtualPanel.Visible And pbVirtualPanel.Left > 8 Then pbVirtualPanel_Click(Nothing, Nothing)
            g_bFull = False
        End If
    End Sub

    ''' <summary>
    ''' rbFull maps to g_iRecImg 0 and rbImage maps to 1, the same pairing InitialFVC starts with.
    ''' </summary>
    Private Sub rbFull_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFull.CheckedChanged
        g_iRecImg = 0
    End Sub

    Private Sub rbImage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImage.CheckedChanged
        g_iRecImg = 1
    End Sub


    ''' <summary>
    ''' g_InkSaver is kept so ReadImg can apply it on its next Open. When g_DSO already exists, the
    ''' setting is also sent to it at once.
    ''' </summary>
    Private Sub rbInkSaverNo_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbInkSaverNo.CheckedChanged
        g_InkSaver = False

        If g_DSO Is Nothing Then Exit Sub
        g_DSO.InkSave = False
    End Sub

    Private Sub rbInkSaverYes_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbInkSaverYes.CheckedChanged
        g_InkSaver = True
        If g_DSO Is Nothing Then Exit Sub
        g_DSO.InkSave = True
    End Sub
End Class
End Namespace
