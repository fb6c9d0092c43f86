Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The Command tab (tree of the family's command file, the command list, running, saving and
''' loading it) and the driver's command set as a COM client uses it.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' Entering the tab builds the tree from the family's command file (groups and their
    ''' commands); a selected command shows its command, tip and description, a group none.
    ''' </summary>
    <Theory>
    <InlineData("1k", "FWCMD-1KA-U.xml")>
    <InlineData("3k", "FWCMD-3K.xml")>
    Public Sub EnteringTheTabBuildsTheFamilysTreeAndSelectingShowsTheCommand(personality As String, file As String)
        Using h As FormHost = Host(personality)
            Assert.Equal(file, Path.GetFileName(h.Form.g_DSO.getCmdFile()))
            Dim doc As New XmlDocument
            doc.Load(h.Form.g_DSO.getCmdFile())
            Dim inFile As String() = doc.DocumentElement.ChildNodes.OfType(Of XmlElement)().Select(Function(g) g.Name & ":" & String.Join(",", g.ChildNodes.OfType(Of XmlElement)().Select(Function(c) c.Name))).ToArray()
            Dim tree As String() = h.Ui(Function() h.Form.treeCmd.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(g) g.Text & ":" & String.Join(",", g.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text))).ToArray())
            Assert.Equal(inFile, tree)
            Assert.Contains("Timebase:SCALE,DELAY,SWE,WIND_SCALE,WIND_DEL", tree)
            Assert.Equal(personality = "3k", tree.Any(Function(g) g.StartsWith("CH4:")))
            SelectNode(h, "SCALE")
            Assert.Equal({":TIM:SCAL", "NR3", "Horizontal scale (s/div)", "True"}, Labels(h))
            SelectNode(h, "Trigger")
            Assert.Equal({"", "", "", "False"}, Labels(h))
            LeaveList(h)
        End Using
    End Sub

    ''' <summary>
    ''' Put adds the selected command (NR5/NR6 tips as Set rows, #DLY with 1000 ms); a double
    ''' click on the tree adds a command or every command of a group.
    ''' </summary>
    <Fact>
    Public Sub PutAndDoubleClickOnTheTreeAddCommandsAndGroups()
        Using h As FormHost = Host("1k")
            Put(h, "SCALE", "WAIT", "RUN")
            SelectNode(h, "CH2")
            h.Ui(Sub() DoubleClick(h.Form.treeCmd))
            SelectNode(h, "FREQ")
            h.Ui(Sub() DoubleClick(h.Form.treeCmd))
            Assert.Equal({":TIM:SCAL||Query", "#DLY|1000|Set", ":RUN||Set", ":CHAN2:DISP||Query", ":CHAN2:COUP||Query",
                          ":CHAN2:SCAL||Query", ":CHAN2:OFFS||Query", ":CHAN2:PROB:RAT||Query", ":MEAS:FREQ||Query"}, Rows(h))
            Assert.Equal("Horizontal scale (s/div)", h.Ui(Function() h.Form.lsvCmd.Items(0).SubItems(3).Text))
            LeaveList(h)
        End Using
    End Sub

    ''' <summary>
    ''' A double click on a row: a Query row becomes Set with the value typed (not an NR4 one), a
    ''' #DLY row takes a new value, an NR5 row stays Set, and a Set row goes back to Query.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOnARowSwitchesItBetweenQueryAndSet()
        Using h As FormHost = Host("3k")
            Put(h, "CH1_SCALE", "WAIT", "RUN", "FREQ")
            DoubleClickRow(h, 0, "0.2")
            DoubleClickRow(h, 1, "250")
            DoubleClickRow(h, 2, Nothing)
            DoubleClickRow(h, 3, Nothing)
            Assert.Equal({":CHAN1:SCAL|0.2|Set", "#DLY|250|Set", ":RUN||Set", ":MEAS:FREQ||Query"}, Rows(h))
            DoubleClickRow(h, 0, Nothing)
            Assert.Equal(":CHAN1:SCAL||Query", Rows(h)(0))
            LeaveList(h)
        End Using
    End Sub

    ''' <summary>
    ''' Remove, Up and Down clicked with the mouse (which takes the focus from the list first):
    ''' the last row moves up one place at a time, row 0 moves down, a row is removed, and a later
    ''' Put still appends.
    ''' </summary>
    <Fact>
    Public Sub RemoveUpAndDownChangeTheList()
        Using h As FormHost = Host("1k")
            SelectNode(h, "Timebase")
            h.Ui(Sub() DoubleClick(h.Form.treeCmd))
            SelectRow(h, 4)
            ClickWithFocus(h, h.Form.pbUp)
            Assert.Equal({":TIM:SCAL", ":TIM:DEL", ":TIM:SWE", ":TIM:WIND:DEL", ":TIM:WIND:SCAL"}, Commands(h))
            ClickWithFocus(h, h.Form.pbUp)
            Assert.Equal({":TIM:SCAL", ":TIM:DEL", ":TIM:WIND:DEL", ":TIM:SWE", ":TIM:WIND:SCAL"}, Commands(h))
            SelectRow(h, 1)
            SelectRow(h, 0)
            ClickWithFocus(h, h.Form.pbDown)
            Assert.Equal({":TIM:DEL", ":TIM:SCAL", ":TIM:WIND:DEL", ":TIM:SWE", ":TIM:WIND:SCAL"}, Commands(h))
            SelectRow(h, 2)
            ClickWithFocus(h, h.Form.pbRemove)
            Put(h, "SWE")
            Assert.Equal({":TIM:DEL", ":TIM:SCAL", ":TIM:SWE", ":TIM:WIND:SCAL", ":TIM:SWE"}, Commands(h))
            LeaveList(h)
        End Using
    End Sub

    ''' <summary>
    ''' Read runs the list on its worker: Query rows get the scope's reply (a number with Status
    ''' values as its word), Set rows set the scope, #DLY waits without being sent.
    ''' </summary>
    <Fact>
    Public Sub ReadRunsTheListAgainstTheScope()
        Using h As FormHost = Host("3k")
            h.Scope.SetState(":TIM:SWE", "3")
            Put(h, "SWE", "SCALE", "WAIT", "SCALE", "CH2_PROBE", "TRIG_SOUR")
            DoubleClickRow(h, 1, "2.000E-03")
            h.Scope.ClearReceived()
            Dim t0 As Date = Now
            h.Click(h.Form.pbRead)
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.lsvCmd.Items(5).ForeColor = Color.Blue))
            Assert.True((Now - t0).TotalMilliseconds >= 1000)
            Assert.Equal({":TIM:SWE|Roll|Query", ":TIM:SCAL|2.000E-03|Set", "#DLY|1000|Set", ":TIM:SCAL|2.000E-03|Query",
                          ":CHAN2:PROB|1X|Query", ":TRIG:SOUR|CH1|Query"}, Rows(h))
            Assert.Equal({":TIM:SWE?", ":TIM:SCAL 2.000E-03", ":TIM:SCAL?", ":CHAN2:PROB?", ":TRIG:SOUR?"}, h.Scope.Received)
            Assert.True(h.Ui(Function() h.Form.pbSave.Enabled))
            LeaveList(h)
        End Using
    End Sub

    ''' <summary>
    ''' Save writes the list as cmd^value^type^description lines, Delete clears it and Load
    ''' appends the saved rows again.
    ''' </summary>
    <Fact>
    Public Sub SaveDeleteAndLoadTheList()
        Dim file As String = Path.Combine(Path.GetTempPath(), "cmdlist-" & Guid.NewGuid().ToString("N") & ".txt")
        Using h As FormHost = Host("1k")
            Put(h, "SCALE", "SWE", "WAIT")
            h.Click(h.Form.pbRead)
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.lsvCmd.Items(2).ForeColor = Color.Blue))
            Dim saved As String() = Rows(h)
            h.ClickAsync(h.Form.pbSave)
            h.AcceptFileDialog(file)
            Dim text As String = ":TIM:SCAL^5.000E-04^Query^Horizontal scale (s/div)" & vbCrLf & ":TIM:SWE^Main^Query^Horizontal mode" & vbCrLf &
                                 "#DLY^1000^Set^Script delay (ms), not sent to the scope" & vbCrLf
            FormHost.WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllText(file) = text)
            h.Click(h.Form.pbDelete)
            Assert.Empty(Rows(h))
            h.ClickAsync(h.Form.pbLoadCmd)
            h.AcceptFileDialog(file)
            FormHost.WaitFor(Function() Rows(h).Length = 3)
            Assert.Equal(saved, Rows(h))
            Put(h, "DELAY")
            Assert.Equal(":TIM:DEL||Query", Rows(h)(3))
            LeaveList(h)
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' A COM client's named property: the first use identifies the scope and loads its command
    ''' file; the set reaches the scope and the get reads it back through CTimeBase, also when
    ''' the scope answers only after the driver's wait for a byte has run out.
    ''' </summary>
    <Fact>
    Public Sub NamedPropertySetAndGetReachTheScope()
        FormHost.RunFromProgramFolder()
        Using sim As ScopeSim.Scope = FormHost.StartScope("1k")
            Dim dso As New DSODriver.CDSO
            dso.Port = 3
            dso.timebase.scale = "2.000E-03"
            FormHost.WaitFor(Function() sim.GetState(":TIM:SCAL") = "2.000E-03", 5)
            Assert.Equal("GDS1072B", dso.modelname)
            sim.SetState(":TIM:SCAL", "5.000E-03")
            Assert.Equal("5.000E-03", dso.timebase.scale)
            sim.ReplyDelayMs = 3000
            Assert.Equal("5.000E-03", dso.timebase.scale)
            dso.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A numeric reply of a command with Status values becomes its word; other values and
    ''' commands without Status values keep the reply.
    ''' </summary>
    <Fact>
    Public Sub ParseCmdStatusMapsANumericReplyToItsStatusWord()
        FormHost.RunFromProgramFolder()
        Dim dso As New DSODriver.CDSO
        dso.DSOInfo("CYDAREL,GDS3714,EF300001,V1.05")
        Assert.Equal("Roll", dso.ParseCmdStatus(":TIM:SWE", "3"))
        Assert.Equal("10X", dso.ParseCmdStatus(":CHAN4:PROB", "1"))
        Assert.Equal("7", dso.ParseCmdStatus(":TIM:SWE", "7"))
        Assert.Equal("1", dso.ParseCmdStatus(":TIM:SCAL", "1"))
    End Sub

    ''' <summary>
    ''' The library's example program against the stand-in: identifies the scope, sets the time
    ''' base, reads a measurement, and saves channel 1's trace and the screen.
    ''' </summary>
    <Fact>
    Public Sub TheExampleProgramUsesTheLibraryAgainstTheScope()
        FormHost.RunFromProgramFolder()
        Using sim As ScopeSim.Scope = FormHost.StartScope("1k")
            Assert.Equal(0, DSODriverExample.Program.Main({"3"}))
            Assert.Equal("1.000E-03", sim.GetState(":TIM:SCAL"))
        End Using
        Dim csv As String() = File.ReadAllLines("ch1.csv")
        Assert.Equal({"Memory Length,4000", "Trigger Level,0.000E+00", "Source,CH1"}, csv.Take(3).ToArray())
        Assert.Contains("Horizontal Mode,Main", csv)
        Assert.Contains("Firmware,V1.05", csv)
        Assert.Equal(14 + 4000, csv.Length)
        Assert.True(New DSODriver.CWaveform().SaveToFile("ch1.csv"))
        Using bmp As New Bitmap("screen.bmp")
            Assert.Equal(New Size(320, 240), bmp.Size)
        End Using
        File.Delete("ch1.csv")
        File.Delete("screen.bmp")
    End Sub

    Private Shared Function Host(ByVal personality As String) As FormHost
        Return FormHost.OnTab(personality, 3)
    End Function

    Private Shared Sub SelectNode(ByVal h As FormHost, ByVal name As String)
        h.Ui(Sub() h.Form.treeCmd.SelectedNode = Find(h.Form.treeCmd.Nodes, name))
    End Sub

    Private Shared Function Find(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = name Then Return n
            Dim c As TreeNode = Find(n.Nodes, name)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    Private Shared Sub Put(ByVal h As FormHost, ByVal ParamArray names As String())
        For Each name As String In names
            SelectNode(h, name)
            h.Click(h.Form.pbPut)
        Next
    End Sub

    Private Shared Function Labels(ByVal h As FormHost) As String()
        Return h.Ui(Function() {h.Form.lblCmd.Text, h.Form.lblCmdTip.Text, h.Form.lblCmdDes.Text, h.Form.pbPut.Enabled.ToString()})
    End Function

    Private Shared Function Rows(ByVal h As FormHost) As String()
        Return h.Ui(Function() h.Form.lsvCmd.Items.Cast(Of ListViewItem)().Select(Function(r) r.SubItems(0).Text & "|" & r.SubItems(1).Text & "|" & r.SubItems(2).Text).ToArray())
    End Function

    Private Shared Function Commands(ByVal h As FormHost) As String()
        Return Rows(h).Select(Function(r) r.Split("|"c)(0)).ToArray()
    End Function

    ' Raises the DoubleClick of a control as a double click of the mouse does.
    Private Shared Sub DoubleClick(ByVal c As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' A mouse click on row i: the list takes the focus and the row becomes focused and selected.
    Private Shared Sub SelectRow(ByVal h As FormHost, ByVal i As Integer)
        h.Ui(Sub()
                 h.Form.lsvCmd.Focus()
                 h.Form.lsvCmd.Items(i).Focused = True
                 h.Form.lsvCmd.Items(i).Selected = True
             End Sub)
    End Sub

    ' Before the window closes the focus goes to the tree: under Mono a focused image button (or
    ' the list, which then disables Remove, Up and Down) is repainted while the form is disposed,
    ' after its image lists are gone, and that throws.
    Private Shared Sub LeaveList(ByVal h As FormHost)
        h.Ui(Sub() h.Form.treeCmd.Focus())
    End Sub

    ' A mouse click on a button, which takes the focus before it is clicked.
    Private Shared Sub ClickWithFocus(ByVal h As FormHost, ByVal b As Button)
        h.Ui(Sub() b.Focus())
        h.Click(b)
    End Sub

    ' Double-clicks row i and types value into the "Set Value" box; with Nothing no box may open.
    Private Shared Sub DoubleClickRow(ByVal h As FormHost, ByVal i As Integer, ByVal value As String)
        SelectRow(h, i)
        h.Form.BeginInvoke(New Action(Sub() DoubleClick(h.Form.lsvCmd)))
        Dim box As Form = Nothing
        Dim findBox As Func(Of Boolean) = Function()
                                              box = h.Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType() Is GetType(Form)))
                                              Return box IsNot Nothing
                                          End Function
        If value Is Nothing Then
            If findBox() Then h.Ui(Sub() box.Close())
            Assert.Null(box)
            Return
        End If
        FormHost.WaitFor(findBox)
        h.Ui(Sub()
                 box.Controls.OfType(Of TextBox)().First().Text = value
                 CType(box.AcceptButton, Button).PerformClick()
             End Sub)
        ' The box hides before its ShowDialog returns; the row changes after that.
        FormHost.WaitFor(Function() Rows(h)(i).EndsWith("|" & value & "|Set"))
    End Sub
End Class
