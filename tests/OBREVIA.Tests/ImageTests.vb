Imports System.IO
Imports System.Reflection

''' <summary>
''' The Image tab against the scope stand-in: reading the screen, saving, printing, full screen,
''' recording, copying, the measurements, the DSO200's rotation and the virtual front panel.
''' </summary>
Public Class ImageTests

    Private Shared Function Open(ByVal personality As String) As FormHost
        Return FormHost.OnTab(personality, 1)
    End Function

    Private Shared Function Outputs(ByVal h As FormHost) As Integer
        Return h.Scope.Received.Count(Function(l) l = ":DISP:OUTP?")
    End Function

    ''' <summary>Clicks Read on a single-image scope and waits for its one image.</summary>
    Private Shared Sub ReadOnce(ByVal h As FormHost)
        h.Form.g_bmpDSO = Nothing
        Dim n As Integer = Outputs(h)
        h.Click(h.Form.pbRead)
        FormHost.WaitFor(Function() Outputs(h) > n AndAlso h.Form.g_bmpDSO IsNot Nothing AndAlso h.Ui(Function() h.Form.pbRead.Enabled))
        Threading.Thread.Sleep(300)
    End Sub

    ''' <summary>A copy of the image read, taken on the UI thread, which paints it.</summary>
    Private Shared Function Picture(ByVal h As FormHost) As Bitmap
        Return h.Ui(Function() New Bitmap(h.Form.g_bmpDSO))
    End Function

    ''' <summary>Pixels of the picture that differ from the screen the stand-in draws now (RGB565 rounding allowed).</summary>
    Private Shared Function Differ(ByVal h As FormHost, ByVal img As Image) As Integer
        Dim a As New Bitmap(img), b As Bitmap = h.Scope.DrawScreen()
        Dim n As Integer = 0
        For y As Integer = 0 To b.Height - 1
            For x As Integer = 0 To b.Width - 1
                Dim p As Color = a.GetPixel(x, y), q As Color = b.GetPixel(x, y)
                If Math.Abs(CInt(p.R) - q.R) > 8 OrElse Math.Abs(CInt(p.G) - q.G) > 8 OrElse Math.Abs(CInt(p.B) - q.B) > 8 Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>
    ''' The picture's bounds when a layout is restored: they are computed again from the page, and
    ''' the anchored picture follows the window's border, so they may differ by a few pixels.
    ''' </summary>
    Private Shared Sub AssertNear(ByVal expected As Rectangle, ByVal actual As Rectangle)
        Assert.True(Math.Abs(actual.X - expected.X) + Math.Abs(actual.Y - expected.Y) + Math.Abs(actual.Width - expected.Width) + Math.Abs(actual.Height - expected.Height) <= 8, actual.ToString())
    End Sub

    Private Shared Function Messages(ByVal h As FormHost) As String()
        Return h.Ui(Function() h.Form.listMsg.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray())
    End Function

    ' Mono's X11 layer, where the window manager's focus and the clipboard live.
    Private Shared ReadOnly X11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XSetInputFocus(ByVal display As IntPtr, ByVal w As IntPtr, ByVal revert As Integer, ByVal time As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Gives the window the input focus, as a window manager does when the user clicks it (Xvfb
    ''' runs none), so that Form.ActiveForm is the program's window.
    ''' </summary>
    Private Shared Sub Activate(ByVal h As FormHost)
        h.Ui(Sub() XSetInputFocus(CType(X11.GetField("DisplayHandle", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IntPtr), h.Form.Handle, 2, IntPtr.Zero))
    End Sub

    Private Shared Function TempFile(ByVal ext As String) As String
        Return Path.Combine(Path.GetTempPath(), "img-" & Guid.NewGuid().ToString("N") & "." & ext)
    End Function

    ''' <summary>
    ''' A 1K scope is read again and again until Stop; the picture is the stand-in's screen (234
    ''' rows, the last one repeated below). Start and Stop go to the message list, which the tab
    ''' keeps when the user leaves it and comes back. A scope unplugged while it is read ends the
    ''' read with the port's message, and Read is enabled again.
    ''' </summary>
    <Fact>
    Public Sub ReadShows1KScreenAgainAndAgainUntilStop()
        Using h As FormHost = Open("1k")
            h.Click(h.Form.pbRead)
            FormHost.WaitFor(Function() Outputs(h) >= 3)
            Assert.True(h.Ui(Function() h.Form.pictureDSO.Visible AndAlso Not h.Form.pbRead.Enabled))
            h.Click(h.Form.pbStopRead)
            Dim n As Integer = -1
            FormHost.WaitFor(Function()
                                 Dim was As Integer = n
                                 Threading.Thread.Sleep(1500)
                                 n = Outputs(h)
                                 Return n = was
                             End Function)
            Dim bmp As Bitmap = Picture(h)
            Assert.Equal(New Size(320, 240), bmp.Size)
            Assert.Equal(0, Differ(h, bmp))
            For x As Integer = 0 To 319 Step 7
                Assert.Equal(bmp.GetPixel(x, 233), bmp.GetPixel(x, 239))
            Next
            Assert.True(h.Ui(Function() h.Form.pbRead.Enabled))
            Assert.Equal({"Started", "Stopped"}, Messages(h))
            h.SelectTab(0)
            Assert.Empty(Messages(h))
            h.SelectTab(1)
            Assert.Equal({"Started", "Stopped"}, Messages(h))

            h.Click(h.Form.pbRead)
            Dim m As Integer = Outputs(h)
            FormHost.WaitFor(Function() Outputs(h) > m)
            h.Scope.Stop()
            FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRead.Enabled))
            Dim msgs As String() = Messages(h)
            Assert.Equal({"Started", "Stopped", "Started"}, msgs.Take(3))
            Assert.NotEmpty(msgs(3))
            Assert.Equal({"Stopped"}, msgs.Skip(4))
        End Using
    End Sub

    ''' <summary>A 3K scope is read once: one request, its screen in the picture, Read enabled again.</summary>
    <Fact>
    Public Sub ReadShows3KScreenOnce()
        Using h As FormHost = Open("3k")
            Assert.False(h.Ui(Function() h.Form.pbRec.Enabled OrElse h.Form.rbLandscape.Visible))
            ReadOnce(h)
            Threading.Thread.Sleep(1000)
            Assert.Equal(1, Outputs(h))
            Assert.Equal(New Size(800, 600), Picture(h).Size)
            Assert.Equal(0, Differ(h, Picture(h)))
        End Using
    End Sub

    ''' <summary>
    ''' The driver as a program uses it: a screen whose transfer stalls after its header is given
    ''' up, and the next read brings it; a DSO200 unplugged after it was identified makes each
    ''' read throw, and the read is tried again once, not without end. Both give Nothing.
    ''' </summary>
    <Fact>
    Public Sub TheDriverGivesUpAStalledOrFailingScreenRead()
        FormHost.RunFromProgramFolder()
        Dim dso As New DSODriver.CDSO
        Dim read As Func(Of Bitmap) = Function()
                                          Dim t As Threading.Tasks.Task(Of Bitmap) = Threading.Tasks.Task.Run(Function() dso.ReadImg())
                                          Assert.True(t.Wait(30000))
                                          Return t.Result
                                      End Function
        Using sim As ScopeSim.Scope = FormHost.StartScope("3k")
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            sim.Stall = True
            Assert.Null(read())
            sim.Stall = False
            Assert.Equal(New Size(800, 600), read().Size)
            dso.Close()
        End Using
        dso = New DSODriver.CDSO
        Using sim As ScopeSim.Scope = FormHost.StartScope("200")
            dso.Open(3)
            dso.DSOInfo(dso.ScanDSO(3))
            dso.Close()
        End Using
        Assert.Null(read())
    End Sub

    ''' <summary>
    ''' The DSO200 shows Landscape and Portrait; each sets the rotation, and the next read picks the
    ''' picture of that rotation.
    ''' </summary>
    <Fact>
    Public Sub RotationOfTheDSO200SetsTheScreenThatIsRead()
        Using h As FormHost = Open("200")
            Assert.True(h.Ui(Function() h.Form.rbLandscape.Visible AndAlso h.Form.rbPortrait.Visible))
            h.Ui(Sub() h.Form.rbPortrait.Checked = True)
            FormHost.WaitFor(Function() h.Scope.Rotation() = 0)
            ReadOnce(h)
            Assert.Equal(New Size(600, 640), Picture(h).Size)
            Assert.Equal(0, Differ(h, Picture(h)))
            h.Ui(Sub() h.Form.rbLandscape.Checked = True)
            FormHost.WaitFor(Function() h.Scope.Rotation() = 1)
            ReadOnce(h)
            Assert.Equal(New Size(640, 600), Picture(h).Size)
            Assert.Equal(0, Differ(h, Picture(h)))
        End Using
    End Sub

    ''' <summary>Save writes the image read in the format that the chosen name's extension names.</summary>
    <Fact>
    Public Sub SaveWritesTheImageInTheFormatOfItsExtension()
        Dim formats As New Dictionary(Of String, Imaging.ImageFormat) From {
            {"gif", Imaging.ImageFormat.Gif}, {"jpg", Imaging.ImageFormat.Jpeg}, {"bmp", Imaging.ImageFormat.Bmp},
            {"tif", Imaging.ImageFormat.Tiff}, {"png", Imaging.ImageFormat.Png}}
        Using h As FormHost = Open("3k")
            ReadOnce(h)
            For Each f As KeyValuePair(Of String, Imaging.ImageFormat) In formats
                Dim file As String = TempFile(f.Key)
                Try
                    h.ClickAsync(h.Form.pbSave)
                    h.AcceptFileDialog(file)
                    FormHost.WaitFor(Function() IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
                    Threading.Thread.Sleep(300)
                    Using img As Image = Image.FromFile(file)
                        Assert.Equal(f.Value.Guid, img.RawFormat.Guid)
                        Assert.Equal(New Size(800, 600), img.Size)
                        If f.Key <> "jpg" Then Assert.Equal(0, Differ(h, img))
                    End Using
                Finally
                    IO.File.Delete(file)
                End Try
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Print shows the print dialog, then prints the image on the default printer (the CUPS PDF
    ''' queue, which writes the page to ~/PDF).
    ''' </summary>
    <Fact>
    Public Sub PrintPrintsTheImage()
        Dim dir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before As String() = If(Directory.Exists(dir), Directory.GetFiles(dir), New String() {})
        Using h As FormHost = Open("3k")
            ReadOnce(h)
            h.ClickAsync(h.Form.pbPrint)
            Dim dlg As Form = Nothing
            FormHost.WaitFor(Function()
                                 dlg = h.Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot h.Form AndAlso f.Visible))
                                 Return dlg IsNot Nothing
                             End Function)
            Assert.Equal("Print", h.Ui(Function() dlg.Text))
            h.Ui(Sub() CType(dlg.AcceptButton, Button).PerformClick())
            Dim pdf As String = Nothing
            FormHost.WaitFor(Function()
                                 pdf = If(Directory.Exists(dir), Directory.GetFiles(dir).Except(before).FirstOrDefault(), Nothing)
                                 Return pdf IsNot Nothing AndAlso File.ReadAllText(pdf).Contains("%%EOF")
                             End Function, 60)
            Dim text As String = File.ReadAllText(pdf)
            File.Delete(pdf)
            Assert.StartsWith("%PDF", text)
            Assert.Contains("/Width 800", text)
            Assert.Contains("/Height 600", text)
        End Using
    End Sub

    ''' <summary>Full screen puts the picture over the whole screen; a double-click on it brings it back.</summary>
    <Fact>
    Public Sub FullScreenAndBackByDoubleClick()
        Using h As FormHost = Open("3k")
            ReadOnce(h)
            Dim bounds As Rectangle = h.Ui(Function() h.Form.pictureDSO.Bounds)
            Dim form As Rectangle = h.Ui(Function() h.Form.Bounds)
            Activate(h)
            h.Click(h.Form.pbScreen)
            Assert.Same(h.Form, h.Ui(Function() h.Form.pictureDSO.Parent))
            Assert.Equal(Screen.PrimaryScreen.Bounds, h.Ui(Function() h.Form.pictureDSO.Bounds))
            Assert.Equal(Screen.PrimaryScreen.Bounds, h.Ui(Function() h.Form.Bounds))
            Assert.Equal(FormBorderStyle.None, h.Ui(Function() h.Form.FormBorderStyle))
            h.Ui(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h.Form.pictureDSO, {EventArgs.Empty}))
            Assert.Same(h.Form.pageDisplay, h.Ui(Function() h.Form.pictureDSO.Parent))
            AssertNear(bounds, h.Ui(Function() h.Form.pictureDSO.Bounds))
            Assert.Equal(form.Location, h.Ui(Function() h.Form.Location))
            Assert.Equal(FormBorderStyle.FixedSingle, h.Ui(Function() h.Form.FormBorderStyle))
        End Using
    End Sub

    ''' <summary>
    ''' Record (1K) records the form while the image is read; after Stop recording the file chosen
    ''' holds the frames, each a picture of the form. A recording whose save is cancelled leaves
    ''' Record ready for the next one.
    ''' </summary>
    <Fact>
    Public Sub RecordWritesFramesOfTheFormWhileReading()
        Using h As FormHost = Open("1k")
            Assert.True(h.Ui(Function() h.Form.pbRec.Enabled))
            h.Click(h.Form.pbRead)
            h.Click(h.Form.pbRec)
            Dim n As Integer = Outputs(h)
            Threading.Thread.Sleep(2000)
            Assert.True(Outputs(h) > n)
            Dim file As String = TempFile("wmv")
            Try
                h.ClickAsync(h.Form.pbRecStop)
                h.AcceptFileDialog(file)
                FormHost.WaitFor(Function() IO.File.Exists(file))
                h.Click(h.Form.pbStopRead)
                Dim data As Byte() = IO.File.ReadAllBytes(file)
                Dim frames As Integer = Enumerable.Range(0, data.Length - 2).Count(Function(i) data(i) = &HFF AndAlso data(i + 1) = &HD8 AndAlso data(i + 2) = &HFF)
                Assert.True(frames >= 3, frames & " frames")
                Using img As Image = Image.FromStream(New MemoryStream(data))
                    Assert.Equal(h.Ui(Function() h.Form.Size), img.Size)
                End Using
                Assert.Equal({"Started", "Recording", "Recording saved", "Stopped"}, Messages(h))
                Assert.True(h.Ui(Function() h.Form.pbRec.Enabled AndAlso Not h.Form.pbRecStop.Enabled))
                h.Click(h.Form.pbRec)
                h.ClickAsync(h.Form.pbRecStop)
                h.CancelFileDialog()
                FormHost.WaitFor(Function() h.Ui(Function() h.Form.pbRec.Enabled AndAlso Not h.Form.pbRecStop.Enabled), 5)
            Finally
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    ''' <summary>Copy image reads the screen once and puts it on the clipboard.</summary>
    <Fact>
    Public Sub CopyImagePutsTheScreenOnTheClipboard()
        Using h As FormHost = Open("3k")
            Assert.True(h.Ui(Function() h.Form.pbCopyImg.Visible))
            h.Click(h.Form.pbCopyImg)
            Assert.Equal(1, Outputs(h))
            ' Mono offers an image on the clipboard to other programs but cannot read it back itself,
            ' so the image is taken from the clipboard's own store.
            Dim store As Object = X11.GetField("Clipboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
            Dim img As Image = CType(store.GetType().GetMethod("GetImage").Invoke(store, Nothing), Image)
            Assert.NotNull(img)
            Assert.Equal(0, Differ(h, img))
        End Using
    End Sub

    ''' <summary>
    ''' The measurements of CH1 and CH2 go to a text file (fields apart by three NULs) and to the
    ''' clipboard (three spaces), each reply with its unit and prefix.
    ''' </summary>
    <Fact>
    Public Sub MeasurementsOfCH1AndCH2AreSavedAndCopied()
        Using h As FormHost = Open("1k")
            Dim file As String = TempFile("txt")
            Try
                h.ClickAsync(h.Form.pbSaveAsTxt)
                h.AcceptFileDialog(file)
                FormHost.WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Split({vbCrLf}, StringSplitOptions.None).Length = 3)
                Dim lines As String() = IO.File.ReadAllText(file).Split({vbCrLf}, StringSplitOptions.None)
                Dim ch1 As String() = lines(0).Split({New String(Chr(0), 3)}, StringSplitOptions.None)
                Assert.Equal({"CH1", "Freq:1.00kHz", "Period:1.00mSec"}, ch1.Take(3).ToArray())
                Assert.Contains("Vrms:707.10mV", ch1)
                Assert.Contains("Vpp:2.00V", ch1)
                Assert.Equal(13, ch1.Length)
                Assert.StartsWith("CH2" & New String(Chr(0), 3) & "Freq:500.00Hz" & New String(Chr(0), 3) & "Period:2.00mSec", lines(1))
                Assert.Equal("", lines(2))
                h.Click(h.Form.pbCopyTxt)
                Dim copied As String = h.Ui(Function() Clipboard.GetText())
                Assert.Equal(IO.File.ReadAllText(file).Replace(New String(Chr(0), 3), "   "), copied)
            Finally
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Saving the measurements while a 1K is read again and again: a cancelled dialog writes
    ''' nothing, not even to the file saved before; a file that cannot be written is reported in a
    ''' message box; reading goes on after each.
    ''' </summary>
    <Fact>
    Public Sub SavingMeasurementsHonoursCancelReportsErrorsAndReadingGoesOn()
        Using h As FormHost = Open("1k")
            Dim file As String = TempFile("txt")
            Dim readingGoesOn As Action = Sub()
                                              Dim n As Integer = Outputs(h)
                                              FormHost.WaitFor(Function() Outputs(h) > n + 1)
                                          End Sub
            Try
                h.Click(h.Form.pbRead)
                h.ClickAsync(h.Form.pbSaveAsTxt)
                h.AcceptFileDialog(file)
                FormHost.WaitFor(Function() IO.File.Exists(file))
                readingGoesOn()
                IO.File.WriteAllText(file, "kept")
                h.ClickAsync(h.Form.pbSaveAsTxt)
                h.CancelFileDialog()
                readingGoesOn()
                Assert.Equal("kept", IO.File.ReadAllText(file))
                h.ClickAsync(h.Form.pbSaveAsTxt)
                h.AcceptFileDialog("/proc/measurements.txt")
                h.CloseMessageBox()
                readingGoesOn()
                h.Click(h.Form.pbStopRead)
            Finally
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    Private Shared Sub Mouse(ByVal h As FormHost, ByVal method As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal delta As Integer = 0)
        h.Ui(Sub() GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h.Form.imgVirtual, {New MouseEventArgs(If(method = "OnMouseClick", MouseButtons.Left, MouseButtons.None), If(method = "OnMouseClick", 1, 0), x, y, delta)}))
    End Sub

    ''' <summary>
    ''' The virtual panel of each family: a click on a button and on a knob, and a wheel notch over
    ''' a knob, send their keys (the knobs change the stand-in's time base and a channel's scale);
    ''' 3K and 2KA read the screen again. Moving over a knob names it; a second click on the panel
    ''' button closes it. The 2KA's SEARCH and CH3 volts knob come from its own map and file, and
    ''' every control that the family's map names over the panel has its entry in the panel file.
    ''' </summary>
    <Theory>
    <InlineData("1k", 590, 70, "ACQUIRE", 720, 270, 520, 270, 1)>
    <InlineData("3k", 590, 294, "CH2", 700, 160, 470, 345, 1)>
    <InlineData("2ka", 590, 140, "SEARCH", 760, 150, 660, 350, 3)>
    Public Sub VirtualPanelSendsKeysAndKnobs(ByVal personality As String, ByVal bx As Integer, ByVal by As Integer, ByVal button As String,
                                             ByVal kx As Integer, ByVal ky As Integer, ByVal wx As Integer, ByVal wy As Integer, ByVal wheelCh As Integer)
        Using h As FormHost = Open(personality)
            Dim layout As Rectangle = h.Ui(Function() h.Form.pictureDSO.Bounds)
            Assert.True(h.Ui(Function() h.Form.pbVirtualPanel.Visible))
            h.Click(h.Form.pbVirtualPanel)
            Assert.True(h.Ui(Function() h.Form.imgVirtual.Visible))
            h.Scope.ClearReceived()
            Mouse(h, "OnMouseClick", bx, by)
            Mouse(h, "OnMouseClick", kx, ky)
            Mouse(h, "OnMouseWheel", wx, wy, -120)
            Dim keys As String() = {":KEY:" & button & ":PRES 1", ":KEY:TIME_DIVISION:PRES 1", ":KEY:CH" & wheelCh & "_VOLT:PRES -1"}
            FormHost.WaitFor(Function() h.Scope.Scale(wheelCh) = 1.0)
            Assert.Equal(keys, h.Scope.Received.Take(3).ToArray())
            Assert.Equal(0.0002, h.Scope.TimeScale(), 9)
            If personality = "1k" Then
                Threading.Thread.Sleep(1000)
                Assert.Equal(0, Outputs(h))
            Else
                FormHost.WaitFor(Function() Outputs(h) >= 1 AndAlso h.Ui(Function() h.Form.pbRead.Enabled))
                Threading.Thread.Sleep(1000)
                Assert.Equal(0, Differ(h, Picture(h)))
            End If
            Mouse(h, "OnMouseMove", kx, ky)
            Assert.Equal("KNOB,TIME_DIVISION,1;" & kx & "," & ky, h.Ui(Function() h.Form.lblPos.Text))
            Dim named As New HashSet(Of String)
            h.Ui(Sub()
                     Dim move As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
                     For y As Integer = 0 To 400 Step 2
                         For x As Integer = 0 To 860 Step 2
                             move.Invoke(h.Form.imgVirtual, {New MouseEventArgs(MouseButtons.None, 0, x, y, 0)})
                             Dim f As String() = h.Form.lblPos.Text.Split(";"c)(0).Split(","c)
                             If f.Length > 1 Then named.Add(f(0) & "/" & f(1))
                         Next
                     Next
                 End Sub)
            Dim file As New Xml.XmlDocument()
            file.Load(Path.Combine(Application.StartupPath, "FWVP-" & personality.ToUpperInvariant() & ".xml"))
            Assert.True(named.Count > 20, named.Count.ToString())
            Assert.Empty(named.Where(Function(n) file.SelectSingleNode("/DSO/" & n) Is Nothing))
            h.Click(h.Form.pbVirtualPanel)
            Assert.False(h.Ui(Function() h.Form.imgVirtual.Visible))
            Assert.Equal(New Point(8, 8), h.Ui(Function() h.Form.pbVirtualPanel.Location))
            AssertNear(layout, h.Ui(Function() h.Form.pictureDSO.Bounds))
        End Using
    End Sub
End Class
