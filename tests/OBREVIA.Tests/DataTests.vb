Imports System.IO
Imports System.Reflection

''' <summary>
''' The Data tab against the scope stand-in: read channels, select, show, move, zoom, delete,
''' save and load traces, as a user does it through the tab's buttons.
''' </summary>
Public Class DataTests

    ''' <summary>Scans, opens the Data tab, ticks the given channels and clicks Read.</summary>
    Private Shared Function ReadData(ByVal personality As String, ByVal ParamArray chs As Integer()) As FormHost
        Dim h As FormHost = FormHost.OnTab(personality, 2)
        h.Ui(Sub()
                 h.Form.cbCH1.Checked = chs.Contains(1)
                 h.Form.cbCH2.Checked = chs.Contains(2)
                 h.Form.cbCH3.Checked = chs.Contains(3)
                 h.Form.cbCH4.Checked = chs.Contains(4)
             End Sub)
        h.Click(h.Form.pbRead)
        Return h
    End Function

    ''' <summary>The first n values plot i shows.</summary>
    Private Shared Function Plot(ByVal h As FormHost, ByVal i As Integer, ByVal n As Integer) As Double()
        Return h.Ui(Function() h.Form.waveDSO.Plots(i).GetYData()).Take(n).ToArray()
    End Function

    ''' <summary>Samples from index from on, count of them, each shifted by pos.</summary>
    Private Shared Function Values(ByVal s As Short(), Optional ByVal pos As Integer = 0, Optional ByVal from As Integer = 0, Optional ByVal count As Integer = -1) As Double()
        If count < 0 Then count = s.Length - from
        Return s.Skip(from).Take(count).Select(Function(v) CDbl(v) + pos).ToArray()
    End Function

    ''' <summary>What PlotCH shows for a freshly read record: sample 0 repeats sample 1.</summary>
    Private Shared Function Shown(ByVal s As Short()) As Double()
        Dim d As Double() = Values(s)
        d(0) = d(1)
        Return d
    End Function

    Private Shared Function XMax(ByVal h As FormHost, ByVal i As Integer) As Double
        Return h.Ui(Function() h.Form.waveDSO.Plots(i).XAxis.Range.Maximum)
    End Function

    Private Shared Function Row(ByVal h As FormHost, ByVal i As Integer) As String()
        Return h.Ui(Function() h.Form.lsvStatus.Items(i).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(q) q.Text).ToArray())
    End Function

    ''' <summary>Calls a protected On... event raiser of a control, as its window would.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Right-clicks control c, which opens the context menu (a modal menu loop), and chooses the
    ''' item of that menu at index, as a click on the item does (Mono's menu tracker closes the menu and clicks the item).
    ''' </summary>
    Private Shared Sub RightClickChoose(ByVal h As FormHost, ByVal c As Control, ByVal menu As ContextMenu, ByVal index As Integer)
        h.Form.BeginInvoke(New Action(Sub() Raise(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))))
        FormHost.WaitFor(Function() h.Ui(Function() menu.MenuItems.Count > index))
        h.Ui(Sub()
                 Dim tracker As Object = GetType(Menu).GetField("tracker", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu)
                 tracker.GetType().GetMethod("ExecFocusedItem", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tracker, {menu, menu.MenuItems(index)})
             End Sub)
    End Sub

    ''' <summary>An empty folder beside the tests for the files a test saves.</summary>
    Private Shared Function NewFolder() As String
        Dim d As String = Path.Combine(Environment.CurrentDirectory, "DataTests")
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Clicks b, whose handler opens a file dialog, accepts file there and returns when the
    ''' handler has ended. A .csv name for Save is answered Fast or Detail in ModeDialog.
    ''' </summary>
    Private Shared Sub ClickWithFile(ByVal h As FormHost, ByVal b As Button, ByVal file As String, Optional ByVal detail As Boolean = False)
        Dim done As New Threading.ManualResetEventSlim
        h.Form.BeginInvoke(New Action(Sub()
                                          b.PerformClick()
                                          done.Set()
                                      End Sub))
        h.AcceptFileDialog(file)
        If b Is h.Form.pbSave AndAlso file.EndsWith(".csv") Then
            FormHost.WaitFor(Function() h.Ui(Function()
                                                 Dim md As ModeDialog = Application.OpenForms.OfType(Of ModeDialog)().FirstOrDefault(Function(f) f.Visible)
                                                 If md Is Nothing Then Return False
                                                 md.rbDetail.Checked = detail
                                                 md.rbFast.Checked = Not detail
                                                 CType(md.AcceptButton, Button).PerformClick()
                                                 Return True
                                             End Function))
        End If
        Assert.True(done.Wait(30000))
    End Sub

    ''' <summary>
    ''' Writes name in dir as a Fast file with the header of w1.csv there, for a record of n samples
    ''' (sample i is i Mod 50) taken at the given sampling period, and returns its path.
    ''' </summary>
    Private Shared Function Record(ByVal dir As String, ByVal name As String, ByVal n As Integer, ByVal period As String) As String
        Dim head As String() = File.ReadAllLines(Path.Combine(dir, "w1.csv"))
        head = head.Take(Array.IndexOf(head, "Waveform Data,") + 1).Select(Function(l) If(l.StartsWith("Memory Length,"), "Memory Length," & n & ",", If(l.StartsWith("Sampling Period,"), "Sampling Period," & period & ",", l))).ToArray()
        Dim f As String = Path.Combine(dir, name)
        File.WriteAllText(f, String.Join(vbCrLf, head.Concat(Enumerable.Range(0, n).Select(Function(i) (i Mod 50) & ","))) & vbCrLf)
        Return f
    End Function

    ''' <summary>
    ''' 1K: each checked channel is read (Read2KData and the status queries), plotted on the
    ''' 4000-point axis and listed with its settings; the progress bars end full.
    ''' </summary>
    <Fact>
    Public Sub ReadPlotsEachCheckedChannelAndListsItsSettings()
        Using h As FormHost = ReadData("1k", 1, 2)
            Assert.Equal(Shown(h.Scope.Samples(1)), Plot(h, 0, 4000))
            Assert.Equal(Shown(h.Scope.Samples(2)), Plot(h, 1, 4000))
            Assert.Equal(4000.0, XMax(h, 0))
            Assert.Equal(2, h.Ui(Function() h.Form.lsvStatus.Items.Count))
            ' Time/div is WriteStatus's half memory length times the sampling period over 5.
            Assert.Equal({"CH1", "500mV", "800uS", "0V", "0S"}, Row(h, 0))
            Assert.Equal({"CH2", "500mV", "800uS", "0V", "0S"}, Row(h, 1))
            Assert.Equal({100, 100}, h.Ui(Function() {h.Form.pBarCH1.Value, h.Form.pBarCH2.Value}))
            Assert.Contains(":CHAN2:PROB:RAT?", h.Scope.Received)
        End Using
    End Sub

    ''' <summary>3K: Read3KData's record on the 25000-point axis; its status reformatted by index.</summary>
    <Fact>
    Public Sub Read3KPlotsTheRecordWithItsStatus()
        Using h As FormHost = ReadData("3k", 1)
            Assert.Equal(Shown(h.Scope.Samples(1)), Plot(h, 0, 25000))
            Assert.Equal(25000.0, XMax(h, 0))
            Assert.Equal({"CH1", "500mV", "500uS", "0V", "0S"}, Row(h, 0))
        End Using
    End Sub

    ''' <summary>
    ''' 2KA: Read2KAData's records on the 12500-point axis, four channels a read; a read that would
    ''' pass ten traces says so and reads nothing.
    ''' </summary>
    <Fact>
    Public Sub Read2KAPlotsAndKeepsAtMostTenTraces()
        Using h As FormHost = ReadData("2ka", 1, 2, 3, 4)
            Assert.Equal(Shown(h.Scope.Samples(4)), Plot(h, 3, 12500))
            Assert.Equal(12500.0, XMax(h, 3))
            Assert.Equal({"CH4", "500mV", "500uS", "0V", "0S"}, Row(h, 3))
            h.Click(h.Form.pbRead)
            Assert.Equal(8, h.Ui(Function() h.Form.lsvStatus.Items.Count))
            h.Scope.ClearReceived()
            h.ClickAsync(h.Form.pbRead)
            h.CloseMessageBox()
            Assert.Equal(8, h.Ui(Function() h.Form.lsvStatus.Items.Count))
            Assert.Empty(h.Scope.Received)
        End Using
    End Sub

    ''' <summary>A trace is selected by its button or its status row, and shown or hidden by its box.</summary>
    <Fact>
    Public Sub SelectShowAndHideTraces()
        Using h As FormHost = ReadData("1k", 1, 2)
            h.Click(h.Form.pbCH1)
            Assert.Equal(h.Ui(Function() h.Form.waveDSO.Plots(0).LineColor), h.Ui(Function() h.Form.pbCH1.BackColor))
            Assert.Equal(Color.White, h.Ui(Function() h.Form.pbCH2.BackColor))
            h.Ui(Sub()
                     h.Form.lsvStatus.Items(1).Selected = True
                     Raise(h.Form.lsvStatus, "OnClick", EventArgs.Empty)
                 End Sub)
            Assert.Equal(h.Ui(Function() h.Form.waveDSO.Plots(1).LineColor), h.Ui(Function() h.Form.pbCH2.BackColor))
            Assert.Equal(Color.White, h.Ui(Function() h.Form.pbCH1.BackColor))
            h.Ui(Sub() h.Form.cb1.Checked = False)
            Assert.False(h.Ui(Function() h.Form.waveDSO.Plots(0).Visible))
            h.Ui(Sub() h.Form.cb1.Checked = True)
            Assert.True(h.Ui(Function() h.Form.waveDSO.Plots(0).Visible))
        End Using
    End Sub

    ''' <summary>
    ''' Up moves the selected trace by 5; a trace chosen on the right-click menu moves with it, by
    ''' the buttons and by the track bar.
    ''' </summary>
    <Fact>
    Public Sub MoveTheSelectedTraceAndThoseChosenToMoveWithIt()
        Using h As FormHost = ReadData("1k", 1, 2)
            Dim s1 As Short() = h.Scope.Samples(1), s2 As Short() = h.Scope.Samples(2)
            h.Click(h.Form.pbCH1)
            h.Click(h.Form.pbWaveUp)
            Assert.Equal(Values(s1, 5), Plot(h, 0, 4000))
            Assert.Equal("100mV", Row(h, 0)(3))
            Assert.Equal(Shown(s2), Plot(h, 1, 4000))
            RightClickChoose(h, h.Form.trackPlot, h.Form.cmCH, 1)
            h.Click(h.Form.pbWaveDown)
            Assert.Equal(Values(s1, 0), Plot(h, 0, 4000))
            Assert.Equal(Values(s2, -5), Plot(h, 1, 4000))
            h.Ui(Sub()
                     h.Form.trackPlot.Value = 20
                     Raise(h.Form.trackPlot, "OnScroll", EventArgs.Empty)
                 End Sub)
            Assert.Equal(Values(s1, 20), Plot(h, 0, 4000))
            Assert.Equal(Values(s2, 15), Plot(h, 1, 4000))
        End Using
    End Sub

    ''' <summary>
    ''' Zoom shows the middle 2500 of 4000 points, for the selected trace and the one chosen on
    ''' gbH's menu; the pan buttons move the window by a tenth; pbClear shows the whole trace.
    ''' </summary>
    <Fact>
    Public Sub ZoomPanAndBackToTheWholeTrace()
        Using h As FormHost = ReadData("1k", 1, 2)
            Dim s1 As Short() = h.Scope.Samples(1), s2 As Short() = h.Scope.Samples(2)
            RightClickChoose(h, h.Form.gbH, h.Form.cmCH2, 0)
            h.Click(h.Form.pbRoomIn)
            Assert.Equal({2500.0, 2500.0}, {XMax(h, 0), XMax(h, 1)})
            Assert.Equal({"750", "3250"}, h.Ui(Function() {h.Form.lblLeft.Text, h.Form.lblRight.Text}))
            Assert.Equal(Values(s2, 0, 750, 2500), Plot(h, 1, 2500))
            Assert.Equal(Values(s1, 0, 750, 2500), Plot(h, 0, 2500))
            h.Click(h.Form.pbPlotRight)
            Assert.Equal({"1000", "3500"}, h.Ui(Function() {h.Form.lblLeft.Text, h.Form.lblRight.Text}))
            Assert.Equal(Values(s2, 0, 1000, 2500), Plot(h, 1, 2500))
            Assert.Equal(Values(s1, 0, 1000, 2500), Plot(h, 0, 2500))
            h.Click(h.Form.pbPlotLeft)
            Assert.Equal(Values(s2, 0, 750, 2500), Plot(h, 1, 2500))
            h.Click(h.Form.pbClear)
            Assert.Equal({4000.0, 4000.0}, {XMax(h, 0), XMax(h, 1)})
            Assert.Equal({"0", "4000"}, h.Ui(Function() {h.Form.lblLeft.Text, h.Form.lblRight.Text}))
            Assert.Equal(Shown(s2), Plot(h, 1, 4000))
            Assert.Equal({"800uS", "800uS"}, {Row(h, 0)(2), Row(h, 1)(2)})

            ' A read while zoomed shows both traces whole again and empties the menu, which no
            ' longer matches the traces; a zoom then acts on the new selected trace.
            h.Click(h.Form.pbRoomIn)
            h.Click(h.Form.pbRead)
            Assert.Equal({4000.0, 4000.0}, {XMax(h, 0), XMax(h, 1)})
            Assert.Equal(0, h.Ui(Function() h.Form.cmCH2.MenuItems.Count))
            h.Click(h.Form.pbRoomIn)
            Assert.Equal({4000.0, 2500.0}, {XMax(h, 2), XMax(h, 3)})
        End Using
    End Sub

    ''' <summary>
    ''' Traces zoomed together each show the time per division of their own sampling period; a
    ''' zoomed trace moved with a long record loaded later moves its whole window.
    ''' </summary>
    <Fact>
    Public Sub ZoomedTracesKeepTheirOwnTimeBaseAndMoveWhole()
        Using h As FormHost = ReadData("1k", 1)
            Dim dir As String = NewFolder()
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "w.csv"))
            ClickWithFile(h, h.Form.pbLoadData, Record(dir, "slow.csv", 4000, "4E-06"))
            RightClickChoose(h, h.Form.gbH, h.Form.cmCH2, 0)
            h.Click(h.Form.pbRoomIn)
            Assert.Equal({"500uS", "1mS"}, {Row(h, 0)(2), Row(h, 1)(2)})
            ClickWithFile(h, h.Form.pbLoadData, Record(dir, "long.csv", 100000, "2E-06"))
            RightClickChoose(h, h.Form.pbWaveUp, h.Form.cmCH, 0)
            h.Click(h.Form.pbWaveUp)
            Assert.Equal(Values(h.Scope.Samples(1), 5, 750, 2500), Plot(h, 0, 2500))
        End Using
    End Sub

    ''' <summary>Deleting the first trace moves the second into its place and hides the last slot.</summary>
    <Fact>
    Public Sub DeleteRemovesTheSelectedTrace()
        Using h As FormHost = ReadData("1k", 1, 2)
            RightClickChoose(h, h.Form.gbH, h.Form.cmCH2, 0)
            h.Click(h.Form.pbCH1)
            h.Click(h.Form.pbDelete)
            Assert.Equal(0, h.Ui(Function() h.Form.cmCH2.MenuItems.Count))
            Assert.Equal(1, h.Ui(Function() h.Form.lsvStatus.Items.Count))
            Assert.Equal("CH2", Row(h, 0)(0))
            Assert.Equal(Shown(h.Scope.Samples(2)), Plot(h, 0, 4000))
            Assert.Equal({False, False, False}, h.Ui(Function() {h.Form.waveDSO.Plots(1).Visible, h.Form.cb2.Visible, h.Form.pbCH2.Visible}))
        End Using
    End Sub

    ''' <summary>
    ''' A .csv name writes one file per checked trace, Fast (status and samples) or Detail (time
    ''' and volts a line); an image name writes the graph.
    ''' </summary>
    <Fact>
    Public Sub SaveWritesFastAndDetailCsvAndTheGraph()
        Using h As FormHost = ReadData("1k", 1, 2)
            Dim dir As String = NewFolder()
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "f.csv"))
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "d.csv"), True)
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "g.png"))
            Dim fast As String() = File.ReadAllLines(Path.Combine(dir, "f2.csv"))
            Dim at As Integer = Array.IndexOf(fast, "Waveform Data,")
            Assert.Equal({"Memory Length,4000,", "Source,CH2,", "Vertical Scale,5.000E-01,", "Sampling Period,2E-06,", "Mode,Fast,"},
                         fast.Where(Function(l) l.StartsWith("Memory") Or l.StartsWith("Source") Or l.StartsWith("Vertical Scale") Or l.StartsWith("Sampling") Or l.StartsWith("Mode")))
            Assert.Equal(Values(h.Scope.Samples(2)), fast.Skip(at + 1).Select(Function(l) CDbl(l.TrimEnd(","c))))
            Dim detail As String() = File.ReadAllLines(Path.Combine(dir, "d1.csv"))
            Assert.Contains("Mode,Detail,", detail)
            Dim rows As String()() = detail.Skip(Array.IndexOf(detail, "Waveform Data,") + 1).Select(Function(l) l.Split(","c)).ToArray()
            Assert.Equal(4000, rows.Length)
            Assert.Equal({"-4.000000E-003", "1.000000E-005"}, {rows(0)(0), rows(2005)(0)})
            Assert.Equal(Values(h.Scope.Samples(1)).Select(Function(v) v * 0.5 / 25), rows.Select(Function(r) CDbl(r(1))), New DoubleComparer())
            Using img As Image = Image.FromFile(Path.Combine(dir, "g.png"))
                Assert.Equal(h.Ui(Function() h.Form.waveDSO.Size), img.Size)
            End Using
            Assert.Equal(5, Directory.GetFiles(dir).Length)
        End Using
    End Sub

    ''' <summary>A trace saved Fast is loaded back as a new trace with the same samples.</summary>
    <Fact>
    Public Sub LoadReadsBackASavedTrace()
        Using h As FormHost = ReadData("1k", 1)
            Dim dir As String = NewFolder()
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "w.csv"))
            ClickWithFile(h, h.Form.pbLoadData, Path.Combine(dir, "w1.csv"))
            Assert.Equal(2, h.Ui(Function() h.Form.lsvStatus.Items.Count))
            Assert.Equal(Row(h, 0), Row(h, 1))
            Assert.Equal(Shown(h.Scope.Samples(1)), Plot(h, 1, 4000))
            Assert.True(h.Ui(Function() h.Form.cb2.Visible And h.Form.cb2.Checked))
        End Using
    End Sub

    ''' <summary>
    ''' A file with the record-length header (its status, "VALUE," and index,value lines) loads as
    ''' a trace that saves Detail and Fast with all its samples.
    ''' </summary>
    <Fact>
    Public Sub ARecordLengthFileSavesItsSamples()
        Using h As FormHost = FormHost.OnTab("1k", 2)
            Dim dir As String = NewFolder()
            Dim v As Double() = Enumerable.Range(0, 4000).Select(Function(i) CDbl(i Mod 50)).ToArray()
            File.WriteAllText(Path.Combine(dir, "r.csv"), String.Join(vbCrLf, {"SCOPE DATA LENGTH,4000", "SCOPE DATA SHIFT,0", "RECORD LENGTH,4000",
                "VERTICAL SCALE,0.5", "VERTICAL POSITION,0", "Memory Length,4000,", "Source,CH1,", "Vertical Scale,5.000E-01,",
                "Vertical Position,0.000E+00,", "Horizontal Position,0.000E+00,", "Sampling Period,2E-06,", "VALUE,"}.Concat(v.Select(Function(x, i) i & "," & x))) & vbCrLf)
            ClickWithFile(h, h.Form.pbLoadData, Path.Combine(dir, "r.csv"))
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "d.csv"), True)
            Assert.Equal(4000, File.ReadAllLines(Path.Combine(dir, "d1.csv")).SkipWhile(Function(l) l <> "VALUE,").Count() - 1)
            ClickWithFile(h, h.Form.pbSave, Path.Combine(dir, "f.csv"))
            Assert.Equal(v, File.ReadAllLines(Path.Combine(dir, "f1.csv")).SkipWhile(Function(l) l <> "VALUE,").Skip(1).Select(Function(l) CDbl(l.TrimEnd(","c))))
        End Using
    End Sub

    Private Class DoubleComparer
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(ByVal x As Double, ByVal y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(x - y) < 0.000001
        End Function
        Public Overloads Function GetHashCode(ByVal obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class
End Class
