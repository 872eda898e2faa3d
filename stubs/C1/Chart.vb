' Stand-in for the ComponentOne chart control (C1.Win.C1Chart): a plain control that draws its series' X and Y values with GDI+.
Namespace C1.Win.C1Chart

    ''' <summary>
    ''' Draws a simple line chart as a plain control. The data arrays, series list and axes all hold
    ''' the owning control and invalidate it on each change. OnPaint scales the X/Y pairs of every
    ''' series into one plot rectangle, pairing values only up to the shorter of each series' two
    ''' arrays. A flat range is widened by one on each side.
    ''' </summary>
    Public Enum RotateDataEnum
        None
        Both
    End Enum
    Public Enum ScaleDataEnum
        None
        Both
    End Enum
    Public Enum TranslationDataEnum
        None
        Both
    End Enum
    Public Enum ZoomDataEnum
        None
        Free
    End Enum
    Public Enum TickLabelsEnum
        None
        NextToAxis
    End Enum
    Public Enum SymbolShapeEnum
        None
        Dot
        Box
        Diamond
    End Enum

    ''' <summary>Mouse interaction settings the designer sets; kept, not acted on.</summary>
    Public Class ChartInteraction
        Public Property Enabled As Boolean
        Public Property RotateData As RotateDataEnum
        Public Property ScaleData As ScaleDataEnum
        Public Property TranslationData As TranslationDataEnum
        Public Property ZoomData As ZoomDataEnum
    End Class

    Public Class ChartAxis
        Private ReadOnly _owner As Control
        Private _labels As TickLabelsEnum = TickLabelsEnum.NextToAxis
        Friend Sub New(ByVal owner As Control)
            _owner = owner
        End Sub
        Public Property TickLabels As TickLabelsEnum
            Get
                Return _labels
            End Get
            Set(ByVal value As TickLabelsEnum)
                _labels = value : _owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class ChartArea
        Public ReadOnly Property AxisX As ChartAxis
        Public ReadOnly Property AxisY As ChartAxis
        Friend Sub New(ByVal owner As Control)
            AxisX = New ChartAxis(owner) : AxisY = New ChartAxis(owner)
        End Sub
    End Class

    Public Class ChartLineStyle
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
    End Class

    Public Class ChartSymbolStyle
        Public Property Color As Color = Color.Black
        Public Property Shape As SymbolShapeEnum = SymbolShapeEnum.Dot
        Public Property Size As Integer = 5
    End Class

    ''' <summary>The values of one axis of a series; a change repaints the chart.</summary>
    Public Class ChartDataArray
        Private ReadOnly _owner As Control
        Friend ReadOnly Values As New List(Of Double)
        Friend Sub New(ByVal owner As Control)
            _owner = owner
        End Sub
        Public Sub Add(ByVal value As Double)
            Values.Add(value) : _owner.Invalidate()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Values.Count
            End Get
        End Property
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property LineStyle As New ChartLineStyle
        Public ReadOnly Property SymbolStyle As New ChartSymbolStyle
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Friend Sub New(ByVal owner As Control)
            X = New ChartDataArray(owner) : Y = New ChartDataArray(owner)
        End Sub
    End Class

    Public Class ChartDataSeriesCollection
        Private ReadOnly _owner As Control
        Friend ReadOnly List As New List(Of ChartDataSeries)
        Friend Sub New(ByVal owner As Control)
            _owner = owner
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartDataSeries
            Get
                Return List(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries(_owner)
            List.Add(s) : _owner.Invalidate()
            Return s
        End Function
        Public Sub Clear()
            List.Clear() : _owner.Invalidate()
        End Sub
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection
        Friend Sub New(ByVal owner As Control)
            SeriesList = New ChartDataSeriesCollection(owner)
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartDataSeries
            Get
                Return SeriesList(index)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Public ReadOnly Property ChartData As ChartData
        Friend Sub New(ByVal owner As Control)
            ChartData = New ChartData(owner)
        End Sub
    End Class

    Public Class ChartGroupsCollection
        Private ReadOnly _groups As ChartGroup()
        Friend Sub New(ByVal owner As Control)
            ' Only one group exists, so ChartGroups(1) throws here, unlike C1Chart, which has two
            ' chart groups.
            _groups = {New ChartGroup(owner)}
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartGroup
            Get
                Return _groups(index)
            End Get
        End Property
    End Class

    Public Class C1Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property Interaction As New ChartInteraction
        Public ReadOnly Property ChartGroups As ChartGroupsCollection
        Public ReadOnly Property ChartArea As ChartArea
        ''' <summary>The designer's saved chart layout; kept as text, not read.</summary>
        Public Property PropBag As String

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            ChartGroups = New ChartGroupsCollection(Me)
            ChartArea = New ChartArea(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ' Axes on the left and bottom edges of the plot, min/max labels, each series as a line with symbols.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, series = ChartGroups(0).ChartData.SeriesList.List
            Dim xs = series.SelectMany(Function(s) s.X.Values.Take(s.Y.Count)).ToList()
            Dim ys = series.SelectMany(Function(s) s.Y.Values.Take(s.X.Count)).ToList()
            Dim plot As New Rectangle(40, 8, Math.Max(Width - 50, 1), Math.Max(Height - 30, 1))
            Dim x0 = If(xs.Count = 0, 0, xs.Min), x1 = If(xs.Count = 0, 1, xs.Max), y0 = If(ys.Count = 0, 0, ys.Min), y1 = If(ys.Count = 0, 1, ys.Max)
            If x1 = x0 Then x0 -= 1 : x1 += 1
            If y1 = y0 Then y0 -= 1 : y1 += 1
            Dim map = Function(x As Double, y As Double) New PointF(CSng(plot.Left + (x - x0) / (x1 - x0) * plot.Width), CSng(plot.Bottom - (y - y0) / (y1 - y0) * plot.Height))
            Using pen As New Pen(ForeColor), br As New SolidBrush(ForeColor)
                g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom)
                g.DrawLine(pen, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
                ' Only the minimum and maximum of each axis are labelled, and no tick marks or
                ' gridlines are drawn, unlike C1Chart, which labels ticks along the axis.
                If ChartArea.AxisY.TickLabels <> TickLabelsEnum.None Then
                    g.DrawString(y1.ToString("G4"), Font, br, 0, plot.Top)
                    g.DrawString(y0.ToString("G4"), Font, br, 0, plot.Bottom - Font.Height)
                End If
                If ChartArea.AxisX.TickLabels <> TickLabelsEnum.None Then
                    g.DrawString(x0.ToString("G4"), Font, br, plot.Left, plot.Bottom + 2)
                    Dim s1 = x1.ToString("G4")
                    g.DrawString(s1, Font, br, plot.Right - g.MeasureString(s1, Font).Width, plot.Bottom + 2)
                End If
            End Using
            For Each s In series
                Dim pts = Enumerable.Range(0, Math.Min(s.X.Count, s.Y.Count)).Select(Function(i) map(s.X.Values(i), s.Y.Values(i))).ToArray()
                If pts.Length > 1 Then
                    Using pen As New Pen(s.LineStyle.Color, s.LineStyle.Thickness)
                        g.DrawLines(pen, pts)
                    End Using
                End If
                Dim r = Math.Max(s.SymbolStyle.Size, 2) / 2.0F
                Using br As New SolidBrush(s.SymbolStyle.Color)
                    For Each p In pts
                        Select Case s.SymbolStyle.Shape
                            Case SymbolShapeEnum.Dot : g.FillEllipse(br, p.X - r, p.Y - r, 2 * r, 2 * r)
                            Case SymbolShapeEnum.Box : g.FillRectangle(br, p.X - r, p.Y - r, 2 * r, 2 * r)
                            Case SymbolShapeEnum.Diamond : g.FillPolygon(br, {New PointF(p.X, p.Y - r), New PointF(p.X + r, p.Y), New PointF(p.X, p.Y + r), New PointF(p.X - r, p.Y)})
                        End Select
                    Next
                End Using
            Next
        End Sub
    End Class

End Namespace
