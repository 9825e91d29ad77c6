Imports System.Windows.Forms

''' <summary>
''' The Command tab against the stand-in: the command tree from the model's command file and the
''' command list (edit, run, repeat, save and load).
''' </summary>
Public Class CommandTabTests

    ''' <summary>Runs body with the Command tab open, as a click on the tab opens it.</summary>
    Shared Sub OnTab(ByVal family As String, ByVal body As Action(Of AppUnderTest))
        ' The body runs on the STA thread that Run starts, with the main window already shown, and
        ' any failure inside it is rethrown on the test's own thread once that thread ends.
        AppUnderTest.Run(family,
            Sub(app)
                ' Assigning SelectedTab raises the TabControl's selection-change events, as a
                ' click on the tab would, so the page's handlers run before body sees it.
                CType(app.Item("tabDSO"), TabControl).SelectedTab = CType(app.Item("pageCommand"), TabPage)
                body(app)
            End Sub)
    End Sub

    ''' <summary>Chooses the tree node of that element name, as a click on it does.</summary>
    Shared Sub Choose(ByVal app As AppUnderTest, ByVal name As String)
        Dim tree = CType(app.Item("treeCmd"), TreeView)
        ' Only two levels under the root are searched: each group is followed by its own children,
        ' so the name can match a group such as "Acquire" or a command such as "MOD"; the first
        ' match in that order wins, and First throws if no node has that text.
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(g) {g}.Concat(g.Nodes.Cast(Of TreeNode))).First(Function(n) n.Text = name)
    End Sub

    ''' <summary>Puts each named command into the list with pbPut.</summary>
    Shared Sub Put(ByVal app As AppUnderTest, ByVal ParamArray names() As String)
        ' A name given twice puts the command in twice; the Read test relies on this to get two
        ' rows of the same command.
        For Each n In names
            Choose(app, n)
            app.Click("pbPut")
        Next
    End Sub

    ''' <summary>Selects row i of the list alone, as a click on it does.</summary>
    Shared Sub Pick(ByVal app As AppUnderTest, ByVal i As Integer)
        Dim lsv = CType(app.Item("lsvCmd"), ListView)
        ' Clearing first leaves row i as the only selected row, so handlers that read
        ' SelectedItems see just that row.
        lsv.SelectedItems.Clear()
        lsv.Items(i).Focused = True
        lsv.Items(i).Selected = True
    End Sub

    ''' <summary>The list's rows, each as its cells joined by "|".</summary>
    Shared Function Rows(ByVal app As AppUnderTest) As String()
        ' The first cell is the row's own text, so a row reads as command, reply, mode and
        ' description, for example ":ACQ:MOD||Query|Acquisition mode" before any reply has come
        ' back.
        Return CType(app.Item("lsvCmd"), ListView).Items.Cast(Of ListViewItem).Select(
            Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Item checks for a property of that name first and then for a field, so a control field is
    ''' found either way.
    ''' </summary>
    Shared Function Text(ByVal app As AppUnderTest, ByVal name As String) As String
        Return CType(app.Item(name), Control).Text
    End Function

    <Fact>
    Public Sub OpeningTheTabBuildsTheTreeFromTheModelsCommandFile()
        OnTab("1k",
            Sub(app)
                Dim tree = CType(app.Item("treeCmd"), TreeView)
                ' The tree is compared one group at a time: each child element of the file's root
                ' gives "group:cmd1,cmd2,…", and this must match the tree's groups and their
                ' children in both names and order.
                Dim file = XDocument.Load("FWCMD-1K.xml").Root.Elements()
                Assert.Equal(file.Select(Function(g) g.Name.LocalName & ":" & String.Join(",", g.Elements().Select(Function(c) c.Name.LocalName))),
                             tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(g) g.Text & ":" & String.Join(",", g.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text))))
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingACommandShowsItsDetailsAndAGroupCannotBeAdded()
        OnTab("2k",
            Sub(app)
                Choose(app, "MOD")
                Assert.Equal({":ACQ:MOD", "NR1", "Acquisition mode"}, {Text(app, "lblCmd"), Text(app, "lblCmdTip"), Text(app, "lblCmdDes")})
                Assert.True(CType(app.Item("pbPut"), Button).Enabled)
                ' Choosing a group node rather than a command clears the command label and
                ' disables pbPut.
                Choose(app, "Acquire")
                Assert.Equal("", Text(app, "lblCmd"))
                Assert.False(CType(app.Item("pbPut"), Button).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub PutAndDoubleClickInTheTreeAddCommandsToTheList()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD")
                ' Double-clicking a group adds all of its commands at once: the three :TIM rows
                ' come from Timebase, then DELAY adds "#DLY" with a preset 1000 and mode Set.
                Choose(app, "Timebase")
                app.Raise("treeCmd", "DoubleClick", EventArgs.Empty)
                Choose(app, "DELAY")
                app.Raise("treeCmd", "DoubleClick", EventArgs.Empty)
                Assert.Equal({":ACQ:MOD||Query|Acquisition mode", ":TIM:SCAL||Query|Horizontal scale in s/div", ":TIM:DEL||Query|Horizontal delay in s",
                              ":TIM:SWE||Query|Horizontal mode", "#DLY|1000|Set|Wait, value in ms"}, Rows(app))
            End Sub)
    End Sub

    <Fact>
    Public Sub RowsAreRemovedMovedUpAndDownAndCleared()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD", "AVER", "LENG")
                ' The Focus calls in press only take effect once the window holds input focus, so
                ' it has to be activated first.
                app.Activate()
                Dim lsv = CType(app.Item("lsvCmd"), ListView)
                ' As the mouse does: a click on row i gives the list focus, then focus moves to
                ' the button and the button is clicked.
                Dim press = Sub(i As Integer, name As String)
                                lsv.Focus()
                                Pick(app, i)
                                CType(app.Item(name), Button).Focus()
                                CType(app.Item(name), Button).PerformClick()
                            End Sub
                press(2, "pbUp")
                Assert.Equal({":ACQ:MOD", ":ACQ:LENG", ":ACQ:AVER"}, Rows(app).Select(Function(r) r.Split("|"c)(0)))
                ' The moved row's cells are laid out on its own line, so Mono draws them.
                Assert.Equal(lsv.Items(1).GetBounds(ItemBoundsPortion.Entire).Y, lsv.Items(1).SubItems(2).Bounds.Y)
                ' No new row is picked here; this relies on the moved row staying selected at
                ' index 1, so one more pbUp brings LENG to the top.
                CType(app.Item("pbUp"), Button).PerformClick()
                Assert.Equal({":ACQ:LENG", ":ACQ:MOD", ":ACQ:AVER"}, Rows(app).Select(Function(r) r.Split("|"c)(0)))
                ' Row 1 is now MOD, and pbDown moves it below AVER.
                press(1, "pbDown")
                Assert.Equal({":ACQ:LENG", ":ACQ:AVER", ":ACQ:MOD"}, Rows(app).Select(Function(r) r.Split("|"c)(0)))
                press(0, "pbRemove")
                Assert.Equal({":ACQ:AVER", ":ACQ:MOD"}, Rows(app).Select(Function(r) r.Split("|"c)(0)))
                ' pbDelete empties the whole list without any row being picked.
                app.Click("pbDelete")
                Assert.Empty(Rows(app))
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectingOrDoubleClickingARowShowsItsCommand()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD", "LENG")
                Pick(app, 0)
                Assert.Equal({":ACQ:MOD", "Acquisition mode"}, {Text(app, "lblCmd"), Text(app, "lblCmdDes")})
                ' Choosing AVER changes the labels first, so the check that follows shows that the
                ' row's double-click put MOD's details back.
                Choose(app, "AVER")
                ' The answer is armed before the double-click because the input box it opens is
                ' modal and blocks until the timer answers it with "1"; row 0 then holds value 1
                ' in Set mode.
                app.AnswerText("1")
                app.Raise("lsvCmd", "DoubleClick", EventArgs.Empty)
                Assert.Equal({":ACQ:MOD", "Acquisition mode"}, {Text(app, "lblCmd"), Text(app, "lblCmdDes")})
                Assert.Equal(":ACQ:MOD|1|Set|Acquisition mode", Rows(app)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadFillsRepliesAndSendsSettings()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD", "MOD")
                Pick(app, 0)
                ' Row 0 becomes a Set with value 2, while row 1 stays a Query and receives
                ' "Average" once the Set has run before it.
                app.AnswerText("2")
                app.Raise("lsvCmd", "DoubleClick", EventArgs.Empty)
                app.Click("pbRead")
                ' Read runs the list on ReadThread, so the rows are only checked after that thread
                ' has finished.
                app.WaitFor(Function() Not CType(app.Item("ReadThread"), Threading.Thread).IsAlive)
                Assert.Equal({":ACQ:MOD|2|Set|Acquisition mode", ":ACQ:MOD|Average|Query|Acquisition mode"}, Rows(app))
            End Sub)
    End Sub

    <Fact>
    Public Sub RepeatRunsTheListAgainUntilTurnedOff()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD")
                ' The sub-item is held directly, so each wait can watch its text while the list is
                ' run again.
                Dim reply = CType(app.Item("lsvCmd"), ListView).Items(0).SubItems(1)
                app.Raise("lblCmdTip", "DoubleClick", EventArgs.Empty)
                app.Click("pbRead")
                app.WaitFor(Function() reply.Text = "Sample")
                ' Blanking the reply and seeing "Sample" come back proves that another pass ran
                ' after the first one.
                reply.Text = ""
                app.WaitFor(Function() reply.Text = "Sample")
                app.Raise("lblCmdTip", "DoubleClick", EventArgs.Empty)
                app.WaitFor(Function() Not CType(app.Item("ReadThread"), Threading.Thread).IsAlive)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheListIsSavedToATextFileAndLoadedBack()
        OnTab("2k",
            Sub(app)
                Put(app, "MOD", "DELAY")
                ' Save is enabled once Read has run the list.
                app.Click("pbRead")
                app.WaitFor(Function() Not CType(app.Item("ReadThread"), Threading.Thread).IsAlive)
                Dim list = Path.GetFullPath("list.txt")
                ' The full path is typed into the file dialog's name box; the answer is armed
                ' before the click because the dialog is modal.
                app.AnswerText(list)
                app.Click("pbSave")
                ' Each row is saved as its four cells joined by "^", and a CRLF follows every row,
                ' including the last.
                Assert.Equal(":ACQ:MOD^Sample^Query^Acquisition mode" & vbCrLf & "#DLY^1000^Set^Wait, value in ms" & vbCrLf, File.ReadAllText(list))
                Dim before = Rows(app)
                app.Click("pbDelete")
                app.AnswerText(list)
                ' Loading the saved file into the emptied list brings back exactly the rows that
                ' were there before.
                app.Click("pbLoadCmd")
                Assert.Equal(before, Rows(app))
            End Sub)
    End Sub

End Class
