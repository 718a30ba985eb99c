' Stand-in for the chart control of System.Windows.Forms.DataVisualization, whose Mono build
' throws NotImplementedException as soon as a chart area is added. It holds only the members that
' the program calls and draws through ZedGraph: a chart area is a pane, an axis sets the limits
' and interval of a pane's scale, a series is a curve on the Y or Y2 axis of its area's pane.
Imports ZedGraph

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    Public Class Chart
        Inherits ZedGraphControl

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Series As SeriesCollection

        Public Sub New()
            MasterPane.PaneList.Clear()
            ChartAreas = New ChartAreaCollection(Me)
            Series = New SeriesCollection(Me)
        End Sub

        ' Scales that no call has fixed follow the data.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MasterPane.AxisChange(e.Graphics)
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits ObjectModel.Collection(Of ChartArea)
        Private ReadOnly owner As Chart

        Friend Sub New(ByVal chart As Chart)
            owner = chart
        End Sub

        ' The areas are stacked in one column, in the order they are added.
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ChartArea)
            MyBase.InsertItem(index, item)
            item.Chart = owner
            owner.MasterPane.Add(item.Pane)
            Using bmp As New Drawing.Bitmap(1, 1), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                owner.MasterPane.SetLayout(g, PaneLayout.SingleColumn)
            End Using
        End Sub
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisX2 As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisY2 As Axis
        Public ReadOnly Property CursorX As New Cursor()
        Public ReadOnly Property CursorY As New Cursor()
        Friend ReadOnly Pane As New GraphPane()
        Friend Chart As Chart

        Public Sub New()
            Pane.Title.IsVisible = False
            Pane.XAxis.Title.IsVisible = False
            Pane.YAxis.Title.IsVisible = False
            Pane.Y2Axis.Title.IsVisible = False
            AxisX = New Axis(Me, Pane.XAxis)
            AxisX2 = New Axis(Me, Pane.X2Axis)
            AxisY = New Axis(Me, Pane.YAxis)
            AxisY2 = New Axis(Me, Pane.Y2Axis)
        End Sub

        Friend Sub Redraw()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class Axis
        Private ReadOnly area As ChartArea
        Private ReadOnly zedAxis As ZedGraph.Axis

        Friend Sub New(ByVal chartArea As ChartArea, ByVal axis As ZedGraph.Axis)
            area = chartArea
            zedAxis = axis
        End Sub

        Public Property Minimum As Double
            Get
                Return zedAxis.Scale.Min
            End Get
            Set(ByVal value As Double)
                zedAxis.Scale.Min = value
                area.Redraw()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return zedAxis.Scale.Max
            End Get
            Set(ByVal value As Double)
                zedAxis.Scale.Max = value
                area.Redraw()
            End Set
        End Property

        Public Property Interval As Double
            Get
                Return zedAxis.Scale.MajorStep
            End Get
            Set(ByVal value As Double)
                zedAxis.Scale.MajorStep = value
                area.Redraw()
            End Set
        End Property

        Public Property Enabled As AxisEnabled
            Get
                Return If(zedAxis.IsVisible, AxisEnabled.True, AxisEnabled.False)
            End Get
            Set(ByVal value As AxisEnabled)
                ' Setting Auto makes the axis visible here, and the getter then gives True, unlike
                ' the chart control, which keeps Auto as set and shows the axis only while a
                ' series is drawn on it.
                zedAxis.IsVisible = value <> AxisEnabled.False
                area.Redraw()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The user's cursor and range selection; kept as set, with no effect on the drawing.
    ''' </summary>
    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
    End Class

    Public Class SeriesCollection
        Inherits ObjectModel.Collection(Of Series)
        Private Shared ReadOnly colors() As Drawing.Color = {Drawing.Color.Red, Drawing.Color.Blue, Drawing.Color.Green, Drawing.Color.DarkOrange}
        Private ReadOnly owner As Chart

        Friend Sub New(ByVal chart As Chart)
            owner = chart
        End Sub

        ' A series goes to the area named in its ChartArea, or to the first area.
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Series)
            MyBase.InsertItem(index, item)
            item.Area = owner.ChartAreas.FirstOrDefault(Function(a) a.Name = item.ChartArea)
            If item.Area Is Nothing Then item.Area = owner.ChartAreas(0)
            item.Curve.Color = colors(index Mod colors.Length)
            item.Curve.IsY2Axis = item.YAxisType = AxisType.Secondary
            Dim pane As GraphPane = item.Area.Pane
            pane.CurveList.Add(item.Curve)
            ' As with the axes' Auto setting, a Y axis shows while a series is on it.
            pane.YAxis.IsVisible = pane.CurveList.Any(Function(c) Not c.IsY2Axis)
            pane.Y2Axis.IsVisible = pane.CurveList.Any(Function(c) c.IsY2Axis)
            item.Area.Redraw()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property YAxisType As AxisType
        Public ReadOnly Property Points As DataPointCollection
        Friend ReadOnly Curve As New LineItem("")
        Friend Area As ChartArea

        Public Sub New()
            Curve.Symbol.Type = SymbolType.None
            Points = New DataPointCollection(Me)
        End Sub

        Public Property LegendText As String
            Get
                Return Curve.Label.Text
            End Get
            Set(ByVal value As String)
                Curve.Label.Text = value
                Redraw()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Curve.IsVisible
            End Get
            Set(ByVal value As Boolean)
                Curve.IsVisible = value
                Curve.Label.IsVisible = value
                Redraw()
            End Set
        End Property

        Friend Sub Redraw()
            If Area IsNot Nothing Then Area.Redraw()
        End Sub
    End Class

    Public Class DataPointCollection
        Private ReadOnly series As Series

        Friend Sub New(ByVal owner As Series)
            series = owner
            series.Curve.Points = New PointPairList()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As DataPoint
            Get
                ' Each read gives a new DataPoint over the same point, unlike the chart control,
                ' which gives the same DataPoint object at every read of an index.
                Return New DataPoint(series, series.Curve.Points(index))
            End Get
        End Property

        Public Sub AddXY(ByVal xValue As Double, ByVal yValue As Double)
            CType(series.Curve.Points, PointPairList).Add(xValue, yValue)
            series.Redraw()
        End Sub

        ' Labels of the removed points go with them.
        Public Sub Clear()
            CType(series.Curve.Points, PointPairList).Clear()
            If series.Area IsNot Nothing Then series.Area.Pane.GraphObjList.RemoveAll(Function(o) o.Tag Is series)
            series.Redraw()
        End Sub
    End Class

    Public Class DataPoint
        Private ReadOnly series As Series
        Private ReadOnly point As PointPair

        Friend Sub New(ByVal owner As Series, ByVal pointPair As PointPair)
            series = owner
            point = pointPair
        End Sub

        ' The label is drawn as a text beside the point, on the axes of its series.
        Public Property Label As String
            Get
                Return CStr(point.Tag)
            End Get
            Set(ByVal value As String)
                point.Tag = value
                ' Each set adds one more text, and a series not yet added to a chart throws here
                ' because Area is Nothing; the chart control keeps one label per point and takes a
                ' label on a series that is in no chart yet.
                Dim text As New TextObj(value, point.X, point.Y, If(series.Curve.IsY2Axis, CoordType.AxisXY2Scale, CoordType.AxisXYScale), AlignH.Left, AlignV.Bottom)
                text.Tag = series
                text.FontSpec.Border.IsVisible = False
                series.Area.Pane.GraphObjList.Add(text)
                series.Redraw()
            End Set
        End Property
    End Class
End Namespace
