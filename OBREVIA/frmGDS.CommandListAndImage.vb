' Handles the main form's buttons and menus for the command list, acquisition, screen recording,
' saving and printing. Commands are picked from a tree or the list, described from an XML command
' file, switched between Query and Set forms, and sent row by row to g_DSO on the UI thread. The
' Read button picks a worker procedure by g_iWorkItem and starts it on the shared ReadThread, with
' bRead and bWorking marking a running acquisition. Stop, print, save and close clear those flags
' and join that thread before using its results. g_iCmdCnt must match the number of rows in
' lsvCmd, and g_iSelectItem holds the row that Up and Down move.
Imports System.Threading

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    Private Sub pbRunCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRunCmd.Click
        Dim j As Integer
        Dim strCmd As String

        ' Without an open port nothing is sent: the first message is shown and the Connect tab is
        ' brought forward.
        If iPortCnt = 0 Then
            MessageBox.Show(g_strMsg(0), g_strMsg(0))
            tabDSO.SelectedTab = pageConnect
            Exit Sub
        End If

        Try
            ' The first pass clears the value column of Query and Read rows and turns every row
            ' black, so values and colours left by the last run are not mistaken for new ones.
            For j = 0 To g_iCmdCnt - 1
                lsvCmd.Items(j).ForeColor = Color.Black
                If (lsvCmd.Items(j).SubItems(2).Text = "Query" _
                 Or lsvCmd.Items(j).SubItems(2).Text = "Read") Then
                    lsvCmd.Items(j).SubItems(1).Text = ""
                End If
            Next
            ' The whole run stays on the UI thread, so the list is repainted by hand; otherwise no
            ' change would show until the handler returns.
            lsvCmd.Refresh()

            g_DSO.Port = g_iSelectDSO
            ' Each row is handled by its type column. Query and Read send the bare command. Aut
            ' sends the bare command with no reply cell. Set sends the command, a space and the
            ' value, e.g. "A" and "2" give "A 2". A System row whose command is "#DLY" waits one
            ' second. Rows of any other type send nothing but are still marked done.
            For j = 0 To g_iCmdCnt - 1

                If (lsvCmd.Items(j).SubItems(2).Text = "Query" _
                 Or lsvCmd.Items(j).SubItems(2).Text = "Read") Then
                    strCmd = lsvCmd.Items(j).SubItems(0).Text

                    ' Query and Read rows pass True and the row's own value cell, the one cleared
                    ' in the first pass.
                    g_DSO.SendCmd(strCmd, True, lsvCmd.Items(j).SubItems(1))
                ElseIf lsvCmd.Items(j).SubItems(2).Text = "Aut" Then
                    strCmd = lsvCmd.Items(j).SubItems(0).Text

                    g_DSO.SendCmd(strCmd, False, Nothing)
                ElseIf lsvCmd.Items(j).SubItems(2).Text = "Set" Then
                    strCmd = lsvCmd.Items(j).SubItems(0).Text & " " & lsvCmd.Items(j).SubItems(1).Text

                    g_DSO.SendCmd(strCmd, False, Nothing)
                ElseIf lsvCmd.Items(j).SubItems(2).Text = "System" Then
                    strCmd = lsvCmd.Items(j).SubItems(0).Text
                    If strCmd = "#DLY" Then Thread.Sleep(1000)
                End If
                lsvCmd.Refresh()
                ' Blue marks a finished row. If SendCmd throws, the loop stops, so rows after the
                ' failure stay black.
                lsvCmd.Items(j).ForeColor = Color.Blue

                ' A 100 ms pause follows every row, so a list of n rows takes at least n × 0.1 s.
                Thread.Sleep(100)
            Next
        Catch Exp As Exception
            MessageBox.Show(Exp.Message)
            Exit Sub

        End Try


    End Sub

    Private Sub treeCmd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeCmd.DoubleClick
        Dim row As Integer
        Dim iChildCnt As Integer
        Dim strCmd As String

        Try
            ' The root node stands for the whole tree and is never added.
            If treeCmd.SelectedNode.Text = "DSO Command" Then Exit Sub

            ' A leaf is added as it stands. For a group node, each child's text is loaded with
            ' ReadCmd and then added, one call of pbPut_Click per child.
            iChildCnt = treeCmd.SelectedNode.GetNodeCount(True)

            If iChildCnt = 0 Then


                pbPut_Click(Nothing, Nothing)
                Exit Sub
            End If
            For row = 0 To iChildCnt - 1
                strCmd = treeCmd.SelectedNode.Nodes(row).Text
                ReadCmd(strCmd)
                pbPut_Click(Nothing, Nothing)

            Next

        Catch Exp As Exception
            ' Any exception, such as a double click with no node selected, ends the handler
            ' silently. Children already added stay in the list.
            Exit Sub

        End Try
    End Sub

    Private Sub pbClrCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClrCmd.Click
        lsvCmd.Items.Clear()
        ' The counter is reset with the rows, since every loop over the list runs to g_iCmdCnt.
        g_iCmdCnt = 0
    End Sub

    Private Sub pbSaveCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveCmd.Click
        Dim FileName, strIn As String
        Dim i, j As Integer

        ' The file is rewritten from scratch (append is False) in ASCII, so a non-ASCII character
        ' is written as a substitute character.
        dlgSave.Filter = "CSV?(*.txt)|*.txt"
        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FileName = dlgSave.FileName
            Dim bw As New System.IO.StreamWriter(dlgSave.FileName, False, System.Text.Encoding.ASCII)

            ' Each row becomes one line of four fields joined by "^". Fields 1 to 3 are trimmed
            ' and field 0 is not, e.g. cells "A", " 2 ", "Set", "x" give "A^2^Set^x".
            For i = 0 To g_iCmdCnt - 1
                strIn = lsvCmd.Items(i).SubItems(0).Text
                For j = 1 To 3
                    strIn &= "^" & lsvCmd.Items(i).SubItems(j).Text.Trim
                Next
                strIn &= vbCrLf
                bw.Write(strIn)

            Next
            bw.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the command, tip and description labels for strCmd from the XML command file. If no
    ''' Command element matches, the labels keep what they showed before.
    ''' </summary>
    Private Sub ReadCmd2(ByVal strCmd As String)
        Dim bFind As Boolean
        Dim tagNo As Integer
        Dim xmlReader As New System.Xml.XmlTextReader(g_DSO.getCmdFile)
        ' With no resolver, external DTDs and entities named in the file are not fetched.
        xmlReader.XmlResolver = Nothing

        tagNo = 0
        bFind = False
        While xmlReader.Read
            ' An element start records which tag the next text node belongs to. Max and Min are
            ' recorded but their text is ignored.
            Select Case xmlReader.NodeType

                Case Xml.XmlNodeType.Element


                    If xmlReader.Name = "Command" Then
                        tagNo = 0
                    End If
                    If xmlReader.Name = "Tip" Then
                        tagNo = 1
                    End If
                    If xmlReader.Name = "Description" Then
                        tagNo = 2
                    End If
                    If xmlReader.Name = "Max" Then
                        tagNo = 3
                    End If
                    If xmlReader.Name = "Min" Then
                        tagNo = 4
                    End If

                Case Xml.XmlNodeType.Text
                    Select Case tagNo
                        Case 0
                            ' Once a Command's text matches, bFind stays True. The next Tip text
                            ' fills the tip, and the next Description text fills the description
                            ' and ends the scan. A Tip placed after the Description is therefore
                            ' never read.
                            If strCmd = xmlReader.Value Then
                                lblCmd.Text = xmlReader.Value
                                bFind = True
                            End If
                        Case 1
                            If bFind Then
                                lblCmdTip.Text = xmlReader.Value
                            End If
                        Case 2
                            If bFind Then
                                lblCmdDes.Text = xmlReader.Value
                                Exit While
                            End If
                    End Select

            End Select
        End While

        xmlReader.Close()
        xmlReader = Nothing


    End Sub

    Private Sub lsvCmd_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lsvCmd.ItemSelectionChanged

        ' This event fires on deselection as well as selection, so the labels follow the last row
        ' whose state changed. lsvCmd_DoubleClick relies on lblCmdTip having been set this way for
        ' a Set row.
        ReadCmd2(e.Item.Text)


    End Sub

    Private Sub lsvCmd_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.SelectedIndexChanged
        Try
            ' With no focused row the exception is swallowed and g_iSelectItem keeps its old
            ' value, which Up and Down then use.
            If lsvCmd.FocusedItem.Index >= 0 Then g_iSelectItem = lsvCmd.FocusedItem.Index


        Catch Exp As Exception

        End Try
    End Sub

    Private Sub lblGW_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblGW.LinkClicked

        ' LinkData is handed to the shell, which opens it with its default handler.
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
        lblGW.LinkVisited = True


    End Sub

    Private Sub lsvCmd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.DoubleClick
        Dim strType, strCmdName As String

        ' A double click switches a row between its Query and Set forms. The choice rests on the
        ' code in lblCmdTip.
        strType = lsvCmd.FocusedItem.SubItems(2).Text
        strCmdName = lsvCmd.FocusedItem.SubItems(0).Text


        If strType = "Query" Then
            ' ReadCmd is called first so that lblCmdTip holds this command's code. A tip of "NR4"
            ' leaves the row as a query. Any other tip asks for a value and makes the row a Set. A
            ' cancelled InputBox returns an empty string, so the value becomes empty.
            ReadCmd(strCmdName)
            If lblCmdTip.Text <> "NR4" Then
                lsvCmd.FocusedItem.SubItems(1).Text = InputBox("Set Value")
                lsvCmd.FocusedItem.SubItems(2).Text = "Set"
            End If
        ElseIf strType = "Set" Then
            ' A Set row uses lblCmdTip as the selection left it. "NR6" asks for a new value and
            ' keeps Set. Any tip other than "NR5" turns the row back into a Query with its value
            ' cleared. "NR5" leaves the row unchanged.
            If lblCmdTip.Text = "NR6" Then
                lsvCmd.FocusedItem.SubItems(1).Text = InputBox("Set Value")
                lsvCmd.FocusedItem.SubItems(2).Text = "Set"
            ElseIf lblCmdTip.Text <> "NR5" Then
                lsvCmd.FocusedItem.SubItems(2).Text = "Query"
                lsvCmd.FocusedItem.SubItems(1).Text = ""

            End If

        End If
    End Sub

    Private Sub pbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRemove.Click
        Try
            If g_iCmdCnt > 0 Then
                ' With no focused row this throws, the message is shown, and g_iCmdCnt is left
                ' unchanged, so the counter stays in step with the rows.
                lsvCmd.Items.RemoveAt(lsvCmd.FocusedItem.Index)
                g_iCmdCnt = g_iCmdCnt - 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A row is moved by removing it and inserting it again one place up (under Mono a clone's cells
    ''' stay tied to the removed row and no longer show). g_iSelectItem then follows the moved row.
    ''' Row 0 never moves up.
    ''' </summary>
    Private Sub pbUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbUp.Click
        Dim ItemUp As New ListViewItem

        If g_iSelectItem > 0 Then
            ItemUp = lsvCmd.Items(g_iSelectItem)
            ' Unselected first: removing a selected row raises SelectedIndexChanged, which would
            ' set g_iSelectItem to the row taking its place.
            lsvCmd.SelectedItems.Clear()
            lsvCmd.Items.RemoveAt(g_iSelectItem)
            lsvCmd.Items.Insert(g_iSelectItem - 1, ItemUp)
            g_iSelectItem = g_iSelectItem - 1
        End If

        ItemUp = Nothing
    End Sub

    Private Sub pbDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDown.Click
        Dim ItemDown As New ListViewItem

        ' The last row (index g_iCmdCnt - 1) never moves down.
        If g_iSelectItem < g_iCmdCnt - 1 Then
            ItemDown = lsvCmd.Items(g_iSelectItem)
            ' Unselected first: removing a selected row raises SelectedIndexChanged, which would
            ' set g_iSelectItem to the row taking its place.
            lsvCmd.SelectedItems.Clear()
            lsvCmd.Items.RemoveAt(g_iSelectItem)
            lsvCmd.Items.Insert(g_iSelectItem + 1, ItemDown)
            g_iSelectItem = g_iSelectItem + 1

        End If
        ItemDown = Nothing
    End Sub

    Private Sub lsvCmd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.LostFocus
        ' A click on Remove, Up or Down first takes the focus to that button, which must stay
        ' enabled for the click.
        If pbRemove.ContainsFocus Or pbUp.ContainsFocus Or pbDown.ContainsFocus Then Exit Sub
        pbRemove.Enabled = False
        pbUp.Enabled = False
        pbDown.Enabled = False
    End Sub

    Private Sub lsvCmd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvCmd.GotFocus
        ' The three buttons are usable only while the list has, or has just passed, the focus.
        pbRemove.Enabled = True
        pbUp.Enabled = True
        pbDown.Enabled = True
    End Sub

    '===========  Menu===========================


    Private Sub miRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRead.Click
        ' Each menu item forwards to its button handler with the same sender and arguments, so
        ' both share one code path.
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
    ''' Starts the worker for the current g_iWorkItem on ReadThread, the thread that stop, print,
    ''' save and close later join. bRead is set for image, long-memory and logic-analyser reads, and
    ''' is not set for channel data or commands.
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
                    ReadThread = New Threading.Thread(AddressOf ReadImg)
                    bRead = True

                Case WorkItem.g_ReadData
                    ReadThread = New Threading.Thread(AddressOf ReadCHData)
                Case WorkItem.g_Command
                    ReadThread = New Threading.Thread(AddressOf SendCmd)

                Case WorkItem.g_LongMemory


                    Dim type As DSODriver.CDSO.DSOType


                    ' The long-memory reader depends on the model: one reader for the four 2KA
                    ' types, one for DSO200 and a general reader for all others.
                    type = g_DSO.getDSOType()

                    If type = DSODriver.CDSO.DSOType.DSO2KA2H Or _
                        type = DSODriver.CDSO.DSOType.DSO2KA4H Or _
                         type = DSODriver.CDSO.DSOType.FW2KA2H Or _
                         type = DSODriver.CDSO.DSOType.FW2KA4H Then
                        ReadThread = New Threading.Thread(AddressOf Read2KALongData)
                    ElseIf type = DSODriver.CDSO.DSOType.DSO200 Then
                        ReadThread = New Threading.Thread(AddressOf Read200LongData)
                    Else
                        ReadThread = New Threading.Thread(AddressOf ReadLongData)
                    End If


                    bRead = True

                Case WorkItem.g_LA
                    ReadThread = New Threading.Thread(AddressOf ReadLA)
                    bRead = True
            End Select

            ' The thread is created with default settings, so it is a foreground thread and can
            ' keep the process alive until it ends.
            ReadThread.Start()
            Exit Sub

        Catch Exp As Exception
            ' The message box shows the exception's source as its text and the message as its
            ' caption.
            MessageBox.Show(Exp.Source.ToString, Exp.Message, MessageBoxButtons.OK)
            Exit Sub
        Finally

        End Try
    End Sub

    Private Sub pbRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRead.Click

        Dim listCnt As Integer

        Select Case g_iWorkItem
            Case WorkItem.g_ReadImg
                ' The image read runs until stopped. Read stays disabled until pbStopRead_Click
                ' enables it again.
                bWorking = True
                AddMsg(1)
                ReadDSO()


                pbRead.Enabled = False

            Case WorkItem.g_ReadData
                ' While g_DSOMode is set, a data read is ignored.
                If g_DSOMode Then Exit Sub
                pBarCH1.Value = 0
                pBarCH2.Value = 0
                pBarCH3.Value = 0
                pBarCH4.Value = 0
                waveDSO.YAxes(0).Visible = False
                ' At most ten plots are held, so plots already held plus channels to be read must
                ' not exceed ten. With four channels checked the limit is six, and seven held
                ' plots are refused with the fourth message.
                listCnt = 10

                If cbCH1.Checked Then
                    listCnt = listCnt - 1
                End If
                If cbCH2.Checked Then
                    listCnt = listCnt - 1
                End If
                If cbCH3.Checked Then
                    listCnt = listCnt - 1
                End If
                If cbCH4.Checked Then
                    listCnt = listCnt - 1
                End If

                If g_iDataCnt > listCnt Then
                    MessageBox.Show(g_strMsg(4))
                    Exit Sub

                End If
                If cbCH1.Checked Then

                    g_strReadCH = "1"
                    ReadData()
                    ' The UI thread waits for each channel's read to end before the next channel
                    ' reuses g_strReadCH and ReadThread.
                    ReadThread.Join()
                    If g_Err = False Then Exit Sub

                End If

                If cbCH2.Checked Then

                    g_strReadCH = "2"
                    ReadData()
                End If
                If cbCH3.Checked Then
                    g_strReadCH = "3"
                    ReadData()
                    ReadThread.Join()
                End If
                If cbCH4.Checked Then
                    g_strReadCH = "4"
                    ReadData()
                    ReadThread.Join()
                End If
                ' The Y axis was hidden before reading and is drawn again once all selected
                ' channels are done.
                DrawYAxis()
            Case WorkItem.g_Command
                ReadDSO()
                g_DSO.IsDSO3K()
                ' Save is enabled only after the command worker has been started.
                pbSave.Enabled = True

            Case WorkItem.g_LongMemory


                ' The old long-memory data is removed first. The channel boxes and buttons stay
                ' locked during the read so they cannot change it.
                DeleteLongMemory()
                cbLMCH1.Enabled = False
                cbLMCH2.Enabled = False
                cbLMCH3.Enabled = False
                cbLMCH4.Enabled = False
                pbRead.Enabled = False
                pbSave.Enabled = False
                pbDelete.Enabled = False
                ReadDSO()

            Case WorkItem.g_LA


                DeleteLA()
                pbLA_Click(Nothing, Nothing)
                pbRead.Enabled = False

                pbSave.Enabled = False
                pbDelete.Enabled = False

                ReadDSO()

                ' The UI thread waits here until ReadLA ends, because PlotLACH needs the finished
                ' data; a read that brought no capture plots nothing.
                While (ReadThread.IsAlive)
                    ReadThread.Join()
                End While
                If Not g_LATrace Is Nothing Then PlotLACH()

        End Select


    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        ' Cleanup runs only while a read is flagged. The flags are cleared first so the worker
        ' loops can see them and end.
        If bRead Then
            bRead = False
            bWorking = False
            bConnect = False
            If WaitThread Is Nothing Then
            Else
                If WaitThread.IsAlive Then
                    WaitThread.Abort()
                End If
            End If


            If ReadThread Is Nothing Then
            Else
                If ReadThread.IsAlive Then
                    pbStopRead_Click(Nothing, Nothing)
                End If

                ' The wait is capped at one second so closing cannot hang on a worker that never
                ' ends.
                ReadThread.Join(1000)
            End If

            ' A recording still in progress is discarded rather than saved.
            If bRec Then
                System.IO.File.Delete(strTmpFile)
            End If
        End If

        ' The capturer is stopped even when no read was running, and then the application exits.
        If Capturer Is Nothing Then
        Else
            Capturer.Stop()
            Capturer = Nothing
        End If
        Application.Exit()
    End Sub

    Private Sub pbStopRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbStopRead.Click


        Try
            ' Stopping an image read that is not running does nothing, so its reset and message
            ' are not repeated.
            If bWorking = False And g_iWorkItem = WorkItem.g_ReadImg Then Exit Sub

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
                    ' Ending an image read drops the image count and makes Read available again.
                    g_iDataCnt = 0
                    AddMsg(5)
                    pbRead.Enabled = True

                Case WorkItem.g_ReadData
                    EnableReadData()
                    pbSave.Enabled = True
                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    ' The cursor labels and data view are shown only when at least one plot is
                    ' held.
                    If g_iDataCnt > 0 Then
                        lblLeft.Visible = True
                        lblRight.Visible = True

                        UpdateDataDisplay(g_iDataCnt)
                    End If
                Case WorkItem.g_Command
                Case WorkItem.g_LongMemory
            End Select

            ' Every stop leaves the form out of DSO mode, which lets a data read start again.
            g_DSOMode = False
            lblMsg.Text = g_strMsg(0)


        Catch Exp As Exception
            lblMsg.Text = Exp.Message
        End Try


    End Sub

    Private Sub pbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDelete.Click


        Select Case g_iWorkItem
            Case WorkItem.g_ReadData
                DeleteSelectPlot()
            Case WorkItem.g_Command
                ' In command mode Delete clears the command list and its counters.
                g_iDataCnt = 0
                pbClrCmd_Click(Nothing, Nothing)

        End Select
    End Sub

    Private Sub pbScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbScreen.Click

        Try
            ' The first click saves the form's and picture's bounds in the fields, removes the
            ' border, and stretches both over the primary screen. A second click hands off to
            ' pictureDSO_DoubleClick.
            If Not g_bFull Then
                Dim moni As Screen = Screen.PrimaryScreen
                iY = Me.ActiveForm.Top
                iX = Me.ActiveForm.Left
                iWidth = Me.ActiveForm.Width
                iHeight = Me.ActiveForm.Height
                ipX = pictureDSO.Left
                ipY = pictureDSO.Top
                ipWidth = pictureDSO.Width
                ipHeight = pictureDSO.Height

                Me.ActiveForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.ActiveForm.SetBounds(moni.Bounds.X, moni.Bounds.Y, moni.Bounds.Width, moni.Bounds.Height)


                ' The picture is moved from its tab page onto the form itself, so it can cover the
                ' whole form and is not clipped by the tabs.
                pictureDSO.Parent = Me
                pictureDSO.BringToFront()
                pictureDSO.SetBounds(moni.Bounds.X, moni.Bounds.Y, moni.Bounds.Width, moni.Bounds.Height)
                g_bFull = True
            Else

                pictureDSO_DoubleClick(Nothing, Nothing)
            End If

        Catch Exp As Exception
            lblMsg.Text = Exp.Message
        End Try

    End Sub
    ''' <summary>
    ''' Adds the major and minor version numbers, e.g. 6.1 gives 7 and 6.2 gives 8.
    ''' </summary>
    Private Function getWindowsVersion() As Integer
        Dim os As OperatingSystem = System.Environment.OSVersion
        Return os.Version.Major + os.Version.Minor
    End Function
    Private Function IsWin7() As Boolean
        Dim bWV As Boolean
        Dim os As OperatingSystem = System.Environment.OSVersion
        bWV = False
        ' Any major version above 5 counts, so 6.0 passes as well as 6.1 and later.
        If os.Version.Major > 5 Then
            bWV = True

        End If
        Return bWV

    End Function

    Private Sub ScreenCapture()
    End Sub
    Private Sub pbRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRec.Click


        ' A second click while recording does nothing.
        If bRec = False Then
            ' The form is kept on top while the capture area covers it, so other windows do not
            ' appear in the recording.
            Me.TopMost = True
            barRec.Visible = True
            barRec.Value = 0
            Capturer = New BytescoutScreenCapturingLib.Capturer
            Capturer.OutputFileName = strTmpFile
            Capturer.CaptureMouseCursor = False
            Capturer.CapturingType = BytescoutScreenCapturingLib.CaptureAreaType.catRegion
            Capturer.RegistrationName = "licensee@mail.example"
            Capturer.RegistrationKey = "<REGISTRATION-KEY>"
            ' A g_iRecImg of 0 records the whole window. Any other value records only the picture
            ' area, its left edge summed from the offsets of the picture, page, tab and form plus
            ' 5, and its height reduced by 5.
            If g_iRecImg = 0 Then
                Capturer.CaptureRectLeft = Me.Left
                Capturer.CaptureRectTop = Me.Top
                Capturer.CaptureRectWidth = Me.Width
                Capturer.CaptureRectHeight = Me.Height
            Else

                Capturer.CaptureRectLeft = pictureDSO.Left + pageDisplay.Left + Me.Left + tabDSO.Left + 5
                Capturer.CaptureRectTop = pictureDSO.PointToScreen(pictureDSO.Location).Y
                Capturer.CaptureRectWidth = pictureDSO.Width
                Capturer.CaptureRectHeight = pictureDSO.Height - 5
            End If

            ' Recording to strTmpFile starts here. g_RecTime records the start, and only Stop is
            ' then enabled.
            Capturer.Run()
            g_RecTime = Now()
            pbRec.Enabled = False
            pbRecStop.Enabled = True
            bRec = True
            AddMsg(6)
        End If

    End Sub

    Private Sub pbRecStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRecStop.Click
        Dim strRecName As String
        Dim ex As Exception
        Try


            If bRec Then
                bRec = False
                ' The capturer must be stopped before strTmpFile is copied, since it writes the
                ' file until then. The copy overwrites any existing file of that name. Exceptions
                ' here go to the message list.
                Capturer.Stop()
                Capturer = Nothing
                barRec.Value = 0
                barRec.Visible = False
                lblRec.Text = ""
                Me.TopMost = False
            Else
                ' Stop with no recording running only reports on the status line.
                lblMsg.Text = "System ideal..."
                Exit Sub
            End If

            dlgSave.Filter = "WMV (*.wmv)|*.wmv"
            If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strRecName = dlgSave.FileName

                System.IO.File.Copy(strTmpFile, strRecName, True)
                Dim fInfo As New System.IO.FileInfo(strRecName)
                AddMsg(7)
            End If
            ' A cancelled dialog discards the recording; either way a new one can be started.
            System.IO.File.Delete(strTmpFile)
            ' The capturer's working file in the temp folder is removed together with the
            ' recording.
            System.IO.File.Delete(System.IO.Path.GetTempPath & "Temp.wme")
            pbRec.Enabled = True
            pbRecStop.Enabled = False
        Catch ex
            ' A failed copy is reported and keeps strTmpFile; a new recording can be started.
            listMsg.Items.Add(ex.Message)
            pbRec.Enabled = True
            pbRecStop.Enabled = False
        End Try


    End Sub


    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click

        Try
            ' Reading is paused and the worker joined so that g_bmpDSO cannot change while it
            ' prints. Afterwards reading is always restarted, even if it was not running before,
            ' and also after a failure.
            bRead = False
            bWorking = False

            ReadThread.Join()
            Dim dResult As DialogResult = dlgPrint.ShowDialog
            If dResult = Windows.Forms.DialogResult.OK Then
                Dim ps As System.Drawing.Printing.PageSettings
                ps = printDoc.DefaultPageSettings
                ' Landscape is set on the document's defaults and again for each page in
                ' printDoc_PrintPage.
                ps.Landscape = True
                printDoc.Print()
            End If
            bRead = True
            bWorking = True
            pbRead_Click(Nothing, Nothing)
        Catch ex As Exception
            listMsg.Items.Add(ex.Message)
            bRead = True
            bWorking = True
            pbRead_Click(Nothing, Nothing)
        End Try
    End Sub

    Private Sub SaveImage()

        Dim FileName As String
        Dim Ext As String
        Dim bRun As Boolean

        ' bRun remembers whether a read was running, so that only a read stopped here is started
        ' again after the dialog.
        If bWorking Then
            bRun = True
        Else
            bRun = False
        End If
        Try
            If bWorking Then
                bRead = False
                bWorking = False
                ReadThread.Join()
            End If
            dlgSave.Filter = "GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|PNG (*.png)|*.png"
            dlgSave.FileName = ""
            If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FileName = dlgSave.FileName
                ' The format comes from the last three characters of the name, in any case. Only
                ' the five extensions in the filter are written, and any other ending saves
                ' nothing.
                Ext = FileName.Substring(FileName.Length - 3, 3).ToLower()
                If FileName.Length <> 0 Then
                    If Ext.Equals("gif") Then
                        g_bmpDSO.Save(FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    End If
                    If Ext.Equals("jpg") Then
                        g_bmpDSO.Save(FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    End If
                    If Ext.Equals("bmp") Then
                        g_bmpDSO.Save(FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    End If
                    If Ext.Equals("tif") Then
                        g_bmpDSO.Save(FileName, System.Drawing.Imaging.ImageFormat.Tiff)
                    End If
                    If Ext.Equals("png") Then
                        g_bmpDSO.Save(FileName, System.Drawing.Imaging.ImageFormat.Png)
                    End If
                End If
            End If
            If bRun Then

                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Catch Exp As Exception
            listMsg.Items.Add(Exp.Message)
            If bRun Then

                bRead = True
                bWorking = True
                pbRead_Click(Nothing, Nothing)
            End If
        Finally
        End Try
    End Sub

    Private Sub pbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave.Click

        ' Save dispatches on the current work mode. A mode with no case saves nothing.
        Select Case g_iWorkItem

            Case WorkItem.g_ReadImg
                SaveImage()

            Case WorkItem.g_ReadData
                SaveWaveData()

            Case WorkItem.g_Command
                pbSaveCmd_Click(Nothing, Nothing)
            Case WorkItem.g_LongMemory
                SaveLMWaveData()


            Case WorkItem.g_LA
                SaveLA()
        End Select

    End Sub


    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDoc.PrintPage
        Dim iWidth, iHeight As Integer

        ' An image narrower than 400 pixels is printed at twice its size, e.g. 320 × 240 becomes
        ' 640 × 480. It is drawn from the page's top-left corner.
        iWidth = g_bmpDSO.Width
        iHeight = g_bmpDSO.Height
        If iWidth < 400 Then
            iWidth = iWidth * 2
            iHeight = iHeight * 2
        End If
        e.PageSettings.Landscape = True
        e.Graphics.DrawImage(g_bmpDSO, 0, 0, iWidth, iHeight)

    End Sub

    ''' <summary>
    ''' Under 1024 bytes the size is shown in bytes, e.g. "500 Byte". Under 1 MB it is shown in KB,
    ''' e.g. 1536 gives "1.5 KB". Above that it is shown in M. The divisions are not rounded, so a
    ''' value can show many decimals.
    ''' </summary>
    Private Function GetFileSize(ByVal lFileSize As Long) As String
        Dim nSize As Long
        Dim strSize As String

        nSize = lFileSize \ 1024
        If nSize < 1 Then
            strSize = lFileSize.ToString & " Byte"
        Else
            nSize = lFileSize \ (1024 * 1024)
            If nSize < 1 Then
                strSize = (lFileSize / 1024).ToString & " KB"
            Else
                strSize = (lFileSize / (1024 * 1024)).ToString & " M"
            End If
        End If
        Return strSize
    End Function

    Private Sub tmData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmData.Tick
        ' The clock label shows the current time in the current culture's format on every tick.
        lblClock.Text = Now.ToString
    End Sub

    Private Sub frmGDS_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Closing the window runs the same cleanup as the Close button, which also ends the
        ' application.
        pbClose_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Splits a number in E notation at its last "E" and rescales the mantissa into the band of its
    ''' exponent. "1.5E+04" has exponent 4, so it gives 1.5 × 10 = "15.00kHz". Exponents below -9
    ''' match no band and return "". A string without "E" throws in Substring and is returned
    ''' unchanged.
    ''' </summary>
    Private Function ToUnit(ByVal sIn As String, ByVal u As UnitType) As String
        Dim iPosE, m, iExp As Integer
        Dim dMantissa As Double
        Dim strUnit As String

        ToUnit = ""
        strUnit = ""
        Try
            Select Case u
                Case UnitType.g_Freq
                    strUnit = "Hz"
                Case UnitType.g_Sec
                    strUnit = "Sec"
                Case UnitType.g_Vol
                    strUnit = "V"
            End Select
            iPosE = sIn.LastIndexOf("E")
            m = sIn.Length
            dMantissa = sIn.Substring(0, iPosE)
            ' The exponent text, e.g. "+04" or "-06", is converted implicitly to an Integer.
            iExp = sIn.Substring(iPosE + 1)


            If iExp >= 6 Then
                dMantissa = dMantissa * (10 ^ (iExp - 6))
                ToUnit = Format(dMantissa, "0.00") & "M" & strUnit
                Exit Function
            ElseIf iExp >= 3 And iExp < 6 Then
                dMantissa = dMantissa * (10 ^ (iExp - 3))
                ToUnit = Format(dMantissa, "0.00") & "k" & strUnit
                Exit Function
            ElseIf iExp >= 0 And iExp < 3 Then
                dMantissa = dMantissa * (10 ^ (iExp))
                ToUnit = Format(dMantissa, "0.00") & strUnit
                Exit Function
            ElseIf iExp >= -3 And iExp < 0 Then
                dMantissa = dMantissa * (10 ^ (iExp + 3))
                ToUnit = Format(dMantissa, "0.00") & "m" & strUnit
                Exit Function
            ElseIf iExp >= -6 And iExp < -3 Then
                dMantissa = dMantissa * (10 ^ (iExp + 6))
                ToUnit = Format(dMantissa, "0.00") & "u" & strUnit
                Exit Function
            ElseIf iExp >= -9 And iExp < -6 Then
                dMantissa = dMantissa * (10 ^ (iExp + 9))
                ToUnit = Format(dMantissa, "0.00") & "n" & strUnit
                Exit Function

            End If

        Catch ex As Exception
            ToUnit = sIn
        End Try


    End Function


End Class
