Imports System.Reflection
Imports NationalInstruments.UI

''' <summary>The Long Memory tab (index 4) against the scope stand-in: read, save, load and the graph tools.</summary>
Public Class LongMemoryTests

    ' Scans, opens the tab and ticks only the given channels.
    Private Shared Function Open(ByVal personality As String, ParamArray chs As Integer()) As FormHost
        Dim h As FormHost = FormHost.OnTab(personality, 4)
        h.Ui(Sub()
                 Dim cbs As CheckBox() = {h.Form.cbLMCH1, h.Form.cbLMCH2, h.Form.cbLMCH3, h.Form.cbLMCH4}
                 For i As Integer = 0 To 3
                     cbs(i).Checked = chs.Contains(i + 1)
                 Next
             End Sub)
        Return h
    End Function

    Private Shared Sub Read(ByVal h As FormHost)
        h.Click(h.Form.pbRead)
        FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRead.Enabled), 60)
    End Sub

    Private Shared Function Plotted(ByVal h As FormHost, ByVal ch As Integer) As Double()
        Return h.Ui(Function() h.Form.waveLongMemory.Plots(ch - 1).GetYData())
    End Function

    ' The plot of channel ch shows the stand-in's long-memory record in volts (25 units a division).
    Private Shared Sub AssertPlotsRecord(ByVal h As FormHost, ByVal ch As Integer)
        Dim rec As Short() = h.Scope.LongSamples(ch)
        Dim y As Double() = Plotted(h, ch)
        Assert.True(h.Ui(Function() h.Form.waveLongMemory.Plots(ch - 1).Visible))
        Assert.Equal(rec.Length, y.Length)
        For i As Integer = 1 To rec.Length - 1
            Assert.Equal(rec(i) * h.Scope.Scale(ch) / 25, y(i), 9)
        Next
    End Sub

    Private Shared Function XRange(ByVal h As FormHost) As Range
        Return h.Ui(Function() h.Form.waveLongMemory.XAxes(0).Range)
    End Function

    ' A left-button drag on the graph, from and to fractions of its size (inside its plot area).
    Private Shared Sub Drag(ByVal h As FormHost, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        h.Ui(Sub()
                 Dim g As Control = h.Form.waveLongMemory
                 g.Refresh()
                 Dim w As Integer = g.ClientSize.Width, ht As Integer = g.ClientSize.Height
                 For Each s As Object() In {New Object() {"OnMouseDown", x0, y0}, New Object() {"OnMouseMove", x1, y1}, New Object() {"OnMouseUp", x1, y1}}
                     Dim m As MethodInfo = GetType(Control).GetMethod(CStr(s(0)), BindingFlags.NonPublic Or BindingFlags.Instance)
                     m.Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, CInt(w * CDbl(s(1))), CInt(ht * CDbl(s(2))), 0)})
                 Next
             End Sub)
    End Sub

    ''' <summary>
    ''' 1K-A: :SING, then the trigger wait (WaitInput polls :TRIG:STAT? while dlgMsg waits) ends when
    ''' the stand-in triggers by itself; both checked channels are read and plotted.
    ''' </summary>
    <Fact>
    Public Sub Read1KWaitsForTheTriggerThenPlotsEachChannel()
        Using h As FormHost = Open("1k", 1, 2)
            h.Click(h.Form.pbRead)
            Dim dlg As dlgMsg = h.Dialog(Of dlgMsg)()
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRead.Enabled), 60)
            Assert.False(h.Ui(Function() dlg.Visible))
            Assert.Equal("1", IO.File.ReadAllLines("~tmp")(0))
            Dim rx As List(Of String) = h.Scope.Received.ToList()
            Assert.True(rx.IndexOf(":SING") < rx.IndexOf(":TRIG:STAT?"))
            Assert.True(rx.LastIndexOf(":TRIG:STAT?") < rx.IndexOf(":ACQ1:LMEM?"))
            AssertPlotsRecord(h, 1)
            AssertPlotsRecord(h, 2)
            Assert.Equal(100, h.Ui(Function() h.Form.pBarLMCH2.Value))
        End Using
    End Sub

    ''' <summary>
    ''' 2KA: only the checked channel is read, between :STOP and :RUN; its bar moves while the
    ''' driver reads; it becomes the current channel (its Y axis shown), and a channel button
    ''' selects another. A transfer that stalls after its header ends the read, and :RUN follows.
    ''' </summary>
    <Fact>
    Public Sub Read2KAReadsTheCheckedChannelAndSelectsIt()
        Using h As FormHost = Open("2ka", 3)
            h.Click(h.Form.pbRead)
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.pBarLMCH3.Value > 0 AndAlso h.Form.pBarLMCH3.Value < 100))
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRead.Enabled), 60)
            Dim rx As List(Of String) = h.Scope.Received.ToList()
            Assert.Equal(New String() {":ACQ3:LMEM?"}, rx.Where(Function(l) l.Contains("LMEM")).ToArray())
            Assert.True(rx.IndexOf(":STOP") < rx.IndexOf(":ACQ3:LMEM?") AndAlso rx.IndexOf(":ACQ3:LMEM?") < rx.IndexOf(":RUN"))
            AssertPlotsRecord(h, 3)
            Assert.Equal(New Boolean() {False, False, True, False}, h.Ui(Function() h.Form.waveLongMemory.YAxes.Cast(Of YAxis).Select(Function(a) a.Visible).ToArray()))
            Assert.True(h.Ui(Function() h.Form.waveLongMemory.XAxes(0).Visible))
            h.Click(h.Form.pbLMCH1)
            Assert.Equal(New Boolean() {True, False, False, False}, h.Ui(Function() h.Form.waveLongMemory.YAxes.Cast(Of YAxis).Select(Function(a) a.Visible).ToArray()))

            h.Scope.Stall = True
            Read(h)
            Assert.Equal(":RUN", h.Scope.Received.Last())
        End Using
    End Sub

    ''' <summary>DSO200: its two channels are read from the driver's long memory and plotted.</summary>
    <Fact>
    Public Sub Read200PlotsBothChannels()
        Using h As FormHost = Open("200", 1, 2)
            Read(h)
            AssertPlotsRecord(h, 1)
            AssertPlotsRecord(h, 2)
            Assert.True(h.Ui(Function() h.Form.pbSave.Enabled AndAlso h.Form.pbZoom.Enabled))
            Assert.True(h.Scope.Received.Contains(":RUN"))
        End Using
    End Sub

    ''' <summary>Save (Fast, then Detail) writes one CSV per trace; Load plots it again.</summary>
    <Fact>
    Public Sub SaveThenLoadPlotsTheSameTrace()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "lmtest" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Using h As FormHost = Open("1k", 2)
            Read(h)
            Dim before As Double() = Plotted(h, 2)
            For Each detail As Boolean In {False, True}
                Dim name As String = IO.Path.Combine(dir, If(detail, "d", "f"))
                h.ClickAsync(h.Form.pbSave)
                h.AcceptFileDialog(name & ".csv")
                Dim mode As ModeDialog = h.Dialog(Of ModeDialog)()
                h.Ui(Sub()
                         mode.rbDetail.Checked = detail
                         mode.pbOK.PerformClick()
                     End Sub)
                FormHost.WaitFor(Function() IO.File.Exists(name & "1.csv") AndAlso h.Ui(Function() Application.OpenForms.Count = 1))
                h.ClickAsync(h.Form.pbLMLoad)
                h.AcceptFileDialog(name & "1.csv")
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.waveLongMemory.Plots(1).Visible))
                Dim loaded As Double() = Plotted(h, 2)
                Assert.Equal(before.Length, loaded.Length)
                For i As Integer = 0 To before.Length - 1
                    Assert.Equal(before(i), loaded(i), If(detail, 2, 9))
                Next
            Next
        End Using
        IO.Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Cursors at a quarter and three quarters with their difference; a drag zooms after Zoom and
    ''' pans after Pan; Original view brings back the whole trace.
    ''' </summary>
    <Fact>
    Public Sub CursorsZoomPanAndOriginalView()
        Using h As FormHost = Open("200", 1, 2)
            Read(h)
            Dim whole As Range = XRange(h)
            h.Click(h.Form.pbCursor)
            Dim c0 As Double = h.Ui(Function() h.Form.waveLongMemory.Cursors(0).XPosition)
            Dim c1 As Double = h.Ui(Function() h.Form.waveLongMemory.Cursors(1).XPosition)
            Assert.Equal(whole.Minimum + 0.25 * (whole.Maximum - whole.Minimum), c0, 12)
            Assert.Equal(whole.Minimum + 0.75 * (whole.Maximum - whole.Minimum), c1, 12)
            Assert.True(h.Ui(Function() h.Form.lblDelta.Visible))
            Assert.Equal(String.Format("{0:E}", c0 - c1), h.Ui(Function() h.Form.lblDelta.Text))

            h.Click(h.Form.pbZoom)
            Drag(h, 0.4, 0.3, 0.6, 0.7)
            Dim zoomed As Range = XRange(h)
            Assert.True(zoomed.Minimum > whole.Minimum AndAlso zoomed.Maximum < whole.Maximum AndAlso (zoomed.Maximum - zoomed.Minimum) < (whole.Maximum - whole.Minimum) / 3)

            h.Click(h.Form.pbPan)
            Drag(h, 0.5, 0.5, 0.6, 0.5)
            Dim panned As Range = XRange(h)
            Assert.Equal((zoomed.Maximum - zoomed.Minimum), (panned.Maximum - panned.Minimum), 9)
            Assert.True(panned.Minimum < zoomed.Minimum)

            h.Click(h.Form.pbOriginal)
            Assert.Equal(whole.Minimum, XRange(h).Minimum, 12)
            Assert.Equal(whole.Maximum, XRange(h).Maximum, 12)
        End Using
    End Sub
End Class
