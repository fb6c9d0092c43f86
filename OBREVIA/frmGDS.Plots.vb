' Loads CSV traces into the shared trace collection, draws them on the waveform graph, and lets
' the user zoom, pan, restore and delete them. Traces in g_TraceCollection are numbered from 1,
' while graph plots, g_iSelectPlot and cmCH2 menu items are numbered from 0, so plot n always
' pairs with trace n + 1. Zooming steps each plot's X-axis down a fixed ladder and centres the
' window between the trace's stored Left and Right. Zooming sets g_bRoom, which panning requires
' and which clearing resets. Zoom and pan handle the traces checked in cmCH2 first and the
' selected trace last, so the shared g_dXPlotPos and g_dPlotLen end up holding the selected
' trace's window.
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    Private Sub pbLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLoadData.Click

        Dim dData(2000000) As Double

        Dim iDataLen As Integer

        Dim iPos As Integer

        Dim strFileName As String

        Dim TrcTemp As CTrace

        Try

            ' The name is reset before the dialog opens, so cancelling does not reload the
            ' previous file; the length check below then skips loading.
            dlgOpen.FileName = ""
            dlgOpen.Filter = "CSV (*.csv)|*.csv"
            dlgOpen.ShowDialog()
            strFileName = dlgOpen.FileName

            If strFileName.Length <> 0 Then

                TrcTemp = New CTrace(strFileName, Me, 0)
                g_TraceCollection.Add(TrcTemp)
                ' Clearing the menu drops any checked traces, so zoom, pan and clear then act on
                ' the selected trace alone.
                cmCH2.MenuItems.Clear()

                ' A count of 3 after the add gives plot index 2, and the trace is read back as
                ' Item(3).
                g_iSelectPlot = g_TraceCollection.Count - 1

                g_iDataCnt = g_TraceCollection.Count

                ' The data always comes from the general mode, while the checkbox only chooses
                ' which length is drawn.
                dData = g_TraceCollection.Item(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_General)

                If cbSameAsScope.Checked = True Then
                    iDataLen = g_TraceCollection.Item(g_iSelectPlot + 1).ScopeDataLen
                Else
                    iDataLen = g_TraceCollection.Item(g_iSelectPlot + 1).DataLen
                End If
                iPos = g_TraceCollection.Item(g_iSelectPlot + 1).Pos

                PlotCH(g_iSelectPlot, iPos, iDataLen, dData)

                lblLeft.Visible = True
                lblRight.Visible = True

                lblLeft.Text = "0"
                ' The labels show the visible window as sample indices, here running from 0 to the
                ' full length.
                lblRight.Text = iDataLen.ToString

                UpdateDataDisplay(g_iDataCnt)

                DrawYAxis()

                pbDelete.Enabled = True
                pbSave.Enabled = True

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' Restores the full, unzoomed view, and does nothing unless a zoom is active. When the menu
    ''' has items, every checked trace is redrawn, including the selected one; otherwise only the
    ''' selected trace is redrawn.
    ''' </summary>
    Private Sub pbClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClear.Click

        Dim dData(25000) As Double

        Dim iDataLen As Integer

        Dim iPos As Integer

        Dim iIndex As Integer

        If g_bRoom = True Then
            If cmCH2.MenuItems.Count <> 0 Then
                For iIndex = 1 To g_TraceCollection.Count
                    If cmCH2.MenuItems.Item(iIndex - 1).Checked Then
                        If (cbSameAsScope.Checked) Then
                            dData = g_TraceCollection.Item(iIndex).GetData(CTrace.TraceMode.g_SameAsScope)
                            iDataLen = g_TraceCollection.Item(iIndex).ScopeDataLen
                        Else
                            dData = g_TraceCollection.Item(iIndex).GetData(CTrace.TraceMode.g_General)
                            iDataLen = g_TraceCollection.Item(iIndex).DataLen
                        End If
                        iPos = g_TraceCollection.Item(iIndex).Pos
                        PlotCH(iIndex - 1, iPos, iDataLen, dData)
                        ' The division label for plot n is CustomDivisions(n + 1), and it moves
                        ' only when Pos lies strictly between -98 and 98; for example, Pos 50
                        ' moves it, but Pos 98 leaves it in place.
                        If (iPos < 98) And (iPos > -98) Then
                            waveDSO.YAxes(0).CustomDivisions(iIndex).Value = iPos
                        End If
                        ' Left and Right take the shared window from the last zoom, not a window
                        ' computed for each trace.
                        g_TraceCollection.Item(iIndex).Left = g_dXPlotPos
                        g_TraceCollection.Item(iIndex).Right = g_dXPlotPos + g_dPlotLen
                        UpdateTimeBase(iIndex - 1, iDataLen)
                    End If
                Next
            Else
                If (cbSameAsScope.Checked) Then
                    dData = g_TraceCollection.Item(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_SameAsScope)
                    iDataLen = g_TraceCollection.Item(g_iSelectPlot + 1).ScopeDataLen
                Else
                    dData = g_TraceCollection.Item(g_iSelectPlot + 1).GetData(CTrace.TraceMode.g_General)
                    iDataLen = g_TraceCollection.Item(g_iSelectPlot + 1).DataLen
                End If

                iPos = g_TraceCollection.Item(g_iSelectPlot + 1).Pos

                PlotCH(g_iSelectPlot, iPos, iDataLen, dData)

                If (iPos < 98) And (iPos > -98) Then
                    waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).Value = iPos
                End If

                g_TraceCollection.Item(g_iSelectPlot + 1).Left = g_dXPlotPos
                g_TraceCollection.Item(g_iSelectPlot + 1).Right = g_dXPlotPos + g_dPlotLen

                UpdateTimeBase(g_iSelectPlot, iDataLen)
            End If
            ' With g_bRoom cleared, MovePlot2 ignores pan requests until the next zoom.
            g_bRoom = False
            lblLeft.Text = "0"
            ' iDataLen holds the length of the last trace redrawn above.
            lblRight.Text = iDataLen.ToString

            iPos = g_TraceCollection.Item(g_iSelectPlot + 1).Pos

            If (iPos < 98) And (iPos > -98) Then
                trackPlot.Enabled = True
                trackPlot.Visible = True
            End If

            pbPlotRight.Enabled = False
            pbPlotLeft.Enabled = False
            pbRoomIn.Enabled = True
            pbClear.Enabled = False

            pbWaveUp.Visible = True
            pbWaveDown.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Zooms one plot in by one step of the XRange ladder, then centres the new, narrower window on
    ''' the middle of the trace's previous Left..Right window.
    ''' </summary>
    Private Sub ZoomInPlot(ByVal index As Integer)

        Dim dPlotData(25000) As Double

        Dim i As Integer

        Dim iLeft As Integer

        Dim iRight As Integer

        Dim iXrange As Integer

        Try

            iXrange = g_PlotXRange(index)

            ' At X_500, the plot and its window are left unchanged and the zoom button is
            ' disabled.
            If iXrange = XRange.X_500 Then
                pbRoomIn.Enabled = False
                Exit Sub
            Else

                Select Case iXrange
                    Case XRange.X_25000
                        g_PlotXRange(index) = XRange.X_12500
                    Case XRange.X_12500
                        g_PlotXRange(index) = XRange.X_10000
                    Case XRange.X_10000
                        g_PlotXRange(index) = XRange.X_5000
                    Case XRange.X_5000
                        g_PlotXRange(index) = XRange.X_2500
                    Case XRange.X_4000
                        g_PlotXRange(index) = XRange.X_2500
                    Case XRange.X_2500
                        g_PlotXRange(index) = XRange.X_1000
                    Case XRange.X_1250
                        g_PlotXRange(index) = XRange.X_500
                    Case XRange.X_1000
                        g_PlotXRange(index) = XRange.X_500
                    Case XRange.X_500
                        pbRoomIn.Enabled = False
                End Select


                iXrange = g_PlotXRange(index)
                ' XRange values are also used as indices into waveDSO.XAxes.
                waveDSO.Plots(index).XAxis = waveDSO.XAxes(iXrange)

                ' These shared globals are overwritten on each call, which is why pbRoomIn_Click
                ' zooms the selected trace last.
                g_dPlotLen = waveDSO.Plots(index).XAxis.Range.Maximum

                iLeft = g_TraceCollection.Item(index + 1).Left()
                iRight = g_TraceCollection.Item(index + 1).Right()

                ' Suppose Left is 0 and Right is 25000, and the new axis maximum is 12500; then
                ' the start is 12500 - 6250 = 6250 and the window ends at 18750.
                g_dXPlotPos = (0.5 * (iLeft + iRight)) - (g_dPlotLen / 2)

                g_dData = g_TraceCollection.Item(index + 1).GetData(CTrace.TraceMode.g_General)

                ' The loop is inclusive, so it copies g_dPlotLen + 1 points. dPlotData holds 25001,
                ' so the window must not exceed 25000. Adding Pos shifts the trace to its vertical
                ' position.
                For i = 0 To g_dPlotLen
                    dPlotData(i) = g_dData(i + g_dXPlotPos) + g_TraceCollection.Item(index + 1).Pos
                Next

                waveDSO.Plots(index).PlotY(dPlotData)
                UpdateTimeBase(index, g_dPlotLen)   'Update timebase, range and pre-trig

                lblLeft.Text = g_dXPlotPos.ToString
                lblRight.Text = (g_dXPlotPos + g_dPlotLen).ToString

                ' Storing the window lets the next zoom centre on it and lets MovePlotH pan from
                ' it.
                g_TraceCollection.Item(index + 1).Left() = g_dXPlotPos
                g_TraceCollection.Item(index + 1).Right() = g_dXPlotPos + g_dPlotLen

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Zooms every checked trace other than the selected one, then the selected trace, and switches
    ''' the controls into zoomed mode.
    ''' </summary>
    Private Sub pbRoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRoomIn.Click

        Dim iIndex As Integer

        Try

            trackPlot.Enabled = False

            If cmCH2.MenuItems.Count > 0 Then
                For iIndex = 1 To g_TraceCollection.Count
                    If cmCH2.MenuItems.Item(iIndex - 1).Checked = True AndAlso (iIndex <> g_iSelectPlot + 1) Then
                        ZoomInPlot(iIndex - 1)
                    End If
                Next
            End If

            ZoomInPlot(g_iSelectPlot)

            ' This flag enables MovePlot2 and pbClear_Click.
            g_bRoom = True

            pbClear.Enabled = True
            pbPlotLeft.Enabled = True
            pbPlotRight.Enabled = True

            trackPlot.Visible = False

            pbWaveUp.Visible = False
            pbWaveDown.Visible = False

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Redraws plot index with the samples from iPos through iPos + iLen, shifted by the trace's
    ''' Pos. It also updates the labels, the pan buttons and the stored window.
    ''' </summary>
    Private Sub MovePlot2(ByVal index As Integer, ByVal iPos As Integer, ByVal iLen As Integer)

        Dim dData(25000) As Double

        Dim dPlotData(25000) As Double

        Dim i As Integer 'only temp variable assign

        Try

            ' The labels checked here still show the previous window. A non-numeric label makes
            ' CInt throw, and the Catch below reports it.
            If g_bRoom And CInt(lblLeft.Text) >= 0 And CInt(lblRight.Text) <= g_TraceCollection.Item(index + 1).DataLen Then

                dData = g_TraceCollection.Item(index + 1).GetData(CTrace.TraceMode.g_General)

                ' The loop is inclusive, so it copies iLen + 1 points into a 25001-element buffer.
                For i = 0 To iLen  'Collect len. of data
                    dPlotData(i) = dData(i + iPos) + g_TraceCollection.Item(index + 1).Pos
                Next

                ' When the window reaches the end of the trace, its final point is replaced with
                ' the one before it.
                If (iLen + iPos) = g_TraceCollection.Item(index + 1).DataLen Then
                    dPlotData(iLen) = dPlotData(iLen - 1)
                End If

                waveDSO.Plots(index).PlotY(dPlotData)

                lblRight.Text = (iPos + iLen).ToString
                lblLeft.Text = iPos.ToString

                pbPlotLeft.Enabled = True
                pbPlotRight.Enabled = True

                ' Each pan button is disabled at its edge; for example, with DataLen 25000, iLen
                ' 5000 and iPos 20000, pbPlotRight is disabled.
                If iPos = 0 Then
                    pbPlotLeft.Enabled = False
                End If

                If (iPos + iLen) = g_TraceCollection.Item(index + 1).DataLen Then
                    pbPlotRight.Enabled = False
                End If
                g_TraceCollection.Item(index + 1).Right() = iPos + iLen
                g_TraceCollection.Item(index + 1).Left() = iPos

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' Pans one trace by a tenth of its current window width, clamping the window to the trace
    ''' bounds. For example, with Left 6250, Right 18750 and DataLen 25000 the step is 1250, so
    ''' panning left gives 5000 and panning right gives 7500, with the start capped at 12500.
    ''' </summary>
    Private Sub MovePlotH(ByVal index As Integer, ByVal dir As Direction)

        Dim dLength As Double 'only temp variable assign
        Dim dPlotLen As Double
        Dim dPos As Double
        Dim dIncrement As Double

        dLength = g_TraceCollection.Item(index + 1).DataLen
        dPlotLen = g_TraceCollection.Item(index + 1).Right() - g_TraceCollection.Item(index + 1).Left()

        dIncrement = dPlotLen / 10

        If dir = Direction.g_Left Then
            dPos = g_TraceCollection.Item(index + 1).Left() - dIncrement
            If dPos < 0 Then dPos = 0
        Else
            dPos = g_TraceCollection.Item(index + 1).Left() + dIncrement
            If dPos > dLength - dPlotLen Then dPos = dLength - dPlotLen
        End If


        ' The Double position and width are converted to MovePlot2's Integer parameters here.
        MovePlot2(index, dPos, dPlotLen)

    End Sub

    ''' <summary>
    ''' Pans every checked trace other than the selected one, then the selected trace, one step to
    ''' the left.
    ''' </summary>
    Private Sub pbPlotLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlotLeft.Click

        Dim iIndex As Integer

        If cmCH2.MenuItems.Count > 0 Then
            ' This loop runs over the menu count, while zooming loops over the trace count; each
            ' menu item still pairs with trace iIndex.
            For iIndex = 1 To cmCH2.MenuItems.Count
                If cmCH2.MenuItems.Item(iIndex - 1).Checked = True AndAlso (iIndex <> g_iSelectPlot + 1) Then
                    MovePlotH(iIndex - 1, Direction.g_Left)
                End If
            Next
        End If

        MovePlotH(g_iSelectPlot, Direction.g_Left)
    End Sub

    ''' <summary>
    ''' Does the same as pbPlotLeft_Click, but pans one step to the right.
    ''' </summary>
    Private Sub pbPlotRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlotRight.Click

        Dim iIndex As Integer

        If cmCH2.MenuItems.Count > 0 Then
            For iIndex = 1 To cmCH2.MenuItems.Count
                If cmCH2.MenuItems.Item(iIndex - 1).Checked = True AndAlso (iIndex <> g_iSelectPlot + 1) Then
                    MovePlotH(iIndex - 1, Direction.g_Right)
                End If
            Next
        End If

        MovePlotH(g_iSelectPlot, Direction.g_Right)

    End Sub

    ''' <summary>
    ''' Removes the selected trace from the collection and the list view, then moves every later
    ''' plot down one slot so that plot indices still match trace positions. Each moved slot takes
    ''' the next plot's axis, tag, data, colour, division value and label colour.
    ''' </summary>
    Private Sub DeleteSelectPlot()

        Dim iPlotIndex As Integer

        Dim SelectedPlotColor As System.Drawing.Color

        Dim li As System.Windows.Forms.ListViewItem

        If g_iDataCnt = 0 Then Exit Sub

        SelectedPlotColor = waveDSO.Plots(g_iSelectPlot).LineColor  'Keep the color of the plot user wants to delete

        g_TraceCollection.Remove(g_iSelectPlot + 1)
        cmCH2.MenuItems.Clear()

        li = lsvStatus.Items.Item(g_iSelectPlot)   'Find the item in the listview user wants to delete
        lsvStatus.Items.Remove(li) 'Remove the item

        ' Plots after the deleted one need shifting; if the deleted plot was the last one, it is
        ' simply hidden.
        If g_iDataCnt > g_iSelectPlot + 1 Then
            For iPlotIndex = g_iSelectPlot To g_iDataCnt - 2

                waveDSO.Plots(iPlotIndex).XAxis = waveDSO.Plots(iPlotIndex + 1).XAxis

                waveDSO.Plots(iPlotIndex).Tag = waveDSO.Plots(iPlotIndex + 1).Tag 'Copy the TAG to the earlier

                waveDSO.Plots(iPlotIndex).PlotY(waveDSO.Plots(iPlotIndex + 1).GetYData)

                waveDSO.Plots(iPlotIndex).LineColor = waveDSO.Plots(iPlotIndex + 1).LineColor

                waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 1).Value = waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 2).Value
                waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 1).LabelForeColor = waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 2).LabelForeColor
            Next
            ' After the loop, iPlotIndex is one past its end value, g_iDataCnt - 1, which is the
            ' last used slot; for example, deleting plot 1 of 4 copies 2 to 1 and 3 to 2, then
            ' hides plot 3. That slot takes the deleted plot's colour.
            waveDSO.Plots(iPlotIndex).Visible = False
            waveDSO.Plots(iPlotIndex).LineColor = SelectedPlotColor
            waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 1).LabelVisible = False
            waveDSO.YAxes(0).CustomDivisions(iPlotIndex + 1).LabelForeColor = SelectedPlotColor
        Else
            waveDSO.Plots(g_iSelectPlot).Visible = False
            waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).LabelVisible = False
        End If

        ' The count is passed before it is decremented, so the 1-based controls of the last slot
        ' are hidden, matching the compacted plots.
        DeletePlot(g_iDataCnt)
        g_iDataCnt = g_iDataCnt - 1

        ' Deleting the last trace moves the selection back one place, and deleting the only trace
        ' leaves it at -1.
        If g_iSelectPlot = g_iDataCnt Then g_iSelectPlot = g_iSelectPlot - 1

        UpdateDataDisplay(g_iSelectPlot + 1)

        If g_iDataCnt = 0 Then
            pbDelete.Enabled = False
            pbSave.Enabled = False
            pbPlotRight.Enabled = False
            pbPlotLeft.Enabled = False
            pbRoomIn.BackColor = Color.LightGray
            pbClear.BackColor = Color.LightGray
            pbPlotRight.BackColor = Color.LightGray
            pbPlotLeft.BackColor = Color.LightGray
            pbRoomIn.Enabled = False
            pbClear.Enabled = False
            trackPlot.Visible = False
            lblLeft.Visible = False
            lblRight.Visible = False
            pbWaveUp.Visible = False
            pbWaveDown.Visible = False

            ' Divisions 12 and 13 are hidden only after the final trace is gone.
            waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False
            waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
        End If

    End Sub


    ''' <summary>
    ''' Unchecks and hides the checkbox at 1-based position iSelect, and whitens and hides the
    ''' picture box at the same position.
    ''' </summary>
    Private Sub DeletePlot(ByVal iSelect As Integer)

        g_CBCollection.Item(iSelect).Checked = False
        g_CBCollection.Item(iSelect).Visible = False

        g_PBCollection.Item(iSelect).BackColor = Color.White()
        g_PBCollection.Item(iSelect).Visible = False
    End Sub

End Class
