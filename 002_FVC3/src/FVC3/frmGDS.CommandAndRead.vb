' Builds and runs a scripted list of instrument commands from this form. The XML command file
' fills a tree, and selecting a node copies that entry's Command, Tip and Description texts into
' labels. Adding it appends a four-column row to lsvCmd (command, value, mode, description); the
' mode column, Query, Set, Aut or System, decides how each row is sent through g_DSO.SendCmd.
' g_iCmdCnt is kept equal to the row count by the add, remove and clear handlers, and every loop
' here uses it as the row bound. The Read button starts a worker thread chosen by g_iWorkItem, and
' the stop, close and delete handlers reset the shared flags bRead, bWorking and bConnect and the
' mode.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Xml
Imports Wmel = WMEncoderLib
Imports Ns1 = NationalInstruments.UI
Imports System.Threading

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checkbox cbN drives plot N-1 and custom division N, so a trace and its Y-axis label are
    ''' shown or hidden together; cb9 and cb10 follow the same pattern.
    ''' </summary>
    Private Sub cb8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb8.CheckedChanged
        ' sender is an Object and Checked is resolved late-bound, so this compiles only with
        ' Option Strict Off and fails at run time if the handler is wired to a control without a
        ' Checked property.
        waveDSO.Plots(7).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(8).LabelVisible = sender.Checked
    End Sub

    Private Sub cb9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb9.CheckedChanged
        waveDSO.Plots(8).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(9).LabelVisible = sender.Checked
    End Sub

    Private Sub cb10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb10.CheckedChanged
        waveDSO.Plots(9).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(10).LabelVisible = sender.Checked
    End Sub

    ''' <summary>
    ''' Runs on the thread started by ReadDSO for the Command work item. A first pass resets the
    ''' rows and a second pass sends them in list order, turning each row blue once handled. Unlike
    ''' pbRunCmd_Click it treats #DLY and :AUT specially, and it replays the whole list while
    ''' g_bRepeat is True.
    ''' </summary>
    Private Sub SendCmd()
        Dim i As Integer
        Dim strCMD As String
        ' iPortCnt of zero means no instrument port is open, so nothing is sent and the user is
        ' taken to the connect tab; g_strMsg(0) serves as both text and caption.
        If iPortCnt = 0 Then
            MessageBox.Show(g_strMsg(0), g_strMsg(0))
            tabDSO.SelectedTab = pageConnect
            Exit Sub
        End If

        Try
            For i = 0 To g_iCmdCnt - 1
                lsvCmd.Items(i).ForeColor = Color.Black
                ' Only Query and Read rows lose their second cell, because for them it holds the
                ' previous reply; for Set rows that cell is the argument and must survive.
                If lsvCmd.Items(i).SubItems(2).Text = "Query" Or _
                    lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                    lsvCmd.Items(i).SubItems(1).Text = ""
                End If
            Next
            ' The target port is chosen once, before any row is sent, and is not changed during
            ' the run.
            g_DSO.Port = g_iSelectDSO
            lsvCmd.Refresh()
' The GoTo below jumps here, past the clearing loop, so on a repeated run the old replies stay
' visible until each is overwritten.
Repeat:
            For i = 0 To g_iCmdCnt - 1
                If lsvCmd.Items(i).SubItems(2).Text = "Query" Or _
                   lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    ' True is passed together with the row's second cell, the same cell cleared
                    ' above, for the reply of a Query or Read row.
                    g_DSO.SendCmd(strCMD, True, lsvCmd.Items(i).SubItems(1))
                ElseIf lsvCmd.Items(i).SubItems(2).Text = "Aut" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    g_DSO.SendCmd(strCMD, False, Nothing)
                ElseIf lsvCmd.Items(i).SubItems(2).Text = "Set" Then
                    ' A Set row sends the command and its value joined by one space, e.g. ":ABC"
                    ' with value "5" gives ":ABC 5".
                    strCMD = lsvCmd.Items(i).SubItems(0).Text & " " & lsvCmd.Items(i).SubItems(1).Text
                    ' #DLY is never sent to the instrument; its value is a pause in milliseconds,
                    ' e.g. "1000" (the default pbPut_Click gives it) waits one second. A
                    ' non-numeric value makes CInt throw, which ends the run through the Catch
                    ' below.
                    If lsvCmd.Items(i).SubItems(0).Text = "#DLY" Then
                        System.Threading.Thread.Sleep(CInt(lsvCmd.Items(i).SubItems(1).Text))
                    Else
                        g_DSO.SendCmd(strCMD, False, Nothing)
                    End If
                    ' After a :AUT Set row is sent, the loop waits a fixed 4000 ms before the next
                    ' row.
                    If lsvCmd.Items(i).SubItems(0).Text = ":AUT" Then
                        System.Threading.Thread.Sleep(4000)
                    End If

                ElseIf lsvCmd.Items(i).SubItems(2).Text = "System" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    If strCMD = "#DLY" Then
                        System.Threading.Thread.Sleep(1000)
                    End If
                End If

                lsvCmd.Refresh()
                lsvCmd.Items(i).ForeColor = Color.Blue

                ' Every row is followed by a 100 ms pause, so a list of n rows takes at least n ×
                ' 100 ms.
                System.Threading.Thread.Sleep(100)
            Next
            ' With g_bRepeat True the list runs again from the top; the loop ends only when that
            ' flag is False at the end of a pass or an exception occurs.
            If g_bRepeat = True Then GoTo Repeat

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
        Return

    End Sub


    ''' <summary>
    ''' Finds the element whose name equals strCmd and copies the text of its Command, Tip and
    ''' Description children into the labels. An entry with level 1 disables Put and blanks the
    ''' labels, so a group name can never be added to the list. Called from the tree selection and,
    ''' per child, from treeCmd_DoubleClick.
    ''' </summary>
    Private Sub ReadCmd(ByVal strCmd As String)
        Dim reader As XmlTextReader
        Dim iCaption As Integer
        Dim bRead As Boolean


        ' Load the reader with the command file.
        reader = New XmlTextReader(g_DSO.getCmdFile())
        ' With no resolver, external DTDs and entities named in the command file are not fetched.
        reader.XmlResolver = Nothing
        iCaption = 0
        bRead = False
        ' Parse the file and show the selected command.


        While reader.Read()

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    ' Only elements that carry attributes are entries; bRead turns on at the
                    ' matching entry and off at the next entry, so only the chosen entry's
                    ' children are read.
                    If reader.AttributeCount > 0 Then
                        If reader.Name = strCmd Then
                            If (reader.GetAttribute("level") = 1) Then
                                pbPut.Enabled = False
                                lblCmd.Text = ""
                                lblCmdDes.Text = ""
                                lblCmdTip.Text = ""
                                Exit While
                            Else
                                pbPut.Enabled = True
                                bRead = True
                            End If
                        Else
                            bRead = False
                        End If

                    ElseIf bRead Then
                        If bRead Then
                            ' Each child element name picks which label the following text node
                            ' fills; Max and Min are tracked but their text is discarded.
                            If reader.Name = "Command" Then
                                iCaption = 0
                            End If
                            If reader.Name = "Tip" Then
                                iCaption = 1
                            End If
                            If reader.Name = "Description" Then
                                iCaption = 2
                            End If
                            If reader.Name = "Max" Then
                                iCaption = 3
                            End If
                            If reader.Name = "Min" Then
                                iCaption = 4
                            End If
                        End If
                    End If
                ' Command and Tip must come before Description inside an entry, because the loop
                ' ends as soon as the Description text is stored.
                Case XmlNodeType.Text
                    If bRead Then
                        Select Case iCaption
                            Case 0
                                lblCmd.Text = reader.Value

                            Case 1
                                lblCmdTip.Text = reader.Value

                            Case 2
                                lblCmdDes.Text = reader.Value
                                Exit While
                            Case 3
                            Case 4
                            Case Else
                        End Select
                    End If
            End Select

        End While
        ' The reader is closed on every path out of the loop, both at the end of the file and
        ' after Exit While.
        reader.Close()
        reader = Nothing
    End Sub


    Private Sub treeCmd_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCmd.AfterSelect
        ' The node's caption is the XML element name, which ReadCmd matches against.
        ReadCmd(e.Node.Text)
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim strCmd As String
        ' The label command and the text-box argument are joined by one space; an empty text box
        ' leaves a trailing space.
        strCmd = lblCmd.Text & " " & txtCmd.Text
        g_DSO.SendCmd(strCmd, False, False)
    End Sub

    ''' <summary>
    ''' Builds a tree with a fixed root: attributed elements at depth 1 become children of the root,
    ''' and those at depth 2 become children of the most recent depth-1 node, whose position iCnt
    ''' tracks. Deeper elements are ignored.
    ''' </summary>
    Private Sub LoadCmd()
        Dim reader As XmlTextReader
        Dim iCnt, level As Integer


        ' The reader comes ready from g_DSO rather than being opened on the command file here.
        reader = g_DSO.getXmlCmd()

        iCnt = 0
        level = 0
        treeCmd.Nodes.Clear()
        treeCmd.Nodes.Add("DSO Command")


        'Parse the file and add each command to the tree.
        While reader.Read()


            Select Case reader.NodeType
                Case XmlNodeType.Element
                    If reader.AttributeCount > 0 Then
                        level = reader.GetAttribute("level")
                        ' Depth 0 is the document element, so depth 1 is its children. The file
                        ' must list a depth-1 entry before any depth-2 one, or Nodes(iCnt - 1)
                        ' becomes Nodes(-1) and throws.
                        Select Case reader.Depth
                            Case 1
                                treeCmd.Nodes(0).Nodes.Add(reader.Name)
                                iCnt = iCnt + 1
                            Case 2
                                treeCmd.Nodes(0).Nodes(iCnt - 1).Nodes.Add(reader.Name)
                            Case Else

                        End Select
                    End If
                ' All other node types, including text, are skipped; the tree holds element names
                ' only.
                Case XmlNodeType.Attribute
                Case XmlNodeType.Text

                Case XmlNodeType.CDATA
                Case XmlNodeType.EntityReference
                Case XmlNodeType.Entity
                Case XmlNodeType.ProcessingInstruction
                Case XmlNodeType.Comment
                Case XmlNodeType.Document
                Case XmlNodeType.DocumentType
                Case XmlNodeType.DocumentFragment
                Case XmlNodeType.Notation
                Case XmlNodeType.Whitespace
                Case XmlNodeType.SignificantWhitespace
                Case XmlNodeType.EndElement

            End Select

        End While
        reader = Nothing
        treeCmd.Refresh()


    End Sub

    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click

        ' The reply of a single query goes to lblQuery instead of a list row.
        g_DSO.SendCmd(lblCmd.Text, True, lblQuery)
    End Sub

    ''' <summary>
    ''' Appends the command shown in the labels as a new row; an empty lblCmd, e.g. after a level-1
    ''' group was selected, adds nothing. The row index is g_iCmdCnt, so that counter must equal the
    ''' row count before the add.
    ''' </summary>
    Private Sub pbPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPut.Click
        If lblCmd.Text.Length > 0 Then
            lsvCmd.Items.Add(lblCmd.Text)
            lsvCmd.Items(g_iCmdCnt).SubItems.Add("")
            ' Tip NR5 and NR6 give a Set row; NR0, NR4 and any other tip give a Query row.
            If lblCmdTip.Text = "NR0" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            ElseIf lblCmdTip.Text = "NR4" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            ElseIf lblCmdTip.Text = "NR5" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Set")
            ElseIf lblCmdTip.Text = "NR6" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Set")
                If lblCmd.Text = "#DLY" Then
                    ' A newly added #DLY row gets a 1000 ms pause so it can run without editing.
                    lsvCmd.Items(g_iCmdCnt).SubItems(1).Text = "1000"
                End If
            Else
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            End If
            ' The description becomes the fourth column, which pbSaveCmd_Click writes as the last
            ' field.
            lsvCmd.Items(g_iCmdCnt).SubItems.Add(lblCmdDes.Text)
            g_iCmdCnt = g_iCmdCnt + 1
        End If
    End Sub

    ''' <summary>
    ''' Runs the list once on the UI thread, so the form does not respond until every row and pause
    ''' is done. Set rows, including #DLY and :AUT, are all sent as command plus value with no extra
    ''' wait; only System #DLY rows pause.
    ''' </summary>
    Private Sub pbRunCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRunCmd.Click
        Dim i As Integer
        Dim strCMD As String
        If iPortCnt = 0 Then
            MessageBox.Show(g_strMsg(0), g_strMsg(0))
            tabDSO.SelectedTab = pageConnect
            Exit Sub
        End If

        Try
            For i = 0 To g_iCmdCnt - 1
                lsvCmd.Items(i).ForeColor = Color.Black
                If lsvCmd.Items(i).SubItems(2).Text = "Query" Or _
                    lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                    lsvCmd.Items(i).SubItems(1).Text = ""
                End If
            Next


            ' Refreshing after the reset shows the cleared replies and black rows before the first
            ' command is sent.
            lsvCmd.Refresh()
            g_DSO.Port = g_iSelectDSO

            For i = 0 To g_iCmdCnt - 1
                If lsvCmd.Items(i).SubItems(2).Text = "Query" Or _
                   lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    g_DSO.SendCmd(strCMD, True, lsvCmd.Items(i).SubItems(1))
                ElseIf lsvCmd.Items(i).SubItems(2).Text = "Aut" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    g_DSO.SendCmd(strCMD, False, Nothing)
                ElseIf lsvCmd.Items(i).SubItems(2).Text = "Set" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text & " " & lsvCmd.Items(i).SubItems(1).Text
                    g_DSO.SendCmd(strCMD, False, Nothing)
                ElseIf lsvCmd.Items(i).SubItems(2).Text = "System" Then
                    strCMD = lsvCmd.Items(i).SubItems(0).Text
                    If strCMD = "#DLY" Then
                        System.Threading.Thread.Sleep(1000)
                    End If
                End If

                lsvCmd.Refresh()
                lsvCmd.Items(i).ForeColor = Color.Blue

                System.Threading.Thread.Sleep(100)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' On a leaf, adds the command that the tree selection already loaded; on a group, loads each
    ''' child by name and adds it. GetNodeCount(True) counts all descendants but Nodes(i) indexes
    ''' direct children, which agree because the tree has no third level under a group.
    ''' </summary>
    Private Sub treeCmd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeCmd.DoubleClick
        Dim i, iCnt As Integer
        Dim strCmd As String
        Try

            ' The fixed root holds no command and is never added.
            If treeCmd.SelectedNode.Text = "DSO Command" Then Exit Sub
            iCnt = treeCmd.SelectedNode.GetNodeCount(True)
            If iCnt = 0 Then
                pbPut_Click(Nothing, Nothing)
            Else

                For i = 0 To iCnt - 1
                    strCmd = treeCmd.SelectedNode.Nodes(i).Text
                    ' Each child is looked up with ReadCmd first, so pbPut_Click adds that child's
                    ' texts and not the group's.
                    ReadCmd(strCmd)
                    pbPut_Click(Nothing, Nothing)
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub pbClrCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClrCmd.Click
        ' The counter is reset together with the rows, keeping it equal to the row count.
        lsvCmd.Items.Clear()
        g_iCmdCnt = 0

    End Sub

    ''' <summary>
    ''' Writes each row as its four cells joined by "^" and ended by CRLF, e.g. ":ABC", "5", "Set",
    ''' "desc" gives ":ABC^5^Set^desc". Cells 1 to 3 are trimmed but the command cell is not.
    ''' </summary>
    Private Sub pbSaveCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveCmd.Click
        Dim strTemp As String
        Dim i, j As Integer
        Dim writter As StreamWriter
        dlgSave.Filter = "CSV?(*.txt)|*.txt"

        If dlgSave.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' False overwrites an existing file; with ASCII encoding any non-ASCII character is
            ' written as '?'.
            writter = New StreamWriter(dlgSave.FileName, False, System.Text.Encoding.ASCII)
            For i = 0 To g_iCmdCnt - 1
                strTemp = lsvCmd.Items(i).SubItems(0).Text
                For j = 1 To 3
                    strTemp = strTemp & "^" & lsvCmd.Items(i).SubItems(j).Text.Trim
                Next
                strTemp = strTemp & vbCrLf
                writter.Write(strTemp)
            Next
            writter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Unlike ReadCmd, finds the entry by the text of its Command element rather than by element
    ''' name, and reacts to any element, with or without attributes. After the first match bRead
    ''' stays True, so the next Tip and Description texts are taken. If no Command text matches, the
    ''' labels keep their earlier values.
    ''' </summary>
    Private Sub ReadCmd2(ByVal strCmd As String)
        Dim reader As XmlTextReader
        Dim iCaption As Integer
        Dim bRead As Boolean

        ' Load the reader with the command file.
        reader = New XmlTextReader(g_DSO.getCmdFile())
        reader.XmlResolver = Nothing
        iCaption = 0
        bRead = False


        While reader.Read()

            Select Case reader.NodeType

                Case XmlNodeType.Element
                    If reader.Name = "Command" Then
                        iCaption = 0
                    End If
                    If reader.Name = "Tip" Then
                        iCaption = 1
                    End If
                    If reader.Name = "Description" Then
                        iCaption = 2
                    End If
                    If reader.Name = "Max" Then
                        iCaption = 3
                    End If
                    If reader.Name = "Min" Then
                        iCaption = 4
                    End If
                Case XmlNodeType.Text
                    Select Case iCaption
                        Case 0
                            ' The match is exact and case-sensitive.
                            If strCmd = reader.Value Then
                                lblCmd.Text = reader.Value
                                bRead = True
                            End If
                        Case 1

                            If bRead Then
                                lblCmdTip.Text = reader.Value
                            End If

                        Case 2

                            If bRead Then
                                lblCmdDes.Text = reader.Value

                                ' Stopping here keeps later entries from overwriting the matched
                                ' texts.
                                Exit While
                            End If

                        Case 3
                        Case 4
                        Case Else
                    End Select


            End Select

        End While
        ' Closed on both ways out of the loop, the end of the file and Exit While.
        reader.Close()
        reader = Nothing
    End Sub


    Private Sub lsvCmd_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lsvCmd.ItemSelectionChanged
        ' Selecting a row reloads its tip and description, which lsvCmd_DoubleClick then relies
        ' on.
        ReadCmd2(e.Item.Text)
    End Sub

    Private Sub lsvCmd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvCmd.SelectedIndexChanged
        Try
            ' g_iSelectItem records the row Up and Down move; with no focused item FocusedItem is
            ' Nothing and the exception is ignored.
            If lsvCmd.FocusedItem.Index >= 0 Then
                g_iSelectItem = lsvCmd.FocusedItem.Index
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lblGW_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblGW.LinkClicked
        ' The link data is handed to the shell, which opens it with its registered handler.
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        lblGW.LinkVisited = True
    End Sub

    ''' <summary>
    ''' Switches a row between Query and Set. A Query row becomes Set with a typed value unless its
    ''' tip is NR4. For a Set row, NR6 asks for a new value, NR5 stays as it is, and any other tip
    ''' turns it back into Query with no value. The Set branch uses the tip already loaded when the
    ''' row was selected.
    ''' </summary>
    Private Sub lsvCmd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.DoubleClick
        Dim strTip, strCmd As String

        strTip = lsvCmd.FocusedItem.SubItems(2).Text
        strCmd = lsvCmd.FocusedItem.SubItems(0).Text
        If strTip = "Query" Then
            ReadCmd2(strCmd)
            If lblCmdTip.Text <> "NR4" Then
                ' InputBox returns an empty string on Cancel, so cancelling still converts the
                ' row, with an empty value.
                lsvCmd.FocusedItem.SubItems(1).Text = InputBox("Set Value", "")
                lsvCmd.FocusedItem.SubItems(2).Text = "Set"
            End If
        ElseIf strTip = "Set" Then
            If lblCmdTip.Text = "NR6" Then
                lsvCmd.FocusedItem.SubItems(1).Text = InputBox("Set Value", "")
                lsvCmd.FocusedItem.SubItems(2).Text = "Set"
            ElseIf lblCmdTip.Text = "NR5" Then

            Else
                lsvCmd.FocusedItem.SubItems(2).Text = "Query"
                lsvCmd.FocusedItem.SubItems(1).Text = ""
            End If
        End If
    End Sub

    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click
        Try
            ' The counter drops only after RemoveAt succeeds; with no focused item the exception
            ' message is shown and the count stays unchanged.
            If g_iCmdCnt > 0 Then
                lsvCmd.Items.RemoveAt(lsvCmd.FocusedItem.Index)
                g_iCmdCnt = g_iCmdCnt - 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub pbUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbUp.Click
        If g_iSelectItem > 0 Then
            Dim lvOne As New ListViewItem
            ' The row itself is removed and inserted again, because a ListViewItem can belong to
            ' only one list position (a clone's cells are drawn empty under Mono). RemoveAt raises
            ' lsvCmd_SelectedIndexChanged, which may change g_iSelectItem, so the row is kept in i;
            ' g_iSelectItem then follows the moved row, so repeated clicks keep moving the same row.
            Dim i As Integer = g_iSelectItem
            lvOne = lsvCmd.Items(i)
            lsvCmd.Items.RemoveAt(i)
            lsvCmd.Items.Insert(i - 1, lvOne)
            g_iSelectItem = i - 1
            lvOne = Nothing
        End If
    End Sub

    Private Sub pbDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDown.Click
        ' The last row cannot move down; the bound comes from g_iCmdCnt, and the same
        ' remove-and-insert approach as pbUp_Click is used.
        If g_iSelectItem < g_iCmdCnt - 1 Then
            Dim lvOne As New ListViewItem
            Dim i As Integer = g_iSelectItem
            lvOne = lsvCmd.Items(i)
            lsvCmd.Items.RemoveAt(i)
            lsvCmd.Items.Insert(i + 1, lvOne)
            g_iSelectItem = i + 1
            lvOne = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Remove, Up and Down are enabled only while the list, or one of them, has focus: focus that
    ''' moves from the list to one of them keeps them enabled, so that button's click lands.
    ''' </summary>
    Private Sub lsvCmd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.LostFocus
        If ActiveControl Is pbRemove Or ActiveControl Is pbUp Or ActiveControl Is pbDown Then Exit Sub
        pbRemove.Enabled = False
        pbUp.Enabled = False
        pbDown.Enabled = False
    End Sub

    Private Sub lsvCmd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.GotFocus
        ' Getting focus always re-enables the three buttons that lsvCmd_LostFocus may have
        ' disabled.
        pbRemove.Enabled = True
        pbUp.Enabled = True
        pbDown.Enabled = True
    End Sub

    Private Sub miRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRead.Click
        ' Each menu item forwards its own sender and arguments to the matching button handler, so
        ' menu and button act the same.
        pbRead_Click(sender, e)
    End Sub

    Private Sub miStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStop.Click
        pbStopRead_Click(sender, e)
    End Sub

    Private Sub miRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRec.Click
        pbRec_Click(sender, e)
    End Sub

    Private Sub miRecStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRecStop.Click
        pbRecStop_Click(sender, e)
    End Sub

    Private Sub miSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSave.Click
        pbSave_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Starts the worker for the current work item on a new thread stored in the shared ReadThread,
    ''' which pbRead_Click joins and pbClose_Click aborts. bRead is set only for the image and
    ''' long-memory reads, and pbClose_Click tests it.
    ''' </summary>
    Private Sub ReadDSO()
        If iPortCnt = 0 Then
            MessageBox.Show(g_strMsg(0), g_strMsg(0))
            tabDSO.SelectedTab = pageConnect
            Exit Sub
        End If

        Try
            Select Case g_iWorkItem
                Case WorkItem.g_ReadImg
                    ReadThread = New Thread(AddressOf Me.ReadImg) ' Get a thread object
                    bRead = True
                Case WorkItem.g_ReadData
                    ReadThread = New Thread(AddressOf Me.ReadCHData) ' Get a thread object
                Case WorkItem.g_Command
                    ReadThread = New Thread(AddressOf Me.SendCmd) ' Get a thread object
                Case WorkItem.g_LongMemory
                    ReadThread = New Thread(AddressOf Me.ReadLongData) ' Get a thread object
                    bRead = True
            End Select
            ' If g_iWorkItem matches no case, ReadThread keeps its earlier value, and Start throws
            ' for an already started or missing thread; the Catch below reports it.
            ReadThread.Start()
        Catch ex As Exception
            ' The exception source is the message text and its message is the caption.
            MessageBox.Show(ex.Source.ToString, ex.Message, MessageBoxButtons.OK)
        Finally

        End Try

    End Sub

    Private Sub pbRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRead.Click
        Dim i As Integer
        Try
            Select Case g_iWorkItem
                Case WorkItem.g_ReadImg
                    bWorking = True
                    Call AddMsg(1)
                    ReadDSO()
                    pbRead.Enabled = False
                Case WorkItem.g_ReadData

                    ' In HideMode the channel read is refused without a message.
                    If g_DSOMode = Mode.HideMode Then Exit Sub
                    pBarCH1.Value = 0
                    pBarCH2.Value = 0
                    pBarCH3.Value = 0
                    pBarCH4.Value = 0
                    waveDSO.YAxes(0).Visible = False

                    ' Ten plot slots minus one per checked channel give the room left, e.g. two
                    ' channels checked leaves 8, and g_iDataCnt above 8 is refused with
                    ' g_strMsg(4).
                    i = 10

                    If cbCH1.Checked = True Then i = i - 1
                    If cbCH2.Checked = True Then i = i - 1
                    If cbCH3.Checked = True Then i = i - 1
                    If cbCH4.Checked = True Then i = i - 1

                    If g_iDataCnt > i Then
                        MessageBox.Show(g_strMsg(4))
                        Exit Sub
                    End If
                    ' Channels are read in order 1 to 4, and g_strReadCH names the channel before
                    ' each ReadData call.
                    If cbCH1.Checked = True Then
                        g_strReadCH = "1"
                        ReadData()
                        ReadThread.Join()
                        ' If the channel 1 read leaves g_bReadOK False, no other channel is read and
                        ' the Y axis is not redrawn.
                        If g_bReadOK = False Then
                            Exit Sub
                        End If
                    End If

                    If cbCH2.Checked = True Then
                        g_strReadCH = "2"
                        ReadData()
                    End If

                    If cbCH3.Checked = True Then
                        g_strReadCH = "3"
                        ReadData()
                        ReadThread.Join()
                    End If

                    If cbCH4.Checked = True Then
                        g_strReadCH = "4"
                        ReadData()
                        ReadThread.Join()
                    End If
                    ' The Y axis, hidden before the reads, is redrawn once after every checked
                    ' channel is read.
                    DrawYAxis()

                Case WorkItem.g_Command
                    ' SendCmd runs on its own thread, so IsDSO3K and the Save button run while the
                    ' commands may still be sending.
                    ReadDSO()
                    g_DSO.IsDSO3K()
                    pbSave.Enabled = True
                Case WorkItem.g_LongMemory
                    ' The old long-memory data is cleared and the controls stay disabled while the
                    ' new read runs.
                    DeleteLongMemory()
                    cbLMCH1.Enabled = False
                    cbLMCH2.Enabled = False
                    pbRead.Enabled = False
                    pbSave.Enabled = False
                    pbDelete.Enabled = False
                    ReadDSO()
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub


    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        ' Threads are stopped only while a read is flagged; the flags are cleared first, then both
        ' threads are aborted.
        If bRead = True Then
            bRead = False
            bWorking = False
            bConnect = False
            If WaitThread Is Nothing Then
            ElseIf WaitThread.IsAlive Then
                WaitThread.Abort()
            End If
            If ReadThread.IsAlive Then
                ReadThread.Abort()
            End If
            ' Join waits for the aborted read to unwind, so the temporary recording file is no
            ' longer in use when it is deleted.
            ReadThread.Join()
            If bRec = True Then
                File.Delete(strTmpFile)
            End If
        End If
        If g_DSO Is Nothing Then

        End If
        ' The application exits whether or not a read was running.
        Application.Exit()

    End Sub

    Private Sub pbStopRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbStopRead.Click
        Try


            ' With no image read in progress the button does nothing; every other work item always
            ' goes through the reset below.
            If bWorking = False And g_iWorkItem = WorkItem.g_ReadImg Then
                Exit Sub
            Else
                If bWorking Then
                    bRead = False
                End If

                bConnect = False
                bWorking = False

                If bConnect Then
                    ReadThread.Join()
                End If

                Select Case g_iWorkItem
                    Case WorkItem.g_ReadImg
                        ' Stopping an image read also resets the stored data count.
                        g_iDataCnt = 0
                        Call AddMsg(5)
                        pbRead.Enabled = True
                    Case WorkItem.g_ReadData
                        ' A stopped channel read re-enables reading and saving and redraws the
                        ' display for the g_iDataCnt sets already held.
                        EnableReadData()

                        pbSave.Enabled = True
                        pbRead.Enabled = True
                        pbStopRead.Enabled = False
                        lblLeft.Visible = True
                        lblRight.Visible = True

                        UpdateDataDisplay(g_iDataCnt)

                    Case Else
                End Select
                ' Every stop that gets this far returns the form to IdleMode and the standard
                ' status text.
                g_DSOMode = Mode.IdleMode
                lblMsg.Text = g_strMsg(0)
            End If

        Catch ex As Exception
            lblMsg.Text = ex.Message
        Finally

        End Try

    End Sub

    Private Sub pbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDelete.Click
        ' Delete acts on the current work item: selected plot, the whole command list with its
        ' data count, or long-memory data. For an image read it does nothing.
        Select Case g_iWorkItem
            Case WorkItem.g_ReadData
                DeleteSelectPlot()
            Case WorkItem.g_Command
                g_iDataCnt = 0
                pbClrCmd_Click(Nothing, Nothing)
            Case WorkItem.g_LongMemory
                DeleteLongMemory()
        End Select
    End Sub

End Class


End Namespace
