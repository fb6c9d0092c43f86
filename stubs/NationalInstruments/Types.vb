' Stand-in for the National Instruments Measurement Studio graph controls, written for this
' project from the program's calls (not from the maker's code). This file holds the enumerations
' and small value types. Only the members the program names are here, plus the zero value of an
' enumeration where a property needs a default that differs from the one the program sets
' (LineStyle.Solid, LineStep.None, ColorPrecedence.ColorGenerator, CursorCrosshairMode.Full,
' CursorSnapMode.Floating, XYCursorLabelDisplay.Horizontal, PointStyle.Square).

Namespace NationalInstruments.UI

    ''' <summary>What the mouse may do on a graph. Flags; InitializeComponent ORs them together.</summary>
    <Flags()>
    Public Enum GraphInteractionModes
        ZoomX = 1
        ZoomY = 2
        ZoomAroundPoint = 4
        PanX = 8
        PanY = 16
        DragCursor = 32
        DragAnnotation = 64
        EditRange = 128
    End Enum

    ''' <summary>
    ''' What a plain left-button drag does. frmGDS.LongMemoryAndLA.vb assigns the numbers: 0 from pbCursor_Click,
    ''' 1 from pbZoom_Click and 6 from pbPan_Click.
    ''' </summary>
    Public Enum GraphDefaultInteractionMode
        DragCursor = 0
        ZoomXY = 1
        PanXY = 6
    End Enum

    ''' <summary>Fixed keeps the range the code sets; AutoScaleExact fits the range to the data plotted.</summary>
    Public Enum AxisMode
        AutoScaleExact = 0
        Fixed = 1
    End Enum

    Public Enum LineStyle
        Solid = 0
        Dash
        Dot
    End Enum

    ''' <summary>LastLine draws a step: each value holds until the next sample.</summary>
    Public Enum LineStep
        None = 0
        LastLine
    End Enum

    ''' <summary>UserDefinedColor keeps LineColor even when the graph's UseColorGenerator is on.</summary>
    Public Enum ColorPrecedence
        ColorGenerator = 0
        UserDefinedColor
    End Enum

    Public Enum CursorCrosshairMode
        Full = 0
        Disabled
    End Enum

    ''' <summary>DataPoint puts the cursor on the nearest sample of its plot.</summary>
    Public Enum CursorSnapMode
        Floating = 0
        DataPoint
    End Enum

    ''' <summary>How a cursor label shows its X and Y: on one line or one above the other.</summary>
    Public Enum XYCursorLabelDisplay
        Horizontal = 0
        Vertical
    End Enum

    Public Enum PointStyle
        Square = 0
        None
    End Enum

    Public Enum FormatStringMode
        Numeric
    End Enum

    Public Enum ArrowStyle
        EmptyTriangle
    End Enum

    Public Enum ShapeStyle
        Oval
    End Enum

    Public Enum BoundsAlignment
        None
    End Enum

    ''' <summary>An axis range. The smaller value is always Minimum.</summary>
    Public NotInheritable Class Range
        Public Sub New(ByVal minimum As Double, ByVal maximum As Double)
            If minimum <= maximum Then
                Me.Minimum = minimum
                Me.Maximum = maximum
            Else
                Me.Minimum = maximum
                Me.Maximum = minimum
            End If
        End Sub

        Public ReadOnly Property Minimum As Double
        Public ReadOnly Property Maximum As Double

        Friend ReadOnly Property Span As Double
            Get
                Return Maximum - Minimum
            End Get
        End Property
    End Class

    ''' <summary>A .NET numeric format for labels, e.g. "F0" or "E3".</summary>
    Public Class FormatString
        Private ReadOnly _format As String

        Public Sub New(ByVal mode As FormatStringMode, ByVal format As String)
            _format = format
        End Sub

        Friend Function FormatValue(ByVal value As Double) As String
            Try
                Return value.ToString(_format)
            Catch ex As FormatException
                Return value.ToString()
            End Try
        End Function
    End Class

    ''' <summary>Where an annotation caption sits: offsets in pixels from the annotated point.</summary>
    Public Class AnnotationCaptionAlignment
        Friend ReadOnly XOffset As Single
        Friend ReadOnly YOffset As Single

        Public Sub New(ByVal alignment As BoundsAlignment, ByVal xOffset As Single, ByVal yOffset As Single)
            Me.XOffset = xOffset
            Me.YOffset = yOffset
        End Sub
    End Class

    ''' <summary>
    ''' Arguments of a numeric control's AfterChangeValue event (frmGDS.MovePlot.vb knobWave_AfterChangeValue).
    ''' The stand-in has no numeric control, so nothing raises it.
    ''' </summary>
    Public Class AfterChangeNumericValueEventArgs
        Inherits EventArgs

        Public Sub New(ByVal oldValue As Double, ByVal newValue As Double)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Double
        Public ReadOnly Property NewValue As Double
    End Class

    ''' <summary>
    ''' The list behind a graph's Plots, XAxes, YAxes, Cursors, Annotations and an axis' CustomDivisions.
    ''' It tells its owner when an item is added so the item knows which graph to redraw.
    ''' </summary>
    Public Class ElementCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Private ReadOnly _added As Action(Of T)
        Private ReadOnly _changed As Action

        Friend Sub New(ByVal added As Action(Of T), ByVal changed As Action)
            _added = added
            _changed = changed
        End Sub

        Public Sub AddRange(ByVal items As T())
            For Each item As T In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            _added(item)
            _changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            _added(item)
            _changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            _changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _changed()
        End Sub
    End Class

End Namespace
