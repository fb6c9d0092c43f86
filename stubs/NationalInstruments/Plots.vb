' Stand-in for the National Instruments Measurement Studio graph controls, written for this
' project from the program's calls (not from the maker's code). This file holds the plot, the
' cursor and the point annotation. PlotY may be called from worker threads: the data is copied
' and stored under the graph's lock, and the graph is only asked to redraw (it never waits for
' the UI thread).
Imports NationalInstruments.UI.WindowsForms

Namespace NationalInstruments.UI

    ''' <summary>
    ''' A waveform: Y values at X = start + i * increment, drawn as a line on its X and Y axes.
    ''' </summary>
    Public Class WaveformPlot
        Friend Graph As WaveformGraph
        Private _visible As Boolean = True
        Private _lineColor As Color = Color.Red
        Private _lineColorPrecedence As ColorPrecedence = ColorPrecedence.ColorGenerator
        Private _lineStep As LineStep = LineStep.None
        Private _xAxis As XAxis
        Private _yAxis As YAxis

        ' The plotted data. Read and replaced only under SyncRoot.
        Friend Data As Double() = New Double() {}
        Friend Start As Double
        Friend Increment As Double = 1
        Friend DataMin As Double = Double.NaN
        Friend DataMax As Double = Double.NaN

        ' When False, PlotY on this plot leaves an AutoScaleExact axis alone.
        Public Property CanScaleXAxis As Boolean = True
        Public Property CanScaleYAxis As Boolean = True

        ' Held only. Non-finite values (NaN, infinity) always break the line.
        Public Property ProcessSpecialValues As Boolean
        Public Property PointColor As Color

        Public Property Tag As Object

        Friend ReadOnly Property SyncRoot As Object
            Get
                Dim g As WaveformGraph = Graph
                If g IsNot Nothing Then Return g.SyncRoot
                Return Me
            End Get
        End Property

        Private Sub Changed()
            Dim g As WaveformGraph = Graph
            If g IsNot Nothing Then g.RequestRedraw()
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' The colour the plot is drawn with. When the graph's UseColorGenerator is on and
        ''' LineColorPrecedence is not UserDefinedColor, this is the colour the graph gives the plot.
        ''' </summary>
        Public Property LineColor As Color
            Get
                Dim g As WaveformGraph = Graph
                If g IsNot Nothing AndAlso g.UseColorGenerator AndAlso _lineColorPrecedence <> ColorPrecedence.UserDefinedColor Then
                    Return g.GeneratedColor(Me)
                End If
                Return _lineColor
            End Get
            Set(ByVal value As Color)
                _lineColor = value
                Changed()
            End Set
        End Property

        Public Property LineColorPrecedence As ColorPrecedence
            Get
                Return _lineColorPrecedence
            End Get
            Set(ByVal value As ColorPrecedence)
                _lineColorPrecedence = value
                Changed()
            End Set
        End Property

        Public Property LineStep As LineStep
            Get
                Return _lineStep
            End Get
            Set(ByVal value As LineStep)
                _lineStep = value
                Changed()
            End Set
        End Property

        ''' <summary>The plot's X axis; the graph's first X axis when none was set.</summary>
        Public Property XAxis As XAxis
            Get
                Dim g As WaveformGraph = Graph
                If _xAxis Is Nothing AndAlso g IsNot Nothing AndAlso g.XAxes.Count > 0 Then Return g.XAxes(0)
                Return _xAxis
            End Get
            Set(ByVal value As XAxis)
                _xAxis = value
                Changed()
            End Set
        End Property

        ''' <summary>The plot's Y axis; the graph's first Y axis when none was set.</summary>
        Public Property YAxis As YAxis
            Get
                Dim g As WaveformGraph = Graph
                If _yAxis Is Nothing AndAlso g IsNot Nothing AndAlso g.YAxes.Count > 0 Then Return g.YAxes(0)
                Return _yAxis
            End Get
            Set(ByVal value As YAxis)
                _yAxis = value
                Changed()
            End Set
        End Property

        ''' <summary>Replaces the data: yData(i) at X = i.</summary>
        Public Sub PlotY(ByVal yData As Double())
            PlotY(yData, 0, yData.Length, 0, 1)
        End Sub

        ''' <summary>Replaces the data: yData(i) at X = start + i * increment.</summary>
        Public Sub PlotY(ByVal yData As Double(), ByVal start As Double, ByVal increment As Double)
            PlotY(yData, 0, yData.Length, start, increment)
        End Sub

        ''' <summary>Replaces the data with length values of yData from startIndex, at X = start + i * increment.</summary>
        Public Sub PlotY(ByVal yData As Double(), ByVal startIndex As Integer, ByVal length As Integer, ByVal start As Double, ByVal increment As Double)
            If yData Is Nothing Then Throw New ArgumentNullException("yData")
            Dim copy(length - 1) As Double
            Array.Copy(yData, startIndex, copy, 0, length)
            Dim lo As Double = Double.PositiveInfinity
            Dim hi As Double = Double.NegativeInfinity
            For Each v As Double In copy
                If Not (Double.IsNaN(v) OrElse Double.IsInfinity(v)) Then
                    If v < lo Then lo = v
                    If v > hi Then hi = v
                End If
            Next
            SyncLock SyncRoot
                Data = copy
                Me.Start = start
                Me.Increment = increment
                DataMin = If(lo <= hi, lo, Double.NaN)
                DataMax = If(lo <= hi, hi, Double.NaN)
                Dim g As WaveformGraph = Graph
                If g IsNot Nothing Then g.AutoScale(Me)
            End SyncLock
            Changed()
        End Sub

        ''' <summary>A copy of the Y values last plotted.</summary>
        Public Function GetYData() As Double()
            SyncLock SyncRoot
                Return CType(Data.Clone(), Double())
            End SyncLock
        End Function

        ''' <summary>Index of the sample nearest to x, or -1 when there is no data.</summary>
        Friend Function NearestIndex(ByVal x As Double) As Integer
            Dim n As Integer = Data.Length
            If n = 0 Then Return -1
            If Increment = 0 Then Return 0
            Dim i As Double = Math.Round((x - Start) / Increment)
            If Double.IsNaN(i) OrElse i < 0 Then Return 0
            If i > n - 1 Then Return n - 1
            Return CInt(i)
        End Function
    End Class

    ''' <summary>
    ''' A cursor on a plot: a vertical line at XPosition, and the plot's value there (Y). It can be
    ''' dragged with the mouse when the graph allows DragCursor.
    ''' </summary>
    Public Class XYCursor
        Implements System.ComponentModel.ISupportInitialize

        Friend Graph As WaveformGraph
        Private _plot As WaveformPlot
        Private _xPosition As Double
        Private _visible As Boolean = True
        Private _color As Color = Color.Red
        Private _labelVisible As Boolean
        Private _labelXFormat As FormatString
        Private _labelYFormat As FormatString
        Private _labelDisplay As XYCursorLabelDisplay = XYCursorLabelDisplay.Horizontal
        Private _horizontalCrosshairMode As CursorCrosshairMode = CursorCrosshairMode.Full
        Private _pointStyle As PointStyle = PointStyle.Square
        Private _pointSize As New Size(7, 7)
        Private _snapMode As CursorSnapMode = CursorSnapMode.Floating

        ' Held only: the vertical line always spans the plot area.
        Public Property VerticalCrosshairLength As Single

        Private Sub Changed()
            Dim g As WaveformGraph = Graph
            If g IsNot Nothing Then g.RequestRedraw()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Changed()
        End Sub

        Public Property Plot As WaveformPlot
            Get
                Return _plot
            End Get
            Set(ByVal value As WaveformPlot)
                _plot = value
                Changed()
            End Set
        End Property

        ''' <summary>X of the cursor. With SnapMode DataPoint it moves to the nearest sample of its plot.</summary>
        Public Property XPosition As Double
            Get
                Return _xPosition
            End Get
            Set(ByVal value As Double)
                Dim p As WaveformPlot = _plot
                If _snapMode = CursorSnapMode.DataPoint AndAlso p IsNot Nothing Then
                    SyncLock p.SyncRoot
                        Dim i As Integer = p.NearestIndex(value)
                        If i >= 0 Then value = p.Start + i * p.Increment
                    End SyncLock
                End If
                _xPosition = value
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                _color = value
                Changed()
            End Set
        End Property

        ''' <summary>Shows the cursor's X and Y beside its line.</summary>
        Public Property LabelVisible As Boolean
            Get
                Return _labelVisible
            End Get
            Set(ByVal value As Boolean)
                _labelVisible = value
                Changed()
            End Set
        End Property

        Public Property LabelXFormat As FormatString
            Get
                Return _labelXFormat
            End Get
            Set(ByVal value As FormatString)
                _labelXFormat = value
                Changed()
            End Set
        End Property

        Public Property LabelYFormat As FormatString
            Get
                Return _labelYFormat
            End Get
            Set(ByVal value As FormatString)
                _labelYFormat = value
                Changed()
            End Set
        End Property

        Public Property LabelDisplay As XYCursorLabelDisplay
            Get
                Return _labelDisplay
            End Get
            Set(ByVal value As XYCursorLabelDisplay)
                _labelDisplay = value
                Changed()
            End Set
        End Property

        ''' <summary>Full draws a horizontal line at the cursor's Y; Disabled draws none.</summary>
        Public Property HorizontalCrosshairMode As CursorCrosshairMode
            Get
                Return _horizontalCrosshairMode
            End Get
            Set(ByVal value As CursorCrosshairMode)
                _horizontalCrosshairMode = value
                Changed()
            End Set
        End Property

        ''' <summary>The mark drawn where the cursor meets its plot; None draws no mark.</summary>
        Public Property PointStyle As PointStyle
            Get
                Return _pointStyle
            End Get
            Set(ByVal value As PointStyle)
                _pointStyle = value
                Changed()
            End Set
        End Property

        Public Property PointSize As Size
            Get
                Return _pointSize
            End Get
            Set(ByVal value As Size)
                _pointSize = value
                Changed()
            End Set
        End Property

        Public Property SnapMode As CursorSnapMode
            Get
                Return _snapMode
            End Get
            Set(ByVal value As CursorSnapMode)
                _snapMode = value
                Changed()
            End Set
        End Property

        ''' <summary>The plot's value at the sample nearest to XPosition; NaN without data. Call under the lock.</summary>
        Friend Function YValue() As Double
            Dim p As WaveformPlot = _plot
            If p Is Nothing Then Return Double.NaN
            Dim i As Integer = p.NearestIndex(_xPosition)
            If i < 0 Then Return Double.NaN
            Return p.Data(i)
        End Function

        Friend Function LabelText() As String
            Dim y As Double = YValue()
            Dim xs As String = If(_labelXFormat IsNot Nothing, _labelXFormat.FormatValue(_xPosition), _xPosition.ToString("G5"))
            Dim ys As String = If(Double.IsNaN(y), "", If(_labelYFormat IsNot Nothing, _labelYFormat.FormatValue(y), y.ToString("G5")))
            If _labelDisplay = XYCursorLabelDisplay.Vertical Then Return xs & vbLf & ys
            Return xs & ", " & ys
        End Function
    End Class

    ''' <summary>An annotation of a graph, placed on an X and a Y axis.</summary>
    Public MustInherit Class XYAnnotation
        Friend Graph As WaveformGraph
        Private _caption As String = ""
        Private _captionAlignment As New AnnotationCaptionAlignment(BoundsAlignment.None, 0, 20)
        Private _captionFont As Font
        Private _visible As Boolean = True
        Private _xAxis As XAxis
        Private _yAxis As YAxis

        Protected Sub Changed()
            Dim g As WaveformGraph = Graph
            If g IsNot Nothing Then g.RequestRedraw()
        End Sub

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                Changed()
            End Set
        End Property

        Public Property CaptionAlignment As AnnotationCaptionAlignment
            Get
                Return _captionAlignment
            End Get
            Set(ByVal value As AnnotationCaptionAlignment)
                _captionAlignment = value
                Changed()
            End Set
        End Property

        Public Property CaptionFont As Font
            Get
                Return _captionFont
            End Get
            Set(ByVal value As Font)
                _captionFont = value
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        Public Property XAxis As XAxis
            Get
                Return _xAxis
            End Get
            Set(ByVal value As XAxis)
                _xAxis = value
                Changed()
            End Set
        End Property

        Public Property YAxis As YAxis
            Get
                Return _yAxis
            End Get
            Set(ByVal value As YAxis)
                _yAxis = value
                Changed()
            End Set
        End Property
    End Class

    ''' <summary>A point annotation: a small shape at (XPosition, YPosition) and a caption joined to it by a line.</summary>
    Public Class XYPointAnnotation
        Inherits XYAnnotation

        Private _xPosition As Double
        Private _yPosition As Double
        Private _shapeSize As New Size(5, 5)

        ' Held only: the shape is always an oval and the arrow a plain line.
        Public Property ArrowHeadStyle As ArrowStyle
        Public Property ArrowTailSize As Size
        Public Property ShapeStyle As ShapeStyle

        Public Property XPosition As Double
            Get
                Return _xPosition
            End Get
            Set(ByVal value As Double)
                _xPosition = value
                Changed()
            End Set
        End Property

        Public Property YPosition As Double
            Get
                Return _yPosition
            End Get
            Set(ByVal value As Double)
                _yPosition = value
                Changed()
            End Set
        End Property

        Public Property ShapeSize As Size
            Get
                Return _shapeSize
            End Get
            Set(ByVal value As Size)
                _shapeSize = value
                Changed()
            End Set
        End Property
    End Class

End Namespace
