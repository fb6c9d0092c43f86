' Handles the form's tab pages and instrument discovery. InitialFVC reads captions and message
' texts from FWUI.xml, resets the form's state, builds list view columns, sizes the display
' controls and creates g_DSO and the checkbox and button collections. The tab handler and both
' port scans depend on g_DSO. Switching tabs parks listMsg's lines in msgList under the old work
' item number, restores the lines saved for the new one, then enables buttons from that work item
' and the connected instrument's abilities. ScanDSO2 and GetDSOList probe serial ports, list each
' answering instrument and record its port in iDSOPort, and the first one found becomes
' g_iSelectDSO.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.IO
Imports System.Xml

Partial Public Class frmGDS
    Inherits Form

    ''' <summary>
    ''' Moves every line of listMsg into msgList, each prefixed with the decimal text of index, then
    ''' empties listMsg. For example, index 2 and the line "Start" store "2Start". A prefixed string
    ''' already in msgList is not stored twice. With an empty listMsg it returns at once and leaves
    ''' msgList untouched.
    ''' </summary>
    Private Sub PutMsg(ByVal index As Integer)
        Dim bAdd As Boolean

        If listMsg.Items.Count = 0 Then
            Exit Sub
        End If
        For i As Integer = 0 To listMsg.Items.Count - 1
            Dim strMsg As String = index.ToString + listMsg.GetItemText(listMsg.Items.Item(i))
            bAdd = True
            If msgList.Count > 0 Then

                ' The scan goes on after a match, but once bAdd is False nothing sets it back, so
                ' any single equal entry blocks the add.
                For j As Integer = 0 To msgList.Count - 1
                    If strMsg = msgList(j) Then
                        bAdd = False
                    End If
                Next
            End If
            If bAdd Then
                msgList.Add(strMsg)
            End If
        Next
        listMsg.Items.Clear()

    End Sub
    ''' <summary>
    ''' Does the reverse of PutMsg. It appends to listMsg every msgList entry whose prefix is index,
    ''' with the prefix removed. msgList keeps its entries, so a tab shown again finds them again.
    ''' It does not clear listMsg first, because the tab handler calls PutMsg just before, which
    ''' leaves listMsg empty.
    ''' </summary>
    Private Sub GetMsg(ByVal index As Integer)
        If msgList.Count = 0 Then
            Exit Sub
        End If
        For i As Integer = 0 To msgList.Count - 1
            Dim strMsg As String = msgList(i)

            If strMsg.StartsWith(index.ToString) Then
                ' Substring(1) drops a single character, so the prefix is removed exactly only for
                ' index values 0 to 9. For example, "2Start" gives back "Start".
                listMsg.Items.Add(strMsg.Substring(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the message text held in slot index of g_strMsg. InitialFVC fills slots 0 to 7 from the
    ''' MSG section of FWUI.xml.
    ''' </summary>
    Private Sub AddMsg(ByVal index As Integer)
        listMsg.Items.Add(g_strMsg(index))
    End Sub

    ''' <summary>
    ''' Runs the one-time setup. It reads the XML texts first, then resets flags and counters,
    ''' builds the list view columns, sizes controls from the tab page heights and creates g_DSO and
    ''' the control collections. The second Try is separate from the XML one, so a bad or missing
    ''' XML file still lets the driver and collections be created.
    ''' </summary>
    Private Sub InitialFVC()
        Dim iTag, iSection As Integer
        ' The relative name is resolved against the process's current directory, not necessarily
        ' the program's folder.
        Dim xmlReader As New XmlTextReader("FWUI.xml")
        Dim oldstr As String
        ' oldstr starts empty, so a Caption or Show text that comes before any Name matches no key
        ' and is ignored.
        oldstr = ""
        ' Any exception while reading FWUI.xml, such as a missing file, shows its message, and the
        ' reader is closed. What follows the loop, including creating g_DSO and the checkbox and
        ' button collections, runs all the same.
        Try
            ' iTag and iSection start at 0 as Integer defaults. Text seen before any tag element
            ' is therefore taken as a Name, and an entry before any UI or MSG element is taken as
            ' UI.
            Do While xmlReader.Read()
                ' iTag holds the last of Name, Caption or Show seen, and iSection whether the entry sits in
                ' a UI or MSG section. Each text node is read against both. Within an entry the
                ' Name must come before its Caption or Show, because oldstr keeps only the latest
                ' Name text.
                Select Case xmlReader.NodeType
                    Case XmlNodeType.Element
                        If xmlReader.Name = "Name" Then
                            iTag = 0
                        End If
                        If xmlReader.Name = "Caption" Then
                            iTag = 1
                        End If
                        If xmlReader.Name = "Show" Then
                            iTag = 2
                        End If
                        If xmlReader.Name = "UI" Then
                            iSection = 0
                        End If
                        If xmlReader.Name = "MSG" Then
                            iSection = 1
                        End If
                    Case XmlNodeType.Text
                        If iSection = 0 Then
                            If iTag = 0 Then
                                oldstr = xmlReader.Value
                            End If
                            If iTag = 1 Then

                                ' Every Caption text is compared with each key below in turn. A
                                ' Name matching none of them changes nothing, and a repeated Name
                                ' lets its later Caption overwrite the earlier one.
                                If oldstr = "Print" Then
                                    ttFVC.SetToolTip(pbPrint, xmlReader.Value)
                                    miPrint.Text = xmlReader.Value
                                End If
                                If oldstr = "Close" Then
                                    ttFVC.SetToolTip(pbClose, xmlReader.Value)
                                End If
                                If oldstr = "Delete" Then
                                    ttFVC.SetToolTip(pbDelete, xmlReader.Value)
                                End If
                                If oldstr = "Read" Then
                                    ttFVC.SetToolTip(pbRead, xmlReader.Value)
                                    miRead.Text = xmlReader.Value
                                End If
                                If oldstr = "Save" Then
                                    ttFVC.SetToolTip(pbSave, xmlReader.Value)
                                    miSave.Text = xmlReader.Value
                                End If
                                If oldstr = "Rec" Then
                                    ttFVC.SetToolTip(pbRec, xmlReader.Value)
                                    miRec.Text = xmlReader.Value
                                End If
                                If oldstr = "RecStop" Then
                                    ttFVC.SetToolTip(pbRecStop, xmlReader.Value)
                                    miRecStop.Text = xmlReader.Value
                                End If
                                If oldstr = "Stop" Then
                                    ttFVC.SetToolTip(pbStopRead, xmlReader.Value)
                                    miStop.Text = xmlReader.Value
                                End If
                                If oldstr = "RoomIn" Then
                                    ttFVC.SetToolTip(pbRoomIn, xmlReader.Value)
                                End If
                                If oldstr = "Clear" Then
                                    ttFVC.SetToolTip(pbClear, xmlReader.Value)
                                End If
                                If oldstr = "PlotLeft" Then
                                    ttFVC.SetToolTip(pbPlotLeft, xmlReader.Value)
                                End If
                                If oldstr = "PlotRight" Then
                                    ttFVC.SetToolTip(pbPlotRight, xmlReader.Value)
                                End If
                                If oldstr = "FullScreen" Then
                                    ttFVC.SetToolTip(pbScreen, xmlReader.Value)
                                End If

                                If oldstr = "Connect" Then
                                    ' Tab pages take their hover text through ToolTipText rather
                                    ' than the ttFVC tooltip used for the buttons.
                                    pageConnect.ToolTipText = xmlReader.Value
                                End If

                                If oldstr = "Data" Then
                                    pageData.ToolTipText = xmlReader.Value
                                End If

                                If oldstr = "Image" Then
                                    pageDisplay.ToolTipText = xmlReader.Value
                                End If
                                If oldstr = "Command" Then
                                    pageCommand.ToolTipText = xmlReader.Value
                                End If
                                If oldstr = "Scan" Then
                                    ttFVC.SetToolTip(pbScan, xmlReader.Value)
                                End If
                                If oldstr = "RecType" Then
                                    gbRec.Text = xmlReader.Value
                                End If
                                If oldstr = "RecImage" Then
                                    rbImage.Text = xmlReader.Value
                                End If
                                If oldstr = "RecFull" Then
                                    rbFull.Text = xmlReader.Value
                                End If
                                If oldstr = "FVC" Then
                                    ' One caption sets both the window title and lblSoftVer. The
                                    ' Connect tab later shows or hides lblSoftVer.
                                    Me.Text = xmlReader.Value
                                    lblSoftVer.Text = xmlReader.Value
                                End If
                                If oldstr = "InkSaver" Then
                                    gbInkSaver.Text = xmlReader.Value
                                End If
                                If oldstr = "InkSaverNo" Then
                                    rbInkSaverNo.Text = xmlReader.Value
                                End If
                                If oldstr = "InkSaverYes" Then
                                    rbInkSaverYes.Text = xmlReader.Value
                                End If
                                If oldstr = "Company" Then
                                    lblGW.Text = xmlReader.Value
                                End If
                                If oldstr = "Source" Then
                                    gbSource.Text = xmlReader.Value
                                End If
                                If oldstr = "SaveAsTxt" Then
                                    ' These three buttons become visible only when FWUI.xml gives
                                    ' them a caption, so without the entry they stay as the
                                    ' designer left them.
                                    pbSaveAsTxt.Text = xmlReader.Value
                                    pbSaveAsTxt.Visible = True

                                End If
                                If oldstr = "CopyTxt" Then
                                    pbCopyTxt.Text = xmlReader.Value
                                    pbCopyTxt.Visible = True
                                End If
                                If oldstr = "CopyImg" Then
                                    pbCopyImg.Text = xmlReader.Value
                                    pbCopyImg.Visible = True
                                End If
                            End If
                        ElseIf iSection = 1 Then
                            ' In the MSG section the text under Show fills g_strMsg slots 0 to 7.
                            ' "Stop" also exists in the UI section, and only iSection tells the two
                            ' apart. Unknown names are ignored and leave their slot unchanged.
                            If iTag = 0 Then
                                oldstr = xmlReader.Value
                            End If
                            If iTag = 2 Then
                                If oldstr = "DSO Not Connect" Then
                                    g_strMsg(0) = xmlReader.Value
                                ElseIf oldstr = "Start" Then
                                    g_strMsg(1) = xmlReader.Value

                                ElseIf oldstr = "Com Port" Then
                                    g_strMsg(2) = xmlReader.Value

                                ElseIf oldstr = "Time Out" Then
                                    g_strMsg(3) = xmlReader.Value

                                ElseIf oldstr = "Out of Range" Then
                                    g_strMsg(4) = xmlReader.Value

                                ElseIf oldstr = "Stop" Then
                                    g_strMsg(5) = xmlReader.Value

                                ElseIf oldstr = "Start Record" Then
                                    g_strMsg(6) = xmlReader.Value

                                ElseIf oldstr = "Save Record" Then
                                    g_strMsg(7) = xmlReader.Value
                                End If

                            End If
                        End If

                End Select

            Loop
        Catch ex As Exception
            ' Only the message is shown. Any captions read before the error have already been
            ' applied.
            MessageBox.Show(ex.Message)
        Finally
            ' Closing in Finally releases the file whether reading ended normally or by exception.
            xmlReader.Close()
        End Try
        Try
            ' Clears the connect, record and working flags, so the form starts idle and not
            ' recording.
            bConnect = False
            bRec = False
            bWorking = False

            ' GetTempPath returns a path ending in a directory separator, so plain concatenation
            ' yields a file directly inside the temp folder.
            strTmpFile = System.IO.Path.GetTempPath() + "Temp.wmv"

            iPortCnt = 0
            g_iRecImg = 0
            g_bFull = False
            ' lsvStatus gets its five columns here. LsvInit adds columns without clearing, so a
            ' second call would duplicate them.
            LsvInit(lsvStatus)
            lsvCmd.Columns.Add("Command", 120, HorizontalAlignment.Right)
            lsvCmd.Columns.Add("Value", 200, HorizontalAlignment.Right)
            lsvCmd.Columns.Add("Set/Query", 115, HorizontalAlignment.Right)
            ' A zero-width column keeps its text in each item but does not show it.
            lsvCmd.Columns.Add("Description", 0, HorizontalAlignment.Left)
            g_iCmdCnt = 0
            g_iDataCnt = 0

            ' Sizes come from page heights multiplied by fractions. With Option Strict Off the
            ' Double result is converted to the Integer property, rounding to the nearest whole
            ' number, with halves going to the even one. For example, a pageData height of 400
            ' makes waveDSO 320 high and 480 wide. listDSO's width follows pageData's height, not
            ' pageCommand's.
            listDSO.Height = pageCommand.Height * 0.9
            listDSO.Width = pageData.Height * 0.85

            waveDSO.Height = pageData.Height * 0.8
            waveDSO.Width = pageData.Height * 1.2
            waveDSO.Left = 120

            trackPlot.Height = pageData.Height * 0.8

            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            ' Puts pictureDSO 95% of the way across the free width, close to the right edge. If
            ' the picture is wider than the page, the Left value is negative.
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95


            pictureDSO.BringToFront()
            ' The driver object is created here. ScanDSO2, GetDSOList and the tab handler all call
            ' through g_DSO.
            g_DSO = New DSODriver.CDSO
            ' Passes getWindowsVersion's result into the driver's m_WindowsVersion field before
            ' any port is opened.
            g_DSO.m_WindowsVersion = getWindowsVersion()
            g_TraceCollection = New Collection
            g_LMTraceCollection = New Collection
            g_CBCollection = New Collection
            g_PBCollection = New Collection


            ' Collection is 1-based, so item 1 is cb1 and item 10 is cb10. Code that indexes these
            ' collections by channel number depends on this order.
            g_CBCollection.Add(cb1)
            g_CBCollection.Add(cb2)
            g_CBCollection.Add(cb3)
            g_CBCollection.Add(cb4)
            g_CBCollection.Add(cb5)
            g_CBCollection.Add(cb6)
            g_CBCollection.Add(cb7)
            g_CBCollection.Add(cb8)
            g_CBCollection.Add(cb9)
            g_CBCollection.Add(cb10)


            ' Same ordering rule as g_CBCollection: item n is pbCHn.
            g_PBCollection.Add(pbCH1)
            g_PBCollection.Add(pbCH2)
            g_PBCollection.Add(pbCH3)
            g_PBCollection.Add(pbCH4)
            g_PBCollection.Add(pbCH5)
            g_PBCollection.Add(pbCH6)
            g_PBCollection.Add(pbCH7)
            g_PBCollection.Add(pbCH8)
            g_PBCollection.Add(pbCH9)
            g_PBCollection.Add(pbCH10)

            g_bRoom = False
            g_bRepeat = False
            g_bKnobWave = True
            Dim ctl As Control
            For Each ctl In Me.Controls
                Control.CheckForIllegalCrossThreadCalls = False

            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Adds the five fixed, centered status columns to the given list view. It is used for
    ''' lsvStatus only.
    ''' </summary>
    Private Sub LsvInit(ByVal lsv As ListView)
        lsv.Columns.Add("Source", 65, HorizontalAlignment.Center)
        lsv.Columns.Add("Volt/Div", 95, HorizontalAlignment.Center)
        lsv.Columns.Add("Time/ Div", 95, HorizontalAlignment.Center)
        lsv.Columns.Add("Volt Position", 115, HorizontalAlignment.Center)
        lsv.Columns.Add("Trigger Delay", 115, HorizontalAlignment.Center)
    End Sub
    ' English: Handles tabs selection change
    Private Sub tabDSO_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabDSO.SelectedIndexChanged
        ' g_iWorkItem still holds the tab being left. If that tab is the image reader, reading is
        ' stopped through the button's handler, called with Nothing arguments, before the switch.
        If g_iWorkItem = WorkItem.g_ReadImg Then
            pbStopRead_Click(Nothing, Nothing)
        End If
        ' Parks the old tab's messages under the old work item number, so each tab keeps its own
        ' message lines.
        PutMsg(g_iWorkItem)

        ' Maps tab position 0 to 5 to a work item. Any other index leaves g_iWorkItem unchanged,
        ' so the old tab's messages would come straight back.
        Select Case tabDSO.SelectedIndex

            Case 0
                g_iWorkItem = WorkItem.g_Connect
            Case 1
                g_iWorkItem = WorkItem.g_ReadImg

            Case 2
                g_iWorkItem = WorkItem.g_ReadData
            Case 3
                g_iWorkItem = WorkItem.g_Command
            Case 4
                g_iWorkItem = WorkItem.g_LongMemory

            Case 5
                g_iWorkItem = WorkItem.g_LA
        End Select
        GetMsg(g_iWorkItem)

        Select Case g_iWorkItem
            Case WorkItem.g_ReadImg

                ' g_iSelectDSO is 0 when no instrument was found, and then every button on this
                ' tab keeps its current state.
                If g_iSelectDSO > 0 Then

                    pbRead.Enabled = True

                    ' For an instrument that reads only a single image, recording is disabled and
                    ' pbStopRead is left as it was. Otherwise both recording and stopping become
                    ' available.
                    If g_DSO.IsReadSingleImage Then

                        pbRec.Enabled = False

                    Else
                        pbRec.Enabled = True
                        pbStopRead.Enabled = True

                    End If
                    pbRecStop.Enabled = False


                    pbSave.Enabled = True
                    pbPrint.Enabled = True
                    pbScreen.Enabled = True
                    pbDelete.Enabled = False

                    If g_DSO.IsVPDislay Then
                        pbVirtualPanel.Visible = True
                    Else
                        pbVirtualPanel.Visible = False
                    End If


                    ' The panel picture is chosen first by the driver's manufacturer string and
                    ' then by model type. Any pair not listed falls back to that manufacturer's
                    ' generic picture.
                    If g_DSO.manufacture = "CYDAREL" Then

                        If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO3K2H Then
                            imgVirtual.Image = My.Resources.GDS_3K2H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO3K4H Then
                            imgVirtual.Image = My.Resources.GDS_3K4H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO1KAU Or g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW1KAU Then
                            imgVirtual.Image = My.Resources.GDS_1KAU
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA2H Then
                            imgVirtual.Image = My.Resources.GDS_2KA2H

                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA4H Then
                            imgVirtual.Image = My.Resources.GDS_2KA4H
                        Else
                            imgVirtual.Image = My.Resources.GDS
                        End If

                    ElseIf g_DSO.manufacture = "NF" Then
                        If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO3K2H Then
                            imgVirtual.Image = My.Resources.NF_3K2H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO3K4H Then
                            imgVirtual.Image = My.Resources.NF_3K4H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.NF3K2H Then
                            imgVirtual.Image = My.Resources.NF_3K2H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.NF3K4H Then
                            imgVirtual.Image = My.Resources.NF_3K4H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW1KAU Then
                            imgVirtual.Image = My.Resources.Freewave_1KAU
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA2H Then
                            imgVirtual.Image = My.Resources.GDS28X2
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA4H Then
                            imgVirtual.Image = My.Resources.GDS28X4
                        Else
                            imgVirtual.Image = My.Resources.Freewave
                        End If
                    ElseIf g_DSO.manufacture = "NORRIRIX" Then


                        If g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW2KA4H Then
                            imgVirtual.Image = My.Resources.DCS9700

                        Else
                            imgVirtual.Image = My.Resources.DCS7500A

                        End If


                    Else
                        If g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW3K2H Then
                            imgVirtual.Image = My.Resources.Freewave_3K2H
                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO3K4H Then
                            imgVirtual.Image = My.Resources.Freewave_3K4H

                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW1KAU Then
                            imgVirtual.Image = My.Resources.Freewave_1KAU

                        ElseIf g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW1KAU Then
                            imgVirtual.Image = My.Resources.Freewave_1KAU
                        Else
                            imgVirtual.Image = My.Resources.Freewave
                        End If
                    End If

                    ' The orientation choice is shown only for DSO200, the type that rotates.
                    If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO200 Then
                        rbLandscape.Visible = True
                        rbPortrait.Visible = True
                    Else
                        rbLandscape.Visible = False
                        rbPortrait.Visible = False

                    End If

                    ' Forces an immediate repaint, so the new panel picture appears before the
                    ' handler returns.
                    imgVirtual.Refresh()

                End If


            Case WorkItem.g_ReadData

                If g_iSelectDSO > 0 Then
                    ' Entering the data tab always re-checks channels 1 and 2 and clears the
                    ' previous wave data, so nothing from an earlier read is still plotted. Only
                    ' Read stays enabled.
                    cbCH1.Checked = True
                    cbCH2.Checked = True

                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False

                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                    pbDelete.Enabled = False
                    pbRoomIn.Enabled = False
                    pbClear.Enabled = False
                    pbPlotLeft.Enabled = False
                    pbPlotRight.Enabled = False
                    ClearWaveData()

                End If


            ' On the command tab Delete is enabled, and LoadCmd refills the command list each time
            ' the tab is opened.
            Case WorkItem.g_Command

                If g_iSelectDSO > 0 Then

                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False

                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                    pbDelete.Enabled = True
                    LoadCmd()

                End If

            ' On the connect tab every action button is disabled, even with an instrument
            ' selected. lblSoftVer is shown only once a port has been selected.
            Case WorkItem.g_Connect

                pbDelete.Enabled = False

                pbRead.Enabled = False
                pbStopRead.Enabled = False

                pbRec.Enabled = False
                pbRecStop.Enabled = False
                pbSave.Enabled = False
                pbPrint.Enabled = False
                pbScreen.Enabled = False
                If g_iSelectDSO = 0 Then
                    lblSoftVer.Visible = False
                Else
                    lblSoftVer.Visible = True
                End If

            Case WorkItem.g_LongMemory
                ' Unlike the image, data and command tabs, this branch does not check
                ' g_iSelectDSO. It relies only on g_DSO's long-memory flag.
                If g_DSO.IsLongMemory Then
                    pbDelete.Enabled = False
                    pbRead.Enabled = True
                    pbStopRead.Enabled = False
                    pbRec.Enabled = False
                    pbRecStop.Enabled = False
                    pbSave.Enabled = False
                    pbPrint.Enabled = False
                    pbScreen.Enabled = False
                    pbScreen.Enabled = False
                    ' Only DSO2KA4H and FW2KA4H get channel 3 and 4 controls. For other models
                    ' they are hidden, so they do not stay visible from an earlier instrument.
                    If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA4H Or g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW2KA4H Then
                        cbLMCH3.Visible = True
                        cbLMCH4.Visible = True
                        pBarLMCH3.Visible = True
                        pBarLMCH4.Visible = True
                        pbLMCH3.Visible = True
                        pbLMCH4.Visible = True

                    Else
                        cbLMCH3.Visible = False
                        cbLMCH4.Visible = False
                        pBarLMCH3.Visible = False
                        pBarLMCH4.Visible = False
                        pbLMCH3.Visible = False
                        pbLMCH4.Visible = False
                    End If
                Else
                    pbLMCH3.Visible = False
                    pbLMCH4.Visible = False
                    MessageBox.Show("The connected DSO does not support long memory!", "Error")
                    ' Setting the index to 0 raises SelectedIndexChanged again right away. The
                    ' nested call then saves listMsg under the long-memory item and switches to
                    ' Connect before this call goes on.
                    tabDSO.SelectedIndex = 0


                End If
            Case WorkItem.g_LA
                If g_DSO.IsDSO2KA Then
                    If g_DSO.IsLAInstall Then
                        pbDelete.Enabled = False
                        pbRead.Enabled = True
                        pbStopRead.Enabled = False
                        pbRec.Enabled = False
                        pbRecStop.Enabled = False
                        pbSave.Enabled = False
                        pbPrint.Enabled = False
                        pbScreen.Enabled = False
                        If g_DSO.getDSOType = DSODriver.CDSO.DSOType.DSO2KA4H Or g_DSO.getDSOType = DSODriver.CDSO.DSOType.FW2KA4H Then
                            cbLACH3.Visible = True
                            cbLACH4.Visible = True
                            pBarLACH3.Visible = True
                            pBarLACH4.Visible = True
                            pbLACH3.Visible = True
                            pbLACH4.Visible = True

                        Else
                            cbLACH3.Visible = False
                            cbLACH4.Visible = False
                            pBarLACH3.Visible = False
                            pBarLACH4.Visible = False
                            pbLACH3.Visible = False
                            pbLACH4.Visible = False
                        End If
                    Else
                        ' An m_LACH value of 0 selects the "not opened" message. Any other value
                        ' selects the "not installed" one. Both then return to the connect tab.
                        If g_DSO.m_LACH = 0 Then
                            MessageBox.Show("The LA chanels are not opened!" + vbCrLf + "Please check it again.", "Error")
                        Else
                            MessageBox.Show("The LA module is not installed correctly!" + vbCrLf + "Please check it again.", "Error")

                        End If

                        tabDSO.SelectedIndex = 0

                    End If
                Else
                    MessageBox.Show("The connected DSO does not support LA module!", "Error")
                    tabDSO.SelectedIndex = 0
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Probes every port that g_DSO.GetPortList returns. Each port is opened, sent the
    ''' identification command, and closed, and a non-empty reply is listed in listDSO. listDSO is
    ''' cleared and iPortCnt reset first, so list position i and iDSOPort(i) always describe the
    ''' same instrument.
    ''' </summary>
    Private Sub ScanDSO2()
        Try
            Dim port As Integer
            Dim strID As String
            Dim gdsPort As ArrayList
            Try

                gdsPort = g_DSO.GetPortList()
                iPortCnt = 0
                listDSO.Items.Clear()

                For port = 0 To gdsPort.Count - 1

                    g_DSO.Port = gdsPort(port)
                    strID = ""
                    ' A failure on one port closes it and moves to the next, so one bad port does
                    ' not end the scan.
                    Try
                        g_DSO.Open()
                        strID = g_DSO.SendCmd("*IDN", True)
                        g_DSO.Close()
                        If strID <> "" Then

                            listDSO.Items.Add(strID)
                            listDSO.Refresh()

                            ' Each answering port is stored at iPortCnt alongside its list entry.
                            iDSOPort(iPortCnt) = gdsPort(port)
                            iPortCnt = iPortCnt + 1
                        End If

                    Catch ex As Exception
                        g_DSO.Close()

                    End Try
                Next

            Catch ex As Exception
                ' Only the exception's type name is shown, not its message.
                MessageBox.Show(ex.GetType().ToString)
            End Try
        Finally
            ' Finally runs even after an exception, so whatever was found by then is still
            ' selected. g_iSelectDSO gets the port number, not the list index. With no answers,
            ' the g_strMsg(0) text is added as a list item and the selection guard is closed.
            If iPortCnt > 0 Then
                g_iSelectDSO = iDSOPort(0)
                listDSO.SelectedIndex = 0

            ElseIf iPortCnt = 0 Then
                g_iSelectDSO = 0
                listDSO.Items.Add(g_strMsg(0))
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Finds candidate ports from the registry values under the COM_DIR resource key and queries
    ''' each with g_DSO.ScanDSO. It neither clears listDSO nor resets iPortCnt, so new entries are
    ''' added after any already there.
    ''' </summary>
    Private Sub GetDSOList()
        Dim iPort As Integer
        Dim strValueNames() As String
        Dim localMachineKey As RegistryKey
        Dim comPortsKey As RegistryKey

        localMachineKey = Registry.LocalMachine
        Try

            ' OpenSubKey returns Nothing when the key is absent. The call on the next line then
            ' throws, and the empty Catch below absorbs it. In that case no port is probed and the
            ' Finally adds the no-instrument message.
            comPortsKey = localMachineKey.OpenSubKey(My.Resources.COM_DIR)
            strValueNames = comPortsKey.GetValueNames()
            Dim strValueName As String
            Dim strPortName As String
            Dim strID As String
            For Each strValueName In strValueNames
                strPortName = comPortsKey.GetValue(strValueName).ToString
                ' The value is a name like "COM12". The text after its first three characters is
                ' converted to an Integer, giving 12. A name whose remainder is not a number is
                ' skipped, so the ports after it are still probed.
                If Not IsNumeric(Mid(strPortName, 4)) Then Continue For
                ' With Option Strict Off, the remaining text is converted to Integer on
                ' assignment. For example, "COM12" gives 12.
                iPort = strPortName.Substring(3, strPortName.Length - 3)
                g_DSO.Port = iPort

                ' Port 1 is never probed.
                If iPort <> 1 Then
                    strID = ""
                    Try
                        g_DSO.Open()
                        ' ScanDSO is given the port number and returns the instrument's
                        ' identification, or an empty string when nothing answers. In that case
                        ' nothing is listed.
                        strID = g_DSO.ScanDSO(iPort)
                        g_DSO.Close()
                        If strID <> "" Then

                            listDSO.Items.Add(strID)
                            iDSOPort(iPortCnt) = iPort
                            iPortCnt = iPortCnt + 1
                        End If

                    Catch ex As Exception
                        g_DSO.Close()

                    End Try

                End If

            Next

        Catch ex As Exception

        Finally
            If comPortsKey IsNot Nothing Then comPortsKey.Close()
            ' When at least one port answered, the first is selected. Unlike ScanDSO2, the branch
            ' with no answers leaves g_iSelectDSO as it was and only adds the g_strMsg(0) line.
            If iPortCnt > 0 Then
                g_iSelectDSO = iDSOPort(0)
                listDSO.SelectedIndex = 0

            ElseIf iPortCnt = 0 Then

                listDSO.Items.Add(g_strMsg(0))

            End If

        End Try
    End Sub
End Class
