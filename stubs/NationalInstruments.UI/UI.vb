' Stand-in for the NationalInstruments.UI graph types that 002_FVC3 uses: plots, axes, divisions, cursors,
' annotations, value types and enums. Written from the app's calls only; WaveformGraph.vb does the drawing.
' Setters that change what is shown tell the graph, which repaints without waiting for the window's thread.
Namespace UI

    ' AutoScale (0) fits the axis to the data on PlotY; Fixed keeps the range that was set.
    Public Enum AxisMode
        AutoScale = 0
        Fixed = 1
    End Enum

    Public Enum LineStyle
        Solid
        Dash
        Dot
    End Enum

    Public Enum ColorPrecedence
        UserDefinedColor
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

    Public Enum FormatStringMode
        Numeric
    End Enum

    Public Enum CursorCrosshairMode
        None = 0
    End Enum

    Public Enum Border
        None
    End Enum

    Public Enum SelectionStyle
        Outline
    End Enum

    ' Bits chosen so that frmTrace's CType(175, ...) allows ZoomX, ZoomY, PanY and DragCursor, which its buttons use.
    <Flags()> Public Enum GraphInteractionModes
        ZoomX = 1
        ZoomY = 2
        ZoomAroundPoint = 4
        PanY = 8
        PanX = 16
        DragCursor = 32
        DragAnnotationCaption = 64
        EditRange = 128
    End Enum

    ' What a left drag in the plot area does. Values match the app's CType(0 / 1 / 6, ...).
    Public Enum GraphDefaultInteractionMode
        ZoomXY = 0
        ZoomX = 1
        PanY = 6
    End Enum

    ' An immutable interval; Minimum may equal Maximum.
    Public Class Range
        Public Sub New(ByVal minimum As Double, ByVal maximum As Double)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub
        Public ReadOnly Property Minimum As Double
        Public ReadOnly Property Maximum As Double
    End Class

    ' A .NET numeric format string such as "F0" or "E3".
    Public Class FormatString
        Private ReadOnly _format As String
        Public Sub New(ByVal mode As FormatStringMode, ByVal format As String)
            _format = format
        End Sub
        Friend Function Format(ByVal value As Double) As String
            Return value.ToString(_format)
        End Function
    End Class

    ' Where an annotation caption sits, as an offset in pixels from its point.
    Public Class AnnotationCaptionAlignment
        Friend ReadOnly XOffset, YOffset As Single
        Public Sub New(ByVal alignment As BoundsAlignment, ByVal xOffset As Single, ByVal yOffset As Single)
            Me.XOffset = xOffset
            Me.YOffset = yOffset
        End Sub
    End Class

    Public Class XYPlotDataChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class AfterChangeNumericValueEventArgs
        Inherits EventArgs
        Public Sub New(ByVal oldValue As Double, ByVal newValue As Double)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
        Public ReadOnly Property OldValue As Double
        Public ReadOnly Property NewValue As Double
    End Class

    ' The collections of a graph or an axis: filled with AddRange, read by index.
    Public Class GraphItemCollection(Of T)
        Friend ReadOnly Items As New List(Of T)
        Private ReadOnly _added As Action(Of T)
        Friend Sub New(ByVal added As Action(Of T))
            _added = added
        End Sub
        Public Sub AddRange(ByVal values As T())
            For Each v In values
                Items.Add(v)
                _added?.Invoke(v)
            Next
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property
    End Class

    Public Class ScaleDivisions
        Public Property GridColor As Color = Color.Gray
        Public Property GridLineStyle As LineStyle = LineStyle.Solid
        Public Property GridVisible As Boolean
        Public Property Interval As Double = 10
        Public Property TickColor As Color = Color.Black
        Public Property TickLength As Single = 4
        Public Property TickVisible As Boolean = True
    End Class

    Public Class ScaleLabeledDivisions
        Inherits ScaleDivisions
        Public Property LabelVisible As Boolean = True
        Public Property LabelBackColor As Color = Color.Transparent
    End Class

    ' A marker on an axis: a label (Text, or the formatted Value) and optionally a grid line at Value.
    Public Class ScaleCustomDivision
        Friend Owner As Axis
        Private _value As Double
        Private _labelVisible As Boolean = True
        Private _labelForeColor As Color = Color.Black
        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(ByVal v As Double)
                _value = v
                Owner?.Changed()
            End Set
        End Property
        Public Property LabelVisible As Boolean
            Get
                Return _labelVisible
            End Get
            Set(ByVal v As Boolean)
                _labelVisible = v
                Owner?.Changed()
            End Set
        End Property
        Public Property LabelForeColor As Color
            Get
                Return _labelForeColor
            End Get
            Set(ByVal v As Color)
                _labelForeColor = v
                Owner?.Changed()
            End Set
        End Property
        Public Property Text As String = ""
        Public Property LabelFont As Font
        Public Property LabelBackColor As Color = Color.Transparent
        Public Property LabelFormat As New FormatString(FormatStringMode.Numeric, "G5")
        Public Property TickVisible As Boolean = True
        Public Property TickColor As Color = Color.Black
        Public Property LineWidth As Single = 1
        Public Property GridVisible As Boolean
        Public Property GridColor As Color = Color.White
        Public Property GridLineStyle As LineStyle = LineStyle.Solid
    End Class

    Public Class AxisCustomDivision
        Inherits ScaleCustomDivision
    End Class

    ' Common part of XAxis and YAxis.
    Public MustInherit Class Axis
        Friend Graph As WindowsForms.WaveformGraph
        Private _range As New Global.NationalInstruments.UI.Range(0, 10)
        Private _visible As Boolean = True
        Public Sub New()
            CustomDivisions = New GraphItemCollection(Of AxisCustomDivision)(Sub(d) d.Owner = Me)
        End Sub
        ' The shown interval: what was set, what PlotY autoscaled to, or what a mouse zoom or pan made of it.
        Public Property Range As Range
            Get
                Return _range
            End Get
            Set(ByVal v As Range)
                _range = v
                Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal v As Boolean)
                _visible = v
                Changed()
            End Set
        End Property
        Public Property Mode As AxisMode = AxisMode.AutoScale
        ' True: divisions at a round interval picked from the range; False: at multiples of MajorDivisions.Interval.
        Public Property AutoSpacing As Boolean = True
        Public ReadOnly Property MajorDivisions As New ScaleLabeledDivisions()
        Public ReadOnly Property MinorDivisions As New ScaleDivisions()
        Public ReadOnly Property CustomDivisions As GraphItemCollection(Of AxisCustomDivision)
        Friend Sub Changed()
            Graph?.Changed()
        End Sub
    End Class

    Public Class XAxis
        Inherits Axis
    End Class

    Public Class YAxis
        Inherits Axis
        Public Property CaptionBackColor As Color
        Public Property CaptionForeColor As Color
        Public Property CaptionVisible As Boolean = True
        Public Property BaseLineColor As Color
        Public Property BaseLineVisible As Boolean
        Public Property OriginLineColor As Color
        Public Property OriginLineWidth As Single = 1
    End Class

    ' Plotted samples: point k is (Start + k * Increment, Y(k)). Replaced whole, never changed in place.
    Friend NotInheritable Class PlotData
        Friend ReadOnly Y As Double(), Start, Increment As Double
        Friend Sub New(ByVal y As Double(), ByVal start As Double, ByVal increment As Double)
            Me.Y = y
            Me.Start = start
            Me.Increment = increment
        End Sub
    End Class

    Public MustInherit Class XYPlot
        Friend Graph As WindowsForms.WaveformGraph
        Friend Data As PlotData
        Private _xAxis As XAxis
        Private _yAxis As YAxis
        Private _visible As Boolean = True
        Private _lineColor As Color = Color.Red
        Public Property XAxis As XAxis
            Get
                Return _xAxis
            End Get
            Set(ByVal v As XAxis)
                _xAxis = v
                Graph?.Changed()
            End Set
        End Property
        Public Property YAxis As YAxis
            Get
                Return _yAxis
            End Get
            Set(ByVal v As YAxis)
                _yAxis = v
                Graph?.Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal v As Boolean)
                _visible = v
                Graph?.Changed()
            End Set
        End Property
        Public Property LineColor As Color
            Get
                Return _lineColor
            End Get
            Set(ByVal v As Color)
                _lineColor = v
                Graph?.Changed()
            End Set
        End Property
        Public Property LineColorPrecedence As ColorPrecedence
        ' False: this plot's data does not autoscale its axis.
        Public Property CanScaleXAxis As Boolean = True
        Public Property CanScaleYAxis As Boolean = True
        Public Property ProcessSpecialValues As Boolean
        Public Property Tag As Object
    End Class

    Public Class WaveformPlot
        Inherits XYPlot

        ' Replaces the data with yData(k) at x = k.
        Public Sub PlotY(ByVal yData As Double())
            PlotY(yData, 0, yData.Length, 0, 1)
        End Sub

        ' Replaces the data with yData(startIndex + k) at x = start + k * increment, k = 0 .. length - 1.
        Public Sub PlotY(ByVal yData As Double(), ByVal startIndex As Integer, ByVal length As Integer, ByVal start As Double, ByVal increment As Double)
            Dim y(length - 1) As Double
            Array.Copy(yData, startIndex, y, 0, length)
            Data = New PlotData(y, start, increment)
            Graph?.DataChanged(Me)
        End Sub

        ' A copy of the y values last plotted.
        Public Function GetYData() As Double()
            Dim d = Data
            If d Is Nothing Then Return New Double() {}
            Return CType(d.Y.Clone(), Double())
        End Function
    End Class

    ' A vertical line at XPosition on its plot's X axis, with an "x, y" label; draggable when the graph allows DragCursor.
    Public Class XYCursor
        Implements ISupportInitialize
        Friend Graph As WindowsForms.WaveformGraph
        Private _x As Double
        Private _visible As Boolean = True
        Public Property XPosition As Double
            Get
                Return _x
            End Get
            Set(ByVal v As Double)
                _x = v
                Graph?.Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal v As Boolean)
                _visible = v
                Graph?.Changed()
            End Set
        End Property
        Public Property YPosition As Double
        Public Property Plot As XYPlot
        Public Property Color As Color = Color.White
        Public Property HorizontalCrosshairMode As CursorCrosshairMode
        Public Property HorizontalCrosshairLength As Single
        Public Property VerticalCrosshairLength As Single
        Public Property LabelVisible As Boolean
        Public Property LabelXFormat As New FormatString(FormatStringMode.Numeric, "G5")
        Public Property LabelYFormat As New FormatString(FormatStringMode.Numeric, "G5")
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public MustInherit Class XYAnnotation
    End Class

    ' A marker shape at (XPosition, YPosition) with a caption offset from it.
    Public Class XYPointAnnotation
        Inherits XYAnnotation
        Public Property ArrowHeadStyle As ArrowStyle
        Public Property ArrowTailSize As Size
        Public Property Caption As String = ""
        Public Property CaptionAlignment As New AnnotationCaptionAlignment(BoundsAlignment.None, 0, 0)
        Public Property CaptionFont As Font
        Public Property ShapeSize As New Size(5, 5)
        Public Property ShapeStyle As ShapeStyle
        Public Property Visible As Boolean = True
        Public Property XAxis As XAxis
        Public Property YAxis As YAxis
        Public Property XPosition As Double
        Public Property YPosition As Double
    End Class

End Namespace
