' Shifts oscilloscope waveforms up and down on the waveDSO graph and keeps the Y-axis labels, the
' status list, the position label and the trackbar in step with each trace's offset.
' MovePlotByStep does the work: the down and up buttons, the knob and the trackbar scroll each
' work out a step, apply it to every other trace checked in the cmCH menu, and apply it last to
' the selected trace. Each trace's Pos in the 1-based g_TraceCollection (plot index + 1) holds its
' current offset, and custom division index + 1 marks it while it lies strictly inside ±98.
' RedrawAllPlot replots every trace and rebuilds the axis labels through DrawYAxis. A right-button
' release on the trackbar opens the menu that picks which traces move together.
Imports DSOWrap
Imports System.Math
Imports System.Linq

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form


#Region "  Move Waveform  "




    ''' <summary>
    ''' Moves one trace to its stored Pos plus stepmove, replots it and updates its status cell,
    ''' axis label and stored Pos. It returns the new offset. On any exception it shows a message
    ''' box and returns 0. Only a call with bRefresh True moves the trackbar, so group moves pass
    ''' False for the other traces.
    ''' </summary>
    Private Function MovePlotByStep(ByVal index As Integer, ByVal stepmove As Integer, ByVal bRefresh As Boolean) As Integer
        Dim y_data(25000) As Double
        Dim i As Integer
        Dim cnt As Integer
        Dim start As Integer
        Dim bInRange As Boolean = False
        Dim pos As Integer = g_TraceCollection(index + 1).Pos

        Me.lblWavePos.Text = pos.ToString

        ' The offset is absolute, not cumulative on the plotted curve. For example, Pos 10 with
        ' stepmove -5 gives offs 5, and every drawn sample is the trace's data plus 5.
        Dim offs As Integer = CInt(Me.lblWavePos.Text) + stepmove

        Try
            ' The sample count follows the display mode: ScopeDataLen for scope-matched data,
            ' DataLen otherwise.
            If cbSameAsScope.Checked Then
                y_data = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_SameAsScope)
                cnt = g_TraceCollection(index + 1).ScopeDataLen

            Else
                y_data = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_General)
                cnt = g_TraceCollection(index + 1).DataLen
            End If
            ' While zoomed, only the samples from Left up to Right are shifted and drawn. For
            ' example, Left 100 and Right 600 shift indices 100 to 599.
            If g_bRoom Then
                start = g_TraceCollection(index + 1).Left
                cnt = g_TraceCollection(index + 1).Right - g_TraceCollection(index + 1).Left
            Else
                start = 0
            End If
            For i = start To start + cnt - 1
                y_data(i) = y_data(i) + offs
            Next
            ' Repeats the last sample into slot start + cnt, so the data must hold at least
            ' start + cnt + 1 values. A cnt of 0 at start 0 reads index -1 and ends in the catch.
            y_data(start + cnt) = y_data(start + cnt - 1)

            ' When zoomed, the window from Left is drawn from X 0, as ZoomInPlot draws it.
            Me.waveDSO.Plots(index).PlotY(y_data, start, y_data.Length - start, 0, 1)
            ' Column 3 of the status row shows the offset converted to volts by GetDsoValue.
            Me.lsvStatus.Items(index).SubItems(3).Text = GetDsoValue(index, offs) + "V"


            ' The visible band is -97 to 97. At exactly ±98 the trace counts as off the edge.
            If offs > -98 And offs < 98 Then bInRange = True
            If bInRange Then
                If bRefresh Then

                    Me.trackPlot.Visible = True
                    Me.trackPlot.Value = offs

                End If
                ' Division index + 1 is this trace's own position label, drawn in the trace's line
                ' colour.
                Me.waveDSO.YAxes(0).CustomDivisions(index + 1).Value = offs
                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelVisible = True

                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelForeColor = waveDSO.Plots(index).LineColor
                ' Divisions 12 and 13 are the shared edge markers; each is hidden once no other
                ' trace is left past its edge.
                If Not Enumerable.Range(1, g_TraceCollection.Count).Any(Function(k) k <> index + 1 AndAlso g_TraceCollection(k).Pos <= -98) Then waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
                If Not Enumerable.Range(1, g_TraceCollection.Count).Any(Function(k) k <> index + 1 AndAlso g_TraceCollection(k).Pos >= 98) Then waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False
            Else
                ' Off the edge, the trackbar is hidden and the shared marker at the matching edge
                ' takes this trace's colour. Its own label is then hidden.
                Me.trackPlot.Visible = False
                If offs >= 98 Then
                    waveDSO.YAxes(0).CustomDivisions(13).Value = 98
                    waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor = waveDSO.Plots(index).LineColor
                    waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
                Else
                    waveDSO.YAxes(0).CustomDivisions(12).Value = -98
                    waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor = waveDSO.Plots(index).LineColor
                    waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
                End If
                waveDSO.YAxes(0).CustomDivisions(index + 1).LabelVisible = False


            End If
            ' The label and Pos are written only after the drawing succeeds, so a failed call
            ' leaves the stored offset unchanged.
            Me.lblWavePos.Text = offs.ToString
            g_TraceCollection(index + 1).Pos = offs

            Return offs
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, Ex.Source)
        End Try
    End Function

    ''' <summary>
    ''' Moves every checked trace down 5 units, with the selected trace last so the trackbar ends on
    ''' its position. Exceptions are ignored here.
    ''' </summary>
    Private Sub pbWaveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWaveDown.Click

        ' Clearing cbPosition makes later redraws keep the moved Pos instead of resetting it to
        ' the source position. Clearing g_bKnobWave stops the knob handler from applying a step.
        cbPosition.Checked = False
        g_bKnobWave = False

        Try
            If Me.cmCH.MenuItems.Count > 0 Then
                For i As Integer = 0 To cmCH.MenuItems.Count - 1
                    ' Menu item i is treated as plot index i. The selected trace is skipped here
                    ' because it is moved below with the trackbar refresh.
                    If i <> g_iSelectPlot Then
                        If Me.cmCH.MenuItems(i).Checked Then
                            MovePlotByStep(i, -5, False)
                        End If
                    End If
                Next
            End If
            MovePlotByStep(g_iSelectPlot, -5, True)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as pbWaveDown_Click with a step of +5.
    ''' </summary>
    Private Sub pbWaveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWaveUp.Click

        cbPosition.Checked = False
        g_bKnobWave = False

        Try
            If Me.cmCH.MenuItems.Count > 0 Then
                For i As Integer = 0 To cmCH.MenuItems.Count - 1
                    If i <> g_iSelectPlot Then
                        If Me.cmCH.MenuItems(i).Checked Then
                            MovePlotByStep(i, 5, False)
                        End If
                    End If
                Next
            End If
            MovePlotByStep(g_iSelectPlot, 5, True)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves only the selected trace by the knob's change, and only while g_bKnobWave is set. For
    ''' example, going from 3 to 7 moves the trace up 4. CInt rounds fractional changes.
    ''' </summary>
    Private Sub knobWave_AfterChangeValue(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterChangeNumericValueEventArgs)
        If g_bKnobWave Then
            Dim iStep As Integer = CInt(e.NewValue - e.OldValue)
            MovePlotByStep(g_iSelectPlot, iStep, True)
        End If
    End Sub

    ''' <summary>
    ''' Redraws one trace at the trackbar value plus diff. The trace's Pos is first reset to its
    ''' source position. It records VShift and the status value, but it does not store the new
    ''' offset in Pos.
    ''' </summary>
    Private Sub MovePlot(ByVal index As Integer, ByVal diff As Integer)
        Dim i As Integer
        Dim len As Integer
        Dim start As Integer
        Dim y_data(25000) As Double
        Dim pos As Integer = g_TraceCollection(index + 1).GetSourcePos
        If g_TraceCollection(index + 1).Pos <> pos Then
            g_TraceCollection(index + 1).SetPos(pos)
        End If
        ' Scope-matched data also turns on cbTimeBase.
        If Me.cbSameAsScope.Checked Then
            Me.cbTimeBase.Checked = True

        End If
        Me.cbPosition.Checked = False

        Try
            If cbSameAsScope.Checked Then
                y_data = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_SameAsScope)
                len = g_TraceCollection(index + 1).ScopeDataLen

            Else
                y_data = g_TraceCollection(index + 1).getData(CTrace.TraceMode.g_General)
                len = g_TraceCollection(index + 1).DataLen
            End If
            If g_bRoom Then
                start = g_TraceCollection(index + 1).Left
                len = g_TraceCollection(index + 1).Right - g_TraceCollection(index + 1).Left
            Else
                start = 0
            End If
            For i = start To start + len - 1
                ' For example, a trackbar value of 20 with diff 5 raises each drawn sample by 25.
                ' With start 100, VShift becomes 20 - 100 + 5 = -75.
                y_data(i) = y_data(i) + trackPlot.Value + diff
            Next
            y_data(start + len) = y_data(start + len - 1)
            waveDSO.YAxes(0).CustomDivisions(index + 1).Value = trackPlot.Value + diff
            waveDSO.Plots(index).PlotY(y_data, start, y_data.Length - start, 0, 1)
            g_TraceCollection(index + 1).VShift = trackPlot.Value - start + diff
            Me.lsvStatus.Items(index).SubItems(3).Text = GetDsoValue(index, trackPlot.Value + diff) + "V"

            ' The label shows the trackbar value without diff.
            lblWavePos.Text = trackPlot.Value.ToString



        Catch Ex As Exception
            MessageBox.Show(Ex.Message, Ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the trackbar's new value into a step from the selected trace's Pos and applies it to
    ''' the whole checked group. For example, Pos 30 with a trackbar value of 40 gives diff 10, so
    ''' every checked trace rises by 10 and their spacing is kept.
    ''' </summary>
    Private Sub trackPlot_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackPlot.Scroll

        Dim v, diff As Integer

        Try
            diff = trackPlot.Value - g_TraceCollection(g_iSelectPlot + 1).Pos
            If Me.cmCH.MenuItems.Count > 0 Then


                For i As Integer = 0 To cmCH.MenuItems.Count - 1
                    If i <> g_iSelectPlot Then
                        v = CInt(waveDSO.YAxes(0).CustomDivisions(i + 1).Value - _
                        waveDSO.YAxes(0).CustomDivisions(g_iSelectPlot + 1).Value)

                        If Me.cmCH.MenuItems(i).Checked Then
                            MovePlotByStep(i, diff, False)
                        End If


                    End If

                Next
            End If


            ' The selected trace goes last with bRefresh True, so its offset is what the trackbar
            ' shows.
            MovePlotByStep(g_iSelectPlot, diff, True)
        Catch Ex As Exception

            MessageBox.Show(Ex.Message)
        End Try

    End Sub


#End Region

    Private Sub cbSameAsScope_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSameAsScope.CheckedChanged


    End Sub

    ''' <summary>
    ''' Writes the time-per-division text into column 2 of the trace's status row. In scope-matched
    ''' mode the scope's horizontal scale is scaled by iDataLen / ScopeDataLen. For example, 2500 of
    ''' 10000 samples at a scale of 0.001 gives 0.00025.
    ''' </summary>
    Private Sub UpdateTimeBase(ByVal index As Integer, ByVal iDataLen As Integer)
        Dim dTimePerDiv As Double
        Dim iScopeLen As Integer = g_TraceCollection(index + 1).ScopeDataLen
        If cbSameAsScope.Checked Then

            Dim rateSampledDataToRawData As Single = CSng(iDataLen) / iScopeLen
            Dim iScopeTimebase As Single = g_TraceCollection(index + 1).ReadStatusInfo("Horizontal Scale")
            iScopeTimebase = iScopeTimebase * rateSampledDataToRawData
            lsvStatus.Items(index).SubItems(2).Text = ShowSingle(iScopeTimebase) + "S"

        Else
            Dim dPeriod As Double = g_TraceCollection(index + 1).ReadStatusInfo("Sampling Period")
            ' Otherwise the span is spread over 10 divisions. For example, 10000 samples at a
            ' period of 0.000001 give 0.001 per division.
            dTimePerDiv = iDataLen * dPeriod / 10
            lsvStatus.Items(index).SubItems(2).Text = PutD(dTimePerDiv) + "S"
        End If

    End Sub

    ''' <summary>
    ''' Replots every trace from its stored data and refreshes its timebase and volts columns, then
    ''' rebuilds the Y-axis labels and the data display for the selected trace.
    ''' </summary>
    Private Sub RedrawAllPlot()
        Dim y_data(25000) As Double
        Dim i, cnt, start, pos As Integer
        For i = 0 To g_TraceCollection.Count - 1
            ' With cbPosition checked, every trace's Pos is first reset to its source position,
            ' which discards manual moves.
            If cbPosition.Checked Then
                pos = g_TraceCollection(i + 1).GetSourcePos
                g_TraceCollection(i + 1).SetPos(pos)
            Else
                pos = g_TraceCollection(i + 1).Pos

            End If
            If Me.cbSameAsScope.Checked Then
                cnt = g_TraceCollection(i + 1).ScopeDataLen
                y_data = g_TraceCollection(i + 1).GetData(CTrace.TraceMode.g_SameAsScope)
            Else
                cnt = g_TraceCollection(i + 1).DataLen
                y_data = g_TraceCollection(i + 1).GetData(CTrace.TraceMode.g_General)
            End If
            PlotCH(i, pos + start, cnt, y_data)
            UpdateTimeBase(i, cnt)
            Me.lsvStatus.Items(i).SubItems(3).Text = GetDsoValue(i, pos) + "V"


        Next

        ' The axis labels are rebuilt after the loop, so they reflect the positions set during it.
        DrawYAxis()
        UpdateDataDisplay(g_iSelectPlot + 1)

    End Sub

    ''' <summary>
    ''' Rebuilds all position labels. Both edge markers are hidden first and shown again only if
    ''' some trace lies at or beyond ±98. When several traces are past the same edge, the last one
    ''' in the loop sets the marker colour.
    ''' </summary>
    Private Sub DrawYAxis()
        Me.waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = False
        Me.waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = False
        Dim i, j As Integer
        For i = 1 To g_TraceCollection.Count
            If cbPosition.Checked Then
                j = g_TraceCollection(i).SourcePos
            Else
                j = g_TraceCollection(i).Pos
            End If
            ' The same strict ±98 band as MovePlotByStep, so both paths agree on which traces get
            ' edge markers.
            If j < 98 And j > -98 Then
                Me.waveDSO.YAxes(0).CustomDivisions(i).Value = j
                Me.waveDSO.YAxes(0).CustomDivisions(i).LabelForeColor() = Me.waveDSO.Plots(i - 1).LineColor
                Me.waveDSO.YAxes(0).CustomDivisions(i).LabelVisible = True
            Else
                Me.waveDSO.YAxes(0).CustomDivisions(i).LabelVisible = False
                If j >= 98 Then
                    Me.waveDSO.YAxes(0).CustomDivisions(13).LabelForeColor() = Me.waveDSO.Plots(i - 1).LineColor
                    Me.waveDSO.YAxes(0).CustomDivisions(13).LabelVisible = True
                End If
                If j <= -98 Then
                    Me.waveDSO.YAxes(0).CustomDivisions(12).LabelForeColor() = Me.waveDSO.Plots(i - 1).LineColor
                    Me.waveDSO.YAxes(0).CustomDivisions(12).LabelVisible = True
                End If
            End If
        Next

        ' Makes the Y axis visible after its labels have been set.
        If Not Me.waveDSO.YAxes(0).Visible Then
            Me.waveDSO.YAxes(0).Visible = True
        End If

    End Sub


#Region "Show moving items to show currently moving together"

    ''' <summary>
    ''' Toggles one trace in the move-together menu. The selected trace's item is ignored, so it
    ''' stays checked. With more than one item checked, the trackbar turns blue to show that a group
    ''' is moving.
    ''' </summary>
    Private Sub CMMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cm As MenuItem
        cm = CType(sender, MenuItem)
        ' sender is read late-bound through its index property.
        If sender.index = g_iSelectPlot Then Exit Sub

        sender.Checked = Not sender.Checked

        Dim iChecked As Integer = 0
        For i As Integer = 0 To cm.Parent.MenuItems.Count - 1
            If cm.Parent.MenuItems(i).Checked Then
                iChecked = iChecked + 1
            End If
        Next
        If iChecked > 1 Then
            Me.trackPlot.BackColor = Color.Blue
        Else
            Me.trackPlot.BackColor = Color.White
        End If

    End Sub


    ''' <summary>
    ''' On a right-button release, builds or reuses the move-together menu and opens it at the mouse
    ''' point relative to sender.
    ''' </summary>
    Private Sub ShowMoveTogether(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer
        Dim pt As Point
        If e.Button = MouseButtons.Right Then
            ' The menu is rebuilt only when it is empty or has fewer items than there are traces.
            ' A rebuild drops all earlier check marks.
            If g_TraceCollection.Count > cmCH.MenuItems.Count Or cmCH.MenuItems.Count = 0 Then
                If cmCH.MenuItems.Count <> 0 Then cmCH.MenuItems.Clear()
                ' One item is added for each visible trace check box, from 1 to 10 in order.
                If cb1.Visible = True Then
                    cmCH.MenuItems.Add("Trace 1", AddressOf CMMenuItem_Click)
                End If

                If cb2.Visible = True Then
                    cmCH.MenuItems.Add("Trace 2", AddressOf CMMenuItem_Click)
                End If
                If cb3.Visible = True Then
                    cmCH.MenuItems.Add("Trace 3", AddressOf CMMenuItem_Click)
                End If
                If cb4.Visible = True Then
                    cmCH.MenuItems.Add("Trace 4", AddressOf CMMenuItem_Click)
                End If
                If cb5.Visible = True Then
                    cmCH.MenuItems.Add("Trace 5", AddressOf CMMenuItem_Click)
                End If
                If cb6.Visible = True Then
                    cmCH.MenuItems.Add("Trace 6", AddressOf CMMenuItem_Click)
                End If
                If cb7.Visible = True Then
                    cmCH.MenuItems.Add("Trace 7", AddressOf CMMenuItem_Click)
                End If
                If cb8.Visible = True Then
                    cmCH.MenuItems.Add("Trace 8", AddressOf CMMenuItem_Click)

                End If
                If cb9.Visible = True Then
                    cmCH.MenuItems.Add("Trace 9", AddressOf CMMenuItem_Click)
                End If
                If cb10.Visible = True Then
                    cmCH.MenuItems.Add("Trace 10", AddressOf CMMenuItem_Click)
                End If
            End If
            pt.X = e.X
            pt.Y = e.Y

            ' The selected trace is always checked before the menu opens. This needs the menu to
            ' have an item at the selected index.
            cmCH.MenuItems(g_iSelectPlot).Checked = True
            For i = 1 To cmCH.MenuItems.Count
            Next
            cmCH.Show(sender, pt)

        End If

    End Sub

    ''' <summary>
    ''' A right-button release over the trackbar opens the menu. Other buttons do nothing here.
    ''' </summary>
    Private Sub trackPlot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trackPlot.MouseUp
        ShowMoveTogether(trackPlot, e)
    End Sub
#End Region

End Class
