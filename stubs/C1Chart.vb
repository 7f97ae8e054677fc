Option Strict Off
' Stand-in for ComponentOne's C1Chart 2D chart control: draws the series of its chart groups as
' lines, bars or points on one pair of axes, with System.Drawing; only the members this program
' calls.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Xml

Namespace Global.C1.Win.C1Chart

    Public Enum Chart2DTypeEnum
        ''' <summary>Lines joining the points.</summary>
        XYPlot
        ''' <summary>A bar from zero to each point.</summary>
        Bar
        ''' <summary>The points only.</summary>
        Scatter
    End Enum

    Public Enum AnnotationMethodEnum
        ''' <summary>Numbers along the axis.</summary>
        Values
        ''' <summary>Only the axis's value labels.</summary>
        ValueLabels
    End Enum

    Public Enum TickMarksEnum
        None
        Outside
    End Enum

    Public Enum PointStyleSelectionEnum
        None
    End Enum

    ''' <summary>A series' X or Y values.</summary>
    Public Class ChartDataArray
        Friend values As Double() = New Double() {}

        ''' <summary>Replaces the values with those of an array (Nothing leaves none).</summary>
        Public Sub CopyDataIn(ByVal data As Object)
            Dim items As IList = TryCast(data, IList)
            If items Is Nothing Then
                values = New Double() {}
                Return
            End If
            ReDim values(items.Count - 1)
            For i As Integer = 0 To items.Count - 1
                values(i) = ToNumber(items(i))
            Next
        End Sub

        Private Shared Function ToNumber(ByVal value As Object) As Double
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Double.NaN
            Try
                Return Convert.ToDouble(value, CultureInfo.CurrentCulture)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                Return Double.NaN
            End Try
        End Function
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property X As New ChartDataArray()
        Public ReadOnly Property Y As New ChartDataArray()
        ''' <summary>The series' name in the legend.</summary>
        Public Property Label As String = ""
    End Class

    Public Class ChartDataSeriesCollection
        Friend ReadOnly items As New List(Of ChartDataSeries)

        Public Sub Add(ByVal series As ChartDataSeries)
            items.Add(series)
        End Sub

        Public Sub RemoveAll()
            items.Clear()
        End Sub
    End Class

    Public Class LineStyle
        ''' <summary>The colour of a bar, line or point; Empty leaves the series colour.</summary>
        Public Property Color As Color
    End Class

    ''' <summary>A colour for point PointIndex of series SeriesIndex of the group.</summary>
    Public Class PointStyle
        Public Property SeriesIndex As Integer = -1
        Public Property PointIndex As Integer = -1
        Public Property Selection As PointStyleSelectionEnum
        Public ReadOnly Property LineStyle As New LineStyle()
    End Class

    Public Class PointStylesCollection
        Friend ReadOnly items As New List(Of PointStyle)

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As PointStyle
            Get
                Return items(index)
            End Get
        End Property

        Public Function AddNewPointStyle() As PointStyle
            Dim style As New PointStyle()
            items.Add(style)
            Return style
        End Function

        Public Function IndexOf(ByVal style As PointStyle) As Integer
            Return items.IndexOf(style)
        End Function

        Public Sub Remove(ByVal style As PointStyle)
            items.Remove(style)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            items.RemoveAt(index)
        End Sub
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection()
        Public ReadOnly Property PointStylesList As New PointStylesCollection()
    End Class

    Public Class ChartGroup
        Public ReadOnly Property ChartData As New ChartData()
        Public Property ChartType As Chart2DTypeEnum = Chart2DTypeEnum.XYPlot
    End Class

    ''' <summary>The chart's two groups, drawn on the same axes.</summary>
    Public Class ChartGroupsCollection
        Friend ReadOnly items As ChartGroup() = {New ChartGroup(), New ChartGroup()}

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartGroup
            Get
                Return items(index)
            End Get
        End Property
    End Class

    ''' <summary>The axis's value labels. The program only clears them, so none are ever drawn.</summary>
    Public Class ValueLabelsCollection
        ''' <summary>
        ''' The body is empty, so nothing is removed, whereas C1Chart's Clear removes the axis's
        ''' value labels.
        ''' </summary>
        Public Sub Clear()
        End Sub
    End Class

    Public Class Axis
        ''' <summary>The axis range, used where AutoMin / AutoMax is False.</summary>
        Public Property Min As Double
        Public Property Max As Double
        ''' <summary>True: the range end comes from the data.</summary>
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property AnnoMethod As AnnotationMethodEnum = AnnotationMethodEnum.Values
        ''' <summary>The axis and its grid lines are drawn over the data.</summary>
        Public Property OnTop As Boolean
        Public Property TickMajor As TickMarksEnum = TickMarksEnum.Outside
        Public Property TickMinor As TickMarksEnum = TickMarksEnum.Outside
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection()
        ' Grid lines at the numbered values, set from the PropBag's GridMajor.
        Friend gridLines As Boolean
    End Class

    ''' <summary>Space in pixels between the control's edges and the chart.</summary>
    Public Class Margin
        Public Property Left As Integer = 5
        Public Property Right As Integer = 5
        Public Property Top As Integer = 5
        Public Property Bottom As Integer = 5
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As New Axis()
        Public ReadOnly Property AxisY As New Axis()
        Public ReadOnly Property Margins As New Margin()
    End Class

    ''' <summary>A box at the right listing the series labels with their colours.</summary>
    Public Class Legend
        Public Property Visible As Boolean
    End Class

    ''' <summary>
    ''' A chart of the series in ChartGroups(0) and (1), each drawn as its group's ChartType on the
    ''' axes of ChartArea, in a colour of its own unless a point style gives a point another.
    ''' </summary>
    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly palette As Color() = {Color.SteelBlue, Color.DarkOrange, Color.ForestGreen,
            Color.MediumOrchid, Color.Goldenrod, Color.Teal, Color.Sienna, Color.SlateGray}

        Private ReadOnly groups As New ChartGroupsCollection()
        Private ReadOnly area As New Area()
        Private ReadOnly _legend As New Legend()
        Private _propBag As String = ""
        Private _repaint As Boolean = True
        Private picture As Bitmap        ' the last drawing, shown as it is while Repaint is False

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ' The parts below are reached through these properties, so reaching one marks the chart
        ' for redrawing: changes made through them show without an explicit Refresh.

        Public ReadOnly Property ChartGroups As ChartGroupsCollection
            Get
                Invalidate()
                Return groups
            End Get
        End Property

        Public ReadOnly Property ChartArea As Area
            Get
                Invalidate()
                Return area
            End Get
        End Property

        Public ReadOnly Property Legend As Legend
            Get
                Invalidate()
                Return _legend
            End Get
        End Property

        ''' <summary>Accepted only: the program hands its data over through CopyDataIn.</summary>
        Public Property DataSource As Object

        ''' <summary>False keeps the last drawing on screen; True draws the chart again.</summary>
        Public Property Repaint As Boolean
            Get
                Return _repaint
            End Get
            Set(ByVal value As Boolean)
                _repaint = value
                If value Then Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The designer's saved layout (XML). Read from it: each group's ChartType, the X (South)
        ''' and Y (West) axes' Min, Max, AutoMin, AutoMax and major grid, and the legend's Visible.
        ''' </summary>
        Public Property PropBag As String
            Get
                Return _propBag
            End Get
            Set(ByVal value As String)
                _propBag = value
                Dim doc As New XmlDocument()
                Try
                    doc.LoadXml(value)
                Catch ex As XmlException
                    Return
                End Try
                Dim index As Integer = 0
                For Each group As XmlNode In doc.SelectNodes("//ChartGroupsCollection/ChartGroup")
                    Dim chartType As Chart2DTypeEnum
                    Dim typeNode As XmlNode = group.SelectSingleNode("ChartType")
                    If index < groups.items.Length AndAlso typeNode IsNot Nothing AndAlso [Enum].TryParse(typeNode.InnerText, chartType) Then
                        groups.items(index).ChartType = chartType
                    End If
                    index += 1
                Next
                For Each node As XmlElement In doc.SelectNodes("//Axes/Axis")
                    Dim axis As Axis = Nothing
                    Select Case node.GetAttribute("Compass")
                        Case "South" : axis = area.AxisX
                        Case "West" : axis = area.AxisY
                        Case Else : Continue For
                    End Select
                    Double.TryParse(node.GetAttribute("Min"), NumberStyles.Float, CultureInfo.InvariantCulture, axis.Min)
                    Double.TryParse(node.GetAttribute("Max"), NumberStyles.Float, CultureInfo.InvariantCulture, axis.Max)
                    axis.AutoMin = node.GetAttribute("AutoMin") <> "False"
                    axis.AutoMax = node.GetAttribute("AutoMax") <> "False"
                    Dim grid As XmlElement = TryCast(node.SelectSingleNode("GridMajor"), XmlElement)
                    axis.gridLines = grid IsNot Nothing AndAlso grid.GetAttribute("Visible") = "True"
                Next
                Dim legendNode As XmlElement = TryCast(doc.SelectSingleNode("//Legend"), XmlElement)
                If legendNode IsNot Nothing Then _legend.Visible = legendNode.GetAttribute("Visible") = "True"
                Invalidate()
            End Set
        End Property

        ' Nothing to hold back while the designer sets the chart up: it draws only when painted.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If _repaint OrElse picture Is Nothing OrElse picture.Size <> ClientSize Then
                If picture IsNot Nothing Then picture.Dispose()
                picture = New Bitmap(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
                Using g As Graphics = Graphics.FromImage(picture)
                    Draw(g)
                End Using
            End If
            e.Graphics.DrawImageUnscaled(picture, 0, 0)
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso picture IsNot Nothing Then picture.Dispose()
            MyBase.Dispose(disposing)
        End Sub

#Region "Drawing"

        ' A series to draw, with its group, its index in the group and its colour.
        Private Structure Plotted
            Public Group As ChartGroup
            Public Series As ChartDataSeries
            Public Index As Integer
            Public Color As Color
        End Structure

        Private Sub Draw(ByVal g As Graphics)
            g.Clear(BackColor)
            Dim plots As New List(Of Plotted)
            For Each group As ChartGroup In groups.items
                For Each series As ChartDataSeries In group.ChartData.SeriesList.items
                    plots.Add(New Plotted With {.Group = group, .Series = series,
                        .Index = group.ChartData.SeriesList.items.IndexOf(series), .Color = palette(plots.Count Mod palette.Length)})
                Next
            Next

            Dim outer As Rectangle = Rectangle.FromLTRB(area.Margins.Left, area.Margins.Top,
                ClientSize.Width - area.Margins.Right, ClientSize.Height - area.Margins.Bottom)
            If _legend.Visible AndAlso plots.Count > 0 Then outer.Width -= DrawLegend(g, outer, plots)

            Dim xMin, xMax, yMin, yMax As Double
            DataRange(plots, xMin, xMax, yMin, yMax)
            FitAxis(area.AxisX, xMin, xMax, Not plots.Exists(Function(q) q.Group.ChartType = Chart2DTypeEnum.Bar))
            FitAxis(area.AxisY, yMin, yMax, True)

            ' The plot rectangle, leaving room for the numbers and tick marks.
            Dim yStep As Double = NiceStep(yMax - yMin)
            Dim xStep As Double = NiceStep(xMax - xMin)
            Dim labelWidth As Single = 0
            If area.AxisY.AnnoMethod = AnnotationMethodEnum.Values Then
                For Each v As Double In Ticks(yMin, yMax, yStep)
                    labelWidth = Math.Max(labelWidth, g.MeasureString(TickText(v, yStep), Font).Width)
                Next
            End If
            Dim xLabels As Boolean = area.AxisX.AnnoMethod = AnnotationMethodEnum.Values
            Dim rightRoom As Integer = If(xLabels, CInt(g.MeasureString(TickText(xMax, xStep), Font).Width) \ 2 + 2, 8)
            Dim plot As Rectangle = Rectangle.FromLTRB(outer.Left + CInt(labelWidth) + 6, outer.Top + Font.Height \ 2,
                outer.Right - rightRoom, outer.Bottom - If(xLabels, Font.Height + 6, Font.Height \ 2 + 1))
            If plot.Width < 2 OrElse plot.Height < 2 Then Return
            Dim px As Func(Of Double, Single) = Function(v) CSng(Math.Max(-100000.0, Math.Min(100000.0, plot.Left + (v - xMin) / (xMax - xMin) * plot.Width)))
            Dim py As Func(Of Double, Single) = Function(v) CSng(Math.Max(-100000.0, Math.Min(100000.0, plot.Bottom - (v - yMin) / (yMax - yMin) * plot.Height)))

            If Not area.AxisX.OnTop Then DrawAxis(g, plot, area.AxisX, True, xMin, xMax, xStep, px)
            If Not area.AxisY.OnTop Then DrawAxis(g, plot, area.AxisY, False, yMin, yMax, yStep, py)
            g.SetClip(plot)
            For Each p As Plotted In plots
                DrawSeries(g, p, plots, px, py, yMin, yMax)
            Next
            g.ResetClip()
            If area.AxisX.OnTop Then DrawAxis(g, plot, area.AxisX, True, xMin, xMax, xStep, px)
            If area.AxisY.OnTop Then DrawAxis(g, plot, area.AxisY, False, yMin, yMax, yStep, py)
        End Sub

        ' The data's range; a bar reaches from zero and takes half a unit either side of its X.
        Private Shared Sub DataRange(ByVal plots As List(Of Plotted), ByRef xMin As Double, ByRef xMax As Double, ByRef yMin As Double, ByRef yMax As Double)
            xMin = Double.MaxValue
            xMax = Double.MinValue
            yMin = Double.MaxValue
            yMax = Double.MinValue
            For Each p As Plotted In plots
                Dim bar As Boolean = p.Group.ChartType = Chart2DTypeEnum.Bar
                For i As Integer = 0 To PointCount(p.Series) - 1
                    Dim x As Double = p.Series.X.values(i)
                    Dim y As Double = p.Series.Y.values(i)
                    If Not IsFinite(x) OrElse Not IsFinite(y) Then Continue For
                    xMin = Math.Min(xMin, If(bar, x - 0.5, x))
                    xMax = Math.Max(xMax, If(bar, x + 0.5, x))
                    yMin = Math.Min(yMin, If(bar, Math.Min(y, 0), y))
                    yMax = Math.Max(yMax, If(bar, Math.Max(y, 0), y))
                Next
            Next
            If xMin > xMax Then
                xMin = 0
                xMax = 1
            End If
            If yMin > yMax Then
                yMin = 0
                yMax = 1
            End If
        End Sub

        ' An axis range: the data's, rounded out to whole steps if asked, where Auto is on.
        Private Shared Sub FitAxis(ByVal axis As Axis, ByRef min As Double, ByRef max As Double, ByVal round As Boolean)
            If Not max > min Then
                min -= 0.5
                max = min + 1
            End If
            If round Then
                Dim stepSize As Double = NiceStep(max - min)
                min = Math.Floor(min / stepSize) * stepSize
                max = Math.Ceiling(max / stepSize) * stepSize
            End If
            If Not axis.AutoMin Then min = axis.Min
            If Not axis.AutoMax Then max = axis.Max
            If Not max > min Then
                min -= 0.5
                max = min + 1
            End If
        End Sub

        Private Shared Function PointCount(ByVal series As ChartDataSeries) As Integer
            Return Math.Min(series.X.values.Length, series.Y.values.Length)
        End Function

        Private Shared Function IsFinite(ByVal v As Double) As Boolean
            Return Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
        End Function

        ' A step of 1, 2 or 5 times a power of ten giving about five intervals.
        Private Shared Function NiceStep(ByVal range As Double) As Double
            Dim power As Double = Math.Pow(10, Math.Floor(Math.Log10(range / 5)))
            For Each factor As Double In {1.0, 2.0, 5.0}
                If range / (factor * power) <= 6 Then Return factor * power
            Next
            Return 10 * power
        End Function

        Private Shared Iterator Function Ticks(ByVal min As Double, ByVal max As Double, ByVal stepSize As Double) As IEnumerable(Of Double)
            For k As Double = Math.Ceiling(min / stepSize - 0.000001) To Math.Floor(max / stepSize + 0.000001)
                Yield k * stepSize
            Next
        End Function

        Private Shared Function TickText(ByVal v As Double, ByVal stepSize As Double) As String
            Dim decimals As Integer = Math.Max(0, CInt(-Math.Floor(Math.Log10(stepSize))))
            Return v.ToString("F" & decimals, CultureInfo.CurrentCulture)
        End Function

        ' One axis: its grid lines, tick marks and numbers, then the axis line.
        Private Sub DrawAxis(ByVal g As Graphics, ByVal plot As Rectangle, ByVal axis As Axis, ByVal horizontal As Boolean,
                             ByVal min As Double, ByVal max As Double, ByVal stepSize As Double, ByVal map As Func(Of Double, Single))
            Using gridPen As New Pen(Color.LightGray) With {.DashStyle = DashStyle.Dash}, textBrush As New SolidBrush(ForeColor)
                For Each v As Double In Ticks(min, max, stepSize)
                    Dim at As Single = map(v)
                    Dim half As Single = map(v + stepSize / 2)
                    Dim text As String = TickText(v, stepSize)
                    Dim size As SizeF = g.MeasureString(text, Font)
                    If horizontal Then
                        If axis.gridLines Then g.DrawLine(gridPen, at, plot.Top, at, plot.Bottom)
                        If axis.TickMajor <> TickMarksEnum.None Then g.DrawLine(SystemPens.ControlText, at, plot.Bottom, at, plot.Bottom + 4)
                        If axis.TickMinor <> TickMarksEnum.None AndAlso v + stepSize / 2 <= max Then g.DrawLine(SystemPens.ControlText, half, plot.Bottom, half, plot.Bottom + 2)
                        If axis.AnnoMethod = AnnotationMethodEnum.Values Then g.DrawString(text, Font, textBrush, at - size.Width / 2, plot.Bottom + 5)
                    Else
                        If axis.gridLines Then g.DrawLine(gridPen, plot.Left, at, plot.Right, at)
                        If axis.TickMajor <> TickMarksEnum.None Then g.DrawLine(SystemPens.ControlText, plot.Left - 4, at, plot.Left, at)
                        If axis.TickMinor <> TickMarksEnum.None AndAlso v + stepSize / 2 <= max Then g.DrawLine(SystemPens.ControlText, plot.Left - 2, half, plot.Left, half)
                        If axis.AnnoMethod = AnnotationMethodEnum.Values Then g.DrawString(text, Font, textBrush, plot.Left - 5 - size.Width, at - size.Height / 2)
                    End If
                Next
            End Using
            If horizontal Then
                g.DrawLine(SystemPens.ControlText, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            Else
                g.DrawLine(SystemPens.ControlText, plot.Left, plot.Top, plot.Left, plot.Bottom)
            End If
        End Sub

        ' The colour of point i of a series: the last point style naming it, else the series'.
        Private Shared Function PointColor(ByVal p As Plotted, ByVal i As Integer) As Color
            Dim result As Color = p.Color
            For Each style As PointStyle In p.Group.ChartData.PointStylesList.items
                If style.SeriesIndex = p.Index AndAlso style.PointIndex = i AndAlso Not style.LineStyle.Color.IsEmpty Then result = style.LineStyle.Color
            Next
            Return result
        End Function

        Private Shared Sub DrawSeries(ByVal g As Graphics, ByVal p As Plotted, ByVal plots As List(Of Plotted),
                                      ByVal px As Func(Of Double, Single), ByVal py As Func(Of Double, Single),
                                      ByVal yMin As Double, ByVal yMax As Double)
            Dim xs As Double() = p.Series.X.values
            Dim ys As Double() = p.Series.Y.values
            Dim count As Integer = PointCount(p.Series)
            Select Case p.Group.ChartType
                Case Chart2DTypeEnum.Bar
                    ' Half of the narrowest X spacing, shared by the group's series side by side.
                    Dim spacing As Double = 1
                    For i As Integer = 1 To count - 1
                        Dim gap As Double = Math.Abs(xs(i) - xs(i - 1))
                        If gap > 0 AndAlso gap < spacing Then spacing = gap
                    Next
                    Dim inGroup As Integer = plots.FindAll(Function(q) q.Group Is p.Group).Count
                    Dim width As Single = (px(spacing / 2) - px(0)) / inGroup
                    Dim zero As Single = py(Math.Max(yMin, Math.Min(yMax, 0)))
                    For i As Integer = 0 To count - 1
                        If Not IsFinite(xs(i)) OrElse Not IsFinite(ys(i)) Then Continue For
                        Dim left As Single = px(xs(i)) - width * inGroup / 2 + width * p.Index
                        Dim top As Single = Math.Min(zero, py(ys(i)))
                        Dim bar As New RectangleF(left, top, Math.Max(1, width), Math.Max(1, Math.Abs(py(ys(i)) - zero)))
                        Using brush As New SolidBrush(PointColor(p, i))
                            g.FillRectangle(brush, bar)
                        End Using
                        g.DrawRectangle(SystemPens.ControlDarkDark, bar.X, bar.Y, bar.Width, bar.Height)
                    Next
                Case Chart2DTypeEnum.XYPlot
                    ' Lines through the points, broken at missing values.
                    Dim line As New List(Of PointF)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    Using pen As New Pen(p.Color, 1.5F)
                        For i As Integer = 0 To count
                            If i < count AndAlso IsFinite(xs(i)) AndAlso IsFinite(ys(i)) Then
                                line.Add(New PointF(px(xs(i)), py(ys(i))))
                            Else
                                If line.Count > 1 Then g.DrawLines(pen, line.ToArray())
                                line.Clear()
                            End If
                        Next
                    End Using
                    DrawPoints(g, p, px, py, True)
                Case Chart2DTypeEnum.Scatter
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    DrawPoints(g, p, px, py, False)
            End Select
            g.SmoothingMode = SmoothingMode.None
        End Sub

        ' Dots at the points: all of them, or only those a point style colours.
        Private Shared Sub DrawPoints(ByVal g As Graphics, ByVal p As Plotted, ByVal px As Func(Of Double, Single),
                                      ByVal py As Func(Of Double, Single), ByVal styledOnly As Boolean)
            For i As Integer = 0 To PointCount(p.Series) - 1
                Dim x As Double = p.Series.X.values(i)
                Dim y As Double = p.Series.Y.values(i)
                If Not IsFinite(x) OrElse Not IsFinite(y) Then Continue For
                Dim color As Color = PointColor(p, i)
                If styledOnly AndAlso color = p.Color Then Continue For
                Using brush As New SolidBrush(color)
                    g.FillEllipse(brush, px(x) - 2.5F, py(y) - 2.5F, 5, 5)
                End Using
            Next
        End Sub

        ' Draws the legend at the right of the area and returns the width it takes.
        Private Function DrawLegend(ByVal g As Graphics, ByVal outer As Rectangle, ByVal plots As List(Of Plotted)) As Integer
            Dim width As Single = 0
            For Each p As Plotted In plots
                width = Math.Max(width, g.MeasureString(p.Series.Label, Font).Width)
            Next
            Dim box As New Rectangle(outer.Right - CInt(width) - 28, outer.Top, CInt(width) + 26, plots.Count * (Font.Height + 4) + 6)
            g.DrawRectangle(SystemPens.ControlDark, box)
            Using textBrush As New SolidBrush(ForeColor)
                For i As Integer = 0 To plots.Count - 1
                    Dim y As Integer = box.Top + 4 + i * (Font.Height + 4)
                    Using brush As New SolidBrush(plots(i).Color)
                        g.FillRectangle(brush, box.Left + 5, y + Font.Height \ 2 - 4, 12, 8)
                    End Using
                    g.DrawString(plots(i).Series.Label, Font, textBrush, box.Left + 21, y)
                Next
            End Using
            Return box.Width + 6
        End Function

#End Region

    End Class

End Namespace
