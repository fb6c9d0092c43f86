' Finds oscilloscopes, shows their live screen, reads channel waveforms and lists their settings,
' all through the shared g_DSO object. ScanDSO probes ports 1 to 20 and fills listDSO together
' with the parallel iDSOPort array. Picking a list entry sets g_iSelectDSO, the port that ReadImg
' and ReadCHData open. ReadImg loops, replacing the shared g_bmpDSO and repainting pictureDSO,
' whose Paint handler draws that bitmap and clears bConnect, so while reading each frame is drawn
' once. ReadCHData reads one channel, builds a comma-separated status block, stores a CTrace in
' g_TraceCollection and plots it. WriteStatus later turns a stored trace's status fields into a
' row of lsvStatus, using ShowSci and ShowSingle to print numbers with m, u and n suffixes.
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "Scan DSO"
	''' <summary>
	''' Each port that g_DSO reports available is opened, asked for a description and closed again;
	''' a non-empty description is listed and its port stored at the same index in iDSOPort, so list
	''' index i maps to iDSOPort(i).
	''' </summary>
	Private Sub ScanDSO()
		Dim iPort As Integer
		Dim strDSO As String

		Try
			' Resetting the count makes a rescan overwrite iDSOPort from index 0 instead of
			' appending to the old results.
			iPortCnt = 0
			listDSO.Items.Clear()
			For iPort = 1 To 20
				If g_DSO.IsPortAvailable(iPort) Then
					g_DSO.Port = iPort
					strDSO = ""
					' A failure on one port closes that port and the scan moves on to the next, so
					' one bad port does not end the scan.
					Try
						g_DSO.Open()
						strDSO = g_DSO.ScanDSO(iPort)
						g_DSO.Close()
						If strDSO <> "" Then
							listDSO.Items.Add(strDSO)
							listDSO.Refresh()
							iDSOPort(iPortCnt) = iPort
							iPortCnt += 1
						End If
					Catch ex As Exception
						g_DSO.Close()
					End Try
				End If
			Next iPort
		Catch ex As Exception
			' Only the exception's type name is shown, and the Finally block still runs.
			Windows.Forms.MessageBox.Show(ex.GetType().ToString())
		Finally
			' Runs even after an exception, so whatever was found before it is still selected;
			' with scopes on ports 3 and 7, g_iSelectDSO becomes 3 and the first entry is
			' selected.
			If iPortCnt > 0 Then 
				g_iSelectDSO = iDSOPort(0)
				' g_iSelectDSO is set first because selecting index 0 raises
				' listDSO_SelectedIndexChanged, which returns early while g_iSelectDSO is 0 or
				' less.
				listDSO.SelectedIndex = 0
			ElseIf iPortCnt = 0 Then
				' When nothing is found, this message becomes the only list item and has no
				' matching iDSOPort entry, so the selection guard is closed again.
				g_iSelectDSO = 0
				listDSO.Items.Add(g_strMsg(0))
			End If
		End Try
	End Sub
	Private Sub pbScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbScan.Click
		ScanDSO()
	End Sub
	Private Sub listDSO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listDSO.SelectedIndexChanged
		' Ignores selection changes until a scan has found at least one instrument, and the
		' selection a new scan clears (index -1, which has no iDSOPort entry).
		If g_iSelectDSO<=0 Or listDSO.SelectedIndex < 0 Then
			Return
		End If

		' Maps the list index back to its port through the array that ScanDSO filled in step with
		' the list.
		g_iSelectDSO = iDSOPort(listDSO.SelectedIndex)

		' The labels below read modelname, serialnumber and firmware from g_DSO after DSOInfo is
		' given the listed description text.
		g_DSO.DSOInfo(listDSO.SelectedItem)
		lblSoftVer.Visible = true
		lblModel.Text = "Model Name : " + g_DSO.modelname
		lblSerial.Text = "Serial No. : " + g_DSO.serialnumber
		lblFirmVer.Text = "Firmware version : " + g_DSO.firmware
	End Sub
#End Region

#Region "Read Image"
    ''' <summary>
    ''' Runs until bRead or bWorking goes False. A missing bitmap closes and opens the port again
    ''' and reading goes on, so it resumes when the scope answers again. An exception (a port that
    ''' cannot be opened) closes the port, shows its message and ends the read as Stop does.
    ''' </summary>
    Private Sub ReadImg()
        Dim ex As Exception

        Try
            ' Opens the port chosen in listDSO and copies the current ink-saver choice into g_DSO
            ' before the first frame is read.
            g_DSO.Open(g_iSelectDSO)
            g_DSO.InkSave = g_InkSaver
            While (bRead = True) And (bWorking = True)
                ' Once a frame has been shown, Sleep(0) gives up the rest of the time slice to
                ' other threads before the next read.
                If bConnect Then
					Threading.Thread.Sleep(0)
				End If
                ' While recording, barRec counts 1 to 100 and wraps back to 0, and lblRec shows
                ' the seconds since g_RecTime to one decimal, e.g. 12.34 s shows as 12.3 Seconds.
                If bRec Then
                    If barRec.Value = 100 Then
                        barRec.Value = 0
                    End If
                    barRec.Value = barRec.Value + 1
                    lblRec.Text = Format(Now.Subtract(g_RecTime).TotalSeconds, "0.0") & " Seconds"
                End If
                ' Each pass replaces the shared g_bmpDSO that pictureDSO_Paint draws.
                g_bmpDSO = g_DSO.ReadImg()
                If g_bmpDSO Is Nothing Then
                    g_DSO.Close()
                    g_DSO.Open(g_iSelectDSO)
                    ' Continue While skips setting bConnect, so no repaint is asked for on a
                    ' missing frame.
                    Continue While
                End If

                ' bConnect tells the Paint handler that a new frame is waiting; a zero-width
                ' bitmap clears it again just below.
                bConnect = True
                If Not bRec Then
                    lblRec.Text = Now.ToString()
                End If
                If g_bmpDSO.Width > 0 Then
                    pictureDSO.Visible = True
                    ' Refresh paints at once rather than queuing, so the frame is drawn before the
                    ' next read replaces g_bmpDSO.
                    pictureDSO.Refresh() ' update display
                Else
                    bConnect = False
                End If

                ' 20131107
                If g_DSO.IsReadSingleImage() Then
                    ' In single-image mode, reading stops after the first bitmap that comes back,
                    ' through the same handler the Stop button uses.
                    pbStopRead_Click(Nothing, Nothing)
                End If
            End While
            ' Closes the port on a normal exit from the loop; the Catch closes it on the error
            ' path.
            g_DSO.Close()
        Catch ex
            g_DSO.Close()
            listMsg.Items.Add(ex.Message)
            pbStopRead_Click(Nothing, Nothing)
        End Try
    End Sub
	Private Sub pictureDSO_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictureDSO.Paint
		Dim iWidth As Integer
		Dim iHeight As Integer

		iWidth = pictureDSO.Width
		iHeight = pictureDSO.Height
		' Exceptions from drawing, e.g. while g_bmpDSO is still Nothing, are swallowed and leave
		' the box unpainted.
		Try
			If bConnect Then
				e.Graphics.DrawImage(g_bmpDSO, 0, 0, iWidth, iHeight)
				' Clearing bConnect during reading means a later repaint with no new frame goes to
				' the Else branch, which redraws g_bmpDSO if it has width.
				If bRead Then bConnect = False	' To drop data
			Else
                If g_bmpDSO.Width > 0 Then e.Graphics.DrawImage(g_bmpDSO, 0, 0, iWidth, iHeight)
			End If
		Catch ex As Exception
		Finally

		End Try


	End Sub

	Private Sub pictureDSO_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureDSO.DoubleClick
		' When g_bFull is set, restores the form's saved top, left, size and border, then puts
		' pictureDSO back on pageDisplay at its saved place; iWidth and iHeight here are form
		' fields, not the locals of the Paint handler.
		If g_bFull Then
			ActiveForm.Top = iY
			ActiveForm.Left = iX
			ActiveForm.Width = iWidth
			ActiveForm.Height = iHeight
			ActiveForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

			pictureDSO.Parent = pageDisplay
            pictureDSO.Left = ipX
            pictureDSO.Top = ipY
            pictureDSO.Width = ipWidth
            pictureDSO.Height = ipHeight
            ' If the virtual panel is visible and sits more than 8 pixels from the left, its click
            ' handler is run as if it had been clicked.
            If pbVirtualPanel.Visible And pbVirtualPanel.Left>8 Then
                '20120520
                pbVirtualPanel_Click(Nothing, Nothing)
            End If
            g_bFull = False
        End If
    End Sub
#End Region

#Region "Record "
    Private Sub rbFull_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFull.CheckedChanged
        ' g_iRecImg holds the recording kind: 0 for rbFull and 1 for rbImage.
        g_iRecImg = 0
    End Sub
    Private Sub rbImage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImage.CheckedChanged
        g_iRecImg = 1
    End Sub
#End Region

#Region "Smart Saver"
    ''' <summary>
    ''' g_InkSaver is kept even when no g_DSO exists yet, and ReadImg copies it into g_DSO.InkSave
    ''' each time it opens the port.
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
#End Region

#Region "Rotation"
    ''' <summary>
    ''' Sets the DSO200's screen rotation; Read200Img picks its image header by the rotation it reads.
    ''' </summary>
    Private Sub rbLandscape_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLandscape.CheckedChanged
        ' CheckedChanged fires both on the button that is checked and on the one that is
        ' unchecked, so only the newly checked button sends its rotation.
        If rbLandscape.Checked Then g_DSO.set200Rotation("Landscape")
    End Sub
    Private Sub rbPortrait_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPortrait.CheckedChanged
        If rbPortrait.Checked Then g_DSO.set200Rotation("Portrait")
    End Sub
#End Region
#Region "Read Data"
    ''' <summary>
    ''' Join blocks the caller until ReadThread ends, so the Stop handler resets the buttons and
    ''' message 5 is posted only after reading is over.
    ''' </summary>
    Private Sub StopReadData()
        Try
            If ReadThread IsNot Nothing Then ReadThread.Join()
            pbStopRead_Click(Nothing, Nothing)
            AddMsg(5)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing bWorking ends any ReadImg loop at its next check, because that loop needs both
    ''' bRead and bWorking; Save, Stop and Read stay disabled while data is read.
    ''' </summary>
    Private Sub StartReadData()
        DisableReadData()
        bWorking = False

        pbSave.Enabled = False
        pbStopRead.Enabled = False
        pbRead.Enabled = False
        AddMsg(1)
    End Sub
    ''' <summary>
    ''' Brackets ReadDSO between StartReadData and StopReadData, so the controls are disabled before
    ''' reading and restored after it.
    ''' </summary>
    Private Sub ReadData()
        StartReadData()
        ReadDSO()
        StopReadData()
    End Sub
    ''' <summary>
    ''' Polls the trigger status every 3 seconds while g_iTrig is 0; a status of 1 writes the marker
    ''' file ~tmp in the working directory and ends the wait.
    ''' </summary>
    Private Sub WaitInput()
        Dim iTrig As Integer
        Dim strCMD As String
        Dim strData() As String
        ' ReDim strData(1) gives two elements, indices 0 and 1, and only index 0 is filled.
        ReDim strData(1)


        strCMD = ":TRIG:STAT"

        While g_iTrig = 0

            If g_iTrig = 2 Then Exit While ' Stop This Thread
            ' The trimmed reply is converted to Integer on assignment, so a non-numeric reply
            ' throws out of this method.
            iTrig = g_DSO.SendCmd(strCMD, True).Trim()
            ' Only a g_iTrig still 0 takes the reply, so a stop set meanwhile is kept.
            Threading.Interlocked.CompareExchange(g_iTrig, iTrig, 0)
            If g_iTrig = 1 Then
                strData(0) = "1"
                IO.File.WriteAllLines("~tmp", strData)
                Exit While
            End If
            ' The sleep comes after the check, so a trigger seen on the first poll returns at
            ' once.
            Threading.Thread.Sleep(3000)
        End While
    End Sub
    ''' <summary>
    ''' Turns the display of channel sCH on or off; e.g. bCH True with sCH "2" sends ":CHAN2:DISP
    ''' 1", and the call's result is not used.
    ''' </summary>
    Private Sub CheckCHStatus(ByVal bCH As Boolean, ByVal sCH As String)
        Dim strCMD As String

        If bCH Then
            strCMD = ":CHAN" + sCH + ":DISP 1"
        Else
            strCMD = ":CHAN" + sCH + ":DISP 0"
        End If

        g_DSO.SendCmd(strCMD, False)
    End Sub
    Private Function ReformatStatus(ByVal sDSO As String) As String
        Dim sCHStatus As String
        Dim sList() As String

        sList = Split(sDSO, vbNewLine)
        sCHStatus = sList(0) + vbNewLine + sList(3) + vbNewLine + sList(4) + vbNewLine + sList(7) + vbNewLine + sList(5) + vbNewLine + sList(6) + vbNewLine + sList(8) + vbNewLine + sList(9) + vbNewLine + sList(10) + vbNewLine + sList(11) + vbNewLine + sList(14) + vbNewLine + sList(17) + vbNewLine + sList(18) + vbNewLine + "Mode,Fast," + vbNewLine + sList(19) + vbNewLine

        Return sCHStatus
    End Function
#End Region
#Region "Read CH Status"
    ''' <summary>
    ''' Reads channel g_strReadCH from the selected scope into dData, builds its status text and a
    ''' CTrace, stores and plots it, and moves that channel's progress bar through 40, 60, 80 and
    ''' 100.
    ''' </summary>
    Private Sub ReadCHData()
        Dim i, N As Integer
        Dim bKA As Boolean
        Dim iBias As Integer
        Dim sDSOStatus, sCH, sCHCMD As String
        Dim dData(25000) As Double
        Dim trace As CTrace

        Try
            ' g_Err stays True for the whole read and is cleared only on the "inf" exit and in the
            ' exception handler.
            g_Err = True

            g_DSO.Open(g_iSelectDSO)
            If g_DSO.IsDSO1KA Then
                bKA = True
            Else
                bKA = False
            End If

            '20131107
            sCH = g_strReadCH
            ' The channel's display is switched on before ReadData is called for it.
            sCHCMD = ":CHAN" + sCH + ":DISP ON"
            g_DSO.SendCmd(sCHCMD, False)

            bConnect = True

            ' ReadData fills dData and returns the count N; a count of 0 builds no trace and
            ' resets the bar to 0.
            N = g_DSO.ReadData(sCH, dData)
            If N = 0 Then
                SetProgress(sCH, 0) ' 20140721
                MessageBox.Show("Raw Data Is Not Available!", "FreeWave Error")
            Else
                SetProgress(sCH, 40)

                iBias = g_DSO.ReadCHPos(sCH)

                For i = 0 To N
                    dData(i) = dData(i)
                Next

                SetProgress(sCH, 60)
                ' 20140811 , CHStatus
                If Not g_DSO.IsDSO3K And Not g_DSO.IsDSO2KA Then
                    sDSOStatus = ReadDSOStatus2(sCH, bKA)

                    ' 20130224
                    If g_iWorkItem = WorkItem.g_ReadData Then
                        sDSOStatus = sDSOStatus.Replace("SAMPLERATE", g_DSO.resolution)
                        trace = New CTrace(N, 4000, 0, iBias, sDSOStatus, dData)
                    Else
                        trace = New CTrace(N, g_DSO.GetScopeDataLen, g_DSO.GetScopeDataShift, iBias, sDSOStatus, dData)
                    End If
                Else
                    sDSOStatus = g_DSO.CHStatus
                    If Not g_DSO.IsDSO2KA Then
                        sDSOStatus = ReformatStatus(sDSOStatus)
                    End If
                    ' A status containing "inf" abandons the read: the port is closed, g_Err
                    ' cleared, the buttons enabled again and the progress reset, and no trace is
                    ' added.
                    If sDSOStatus.Contains("inf") Then
                        g_DSO.Close()
                        g_Err = False
                        bConnect = False
                        pbStopRead.Enabled = True
                        pbRead.Enabled = True
                        SetProgress(sCH, 0)
                        Exit Sub
                    End If
                    trace = New CTrace(N, N, 0, iBias, sDSOStatus, dData)
                End If
                g_TraceCollection.Add(trace)
                ' The new trace's zero-based index is g_iDataCnt before it is incremented, and
                ' WriteStatus reads trace index as g_TraceCollection(index + 1).
                g_iSelectPlot = g_iDataCnt
                PlotCH(g_iDataCnt, iBias, N, dData)
                SetProgress(sCH, 80)
                g_iDataCnt += 1
                SetProgress(sCH, 100)
                trace = Nothing
            End If

            bConnect = False
            pbStopRead.Enabled = True
            pbRead.Enabled = True

            g_DSO.Close()
            trace = Nothing
        Catch ex As Exception
            ' 20120515
            g_DSO.Close()
            g_Err = False 'because error occur
        Finally
            ' 20120515 , finish reading data
            g_DSOMode = False 'no matter g_DSO.open success or not , need to release mouse
        End Try
    End Sub
    ''' <summary>
    ''' Any channel other than "1" to "4" falls back to pBarCH1; per must lie within the bar's
    ''' range, or setting Value throws.
    ''' </summary>
    Public Sub SetProgress(ByVal sCH As String, ByVal per As Integer)
        Dim pBar As ProgressBar = pBarCH1
        Select Case sCH
            Case "1"
                pBar = pBarCH1
            Case "2"
                pBar = pBarCH2
            Case "3"
                pBar = pBarCH3
            Case "4"
                pBar = pBarCH4
        End Select
        pBar.Value = per
    End Sub
    ''' <summary>
    ''' Builds a header line followed by data length, shift and resolution as "name,value" lines.
    ''' </summary>
    Private Function ReadScopeStatus() As String
        Dim sStatus As String

        sStatus = "SCOPE INFORMATION:" + vbNewLine
        sStatus = sStatus + "SCOPE DATA LENGTH," + g_DSO.GetScopeDataLen.ToString + vbNewLine
        sStatus = sStatus + "SCOPE DATA SHIFT," + g_DSO.GetScopeDataShift.ToString + vbNewLine
        sStatus = sStatus + "SCOPE RESOLUTION," + g_DSO.GetResolution.ToString + vbNewLine

        Return sStatus
    End Function
    ''' <summary>
    ''' Queries the scope one setting at a time and builds "name,value," lines for export; if any
    ''' query throws, the error is shown and "" is returned.
    ''' </summary>
    Private Function ReadDSOStatus2(ByVal sCH As String, Optional ByVal bKA As Boolean = True, Optional ByVal len As Integer = 0) As String ' 20140811
        'DSO status for changing data to excel
        Dim i As Integer
        Dim sStatus, sMsg As String
        Dim sTmp As String
        Dim iTmp As Integer

        Try



            ' Scope Information , 20120919
            SetProgress(sCH, 5)
            ' A positive len sets the memory length; otherwise 1K models report 4000 and the
            ' others are asked with :ACQ:LENG.
            If len > 0 Then
                sMsg = len.ToString + vbNewLine
            Else
                If g_DSO.IsDSO1K Then
                    sMsg = "4000" + vbNewLine
                Else
                    sMsg = g_DSO.SendCmd(":ACQ:LENG", True).Trim(vbLf) + vbNewLine
                End If
            End If

            sStatus = "Memory Length," + sMsg

            sStatus = sStatus + "Trigger Level," + g_DSO.SendCmd(":TRIG:LEV", True).Trim(vbLf) + vbNewLine
            sStatus = sStatus + "Source,CH" + sCH + vbNewLine
            sStatus = sStatus + "Probe,"

            If bKA Then
                sMsg = g_DSO.SendCmd(":CHAN" + sCH + ":PROB:RAT", True)
                sMsg = sMsg.Trim
                ' With bKA, a ratio of at least 1 is shown as a whole number, so a reply of "10"
                ' gives "10X", while "0.5" rounds to 0 and keeps its text as "0.5X"; a non-numeric
                ' reply makes CInt throw into the Catch.
                If CInt(sMsg) >= 1 Then
                    sStatus = sStatus + CInt(sMsg).ToString + "X" + vbNewLine
                Else
                    sStatus = sStatus + sMsg + "X" + vbNewLine
                End If
            Else
                sMsg = g_DSO.SendCmd(":CHAN" + sCH + ":PROB", True)
                sMsg = sMsg.Trim
                ' Without bKA, the reply is a code: 0, 1 and 2 give 1X, 10X and 100X.
                Select Case sMsg
                    Case "0"
                        sStatus = sStatus + "1X" + vbNewLine
                    Case "1"
                        sStatus = sStatus + "10X" + vbNewLine ' 20140811
                    Case "2"
                        sStatus = sStatus + "100X" + vbNewLine ' 20140811 , modify to 100X
                End Select
            End If
            SetProgress(sCH, 25)

            sStatus = sStatus + "Vertical Units,V" + vbNewLine
            ' 20120515
            sStatus = sStatus + "Vertical Scale," + g_DSO.SendCmd(":CHAN" + sCH + ":SCAL", True).Trim(vbLf) + vbNewLine

            sStatus = sStatus + "Vertical Position," + g_DSO.SendCmd(":CHAN" + sCH + ":OFFS", True).Trim(vbLf) + vbNewLine

            sStatus = sStatus + "Horizontal Units,S" + vbNewLine

            sStatus = sStatus + "Horizontal Scale," + g_DSO.SendCmd(":TIM:SCAL", True).Trim(vbLf) + vbNewLine
            sStatus = sStatus + "Horizontal Position," + g_DSO.SendCmd(":TIM:DEL", True).Trim(vbLf) + vbNewLine

            sMsg = g_DSO.SendCmd(":TIM:SWE", True) ' 20120921
            sMsg = sMsg.Trim
            ' The sweep code maps to Main, Window, WindowZoom, Roll or XY, and any other reply
            ' adds no Horizontal Mode line.
            Select Case sMsg
                Case "0"
                    sStatus = sStatus + "Horizontal Mode,Main" + vbNewLine
                Case "1"
                    sStatus = sStatus + "Horizontal Mode,Window" + vbNewLine
                Case "2"
                    sStatus = sStatus + "Horizontal Mode,WindowZoom" + vbNewLine
                Case "3"
                    sStatus = sStatus + "Horizontal Mode,Roll" + vbNewLine
                Case "4"
                    sStatus = sStatus + "Horizontal Mode,XY" + vbNewLine
            End Select



            ' 20130224
            If g_iWorkItem = WorkItem.g_ReadData Then
                ' ReadCHData swaps this SAMPLERATE placeholder for g_DSO.resolution in the
                ' ReadData work item.
                sStatus = sStatus + "Sampling Period,SAMPLERATE" + vbNewLine
            Else
                sStatus = sStatus + "Sampling Period," + g_DSO.resolution + vbNewLine
            End If


            ' 20120921
            sStatus = sStatus + "Firmware," + g_DSO.firmware.Trim(vbLf) + vbNewLine

            ' Keeps only the digits and colons of the time, taken on a 24-hour clock so that no
            ' AM/PM marker is needed.
            iTmp = Now.ToString("HH:mm:ss").Length
            sTmp = Now.ToString("HH:mm:ss")
            sMsg = ""
            For i = 0 To iTmp - 1
                If IsNumeric(sTmp(i)) Or sTmp(i) = ":" Then
                    sMsg = sMsg + sTmp(i)
                End If
            Next

            SetProgress(sCH, 50)
            If sMsg.Length = 7 Then sMsg = "0" + sMsg ' Fixed 7:52 AM => only 7 => 0752, 20121014
            sStatus = sStatus + "Time, " + sMsg + vbNewLine
            sStatus = sStatus + "Mode,Fast" + vbNewLine
            sStatus = sStatus + "Waveform Data" + vbNewLine
            ' Puts a comma before every line break, so each line ends as "name,value," and the
            ' last line becomes "Waveform Data,".
            sStatus = sStatus.Replace(vbNewLine, "," + vbNewLine)

            SetProgress(sCH, 75)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            sStatus = ""
        Finally
        End Try


        Return sStatus
    End Function
    ''' <summary>
    ''' Builds a longer report in sections (description, vertical, horizontal, trigger,
    ''' acquisition); most replies are added untrimmed, so their own line endings separate the
    ''' lines.
    ''' </summary>
    Private Function ReadDSOStatus(ByVal sCH As String) As String
        'DSO status for changing data to excel
        Dim i As Integer
        Dim sStatus, sMsg As String
        Dim sTmp As String
        Dim iTmp As Integer

        Try


            SetProgress(sCH, 5)
            sStatus = "DESCRIPTION" + vbNewLine
            sStatus = sStatus + "MANUFACTURE," + g_DSO.manufacture + vbNewLine
            sStatus = sStatus + "MODEL NAME," + g_DSO.modelname + vbNewLine
            sStatus = sStatus + "SERIAL NUMBER," + g_DSO.serialnumber + vbNewLine
            sStatus = sStatus + "FIRMWARE," + g_DSO.firmware + vbNewLine

            sStatus = sStatus + "DATE," + Now.ToShortDateString + vbNewLine ' 20120819
            iTmp = Now.ToString("HH:mm:ss").Length
            sTmp = Now.ToString("HH:mm:ss")
            sMsg = ""
            For i = 0 To iTmp - 1
                If IsNumeric(sTmp(i)) Or sTmp(i) = ":" Then
                    sMsg = sMsg + sTmp(i)
                End If
            Next
            If sMsg.Length = 7 Then sMsg = "0" + sMsg ' Fixed 7:52 AM => only 7 => 0752, 20121014
            sStatus = sStatus + "TIME, " + sMsg + vbNewLine + vbNewLine

            SetProgress(sCH, 15)

            ' Vertical
            sStatus = sStatus + "VERTICAL:" + vbNewLine
            sStatus = sStatus + "CHANNEL,CH" + sCH + vbNewLine

            ' 20140714
            sStatus = sStatus + "VERTICAL SCALE," + g_DSO.SendCmd(":CHAN" + sCH + ":SCAL", True)
            sStatus = sStatus + "COUPLE," + g_DSO.SendCmd(":CHAN" + sCH + ":COUP", True)

            sStatus = sStatus + "VERTICAL POSITION," + g_DSO.SendCmd(":CHAN" + sCH + ":OFFS", True)
            ' The extra vbNewLine after a section's last reply leaves a blank line before the next
            ' header.
            sStatus = sStatus + "PROBE," + g_DSO.SendCmd(":CHAN" + sCH + ":PROB", True) + vbNewLine
            SetProgress(sCH, 25)

            ' Horizontal
            sStatus = sStatus + "HORIZONTAL:" + vbNewLine
            sStatus = sStatus + "TIME BASE SCALE," + g_DSO.SendCmd(":TIM:SCAL", True)
            sStatus = sStatus + "HORIZONTAL POSITION," + g_DSO.SendCmd(":TIM:DEL", True) + vbNewLine
            SetProgress(sCH, 35)

            ' Trigger
            sStatus = sStatus + "TRIGGER:" + vbNewLine
            sStatus = sStatus + "SOURCE," + g_DSO.SendCmd(":TRIG:SOUR", True)
            sStatus = sStatus + "TYPE," + g_DSO.SendCmd(":TRIG:TYP", True)
            SetProgress(sCH, 45)
            sStatus = sStatus + "LEVEL," + g_DSO.SendCmd(":TRIG:LEV", True)
            sStatus = sStatus + "SLOPE," + g_DSO.SendCmd(":TRIG:SLOP", True)
            sStatus = sStatus + "COUPLE," + g_DSO.SendCmd(":TRIG:COUP", True) + vbNewLine
            SetProgress(sCH, 55)

            sStatus = sStatus + "ACQUISITION:" + vbNewLine
            sStatus = sStatus + "MODE," + g_DSO.SendCmd(":ACQ:MOD", True)
            ' The 1K branch supplies its own newline to line up with the untrimmed reply used in
            ' the other branch.
            If g_DSO.IsDSO1K Then
                sMsg = "4000" + vbNewLine
            Else
                sMsg = g_DSO.SendCmd(":ACQ:LENG", True)
            End If
            SetProgress(sCH, 65)
            sStatus = sStatus + "RECORD LENGTH," + sMsg
            sStatus = sStatus + "AVERAGE," + g_DSO.SendCmd(":ACQ:AVER", True) + vbNewLine
            SetProgress(sCH, 75)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            sStatus = ""
        Finally
        End Try


        Return sStatus
    End Function
    ''' <summary>
    ''' Rewrites an E-notation value with a metric suffix: exponents -1 to -3 end in m, -4 to -6 in
    ''' u and -7 to -10 in n, with the mantissa scaled to match. "5.00E-02" gives 50, then "50m";
    ''' exponents outside 2 to -10 give ""; a string with no E throws on Substring.
    ''' </summary>
    Private Function ShowSci(ByVal strSci As String) As String
        Dim iBase, iPos As Integer
        Dim dBase As Double
        Dim strResult As String

        strSci = strSci.ToUpper
        iPos = strSci.IndexOf("E")
        dBase = CDbl(strSci.Substring(0, iPos))

        iBase = CInt(strSci.Substring(iPos + 1, strSci.Length - iPos - 1))
        strResult = ""
        Select Case iBase
            Case 2
                dBase = dBase * 100
                strResult = dBase.ToString
            Case 1
                dBase = dBase * 10
                strResult = dBase.ToString
            Case 0
                strResult = dBase.ToString
            Case -1
                dBase = dBase * 100
                strResult = dBase.ToString + "m"
            Case -2
                dBase = dBase * 10
                strResult = dBase.ToString + "m"
            Case -3
                strResult = dBase.ToString + "m"
            Case -4
                dBase = dBase * 100
                strResult = dBase.ToString + "u"
            Case -5
                dBase = dBase * 10
                strResult = dBase.ToString + "u"
            Case -6
                strResult = dBase.ToString + "u"
            Case -7
                dBase = dBase * 100
                strResult = dBase.ToString + "n"
            Case -8
                dBase = dBase * 10
                strResult = dBase.ToString + "n"
            Case -9
                strResult = dBase.ToString + "n"
            Case -10
                dBase = dBase / 10
                strResult = dBase.ToString + "n"
        End Select

        Return strResult
    End Function
    ''' <summary>
    ''' Values above 1 are rounded to an integer, so 2.5 gives "2" under CInt's round-half-to-even.
    ''' Values from 0.0001 up to 1 print in m, so 0.0025 gives "2.5m" and 1 gives "1000m". Values
    ''' from 1E-7 to below 0.0001 print in u, and smaller ones in n.
    ''' </summary>
    Private Function ShowSingle(ByVal dValue As Double) As String
        Dim sResult As String
        Dim f As Single

        If dValue > 1 Then
            sResult = CInt(dValue).ToString
        Else
            If dValue >= 0.0001 Then
                f = CSng(dValue * 1000)
                sResult = f.ToString + "m"
            Else
                If dValue >= 0.0000001 Then
                    f = CSng(dValue * 1000000)
                    sResult = f.ToString + "u"
                Else
                    f = CSng(dValue * 1000000000)
                    sResult = f.ToString + "n"
                End If
            End If
        End If
        Return sResult
    End Function
    ''' <summary>
    ''' Adds one lsvStatus row for trace index, drawn in color: source, vertical scale, time per
    ''' division, then vertical and horizontal position.
    ''' </summary>
    Private Sub WriteStatus(ByVal index As Integer, ByVal color As Color)
        Dim sTmp As String
        Dim dInc, dBase, dWidth As Double

        'to aviod new item to call this function after read new data
        If lsvStatus.Items.Count = g_TraceCollection.Count Then Exit Sub

        sTmp = g_TraceCollection(index + 1).ReadStatusInfo("Source")
        ' The row's image index is the same as the trace index.
        lsvStatus.Items.Add(sTmp, index)

        sTmp = ShowSci(g_TraceCollection(index + 1).ReadStatusInfo("Vertical Scale")) + "V"
        lsvStatus.Items(index).SubItems.Add(sTmp)

        ' Time per division comes from the trace at g_iSelectPlot, as half the memory length times
        ' the sampling period over 5; 4000 points at 1E-6 give 2000 * 1E-6 / 5 = 0.0004.
        dWidth = CDbl(g_TraceCollection(g_iSelectPlot + 1).ReadStatusInfo("Memory Length")) / 2
        If dWidth > 0 Then
            Dim sBase As String
            Dim dTimePerDiv As Double
            sBase = g_TraceCollection(g_iSelectPlot + 1).ReadStatusInfo("Sampling Period")
            dBase = CDbl(sBase)
            dTimePerDiv = dWidth * dBase / 5
            lsvStatus.Items(index).SubItems.Add(PutD(dTimePerDiv) + "S")
        Else
            ' With no memory length, the horizontal scale is printed through ShowSci when
            ' cbSameAsScope is checked, and through ShowSingle otherwise.
            If cbSameAsScope.Checked = True Then
                lsvStatus.Items(index).SubItems.Add(ShowSci(g_TraceCollection(index + 1).ReadStatusInfo("Horizontal Scale")) + "S")
            Else
                dInc = CDbl(g_TraceCollection(index + 1).DataLen) / CDbl(g_TraceCollection(index + 1).DataLen)
                dBase = CDbl(g_TraceCollection(index + 1).ReadStatusInfo("Horizontal Scale"))
                dBase = dBase * dInc
                sTmp = ShowSingle(dBase) + "S"
                lsvStatus.Items(index).SubItems.Add(sTmp)
            End If
        End If

        sTmp = ShowSci(g_TraceCollection(index + 1).ReadStatusInfo("Vertical Position")) + "V"
        lsvStatus.Items(index).SubItems.Add(sTmp)

        sTmp = ShowSci(g_TraceCollection(index + 1).ReadStatusInfo("Horizontal Position")) + "S"
        lsvStatus.Items(index).SubItems.Add(sTmp)
        lsvStatus.Items(index).ForeColor = color
        lsvStatus.Refresh()
    End Sub
#End Region
End Class
