' Stand-in for .NET Framework's System.Windows.Forms.DataVisualization (Mono's copy throws
' NotImplementedException): a chart control that draws its pie series, each point a slice in its
' colour with its axis label.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq

Namespace System.Windows.Forms.DataVisualization.Charting
    Public Enum SeriesChartType
        Pie
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        Yes
        No
    End Enum

    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
    End Class

    Public Class ChartArea
        Public Property Name As String
        ''' <summary>
        ''' Enable3D is never read when painting here, so the pie stays flat, unlike the .NET chart,
        ''' which draws it in 3D when this is set.
        ''' </summary>
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle()
        ''' <summary>
        ''' The chart area's colours are ignored by this stub's painting, where the .NET chart fills
        ''' its chart areas with them.
        ''' </summary>
        Public Property BackColor As Color
        Public Property BackImageTransparentColor As Color
        Public Property BackSecondaryColor As Color
    End Class

    Public Class SmartLabelStyle
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle
    End Class

    Public Class DataPoint
        Public Property AxisLabel As String = ""
        Public Property YValues As Double()
        Public Property Color As Color
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Friend Changed As Action = Sub()
                                   End Sub

        ''' <summary>Adds a point: a text X becomes its axis label.</summary>
        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Add(New DataPoint With {.AxisLabel = If(TypeOf xValue Is String, CStr(xValue), ""), .YValues = {Convert.ToDouble(yValue)}})
            Return Count - 1
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property ChartType As SeriesChartType
        Public Property Color As Color
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle()
        Public ReadOnly Property Points As New DataPointCollection()
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        Private ReadOnly chart As Chart
        Friend Sub New(chart As Chart)
            Me.chart = chart
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                Return Items.First(Function(s) s.Name = name)
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            MyBase.InsertItem(index, item)
            item.Points.Changed = AddressOf chart.Invalidate
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            Series = New SeriesCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub
        Public ReadOnly Property ChartAreas As New List(Of ChartArea)
        Public ReadOnly Property Series As SeriesCollection
        Public Property BackSecondaryColor As Color

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>Each pie series fills the control: slices clockwise from the top, labelled at their middle.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim size = Math.Min(ClientSize.Width, ClientSize.Height) - 20
            If size <= 0 Then Return
            Dim pie As New Rectangle((ClientSize.Width - size) \ 2, (ClientSize.Height - size) \ 2, size, size)
            ' Every pie series is drawn over the whole control, whatever ChartArea it names,
            ' unlike the .NET chart, which lays each series out in its own chart area.
            For Each pieSeries In Series.Where(Function(s) s.ChartType = SeriesChartType.Pie)
                Dim total = pieSeries.Points.Sum(Function(p) p.YValues(0))
                Dim start As Single = -90
                For Each point In pieSeries.Points.Where(Function(p) total > 0 AndAlso p.YValues(0) > 0)
                    Dim sweep = CSng(360 * point.YValues(0) / total)
                    ' A point given no colour keeps Color.Empty and is filled transparent here,
                    ' where the .NET chart gives it a colour from its palette.
                    Using brush As New SolidBrush(point.Color)
                        e.Graphics.FillPie(brush, pie, start, sweep)
                    End Using
                    Dim middle = (start + sweep / 2) * Math.PI / 180
                    Dim labelSize = e.Graphics.MeasureString(point.AxisLabel, Font)
                    e.Graphics.DrawString(point.AxisLabel, Font, Brushes.Black, CSng(pie.X + size / 2 * (1 + 0.6 * Math.Cos(middle)) - labelSize.Width / 2), CSng(pie.Y + size / 2 * (1 + 0.6 * Math.Sin(middle)) - labelSize.Height / 2))
                    start += sweep
                Next
            Next
        End Sub
    End Class
End Namespace
