' Reads long-memory records and logic-analyser (LA) captures from the scope through g_DSO and
' draws them on frmGDS's waveLongMemory and waveLA graphs. Long-memory reads send run, stop or
' single commands. Every read turns each checked channel's samples into a CTrace, plots it, keeps
' it in g_LMTraceCollection, g_TraceCollection or g_LATrace, and then re-enables the buttons. An
' LA sample packs one digital channel per bit. The trace's Display string chooses which channels
' are drawn, and g_LAPos, mirrored in LA.dat, holds each channel's vertical position for
' ReadLAPos, the plot routines and the trackbar. Toolbar handlers set interaction modes, cursors
' and ranges, and the driver's ReadDataEvent drives the progress bars of the tab in view.
Imports System.IO
Imports DSODriver.CDSO
Imports Microsoft.Win32
Imports System.Threading
Imports NationalInstruments.Restricted
Imports NationalInstruments.UI

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "Read DSO long memory data"

    ''' <summary>
    ''' Reads the checked channels' long-memory records; it calls no Open or Close itself. Checked
    ''' channels are switched on and their readiness is checked, then the scope is stopped for the
    ''' reads. Each record becomes a CTrace that is plotted, stored in g_LMTraceCollection and
    ''' selected. The scope is set running again with :RUN once every channel is done.
    ''' </summary>
    Private Sub Read2KALongData()
        Dim i As Integer
        Dim bLMEnable(3) As Boolean
        Dim bReady As Boolean
        Dim dblSignalData(4000000) As Double
        Dim item As CheckBox
        Dim cbLMCH As ArrayList = New ArrayList
        cbLMCH.Add(cbLMCH1)
        cbLMCH.Add(cbLMCH2)
        cbLMCH.Add(cbLMCH3)
        cbLMCH.Add(cbLMCH4)
        Dim iDataLen, iLength, iPos As Integer
        Dim strSignalLMInfo, sCH, strCmd As String
        sCH = ""
        bReady = False
        ' DSO2KA2H, FW2KA2H and the DSO200 are handled as two-channel models; every other type
        ' as four-channel.
        If g_DSO.getDSOType = DSOType.DSO2KA2H Or g_DSO.getDSOType = DSOType.FW2KA2H Or g_DSO.getDSOType = DSOType.DSO200 Then
            iLength = 2
        Else
            iLength = 4
        End If
        For i = 0 To iLength - 1
            item = cbLMCH.Item(i)
            If item.Checked Then
                sCH = (i + 1).ToString
                strCmd = ":CHAN" & sCH & ":DISP ON"
                g_DSO.SendCmd(strCmd, False)
            End If
        Next

        For i = 0 To iLength - 1
            item = cbLMCH.Item(i)
            If item.Checked Then

                ' CheckLongDataStatus gets the 1-based channel and 10. A channel that is not ready
                ' only raises a message box, and the read below still goes ahead for it.
                bReady = g_DSO.CheckLongDataStatus(i + 1, 10)
                If bReady Then
                    Continue For
                Else
                    MessageBox.Show("Raw data is not ready!")
                End If
            End If
        Next
        strCmd = ":STOP"
        g_DSO.SendCmd(strCmd, False)

        For i = 0 To iLength - 1
            item = cbLMCH.Item(i)
            If item.Checked Then
                strSignalLMInfo = ""
                sCH = (i + 1).ToString
                ' The same 4000001-value buffer is passed for every channel. ReadLongData returns
                ' the sample count and fills strSignalLMInfo with ';'-separated status, which
                ' becomes one item per line for the CTrace.
                iDataLen = g_DSO.ReadLongData(sCH, dblSignalData, strSignalLMInfo)
                strSignalLMInfo = strSignalLMInfo.Replace(";", vbCrLf)
                iPos = g_DSO.ReadCHPos(sCH)
                Dim trace As New CTrace(iDataLen, 0, 0, iPos, strSignalLMInfo, dblSignalData)
                PlotLMCH(trace)
                g_LMTraceCollection.Add(trace)
                SetLMProgress(sCH, 100)
                ' SelectLM takes the 1-based channel, so the last channel read ends up with the
                ' visible Y axis.
                SelectLM(i + 1)
            End If
        Next
        strCmd = ":RUN"
        g_DSO.SendCmd(strCmd, False)
        pbRead.Enabled = True
        pbSave.Enabled = True
        pbDelete.Enabled = True
        ' Only the first iLength checkboxes (2 or 4) are re-enabled.
        For i = 0 To iLength - 1
            item = cbLMCH.Item(i)

            item.Enabled = True
        Next
    End Sub
#End Region


#Region "Manage UI when reading long memory data"
    ''' <summary>
    ''' Reads CH1 and/or CH2 into CTraces; only the first two checkboxes count. It opens g_DSO
    ''' itself and closes it on both of its return paths. Long memory reads with ReadLongData after
    ''' a single-trigger wait, and normal memory reads with ReadData.
    ''' </summary>
    Private Sub ReadLongData()
        Dim i As Integer
        Dim bLMEnable(3) As Boolean
        Dim bLongMemory As Boolean
        Dim bCheckAcq As Boolean
        Dim dblSignalData(2000000) As Double
        Dim dblSignalData1(2000000) As Double
        Dim Trace As CTrace
        Dim Traces As Collection
        Dim iCHNum As Integer
        Dim iCHRead As Integer
        Dim iLength As Integer
        Dim iPos As Integer
        Dim strSignalLMInfo, sCH As String
        ' Without long memory, g_iTrig is forced to 1 below, so the read goes ahead at once.
        If g_DSO.IsLongMemory = True Then
            bLongMemory = True
        Else
            bLongMemory = False
        End If
        Traces = New Collection
        g_DSO.Open(g_iSelectDSO)
        'Get current UI status
        bLMEnable(0) = cbLMCH1.Checked
        bLMEnable(1) = cbLMCH2.Checked
        'If Number of LM channel>0, prepare to read data
        iCHNum = 0
        ' The scope is set running, and CheckCHStatus is given each of the two flags before iCHNum
        ' counts the enabled ones.
        g_DSO.SendCmd(":RUN", False)
        For i = 0 To 1
            sCH = (i + 1).ToString
            CheckCHStatus(bLMEnable(i), i + 1)
            If bLMEnable(i) Then iCHNum = iCHNum + 1
        Next
        ' With no channel enabled, the device is closed and nothing is read. The 2000000 and
        ' 1000000 lengths give two channels half the per-channel length, but iLength is
        ' overwritten by the count each read returns.
        Select Case iCHNum
            Case 0
                g_DSO.Close()
                Exit Sub
            Case 1
                iLength = 2000000
            Case 2
                iLength = 1000000
        End Select
        For i = 0 To 1
            sCH = (i + 1).ToString
            If bLMEnable(i) Then
                iPos = g_DSO.ReadCHPos(sCH)
            End If
        Next

        Dim strCmd As String
        If bLongMemory = True Then
            ' In long memory with g_iTrig at 0, :SING arms a single acquisition and ~tmp in the
            ' current directory is deleted; File.Delete does nothing when the file is absent.
            ' WaitThread then runs WaitInput while dlgMsg blocks modally, and the branch below
            ' depends on the value g_iTrig holds after the dialog closes.
            If g_iTrig = 0 Then
                strCmd = ":SING"
                g_DSO.SendCmd(strCmd, False)
                IO.File.Delete("~tmp")
                WaitThread = New Thread(AddressOf WaitInput)
                WaitThread.Start()
                dlgMsg.ShowDialog()
            End If
        Else
            g_iTrig = 1
        End If


        ' g_iTrig = 1 lets the data be read. Any other value leaves the graph untouched, sets
        ' g_iTrig to 2 and restarts the scope with :RUN.
        If g_iTrig = 1 Then
            For i = 0 To 1
                If bLMEnable(i) Then
                    sCH = (i + 1).ToString
                    If i = 0 Then
                        If bLongMemory Then
                            bCheckAcq = False
                            Dim iret As Integer = 0
                            ' Before CH1 is read in long memory, :ACQ:STAT is sent as a query once
                            ' a second until SendCmd returns non-zero, with pbRead disabled
                            ' meanwhile. The loop has no other exit and runs only in the CH1
                            ' branch.
                            While iret = 0
                                pbRead.Enabled = False
                                iret = g_DSO.SendCmd(":ACQ:STAT", True)
                                Threading.Thread.Sleep(1000)
                            End While
                        End If
                        If bLongMemory Then
                            iLength = g_DSO.ReadLongData(sCH, dblSignalData)
                        Else
                            iLength = g_DSO.ReadData(sCH, dblSignalData)
                        End If
                        ' CH1 and CH2 read into separate buffers, so the two reads never land in
                        ' the same array.
                        Traces.Add(dblSignalData)
                    Else
                        If bLongMemory Then
                            bCheckAcq = False

                            iLength = g_DSO.ReadLongData(sCH, dblSignalData1)
                        Else
                            iLength = g_DSO.ReadData(sCH, dblSignalData1)
                        End If
                        Traces.Add(dblSignalData1)
                    End If

                    iCHRead = iCHRead + 1
                    sCH = (i + 1).ToString
                    iPos = g_DSO.ReadCHPos(sCH)
                    ' The status text comes from ReadDSOStatus2, given the channel, the memory
                    ' mode and the length just read.
                    strSignalLMInfo = ReadDSOStatus2(sCH, bLongMemory, iLength)
                    If i = 0 Then
                        Trace = New CTrace(iLength, 0, 0, iPos, strSignalLMInfo, dblSignalData)
                        PlotLMCH(Trace)
                    Else
                        Trace = New CTrace(iLength, 0, 0, iPos, strSignalLMInfo, dblSignalData1)
                        PlotLMCH(Trace)
                    End If

                    g_LMTraceCollection.Add(Trace)
                    SetLMProgress(sCH, 100)
                    Trace = Nothing
                End If
            Next
            waveLongMemory.XAxes(0).Visible = True
            pbRead.Enabled = True
            pbSave.Enabled = True
            pbDelete.Enabled = True
        Else
            g_iTrig = 2
            strCmd = ":RUN"
            g_DSO.SendCmd(strCmd, False)
        End If
        g_DSO.Close()
        ' Only the CH1 and CH2 checkboxes are re-enabled here.
        cbLMCH1.Enabled = True
        cbLMCH2.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets channel sCH's progress bar to per; sCH is "1" to "4", or "5" for pBarLA. Tab index 4
    ''' picks the long-memory bars, and any other tab picks the LA bars. per must lie within the
    ''' bar's Minimum and Maximum, or ProgressBar throws.
    ''' </summary>
    Sub SetLMProgress(ByVal sCH As String, ByVal per As Integer)
        Dim item As ProgressBar
        Dim pBarCH As ArrayList = New ArrayList
        If tabDSO.SelectedIndex = 4 Then
            pBarCH.Add(pBarLMCH1)
            pBarCH.Add(pBarLMCH2)
            pBarCH.Add(pBarLMCH3)
            pBarCH.Add(pBarLMCH4)
        Else
            pBarCH.Add(pBarLACH1)
            pBarCH.Add(pBarLACH2)
            pBarCH.Add(pBarLACH3)
            pBarCH.Add(pBarLACH4)
            pBarCH.Add(Me.pBarLA)
        End If

        ' For example, CInt("3") - 1 = 2 picks the third bar. A number past the list makes Item
        ' throw.
        item = pBarCH.Item(CInt(sCH) - 1)
        item.Value = per
    End Sub
#End Region

#Region "LA Functions"
    ''' <summary>
    ''' Turns a sample into its 16-bit binary text, most significant bit first, by taking the
    ''' remainder by 2 sixteen times and putting each bit in front. The Double converts to UInt16,
    ''' so values outside 0 to 65535 overflow. For example, 5 gives 0000000000000101, and the
    ''' character at index 15 - n is bit n.
    ''' </summary>
    Private Function ReadLAValue(ByVal dVal As Double) As String
        Dim i As UInt16
        Dim iVal As UInt16
        Dim sVal As String
        iVal = dVal
        sVal = ""

        For i = 0 To 15

            If (iVal Mod 2) = 0 Then
                sVal = "0" & sVal
                ' The / yields a Double that converts back to UInt16 exactly, because the value is
                ' even here.
                iVal = iVal / 2
            Else
                sVal = "1" & sVal
                iVal = (iVal - 1) / 2
            End If

        Next
        Return sVal
    End Function

    ''' <summary>
    ''' Binder used when reading LA.dat. Any type the formatter asks it to bind is refused with a
    ''' SerializationException, which ReadLAPos lets propagate to its caller.
    ''' </summary>
    Private Class LAPosBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in LA.dat")
        End Function
    End Class

    ''' <summary>
    ''' Returns every LA channel's position as a string: either LA.dat's comma-separated string
    ''' split into an array, or g_LAPos itself when the file is absent. Callers assign the result to
    ''' g_LAPos, so without the file the array keeps its values, and with the file the file's values
    ''' replace them.
    ''' </summary>
    Private Function ReadLAPos() As String()
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        formatter.Binder = New LAPosBinder
        Dim sFilePath As String
        Dim sVals(16) As String
        sFilePath = Application.StartupPath & "\LA.dat"
        ' Without LA.dat (InitLA could not make it) the positions are those kept in g_LAPos.
        If Not File.Exists(sFilePath) Then Return g_LAPos

        Using fs As FileStream = File.Open(sFilePath, FileMode.Open)
            ' The deserialized object converts to String for Split. Five stored values give a
            ' five-element array, replacing the sVals(16) allocation.
            sVals = Split(formatter.Deserialize(fs), ",")
        End Using
        Return sVals
    End Function

    ''' <summary>
    ''' Joins the positions with commas, so {100, 120} becomes 100,120, and serializes that string
    ''' from the start of LA.dat. The array needs at least one element, because element sLAs.Length
    ''' - 1 is read.
    ''' </summary>
    Private Sub WriteLAPos(ByVal sLAs() As String)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim sLAPos As String = ""
        Dim i As Integer
        For i = 0 To sLAs.Length - 2
            sLAPos = sLAPos & sLAs(i) & ","
        Next
        sLAPos = sLAPos & sLAs(sLAs.Length - 1)
        ' Without LA.dat (InitLA could not make it) the positions stay in g_LAPos only.
        If Not File.Exists(Application.StartupPath & "\LA.dat") Then Exit Sub

        Using fs As FileStream = File.Open(Application.StartupPath & "\LA.dat", FileMode.Open)
            formatter.Serialize(fs, sLAPos)
        End Using
    End Sub

    ''' <summary>
    ''' Returns one channel's position, taken from LA.dat when the file exists and from g_LAPos
    ''' otherwise. la is a 0-based index and must lie within the stored list.
    ''' </summary>
    Private Function ReadLAPos(ByVal la As Integer) As String
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        formatter.Binder = New LAPosBinder
        Dim sFilePath As String
        Dim sVals(16) As String
        sFilePath = Application.StartupPath & "\LA.dat"
        If Not File.Exists(sFilePath) Then Return g_LAPos(la)

        Using fs As FileStream = File.Open(sFilePath, FileMode.Open)
            sVals = Split(formatter.Deserialize(fs), ",")
        End Using
        Return sVals(la)
    End Function

    ''' <summary>
    ''' Draws every displayed LA channel from trace's packed samples, where bit j of each sample is
    ''' channel j. Baseline marks are drawn for all displayed channels first, then the waveforms.
    ''' Memory Length + 1 points are plotted over Memory Length sample periods centred on the
    ''' Horizontal Position. Without long memory, a 100 ms pause follows each channel.
    ''' </summary>
    Private Sub PlotAllLA(ByVal trace As CTrace)
        Dim iVal(16, 1000001) As Integer
        Dim i As Integer
        Dim j, k As Integer
        Dim xMin, xMax As Double
        Dim dblDivision, dblSamplePeriod As Double
        Dim iCurJ As Integer
        Dim iRaw As Integer
        Dim dblData(1000001) As Double
        dblSamplePeriod = trace.ReadStatusInfo("Sampling Period")
        ' With dblDivision fixed at 25, the scaling by dblDivision / 25 below leaves the levels
        ' unchanged.
        dblDivision = 25 'us
        Dim iLALen As Integer = trace.ReadStatusInfo("Memory Length")
        Dim dblHPos As Double = trace.ReadStatusInfo("Horizontal Position")
        Dim sDisp As String = trace.ReadStatusInfo("Display")
        iCurJ = 0
        ' For example, 1000 samples at 1E-6 s with position 0 give an x range of -0.0005 to
        ' 0.0005.
        xMin = -1 * (iLALen * dblSamplePeriod / 2) + dblHPos
        xMax = iLALen * dblSamplePeriod / 2 + dblHPos
        If iCurJ = 0 Then
            XLA.Range = New Range(xMin, xMax)
        End If

        Dim iCurLACHDisp As Integer
        Dim iPos As Integer
        iCurLACHDisp = 1
        For j = 0 To g_NumOfLA - 1
            iPos = g_LAPos(j)
            ' Display is read from the right: with g_NumOfLA = 16, channel 0 reads character 15
            ' and channel 15 reads character 0. A "1" converts to the Integer 1 for the test.
            k = sDisp.Substring((g_NumOfLA - 1 - j), 1)
            If k = 1 Then
                DrawLACustomDivision(j, iPos)
                waveLA.Refresh()
            End If
        Next


        For j = 0 To g_NumOfLA - 1
            iPos = g_LAPos(j)
            k = sDisp.Substring((g_NumOfLA - 1 - j), 1)
            If k = 1 Then

                ' dblData holds 1000002 values, so Memory Length may be at most 1000001.
                For i = 0 To iLALen
                    iRaw = CUInt(trace.m_dSource(i))
                    ' iCurLACHDisp is 1 shifted left j times, so (iRaw And mask) / mask is this
                    ' channel's bit as 0 or 1. The level is bit * 4 - 90 + iPos: with iPos 100,
                    ' low plots at 10 and high at 14, and the low level matches the iPos - 90
                    ' baseline mark.
                    dblData(i) = (iRaw And iCurLACHDisp) / iCurLACHDisp
                    dblData(i) = (dblData(i) * 4 - 90 + iPos)
                    dblData(i) = dblData(i) * dblDivision / 25
                Next i
                waveLA.Plots.Item(j).PlotY(dblData, 0, iLALen + 1, xMin, dblSamplePeriod)
                waveLA.Plots.Item(j).Visible = True
                waveLA.Refresh()

            End If
            ' The mask shifts for every channel, displayed or not, which keeps bit j tied to
            ' channel j.
            iCurLACHDisp = iCurLACHDisp << 1
            If Not cbLongMem.Checked Then Threading.Thread.Sleep(100)
        Next


    End Sub

    ''' <summary>
    ''' Draws LA channel iLA at position iPos when Display marks it shown, taking its bit from
    ''' ReadLAValue's text. Memory Length samples are converted and the last is repeated once, so
    ''' Memory Length + 1 points are drawn, as in PlotAllLA. Only channel 0 sets the x range. The
    ''' buffer allows at most 500001 samples.
    ''' </summary>
    Private Sub PlotOneLA(ByVal iLA As Integer, ByVal iPos As Integer, ByVal trace As CTrace)
        Dim dblSignalLAData(500001) As Double
        Dim i As Integer
        Dim strVal As String
        Dim xMin, xMax As Double
        Dim dblDivision, dblSamplePeriod As Double
        dblSamplePeriod = trace.ReadStatusInfo("Sampling Period")
        dblDivision = 25 'us
        Dim iLALen As Integer = trace.ReadStatusInfo("Memory Length")
        Dim dblHPos As Double = trace.ReadStatusInfo("Horizontal Position")
        Dim sDisp As String = trace.ReadStatusInfo("Display")
        xMin = -1 * (iLALen * dblSamplePeriod / 2) + dblHPos
        xMax = iLALen * dblSamplePeriod / 2 + dblHPos
        If iLA = 0 Then
            XLA.Range = New Range(xMin, xMax)
        End If
        Dim iDisp As Integer
        iDisp = sDisp.Substring((g_NumOfLA - 1 - iLA), 1)
        'Check if signal is displayed
        If iDisp = 1 Then

            For i = 0 To iLALen - 1
                strVal = ReadLAValue(trace.m_dSource(i))
                ' For example, a sample of 5 with iLA 2 reads character 13 of 0000000000000101,
                ' which is 1, giving 4 - 90 + iPos.
                dblSignalLAData(i) = CInt(strVal.Substring(15 - iLA, 1)) * 4 - 90 + iPos
                dblSignalLAData(i) = dblSignalLAData(i) * dblDivision / 25
            Next
            dblSignalLAData(iLALen) = dblSignalLAData(iLALen - 1)

            waveLA.Plots(iLA).PlotY(dblSignalLAData, 0, iLALen + 1, xMin, dblSamplePeriod)
            waveLA.Plots.Item(iLA).Visible = True
            DrawLACustomDivision(iLA, iPos)
        End If


    End Sub

    ''' <summary>
    ''' The read thread's start on the LA tab: the LA capture into g_LATrace, whose status is the
    ''' capture's header, and the checked analog channels into g_TraceCollection and onto waveLA's
    ''' analog plots.
    ''' </summary>
    Private Sub ReadLA()
        Dim dLA(3000000) As Double
        Dim dData(25000) As Double
        Dim iLen, i As Integer
        Dim trace As CTrace
        Dim cbLACH() As CheckBox = {cbLACH1, cbLACH2, cbLACH3, cbLACH4}
        Try
            g_DSO.Open(g_iSelectDSO)
            ' A result of zero or less leaves g_LATrace and g_NumOfLA as they were.
            iLen = g_DSO.ReadLA(dLA, cbLongMem.Checked)
            If iLen > 0 Then
                ' The driver repeats the last sample after the record; the trace keeps it, as
                ' PlotAllLA plots Memory Length + 1 points.
                g_LATrace = New CTrace(iLen + 1, 0, 0, 0, g_DSO.CHStatus, dLA)
                ' One Display character per LA channel sets how many channels the plot routines
                ' walk.
                g_NumOfLA = g_LATrace.ReadStatusInfo("Display").Length
            End If
            For i = 0 To 3
                If cbLACH(i).Visible And cbLACH(i).Checked Then
                    ' Each analog channel reuses dData, which holds 25001 values.
                    iLen = g_DSO.ReadData((i + 1).ToString, dData)
                    If iLen > 0 Then
                        trace = New CTrace(iLen, iLen, 0, g_DSO.ReadCHPos((i + 1).ToString), g_DSO.CHStatus, dData)
                        g_TraceCollection.Add(trace)
                        PlotLAAnalog(trace)
                    End If
                    SetLMProgress((i + 1).ToString, 100)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            g_DSO.Close()
            pbRead.Enabled = True
            ' Save is offered only once an LA capture exists.
            pbSave.Enabled = Not g_LATrace Is Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Plots an analog trace of the LA tab on waveLA's plot of its source (CH1 to CH4), on the
    ''' same time axis as the LA channels and raised by the trace's position. The record of Memory
    ''' Length samples is centred on the horizontal position; an imported trace may hold fewer.
    ''' </summary>
    Private Sub PlotLAAnalog(ByVal trace As CTrace)
        Dim plotCH() As WaveformPlot = {plotCH1, plotCH2, plotCH3, plotCH4}
        Dim iLen As Integer = trace.ReadStatusInfo("Memory Length")
        Dim dblSamplePeriod As Double = trace.ReadStatusInfo("Sampling Period")
        Dim dblHPos As Double = trace.ReadStatusInfo("Horizontal Position")
        Dim dblData(trace.SourceDataLen - 1) As Double
        Dim i As Integer
        For i = 0 To trace.SourceDataLen - 1
            dblData(i) = trace.m_dSource(i) + trace.Pos
        Next
        ' A Source such as "CH3" loses its first two characters, and 3 - 1 = 2 picks plotCH3.
        i = CInt(trace.ReadStatusInfo("Source").Remove(0, 2)) - 1
        plotCH(i).PlotY(dblData, -1 * (iLen * dblSamplePeriod / 2) + dblHPos, dblSamplePeriod)
        plotCH(i).Visible = True
    End Sub

    ''' <summary>
    ''' pbLA lies over pBarLA, the bar of the LA read's progress: before a read it gives way to it,
    ''' and so do the buttons over the bars of the analog channels the read takes.
    ''' </summary>
    Private Sub pbLA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbLA.Click
        Dim cbLACH() As CheckBox = {cbLACH1, cbLACH2, cbLACH3, cbLACH4}
        Dim pbLACH() As Button = {pbLACH1, pbLACH2, pbLACH3, pbLACH4}
        pBarLA.Value = 0
        pbLA.Visible = False
        For i As Integer = 0 To 3
            ' Passing the channel's own button as sender lets pbLACH_Click find it with IndexOf.
            If cbLACH(i).Visible And cbLACH(i).Checked Then pbLACH_Click(pbLACH(i), e)
        Next
    End Sub

    ''' <summary>
    ''' pbLACHn lies over pBarLACHn, the bar of analog channel n's read: it gives way to it.
    ''' </summary>
    Private Sub pbLACH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbLACH1.Click, pbLACH2.Click, pbLACH3.Click, pbLACH4.Click
        Dim pbLACH() As Button = {pbLACH1, pbLACH2, pbLACH3, pbLACH4}
        Dim pBarLACH() As ProgressBar = {pBarLACH1, pBarLACH2, pBarLACH3, pBarLACH4}
        ' A sender that is not one of the four buttons gives -1, and the indexing below then
        ' throws.
        Dim i As Integer = Array.IndexOf(pbLACH, sender)
        pBarLACH(i).Value = 0
        pbLACH(i).Visible = False
    End Sub

    ''' <summary>
    ''' The LA channel tbLA moves: the one checked in cmLA (miLA0 at first).
    ''' </summary>
    Private Function SelectedLA() As Integer
        Dim i As Integer
        ' cmLA must hold at least 16 ToolStripMenuItems first. With none checked, channel 0 is
        ' used.
        For i = 0 To 15
            If CType(cmLA.Items(i), ToolStripMenuItem).Checked Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Choosing a channel in cmLA makes it the one tbLA moves; the trackbar goes to its baseline.
    ''' </summary>
    Private Sub miLA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miLA0.Click, miLA1.Click, miLA2.Click, miLA3.Click, miLA4.Click, miLA5.Click, miLA6.Click, miLA7.Click, miLA8.Click, miLA9.Click, miLA10.Click, miLA11.Click, miLA12.Click, miLA13.Click, miLA14.Click, miLA15.Click
        Dim i As Integer
        For i = 0 To 15
            ' Only the clicked item stays checked, so SelectedLA returns it.
            CType(cmLA.Items(i), ToolStripMenuItem).Checked = (cmLA.Items(i) Is sender)
        Next
        ' For example, a stored position of 120 sets the trackbar to 30. The value must be within
        ' the trackbar's range, or TrackBar throws.
        tbLA.Value = g_LAPos(SelectedLA()) - 90
    End Sub

    ''' <summary>
    ''' Moving tbLA moves the chosen channel: its position is kept in LA.dat and the channels are
    ''' drawn again with the positions there.
    ''' </summary>
    Private Sub tbLA_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tbLA.Scroll
        If g_LATrace Is Nothing Then Exit Sub
        Dim iLA As Integer = SelectedLA()
        ' This is the reverse offset: a trackbar value of 30 stores "120". PlotLACH2 then reloads
        ' positions from LA.dat; without that file ReadLAPos hands back g_LAPos, so the new value
        ' still applies.
        g_LAPos(iLA) = (tbLA.Value + 90).ToString
        WriteLAPos(g_LAPos)
        PlotLACH2(g_LATrace, iLA)
    End Sub

    ' The LA toolbar, laid out as the long-memory one: Button2 zooms, Button5 pans, pbLACursor
    ' drags the cursor and Button3 shows the original view.
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        waveLA.InteractionModeDefault = CType(1, GraphDefaultInteractionMode)
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        waveLA.InteractionModeDefault = CType(6, GraphDefaultInteractionMode)
    End Sub

    Private Sub pbLACursor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbLACursor.Click
        waveLA.InteractionModeDefault = CType(0, GraphDefaultInteractionMode)
        ' The cursor goes to the middle of the x range in view.
        If Not g_LATrace Is Nothing Then
            curLA.XPosition = (XLA.Range.Minimum + XLA.Range.Maximum) / 2
            curLA.Visible = True
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        If g_LATrace Is Nothing Then Exit Sub
        ' Replotting resets the x range; the y axes go back to their fixed -100 to 100.
        For i As Integer = 0 To waveLA.YAxes.Count - 1
            waveLA.YAxes(i).Range = New Range(-100, 100)
        Next
        PlotLACH2(g_LATrace, SelectedLA())
    End Sub

    ''' <summary>
    ''' Colours each displayed channel's cmLA item like its waveLA plot and shows it. Items of
    ''' undisplayed channels are left as they were. g_LATrace must be set.
    ''' </summary>
    Private Sub DrawLAMenuItems()
        Dim i, j As Integer
        Dim sDisp As String
        sDisp = g_LATrace.ReadStatusInfo("Display")
        For i = 0 To g_NumOfLA - 1
            j = sDisp.Substring((g_NumOfLA - 1 - i), 1)
            If j = 1 Then
                cmLA.Items(i).ForeColor = waveLA.Plots(i).LineColor
                cmLA.Items(i).Visible = True
                waveLA.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks channel iLA on YLA at iPos - 90, the level its low state is drawn at, labelled with
    ''' the channel number and coloured like its plot. YLA needs a custom division at every index
    ''' used.
    ''' </summary>
    Private Sub DrawLACustomDivision(ByVal iLA As Integer, ByVal iPos As Integer)
        YLA.CustomDivisions(iLA).Value = iPos - 90
        YLA.CustomDivisions(iLA).Text = iLA
        YLA.CustomDivisions(iLA).LabelForeColor = waveLA.Plots.Item(iLA).LineColor
        YLA.CustomDivisions(iLA).LabelVisible = True
        YLA.CustomDivisions(iLA).TickLength = 8
        YLA.CustomDivisions(iLA).LineWidth = 8
        YLA.CustomDivisions(iLA).TickColor = waveLA.Plots.Item(iLA).LineColor
        YLA.CustomDivisions(iLA).TickVisible = True
    End Sub

    ''' <summary>
    ''' Full LA redraw after a capture: positions are loaded into g_LAPos, all channels are plotted
    ''' with their marks, the menu is coloured, and the trackbar and cursor are placed. It needs
    ''' g_LATrace and g_NumOfLA, which ReadLA sets.
    ''' </summary>
    Private Sub PlotLACH()
        g_LAPos = ReadLAPos()
        PlotAllLA(g_LATrace)
        ' The axis shows the channels' label marks.
        YLA.Visible = True
        DrawLAMenuItems()
        ' The trackbar uses the same -90 offset as the baseline marks, so it starts at the
        ' baseline of the channel it moves.
        tbLA.Value = g_LAPos(SelectedLA()) - 90
        tbLA.Visible = True
        curLA.XPosition = (XLA.Range.Minimum + XLA.Range.Maximum) / 2
        curLA.Visible = True
    End Sub

    ''' <summary>
    ''' Redraws each LA channel with PlotOneLA, using positions reloaded into g_LAPos. iLA (0 by
    ''' default) is the channel whose position the trackbar shows. The cursor returns to the middle
    ''' of the x range that channel 0's pass set.
    ''' </summary>
    Private Sub PlotLACH2(ByVal trace As CTrace, Optional ByVal iLA As Integer = 0)
        Dim iPos As Integer
        g_LAPos = ReadLAPos()
        For i As Integer = 0 To g_NumOfLA - 1
            iPos = g_LAPos(i)
            PlotOneLA(i, iPos, trace)
        Next
        DrawLAMenuItems()
        tbLA.Value = g_LAPos(iLA) - 90
        tbLA.Visible = True
        curLA.XPosition = (XLA.Range.Minimum + XLA.Range.Maximum) / 2
        curLA.Visible = True
    End Sub

    'Plot long memory data
    Private Sub PlotLMCH(ByVal trace As CTrace)
        ' Index iLength is written, so Memory Length may be at most 2000000.
        Dim dblSignalData(2000000) As Double
        Dim i As Integer
        Dim xMin, xMax As Double
        Dim yMin, yMax As Double
        Dim dblSampleTime, dblVPos, dblDivision, dblHPos As Double
        Dim iLength As Integer
        Dim sSource As String
        Dim iCHIndex, iCHNum As Integer
        Dim pbCH As Button
        Dim pbLMCH As ArrayList = New ArrayList
        iCHNum = 0
        iCHIndex = 0
        pbLMCH.Add(pbLMCH1)
        pbLMCH.Add(pbLMCH2)
        pbLMCH.Add(pbLMCH3)
        pbLMCH.Add(pbLMCH4)
        'Get attributes from trace

        dblSampleTime = trace.ReadStatusInfo("Sampling Period")
        dblVPos = trace.ReadStatusInfo("Vertical Position")
        dblDivision = trace.ReadStatusInfo("Vertical Scale")
        iLength = trace.ReadStatusInfo("Memory Length")
        dblHPos = trace.ReadStatusInfo("Horizontal Position")
        sSource = trace.ReadStatusInfo("Source")

        ' A Source of "CH2" gives channel 2 and index 1, which picks the plot, the Y axis and the
        ' button.
        iCHNum = CInt(sSource.Remove(0, 2))
        iCHIndex = iCHNum - 1
        pbCH = pbLMCH.Item(iCHIndex)

        yMax = trace.m_dSource(0)
        yMin = trace.m_dSource(0)
        ' Samples 1 to iLength - 1 are copied and scaled by Vertical Scale / 25. The minimum and
        ' maximum found here are replaced below by a ten-division window, and sample 0 then copies
        ' sample 1.
        For i = 1 To iLength - 1
            dblSignalData(i) = trace.m_dSource(i)
            If yMax < dblSignalData(i) Then
                yMax = dblSignalData(i)
            End If
            If yMin > dblSignalData(i) Then
                yMin = dblSignalData(i)
            End If
            dblSignalData(i) = (dblSignalData(i) * dblDivision / 25)
        Next
        dblSignalData(iLength) = dblSignalData(iLength - 1)
        dblSignalData(0) = dblSignalData(1)

        ' The ten divisions are set around the vertical position in whole divisions. For example,
        ' position 0.5 with scale 0.2 gives CInt(2.5) = 2 by banker's rounding, so the range is
        ' -1.4 to 0.6.
        yMin = (-5 - CInt(dblVPos / dblDivision)) * dblDivision
        yMax = (5 - CInt(dblVPos / dblDivision)) * dblDivision
        ' Sample i sits at hpos + (i - iLength / 2) * period, which centres the record on the
        ' horizontal position.
        waveLongMemory.Plots.Item(iCHIndex).PlotY(dblSignalData, 0, iLength, -1 * (iLength * dblSampleTime / 2) + dblHPos, dblSampleTime)

        waveLongMemory.Plots(iCHIndex).YAxis.Range = New Range(yMin, yMax)
        'Set y range to show 10 divisions

        'Set x range
        xMin = (-1 * iLength) * dblSampleTime / 2 + dblHPos
        xMax = (iLength * dblSampleTime / 2) + dblHPos
        ' The x range is set through plot 0's X axis, whichever channel was plotted.
        waveLongMemory.Plots(0).XAxis.Range = New Range(xMin, xMax)

        waveLongMemory.Plots(iCHIndex).Visible = True
        pbCH.ForeColor = waveLongMemory.Plots.Item(iCHIndex).LineColor
        ' Plotting any channel enables the graph toolbar.
        pbZoom.Enabled = True
        pbPan.Enabled = True
        pbCursor.Enabled = True
        pbOriginal.Enabled = True
        pbRange.Enabled = True
    End Sub

    ''' <summary>
    ''' Makes channel iCH (1 to 4) the current long-memory channel: its Y axis and the X axis show.
    ''' </summary>
    Private Sub SelectLM(ByVal iCH As Integer)
        Dim i As Integer
        For i = 0 To waveLongMemory.YAxes.Count - 1
            ' For example, iCH 2 shows YAxes(1) and hides every other Y axis.
            waveLongMemory.YAxes(i).Visible = (i = iCH - 1)
        Next
        waveLongMemory.XAxes(0).Visible = True
    End Sub

    ' The channel buttons beside the progress bars (coloured by PlotLMCH) select their channel.
    Private Sub pbLMCH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbLMCH1.Click, pbLMCH2.Click, pbLMCH3.Click, pbLMCH4.Click
        Dim pbLMCH() As Button = {pbLMCH1, pbLMCH2, pbLMCH3, pbLMCH4}
        SelectLM(Array.IndexOf(pbLMCH, sender) + 1)
    End Sub
#End Region

#Region "Long memory graph UI operation"
    ''' <summary>
    ''' Switches to cursor mode and puts cursor 0 a quarter and cursor 1 three quarters across the x
    ''' range, each only when plot 0 or plot 1 is visible. With both shown, lblDelta gets cursor 0
    ''' minus cursor 1 once, at click time: over 0 to 0.001 that is 0.00025 - 0.00075, shown as
    ''' -5.000000E-004.
    ''' </summary>
    Private Sub pbCursor_Click(sender As System.Object, e As System.EventArgs) Handles pbCursor.Click
        Dim dblXMax, dblXMin As Double
        dblXMax = waveLongMemory.XAxes(0).Range.Maximum
        dblXMin = waveLongMemory.XAxes(0).Range.Minimum
        waveLongMemory.InteractionModeDefault = CType(0, GraphDefaultInteractionMode)
        If waveLongMemory.Plots(0).Visible = True Then
            waveLongMemory.Cursors(0).XPosition = dblXMin + 0.25 * (dblXMax - dblXMin)
            waveLongMemory.Cursors(0).Visible = True
        End If
        If waveLongMemory.Plots(1).Visible = True Then
            waveLongMemory.Cursors(1).XPosition = dblXMin + 0.75 * (dblXMax - dblXMin)
            waveLongMemory.Cursors(1).Visible = True
        End If
        If waveLongMemory.Plots(1).Visible = True And waveLongMemory.Plots(0).Visible = True Then
            lblDelta.Visible = True
            Dim dblDelta As Double
            dblDelta = waveLongMemory.Cursors(0).XPosition - waveLongMemory.Cursors(1).XPosition
            lblDelta.Text = String.Format("{0:E}", dblDelta)
            lblDelta.Visible = True
        Else
            lblDelta.Visible = False
            lblDelta.Visible = False
        End If
    End Sub

    Private Sub pbPan_Click(sender As System.Object, e As System.EventArgs) Handles pbPan.Click
        waveLongMemory.InteractionModeDefault = CType(6, GraphDefaultInteractionMode)
        lblDelta.Visible = False
        lblDelta.Visible = False
    End Sub

    Private Sub pbZoom_Click(sender As System.Object, e As System.EventArgs) Handles pbZoom.Click
        waveLongMemory.InteractionModeDefault = CType(1, GraphDefaultInteractionMode)
        lblDelta.Visible = False
        lblDelta.Visible = False
    End Sub

    Private Sub pbRange_Click(sender As System.Object, e As System.EventArgs) Handles pbRange.Click
        ' Widens the first Y axis fourfold around its centre: a range of m to M becomes 3m - M to
        ' 3M - m, so -1 to 1 becomes -4 to 4. Only YAxes(0) changes.
        Dim sglDelta = waveLongMemory.YAxes(0).Range.Maximum * 2
        Dim sglDeltamin = waveLongMemory.YAxes(0).Range.Minimum * 2
        waveLongMemory.YAxes(0).Range = New NationalInstruments.UI.Range(1.5 * sglDeltamin - 0.5 * sglDelta, 1.5 * sglDelta - 0.5 * sglDeltamin)
        lblDelta.Visible = False
        lblDelta.Visible = False
    End Sub

    ''' <summary>
    ''' Calls DeleteLongMemory, then loads one CSV record into a CTrace numbered Count + 1, stores
    ''' it and plots it. Because FileName is cleared first, a cancelled dialog leaves it empty and
    ''' nothing loads. After a load, the channel buttons are enabled and the checkboxes disabled.
    ''' Any failure is shown in a message box.
    ''' </summary>
    Private Sub pbLMLoad_Click(sender As System.Object, e As System.EventArgs) Handles pbLMLoad.Click
        Dim sourcepath As String
        Dim dblSignalData(2000000) As Double
        Dim Trace, Trace1 As CTrace

        Dim ssource, ssource1 As String
        DeleteLongMemory()

        Try
            dlgOpen.FileName = ""
            dlgOpen.Filter = "CSV (*.csv)|*.csv"

            dlgOpen.ShowDialog()
            sourcepath = dlgOpen.FileName
            If sourcepath.Length <> 0 Then

                Trace = New CTrace(sourcepath, Me, g_LMTraceCollection.Count + 1)
                If g_LMTraceCollection.Count > 0 Then
                    Trace1 = g_LMTraceCollection.Item(1)
                    ssource = Trace.ReadStatusInfo("Source")
                    ssource1 = Trace1.ReadStatusInfo("Source")
                    If ssource = ssource1 Then
                    End If
                End If
                g_LMTraceCollection.Add(Trace)
                PlotLMCH(Trace)
                pbDelete.Enabled = True
                pbSave.Enabled = True
                pbRead.Enabled = True
                pbLMCH4.Enabled = True
                pbLMCH3.Enabled = True
                pbLMCH2.Enabled = True
                pbLMCH1.Enabled = True
                cbLMCH1.Enabled = False
                cbLMCH2.Enabled = False
                cbLMCH3.Enabled = False
                cbLMCH4.Enabled = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Driver progress for channel ch goes to the bar of the current tab. The Double converts to
    ''' the Integer per, and Refresh repaints the form at once.
    ''' </summary>
    Private Sub g_DSO_ReadDataEvent(ByVal progress As Double, ByVal ch As String) Handles g_DSO.ReadDataEvent
        SetLMProgress(ch, progress)
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Hides both cursors and replots the latest trace, which also restores that trace's x and y
    ''' ranges. The Collection is 1-based, so Item(Count) is the last trace, and an empty collection
    ''' makes Item throw.
    ''' </summary>
    Private Sub pbOriginal_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbOriginal.Click
        waveLongMemory.Cursors(0).Visible = False
        waveLongMemory.Cursors(1).Visible = False
        Dim Trace As CTrace
        Dim i As Integer = g_LMTraceCollection.Count
        Trace = g_LMTraceCollection.Item(i)
        PlotLMCH(Trace)
        lblDelta.Visible = False
        lblDelta.Visible = False
    End Sub

    Private Sub frmGDS_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form runs pbClose_Click, with no sender or arguments.
        pbClose_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps Capturer's rectangle on the form's bounds as the form moves; nothing happens while
    ''' Capturer is Nothing.
    ''' </summary>
    Private Sub frmGDS_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        If Capturer Is Nothing Then Exit Sub
        Capturer.CaptureRectLeft = Me.Left
        Capturer.CaptureRectTop = Me.Top
        Capturer.CaptureRectWidth = Me.Width
        Capturer.CaptureRectHeight = Me.Height
    End Sub

    ''' <summary>
    ''' The timer fires once, because it disables itself. When bWorking is False, pbRead_Click is
    ''' called, the UI thread waits for ReadThread, and Tag and listMsg are cleared. Since that
    ''' resets Tag to 0, the -1 branch runs only when the first did not. In that case the running
    ''' ReadThread is awaited, and the read started afterwards is not awaited.
    ''' </summary>
    Private Sub tmRead3KImg_Tick(sender As Object, e As System.EventArgs) Handles tmRead3KImg.Tick
        tmRead3KImg.Enabled = False
        If bWorking = False Then
            pbRead_Click(Nothing, Nothing)
            ReadThread.Join()
            tmRead3KImg.Tag = 0
            listMsg.Items.Clear()
        End If
        If tmRead3KImg.Tag = -1 Then
            ReadThread.Join()
            pbRead_Click(Nothing, Nothing)
            listMsg.Items.Clear()
        End If
    End Sub

End Class
