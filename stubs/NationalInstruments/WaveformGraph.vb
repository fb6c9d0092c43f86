' Stand-in for the National Instruments Measurement Studio graph controls, written for this
' project from the program's calls (not from the maker's code). This file holds the graph
' control: it draws its visible plots as lines scaled by their axes, the grid lines, custom
' divisions, visible axes, annotations and cursors, and lets the mouse zoom, pan or drag a
' cursor as InteractionMode and InteractionModeDefault allow.
'
' Threads: plots, axes and cursors may be changed from worker threads. Data is stored under
' SyncRoot, drawing reads it under SyncRoot, and a change only asks for a redraw: on the UI
' thread by Invalidate, from another thread by BeginInvoke (only once the handle exists). Nothing
' here calls Invoke or otherwise waits for the UI thread.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports NationalInstruments.UI

Namespace NationalInstruments.UI.WindowsForms

    Public Class WaveformGraph
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly SyncRoot As New Object()

        Private Shared ReadOnly Palette As Color() = {
            Color.Red, Color.Lime, Color.Yellow, Color.Cyan, Color.Magenta, Color.Orange, Color.DeepSkyBlue, Color.White,
            Color.HotPink, Color.SpringGreen, Color.Gold, Color.MediumPurple, Color.Tomato, Color.Aquamarine, Color.Khaki, Color.LightSkyBlue}

        Private _initializing As Boolean
        Private _redrawPending As Integer
        Private _useColorGenerator As Boolean
        Private _plotArea As Rectangle

        ' Mouse drag state (UI thread only).
        Private Enum DragKind
            None
            Zoom
            Pan
            Cursor
        End Enum
        Private _drag As DragKind = DragKind.None
        Private _dragStart As Point
        Private _dragNow As Point
        Private _dragCursor As XYCursor
        Private _panRanges As Dictionary(Of Axis, Range)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Plots = New ElementCollection(Of WaveformPlot)(Sub(p) p.Graph = Me, AddressOf RequestRedraw)
            XAxes = New ElementCollection(Of XAxis)(Sub(a) a.Graph = Me, AddressOf RequestRedraw)
            YAxes = New ElementCollection(Of YAxis)(Sub(a) a.Graph = Me, AddressOf RequestRedraw)
            Cursors = New ElementCollection(Of XYCursor)(Sub(c) c.Graph = Me, AddressOf RequestRedraw)
            Annotations = New ElementCollection(Of XYAnnotation)(Sub(a) a.Graph = Me, AddressOf RequestRedraw)
        End Sub

        Public ReadOnly Property Plots As ElementCollection(Of WaveformPlot)
        Public ReadOnly Property XAxes As ElementCollection(Of XAxis)
        Public ReadOnly Property YAxes As ElementCollection(Of YAxis)
        Public ReadOnly Property Cursors As ElementCollection(Of XYCursor)
        Public ReadOnly Property Annotations As ElementCollection(Of XYAnnotation)

        ''' <summary>What the mouse may do. A drag does only what is both allowed here and chosen by InteractionModeDefault.</summary>
        Public Property InteractionMode As GraphInteractionModes =
            GraphInteractionModes.ZoomX Or GraphInteractionModes.ZoomY Or GraphInteractionModes.ZoomAroundPoint Or
            GraphInteractionModes.PanX Or GraphInteractionModes.PanY Or GraphInteractionModes.DragCursor

        ''' <summary>What a left-button drag does: drag a cursor, zoom to the dragged rectangle, or pan.</summary>
        Public Property InteractionModeDefault As GraphDefaultInteractionMode = GraphDefaultInteractionMode.DragCursor

        ' Held only: every change is drawn at the next paint anyway.
        Public Property ImmediateUpdates As Boolean

        ''' <summary>Gives each plot whose LineColorPrecedence is not UserDefinedColor its own colour.</summary>
        Public Property UseColorGenerator As Boolean
            Get
                Return _useColorGenerator
            End Get
            Set(ByVal value As Boolean)
                _useColorGenerator = value
                RequestRedraw()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            RequestRedraw()
        End Sub

        ''' <summary>Asks for a redraw without waiting; callable from any thread.</summary>
        Friend Sub RequestRedraw()
            If _initializing OrElse IsDisposed OrElse Not IsHandleCreated Then Return
            If Not InvokeRequired Then
                Invalidate()
            ElseIf Interlocked.Exchange(_redrawPending, 1) = 0 Then
                Try
                    BeginInvoke(New MethodInvoker(AddressOf PendingRedraw))
                Catch ex As InvalidOperationException
                    ' The handle went away meanwhile (ObjectDisposedException is one of these).
                    _redrawPending = 0
                End Try
            End If
        End Sub

        Private Sub PendingRedraw()
            _redrawPending = 0
            Invalidate()
        End Sub

        ''' <summary>On the UI thread redraws at once; from another thread only asks for a redraw.</summary>
        Public Overrides Sub Refresh()
            If InvokeRequired Then
                RequestRedraw()
            Else
                MyBase.Refresh()
            End If
        End Sub

        ''' <summary>An image of the graph as it is drawn now; works while the graph is not shown.</summary>
        Public Function ToImage() As Image
            Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                Dim back As Color = BackColor
                Dim p As Control = Parent
                Do While back.A < 255 AndAlso p IsNot Nothing
                    back = p.BackColor
                    p = p.Parent
                Loop
                g.Clear(back)
                Render(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        Friend Function GeneratedColor(ByVal plot As WaveformPlot) As Color
            Dim i As Integer = Math.Max(0, Plots.IndexOf(plot))
            Return Palette(i Mod Palette.Length)
        End Function

        ''' <summary>After new data on plot: fits its AutoScaleExact axes to the data of the visible plots on them. Called under SyncRoot.</summary>
        Friend Sub AutoScale(ByVal plot As WaveformPlot)
            ' Only AutoScaleExact axes are refitted here; the library's other automatic modes,
            ' such as AutoScaleLoose and StripChart, also move an axis range as data arrives, but
            ' this stub leaves such axes where they are.
            Dim xa As XAxis = plot.XAxis
            If xa IsNot Nothing AndAlso xa.Mode = AxisMode.AutoScaleExact AndAlso plot.CanScaleXAxis Then
                Dim lo As Double = Double.PositiveInfinity, hi As Double = Double.NegativeInfinity
                For Each p As WaveformPlot In Plots
                    If p.XAxis Is xa AndAlso p.CanScaleXAxis AndAlso p.Data.Length > 0 AndAlso (p Is plot OrElse p.Visible) Then
                        Dim a As Double = p.Start, b As Double = p.Start + (p.Data.Length - 1) * p.Increment
                        lo = Math.Min(lo, Math.Min(a, b))
                        hi = Math.Max(hi, Math.Max(a, b))
                    End If
                Next
                If lo <= hi Then xa.Range = ExactRange(lo, hi)
            End If
            Dim ya As YAxis = plot.YAxis
            If ya IsNot Nothing AndAlso ya.Mode = AxisMode.AutoScaleExact AndAlso plot.CanScaleYAxis Then
                Dim lo As Double = Double.PositiveInfinity, hi As Double = Double.NegativeInfinity
                For Each p As WaveformPlot In Plots
                    If p.YAxis Is ya AndAlso p.CanScaleYAxis AndAlso Not Double.IsNaN(p.DataMin) AndAlso (p Is plot OrElse p.Visible) Then
                        lo = Math.Min(lo, p.DataMin)
                        hi = Math.Max(hi, p.DataMax)
                    End If
                Next
                If lo <= hi Then ya.Range = ExactRange(lo, hi)
            End If
        End Sub

        Private Shared Function ExactRange(ByVal lo As Double, ByVal hi As Double) As Range
            If lo < hi Then Return New Range(lo, hi)
            Dim d As Double = If(lo = 0, 1, Math.Abs(lo) * 0.1)
            Return New Range(lo - d, hi + d)
        End Function

#Region "Drawing"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        Private Function LabelColor(ByVal c As Color) As Color
            Return If(c.IsEmpty, ForeColor, c)
        End Function

        Private Shared Function ToPixel(ByVal v As Double, ByVal r As Range, ByVal lowPixel As Single, ByVal length As Single, ByVal upward As Boolean) As Single
            Dim span As Double = r.Span
            If span <= 0 Then span = 1
            Dim f As Double = (v - r.Minimum) / span * length
            If f > 1000000.0 Then f = 1000000.0
            If f < -1000000.0 Then f = -1000000.0
            Return CSng(If(upward, lowPixel - f, lowPixel + f))
        End Function

        Private Function PixelX(ByVal v As Double, ByVal a As Axis, ByVal area As Rectangle) As Single
            Return ToPixel(v, a.Range, area.Left, area.Width, False)
        End Function

        Private Function PixelY(ByVal v As Double, ByVal a As Axis, ByVal area As Rectangle) As Single
            Return ToPixel(v, a.Range, area.Bottom, area.Height, True)
        End Function

        Private Shared Function InRange(ByVal v As Double, ByVal a As Axis) As Boolean
            Dim r As Range = a.Range
            Return v >= r.Minimum AndAlso v <= r.Maximum
        End Function

        Private Shared Function MakePen(ByVal c As Color, ByVal width As Single, ByVal style As LineStyle) As Pen
            Dim pen As New Pen(c, Math.Max(1.0F, width))
            If style = LineStyle.Dash Then pen.DashStyle = DashStyle.Dash
            If style = LineStyle.Dot Then pen.DashStyle = DashStyle.Dot
            Return pen
        End Function

        ''' <summary>A label beside a visible axis; Gap is the room left for its tick.</summary>
        Private Class AxisLabel
            Public Value As Double
            Public Text As String
            Public Font As Font
            Public Fore As Color
            Public Back As Color
            Public Gap As Single
        End Class

        ''' <summary>The labels one visible axis shows: its major division values and its custom divisions.</summary>
        Private Function AxisLabels(ByVal a As Axis, ByVal pixels As Integer) As List(Of AxisLabel)
            Dim result As New List(Of AxisLabel)
            Dim md As AxisDivisions = a.MajorDivisions
            If md.LabelVisible Then
                Dim gap As Single = If(md.TickVisible, Math.Min(md.TickLength, 8), 0) + 2
                For Each v As Double In a.DivisionValues(True, pixels)
                    ' Major division labels are always formatted as "G5" in this stub, whereas the
                    ' library formats them by the axis divisions' label format.
                    result.Add(New AxisLabel With {.Value = v, .Text = v.ToString("G5"), .Font = Font,
                                                   .Fore = LabelColor(md.LabelForeColor), .Back = md.LabelBackColor, .Gap = gap})
                Next
            End If
            For Each d As AxisCustomDivision In a.CustomDivisions
                If d.LabelVisible AndAlso InRange(d.Value, a) Then
                    result.Add(New AxisLabel With {.Value = d.Value, .Text = d.LabelText(), .Font = If(d.LabelFont, Font),
                                                   .Fore = LabelColor(d.LabelForeColor), .Back = d.LabelBackColor,
                                                   .Gap = If(d.TickVisible, Math.Min(d.TickLength, 8), 0) + 2})
                End If
            Next
            Return result
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle)
            SyncLock SyncRoot
                Dim fontHeight As Integer = CInt(Math.Ceiling(Font.GetHeight(g)))

                ' Layout: each visible Y axis takes a strip left of the plot area (the first nearest
                ' to it), each visible X axis a strip below it.
                Dim yWidths As New Dictionary(Of YAxis, Integer)
                ' Every visible Y axis is laid out to the left of the plot area and every visible
                ' X axis below it, whatever side the library would let an axis take.
                Dim xHeights As New Dictionary(Of XAxis, Integer)
                Dim left As Integer = bounds.Left + 4, top As Integer = bounds.Top + 6
                Dim right As Integer = bounds.Right - 8, bottom As Integer = bounds.Bottom - 4
                For Each a As YAxis In YAxes
                    If a.Visible Then
                        Dim w As Single = 0
                        For Each l As AxisLabel In AxisLabels(a, bounds.Height)
                            w = Math.Max(w, g.MeasureString(l.Text, l.Font).Width + l.Gap)
                        Next
                        If a.Caption.Length > 0 Then
                            w = Math.Max(w, g.MeasureString(a.Caption, Font).Width)
                            top = Math.Max(top, bounds.Top + fontHeight + 6)
                        End If
                        yWidths(a) = CInt(w) + 6
                        left += yWidths(a)
                    End If
                Next
                ' X labels are centred on their value, so half the widest keeps the end ones inside.
                Dim halfLabel As Integer = 0
                For Each a As XAxis In XAxes
                    If a.Visible Then
                        Dim labels As List(Of AxisLabel) = AxisLabels(a, bounds.Width)
                        For Each l As AxisLabel In labels
                            halfLabel = Math.Max(halfLabel, CInt(g.MeasureString(l.Text, l.Font).Width / 2))
                        Next
                        xHeights(a) = If(labels.Count > 0, fontHeight + 8, 6)
                        bottom -= xHeights(a)
                    End If
                Next
                left = Math.Max(left, bounds.Left + halfLabel)
                right = Math.Min(right, bounds.Right - halfLabel)
                Dim area As New Rectangle(left, top, Math.Max(1, right - left), Math.Max(1, bottom - top))
                _plotArea = area

                ' The plot area is always filled black here, unlike the library, where the graph's
                ' plot area colour sets this.
                Using back As New SolidBrush(Color.Black)
                    g.FillRectangle(back, area)
                End Using
                Dim oldClip As Region = g.Clip
                g.SetClip(area)

                ' Grid lines show whether or not their axis is visible.
                For Each a As XAxis In XAxes
                    DrawGrid(g, a, area, True)
                Next
                For Each a As YAxis In YAxes
                    DrawGrid(g, a, area, False)
                Next

                For Each a As YAxis In YAxes
                    If a.BaseLineVisible AndAlso InRange(0, a) AndAlso IsUsed(a) Then
                        Using pen As New Pen(a.BaseLineColor)
                            Dim y As Single = PixelY(0, a, area)
                            g.DrawLine(pen, area.Left, y, area.Right, y)
                        End Using
                    End If
                Next

                For Each p As WaveformPlot In Plots
                    If p.Visible AndAlso p.XAxis IsNot Nothing AndAlso p.YAxis IsNot Nothing Then DrawPlot(g, p, area)
                Next

                For Each an As XYAnnotation In Annotations
                    ' Only point annotations are drawn in this stub; any other XYAnnotation type
                    ' in the collection is skipped, while the library also draws its range
                    ' annotations.
                    Dim pa As XYPointAnnotation = TryCast(an, XYPointAnnotation)
                    If pa IsNot Nothing AndAlso pa.Visible AndAlso pa.XAxis IsNot Nothing AndAlso pa.YAxis IsNot Nothing Then DrawAnnotation(g, pa, area)
                Next

                For Each c As XYCursor In Cursors
                    If c.Visible Then DrawCursor(g, c, area)
                Next

                If _drag = DragKind.Zoom Then
                    Using pen As New Pen(Color.White)
                        pen.DashStyle = DashStyle.Dash
                        Dim r As Rectangle = DragRectangle()
                        g.DrawRectangle(pen, r)
                    End Using
                End If

                g.Clip = oldClip
                Using pen As New Pen(Color.Gray)
                    g.DrawRectangle(pen, area.Left, area.Top, area.Width - 1, area.Height - 1)
                End Using

                ' The strips of the axes laid out above, though a worker thread may have hidden or shown one since.
                Dim stripRight As Integer = area.Left
                For Each a As YAxis In YAxes
                    If yWidths.ContainsKey(a) Then
                        DrawYStrip(g, a, area, stripRight, yWidths(a), fontHeight)
                        stripRight -= yWidths(a)
                    End If
                Next
                Dim stripTop As Integer = area.Bottom
                For Each a As XAxis In XAxes
                    If xHeights.ContainsKey(a) Then
                        DrawXStrip(g, a, area, stripTop)
                        stripTop += xHeights(a)
                    End If
                Next
            End SyncLock
        End Sub

        Private Function IsUsed(ByVal a As YAxis) As Boolean
            For Each p As WaveformPlot In Plots
                If p.Visible AndAlso p.YAxis Is a Then Return True
            Next
            Return False
        End Function

        Private Sub DrawGrid(ByVal g As Graphics, ByVal a As Axis, ByVal area As Rectangle, ByVal isX As Boolean)
            Dim md As AxisDivisions = a.MajorDivisions
            ' Only the major divisions give grid lines here, since MinorDivisions.GridVisible is
            ' never read, whereas the library also draws minor grid lines when that is set.
            If md.GridVisible Then
                Using pen As Pen = MakePen(md.GridColor, 1, md.GridLineStyle)
                    For Each v As Double In a.DivisionValues(True, If(isX, area.Width, area.Height))
                        GridLine(g, pen, a, v, area, isX)
                    Next
                End Using
            End If
            For Each d As AxisCustomDivision In a.CustomDivisions
                If d.GridVisible AndAlso InRange(d.Value, a) Then
                    Using pen As Pen = MakePen(d.GridColor, 1, d.GridLineStyle)
                        GridLine(g, pen, a, d.Value, area, isX)
                    End Using
                End If
            Next
        End Sub

        Private Sub GridLine(ByVal g As Graphics, ByVal pen As Pen, ByVal a As Axis, ByVal v As Double, ByVal area As Rectangle, ByVal isX As Boolean)
            If isX Then
                Dim x As Single = PixelX(v, a, area)
                g.DrawLine(pen, x, area.Top, x, area.Bottom)
            Else
                Dim y As Single = PixelY(v, a, area)
                g.DrawLine(pen, area.Left, y, area.Right, y)
            End If
        End Sub

        ''' <summary>
        ''' Draws the samples inside the X range. With more samples than twice the pixels, each pixel
        ''' column is drawn as the smallest and largest value in it.
        ''' </summary>
        Private Sub DrawPlot(ByVal g As Graphics, ByVal p As WaveformPlot, ByVal area As Rectangle)
            Dim data As Double() = p.Data
            Dim n As Integer = data.Length
            If n = 0 Then Return
            Dim xa As XAxis = p.XAxis, ya As YAxis = p.YAxis
            Dim xr As Range = xa.Range
            Dim i0 As Integer = 0, i1 As Integer = n - 1
            If p.Increment <> 0 Then
                Dim a As Double = (xr.Minimum - p.Start) / p.Increment
                Dim b As Double = (xr.Maximum - p.Start) / p.Increment
                i0 = CInt(Math.Max(0, Math.Min(n - 1, Math.Floor(Math.Min(a, b)) - 1)))
                i1 = CInt(Math.Max(0, Math.Min(n - 1, Math.Ceiling(Math.Max(a, b)) + 1)))
                If Math.Max(a, b) < -1 OrElse Math.Min(a, b) > n Then Return
            End If
            Dim stepped As Boolean = p.LineStep = LineStep.LastLine
            Dim points As New List(Of PointF)
            ' The pen takes only the plot's LineColor at width 1 and solid, and no point markers
            ' are drawn, unlike the library, which also applies the plot's line width, line style
            ' and point style.
            Using pen As New Pen(p.LineColor)
                If i1 - i0 + 1 <= 2 * area.Width Then
                    Dim lastY As Single = 0
                    For i As Integer = i0 To i1
                        Dim v As Double = data(i)
                        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then
                            DrawPoints(g, pen, points)
                        Else
                            Dim x As Single = PixelX(p.Start + i * p.Increment, xa, area)
                            Dim y As Single = PixelY(v, ya, area)
                            If stepped AndAlso points.Count > 0 Then points.Add(New PointF(x, lastY))
                            points.Add(New PointF(x, y))
                            lastY = y
                        End If
                    Next
                Else
                    ' Pixel column of sample i is x0 + i * dx (the samples here lie inside the X range).
                    Dim scale As Double = area.Width / If(xr.Span > 0, xr.Span, 1)
                    Dim x0 As Double = area.Left + (p.Start - xr.Minimum) * scale, dx As Double = p.Increment * scale
                    Dim column As Integer = Integer.MinValue
                    Dim lo As Double, hi As Double, loFirst As Boolean, has As Boolean
                    For i As Integer = i0 To i1 + 1
                        Dim c As Integer = Integer.MaxValue
                        If i <= i1 Then c = CInt(Math.Floor(x0 + i * dx))
                        If c <> column Then
                            If has Then
                                Dim yl As Single = PixelY(lo, ya, area), yh As Single = PixelY(hi, ya, area)
                                points.Add(New PointF(column, If(loFirst, yl, yh)))
                                points.Add(New PointF(column, If(loFirst, yh, yl)))
                            ElseIf column <> Integer.MinValue Then
                                DrawPoints(g, pen, points)
                            End If
                            column = c
                            has = False
                        End If
                        If i > i1 Then Exit For
                        Dim v As Double = data(i)
                        If Not (Double.IsNaN(v) OrElse Double.IsInfinity(v)) Then
                            If Not has Then
                                lo = v : hi = v : has = True : loFirst = True
                            ElseIf v < lo Then
                                lo = v : loFirst = False
                            ElseIf v > hi Then
                                hi = v
                            End If
                        End If
                    Next
                End If
                DrawPoints(g, pen, points)
            End Using
        End Sub

        Private Shared Sub DrawPoints(ByVal g As Graphics, ByVal pen As Pen, ByVal points As List(Of PointF))
            If points.Count = 1 Then
                g.DrawRectangle(pen, points(0).X, points(0).Y, 1, 1)
            ElseIf points.Count > 1 Then
                g.DrawLines(pen, points.ToArray())
            End If
            points.Clear()
        End Sub

        Private Sub DrawAnnotation(ByVal g As Graphics, ByVal a As XYPointAnnotation, ByVal area As Rectangle)
            Dim x As Single = PixelX(a.XPosition, a.XAxis, area), y As Single = PixelY(a.YPosition, a.YAxis, area)
            Dim s As Size = a.ShapeSize
            ' The annotation is always drawn in white as an ellipse outline with a straight line
            ' to its caption, whatever shape and colours the library would let an annotation set.
            Using pen As New Pen(Color.White), brush As New SolidBrush(Color.White)
                g.DrawEllipse(pen, x - s.Width / 2.0F, y - s.Height / 2.0F, s.Width, s.Height)
                If a.Caption.Length > 0 Then
                    Dim cx As Single = x + a.CaptionAlignment.XOffset, cy As Single = y - a.CaptionAlignment.YOffset
                    Dim f As Font = If(a.CaptionFont, Font)
                    Dim sz As SizeF = g.MeasureString(a.Caption, f)
                    g.DrawLine(pen, x, y, cx, cy)
                    g.DrawString(a.Caption, f, brush, cx - sz.Width / 2, cy - sz.Height)
                End If
            End Using
        End Sub

        Private Sub DrawCursor(ByVal g As Graphics, ByVal c As XYCursor, ByVal area As Rectangle)
            Dim xa As Axis = CursorXAxis(c), ya As Axis = CursorYAxis(c)
            If xa Is Nothing OrElse ya Is Nothing OrElse Not InRange(c.XPosition, xa) Then Return
            Dim x As Single = PixelX(c.XPosition, xa, area)
            Using pen As New Pen(c.Color), brush As New SolidBrush(c.Color)
                ' The vertical line is drawn for every visible cursor in range, because no
                ' vertical crosshair setting is consulted here, unlike the library, where it can
                ' be turned off.
                g.DrawLine(pen, x, area.Top, x, area.Bottom)
                Dim yv As Double = c.YValue()
                If Not (Double.IsNaN(yv) OrElse Double.IsInfinity(yv)) Then
                    Dim y As Single = PixelY(yv, ya, area)
                    If c.HorizontalCrosshairMode <> CursorCrosshairMode.Disabled Then g.DrawLine(pen, area.Left, y, area.Right, y)
                    If c.PointStyle <> PointStyle.None AndAlso c.PointSize.Width > 0 AndAlso c.PointSize.Height > 0 Then
                        g.DrawRectangle(pen, x - c.PointSize.Width / 2.0F, y - c.PointSize.Height / 2.0F, c.PointSize.Width, c.PointSize.Height)
                    End If
                End If
                If c.LabelVisible Then
                    Dim text As String = c.LabelText()
                    Dim sz As SizeF = g.MeasureString(text, Font)
                    Dim lx As Single = If(x + 4 + sz.Width > area.Right, x - 4 - sz.Width, x + 4)
                    g.DrawString(text, Font, brush, lx, area.Top + 2)
                End If
            End Using
        End Sub

        Private Sub DrawYStrip(ByVal g As Graphics, ByVal a As YAxis, ByVal area As Rectangle, ByVal stripRight As Integer, ByVal width As Integer, ByVal fontHeight As Integer)
            For Each major As Boolean In {True, False}
                Dim dv As AxisDivisions = If(major, a.MajorDivisions, a.MinorDivisions)
                If dv.TickVisible Then
                    Using pen As New Pen(LabelColor(dv.TickColor))
                        For Each v As Double In a.DivisionValues(major, area.Height)
                            Dim y As Single = PixelY(v, a, area)
                            g.DrawLine(pen, stripRight - dv.TickLength, y, stripRight, y)
                        Next
                    End Using
                End If
            Next
            For Each d As AxisCustomDivision In a.CustomDivisions
                If d.TickVisible AndAlso InRange(d.Value, a) Then
                    Using pen As New Pen(LabelColor(d.TickColor), Math.Max(1.0F, d.LineWidth))
                        Dim y As Single = PixelY(d.Value, a, area)
                        g.DrawLine(pen, stripRight - d.TickLength, y, stripRight, y)
                    End Using
                End If
            Next
            For Each l As AxisLabel In AxisLabels(a, area.Height)
                Dim sz As SizeF = g.MeasureString(l.Text, l.Font)
                DrawLabel(g, l.Text, l.Font, l.Fore, l.Back, stripRight - l.Gap - sz.Width, PixelY(l.Value, a, area) - sz.Height / 2, sz)
            Next
            If a.Caption.Length > 0 Then
                Dim sz As SizeF = g.MeasureString(a.Caption, Font)
                DrawLabel(g, a.Caption, Font, LabelColor(a.CaptionForeColor), a.CaptionBackColor,
                          stripRight - width + (width - sz.Width) / 2, area.Top - fontHeight - 4, sz)
            End If
        End Sub

        Private Sub DrawXStrip(ByVal g As Graphics, ByVal a As XAxis, ByVal area As Rectangle, ByVal stripTop As Integer)
            Dim md As AxisDivisions = a.MajorDivisions
            ' Only major ticks are drawn under an X axis, though DrawYStrip draws minor ticks too;
            ' the library draws minor ticks on both kinds of axis when they are visible.
            If md.TickVisible Then
                Using pen As New Pen(LabelColor(md.TickColor))
                    For Each v As Double In a.DivisionValues(True, area.Width)
                        Dim x As Single = PixelX(v, a, area)
                        g.DrawLine(pen, x, stripTop, x, stripTop + Math.Min(md.TickLength, 6))
                    Next
                End Using
            End If
            For Each d As AxisCustomDivision In a.CustomDivisions
                If d.TickVisible AndAlso InRange(d.Value, a) Then
                    Using pen As New Pen(LabelColor(d.TickColor), Math.Max(1.0F, d.LineWidth))
                        Dim x As Single = PixelX(d.Value, a, area)
                        g.DrawLine(pen, x, stripTop, x, stripTop + Math.Min(d.TickLength, 6))
                    End Using
                End If
            Next
            For Each l As AxisLabel In AxisLabels(a, area.Width)
                Dim sz As SizeF = g.MeasureString(l.Text, l.Font)
                DrawLabel(g, l.Text, l.Font, l.Fore, l.Back, PixelX(l.Value, a, area) - sz.Width / 2, stripTop + l.Gap, sz)
            Next
        End Sub

        Private Shared Sub DrawLabel(ByVal g As Graphics, ByVal text As String, ByVal f As Font, ByVal fore As Color, ByVal back As Color, ByVal x As Single, ByVal y As Single, ByVal sz As SizeF)
            If back.A > 0 Then
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, x, y, sz.Width, sz.Height)
                End Using
            End If
            Using b As New SolidBrush(fore)
                g.DrawString(text, f, b, x, y)
            End Using
        End Sub

#End Region

#Region "Mouse"

        Private Function CursorXAxis(ByVal c As XYCursor) As Axis
            If c.Plot IsNot Nothing AndAlso c.Plot.XAxis IsNot Nothing Then Return c.Plot.XAxis
            If XAxes.Count > 0 Then Return XAxes(0)
            Return Nothing
        End Function

        Private Function CursorYAxis(ByVal c As XYCursor) As Axis
            If c.Plot IsNot Nothing AndAlso c.Plot.YAxis IsNot Nothing Then Return c.Plot.YAxis
            If YAxes.Count > 0 Then Return YAxes(0)
            Return Nothing
        End Function

        Private Function Allows(ByVal modes As GraphInteractionModes) As Boolean
            Return (InteractionMode And modes) <> 0
        End Function

        Private Function DragRectangle() As Rectangle
            Return Rectangle.FromLTRB(Math.Min(_dragStart.X, _dragNow.X), Math.Min(_dragStart.Y, _dragNow.Y),
                                      Math.Max(_dragStart.X, _dragNow.X), Math.Max(_dragStart.Y, _dragNow.Y))
        End Function

        Private Shared Function FromPixel(ByVal pixelOffset As Double, ByVal length As Integer, ByVal r As Range) As Double
            Return r.Minimum + pixelOffset / Math.Max(1, length) * r.Span
        End Function

        ''' <summary>
        ''' Left button in the plot area: next to a visible cursor (and DragCursor allowed) starts
        ''' dragging it; otherwise InteractionModeDefault chooses zoom or pan, if InteractionMode allows it.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse Not _plotArea.Contains(e.Location) Then Return
            _dragStart = e.Location
            _dragNow = e.Location
            _drag = DragKind.None
            If Allows(GraphInteractionModes.DragCursor) Then
                SyncLock SyncRoot
                    For Each c As XYCursor In Cursors
                        Dim xa As Axis = CursorXAxis(c)
                        If c.Visible AndAlso xa IsNot Nothing AndAlso InRange(c.XPosition, xa) AndAlso
                           Math.Abs(PixelX(c.XPosition, xa, _plotArea) - e.X) <= 4 Then
                            _drag = DragKind.Cursor
                            _dragCursor = c
                            Return
                        End If
                    Next
                End SyncLock
            End If
            ' Only ZoomXY and PanXY start a zoom or pan drag here, and any other default mode
            ' starts none, whereas in the library modes such as ZoomX or PanX start their own
            ' drags.
            Select Case InteractionModeDefault
                Case GraphDefaultInteractionMode.ZoomXY
                    If Allows(GraphInteractionModes.ZoomX Or GraphInteractionModes.ZoomY Or GraphInteractionModes.ZoomAroundPoint) Then _drag = DragKind.Zoom
                Case GraphDefaultInteractionMode.PanXY
                    If Allows(GraphInteractionModes.PanX Or GraphInteractionModes.PanY) Then
                        _drag = DragKind.Pan
                        _panRanges = New Dictionary(Of Axis, Range)
                        For Each a As Axis In XAxes
                            _panRanges(a) = a.Range
                        Next
                        For Each a As Axis In YAxes
                            _panRanges(a) = a.Range
                        Next
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _drag = DragKind.None Then Return
            _dragNow = New Point(Math.Max(_plotArea.Left, Math.Min(_plotArea.Right, e.X)),
                                 Math.Max(_plotArea.Top, Math.Min(_plotArea.Bottom, e.Y)))
            Select Case _drag
                Case DragKind.Cursor
                    Dim xa As Axis = CursorXAxis(_dragCursor)
                    _dragCursor.XPosition = FromPixel(_dragNow.X - _plotArea.Left, _plotArea.Width, xa.Range)
                Case DragKind.Pan
                    ' Dragging right or up moves the data with the mouse, so the ranges shift the other way.
                    Dim dx As Double = e.X - _dragStart.X, dy As Double = e.Y - _dragStart.Y
                    If Allows(GraphInteractionModes.PanX) Then
                        For Each a As Axis In XAxes
                            Dim r As Range = _panRanges(a), d As Double = dx / Math.Max(1, _plotArea.Width) * r.Span
                            a.Range = New Range(r.Minimum - d, r.Maximum - d)
                        Next
                    End If
                    If Allows(GraphInteractionModes.PanY) Then
                        For Each a As Axis In YAxes
                            Dim r As Range = _panRanges(a), d As Double = dy / Math.Max(1, _plotArea.Height) * r.Span
                            a.Range = New Range(r.Minimum + d, r.Maximum + d)
                        Next
                    End If
                Case DragKind.Zoom
                    Invalidate()
            End Select
        End Sub

        ''' <summary>
        ''' Ends a zoom drag: the X axes take the dragged width (ZoomX), the Y axes its height (ZoomY).
        ''' A click without a drag zooms in twice around the point (ZoomAroundPoint); with Shift, out.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _drag = DragKind.Zoom Then
                Dim r As Rectangle = DragRectangle()
                Dim zoomX As Boolean = r.Width >= 4 AndAlso Allows(GraphInteractionModes.ZoomX)
                Dim zoomY As Boolean = r.Height >= 4 AndAlso Allows(GraphInteractionModes.ZoomY)
                If zoomX OrElse zoomY Then
                    If zoomX Then
                        For Each a As Axis In XAxes
                            Dim old As Range = a.Range
                            a.Range = New Range(FromPixel(r.Left - _plotArea.Left, _plotArea.Width, old),
                                                FromPixel(r.Right - _plotArea.Left, _plotArea.Width, old))
                        Next
                    End If
                    If zoomY Then
                        For Each a As Axis In YAxes
                            Dim old As Range = a.Range
                            a.Range = New Range(FromPixel(_plotArea.Bottom - r.Bottom, _plotArea.Height, old),
                                                FromPixel(_plotArea.Bottom - r.Top, _plotArea.Height, old))
                        Next
                    End If
                ElseIf r.Width < 4 AndAlso r.Height < 4 AndAlso Allows(GraphInteractionModes.ZoomAroundPoint) Then
                    Dim f As Double = If((ModifierKeys And Keys.Shift) = Keys.Shift, 2, 0.5)
                    For Each a As Axis In XAxes
                        ZoomAround(a, FromPixel(_dragStart.X - _plotArea.Left, _plotArea.Width, a.Range), f)
                    Next
                    For Each a As Axis In YAxes
                        ZoomAround(a, FromPixel(_plotArea.Bottom - _dragStart.Y, _plotArea.Height, a.Range), f)
                    Next
                End If
            End If
            _drag = DragKind.None
            _dragCursor = Nothing
            _panRanges = Nothing
            Invalidate()
        End Sub

        Private Shared Sub ZoomAround(ByVal a As Axis, ByVal center As Double, ByVal factor As Double)
            Dim r As Range = a.Range
            a.Range = New Range(center - (center - r.Minimum) * factor, center + (r.Maximum - center) * factor)
        End Sub

#End Region

    End Class

End Namespace
