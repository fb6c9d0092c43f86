' Drives channel selection, channel visibility and a command sequencer for the frmGDS form. A
' channel button stores a zero-based plot index in g_iSelectPlot and then calls DrawButton.
' DrawButton recolours the controls in that plot's line colour, places a track bar or an edge
' label from the trace position, and picks axis labels from the trace length. The command part
' works as a chain: LoadCmd fills treeCmd from XML, and selecting a node runs ReadCmd to fill the
' command labels. pbPut then appends a row to lsvCmd, and SendCmd plays those rows back. g_iCmdCnt
' is shared across these steps and is used both as the row count and as the index of the next row.
Imports System.Xml
Imports NationalInstruments.UI.WindowsForms
Imports System.Threading


Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rebuilds the panel for the plot already chosen in g_iSelectPlot, so callers must set that
    ''' index first. pbSelect is late-bound as Object and gets its BackColor, Visible and Enabled
    ''' set directly. Any exception is shown in a message box, and the remaining steps are skipped.
    ''' </summary>
    Private Sub DrawButton(ByVal pbSelect As Object)
        Try


            Dim dbTimeScale As Double
            Dim dbTimeUnit As Double
            Dim dbDataScale As Double
            Dim iMax As Integer
            Dim iCur As Integer
            Dim iMin As Integer
            Dim iRange As Integer

            ' Clears items 1 to 10 of g_PBCollection to white before the selected button is
            ' painted in the plot colour.
            For i = 1 To 10
                g_PBCollection.Item(i).BackColor = Color.White
            Next
            pbSelect.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbClear.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbRoomIn.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbPlotLeft.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            pbPlotRight.BackColor = waveDSO.Plots(g_iSelectPlot).LineColor
            lblLeft.ForeColor = waveDSO.Plots(g_iSelectPlot).LineColor
            lblRight.ForeColor = waveDSO.Plots(g_iSelectPlot).LineColor

            ' The X-axis maximum is only used for the right-hand label here. iMax is reassigned
            ' below as the upper bound of the position range.
            iMax = waveDSO.Plots(g_iSelectPlot).XAxis.Range.Maximum
            lblLeft.Text = "0"
            lblRight.Text = iMax.ToString

            ' Trace items are read at g_iSelectPlot + 1 because plots are numbered from 0 and
            ' trace items from 1; for example, pbCH1 sets index 0 and reads Item(1). cbPosition
            ' decides whether SourcePos or Pos is shown.
            If cbPosition.Checked = True Then
                iCur = g_TraceCollection.Item(g_iSelectPlot + 1).SourcePos
            Else
                iCur = g_TraceCollection.Item(g_iSelectPlot + 1).Pos
            End If

            ' trackPlot covers -98 to 98. A position at or past either bound hides the track bar
            ' and instead shows the value in lblWavePos. It also moves custom division 13 (top) or
            ' 12 (bottom) to the bound and colours its label. For example, iCur = 120 hides
            ' trackPlot, sets lblWavePos to "120" and labels division 13 at 98.
            iMax = 98
            iMin = -98
            iRange = iMax - iMin
            If iCur >= iMax Then
                trackPlot.Visible = False
                lblWavePos.Text = iCur.ToString
                waveDSO.YAxes(0).CustomDivisions(13).Value = 98
                waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
                waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor = waveDSO.Plots(g_iSelectPlot).LineColor

            ElseIf iCur <= iMin Then
                trackPlot.Visible = False
                lblWavePos.Text = iCur.ToString
                waveDSO.YAxes(0).CustomDivisions(12).Value = -98
                waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
                waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor = waveDSO.Plots(g_iSelectPlot).LineColor

            Else
                ' This in-range branch hides the up/down buttons. The lines after the If make
                ' pbWaveUp and pbWaveDown visible again in all three branches.
                trackPlot.Value = iCur
                trackPlot.Visible = True
                pbWaveUp.Visible = False
                pbWaveDown.Visible = False
                lblWavePos.Visible = False
                lblWavePos.Text = iCur
            End If
            pbWaveUp.Visible = True
            pbWaveDown.Visible = True
            pbSelect.Visible = True
            pbSelect.Enabled = True
            pbSelect.Refresh()


            ' While g_bRoom is set, plot index 10 is hidden. Plot index 10 is not one of the ten
            ' channel plots, which use indices 0 to 9.
            If g_bRoom = True Then
                waveDSO.Plots(10).Visible = False
            End If


            ' The channel context menu is emptied on every channel change.
            cmCH.MenuItems.Clear()


            trackPlot.BackColor = Color.White

            ' 顯示 time scale
            If g_TraceCollection.Item(g_iSelectPlot + 1).SourceDataLen > 25000 Then

                ' For traces over 25000 samples, the labels show a span centred on zero: half the
                ' memory length times the sampling period. For example, a memory length of 100000
                ' and a period of 1E-06 give 50000 × 1E-06 = 0.05, so the labels read "-0.05s" and
                ' "0.05s". Zoom and the source-position box are then disabled.
                dbTimeScale = g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Sampling Period")
                dbTimeUnit = CDbl(g_TraceCollection.Item(g_iSelectPlot + 1).ReadStatusInfo("Memory Length")) / 2
                dbDataScale = dbTimeUnit * dbTimeScale
                lblLeft.Text = "-" + dbDataScale.ToString + "s"
                lblRight.Text = dbDataScale.ToString + "s"
                pbRoomIn.Enabled = False
                cbPosition.Enabled = False
            Else

                ' Shorter traces turn those controls back on and reset g_bRoom. They also run
                ' pbClear_Click's reset and hide pbTraceForm.
                cbPosition.Enabled = True
                pbRoomIn.Enabled = True
                g_bRoom = False
                pbClear_Click(Nothing, Nothing)
                pbTraceForm.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each pbCHn handler ignores the click unless at least n traces are loaded (g_iDataCnt &gt;=
    ''' n). If g_bRoom is set, it runs pbClear_Click before switching, then stores n - 1 as the
    ''' selected plot.
    ''' </summary>
    Private Sub pbCH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH1.Click
        If g_iDataCnt < 1 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 0
        DrawButton(sender)
    End Sub

    Private Sub pbCH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH2.Click
        If g_iDataCnt < 2 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 1
        DrawButton(sender)
    End Sub

    Private Sub pbCH3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH3.Click
        If g_iDataCnt < 3 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 2
        DrawButton(sender)
    End Sub

    Private Sub pbCH4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH4.Click
        If g_iDataCnt < 4 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 3
        DrawButton(sender)
    End Sub

    Private Sub pbCH5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH5.Click
        If g_iDataCnt < 5 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 4
        DrawButton(sender)
    End Sub

    Private Sub pbCH6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH6.Click
        If g_iDataCnt < 6 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 5
        DrawButton(sender)
    End Sub

    Private Sub pbCH7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH7.Click
        If g_iDataCnt < 7 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 6
        DrawButton(sender)
    End Sub

    Private Sub pbCH8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH8.Click
        If g_iDataCnt < 8 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 7
        DrawButton(sender)
    End Sub
    Private Sub pbCH9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH9.Click
        If g_iDataCnt < 9 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 8
        DrawButton(sender)
    End Sub

    ''' <summary>
    ''' The last channel maps to plot index 9 and therefore reads trace item 10 in DrawButton.
    ''' </summary>
    Private Sub pbCH10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCH10.Click
        If g_iDataCnt < 10 Then
            Exit Sub
        End If
        If g_bRoom = True Then
            pbClear_Click(Nothing, Nothing)
        End If
        g_iSelectPlot = 9
        DrawButton(sender)
    End Sub

    ''' <summary>
    ''' Each cbN toggles plot N - 1 together with custom division N's label. Division numbers sit
    ''' one above plot numbers, while divisions 12 and 13 are the edge markers used by DrawButton.
    ''' sender.Checked is read late-bound.
    ''' </summary>
    Private Sub cb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1.CheckedChanged
        waveDSO.Plots(0).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(1).LabelVisible = sender.Checked
    End Sub

    Private Sub cb2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2.CheckedChanged
        waveDSO.Plots(1).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(2).LabelVisible = sender.Checked
    End Sub

    Private Sub cb3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb3.CheckedChanged
        waveDSO.Plots(2).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(3).LabelVisible = sender.Checked
    End Sub

    Private Sub cb4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4.CheckedChanged
        waveDSO.Plots(3).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(4).LabelVisible = sender.Checked
    End Sub

    Private Sub cb5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb5.CheckedChanged
        waveDSO.Plots(4).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(5).LabelVisible = sender.Checked
    End Sub

    Private Sub cb6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb6.CheckedChanged
        waveDSO.Plots(5).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(6).LabelVisible = sender.Checked
    End Sub

    Private Sub cb7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb7.CheckedChanged
        waveDSO.Plots(6).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(7).LabelVisible = sender.Checked
    End Sub

    Private Sub cb8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb8.CheckedChanged
        waveDSO.Plots(7).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(8).LabelVisible = sender.Checked
    End Sub

    Private Sub cb9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb9.CheckedChanged
        waveDSO.Plots(8).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(9).LabelVisible = sender.Checked
    End Sub

    Private Sub cb10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb10.CheckedChanged
        waveDSO.Plots(9).Visible = sender.Checked
        waveDSO.YAxes(0).CustomDivisions(10).LabelVisible = sender.Checked

    End Sub

#Region "Send CMD"
    ''' <summary>
    ''' Runs every row of lsvCmd against the selected port. Each row holds the command text in
    ''' column 0, a value or reply in column 1 and a type in column 2. With no ports it shows
    ''' g_strMsg(0) and switches to the connect page instead.
    ''' </summary>
    Private Sub SendCmd()
        If iPortCnt = 0 Then
            MessageBox.Show(g_strMsg(0), g_strMsg(0))
            tabDSO.SelectedTab = pageConnect
            Exit Sub
        End If
        Dim i As Integer
        Dim strCmd As String
        Try
            ' The first pass blackens every row and blanks old replies on Query and Read rows, so
            ' blue rows and filled replies always come from the current run.
            For i = 0 To g_iCmdCnt - 1
                lsvCmd.Items(i).ForeColor = Color.Black
                If lsvCmd.Items(i).SubItems(2).Text = "Query" Or lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                    lsvCmd.Items(i).SubItems(1).Text = ""
                End If
            Next
            ' g_DSO's port has to be set before any row is sent.
            g_DSO.Port = g_iSelectDSO
            lsvCmd.Refresh()

            ' The whole list is replayed while g_bRepeat stays true. The flag is checked only
            ' after a full pass, so a pass is never cut short by it.
            Do
                For i = 0 To g_iCmdCnt - 1
                    If lsvCmd.Items(i).SubItems(2).Text = "Query" Or lsvCmd.Items(i).SubItems(2).Text = "Read" Then
                        strCmd = lsvCmd.Items(i).SubItems(0).Text
                        ' For Query and Read rows the reply column is passed in, so g_DSO.SendCmd
                        ' can write the answer into that row.
                        g_DSO.SendCmd(strCmd, True, lsvCmd.Items(i).SubItems(1))
                    ElseIf lsvCmd.Items(i).SubItems(2).Text = "Aut" Then
                        strCmd = lsvCmd.Items(i).SubItems(0).Text
                        g_DSO.SendCmd(strCmd, False, Nothing)


                    ElseIf lsvCmd.Items(i).SubItems(2).Text = "Set" Then
                        ' A Set row sends the command followed by a space and its value. "#DLY" is
                        ' never sent: it sleeps for its value in milliseconds, so a value of 1000
                        ' pauses one second. A non-numeric delay makes CInt throw, which ends the
                        ' whole run through the Catch.
                        strCmd = lsvCmd.Items(i).SubItems(0).Text + " " + lsvCmd.Items(i).SubItems(1).Text
                        If lsvCmd.Items(i).SubItems(0).Text = "#DLY" Then
                            Thread.Sleep(CInt(lsvCmd.Items(i).SubItems(1).Text))
                        Else
                            g_DSO.SendCmd(strCmd, False, Nothing)
                        End If

                        ' ":AUT" as a Set row is followed by a fixed four-second wait after
                        ' sending.
                        If lsvCmd.Items(i).SubItems(0).Text = ":AUT" Then
                            Thread.Sleep(4000)
                        End If
                    ElseIf lsvCmd.Items(i).SubItems(2).Text = "System" Then

                        ' A System row sends nothing; only "#DLY" has an effect, a fixed
                        ' one-second pause.
                        strCmd = lsvCmd.Items(i).SubItems(0).Text
                        If strCmd = "#DLY" Then
                            Thread.Sleep(1000)
                        End If
                    End If
                    ' Each processed row turns blue, with a 100 ms gap between rows.
                    lsvCmd.Refresh()
                    lsvCmd.Items(i).ForeColor = Color.Blue
                    Thread.Sleep(100)
                Next
                If g_bRepeat = False Then
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Scans the command file for an attributed element named strCmd. A level of 1 disables pbPut,
    ''' blanks the labels and stops the scan. Any other level enables pbPut and sets bFind. While
    ''' bFind holds, child element names choose which label the following text fills. The scan stops
    ''' once the description text is read. Max and Min set codes 3 and 4, but no text is stored for
    ''' them. If the name is never found, the labels and pbPut keep their earlier state.
    ''' </summary>
    Private Sub ReadCmd(ByVal strCmd As String)
        Dim xtr As XmlTextReader
        xtr = New XmlTextReader(g_DSO.getCmdFile)
        ' With no resolver, the reader does not fetch external resources named in the file.
        xtr.XmlResolver = Nothing
        Dim bFind As Boolean
        Dim nAction As Integer = 0

        bFind = False
        While xtr.Read()

            Select Case xtr.NodeType
                Case XmlNodeType.Element
                    If xtr.AttributeCount > 0 Then
                        If xtr.Name = strCmd Then
                            If CDbl(xtr.GetAttribute("level")) = 1.0 Then
                                Me.pbPut.Enabled = False
                                lblCmd.Text = ""
                                lblCmdDes.Text = ""
                                lblCmdTip.Text = ""
                                Exit While
                            Else
                                Me.pbPut.Enabled = True
                                bFind = True
                            End If
                        Else
                            ' Reaching any other attributed element ends the match, so text under
                            ' later commands is not picked up.
                            bFind = False
                        End If
                    Else
                        ' Child elements are told apart from command elements by having no
                        ' attributes.
                        If bFind = True Then
                            If bFind = True Then
                                If xtr.Name = "Command" Then
                                    nAction = 0
                                ElseIf xtr.Name = "Tip" Then
                                    nAction = 1
                                ElseIf xtr.Name = "Description" Then
                                    nAction = 2
                                ElseIf xtr.Name = "Max" Then
                                    nAction = 3
                                ElseIf xtr.Name = "Min" Then
                                    nAction = 4
                                End If
                            End If
                        End If
                    End If
                Case XmlNodeType.Text
                    If bFind = True Then
                        Select Case nAction
                            Case 0
                                lblCmd.Text = xtr.Value
                            Case 1
                                lblCmdTip.Text = xtr.Value
                            Case 2
                                lblCmdDes.Text = xtr.Value
                                Exit While
                        End Select
                    End If
            End Select
        End While
        ' The reader is closed here so the command file is released after each lookup.
        xtr.Close()
        xtr = Nothing
    End Sub
    ''' <summary>
    ''' The node's text is used as the lookup name, so the root "DSO Command" and category nodes go
    ''' through ReadCmd as well.
    ''' </summary>
    Private Sub treeCmd_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCmd.AfterSelect
        Dim strCmd As String
        strCmd = e.Node.Text
        ReadCmd(strCmd)

    End Sub

    ''' <summary>
    ''' Sends the looked-up command with the typed argument after a space, and no reply is
    ''' collected.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        g_DSO.SendCmd(lblCmd.Text + " " + txtCmd.Text, False, False)
    End Sub


    ''' <summary>
    ''' Rebuilds treeCmd under a single root from the reader returned by g_DSO.getXmlCmd. Only
    ''' elements with attributes become nodes. Depth 1 becomes a category, and depth 2 is added
    ''' under the most recent category; deeper elements and all other node types are ignored.
    ''' </summary>
    Private Sub LoadCmd()
        Dim xtr As XmlTextReader
        Dim iLevel As Integer
        Dim i As Integer
        Dim j As Integer
        xtr = g_DSO.getXmlCmd
        iLevel = 0
        i = 0
        j = 0

        treeCmd.Nodes().Clear()
        treeCmd.Nodes().Add("DSO Command")
        While xtr.Read
            Select Case xtr.NodeType
                Case XmlNodeType.Element
                    If xtr.AttributeCount > 0 Then
                        j = xtr.GetAttribute("level")
                        Select Case xtr.Depth
                            Case 1
                                ' i counts categories added, so i - 1 below is always the newest
                                ' one. A depth-2 element before any category would give index -1
                                ' and throw.
                                treeCmd.Nodes(0).Nodes.Add(xtr.Name)
                                i = i + 1
                                iLevel = 0
                            Case 2
                                treeCmd.Nodes(0).Nodes(i - 1).Nodes.Add(xtr.Name)

                                iLevel = iLevel + 1
                            Case 3

                        End Select

                    End If

                Case XmlNodeType.Attribute

                Case XmlNodeType.CDATA
                Case XmlNodeType.Comment
                Case XmlNodeType.Document
                Case XmlNodeType.DocumentFragment
                Case XmlNodeType.DocumentType
                Case XmlNodeType.EndElement
                Case XmlNodeType.Entity
                Case XmlNodeType.EntityReference
                Case XmlNodeType.Notation
                Case XmlNodeType.ProcessingInstruction
                Case XmlNodeType.SignificantWhitespace
                Case XmlNodeType.Text
                Case XmlNodeType.Whitespace


            End Select
        End While
        xtr = Nothing
        treeCmd.Refresh()
    End Sub
    ''' <summary>
    ''' Sends the looked-up command as a query, and the reply is written into lblQuery.
    ''' </summary>
    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        g_DSO.SendCmd(lblCmd.Text, True, lblQuery)

    End Sub
    ''' <summary>
    ''' Appends the looked-up command to lsvCmd as command, empty value, type and description. The
    ''' tip code sets the type: NR5 and NR6 give Set, and everything else, including NR0 and NR4,
    ''' gives Query. "#DLY" gets a default of 1000, which SendCmd sleeps as milliseconds. New rows
    ''' are addressed through g_iCmdCnt, so it must equal lsvCmd.Items.Count before the add.
    ''' </summary>
    Private Sub pbPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPut.Click
        If lblCmd.Text.Length > 0 Then
            lsvCmd.Items.Add(lblCmd.Text)
            lsvCmd.Items(g_iCmdCnt).SubItems.Add("")
            If lblCmdTip.Text = "NR0" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            ElseIf lblCmdTip.Text = "NR4" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            ElseIf lblCmdTip.Text = "NR5" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Set")
            ElseIf lblCmdTip.Text = "NR6" Then
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Set")
                If lblCmd.Text = "#DLY" Then
                    lsvCmd.Items(g_iCmdCnt).SubItems(1).Text = "1000"
                End If
            Else
                lsvCmd.Items(g_iCmdCnt).SubItems.Add("Query")
            End If
            lsvCmd.Items(g_iCmdCnt).SubItems.Add(lblCmdDes.Text)
            ' The count is raised only after the row is fully built, keeping it equal to the
            ' number of rows SendCmd walks.
            g_iCmdCnt = g_iCmdCnt + 1
        End If
    End Sub

#End Region


End Class
