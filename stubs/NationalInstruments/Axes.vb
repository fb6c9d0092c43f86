' Stand-in for the National Instruments Measurement Studio graph controls, written for this
' project from the program's calls (not from the maker's code). This file holds the axes and
' their divisions. Every property that changes the drawing asks the owning graph to redraw;
' the graph draws them (WaveformGraph.vb).
Imports NationalInstruments.UI.WindowsForms

Namespace NationalInstruments.UI

    ''' <summary>What X and Y axes share: range, mode, visibility and divisions.</summary>
    Public MustInherit Class Axis
        Friend Graph As WaveformGraph
        Private _range As New Range(0, 10)
        Private _visible As Boolean = True
        Private _autoSpacing As Boolean = True

        Protected Sub New()
            CustomDivisions = New ElementCollection(Of AxisCustomDivision)(Sub(d) d.Axis = Me, AddressOf Changed)
            MajorDivisions = New AxisDivisions(Me, True)
            MinorDivisions = New AxisDivisions(Me, False)
        End Sub

        Public ReadOnly Property CustomDivisions As ElementCollection(Of AxisCustomDivision)
        Public ReadOnly Property MajorDivisions As AxisDivisions
        Public ReadOnly Property MinorDivisions As AxisDivisions

        ''' <summary>AutoScaleExact: each PlotY on a plot of this axis fits the range to the data.</summary>
        Public Property Mode As AxisMode

        Public Property Range As Range
            Get
                Return _range
            End Get
            Set(ByVal value As Range)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                _range = value
                Changed()
            End Set
        End Property

        ''' <summary>A hidden axis draws no labels, ticks or caption; its grid lines still show.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        ''' <summary>When on, major divisions are spaced automatically and MajorDivisions.Interval is ignored.</summary>
        Public Property AutoSpacing As Boolean
            Get
                Return _autoSpacing
            End Get
            Set(ByVal value As Boolean)
                _autoSpacing = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            Dim g As WaveformGraph = Graph
            If g IsNot Nothing Then g.RequestRedraw()
        End Sub

        ''' <summary>The values of the major (or minor) divisions inside the range.</summary>
        Friend Function DivisionValues(ByVal major As Boolean, ByVal pixels As Integer) As List(Of Double)
            Dim result As New List(Of Double)
            Dim r As Range = _range
            Dim interval As Double
            If major Then
                interval = MajorDivisions.Interval
                If _autoSpacing OrElse interval <= 0 Then interval = NiceInterval(r.Span, Math.Max(2, pixels \ 60))
            Else
                interval = MinorDivisions.Interval
                If _autoSpacing OrElse interval <= 0 Then Return result
            End If
            If interval <= 0 OrElse Double.IsNaN(interval) OrElse Double.IsInfinity(interval) Then Return result
            If r.Span / interval > 500 Then Return result
            Dim k As Double = Math.Ceiling(r.Minimum / interval - 0.000000001)
            Do While k * interval <= r.Maximum + interval * 0.000000001
                result.Add(k * interval)
                k += 1
            Loop
            Return result
        End Function

        ''' <summary>1, 2 or 5 times a power of ten, giving about the wanted number of divisions.</summary>
        Private Shared Function NiceInterval(ByVal span As Double, ByVal wanted As Integer) As Double
            If span <= 0 OrElse Double.IsNaN(span) OrElse Double.IsInfinity(span) Then Return 0
            Dim raw As Double = span / wanted
            Dim p As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim f As Double = raw / p
            If f <= 1 Then
                Return p
            ElseIf f <= 2 Then
                Return 2 * p
            ElseIf f <= 5 Then
                Return 5 * p
            End If
            Return 10 * p
        End Function
    End Class

    Public Class XAxis
        Inherits Axis
    End Class

    ''' <summary>A Y axis; it also has a caption and a base line (the line at value 0).</summary>
    Public Class YAxis
        Inherits Axis

        Private _caption As String = ""
        Private _captionBackColor As Color = Color.Transparent
        Private _captionForeColor As Color = Color.Empty
        Private _baseLineColor As Color = Color.Gray
        Private _baseLineVisible As Boolean

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                Changed()
            End Set
        End Property

        Public Property CaptionBackColor As Color
            Get
                Return _captionBackColor
            End Get
            Set(ByVal value As Color)
                _captionBackColor = value
                Changed()
            End Set
        End Property

        Public Property CaptionForeColor As Color
            Get
                Return _captionForeColor
            End Get
            Set(ByVal value As Color)
                _captionForeColor = value
                Changed()
            End Set
        End Property

        Public Property BaseLineColor As Color
            Get
                Return _baseLineColor
            End Get
            Set(ByVal value As Color)
                _baseLineColor = value
                Changed()
            End Set
        End Property

        ''' <summary>Draws the line at value 0 while a visible plot uses this axis.</summary>
        Public Property BaseLineVisible As Boolean
            Get
                Return _baseLineVisible
            End Get
            Set(ByVal value As Boolean)
                _baseLineVisible = value
                Changed()
            End Set
        End Property

        ' Held only: the stand-in draws no origin line.
        Public Property OriginLineColor As Color
        Public Property OriginLineWidth As Single
    End Class

    ''' <summary>The major or minor divisions of an axis: spacing, grid lines, ticks and labels.</summary>
    Public Class AxisDivisions
        Private ReadOnly _axis As Axis
        Private _gridColor As Color = Color.DimGray
        Private _gridLineStyle As LineStyle = LineStyle.Solid
        Private _gridVisible As Boolean
        Private _interval As Double
        Private _labelVisible As Boolean
        Private _labelBackColor As Color = Color.Transparent
        Private _labelForeColor As Color = Color.Empty
        Private _tickColor As Color = Color.Empty
        Private _tickLength As Single
        Private _tickVisible As Boolean = True

        Friend Sub New(ByVal axis As Axis, ByVal major As Boolean)
            _axis = axis
            _labelVisible = major
            _tickLength = If(major, 5.0F, 3.0F)
        End Sub

        Public Property GridColor As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                _gridColor = value
                _axis.Changed()
            End Set
        End Property

        Public Property GridLineStyle As LineStyle
            Get
                Return _gridLineStyle
            End Get
            Set(ByVal value As LineStyle)
                _gridLineStyle = value
                _axis.Changed()
            End Set
        End Property

        Public Property GridVisible As Boolean
            Get
                Return _gridVisible
            End Get
            Set(ByVal value As Boolean)
                _gridVisible = value
                _axis.Changed()
            End Set
        End Property

        ''' <summary>Distance between divisions, used when the axis' AutoSpacing is off.</summary>
        Public Property Interval As Double
            Get
                Return _interval
            End Get
            Set(ByVal value As Double)
                _interval = value
                _axis.Changed()
            End Set
        End Property

        Public Property LabelVisible As Boolean
            Get
                Return _labelVisible
            End Get
            Set(ByVal value As Boolean)
                _labelVisible = value
                _axis.Changed()
            End Set
        End Property

        Public Property LabelBackColor As Color
            Get
                Return _labelBackColor
            End Get
            Set(ByVal value As Color)
                _labelBackColor = value
                _axis.Changed()
            End Set
        End Property

        Public Property LabelForeColor As Color
            Get
                Return _labelForeColor
            End Get
            Set(ByVal value As Color)
                _labelForeColor = value
                _axis.Changed()
            End Set
        End Property

        Public Property TickColor As Color
            Get
                Return _tickColor
            End Get
            Set(ByVal value As Color)
                _tickColor = value
                _axis.Changed()
            End Set
        End Property

        Public Property TickLength As Single
            Get
                Return _tickLength
            End Get
            Set(ByVal value As Single)
                _tickLength = value
                _axis.Changed()
            End Set
        End Property

        Public Property TickVisible As Boolean
            Get
                Return _tickVisible
            End Get
            Set(ByVal value As Boolean)
                _tickVisible = value
                _axis.Changed()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A mark at one value of an axis: a tick and a label (Text, or the value itself when Text is
    ''' empty) beside the axis; the base of AxisCustomDivision.
    ''' </summary>
    Public Class ScaleCustomDivision
        Friend Axis As Axis
        Private _value As Double
        Private _text As String = ""
        Private _labelVisible As Boolean = True
        Private _labelForeColor As Color = Color.Empty
        Private _labelBackColor As Color = Color.Transparent
        Private _labelFont As Font
        Private _labelFormat As FormatString
        Private _tickVisible As Boolean = True
        Private _tickColor As Color = Color.Empty
        Private _tickLength As Single = 5
        Private _lineWidth As Single = 1

        Protected Sub Changed()
            Dim a As Axis = Axis
            If a IsNot Nothing Then a.Changed()
        End Sub

        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(ByVal value As Double)
                _value = value
                Changed()
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        Public Property LabelVisible As Boolean
            Get
                Return _labelVisible
            End Get
            Set(ByVal value As Boolean)
                _labelVisible = value
                Changed()
            End Set
        End Property

        Public Property LabelForeColor As Color
            Get
                Return _labelForeColor
            End Get
            Set(ByVal value As Color)
                _labelForeColor = value
                Changed()
            End Set
        End Property

        Public Property LabelBackColor As Color
            Get
                Return _labelBackColor
            End Get
            Set(ByVal value As Color)
                _labelBackColor = value
                Changed()
            End Set
        End Property

        Public Property LabelFont As Font
            Get
                Return _labelFont
            End Get
            Set(ByVal value As Font)
                _labelFont = value
                Changed()
            End Set
        End Property

        ''' <summary>Format of the value shown when Text is empty.</summary>
        Public Property LabelFormat As FormatString
            Get
                Return _labelFormat
            End Get
            Set(ByVal value As FormatString)
                _labelFormat = value
                Changed()
            End Set
        End Property

        Public Property TickVisible As Boolean
            Get
                Return _tickVisible
            End Get
            Set(ByVal value As Boolean)
                _tickVisible = value
                Changed()
            End Set
        End Property

        Public Property TickColor As Color
            Get
                Return _tickColor
            End Get
            Set(ByVal value As Color)
                _tickColor = value
                Changed()
            End Set
        End Property

        Public Property TickLength As Single
            Get
                Return _tickLength
            End Get
            Set(ByVal value As Single)
                _tickLength = value
                Changed()
            End Set
        End Property

        ''' <summary>Width of the tick line.</summary>
        Public Property LineWidth As Single
            Get
                Return _lineWidth
            End Get
            Set(ByVal value As Single)
                _lineWidth = value
                Changed()
            End Set
        End Property

        Friend Function LabelText() As String
            If _text.Length > 0 Then Return _text
            If _labelFormat IsNot Nothing Then Return _labelFormat.FormatValue(_value)
            Return _value.ToString("G5")
        End Function
    End Class

    ''' <summary>A custom division of a graph axis; it may also draw a grid line across the plot area.</summary>
    Public Class AxisCustomDivision
        Inherits ScaleCustomDivision

        Private _gridColor As Color = Color.DimGray
        Private _gridLineStyle As LineStyle = LineStyle.Solid
        Private _gridVisible As Boolean

        Public Property GridColor As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                _gridColor = value
                Changed()
            End Set
        End Property

        Public Property GridLineStyle As LineStyle
            Get
                Return _gridLineStyle
            End Get
            Set(ByVal value As LineStyle)
                _gridLineStyle = value
                Changed()
            End Set
        End Property

        Public Property GridVisible As Boolean
            Get
                Return _gridVisible
            End Get
            Set(ByVal value As Boolean)
                _gridVisible = value
                Changed()
            End Set
        End Property
    End Class

End Namespace
