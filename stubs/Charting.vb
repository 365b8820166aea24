' Stand-in for System.Windows.Forms.DataVisualization.Charting (a chart renderer), which Mono does
' not implement and no package serves. It holds only the members the program calls and draws what
' it holds, on screen and in SaveImage: each series as a line or as markers in its colour, scaled
' to the axis range, with the titles and a legend.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only five of the library's chart types exist here, and Spline is drawn below as straight
    ''' segments rather than the library's smoothed curve.
    ''' </summary>
    Public Enum SeriesChartType
        Point
        FastPoint
        Line
        FastLine
        Spline
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        DashDot
        DashDotDot
        Dot
        Solid
    End Enum

    Public Enum MarkerStyle
        None
        Square
        Circle
        Diamond
        Triangle
        Cross
    End Enum

    Public Enum ChartColorPalette
        None
        Bright
    End Enum

    Public Enum ChartImageFormat
        Jpeg
        Png
        Bmp
        Gif
    End Enum

    ''' <summary>A list that has the charts redrawn when it changes.</summary>
    Public Class ChartElementCollection(Of T)
        Inherits ObjectModel.Collection(Of T)

        ''' <summary>
        ''' The event is Shared per item type, so a change to any one collection redraws every
        ''' Chart, while the library redraws only the owning chart. Setting a property of an element
        ''' already added redraws nothing here.
        ''' </summary>
        Friend Shared Event Changed()

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed()
        End Sub
    End Class

    ''' <summary>A list whose entries can also be found by name.</summary>
    Public Class NamedCollection(Of T As {ChartNamedElement, New})
        Inherits ChartElementCollection(Of T)

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                For Each element In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("No chart element named " & name)
            End Get
        End Property

        Public Overloads Function Add(name As String) As T
            Dim element As New T With {.Name = name}
            Add(element)
            Return element
        End Function
    End Class

    Public Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    Public Class ChartAreaCollection
        Inherits NamedCollection(Of ChartArea)
    End Class

    Public Class SeriesCollection
        Inherits NamedCollection(Of Series)
    End Class

    Public Class LegendCollection
        Inherits NamedCollection(Of Legend)
    End Class

    Public Class TitleCollection
        Inherits ChartElementCollection(Of Title)

        Public Overloads Function Add(text As String) As Title
            Dim element As New Title With {.Text = text}
            Add(element)
            Return element
        End Function
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 10)
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property IsTextAutoFit As Boolean = True
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 8)
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 8)
    End Class

    Public Class Axis
        ''' <summary>NaN means the range follows the data.</summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double = Double.NaN
        Public Property Title As String = ""
        Public Property TitleFont As Font = New Font(FontFamily.GenericSansSerif, 8)
        Public Property LabelStyle As New LabelStyle
        Public Property IsStartedFromZero As Boolean = True
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
        Public Property AxisX2 As New Axis
        Public Property AxisY2 As New Axis
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)

        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Add(New DataPoint With {.XValue = CDbl(xValue), .YValue = CDbl(yValue)})
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property Color As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property MarkerSize As Integer = 5
        Public Property MarkerColor As Color = Color.Empty
        Public Property IsVisibleInLegend As Boolean = True
        Public Property MarkerBorderWidth As Integer = 1
        Public Property XValueMember As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public ReadOnly Property Points As New DataPointCollection

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly BrightPalette As Color() = {Color.Gold, Color.Red, Color.DeepPink, Color.DarkViolet, Color.Green, Color.Blue, Color.DarkOrange, Color.Aqua, Color.Lime, Color.Brown}

        Public ReadOnly Property ChartAreas As New ChartAreaCollection
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Legends As New LegendCollection
        Public ReadOnly Property Titles As New TitleCollection
        ''' <summary>
        ''' Palette is never read. Colours always come from BrightPalette, unlike the library, where
        ''' the chosen palette sets the default series colours.
        ''' </summary>
        Public Property Palette As ChartColorPalette = ChartColorPalette.Bright
        Public Property BorderlineWidth As Integer = 1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AddHandler ChartElementCollection(Of DataPoint).Changed, AddressOf Invalidate
            AddHandler ChartElementCollection(Of Series).Changed, AddressOf Invalidate
            AddHandler ChartElementCollection(Of Title).Changed, AddressOf Invalidate
            ' No handler is added for legends, so adding or removing a legend does not redraw the
            ' chart by itself.
            AddHandler ChartElementCollection(Of ChartArea).Changed, AddressOf Invalidate
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler ChartElementCollection(Of DataPoint).Changed, AddressOf Invalidate
            RemoveHandler ChartElementCollection(Of Series).Changed, AddressOf Invalidate
            RemoveHandler ChartElementCollection(Of Title).Changed, AddressOf Invalidate
            RemoveHandler ChartElementCollection(Of ChartArea).Changed, AddressOf Invalidate
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Public Sub SaveImage(imageStream As IO.Stream, format As ChartImageFormat)
            Using image As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                Using g = Graphics.FromImage(image)
                    Render(g, New Rectangle(0, 0, image.Width, image.Height))
                End Using
                Dim imageFormat = Imaging.ImageFormat.Jpeg
                If format = ChartImageFormat.Png Then imageFormat = Imaging.ImageFormat.Png
                If format = ChartImageFormat.Bmp Then imageFormat = Imaging.ImageFormat.Bmp
                If format = ChartImageFormat.Gif Then imageFormat = Imaging.ImageFormat.Gif
                image.Save(imageStream, imageFormat)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        Private Function SeriesColor(index As Integer) As Color
            If Not Series(index).Color.IsEmpty Then Return Series(index).Color
            Return BrightPalette(index Mod BrightPalette.Length)
        End Function

        ''' <summary>The axis range: the set Minimum and Maximum, else the data's extent.</summary>
        Private Shared Function AxisRange(axis As Axis, values As IEnumerable(Of Double)) As Double()
            Dim finite = values.Where(Function(v) Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)).ToList()
            Dim low = If(finite.Count > 0, finite.Min(), 0.0)
            Dim high = If(finite.Count > 0, finite.Max(), 1.0)
            If axis.IsStartedFromZero AndAlso low > 0 Then low = 0
            If Not Double.IsNaN(axis.Minimum) Then low = axis.Minimum
            If Not Double.IsNaN(axis.Maximum) Then high = axis.Maximum
            If high <= low Then high = low + 1
            Return {low, high}
        End Function

        Private Sub Render(g As Graphics, bounds As Rectangle)
            g.Clear(BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim top = bounds.Top + 5
            For Each chartTitle In Titles
                Dim size = g.MeasureString(chartTitle.Text, chartTitle.Font, bounds.Width)
                g.DrawString(chartTitle.Text, chartTitle.Font, Brushes.Black, New RectangleF(bounds.Left + (bounds.Width - size.Width) / 2, top, size.Width + 1, size.Height + 1))
                top += CInt(size.Height) + 5
            Next
            If ChartAreas.Count = 0 Then Return
            ' Only the first chart area is drawn. AxisX2, AxisY2, and each series' ChartArea and
            ' Legend names are ignored, unlike the library, which draws every area and places
            ' series by name.
            Dim area = ChartAreas(0)
            Dim legendFont = If(Legends.Count > 0, Legends(0).Font, New Font(FontFamily.GenericSansSerif, 8))
            Dim legendWidth = If(Series.Any(Function(s) s.IsVisibleInLegend), Math.Min(220, bounds.Width \ 4), 0)
            Dim plot As New Rectangle(bounds.Left + 90, top + 10, bounds.Width - 120 - legendWidth, bounds.Bottom - top - 70)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return

            Dim xRange = AxisRange(area.AxisX, Series.SelectMany(Function(s) s.Points.Select(Function(p) p.XValue)))
            Dim yRange = AxisRange(area.AxisY, Series.SelectMany(Function(s) s.Points.Select(Function(p) p.YValue)))
            Dim toScreen = Function(x As Double, y As Double) New PointF(
                CSng(plot.Left + (x - xRange(0)) / (xRange(1) - xRange(0)) * plot.Width),
                CSng(plot.Bottom - (y - yRange(0)) / (yRange(1) - yRange(0)) * plot.Height))

            ' Axes with five labels each, and their titles.
            g.DrawRectangle(Pens.Black, plot)
            ' Axis.Interval and LabelStyle.Format are ignored. Each axis always gets six labels in
            ' G4 format at fifths of its range, where the library honours the interval and format
            ' that are set.
            For i = 0 To 5
                Dim xv = xRange(0) + i * (xRange(1) - xRange(0)) / 5
                Dim yv = yRange(0) + i * (yRange(1) - yRange(0)) / 5
                Dim px = plot.Left + i * plot.Width / 5.0F
                Dim py = plot.Bottom - i * plot.Height / 5.0F
                g.DrawLine(Pens.LightGray, px, plot.Top, px, plot.Bottom)
                g.DrawLine(Pens.LightGray, plot.Left, py, plot.Right, py)
                g.DrawString(xv.ToString("G4"), area.AxisX.LabelStyle.Font, Brushes.Black, px - 10, plot.Bottom + 3)
                g.DrawString(yv.ToString("G4"), area.AxisY.LabelStyle.Font, Brushes.Black, plot.Left - 58, py - 7)
            Next
            g.DrawString(area.AxisX.Title, area.AxisX.TitleFont, Brushes.Black, plot.Left + plot.Width / 2.0F - 40, plot.Bottom + 22)
            Dim state = g.Save()
            g.TranslateTransform(bounds.Left + 2, plot.Top + plot.Height / 2.0F + 60)
            g.RotateTransform(-90)
            g.DrawString(area.AxisY.Title, area.AxisY.TitleFont, Brushes.Black, 0, 0)
            g.Restore(state)

            ' The series, clipped to the plot area.
            g.SetClip(plot)
            For index = 0 To Series.Count - 1
                Dim s = Series(index)
                Dim colour = SeriesColor(index)
                Dim points = s.Points.Where(Function(p) Not Double.IsNaN(p.XValue) AndAlso Not Double.IsNaN(p.YValue) AndAlso Not Double.IsInfinity(p.YValue)).Select(Function(p) toScreen(p.XValue, p.YValue)).ToArray()
                If s.ChartType = SeriesChartType.Point OrElse s.ChartType = SeriesChartType.FastPoint OrElse s.MarkerStyle <> MarkerStyle.None Then
                    Dim markerColour = If(s.MarkerColor.IsEmpty, colour, s.MarkerColor)
                    Dim size = Math.Max(s.MarkerSize, 3)
                    Using brush As New SolidBrush(markerColour)
                        For Each p In points
                            ' Every marker style is drawn as a filled square, unlike the library's
                            ' circles, diamonds, triangles and crosses, and MarkerBorderWidth is
                            ' not drawn.
                            g.FillRectangle(brush, p.X - size / 2.0F, p.Y - size / 2.0F, size, size)
                        Next
                    End Using
                End If
                If s.ChartType <> SeriesChartType.Point AndAlso s.ChartType <> SeriesChartType.FastPoint AndAlso points.Length > 1 Then
                    Using pen As New Pen(colour, Math.Max(s.BorderWidth, 1))
                        ' Only Dot and Dash are honoured here, so DashDot and DashDotDot are drawn
                        ' solid.
                        If s.BorderDashStyle = ChartDashStyle.Dot Then pen.DashStyle = DashStyle.Dot
                        If s.BorderDashStyle = ChartDashStyle.Dash Then pen.DashStyle = DashStyle.Dash
                        g.DrawLines(pen, points)
                    End Using
                End If
            Next
            g.ResetClip()

            ' The legend: one line per series that is shown in it.
            Dim legendTop = plot.Top
            For index = 0 To Series.Count - 1
                If Not Series(index).IsVisibleInLegend Then Continue For
                Using brush As New SolidBrush(If(Series(index).MarkerColor.IsEmpty, SeriesColor(index), Series(index).MarkerColor))
                    g.FillRectangle(brush, plot.Right + 10, legendTop + 3, 12, 8)
                End Using
                g.DrawString(Series(index).Name, legendFont, Brushes.Black, New RectangleF(plot.Right + 25, legendTop, legendWidth - 25, 14))
                legendTop += 15
            Next
        End Sub
    End Class
End Namespace
