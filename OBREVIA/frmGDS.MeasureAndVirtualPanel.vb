' Exports and copies scope measurements and screen images, loads command lists, manages the trace
' menu, and switches the display page to and from a clickable virtual front panel. Every handler
' that talks to the scope follows the same order. It clears bRead and bWorking and joins
' ReadThread, so the background reader is off the connection. It then opens g_DSO, queries,
' closes, and calls pbRead_Click if reading was running before. The virtual panel works as a loop.
' VP or VP3K loads a model-specific XML file into xmlNav. A click on imgVirtual is mapped by
' GetVP, turned into a command by ReadVPCmd, sent, and followed by VPRead3K.
Imports System.IO
Imports System.Xml

Imports DSODriver  'DLL for DSO Driver
Imports NationalInstruments.UI 'DLL NI for WaveForm

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "MeasurementTrace"

    ''' <summary>
    ''' Queries the same twelve measurements for channel 1 and then channel 2 and writes them as two
    ''' lines of text. Each line starts with "CH1" or "CH2", and each field is followed by three NUL
    ''' characters.
    ''' </summary>
    Private Sub pbSaveAsTxt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSaveAsTxt.Click
        Dim bRun As Boolean
        Dim writer As StreamWriter = Nothing
        Try
            If Me.bWorking = True Then
                bRun = True
            Else
                bRun = False
            End If
            ' Clearing the flags and then calling Join blocks the UI thread until ReadThread ends.
            ' This keeps the thread off the DSO connection while this handler opens it. bRun
            ' remembers whether to restart reading afterwards.
            If Me.bWorking = True Then
                bRead = False
                bWorking = False
                Me.ReadThread.Join()
            End If
            dlgSave.Filter = "TXT (*.txt)|*.txt"
            ' Cleared so that the name of an earlier save is not written again unasked.
            dlgSave.FileName = ""
            ' Exit Try skips all scope access but still reaches the restart block below, so a
            ' cancelled dialog resumes reading.
            If dlgSave.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Try

            Dim i As Integer
            Dim sC As String
            Dim s As String
            Dim strFileName As String

            strFileName = dlgSave.FileName
            If strFileName.Length = 0 Then
                Exit Try
            End If

            ' The scope is opened only after a file name is chosen, so cancelling never touches
            ' the connection.
            Me.g_DSO.Open()
            s = ""
            For i = 1 To 2
                sC = i.ToString
                ' The source command is sent with False and its return value is ignored. Each
                ' query below passes True, and its reply is trimmed and formatted by ToUnit with
                ' the unit type for that measurement.
                Me.g_DSO.SendCmd(":MEAS:SOUR " + sC, False)
                s = s + "CH" + sC + Chr(0) + Chr(0) + Chr(0)
                s = s + "Freq:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:FREQ", True).Trim(), UnitType.g_Freq) + Chr(0) + Chr(0) + Chr(0)
                s = s + "Period:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:PER", True).Trim(), UnitType.g_Sec) + Chr(0) + Chr(0) + Chr(0)
                s = s + "RiseTime:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:RIS", True).Trim(), UnitType.g_Sec) + Chr(0) + Chr(0) + Chr(0)
                s = s + "FallTime:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:FALL", True).Trim(), UnitType.g_Sec) + Chr(0) + Chr(0) + Chr(0)
                s = s + "Vmax:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VMAX", True).Trim(), UnitType.g_Vol) + Chr(0) + Chr(0) + Chr(0)
                s = s + "Vmin:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VMIN", True).Trim(), UnitType.g_Vol) + Chr(0) + Chr(0) + Chr(0)
                s = s + "Vavg:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VAV", True).Trim(), UnitType.g_Vol) + Chr(0) + Chr(0) + Chr(0)
                s = s + "Vrms:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VRMS", True).Trim(), UnitType.g_Vol) + Chr(0) + Chr(0) + Chr(0)
                s = s + "+Width:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:PWID", True).Trim(), UnitType.g_Sec) + Chr(0) + Chr(0) + Chr(0)
                s = s + "-Width:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:NWID", True).Trim(), UnitType.g_Sec) + Chr(0) + Chr(0) + Chr(0)
                ' Vpp is the last field and ends with CrLf, so each channel gets its own line.
                s = s + "Vpp:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VPP", True).Trim(), UnitType.g_Vol) + Chr(0) + Chr(0) + Chr(0) + vbCrLf
            Next
            ' False overwrites any existing file. Because the encoding is ASCII, any non-ASCII
            ' character in the text is written as "?".
            writer = New StreamWriter(strFileName, False, System.Text.Encoding.ASCII)
            writer.Write(s)
            writer.Close()
            Me.g_DSO.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' The writer is created only after all queries succeed, so an error during querying
            ' leaves it Nothing, and only the scope is closed.
            If Not writer Is Nothing Then writer.Close()
            Me.g_DSO.Close()
        End Try

        ' Reading is restarted on every way out: a save, a cancelled dialog and an error.
        If bRun = True Then
            Me.bRead = True
            Me.bWorking = True
            Me.pbRead_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Builds the same two-channel measurement text as pbSaveAsTxt_Click, but with three spaces
    ''' instead of NULs between fields, and puts it on the clipboard. Errors are caught without a
    ''' message.
    ''' </summary>
    Private Sub pbCopyTxt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCopyTxt.Click
        Dim bRun As Boolean
        Try
            If Me.bWorking = True Then
                bRun = True
            Else
                bRun = False
            End If
            If Me.bWorking = True Then
                bRead = False
                bWorking = False
                Me.ReadThread.Join()
            End If

            Dim i As Integer
            Dim sC As String
            Dim s As String

            Me.g_DSO.Open()
            s = ""
            For i = 1 To 2
                sC = i.ToString
                Me.g_DSO.SendCmd(":MEAS:SOUR " + sC, False)
                s = s + "CH" + sC + "   "
                s = s + "Freq:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:FREQ", True).Trim(), UnitType.g_Freq) + "   "
                s = s + "Period:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:PER", True).Trim(), UnitType.g_Sec) + "   "
                s = s + "RiseTime:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:RIS", True).Trim(), UnitType.g_Sec) + "   "
                s = s + "FallTime:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:FALL", True).Trim(), UnitType.g_Sec) + "   "
                s = s + "Vmax:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VMAX", True).Trim(), UnitType.g_Vol) + "   "
                s = s + "Vmin:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VMIN", True).Trim(), UnitType.g_Vol) + "   "
                s = s + "Vavg:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VAV", True).Trim(), UnitType.g_Vol) + "   "
                s = s + "Vrms:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VRMS", True).Trim(), UnitType.g_Vol) + "   "
                s = s + "+Width:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:PWID", True).Trim(), UnitType.g_Sec) + "   "
                s = s + "-Width:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:NWID", True).Trim(), UnitType.g_Sec) + "   "
                s = s + "Vpp:" + ToUnit(Me.g_DSO.SendCmd(":MEAS:VPP", True).Trim(), UnitType.g_Vol) + "   " + vbCrLf
            Next
            ' Passing True keeps the text on the clipboard after the application exits.
            Clipboard.SetDataObject(s, True)
            Me.g_DSO.Close()

            If bRun = True Then
                Me.bRead = True
                Me.bWorking = True
                Me.pbRead_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            ' The scope is closed and reading restarted on failure too, so a failed copy does not
            ' leave the connection open or continuous reading stopped.
            Me.g_DSO.Close()
            If bRun = True Then
                Me.bRead = True
                Me.bWorking = True
                Me.pbRead_Click(Nothing, Nothing)
            End If
        End Try

    End Sub
#End Region

#Region "EmailWaveForm"

    ''' <summary>
    ''' Reads the scope's screen as a Bitmap and copies it to the clipboard. The connection is
    ''' closed before the clipboard call, and reading is restarted on success and on failure.
    ''' </summary>
    Private Sub pbCopyImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCopyImg.Click
        Dim bRun As Boolean
        Try
            If Me.bWorking = True Then
                bRun = True
            Else
                bRun = False
            End If
            If Me.bWorking = True Then
                bRead = False
                bWorking = False
                Me.ReadThread.Join()
            End If

            Me.g_DSO.Open()
            Dim bmpImg As Bitmap = Me.g_DSO.ReadImg()
            Me.g_DSO.Close()
            Clipboard.SetDataObject(bmpImg, True)

            If bRun = True Then
                Me.bRead = True
                Me.bWorking = True
                Me.pbRead_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            If bRun = True Then
                Me.bRead = True
                Me.bWorking = True
                Me.pbRead_Click(Nothing, Nothing)
            End If
        End Try

    End Sub

    Private Sub pbSendMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSendMail.Click
    End Sub

#End Region

#Region "CommandList"

    ''' <summary>
    ''' g_bRepeat follows the checkbox here. lblCmdTip_DoubleClick flips it without changing the
    ''' box, so the next change of the box sets it back to the box's state.
    ''' </summary>
    Private Sub cbRepeat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRepeat.CheckedChanged
        g_bRepeat = cbRepeat.Checked
    End Sub

    Private Sub lblCmdTip_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCmdTip.DoubleClick
        g_bRepeat = Not g_bRepeat
    End Sub

    Private Sub lsvStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvStatus.Click
        ' List rows are 0-based while g_PBCollection is indexed from 1. Clicking the first row
        ' clicks g_PBCollection(1). This needs a selected item when the click arrives.
        Me.g_PBCollection(sender.SelectedItems(0).Index + 1).PerformClick()
    End Sub


#End Region

#Region "TraceMenu"


    ''' <summary>
    ''' Toggles the check on a trace entry of the cmCH2 menu. The entry whose index equals
    ''' g_iSelectPlot returns at once, so the selected plot always stays checked. The group box
    ''' turns blue when more than one entry is checked. For example, the selected entry plus one
    ''' other gives cnt = 2, which makes it blue.
    ''' </summary>
    Private Sub CM2MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SenderMenuItem As Windows.Forms.MenuItem = CType(sender, Windows.Forms.MenuItem)
        If sender.index = g_iSelectPlot Then
            Return
        End If

        SenderMenuItem.Checked = Not SenderMenuItem.Checked

        Dim cnt As Integer = 0
        For i As Integer = 0 To SenderMenuItem.Parent.MenuItems.Count - 1
            If SenderMenuItem.Parent.MenuItems(i).Checked = True Then
                cnt += 1
            End If
        Next

        If cnt > 1 Then
            gbH.BackColor = Color.Blue
        Else
            gbH.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' On a right click, builds or reuses the cmCH2 trace menu, checks the entry for the selected
    ''' plot, colours gbH by the checked count, and shows the menu at the mouse position.
    ''' </summary>
    Private Sub gbH_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbH.MouseUp

        If g_TraceCollection.Count = 0 Then Return

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim DataLen As Integer = g_TraceCollection(g_iSelectPlot + 1).DataLen
            Dim visCount As Integer = 0

            ' This parses as (Count = MenuItems.Count) = False, so the menu is rebuilt when the
            ' counts differ or the menu is empty. A rebuild drops earlier checks, while reuse
            ' keeps them. Entries are added only for traces whose checkbox is visible.
            If (g_TraceCollection.Count = cmCH2.MenuItems.Count = False) Or cmCH2.MenuItems.Count = 0 Then
                cmCH2.MenuItems.Clear()
                For i As Integer = 1 To g_TraceCollection.Count
                    If g_CBCollection(i).Visible = True Then
                        cmCH2.MenuItems.Add("Trace " + i.ToString, New EventHandler(AddressOf CM2MenuItem_Click))
                    End If
                Next
            End If
            ' g_iSelectPlot is used as a 0-based menu index here, while g_TraceCollection above is
            ' indexed with g_iSelectPlot + 1. It must be below the number of menu entries.
            cmCH2.MenuItems(g_iSelectPlot).Checked = True
            ' Blue means more than one trace is checked in the menu, as in CM2MenuItem_Click.
            For i As Integer = 0 To cmCH2.MenuItems.Count - 1
                If cmCH2.MenuItems(i).Checked = True Then visCount += 1
            Next

            If visCount > 1 Then
                gbH.BackColor = Color.Blue
            Else
                gbH.BackColor = Color.White
            End If
            Dim p As System.Drawing.Point
            p.X = e.X
            p.Y = e.Y
            ' The point is in gbH client coordinates, because the menu is shown relative to the
            ' sender.
            cmCH2.Show(sender, p)
        End If
    End Sub

#End Region


#Region "DataOptions"

    Private Sub pageData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pageData.Click

    End Sub

    Private Sub knobWave_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub trackPlot_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackPlot.ValueChanged

    End Sub

    Private Sub cbTimeBase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTimeBase.CheckedChanged

    End Sub

    Private Sub cbPosition_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPosition.CheckedChanged

    End Sub

    Private Sub cbPosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPosition.Click
        ' Redrawing is skipped when there are no traces, because RedrawAllPlot would have nothing
        ' to draw.
        If g_TraceCollection.Count = 0 Then Return
        RedrawAllPlot()
    End Sub

    Private Sub cbTimeBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTimeBase.Click
        If g_TraceCollection.Count = 0 Then Return
        ' cbSameAsScope mirrors cbTimeBase. Checking it disables pbRoomIn, but unchecking does not
        ' re-enable pbRoomIn here.
        cbSameAsScope.Checked = cbTimeBase.Checked
        RedrawAllPlot()
        If cbTimeBase.Checked = True Then
            pbRoomIn.Enabled = False
        End If
    End Sub
#End Region


#Region "GenLoadCmd"

    Private Sub pbWaveUp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbWaveUp.MouseUp
        ' Both wave buttons share ShowMoveTogether, passing the button itself and the mouse
        ' arguments.
        ShowMoveTogether(pbWaveUp, e)
    End Sub

    Private Sub pbWaveDown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbWaveDown.MouseUp
        ShowMoveTogether(pbWaveDown, e)
    End Sub


    ''' <summary>
    ''' Appends rows to lsvCmd from a text file with CrLf line ends and "^"-separated fields. For
    ''' example, "A^B^C^D" adds item A with subitems B, C and D. Fields after the fourth are
    ''' ignored.
    ''' </summary>
    Private Sub pbLoadCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbLoadCmd.Click
        Try
            Dim i As Integer
            Dim j As Integer

            ' The dialog result is not checked, so clearing FileName first makes a cancel leave it
            ' empty and end the handler at the length test.
            dlgOpen.FileName = ""
            dlgOpen.Filter = "TXT (*.txt)|*.txt"
            dlgOpen.ShowDialog()


            Dim sFn As String = dlgOpen.FileName
            If sFn.Length = 0 Then
                Exit Sub
            End If

            Dim reader As New StreamReader(sFn, System.Text.Encoding.ASCII)
            Dim s As String = reader.ReadToEnd
            reader.Close()

            ' A trailing CrLf yields a final empty element, which the length test below skips.
            Dim sAry() As String = Split(s, vbCrLf)
            Dim sTmp() As String
            Dim sLine As String

            ' g_iCmdCnt must equal the number of items already in lsvCmd, since j counts on from
            ' it. New lines are appended after the existing ones.
            j = g_iCmdCnt

            For Each sLine In sAry
                If sLine.Length > 0 Then
                    ' Each line needs at least four "^"-separated fields: the item text and three
                    ' subitems. A shorter line throws before its row is added, and the error is
                    ' shown in a message box; the rows added before it stay counted.
                    sTmp = Split(sLine, "^")
                    Dim item As New ListViewItem(sTmp(0))
                    For i = 1 To 3
                        item.SubItems.Add(sTmp(i))
                    Next
                    lsvCmd.Items.Add(item)
                    j += 1
                    ' The count is updated after each row, so it stays in step with lsvCmd if a
                    ' later line throws.
                    g_iCmdCnt = j
                End If
            Next

            g_iCmdCnt = j

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try

    End Sub


#End Region


#Region "VirtualPanel"

    ''' <summary>
    ''' These fields record where pictureDSO, gbRec and pbVirtualPanel stood when VP3K switched to
    ''' the panel layout.
    ''' </summary>
    Private p3k_FrmLoc As System.Drawing.Point
    Private p3k_gbRClc As System.Drawing.Point
    Private p3k_pbVPLc As System.Drawing.Point


    ''' <summary>
    ''' Toggles the virtual panel for models other than 1K. pbVirtualPanel.Left = 8 identifies the
    ''' normal layout, because the restore branch always puts the button there and the panel branch
    ''' moves it. Entering the panel loads the panel XML into xmlNav, which imgVirtual_MouseClick
    ''' needs, and places the screen picture over the panel image.
    ''' </summary>
    Private Sub VP3K()
        Dim p As System.Drawing.Point
        Dim p1 As System.Drawing.Point
        If pbVirtualPanel.Left = 8 Then
            p3k_FrmLoc = pictureDSO.Location
            p3k_gbRClc = gbRec.Location
            p3k_pbVPLc = pbVirtualPanel.Location
            p1.X = pictureDSO.Location.X + pictureDSO.Width
            p1.Y = pictureDSO.Location.Y + pictureDSO.Height

            Dim sXML As String
            ' The four 2KA-type models use FWVP-2KA.xml and a panel image 20 pixels up. Every
            ' other model uses FWVP-3K.xml with its own offsets.
            If Me.g_DSO.getDSOType() = CDSO.DSOType.DSO2KA4H Or Me.g_DSO.getDSOType() = CDSO.DSOType.DSO2KA2H Or Me.g_DSO.getDSOType() = CDSO.DSOType.FW2KA2H Or Me.g_DSO.getDSOType() = CDSO.DSOType.FW2KA4H Then
                p.X = 0
                p.Y = -20
                imgVirtual.Height = 520
                imgVirtual.Width = 855
                imgVirtual.Location = p
                imgVirtual.SendToBack()
                imgVirtual.Visible = True
                sXML = Application.StartupPath + "\FWVP-2KA.xml"
                xpathDoc = New XPath.XPathDocument(sXML)
                xmlNav = xpathDoc.CreateNavigator()
                p.X = gbInkSaver.Location.X + 36
                p.Y = 42
                pictureDSO.Location = p
                pictureDSO.Width = 368
                pictureDSO.Height = 275


                p.X = gbInkSaver.Location.X + 100
                p.Y = gbInkSaver.Location.Y + 5
                pbVirtualPanel.Location = p
            Else

                p.X = 0
                p.Y = -30
                imgVirtual.Height = 520
                imgVirtual.Width = 855
                imgVirtual.Location = p
                imgVirtual.SendToBack()
                imgVirtual.Visible = True
                sXML = Application.StartupPath + "\FWVP-3K.xml"
                xpathDoc = New XPath.XPathDocument(sXML)
                xmlNav = xpathDoc.CreateNavigator()
                p.X = gbInkSaver.Location.X + 18
                p.Y = 32
                pictureDSO.Location = p
                pictureDSO.Width = 368
                pictureDSO.Height = 275


                p.X = gbInkSaver.Location.X + 100
                p.Y = gbInkSaver.Location.Y - 10
                pbVirtualPanel.Location = p


            End If

            p.X = pictureDSO.Location.X + pictureDSO.Width + 10
            p.Y = pictureDSO.Location.Y - 10

            ' Full mode is forced and image mode disabled while the panel is shown. The restore
            ' branch enables image mode again.
            rbFull.Checked = True
            rbImage.Checked = False
            rbImage.Enabled = False

            gbRec.Visible = False
            gbInkSaver.Visible = False

        Else
            pbVirtualPanel.Left = 8
            pbVirtualPanel.Top = 8
            gbRec.Left = 8
            gbRec.Top = 280

            ' The normal layout is sized from the page. For example, a page 400 high and 800 wide
            ' gives a picture 500 wide and 396 high, with Left = (800 - 500) * 0.95 = 285. The
            ' Double results are rounded to Integer on assignment.
            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95
            imgVirtual.Visible = False
            rbImage.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' These fields record the same three locations for VP, the 1K variant.
    ''' </summary>
    Dim p1k_FrmLoc As System.Drawing.Point
    Dim p1k_gbRClc As System.Drawing.Point
    Dim p1k_pbVPLc As System.Drawing.Point
    ''' <summary>
    ''' The 1K counterpart of VP3K, using the same Left = 8 toggle and restore branch. It always
    ''' loads FWVP-1K.xml. Instead of hiding gbRec, it places gbRec to the right of gbInkSaver at
    ''' the same height, with pbVirtualPanel to the right of gbRec.
    ''' </summary>
    Private Sub VP()
        Dim p As System.Drawing.Point
        Dim p1 As System.Drawing.Point
        If pbVirtualPanel.Left = 8 Then
            p1k_FrmLoc = pictureDSO.Location
            p1k_gbRClc = gbRec.Location
            p1k_pbVPLc = pbVirtualPanel.Location
            p1.X = pictureDSO.Location.X + pictureDSO.Width
            p1.Y = pictureDSO.Location.Y + pictureDSO.Height

            ' DSO2KA4H and DSO2KA2H shift the panel image 30 pixels left. Other models keep X at
            ' 0.
            If Me.g_DSO.getDSOType() = CDSO.DSOType.DSO2KA4H Or Me.g_DSO.getDSOType() = CDSO.DSOType.DSO2KA2H Then
                p.X = -30
                p.Y = -30
            Else
                p.X = 0
                p.Y = -30
            End If

            imgVirtual.Height = 445
            imgVirtual.Width = 840
            imgVirtual.Location = p
            imgVirtual.SendToBack()
            imgVirtual.Visible = True
            p.X = gbInkSaver.Location.X + 45
            p.Y = 28
            pictureDSO.Location = p
            pictureDSO.Width = 360
            pictureDSO.Height = 270


            p.X = gbInkSaver.Location.X + gbInkSaver.Width + 10
            p.Y = gbInkSaver.Location.Y
            gbRec.Height = gbInkSaver.Height

            gbRec.Location = p


            p.X = gbRec.Location.X + gbRec.Width + 10
            p.Y = gbRec.Location.Y
            pbVirtualPanel.Location = p


            p.X = pictureDSO.Location.X + pictureDSO.Width + 20
            p.Y = pictureDSO.Location.Y - 10

            Dim sXML As String
            sXML = System.Windows.Forms.Application.StartupPath + "\FWVP-1K.xml"
            xpathDoc = New XPath.XPathDocument(sXML)
            xmlNav = xpathDoc.CreateNavigator()
            rbFull.Checked = True
            rbImage.Checked = False
            rbImage.Enabled = False

        Else
            pbVirtualPanel.Left = 8
            pbVirtualPanel.Top = 8
            gbRec.Left = 8
            gbRec.Top = 280

            pictureDSO.Width = pageDisplay.Height * 1.25
            pictureDSO.Height = pageDisplay.Height * 0.99
            pictureDSO.Top = 0
            pictureDSO.Left = (pageDisplay.Width - pictureDSO.Width) * 0.95
            imgVirtual.Visible = False
            rbImage.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Chooses the 1K or the 3K panel layout from the connected scope type.
    ''' </summary>
    Private Sub pbVirtualPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbVirtualPanel.Click
        If g_DSO.IsDSO1K() Then
            VP()
        Else
            VP3K()
        End If
    End Sub


    ''' <summary>
    ''' Builds a command from the panel XML in this order: the /DSO/KEY text, the text of
    ''' /DSO/xpath1/xpath2, ":", the /DSO/CODE text, a space, and the first attribute of the
    ''' /DSO/xpath1 element. Each Select uses only its first match. With KEY "K", node text "A",
    ''' CODE "C", a KNOB attribute of 3 and div 2, the result is "KA:C 6".
    ''' </summary>
    Private Function ReadVPCmd(ByVal xmlNav As XPath.XPathNavigator, ByVal xpath1 As String, ByVal xpath2 As String, Optional ByVal div As Integer = 1) As String
        Dim sCmd As String = ""
        Dim nodes As XPath.XPathNodeIterator

        Dim nav2 As XPath.XPathNavigator

        nodes = xmlNav.Select("/DSO/KEY")
        nodes.MoveNext()
        sCmd += nodes.Current.Value

        Dim sPath As String = "/DSO/" + xpath1 + "/" + xpath2
        nodes = xmlNav.Select(sPath)
        nodes.MoveNext()
        sCmd = sCmd + nodes.Current.Value + ":"

        nodes = xmlNav.Select("/DSO/CODE")
        nodes.MoveNext()
        sCmd += nodes.Current.Value

        sPath = "/DSO/" + xpath1
        nodes = xmlNav.Select(sPath)
        nodes.MoveNext()
        ' The iterator's current node is cloned before moving to its attribute, so the iterator's
        ' own position is not moved.
        nav2 = nodes.Current.Clone

        ' Only KNOB values are scaled by div, and CInt requires the attribute to be an integer.
        ' Other sections append the attribute text as it stands.
        If xpath1 = "KNOB" Then
            nav2.MoveToFirstAttribute()
            Dim sVal As String = nav2.Value
            Dim iVal As Integer = CInt(sVal) * div
            sCmd = sCmd + " " + iVal.ToString
        Else
            nav2.MoveToFirstAttribute()
            sCmd = sCmd + " " + nav2.Value
        End If

        Return sCmd
    End Function

    Private Sub imgVirtual_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.DoubleClick

    End Sub

    ''' <summary>
    ''' Turns a click on the panel image into a scope command. GetVP returns "" when no control is
    ''' hit. Otherwise it returns "section,sub" or "section,sub,div", and the third part becomes
    ''' ReadVPCmd's multiplier.
    ''' </summary>
    Private Sub imgVirtual_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseClick
        Dim x As Integer = e.Location.X
        Dim y As Integer = e.Location.Y
        Dim sCmd As String = ""
        Dim sKey As String
        Dim sSub As String

        Dim sRes As String = GetVP(x, y)

        If sRes <> "" Then
            Dim sListRes() As String = Split(sRes, ",")
            sKey = sListRes(0)
            sSub = sListRes(1)
            If sListRes.Length = 2 Then
                sCmd = ReadVPCmd(xmlNav, sKey, sSub)
            Else
                Dim iDiv As Integer = CInt(sListRes(2))
                sCmd = ReadVPCmd(xmlNav, sKey, sSub, iDiv)
            End If
        End If
        ' The label shows the command that was sent, and is cleared when the click hit nothing.
        lblMsg.Text = sCmd
        If sCmd <> "" Then
            ' The command is sent without reading a reply, and VPRead3K then decides whether the
            ' image timer is started.
            g_DSO.SendCmd(sCmd, False)


            VPRead3K()

        End If
    End Sub

    ''' <summary>
    ''' Starts tmRead3KImg only for 2KA or 3K scopes, only when continuous reading is off, and only
    ''' when the timer's Tag is 0. It then sets Tag to 1. In every other case it sets Tag to -1,
    ''' including for 1K scopes.
    ''' </summary>
    Private Sub VPRead3K()
        Dim bIsDSO2K3K As Boolean = False
        If g_DSO.IsDSO2KA() Or g_DSO.IsDSO3K() Then
            bIsDSO2K3K = True
        Else
            bIsDSO2K3K = False
        End If

        If bIsDSO2K3K And bWorking = False And (tmRead3KImg.Tag = 0) Then
            tmRead3KImg.Enabled = True
            tmRead3KImg.Tag = 1
        Else
            tmRead3KImg.Tag = -1
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Dispatches a click position in imgVirtual pixels to the hit test for the connected model. 1K
    ''' and 2KA have their own tests, and every other model uses the 3K test.
    ''' </summary>
    Private Function GetVP(ByVal x As Integer, ByVal y As Integer) As String
        Dim sVP As String = ""
        If g_DSO.IsDSO1K() Then
            sVP = Get1KVP(x, y)
        ElseIf g_DSO.IsDSO2KA() Then
            sVP = Get2KAVP(x, y)
        Else
            sVP = Get3KVP(x, y)
        End If
        Return sVP
    End Function

End Class
