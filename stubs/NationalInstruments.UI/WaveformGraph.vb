' Stand-in for NationalInstruments.UI.WindowsForms.WaveformGraph as 002_FVC3 uses it: a control that draws its
' visible plots against their axes (grid, divisions, custom division labels), its cursors and annotations, and
' lets the mouse zoom, pan or drag a cursor. PlotY may come from a worker thread while the window's thread waits:
' data is swapped in whole and the repaint is only posted, never waited for. Dense data is drawn as the min/max
' of each pixel column.
Namespace UI.WindowsForms

    Public Class WaveformGraph
        Inherits Control
        Implements ISupportInitialize

        Private _pending As Integer
        Private _plotArea As New Rectangle(0, 0, 1, 1)
        Private _dragStart As Point?
        Private _dragNow As Point
        Private _dragCursor As XYCursor
        Private _panRanges As List(Of Range)

        Public Event PlotDataChanged As EventHandler(Of XYPlotDataChangedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            Plots = New GraphItemCollection(Of WaveformPlot)(Sub(p) p.Graph = Me)
            XAxes = New GraphItemCollection(Of XAxis)(Sub(a) a.Graph = Me)
            YAxes = New GraphItemCollection(Of YAxis)(Sub(a) a.Graph = Me)
            Cursors = New GraphItemCollection(Of XYCursor)(Sub(c) c.Graph = Me)
            Annotations = New GraphItemCollection(Of XYAnnotation)(Nothing)
        End Sub

        Public ReadOnly Property Plots As GraphItemCollection(Of WaveformPlot)
        Public ReadOnly Property XAxes As GraphItemCollection(Of XAxis)
        Public ReadOnly Property YAxes As GraphItemCollection(Of YAxis)
        Public ReadOnly Property Cursors As GraphItemCollection(Of XYCursor)
        Public ReadOnly Property Annotations As GraphItemCollection(Of XYAnnotation)
        ''' <summary>
        ''' This stub never reads ImmediateUpdates: each change only invalidates or posts a repaint.
        ''' In the library, a true value makes the graph redraw as soon as data is plotted.
        ''' </summary>
        Public Property ImmediateUpdates As Boolean
        ' The mouse interactions allowed (none by default); InteractionModeDefault picks what a drag does.
        Public Property InteractionMode As GraphInteractionModes
        Public Property InteractionModeDefault As GraphDefaultInteractionMode
        ''' <summary>
        ''' Border, CanShowFocus, CaptionVisible and SelectionStyle are only stored in this stub and
        ''' never affect drawing. In the library control, they change how the control itself looks.
        ''' </summary>
        Public Property Border As Border
        Public Property CanShowFocus As Boolean
        Public Property CaptionVisible As Boolean = True
        Public Property SelectionStyle As SelectionStyle

        ' Plots on Plots(0); see WaveformPlot.PlotY.
        Public Sub PlotY(ByVal yData As Double(), ByVal startIndex As Integer, ByVal length As Integer, ByVal start As Double, ByVal increment As Double)
            Plots(0).PlotY(yData, startIndex, length, start, increment)
        End Sub

        Public Function ToImage() As Image
            Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g = Graphics.FromImage(bmp)
                Render(g)
            End Using
            Return bmp
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

        ' Asks for a repaint; from another thread the request is posted, so the caller never waits.
        Friend Sub Changed()
            If Not IsHandleCreated Then Return
            If Not InvokeRequired Then
                Invalidate()
            ElseIf Threading.Interlocked.Exchange(_pending, 1) = 0 Then
                BeginInvoke(New MethodInvoker(AddressOf PostedRepaint))
            End If
        End Sub

        Private Sub PostedRepaint()
            _pending = 0
            Invalidate()
        End Sub

        Public Overrides Sub Refresh()
            If InvokeRequired Then Changed() Else MyBase.Refresh()
        End Sub

        ' After PlotY: fits the plot's autoscaled axes to the data on them, then reports the change.
        Friend Sub DataChanged(ByVal p As XYPlot)
            Dim xa = XAxisOf(p), ya = YAxisOf(p)
            If p.CanScaleXAxis AndAlso xa IsNot Nothing AndAlso xa.Mode = AxisMode.AutoScale Then xa.Range = Fit(xa, True)
            If p.CanScaleYAxis AndAlso ya IsNot Nothing AndAlso ya.Mode = AxisMode.AutoScale Then ya.Range = Fit(ya, False)
            RaiseEvent PlotDataChanged(Me, New XYPlotDataChangedEventArgs())
            Changed()
        End Sub

        Private Function Fit(ByVal a As Axis, ByVal isX As Boolean) As Range
            Dim lo = Double.MaxValue, hi = Double.MinValue
            For Each p In Plots.Items
                Dim d = p.Data
                If d Is Nothing OrElse d.Y.Length = 0 Then Continue For
                If isX Then
                    If XAxisOf(p) IsNot a OrElse Not p.CanScaleXAxis Then Continue For
                    Dim last = d.Start + (d.Y.Length - 1) * d.Increment
                    lo = Math.Min(lo, Math.Min(d.Start, last))
                    hi = Math.Max(hi, Math.Max(d.Start, last))
                Else
                    If YAxisOf(p) IsNot a OrElse Not p.CanScaleYAxis Then Continue For
                    For Each v In d.Y
                        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Continue For
                        If v < lo Then lo = v
                        If v > hi Then hi = v
                    Next
                End If
            Next
            If lo > hi Then Return a.Range
            Return New Range(lo, hi)
        End Function

        Private Function XAxisOf(ByVal p As XYPlot) As XAxis
            If p?.XAxis IsNot Nothing Then Return p.XAxis
            Return If(XAxes.Items.Count > 0, XAxes.Items(0), Nothing)
        End Function

        Private Function YAxisOf(ByVal p As XYPlot) As YAxis
            If p.YAxis IsNot Nothing Then Return p.YAxis
            Return If(YAxes.Items.Count > 0, YAxes.Items(0), Nothing)
        End Function

        ' Axis value <-> pixel within the plot area r.
        Private Shared Function ToPixel(ByVal a As Axis, ByVal v As Double, ByVal r As Rectangle, ByVal isX As Boolean) As Single
            Dim lo = a.Range.Minimum, span = a.Range.Maximum - lo
            If span = 0 Then lo -= 0.5 : span = 1
            Dim f = (v - lo) / span
            Dim p = If(isX, r.Left + f * (r.Width - 1), r.Bottom - 1 - f * (r.Height - 1))
            Return CSng(Math.Max(-100000, Math.Min(100000, p)))
        End Function

        Private Shared Function FromPixel(ByVal a As Axis, ByVal p As Integer, ByVal r As Rectangle, ByVal isX As Boolean) As Double
            Dim lo = a.Range.Minimum, span = a.Range.Maximum - lo
            If span = 0 Then lo -= 0.5 : span = 1
            Dim f = If(isX, (p - r.Left) / Math.Max(1, r.Width - 1), (r.Bottom - 1 - p) / Math.Max(1, r.Height - 1))
            Return lo + f * span
        End Function

        ' Division values on an axis that is `pixels` long.
        Private Shared Function Divisions(ByVal a As Axis, ByVal d As ScaleDivisions, ByVal pixels As Integer, ByVal isX As Boolean) As List(Of Double)
            Dim list As New List(Of Double)
            Dim lo = Math.Min(a.Range.Minimum, a.Range.Maximum), hi = Math.Max(a.Range.Minimum, a.Range.Maximum)
            If Not hi > lo Then Return list
            Dim iv = d.Interval
            If a.AutoSpacing Then
                Dim raw = (hi - lo) / Math.Max(1, pixels / If(isX, 80, 40))
                Dim p = Math.Pow(10, Math.Floor(Math.Log10(raw)))
                Dim m = raw / p
                iv = If(m <= 1, 1, If(m <= 2, 2, If(m <= 5, 5, 10))) * p
                If d IsNot a.MajorDivisions Then iv /= 5
            End If
            If Not iv > 0 OrElse (hi - lo) / iv > 2000 Then Return list
            For k = CLng(Math.Ceiling(lo / iv - 0.000001)) To CLng(Math.Floor(hi / iv + 0.000001))
                list.Add(k * iv)
            Next
            Return list
        End Function

        Private Shared Function MakePen(ByVal c As Color, ByVal style As LineStyle) As Pen
            Dim p As New Pen(c)
            If style = LineStyle.Dash Then p.DashStyle = Drawing2D.DashStyle.Dash
            If style = LineStyle.Dot Then p.DashStyle = Drawing2D.DashStyle.Dot
            Return p
        End Function

        Private Shared Function CustomLabel(ByVal c As ScaleCustomDivision) As String
            Return If(String.IsNullOrEmpty(c.Text), c.LabelFormat.Format(c.Value), c.Text)
        End Function

        Private Shared Function InRange(ByVal a As Axis, ByVal v As Double) As Boolean
            Return v >= Math.Min(a.Range.Minimum, a.Range.Maximum) AndAlso v <= Math.Max(a.Range.Minimum, a.Range.Maximum)
        End Function

        ' Plot area: the control less room for the visible axes (Y axis 0 on the left, the others on the right).
        Private Function PlotArea(ByVal g As Graphics) As Rectangle
            Dim l = 4, t = 4, rt = 4, b = 4
            For Each a In XAxes.Items
                If a.Visible Then b = Math.Max(b, If(a.MajorDivisions.LabelVisible, Font.Height + 6, 6))
            Next
            For i = 0 To YAxes.Items.Count - 1
                Dim a = YAxes.Items(i)
                If Not a.Visible Then Continue For
                Dim w = 6
                If a.MajorDivisions.LabelVisible Then
                    For Each v In Divisions(a, a.MajorDivisions, Height, False)
                        w = Math.Max(w, CInt(g.MeasureString(v.ToString("G5"), Font).Width) + 6)
                    Next
                End If
                For Each c In a.CustomDivisions.Items
                    w = Math.Max(w, CInt(g.MeasureString(CustomLabel(c), If(c.LabelFont, Font)).Width) + 6)
                Next
                If i = 0 Then l = Math.Max(l, w) Else rt = Math.Max(rt, w)
                t = Math.Max(t, Font.Height \ 2)
            Next
            Return New Rectangle(l, t, Math.Max(2, Width - l - rt), Math.Max(2, Height - t - b))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Render(e.Graphics)
            If _dragStart.HasValue AndAlso _dragCursor Is Nothing AndAlso InteractionModeDefault <> GraphDefaultInteractionMode.PanY Then
                Dim s = _dragStart.Value
                Dim band = Rectangle.FromLTRB(Math.Min(s.X, _dragNow.X), Math.Min(s.Y, _dragNow.Y), Math.Max(s.X, _dragNow.X), Math.Max(s.Y, _dragNow.Y))
                If InteractionModeDefault = GraphDefaultInteractionMode.ZoomX Then band = Rectangle.FromLTRB(band.Left, _plotArea.Top, band.Right, _plotArea.Bottom - 1)
                e.Graphics.DrawRectangle(Pens.White, band)
            End If
        End Sub

        Private Sub Render(ByVal g As Graphics)
            g.Clear(BackColor)
            Dim r = PlotArea(g)
            _plotArea = r
            g.FillRectangle(Brushes.Black, r)
            g.SetClip(r)
            For Each a In XAxes.Items
                DrawGrid(g, a, r, True)
            Next
            For Each a In YAxes.Items
                DrawGrid(g, a, r, False)
            Next
            For Each p In Plots.Items
                If p.Visible Then DrawPlot(g, p, r)
            Next
            For Each c In Cursors.Items
                If c.Visible Then DrawCursor(g, c, r)
            Next
            For Each an In Annotations.Items
                DrawAnnotation(g, TryCast(an, XYPointAnnotation), r)
            Next
            g.ResetClip()
            For Each a In XAxes.Items
                If a.Visible Then DrawScale(g, a, r, True, False)
            Next
            For i = 0 To YAxes.Items.Count - 1
                If YAxes.Items(i).Visible Then DrawScale(g, YAxes.Items(i), r, False, i > 0)
            Next
        End Sub

        ' Grid lines of the major/minor divisions and the custom divisions, drawn whether or not the axis is visible.
        Private Sub DrawGrid(ByVal g As Graphics, ByVal a As Axis, ByVal r As Rectangle, ByVal isX As Boolean)
            For Each d In New ScaleDivisions() {a.MajorDivisions, a.MinorDivisions}
                If Not d.GridVisible Then Continue For
                Using pen = MakePen(d.GridColor, d.GridLineStyle)
                    For Each v In Divisions(a, d, If(isX, r.Width, r.Height), isX)
                        GridLine(g, pen, ToPixel(a, v, r, isX), r, isX)
                    Next
                End Using
            Next
            For Each c In a.CustomDivisions.Items
                If Not c.GridVisible OrElse Not InRange(a, c.Value) Then Continue For
                Using pen = MakePen(c.GridColor, c.GridLineStyle)
                    GridLine(g, pen, ToPixel(a, c.Value, r, isX), r, isX)
                End Using
            Next
        End Sub

        Private Shared Sub GridLine(ByVal g As Graphics, ByVal pen As Pen, ByVal p As Single, ByVal r As Rectangle, ByVal isX As Boolean)
            If isX Then g.DrawLine(pen, p, r.Top, p, r.Bottom) Else g.DrawLine(pen, r.Left, p, r.Right, p)
        End Sub

        ' Ticks and labels outside the plot area: X axes below it, Y axes to its left (or right when onRight).
        Private Sub DrawScale(ByVal g As Graphics, ByVal a As Axis, ByVal r As Rectangle, ByVal isX As Boolean, ByVal onRight As Boolean)
            Dim edge = If(isX, r.Bottom, If(onRight, r.Right, r.Left))
            Dim dir = If(isX OrElse onRight, 1, -1)
            For Each d In New ScaleDivisions() {a.MajorDivisions, a.MinorDivisions}
                If Not d.TickVisible Then Continue For
                Dim len = Math.Min(d.TickLength, 6.0F) * If(d Is a.MajorDivisions, 1, 0.5F)
                Using pen As New Pen(d.TickColor)
                    For Each v In Divisions(a, d, If(isX, r.Width, r.Height), isX)
                        Dim p = ToPixel(a, v, r, isX)
                        If isX Then g.DrawLine(pen, p, edge, p, edge + len) Else g.DrawLine(pen, edge, p, edge + dir * len, p)
                    Next
                End Using
            Next
            If a.MajorDivisions.LabelVisible Then
                Using b As New SolidBrush(ForeColor)
                    For Each v In Divisions(a, a.MajorDivisions, If(isX, r.Width, r.Height), isX)
                        AxisLabel(g, v.ToString("G5"), Font, b, ToPixel(a, v, r, isX), edge, isX, dir)
                    Next
                End Using
            End If
            For Each c In a.CustomDivisions.Items
                If Not c.LabelVisible OrElse Not InRange(a, c.Value) Then Continue For
                Using b As New SolidBrush(c.LabelForeColor)
                    AxisLabel(g, CustomLabel(c), If(c.LabelFont, Font), b, ToPixel(a, c.Value, r, isX), edge, isX, dir)
                End Using
            Next
        End Sub

        Private Shared Sub AxisLabel(ByVal g As Graphics, ByVal s As String, ByVal f As Font, ByVal b As Brush, ByVal p As Single, ByVal edge As Integer, ByVal isX As Boolean, ByVal dir As Integer)
            Dim sz = g.MeasureString(s, f)
            If isX Then
                g.DrawString(s, f, b, p - sz.Width / 2, edge + 3)
            Else
                g.DrawString(s, f, b, If(dir < 0, edge - 3 - sz.Width, edge + 3), p - sz.Height / 2)
            End If
        End Sub

        ' Draws the points in the X range; more than two per pixel column are reduced to each column's min and max.
        ' NaN and infinite samples break the line.
        Private Sub DrawPlot(ByVal g As Graphics, ByVal p As XYPlot, ByVal r As Rectangle)
            Dim d = p.Data, xa = XAxisOf(p), ya = YAxisOf(p)
            If d Is Nothing OrElse xa Is Nothing OrElse ya Is Nothing OrElse d.Y.Length = 0 Then Return
            Dim n = d.Y.Length
            Dim i0 = 0, i1 = n - 1
            If d.Increment > 0 Then
                Dim lo = Math.Min(xa.Range.Minimum, xa.Range.Maximum), hi = Math.Max(xa.Range.Minimum, xa.Range.Maximum)
                i0 = CInt(Math.Max(0, Math.Min(n - 1, Math.Floor((lo - d.Start) / d.Increment) - 1)))
                i1 = CInt(Math.Max(0, Math.Min(n - 1, Math.Ceiling((hi - d.Start) / d.Increment) + 1)))
            End If
            Dim xlo = xa.Range.Minimum, xspan = xa.Range.Maximum - xlo
            If xspan = 0 Then xlo -= 0.5 : xspan = 1
            Dim x0 = r.Left + (d.Start - xlo) * (r.Width - 1) / xspan, dx = d.Increment * (r.Width - 1) / xspan
            Dim pts As New List(Of PointF)
            Using pen As New Pen(p.LineColor)
                If i1 - i0 > 2 * r.Width Then
                    Dim col = Integer.MinValue, ymin = 0.0, ymax = 0.0, have = False
                    For i = i0 To i1
                        Dim c = CInt(Math.Max(-100000, Math.Min(100000, Math.Floor(x0 + i * dx))))
                        Dim v = d.Y(i)
                        If c <> col OrElse Double.IsNaN(v) OrElse Double.IsInfinity(v) Then
                            If have Then
                                pts.Add(New PointF(col, ToPixel(ya, ymin, r, False)))
                                pts.Add(New PointF(col, ToPixel(ya, ymax, r, False)))
                            End If
                            col = c
                            have = False
                        End If
                        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then
                            DrawRun(g, pen, pts)
                        ElseIf Not have Then
                            ymin = v : ymax = v : have = True
                        Else
                            If v < ymin Then ymin = v
                            If v > ymax Then ymax = v
                        End If
                    Next
                    If have Then
                        pts.Add(New PointF(col, ToPixel(ya, ymin, r, False)))
                        pts.Add(New PointF(col, ToPixel(ya, ymax, r, False)))
                    End If
                Else
                    For i = i0 To i1
                        Dim v = d.Y(i)
                        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then
                            DrawRun(g, pen, pts)
                        Else
                            pts.Add(New PointF(CSng(Math.Max(-100000, Math.Min(100000, x0 + i * dx))), ToPixel(ya, v, r, False)))
                        End If
                    Next
                End If
                DrawRun(g, pen, pts)
            End Using
        End Sub

        Private Shared Sub DrawRun(ByVal g As Graphics, ByVal pen As Pen, ByVal pts As List(Of PointF))
            If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray())
            If pts.Count = 1 Then g.DrawRectangle(pen, pts(0).X, pts(0).Y, 1, 1)
            pts.Clear()
        End Sub

        Private Function CursorAxis(ByVal c As XYCursor) As XAxis
            Return XAxisOf(c.Plot)
        End Function

        ' The sample of the cursor's plot nearest to XPosition, or NaN.
        Private Shared Function YAt(ByVal p As XYPlot, ByVal x As Double) As Double
            Dim d = p?.Data
            If d Is Nothing OrElse d.Y.Length = 0 OrElse d.Increment = 0 Then Return Double.NaN
            Dim i = Math.Round((x - d.Start) / d.Increment)
            If i < 0 OrElse i >= d.Y.Length Then Return Double.NaN
            Return d.Y(CInt(i))
        End Function

        Private Sub DrawCursor(ByVal g As Graphics, ByVal c As XYCursor, ByVal r As Rectangle)
            Dim xa = CursorAxis(c)
            If xa Is Nothing Then Return
            Dim px = ToPixel(xa, c.XPosition, r, True)
            Using pen As New Pen(c.Color), b As New SolidBrush(c.Color)
                g.DrawLine(pen, px, r.Top, px, r.Bottom)
                If c.LabelVisible Then
                    Dim s = c.LabelXFormat.Format(c.XPosition)
                    Dim y = YAt(c.Plot, c.XPosition)
                    If Not Double.IsNaN(y) Then s &= ", " & c.LabelYFormat.Format(y)
                    Dim w = g.MeasureString(s, Font).Width
                    g.DrawString(s, Font, b, If(px + 3 + w > r.Right, px - 3 - w, px + 3), r.Top + 2)
                End If
            End Using
        End Sub

        Private Sub DrawAnnotation(ByVal g As Graphics, ByVal an As XYPointAnnotation, ByVal r As Rectangle)
            If an Is Nothing OrElse Not an.Visible OrElse an.XAxis Is Nothing OrElse an.YAxis Is Nothing Then Return
            Dim px = ToPixel(an.XAxis, an.XPosition, r, True), py = ToPixel(an.YAxis, an.YPosition, r, False)
            Dim cx = px + an.CaptionAlignment.XOffset, cy = py - an.CaptionAlignment.YOffset
            g.DrawEllipse(Pens.White, px - an.ShapeSize.Width / 2.0F, py - an.ShapeSize.Height / 2.0F, an.ShapeSize.Width, an.ShapeSize.Height)
            If cx <> px OrElse cy <> py Then g.DrawLine(Pens.White, px, py, cx, cy)
            g.DrawString(an.Caption, If(an.CaptionFont, Font), Brushes.White, cx, cy - Font.Height)
        End Sub

        ' Mouse: a visible cursor near the pointer is dragged if DragCursor is allowed; otherwise a left drag does
        ' InteractionModeDefault (zoom X, zoom XY, pan Y) if InteractionMode allows it.
        Private Function DragAllowed() As Boolean
            Dim need As GraphInteractionModes
            Select Case InteractionModeDefault
                Case GraphDefaultInteractionMode.ZoomX : need = GraphInteractionModes.ZoomX
                Case GraphDefaultInteractionMode.ZoomXY : need = GraphInteractionModes.ZoomX Or GraphInteractionModes.ZoomY
                Case GraphDefaultInteractionMode.PanY : need = GraphInteractionModes.PanY
                Case Else : Return False
            End Select
            Return (InteractionMode And need) = need
        End Function

        Private Function Clamp(ByVal p As Point) As Point
            Dim r = _plotArea
            Return New Point(Math.Max(r.Left, Math.Min(r.Right - 1, p.X)), Math.Max(r.Top, Math.Min(r.Bottom - 1, p.Y)))
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse Not _plotArea.Contains(e.Location) Then Return
            _dragCursor = Nothing
            If (InteractionMode And GraphInteractionModes.DragCursor) <> 0 Then
                For Each c In Cursors.Items
                    Dim xa = CursorAxis(c)
                    If c.Visible AndAlso xa IsNot Nothing AndAlso Math.Abs(ToPixel(xa, c.XPosition, _plotArea, True) - e.X) <= 4 Then
                        _dragCursor = c
                        Exit For
                    End If
                Next
            End If
            If _dragCursor Is Nothing AndAlso Not DragAllowed() Then Return
            _dragStart = e.Location
            _dragNow = e.Location
            _panRanges = YAxes.Items.ConvertAll(Function(a) a.Range)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not _dragStart.HasValue Then Return
            _dragNow = Clamp(e.Location)
            If _dragCursor IsNot Nothing Then
                _dragCursor.XPosition = FromPixel(CursorAxis(_dragCursor), _dragNow.X, _plotArea, True)
            ElseIf InteractionModeDefault = GraphDefaultInteractionMode.PanY Then
                For i = 0 To YAxes.Items.Count - 1
                    Dim r0 = _panRanges(i)
                    Dim dv = (e.Y - _dragStart.Value.Y) * (r0.Maximum - r0.Minimum) / Math.Max(1, _plotArea.Height - 1)
                    YAxes.Items(i).Range = New Range(r0.Minimum + dv, r0.Maximum + dv)
                Next
            Else
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not _dragStart.HasValue Then Return
            Dim a = _dragStart.Value, b = Clamp(e.Location), r = _plotArea
            If _dragCursor Is Nothing AndAlso InteractionModeDefault <> GraphDefaultInteractionMode.PanY Then
                If Math.Abs(b.X - a.X) > 3 Then
                    For Each ax In XAxes.Items
                        ax.Range = New Range(FromPixel(ax, Math.Min(a.X, b.X), r, True), FromPixel(ax, Math.Max(a.X, b.X), r, True))
                    Next
                End If
                If InteractionModeDefault = GraphDefaultInteractionMode.ZoomXY AndAlso Math.Abs(b.Y - a.Y) > 3 Then
                    For Each ay In YAxes.Items
                        ay.Range = New Range(FromPixel(ay, Math.Max(a.Y, b.Y), r, False), FromPixel(ay, Math.Min(a.Y, b.Y), r, False))
                    Next
                End If
            End If
            _dragStart = Nothing
            _dragCursor = Nothing
            Invalidate()
        End Sub

    End Class

End Namespace
