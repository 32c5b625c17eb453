' Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization.Charting),
' which Mono lacks in usable form. It draws only what this program uses: one chart area with two
' axes and a few line series.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartColorPalette
        None
    End Enum

    Public Enum SeriesChartType
        Line
    End Enum

    Public Class Axis
        Public Property IsLabelAutoFit As Boolean = True
        ''' <summary>
        ''' In this stub the axis limits default to a fixed 0 to 100 and are never computed from the
        ''' data. In the library chart, Minimum and Maximum default to NaN and the axis scales
        ''' automatically.
        ''' </summary>
        Public Property Maximum As Double = 100
        Public Property Minimum As Double = 0
        Public Property Title As String = ""
    End Class

    Public Class ChartArea
        Public Property AxisX As New Axis()
        Public Property AxisY As New Axis()
        Public Property BackColor As Color = Color.White
        Public Property Name As String = ""
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()

        Public Sub New(x As Double, y As Double)
            XValue = x
            YValues = New Double() {y}
        End Sub
    End Class

    ''' <summary>The points of one series; the owning chart repaints when they change.</summary>
    Public Class DataPointCollection
        Inherits List(Of DataPoint)

        Friend Owner As Control

        ''' <summary>
        ''' This stub's AddXY returns nothing, while the library's AddXY returns the index of the
        ''' added point.
        ''' </summary>
        Public Sub AddXY(x As Double, y As Double)
            Add(New DataPoint(x, y))
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Public Shadows Sub Clear()
            MyBase.Clear()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class Series
        Public Property BorderWidth As Integer = 1
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        ''' <summary>
        ''' In this stub a series defaults to black, and Palette and PaletteCustomColors are never
        ''' read when painting. The library chart gives series with unset colours their colours from
        ''' the palette.
        ''' </summary>
        Public Property Color As Color = Color.Black
        Public Property Legend As String = ""
        Public Property Name As String = ""
        Public ReadOnly Property Points As New DataPointCollection()
    End Class

    ''' <summary>Hands each added series' points to the chart, so that point changes repaint it.</summary>
    Public Class SeriesCollection
        Inherits List(Of Series)

        Private ReadOnly owner As Control

        Public Sub New(owner As Control)
            Me.owner = owner
        End Sub

        Public Shadows Sub Add(item As Series)
            item.Points.Owner = owner
            MyBase.Add(item)
            owner.Invalidate()
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As New List(Of ChartArea)()
        Public ReadOnly Property Series As SeriesCollection
        Public Property Palette As ChartColorPalette = ChartColorPalette.None
        Public Property PaletteCustomColors As Color() = New Color() {}

        Public Sub New()
            Series = New SeriesCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.Clear(BackColor)
            If ChartAreas.Count = 0 Then Return
            ' Only the first chart area is drawn, and each series' ChartArea, ChartType and Legend
            ' are ignored. The library chart draws each series in the area it names.
            Dim area = ChartAreas(0)
            Dim ax = area.AxisX
            Dim ay = area.AxisY
            Dim lineHeight = CInt(Font.GetHeight(g))

            ' Room on the left for the Y title and labels, below for the X labels and title.
            Dim labelWidth = CInt(g.MeasureString(ay.Maximum.ToString("0"), Font).Width)
            Dim titleWidth = CInt(g.MeasureString(ay.Title, Font).Width)
            Dim left = 4 + Math.Max(titleWidth, labelWidth) + 4
            Dim top = lineHeight + 12
            Dim plot As New Rectangle(left, top, Width - left - 12, Height - top - 2 * lineHeight - 8)
            If plot.Width <= 0 OrElse plot.Height <= 0 Then Return

            Using back As New SolidBrush(area.BackColor)
                g.FillRectangle(back, plot)
            End Using

            Dim xRange = If(ax.Maximum > ax.Minimum, ax.Maximum - ax.Minimum, 1.0)
            Dim yRange = If(ay.Maximum > ay.Minimum, ay.Maximum - ay.Minimum, 1.0)

            ' Grid lines and tick labels, five steps on each axis.
            Using textBrush As New SolidBrush(ForeColor), gridPen As New Pen(Color.LightGray)
                For k = 0 To 5
                    Dim xValue = ax.Minimum + xRange * k / 5
                    Dim yValue = ay.Minimum + yRange * k / 5
                    Dim px = plot.Left + CSng(plot.Width * k / 5)
                    Dim py = plot.Bottom - CSng(plot.Height * k / 5)
                    g.DrawLine(gridPen, px, plot.Top, px, plot.Bottom)
                    g.DrawLine(gridPen, plot.Left, py, plot.Right, py)
                    Dim xText = xValue.ToString("0")
                    Dim yText = yValue.ToString("0")
                    Dim xSize = g.MeasureString(xText, Font)
                    Dim ySize = g.MeasureString(yText, Font)
                    g.DrawString(xText, Font, textBrush, px - xSize.Width / 2, plot.Bottom + 2)
                    g.DrawString(yText, Font, textBrush, plot.Left - ySize.Width - 2, py - ySize.Height / 2)
                Next

                ' Titles: X centred under the labels, Y horizontally above the Y labels.
                Dim xTitleSize = g.MeasureString(ax.Title, Font)
                g.DrawString(ax.Title, Font, textBrush, plot.Left + (plot.Width - xTitleSize.Width) / 2, plot.Bottom + lineHeight + 4)
                g.DrawString(ay.Title, Font, textBrush, 4, 2)
            End Using

            Using axisPen As New Pen(Color.Black)
                g.DrawLine(axisPen, plot.Left, plot.Top, plot.Left, plot.Bottom)
                g.DrawLine(axisPen, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            End Using

            ' Each series as a line, clipped to the plot rectangle plus room for the pen width.
            Dim clip = plot
            clip.Inflate(3, 3)
            g.SetClip(clip)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            For Each s In Series
                If s.Points.Count < 2 Then Continue For
                Dim pts(s.Points.Count - 1) As PointF
                For k = 0 To s.Points.Count - 1
                    Dim p = s.Points(k)
                    pts(k) = New PointF(plot.Left + CSng((p.XValue - ax.Minimum) / xRange * plot.Width),
                                        plot.Bottom - CSng((p.YValues(0) - ay.Minimum) / yRange * plot.Height))
                Next
                Using linePen As New Pen(s.Color, Math.Max(1, s.BorderWidth))
                    g.DrawLines(linePen, pts)
                End Using
            Next
            g.ResetClip()
        End Sub
    End Class

End Namespace
