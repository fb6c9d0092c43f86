Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>The LA tab (2KA with the LA option): read, save and import, move a channel, the toolbar.</summary>
Public Class LATests

    ''' <summary>
    ''' LA.dat sits beside the test binaries, where the program keeps the channel baselines. The
    ''' tests read it back through Positions and restore its bytes when they change it.
    ''' </summary>
    Private Shared ReadOnly LADat As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LA.dat")

    ''' <summary>Scans, opens the LA tab and clicks Read; returns once the channels are plotted.</summary>
    Private Shared Sub Read(ByVal h As FormHost)
        ' Index 5 is the LA tab. When it is already selected, the scan and tab switch are skipped,
        ' so a later Read only clicks Read again.
        If h.Ui(Function() h.Form.tabDSO.SelectedIndex) <> 5 Then
            h.Scan()
            ' A 2KA not identified (another stand-in's registry keys) shows a message: fail, not hang.
            h.Form.BeginInvoke(New Action(Sub() h.Form.tabDSO.SelectedIndex = 5))
            ' BeginInvoke keeps the test thread free while the tab's selection handler runs. The
            ' wait needs the main form to be the only open form, so a message box holds the count
            ' at 2 and the wait fails instead of passing.
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.tabDSO.SelectedIndex = 5 And Application.OpenForms.Count = 1))
        End If
        h.Click(h.Form.pbRead)
    End Sub

    ''' <summary>Closes the message box of a worker thread, for which the UI thread may be waiting.</summary>
    Private Shared Sub CloseWorkerMessage()
        ' Assigned inside the wait's lambda, so the found box is available after WaitFor returns.
        Dim box As Form = Nothing
        FormHost.WaitFor(Function()
                             box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                             Return box IsNot Nothing
                         End Function)
        ' Invoke runs Close on the box's own thread, the worker's, because the UI thread may be
        ' blocked waiting on that worker.
        box.Invoke(New Action(Sub() box.Close()))
    End Sub

    ''' <summary>
    ''' LA.dat holds one BinaryFormatter-serialized string of comma-separated baselines, where entry
    ''' j belongs to channel j. The file is read fresh on each call, so it shows what the program
    ''' last wrote.
    ''' </summary>
    Private Shared Function Positions() As String()
        Using fs As FileStream = File.OpenRead(LADat)
            Return CStr(New BinaryFormatter().Deserialize(fs)).Split(","c)
        End Using
    End Function

    ''' <summary>
    ''' Plots 0 to 15 are the LA bits and plots 16 to 19 are CH1 to CH4.
    ''' </summary>
    Private Shared Function PlotData(ByVal h As FormHost, ByVal plot As Integer) As Double()
        Return h.Ui(Function() h.Form.waveLA.Plots(plot).GetYData())
    End Function

    ''' <summary>Channel j of the plot is bit j of each word, 4 units high on its baseline from LA.dat.</summary>
    Private Shared Sub AssertChannelsFollowBits(ByVal h As FormHost, ByVal words As UShort())
        Dim pos As String() = Positions()
        For j As Integer = 0 To 15
            Dim y As Double() = PlotData(h, j)
            Assert.Equal(words.Length + 1, y.Length)
            For i As Integer = 0 To words.Length - 1
                ' Expected level is bit*4 - 90 + baseline. For a baseline of 5, a set bit gives
                ' -81 and a clear bit gives -85.
                Assert.Equal(((words(i) >> j) And 1) * 4 - 90 + CInt(pos(j)), y(i))
            Next
            ' The plot has one point more than there are words, and that extra point repeats the
            ' last word's level.
            Assert.Equal(y(words.Length - 1), y(words.Length))
            ' A per-iteration copy, so the lambda captures this channel's index rather than the
            ' loop variable.
            Dim jj As Integer = j
            ' Each channel's axis label mark sits at its baseline minus 90.
            Assert.Equal(CInt(pos(j)) - 90, h.Ui(Function() h.Form.YLA.CustomDivisions(jj).Value))
            Assert.True(h.Ui(Function() h.Form.cmLA.Items(jj).Available And h.Form.cmLA.Items(jj).Text = "LA " & jj))
        Next
    End Sub

    <Fact>
    Public Sub ReadPlotsEachChannelFromItsBitAndTheAnalogChannels()
        Using h As New FormHost("2ka")
            Read(h)
            Assert.Contains(":OPTION:LA?", h.Scope.Received)
            Assert.Contains(":DIG:MEM?", h.Scope.Received)
            ' False selects the short-memory words, matching the :DIG:MEM? read.
            AssertChannelsFollowBits(h, h.Scope.LAWords(False))
            For ch As Integer = 1 To 4
                Dim c As Integer = ch
                Assert.True(h.Ui(Function() h.Form.waveLA.Plots(15 + c).Visible), "CH" & ch)
                ' Analog plots are as long as the scope's memory, unlike the bit plots, which
                ' follow the word count.
                Assert.Equal(h.Scope.MemoryLength(), PlotData(h, 15 + ch).Length)
            Next
            Assert.Equal(100, h.Ui(Function() h.Form.pBarLA.Value))
            Assert.Equal(100, h.Ui(Function() h.Form.pBarLACH4.Value))
            Assert.False(h.Ui(Function() h.Form.pbLA.Visible Or h.Form.pbLACH1.Visible))
            Assert.True(h.Ui(Function() h.Form.tbLA.Visible And h.Form.curLA.Visible))
            ' The trackbar leaves the axis strip with the channels' label marks in sight.
            Assert.False(h.Ui(Function() h.Form.tbLA.Bounds.IntersectsWith(h.Form.waveLA.Bounds)))

            ' Long memory reads :DIG:LMEM?, and a second read in the same run works.
            h.Ui(Sub() h.Form.cbLongMem.Checked = True)
            h.Click(h.Form.pbRead)
            Assert.Contains(":DIG:LMEM?", h.Scope.Received)
            AssertChannelsFollowBits(h, h.Scope.LAWords(True))

            ' A read whose transfer stalls after its header ends, without a capture.
            h.Scope.Stall = True
            ' Task.Run with a 60 s limit makes a hanging read fail the test rather than block it.
            Assert.True(Threading.Tasks.Task.Run(Sub() h.Click(h.Form.pbRead)).Wait(60000))
            ' A stalled read leaves no capture, so Save stays disabled and channel 0 is not shown.
            Assert.False(h.Ui(Function() h.Form.pbSave.Enabled Or h.Form.waveLA.Plots(0).Visible))
            ' Stall is cleared so the following reads get answers again.
            h.Scope.Stall = False

            ' A read with no scope answering brings no capture: its message, no plot and no Save.
            h.Scope.Stop()
            ' ClickAsync is needed because the read's message box blocks until CloseWorkerMessage
            ' closes it.
            h.ClickAsync(h.Form.pbRead)
            CloseWorkerMessage()
            ' Read being enabled again marks the end of the failed read.
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRead.Enabled))
            Assert.False(h.Ui(Function() h.Form.pbSave.Enabled Or h.Form.waveLA.Plots(0).Visible))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheChannelsAndImportPlotsThemBack()
        ' A GUID makes the file name unique. The folder name below comes from it by dropping
        ' ".csv".
        Dim file As String = Path.Combine(Path.GetTempPath(), "la_" & Guid.NewGuid().ToString("N") & ".csv")
        Dim dir As String = file.Replace(".csv", "")
        Try
            Using h As New FormHost("2ka")
                Read(h)
                ' Words, X range and all 20 plots are captured before saving, to compare after the
                ' import.
                Dim words As UShort() = h.Scope.LAWords(False)
                Dim x As NationalInstruments.UI.Range = h.Ui(Function() h.Form.XLA.Range)
                Dim plots As New List(Of Double())
                For p As Integer = 0 To 19
                    plots.Add(PlotData(h, p))
                Next

                ' The save's worker thread leaves the form to its own thread.
                Dim offThread As Boolean = False
                ' offThread is ORed, so a single EnabledChanged raised off the form's thread stays
                ' recorded.
                h.Ui(Sub() AddHandler h.Form.EnabledChanged, Sub() offThread = offThread Or h.Form.InvokeRequired)
                ' Clearing the label ensures the wait below can only see the value written by this
                ' save.
                h.Ui(Sub() h.Form.lblProcess.Text = "")
                h.ClickAsync(h.Form.pbSave)
                h.AcceptFileDialog(file)
                ' The form is enabled until the dialog's loop ends: wait for the last row count too.
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.Enabled And Not h.Form.pBarLoadLA.Visible And h.Form.lblProcess.Text = "10000"))
                Assert.False(offThread)
                Dim lines As String() = IO.File.ReadAllLines(file)
                Assert.Equal("Format,2.0A", lines(0))
                Assert.StartsWith("Source,CH1,Source,CH2,Source,CH3,Source,CH4,Source,D15,D14,", lines(3))
                ' Data rows start on the line after "Waveform Data".
                Dim first As Integer = Array.FindIndex(lines, Function(l) l.StartsWith("Waveform Data")) + 1
                ' Exactly one data row per word, with nothing after the last one.
                Assert.Equal(first + words.Length, lines.Length)
                ' Every 37th row is checked, not all of them.
                For i As Integer = 0 To words.Length - 1 Step 37
                    Dim f As String() = lines(first + i).Split(","c)
                    ' 25 fields: 4 analog channels of 2 fields each, 1 more, then 16 bits.
                    Assert.Equal(4 * 2 + 1 + 16, f.Length)
                    For j As Integer = 0 To 15
                        ' Bits are written from D15 down, so bit j is j fields from the end; bit 0
                        ' is the last field.
                        Assert.Equal(CStr((words(i) >> j) And 1), f(f.Length - 1 - j))
                    Next
                Next

                h.Ui(Sub() h.Form.lblProcess.Text = "")
                h.ClickAsync(h.Form.pbLAImport)
                h.AcceptFileDialog(file)
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.Enabled And h.Form.waveLA.Plots(0).Visible And h.Form.lblProcess.Text = "10000"))
                ' The imported bit channels land on the same baselines as the read.
                AssertChannelsFollowBits(h, words)
                For p As Integer = 16 To 19
                    Dim y As Double() = PlotData(h, p)
                    ' Compared to 6 decimals because the analog values pass through CSV text.
                    Assert.Equal(words.Length, y.Length)
                    For i As Integer = 0 To y.Length - 1
                        Assert.Equal(plots(p)(i), y(i), 6)
                    Next
                Next
                ' The import restores the X range that the read had set.
                Assert.Equal(x.Minimum, h.Ui(Function() h.Form.XLA.Range.Minimum), 12)
                Assert.Equal(x.Maximum, h.Ui(Function() h.Form.XLA.Range.Maximum), 12)

                ' A save into a folder that cannot be written brings its message, and the form comes back.
                Directory.CreateDirectory(dir)
                ' chattr +i makes the folder immutable, so the save fails even when running as
                ' root.
                Process.Start("chattr", "+i " & dir).WaitForExit()
                h.ClickAsync(h.Form.pbSave)
                h.AcceptFileDialog(Path.Combine(dir, "la.csv"))
                CloseWorkerMessage()
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.Enabled And Not h.Form.pBarLoadLA.Visible))

                ' A CSV that is no LA file brings no capture: its message, and Save stays off.
                IO.File.WriteAllText(file, "Format,1.0B" & vbLf)
                h.ClickAsync(h.Form.pbLAImport)
                h.AcceptFileDialog(file)
                CloseWorkerMessage()
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.Enabled))
                Assert.False(h.Ui(Function() h.Form.pbSave.Enabled))
            End Using
        Finally
            ' The immutable flag is cleared first, because Directory.Delete fails while it is set.
            IO.File.Delete(file)
            If Directory.Exists(dir) Then
                Process.Start("chattr", "-i " & dir).WaitForExit()
                Directory.Delete(dir)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub AMovedChannelKeepsItsPositionInLADatAfterASecondRead()
        ' The bytes are kept for the Finally block, since moving a channel rewrites LA.dat.
        Dim saved As Byte() = IO.File.ReadAllBytes(LADat)
        Try
            Using h As New FormHost("2ka")
                Read(h)
                ' Selecting channel 3 from the menu puts the trackbar on that channel's baseline,
                ' as the next assertion checks.
                h.Ui(Sub() h.Form.cmLA.Items(3).PerformClick())
                Assert.Equal(CInt(Positions()(3)) - 90, h.Ui(Function() h.Form.tbLA.Value))
                h.Ui(Sub()
                         h.Form.tbLA.Value = 42
                         ' Setting Value raises no Scroll event, so OnScroll is called by
                         ' reflection to run the form's scroll handler as a drag would.
                         GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(h.Form.tbLA, {EventArgs.Empty})
                     End Sub)
                ' Stored value is the trackbar value plus 90: 42 + 90 = 132.
                Assert.Equal("132", Positions()(3))
                Assert.Equal(42, h.Ui(Function() h.Form.YLA.CustomDivisions(3).Value))
                ' The lowest level is a clear bit: 0*4 - 90 + 132 = 42.
                Assert.Equal(42.0, PlotData(h, 3).Min())

                ' The second read must take channel 3's baseline from LA.dat, not reset it.
                h.Click(h.Form.pbRead)
                Assert.Equal("132", Positions()(3))
                Assert.Equal(42, h.Ui(Function() h.Form.tbLA.Value))
                AssertChannelsFollowBits(h, h.Scope.LAWords(False))
            End Using
        Finally
            IO.File.WriteAllBytes(LADat, saved)
        End Try
    End Sub

    ''' <summary>
    ''' Installed in a folder the user cannot write (immutable here, as the tests run as root),
    ''' where LA.dat cannot be made, the program starts, plots the channels at the default
    ''' positions and keeps a moved channel's position for the run.
    ''' </summary>
    <Fact>
    Public Sub InAFolderItCannotWriteTheChannelsKeepTheirPositionsForTheRun()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ro-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Process.Start("chattr", "+i " & dir).WaitForExit()
        Try
            ' The program runs from the unwritable folder.
            Using h As New FormHost("2ka", dir)
                Read(h)
                ' Without LA.dat the defaults apply: baseline 5 for channel 0 gives -85, and 80
                ' for channel 15 gives -10.
                Assert.Equal(5 - 90, h.Ui(Function() h.Form.YLA.CustomDivisions(0).Value))
                Assert.Equal(80 - 90, h.Ui(Function() h.Form.YLA.CustomDivisions(15).Value))
                h.Ui(Sub() h.Form.cmLA.Items(3).PerformClick())
                h.Ui(Sub()
                         h.Form.tbLA.Value = 42
                         GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(h.Form.tbLA, {EventArgs.Empty})
                     End Sub)
                h.Click(h.Form.pbRead)
                Assert.Equal(42, h.Ui(Function() h.Form.YLA.CustomDivisions(3).Value))
                ' The moved position lived only in memory; no file was made.
                Assert.False(File.Exists(Path.Combine(dir, "LA.dat")))
            End Using
        Finally
            Process.Start("chattr", "-i " & dir).WaitForExit()
            Directory.Delete(dir)
            ' Run after the folder is removed, before other tests.
            FormHost.RunFromProgramFolder()
        End Try
    End Sub

    <Fact>
    Public Sub TheToolbarZoomsPansPlacesTheCursorAndRestoresTheView()
        Using h As New FormHost("2ka")
            Read(h)
            Dim x As NationalInstruments.UI.Range = h.Ui(Function() h.Form.XLA.Range)
            h.Click(h.Form.Button2)
            Assert.Equal(NationalInstruments.UI.GraphDefaultInteractionMode.ZoomXY, h.Ui(Function() h.Form.waveLA.InteractionModeDefault))
            h.Click(h.Form.Button5)
            Assert.Equal(NationalInstruments.UI.GraphDefaultInteractionMode.PanXY, h.Ui(Function() h.Form.waveLA.InteractionModeDefault))
            h.Ui(Sub()
                     ' The X range becomes x.Minimum to x.Minimum/2. For a minimum of -0.01 that
                     ' is -0.01 to -0.005.
                     h.Form.XLA.Range = New NationalInstruments.UI.Range(x.Minimum, x.Minimum / 2)
                     h.Form.YLA.Range = New NationalInstruments.UI.Range(-50, 0)
                 End Sub)
            h.Click(h.Form.pbLACursor)
            Assert.Equal(NationalInstruments.UI.GraphDefaultInteractionMode.DragCursor, h.Ui(Function() h.Form.waveLA.InteractionModeDefault))
            ' The cursor goes to the middle of the visible range: (-0.01 + -0.005)/2 = -0.0075,
            ' which is 0.75 of the minimum.
            Assert.Equal(x.Minimum * 0.75, h.Ui(Function() h.Form.curLA.XPosition), 12)
            ' Button3 restores the read's X range and a Y range of -100 to 100.
            h.Click(h.Form.Button3)
            Assert.Equal(x.Minimum, h.Ui(Function() h.Form.XLA.Range.Minimum))
            Assert.Equal(x.Maximum, h.Ui(Function() h.Form.XLA.Range.Maximum))
            Assert.Equal(-100.0, h.Ui(Function() h.Form.YLA.Range.Minimum))
            Assert.Equal(100.0, h.Ui(Function() h.Form.YLA.Range.Maximum))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheLAOptionTheTabSaysWhyAndReturnsToConnect()
        ' The 1k personality is expected to fail the :OPTION:LA? check.
        Using h As New FormHost("1k")
            h.Scan()
            h.Form.BeginInvoke(New Action(Sub() h.Form.tabDSO.SelectedIndex = 5))
            Dim box As Form = Nothing
            FormHost.WaitFor(Function()
                                 ' Any open form other than the main one is taken to be the error
                                 ' message.
                                 box = h.Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot h.Form))
                                 Return box IsNot Nothing
                             End Function)
            Assert.Equal("Error", h.Ui(Function() box.Text))
            h.Ui(Sub() box.Close())
            ' Closing the message sends the tabs back to index 0.
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.tabDSO.SelectedIndex = 0))
        End Using
    End Sub
End Class
