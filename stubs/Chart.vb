' Stand-in for the Chart control of System.Windows.Forms.DataVisualization.Charting, which is
' unimplemented under Mono. Only the types and members the program uses: it keeps the chart areas,
' legends and series the code puts in and paints each series as a plain line over the axis range,
' with a legend of series names.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting
    Public Enum SeriesChartType
        Line
        Spline
    End Enum

    Public Enum ChartColorPalette
        EarthTones
    End Enum

    Public Enum DateTimeIntervalType
        Number
    End Enum

    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property Title As String = ""
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public Property AxisX As New Axis()
        Public Property AxisY As New Axis()
    End Class

    Public Class Legend
        Public Property Name As String
        Public Property Font As Font
        Public Property IsTextAutoFit As Boolean = True
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Friend Chart As Chart

        Public Sub AddXY(xValue As Object, yValue As Object)
            Add(New DataPoint With {.XValue = CDbl(xValue), .YValues = {CDbl(yValue)}})
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        ''' <summary>
        ''' A new Series defaults to Line here, the first value of this cut-down enum; the library's
        ''' Series defaults to Column.
        ''' </summary>
        Public Property ChartType As SeriesChartType
        Public Property BorderWidth As Integer = 1
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property LegendText As String = ""
        Public Property YValuesPerPoint As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection()
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        Private ReadOnly _chart As Chart

        Friend Sub New(chart As Chart)
            _chart = chart
        End Sub

        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function

        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                For Each s As Series In Me
                    If s.Name = name Then Return s
                Next
                Throw New ArgumentException("No series named " & name)
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Points.Chart = _chart
            MyBase.InsertItem(index, item)
            _chart.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _chart.Invalidate()
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Colors As Color() = {Color.SaddleBrown, Color.DarkGreen, Color.Peru, Color.Olive, Color.Sienna, Color.DarkKhaki, Color.Maroon, Color.OliveDrab, Color.Goldenrod, Color.DarkSlateGray}

        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As SeriesCollection
        ''' <summary>
        ''' The palette is stored but ignored: this stub always colours series from the fixed Colors
        ''' list, while the library's EarthTones palette sets the series colours.
        ''' </summary>
        Public Property Palette As ChartColorPalette

        Public Sub New()
            Series = New SeriesCollection(Me)
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>The axis's range where it is set, else the range of the values.</summary>
        Private Shared Sub Range(axis As Axis, values As IEnumerable(Of Double), ByRef low As Double, ByRef high As Double)
            low = If(Double.IsNaN(axis.Minimum), If(values.Any(), values.Min(), 0), axis.Minimum)
            high = If(Double.IsNaN(axis.Maximum), If(values.Any(), values.Max(), 1), axis.Maximum)
            If high <= low Then high = low + 1
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Return
            Dim g As Graphics = e.Graphics
            ' Only the first chart area is drawn, and each Series' ChartArea and Legend names are
            ' ignored; the library places a series in the area its ChartArea names.
            Dim area As ChartArea = ChartAreas(0)
            Dim points = Series.SelectMany(Function(s) s.Points)
            Dim xLow, xHigh, yLow, yHigh As Double
            Range(area.AxisX, points.Select(Function(p) p.XValue), xLow, xHigh)
            Range(area.AxisY, points.Select(Function(p) p.YValues(0)), yLow, yHigh)
            Dim legendWidth As Integer = If(Legends.Count > 0, 180, 0)
            Dim plot As New Rectangle(60, 10, Math.Max(10, Width - 80 - legendWidth), Math.Max(10, Height - 60))
            g.DrawRectangle(Pens.Black, plot)
            g.DrawString(xLow.ToString("0.##"), Font, Brushes.Black, plot.Left, plot.Bottom + 2)
            g.DrawString(xHigh.ToString("0.##"), Font, Brushes.Black, plot.Right - 30, plot.Bottom + 2)
            g.DrawString(yLow.ToString("0.##"), Font, Brushes.Black, 5, plot.Bottom - 12)
            g.DrawString(yHigh.ToString("0.##"), Font, Brushes.Black, 5, plot.Top)
            g.DrawString(area.AxisX.Title, Font, Brushes.Black, plot.Left + plot.Width \ 3, plot.Bottom + 20)
            g.DrawString(area.AxisY.Title, Font, Brushes.Black, plot.Left + 5, plot.Top + 5)
            Dim legendFont As Font = If(Legends.Count > 0 AndAlso Legends(0).Font IsNot Nothing, Legends(0).Font, Font)
            For i As Integer = 0 To Series.Count - 1
                Dim s As Series = Series(i)
                Using pen As New Pen(Colors(i Mod Colors.Length), Math.Max(1, s.BorderWidth))
                    ' Every series is drawn as straight segments whatever its ChartType, so Spline
                    ' is not curved as in the library; axis Interval is ignored too, and only the
                    ' low and high values are labelled.
                    Dim screen = s.Points.Select(Function(p) New PointF(
                        CSng(plot.Left + (p.XValue - xLow) / (xHigh - xLow) * plot.Width),
                        CSng(plot.Bottom - (p.YValues(0) - yLow) / (yHigh - yLow) * plot.Height))).ToArray()
                    g.SetClip(plot)
                    If screen.Length > 1 Then g.DrawLines(pen, screen)
                    g.ResetClip()
                    If legendWidth > 0 Then
                        Dim y As Integer = plot.Top + i * (legendFont.Height + 4)
                        g.DrawLine(pen, plot.Right + 10, y + legendFont.Height \ 2, plot.Right + 30, y + legendFont.Height \ 2)
                        g.DrawString(If(s.LegendText = "", s.Name, s.LegendText), legendFont, Brushes.Black, plot.Right + 34, y)
                    End If
                End Using
            Next
        End Sub
    End Class
End Namespace
