' Saves the form's data to files and loads it back. The analog traces in g_TraceCollection and the
' LA trace in g_LATrace are written to one CSV file and read back from it. The graph can also be
' saved as one CSV file per checked trace or as an image. Saving and loading the LA CSV file run
' on SaveThread and LoadThread while the form is disabled; both report progress through
' LoadLAEvent and use BeginInvoke to finish their work on the UI thread. Writer and reader share
' one column layout: a name,value pair for each analog trace, then the LA part, with LA channels
' listed highest first. Other helpers reset the form before a read, plot a trace on the axis that
' matches its length, and convert status values with unit prefixes to numbers and back.
Imports DSODriver
Imports System.IO
Imports System.Threading.Thread
Imports System
Imports System.Type
Imports System.Runtime.InteropServices

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "Save waveform data"

    ''' <summary>
    ''' Locks the trace buttons and pbDelete while data is being read; EnableReadData removes the
    ''' lock again.
    ''' </summary>
    Private Sub DisableReadData()
        ' When zoomed, the zoomed traces are shown again at their full X range, as Reset does.
        ' The read adds traces, so gbH's menu is built again on the next right-click.
        If g_bRoom Then pbClear_Click(Nothing, Nothing)
        cmCH2.MenuItems.Clear()
        trackPlot.Value = 0
        trackPlot.Visible = False
        Dim i As Integer
        ' g_PBCollection is used from index 1 to 10 here and in EnableReadData.
        For i = 1 To 10
            g_PBCollection(i).Enabled = False
        Next
        pbDelete.Enabled = False
    End Sub

    Private Sub EnableReadData()
        Dim i As Integer
        For i = 1 To 10
            g_PBCollection(i).Enabled = True
        Next
        pbDelete.Enabled = True
    End Sub

    '-------------------------------------------------------------------------
    ' check whether the input channel is off or on, if obs then return true
    ' CH: string = 1,2,3,4
    Private Function CheckCHStatus(sCH As String, cbCH As System.Windows.Forms.CheckBox) As Boolean
        ' SendCmd is called with True and its reply is read. A trimmed "0" counts as off; any
        ' other reply, an empty one included, counts as on.
        Dim sMsg As String = ":CHAN" + sCH + ":DISP"
        Dim sRet As String = g_DSO.SendCmd(sMsg, True)
        If sRet.Trim() = "0" Then ' CH off
            cbCH.Enabled = False
            cbCH.Checked = False
            Return (False)
        Else
            cbCH.Enabled = True
            cbCH.Checked = True
            Return (True)
        End If
    End Function
    '------------------------------------------------------------------------------


    Private Sub ClearWaveData()
        Dim index As Integer
        ' Index 0 only has a plot and a division label; buttons and checkboxes exist from 1 to 10.
        For index = 0 To 10
            waveDSO.Plots(index).Visible = False
            waveDSO.YAxes(0).CustomDivisions(index).LabelVisible = False
            If index > 0 Then
                g_PBCollection(index).BackColor = Color.White
                g_PBCollection(index).ForeColor = Color.Black
                g_PBCollection(index).Visible = False
                g_CBCollection(index).Checked = False
                g_CBCollection(index).Visible = False
            End If
        Next
        ''just remove all previous data
        For index = 1 To g_TraceCollection.Count
            ' Each pass removes the current last item, so the remaining indexes stay valid. The
            ' loop runs as many times as the starting count, which leaves the collection empty.
            g_TraceCollection.Remove(g_TraceCollection.Count)
        Next
        pBarCH1.Value = 0
        pBarCH2.Value = 0
        pBarCH3.Value = 0
        pBarCH4.Value = 0
        lblLeft.Visible = False
        lblRight.Visible = False
        g_iDataCnt = 0
        g_iSelectPlot = 0
        trackPlot.Visible = False
        Dim sModel As String
        If Not g_DSO Is Nothing Then
            If g_DSO.IsDSO1K Then
                gbSameAsScope.Enabled = False
            Else
                gbSameAsScope.Enabled = True
            End If
            g_DSO.Port = g_iSelectDSO
            sModel = g_DSO.modelname
            ' Only the model name's last character is checked. A "2" there, or a DSO1K or DSO3K2H,
            ' gives the two-channel layout.
            sModel = sModel.Substring(sModel.Length - 1, 1)
            If (sModel = "2") Or g_DSO.IsDSO1K Or g_DSO.IsDSO3K2H Then
                cbCH3.Visible = False
                cbCH4.Visible = False
                cbCH3.Checked = False
                cbCH4.Checked = False
                ' gbSource is 160 high in the two-channel layout and 288 high with CH3 and CH4
                ' shown.
                gbSource.Height = 160
            Else
                cbCH3.Visible = True
                cbCH4.Visible = True
                gbSource.Height = 288
            End If
        End If
        If lsvStatus.Items.Count > 0 Then lsvStatus.Items.Clear()
        Me.Refresh()
    End Sub

    '============================================================================================
    'Low speed OK
    Private Sub UpdateDataDisplay(ByVal iCH As Integer)
        ' A channel of 0 changes nothing; 1 to 10 show, check and redraw that channel's controls.
        If iCH > 0 Then
            g_CBCollection(iCH).Visible = True
            g_CBCollection(iCH).Checked = True
            DrawButton(g_PBCollection(iCH))
        End If
    End Sub
#End Region
#Region "Save LA status to a CSV file"

    'use one column to write the info looply to other columns in sequence
    Private Function GWriteLAInfoString(ByVal strInfo As String, ByVal sw As StreamWriter) As String
        ' Writes one status row and returns it: a strInfo,value pair for each analog trace, then
        ' the LA part, then a final comma and CRLF. For example, two traces and "Probe Ratio" give
        ' "Probe Ratio,a,Probe Ratio,b,Probe Ratio,c,".
        Dim iCnt As Integer
        Dim s1, s2, sTemp As String
        Dim sLine As String = ""
        For iCnt = 1 To g_TraceCollection.Count
            Dim trace As CTrace = g_TraceCollection.Item(iCnt)
            s2 = trace.ReadStatusInfo(strInfo)
            If (iCnt <> 1) Then
                sLine = sLine + ","
            End If
            sLine = sLine + strInfo + "," + s2
        Next
        Select Case strInfo
            Case "Source"
                s1 = g_LATrace.ReadStatusInfo("Display")
                s2 = ""
                ' Display is read from its right end, so the rightmost character is D0. Each set
                ' bit is placed in front of the earlier ones, so channels come out highest first:
                ' a Display ending in "0101" gives "D2,D0".
                For iCnt = 0 To s1.Length - 1
                    If CInt(s1.Substring(s1.Length - iCnt - 1, 1)) = 1 Then
                        If s2 = "" Then
                            s2 = "D" & iCnt
                        Else
                            s2 = "D" & iCnt & "," & s2
                        End If
                    End If
                Next
                sLine = sLine + ",Source," + s2
            ' These three cases add no LA pair. LoadLACSVFile then finds an empty name after the
            ' trace pairs and skips the row.
            Case "Horizontal Position"
            Case "Vertical Scale"
            Case "Vertical Position"

            Case "Trigger Level"
                s1 = g_LATrace.ReadStatusInfo("Display")
                s2 = ""
                For iCnt = 0 To s1.Length - 1
                    If CInt(s1.Substring(s1.Length - iCnt - 1, 1)) = 1 Then
                        ' Each displayed channel takes the threshold of its group of four.
                        ' Thresholds are prepended in the same way as in Source, so the nth
                        ' threshold belongs to the nth source.
                        Select Case iCnt
                            Case 0 To 3
                                sTemp = g_LATrace.ReadStatusInfo("Threshold0_3")
                            Case 4 To 7
                                sTemp = g_LATrace.ReadStatusInfo("Threshold4_7")
                            Case 8 To 11
                                sTemp = g_LATrace.ReadStatusInfo("Threshold8_11")
                            Case Else
                                sTemp = g_LATrace.ReadStatusInfo("Threshold12_15")
                        End Select
                        s2 = "," + sTemp + s2
                    End If
                Next
                sLine = sLine + ",Threshold Used" + s2
            Case Else
                s1 = g_LATrace.ReadStatusInfo(strInfo)
                sLine = sLine + "," + strInfo + "," + s1
        End Select
        sLine = sLine + "," + vbCrLf
        ' With no analog traces the row starts with a comma; it is removed so the LA name becomes
        ' the first field.
        If sLine.StartsWith(",") Then sLine = sLine.Remove(0, 1)
        sw.Write(sLine)
        Return (sLine)
    End Function
    ''' <summary>
    ''' Builds one sample row: a time,volts pair for each analog trace, then the time again, then
    ''' one 0/1 field for each displayed LA channel.
    ''' </summary>
    Private Function WriteLAData(ByVal index As Integer, ByVal time As Double, ByVal iCH As Integer, ByVal sDisplay As String) As String
        Dim dVScale As Double
        Dim i, j As Integer
        Dim sTime As String
        Dim s1, s2, s3 As String
        Dim dData As Double
        sTime = String.Format("{0:E}", time)
        s2 = ""

        For i = 1 To g_TraceCollection.Count
            Dim trace As CTrace = g_TraceCollection.Item(i)
            dVScale = trace.ReadStatusInfo("Vertical Scale")
            ' Samples are stored at 25 units per division. For example, 50 units with a Vertical
            ' Scale of 0.2 give 0.4.
            dData = g_TraceCollection.Item(i).m_dSource(index) * (dVScale / 25)
            s1 = dData.ToString
            If i <> 1 Then
                s2 = s2 & ","
            End If
            s2 = s2 + sTime + "," + s1
        Next
        ' The ReadLAValue string is indexed at the same positions as sDisplay. Only displayed bits
        ' are written, highest first, to match the Source row: a Display ending "0101" with a
        ' value ending "0001" adds ",0,1".
        s1 = ReadLAValue(g_LATrace.m_dSource(index))
        s3 = ""
        j = sDisplay.Length
        For i = 1 To j
            If CInt(sDisplay.Substring(j - i, 1)) = 1 Then
                s3 = "," + s1.Substring(j - i, 1) + s3
            End If
        Next

        s2 = s2 + "," + sTime + s3 + vbCrLf
        If s2.StartsWith(",") Then s2 = s2.Remove(0, 1)
        Return s2
    End Function
    ''' <summary>
    ''' Start of SaveThread. Writes the status rows, the two heading rows and then one row for each
    ''' LA sample.
    ''' </summary>
    Private Function SaveLACSVFile() As Boolean
        Dim bDataSave As Boolean = False
        Dim path As String = g_LAFile 'just refer to the stored file in the global variable
        ' An empty file name writes nothing, but the progress controls are still hidden and the
        ' form re-enabled below, on the UI thread. A failure shows its message, and the writer
        ' is closed all the same.
        Try
            If (path.Length) Then
                Using sw As StreamWriter = New StreamWriter(path, False, System.Text.Encoding.ASCII)
                    ' LoadLACSVFile depends on this order: Memory Length must be the second line,
                    ' and the Mode row ends the status block.
                    sw.Write("Format,2.0A" + vbCrLf)
                    GWriteLAInfoString("Memory Length", sw)
                    GWriteLAInfoString("Trigger Level", sw)
                    GWriteLAInfoString("Source", sw)
                    GWriteLAInfoString("Label", sw)
                    GWriteLAInfoString("Probe Ratio", sw)
                    GWriteLAInfoString("Vertical Units", sw)
                    GWriteLAInfoString("Vertical Scale", sw)
                    GWriteLAInfoString("Vertical Position", sw)
                    GWriteLAInfoString("Horizontal Units", sw)
                    GWriteLAInfoString("Horizontal Scale", sw)
                    GWriteLAInfoString("Horizontal Position", sw)
                    GWriteLAInfoString("Horizontal Mode", sw)
                    GWriteLAInfoString("Sampling Period", sw)
                    GWriteLAInfoString("Firmware", sw)
                    GWriteLAInfoString("Time", sw)
                    'remark don't need label write as we use that from CH#
                    sw.Write("Mode,Detail,Mode,Detail,Mode,Detail,Mode,Detail,Mode,Detail" + vbCrLf)
                    sw.Write("Waveform Data,,Waveform Data,,Waveform Data,,Waveform Data,,Waveform Data" + vbCrLf)

                    Dim dStartTime As Double
                    Dim dTime As Double
                    Dim index As Integer
                    Dim dPeriod As Double
                    Dim dHPos As Double
                    Dim iNum As Integer = CInt(g_LATrace.ReadStatusInfo("Memory Length"))
                    dPeriod = CDbl(g_LATrace.ReadStatusInfo("Sampling Period"))
                    dHPos = CDbl(g_LATrace.ReadStatusInfo("Horizontal Position"))
                    Dim sMultiData As String = ""
                    Dim iTempCnt As Integer = 0
                    ' The samples are centred on the horizontal position. For example, iNum 1000,
                    ' period 1e-6 and position 0 give a start of -501e-6.
                    dStartTime = (-1 * iNum / 2 - 1) * dPeriod + dHPos   'center at scope #
                    Dim iDataSerialCnt As Integer
                    If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA2H Then
                        iDataSerialCnt = 2
                    Else
                        iDataSerialCnt = 4
                    End If
                    Dim sDisplay As String = g_LATrace.ReadStatusInfo("Display")
                    For index = 0 To iNum - 1
                        dTime = (dStartTime + index * dPeriod)
                        sMultiData += WriteLAData(index, dTime, iDataSerialCnt, sDisplay)
                        iTempCnt = iTempCnt + 1
                        ' Rows are buffered and written 1000 at a time, with a progress event each
                        ' time. For example, after index 999 of 1000 the event carries 99.9 and
                        ' 1000 rows.
                        If iTempCnt = 1000 Then
                            sw.Write(sMultiData)
                            iTempCnt = 0
                            sMultiData = ""
                            RaiseEvent LoadLAEvent(100 * index / iNum, index + 1)
                        End If
                    Next
                    ' Writes the rows left over after the last full block of 1000.
                    sw.Write(sMultiData)
                End Using
                bDataSave = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 lblProcess.Visible = False
                                                 pBarLoadLA.Visible = False
                                                 Me.Enabled = True
                                             End Sub))
        End Try
        Return (bDataSave)
    End Function
    Private Sub SaveLA()
        Try
            Dim ext, path As String

            dlgSave.Filter = "CSV (*.csv)|*.csv"
            Dim dlg As DialogResult
            dlg = dlgSave.ShowDialog()
            If dlg = Windows.Forms.DialogResult.OK Then
                path = dlgSave.FileName
                ext = path.Substring(path.Length - 3, 3)
                ' The last four characters are dropped and ".csv" is added, so a name such as
                ' "run.txt" is saved as "run.csv".
                path = path.Substring(0, path.Length - 4)
                g_LAFile = path + ".csv"
                lblProcess.Visible = True
                pBarLoadLA.Visible = True
                ' The form stays disabled until the Finally block of SaveLACSVFile re-enables it
                ' on the UI thread.
                Me.Enabled = False
                SaveThread = New System.Threading.Thread(AddressOf SaveLACSVFile)
                SaveThread.Start()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Raised on SaveThread or LoadThread: pBarLoadLA and lblProcess show the progress and the
    ''' rows so far, set on the UI thread without waiting for it.
    ''' </summary>
    Private Sub frmGDS_LoadLAEvent(ByVal progress As Double, ByVal rows As Integer) Handles Me.LoadLAEvent
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             pBarLoadLA.Value = CInt(progress)
                                             lblProcess.Text = rows.ToString
                                         End Sub))
    End Sub

    ''' <summary>
    ''' Imports a file SaveLA wrote: LoadThread reads it back and the UI thread plots it.
    ''' </summary>
    Private Sub pbLAImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbLAImport.Click
        Try
            dlgOpen.FileName = ""
            dlgOpen.Filter = "CSV (*.csv)|*.csv"
            If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' DeleteLA runs before g_LAFile is replaced and the read starts.
                DeleteLA()
                g_LAFile = dlgOpen.FileName
                lblProcess.Visible = True
                pBarLoadLA.Visible = True
                Me.Enabled = False
                LoadThread = New System.Threading.Thread(AddressOf LoadLACSVFile)
                LoadThread.Start()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' LoadThread's start: reads g_LAFile, as SaveLACSVFile writes it, into g_LATrace (status with
    ''' the Display flags rebuilt from the Source row) and its analog traces into g_TraceCollection.
    ''' </summary>
    Private Sub LoadLACSVFile()
        ' Indexed by channel number \ 4, the same grouping the writer uses.
        Dim sThresholdName() As String = {"Threshold0_3", "Threshold4_7", "Threshold8_11", "Threshold12_15"}
        Dim sLines(), sFields(), sName As String
        Dim sSource() As String = {}
        Dim sThreshold() As String = {}
        Dim sLAStatus As String = "Format,2.0A" & vbLf
        Dim i, j, iCH, iNum, iRow As Integer
        Dim dPeriod, dTime As Double
        ' Index 0 is D15 and index 15 is D0, which is the order of the Display string the writer
        ' reads from the right.
        Dim sDisplay As Char() = New String("0"c, 16).ToCharArray()
        Try
            sLines = File.ReadAllLines(g_LAFile)
            ' The Memory Length row holds a pair per analog trace, the LA pair and a last comma.
            iCH = (Split(sLines(1), ",").Length - 3) / 2
            ' For example, two traces give 2*2+2+1 = 7 fields on the Memory Length row, and
            ' (7-3)/2 = 2. The arrays are declared with upper bound iCH.
            Dim sCHStatus(iCH) As String
            Dim iCHLen(iCH), iCHPos(iCH) As Integer
            Dim dScale(iCH), dVPos(iCH) As Double
            iRow = 1
            ' Status rows are read up to the Mode row. A file without one runs past its last line,
            ' and the exception is shown by the Catch.
            Do Until sLines(iRow).StartsWith("Mode,")
                sFields = Split(sLines(iRow), ",")
                For i = 0 To iCH - 1
                    ' Each trace's status is rebuilt as name,value lines in file order.
                    sCHStatus(i) = sCHStatus(i) & sFields(2 * i) & "," & sFields(2 * i + 1) & vbCrLf
                    Select Case sFields(2 * i)
                        Case "Memory Length" : iCHLen(i) = CInt(sFields(2 * i + 1))
                        Case "Vertical Scale" : dScale(i) = CDbl(sFields(2 * i + 1))
                        Case "Vertical Position" : dVPos(i) = CDbl(sFields(2 * i + 1))
                    End Select
                Next
                ' The LA part, where the row has one: its name and values up to the last comma.
                sName = sFields(2 * iCH)
                If sName <> "" Then
                    ' The trailing empty field is left out. For example, with two traces,
                    ' "...,Source,D2,D0," splits into 8 fields, giving sVals of D2 and D0.
                    Dim sVals(sFields.Length - 2 * iCH - 3) As String
                    Array.Copy(sFields, 2 * iCH + 1, sVals, 0, sVals.Length)
                    Select Case sName
                        Case "Source"
                            sSource = sVals
                        Case "Threshold Used"
                            sThreshold = sVals
                        Case Else
                            ' Only the first value is kept. Memory Length and Sampling Period also
                            ' set the sample count and the period.
                            sLAStatus = sLAStatus & sName & "," & sVals(0) & vbLf
                            If sName = "Memory Length" Then iNum = CInt(sVals(0))
                            If sName = "Sampling Period" Then dPeriod = CDbl(sVals(0))
                    End Select
                End If
                iRow = iRow + 1
            Loop
            ' The Mode and Waveform Data rows come before the samples.
            iRow = iRow + 2
            ' Source lists the displayed channels highest first, with their thresholds beside.
            For i = 0 To sSource.Length - 1
                ' For example, "D12" gives j = 12, sets sDisplay(3) and uses Threshold12_15. Each
                ' group's threshold is added only once.
                j = CInt(sSource(i).Substring(1))
                sDisplay(15 - j) = "1"c
                If Not sLAStatus.Contains(sThresholdName(j \ 4)) Then
                    sLAStatus = sLAStatus & sThresholdName(j \ 4) & "," & sThreshold(i) & vbLf
                End If
            Next
            sLAStatus = sLAStatus & "Display," & New String(sDisplay) & vbLf
            ' iNum+1 points; the extra last point is filled after the loop.
            Dim dLA(iNum) As Double
            Dim dCH(iCH, iNum) As Double
            For i = 0 To iNum - 1
                sFields = Split(sLines(iRow + i), ",")
                For j = 0 To iCH - 1
                    ' Back from volts to 25 units a division.
                    dCH(j, i) = 25 * CDbl(sFields(2 * j + 1)) / dScale(j)
                Next
                For j = 0 To sSource.Length - 1
                    ' A set bit adds 2 to the power of its channel number. For example, Source
                    ' D2,D0 with both fields "1" gives 4+1 = 5.
                    If sFields(2 * iCH + 1 + j) = "1" Then dLA(i) = dLA(i) + 2 ^ CInt(sSource(j).Substring(1))
                Next
                ' The first row's time gives back the horizontal position the writer centred on.
                If i = 0 Then dTime = CDbl(sFields(2 * iCH)) - (-1 * iNum / 2 - 1) * dPeriod
                ' A progress event is raised every 1000 rows.
                If (i + 1) Mod 1000 = 0 Then RaiseEvent LoadLAEvent(100 * i / iNum, i + 1)
            Next
            ' The extra point repeats the last sample, since g_LATrace is built with iNum+1
            ' points.
            dLA(iNum) = dLA(iNum - 1)
            sLAStatus = sLAStatus & "Horizontal Position," & dTime.ToString & vbLf
            For j = 0 To iCH - 1
                Dim dData(iNum) As Double
                ' A trace's length is capped at the LA sample count, because dCH only holds iNum
                ' rows.
                iCHLen(j) = Math.Min(iCHLen(j), iNum)
                For i = 0 To iCHLen(j) - 1
                    dData(i) = dCH(j, i)
                Next
                ' This equals 25 * position / scale, rounded. For example, a position of 0.2 and a
                ' scale of 0.1 give (4+2)*25-100 = 50.
                iCHPos(j) = CInt((4 + dVPos(j) / dScale(j)) * 25) - 100
                g_TraceCollection.Add(New CTrace(iCHLen(j), iCHLen(j), 0, iCHPos(j), sCHStatus(j), dData))
            Next
            ' Always 16, the length of sDisplay.
            g_NumOfLA = sDisplay.Length
            g_LATrace = New CTrace(iNum + 1, 0, 0, 0, sLAStatus, dLA)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' The call is in Finally, so PlotLAImport runs and re-enables the form even after a
            ' failed read.
            Me.BeginInvoke(New MethodInvoker(AddressOf PlotLAImport))
        End Try
    End Sub

    ''' <summary>
    ''' On the UI thread once LoadThread ends: the imported channels are plotted as after a read.
    ''' </summary>
    Private Sub PlotLAImport()
        ' If g_LATrace is Nothing, nothing is plotted and pbSave stays disabled.
        If Not g_LATrace Is Nothing Then
            PlotLACH()
            For Each trace As CTrace In g_TraceCollection
                PlotLAAnalog(trace)
            Next
        End If
        pbSave.Enabled = Not g_LATrace Is Nothing
        lblProcess.Visible = False
        pBarLoadLA.Visible = False
        Me.Enabled = True
    End Sub
#End Region

#Region "Save Waveform and la info"

    '---------------------------------------------------
    'this function is to plot the data
    Private Sub PlotCH(ByVal iIndex As Integer, ByVal iPos As Integer, ByVal iDataLen As Integer, ByRef dData() As Double)
        ' Puts a trace on the X axis that matches its length, offsets it by iPos, plots it and
        ' writes its status line.
        Dim lineColor As Color
        Try
            Dim i As Integer
            lblLeft.Text = "0"
            ' Lengths not listed keep the plot's current axis, its g_PlotXRange entry and
            ' pbRoomIn's state. pbRoomIn is enabled only for lengths from 1250 up.
            Select Case iDataLen
                Case 250
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(0)
                    g_PlotXRange(iIndex) = XRange.X_250
                    lblRight.Text = "250"
                    pbRoomIn.Enabled = False
                Case 500
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(1)
                    g_PlotXRange(iIndex) = XRange.X_500
                    lblRight.Text = "500"
                    pbRoomIn.Enabled = False
                Case 1250
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(3)
                    g_PlotXRange(iIndex) = XRange.X_1250
                    lblRight.Text = "1250"
                    pbRoomIn.Enabled = True
                Case 2500
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(4)
                    g_PlotXRange(iIndex) = XRange.X_2500
                    lblRight.Text = "2500"
                    pbRoomIn.Enabled = True
                Case 4000
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(5)
                    g_PlotXRange(iIndex) = XRange.X_4000
                    lblRight.Text = "4000"
                    pbRoomIn.Enabled = True
                Case 5000
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(6)
                    g_PlotXRange(iIndex) = XRange.X_5000
                    lblRight.Text = "5000"
                    pbRoomIn.Enabled = True
                Case 6250
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(7)
                    g_PlotXRange(iIndex) = XRange.X_6250
                    lblRight.Text = "6250"
                    pbRoomIn.Enabled = True
                Case 12500
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(9)
                    g_PlotXRange(iIndex) = XRange.X_12500
                    lblRight.Text = "12500"
                    pbRoomIn.Enabled = True
                Case 25000
                    waveDSO.Plots(iIndex).XAxis = waveDSO.XAxes(10)
                    g_PlotXRange(iIndex) = XRange.X_25000
                    lblRight.Text = "25000"
                    pbRoomIn.Enabled = True
            End Select
            ' The offset is added to the caller's array in place, so plotting the same array twice
            ' shifts it twice.
            For i = 0 To iDataLen - 1
                dData(i) = dData(i) + iPos
            Next
            ' The first point is overwritten with the second, which needs at least two samples.
            dData(0) = dData(1)
            ' A zero length skips plotting. WriteStatus still runs, with lineColor left at its
            ' default value.
            If iDataLen Then
                waveDSO.Plots(iIndex).PlotY(dData)
                waveDSO.Plots(iIndex).Visible = True
                lineColor = waveDSO.Plots(iIndex).LineColor
            End If
            WriteStatus(iIndex, lineColor)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SaveWaveData()
        Dim frm As ModeDialog
        Try
            Dim i As Integer
            Dim ext, path As String
            dlgSave.Filter = "CSV (*.csv)|*.csv|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|PNG (*.png)|*.png"
            Dim dlg As DialogResult
            dlg = dlgSave.ShowDialog()
            If dlg = Windows.Forms.DialogResult.OK Then
                path = dlgSave.FileName
                ' Lower case, so "WAVE.CSV" or "wave.PNG" picks its branch as well.
                ext = path.Substring(path.Length - 3, 3).ToLower()
                ' One file is written for each checked trace, named after its index. For example,
                ' "wave.csv" with traces 1 and 3 checked gives "wave1.csv" and "wave3.csv".
                If ext = "csv" Then
                    frm = New ModeDialog()
                    frm.ShowDialog()
                    path = path.Substring(0, path.Length - 4)
                    ' However ModeDialog is closed, rbFast's state picks SaveCSVFile; otherwise
                    ' the detailed format is used.
                    If frm.rbFast.Checked Then
                        For i = 1 To 10
                            If g_CBCollection(i).checked = True Then
                                g_TraceCollection.Item(i).SaveCSVFile(path + i.ToString + ".csv")
                            End If
                        Next
                    Else
                        For i = 1 To 10
                            If g_CBCollection(i).checked = True Then
                                g_TraceCollection.Item(i).SaveDetailCSVFile(path + i.ToString + ".csv")
                            End If
                        Next
                    End If
                Else
                    ' Images keep the full chosen path, extension included, unlike the CSV branch.
                    ' The graph's image is disposed once saved.
                    Using img As Image = waveDSO.ToImage()
                        If ext.Equals("gif") Then
                            img.Save(path, System.Drawing.Imaging.ImageFormat.Gif)
                        End If
                        If ext.Equals("jpg") Then
                            img.Save(path, System.Drawing.Imaging.ImageFormat.Jpeg)
                        End If
                        If ext.Equals("bmp") Then
                            img.Save(path, System.Drawing.Imaging.ImageFormat.Bmp)
                        End If
                        If ext.Equals("tif") Then
                            img.Save(path, System.Drawing.Imaging.ImageFormat.Tiff)
                        End If
                        If ext.Equals("png") Then
                            img.Save(path, System.Drawing.Imaging.ImageFormat.Png)
                        End If
                    End Using
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Saves every trace in g_LMTraceCollection, with no checkbox filter, as the chosen name plus
    ''' the trace index plus ".csv". ModeDialog picks the format as in SaveWaveData.
    ''' </summary>
    Private Sub SaveLMWaveData()
        Dim frm As ModeDialog = New ModeDialog()
        Try
            Dim i As Integer
            Dim ext, path As String
            dlgSave.Filter = "CSV (*.csv)|*.csv"
            Dim dlg As DialogResult
            dlg = dlgSave.ShowDialog()
            If dlg = Windows.Forms.DialogResult.OK Then
                path = dlgSave.FileName
                ext = path.Substring(path.Length - 3, 3)
                path = path.Substring(0, path.Length - 4)
                frm.ShowDialog()
                If frm.rbFast.Checked Then
                    For i = 1 To g_LMTraceCollection.Count
                        g_LMTraceCollection.Item(i).SaveCSVFile(path + i.ToString + ".csv")
                    Next
                Else
                    For i = 1 To g_LMTraceCollection.Count
                        g_LMTraceCollection.Item(i).SaveDetailCSVFile(path + i.ToString + ".csv")
                    Next
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

#End Region

    '------------------------------------------------------
    '' When user need to save waveform status, sometime time parameters are revised
    Private Function GetD(sRx As String) As Double
        ' The last character is taken as the unit, and an m, u or n before it scales the number.
        ' For example, "500mV" gives 0.5, "2us" gives 2e-6 and "1.5V" gives 1.5. Empty or
        ' unparsable text gives 0, and so does a one-character string, because indexing at -1
        ' throws and is caught.
        Dim rs As Double
        Dim iLen As Integer
        sRx = sRx.Trim()
        Try
            iLen = sRx.Length
            If sRx.Length = 0 Then
                Return 0
            End If
            If sRx(iLen - 2) = "m" Then
                rs = sRx.Remove(iLen - 2, 2)
                rs = rs / 1000
            ElseIf sRx(iLen - 2) = "u" Then
                rs = sRx.Remove(iLen - 2, 2)
                rs = rs / 1000000
            ElseIf sRx(iLen - 2) = "n" Then
                rs = sRx.Remove(iLen - 2, 2)
                rs = rs / 1000000000
            Else
                rs = sRx.Remove(iLen - 1, 1)
            End If
        Catch ex As Exception
            rs = 0
        End Try
        Return rs
    End Function

    ''' <summary>
    ''' Formats without a unit, using m, u or n for magnitudes from 1e-9 up to just below 1. For
    ''' example, 0.5 gives "500m"; values of 1 and above, or below 1e-9, use the plain ToString.
    ''' </summary>
    Private Function PutD(dVal As Double) As String
        Dim rs As String
        Dim dAbs As Double
        If dVal > 0 Then
            dAbs = dVal
        Else
            dAbs = -1 * dVal
        End If
        Try
            Select Case True
                Case dAbs = 0
                    rs = "0"
                Case dAbs >= 0.001 And dAbs < 1
                    rs = (dVal * 1000).ToString + "m"
                Case dAbs >= 0.000001 And dAbs < 0.001
                    rs = (dVal * 1000000).ToString + "u"
                Case dAbs >= 0.000000001 And dAbs < 0.000001
                    rs = (dVal * 1000000000).ToString + "n"
                Case Else
                    rs = dVal.ToString
            End Select
        Catch ex As Exception
            rs = dVal.ToString
        End Try
        Return rs
    End Function

    ''' <summary>
    ''' Converts a position in 25-units-per-division steps into a value using the per-division text
    ''' in column 1 of status row index. For example, "200mV" and pos 50 give 0.4 and "400m".
    ''' </summary>
    Private Function GetDsoValue(index As Integer, pos As Integer) As String
        Dim value As Double
        Dim pointValue As Double
        Dim sTemp As String
        sTemp = lsvStatus.Items.Item(index).SubItems(1).Text
        value = GetD(sTemp)
        pointValue = pos * value / 25
        Return PutD(pointValue)
    End Function

End Class
