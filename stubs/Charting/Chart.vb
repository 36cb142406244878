' Stand-in for the chart control of System.Windows.Forms.DataVisualization, which Mono does not
' implement. It holds only the types and members the game calls, and paints each enabled Line
' series as a line through its points, a Pie series as slices in proportion to its values, the
' titles, the Y axis title and a legend of the series names.
Imports System.ComponentModel

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Line
        Pie
    End Enum

    Public Enum ChartColorPalette
        Bright
        EarthTones
        Fire
        Pastel
        SeaGreen
    End Enum

    ''' <summary>A list of named chart parts that repaints its chart whenever it changes.</summary>
    Public Class NamedCollection(Of T As {ChartPart, New})
        Inherits ObjectModel.Collection(Of T)

        Friend Owner As Chart

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                Return Me.First(Function(p) p.Name = name)
            End Get
        End Property

        Public Overloads Function Add(ByVal name As String) As T
            ' Unlike the library's collection, which throws an ArgumentException when a part with
            ' the same name is already there, this Add accepts duplicate names, and the name
            ' indexer then returns the first match.
            Dim part As New T With {.Name = name}
            Add(part)
            Return part
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Owner = Owner
            MyBase.InsertItem(index, item)
            item.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartPart
        Friend Owner As Chart
        Public Property Name As String

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class Axis
        Public Property Title As String = ""
        Public ReadOnly Property LabelStyle As New LabelStyle
    End Class

    Public Class ChartArea3DStyle
        ''' <summary>
        ''' Enable3D here, like LabelStyle.Enabled, is only stored and never read by OnPaint, while
        ''' the library draws the area in 3-D when it is set.
        ''' </summary>
        Public Property Enable3D As Boolean
    End Class

    Public Class ChartArea
        Inherits ChartPart
        Public Property BackColor As Color = Color.White
        Public Property BorderColor As Color = Color.Black
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
    End Class

    Public Class Legend
        Inherits ChartPart
    End Class

    Public Class Title
        Inherits ChartPart
        Public Property Text As String = ""
        Public Property Font As Font = SystemFonts.DefaultFont
    End Class

    Public Class DataPoint
        Public Property Label As String
        Public Property XValue As Double
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits ObjectModel.Collection(Of DataPoint)

        Friend Series As Series

        ''' <summary>A numeric x places the point; any other x labels it, placed by its order.</summary>
        Public Sub AddXY(ByVal xValue As Object, ByVal yValue As Object)
            Dim point As New DataPoint With {.Label = Convert.ToString(xValue), .XValue = Count, .YValue = If(yValue Is Nothing, 0, Convert.ToDouble(yValue))}
            If IsNumeric(xValue) AndAlso Not TypeOf xValue Is String Then point.XValue = Convert.ToDouble(xValue)
            Add(point)
            Series.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Series.Changed()
        End Sub
    End Class

    Public Class Series
        Inherits ChartPart

        Private ReadOnly customProperties As New Dictionary(Of String, String)

        Public Property ChartArea As String
        Public Property Legend As String
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Points As New DataPointCollection With {.Series = Me}

        Default Public Property Item(ByVal name As String) As String
            Get
                Return If(customProperties.ContainsKey(name), customProperties(name), "")
            End Get
            Set(ByVal value As String)
                customProperties(name) = value
            End Set
        End Property
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As New NamedCollection(Of ChartArea) With {.Owner = Me}
        Public ReadOnly Property Legends As New NamedCollection(Of Legend) With {.Owner = Me}
        Public ReadOnly Property Series As New NamedCollection(Of Series) With {.Owner = Me}
        Public ReadOnly Property Titles As New NamedCollection(Of Title) With {.Owner = Me}
        Public Property Palette As ChartColorPalette = ChartColorPalette.Bright

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Each palette here is five colours that repeat by series or slice index, where the
        ''' library's palettes hold longer lists, so a sixth series here takes the first colour
        ''' again.
        ''' </summary>
        Private Function Colours() As Color()
            Select Case Palette
                Case ChartColorPalette.EarthTones
                    Return {Color.Sienna, Color.OliveDrab, Color.Goldenrod, Color.SaddleBrown, Color.DarkKhaki}
                Case ChartColorPalette.Fire
                    Return {Color.Gold, Color.Red, Color.DarkOrange, Color.Firebrick, Color.OrangeRed}
                Case ChartColorPalette.Pastel
                    Return {Color.SkyBlue, Color.LightCoral, Color.PaleGreen, Color.Plum, Color.Khaki}
                Case ChartColorPalette.SeaGreen
                    Return {Color.SeaGreen, Color.MediumAquamarine, Color.Teal, Color.DarkSeaGreen, Color.CadetBlue}
                Case Else
                    Return {Color.Green, Color.Blue, Color.Purple, Color.Lime, Color.Fuchsia}
            End Select
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim colour = Colours()
            Dim shown = Series.Where(Function(s) s.Enabled).ToList()
            Dim top = 4
            For Each t In Titles
                g.DrawString(t.Text, t.Font, Brushes.Black, 4, top)
                top += t.Font.Height + 2
            Next
            ' Only the first chart area is drawn and every series lands in it whatever its
            ' ChartArea name says, whereas the library places each series in its named area.
            Dim area = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            If area.AxisY.Title <> "" Then
                g.DrawString(area.AxisY.Title, Font, Brushes.Black, 4, top)
                top += Font.Height + 2
            End If
            Dim plot As New Rectangle(60, top, Math.Max(1, Width - 230), Math.Max(1, Height - top - 24))
            Dim pie = shown.FirstOrDefault(Function(s) s.ChartType = SeriesChartType.Pie)
            Dim names As List(Of String)
            Using fill As New SolidBrush(area.BackColor), border As New Pen(area.BorderColor)
                g.FillRectangle(fill, plot)
                g.DrawRectangle(border, plot)
            End Using
            If pie IsNot Nothing Then
                names = pie.Points.Select(Function(p) p.Label).ToList()
                Dim total = pie.Points.Sum(Function(p) Math.Abs(p.YValue))
                Dim angle As Single = -90
                Dim side = Math.Min(plot.Width, plot.Height) - 8
                For i = 0 To pie.Points.Count - 1
                    If total = 0 Then Exit For
                    Dim sweep = CSng(360 * Math.Abs(pie.Points(i).YValue) / total)
                    Using brush As New SolidBrush(colour(i Mod colour.Length))
                        g.FillPie(brush, plot.X + 4, plot.Y + 4, side, side, angle, sweep)
                    End Using
                    angle += sweep
                Next
            Else
                names = shown.Select(Function(s) s.Name).ToList()
                Dim points = shown.SelectMany(Function(s) s.Points).ToList()
                If points.Count > 0 Then
                    Dim minX = points.Min(Function(p) p.XValue), maxX = points.Max(Function(p) p.XValue)
                    Dim minY = points.Min(Function(p) p.YValue), maxY = points.Max(Function(p) p.YValue)
                    If maxX = minX Then maxX = minX + 1
                    If maxY = minY Then maxY = minY + 1
                    g.DrawString(maxY.ToString("#,0.##"), Font, Brushes.Black, 0, plot.Top)
                    g.DrawString(minY.ToString("#,0.##"), Font, Brushes.Black, 0, plot.Bottom - Font.Height)
                    For i = 0 To shown.Count - 1
                        Dim line = shown(i).Points.Select(Function(p) New PointF(CSng(plot.X + (p.XValue - minX) / (maxX - minX) * plot.Width), CSng(plot.Bottom - (p.YValue - minY) / (maxY - minY) * plot.Height))).ToArray()
                        Using pen As New Pen(colour(i Mod colour.Length), 2)
                            If line.Length > 1 Then g.DrawLines(pen, line)
                            If line.Length = 1 Then g.DrawEllipse(pen, line(0).X - 2, line(0).Y - 2, 4, 4)
                        End Using
                    Next
                End If
            End If
            ' The legend is drawn even when Legends is empty and ignores each series' Legend name,
            ' whereas the library shows no legend unless one is added.
            For i = 0 To names.Count - 1
                Using brush As New SolidBrush(colour(i Mod colour.Length))
                    g.FillRectangle(brush, plot.Right + 10, plot.Top + i * 18, 12, 12)
                End Using
                g.DrawString(names(i), Font, Brushes.Black, plot.Right + 26, plot.Top + i * 18)
            Next
        End Sub
    End Class

End Namespace
