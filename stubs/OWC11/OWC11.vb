' A stand-in for OWC11, the Office Web Components 11 chart space: a COM renderer that can't be had here.
' It holds only the members the chart page calls; ExportPicture draws what the page gave it as a GIF.
Namespace OWC11

    Public Enum ChartDimensionsEnum
        chDimSeriesNames
        chDimCategories
        chDimValues
        chDimXValues
        chDimYValues
        chDimBubbleValues
        chDimThetaValues
        chDimRValues
        chDimOpenValues
        chDimHighValues
        chDimLowValues
        chDimCloseValues
    End Enum

    Public Enum ChartSpecialDataSourcesEnum
        chDataLiteral
    End Enum

    Public Enum ChartLegendPositionEnum
        chLegendPositionBottom
    End Enum

    Public Enum UnderlineStyleEnum
        owcUnderlineStyleSingle = 1
    End Enum

    Public Class ChartConstants
        Public ReadOnly chChartTypeBar3D As Integer = 50
        Public ReadOnly chChartTypeLine3D As Integer = 54
    End Class

    ''' <summary>A list whose Add() makes, adds and returns a new item.</summary>
    Public Class ChartItems(Of T As New)
        Inherits List(Of T)

        Public Overloads Function Add() As T
            Dim item As New T
            MyBase.Add(item)
            Return item
        End Function
    End Class

    Public Class ChartSpace
        Private Shared ReadOnly Colours() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange}

        Public ReadOnly Property Charts As New ChartItems(Of Chart)
        Public ReadOnly Property Constants As Object = New ChartConstants
        Public Property HasChartSpaceTitle As Boolean
        Public ReadOnly Property ChartSpaceTitle As New Title

        Public Sub Clear()
            Charts.Clear()
            HasChartSpaceTitle = False
        End Sub

        ''' <summary>
        ''' Draws the title, each series of the first chart as lines against the point index, a dashed
        ''' least-squares line where a trendline was added, and the legend; writes it as a GIF.
        ''' </summary>
        Public Sub ExportPicture(FileName As String, FilterName As String, Width As Integer, Height As Integer)
            ' FilterName is ignored and the file is always written as a GIF, whereas OWC11 chooses
            ' the picture format from the filter name.
            Using picture As New Bitmap(Width, Height), g As Graphics = Graphics.FromImage(picture)
                g.Clear(Color.White)
                If HasChartSpaceTitle Then
                    Dim style As FontStyle = If(ChartSpaceTitle.Font.Bold, FontStyle.Bold, FontStyle.Regular) Or
                        If(ChartSpaceTitle.Font.Underline = UnderlineStyleEnum.owcUnderlineStyleSingle, FontStyle.Underline, FontStyle.Regular)
                    Using titleFont As New Font(FontFamily.GenericSansSerif, 14, style)
                        g.DrawString(ChartSpaceTitle.Caption, titleFont, Brushes.Black, New RectangleF(0, 8, Width, 30), New StringFormat With {.Alignment = StringAlignment.Center})
                    End Using
                End If
                ' Only the first chart is drawn here, unlike OWC11, which lays out every chart in
                ' the chart space.
                If Charts.Count > 0 Then DrawChart(g, Charts(0), New Rectangle(40, 50, Width - 80, Height - 110))
                Using file As New FileStream(FileName, FileMode.Create)
                    picture.Save(file, ImageFormat.Gif)
                End Using
            End Using
        End Sub

        Private Shared Sub DrawChart(g As Graphics, chart As Chart, area As Rectangle)
            Dim numbers = chart.SeriesCollection.SelectMany(Function(s) s.Sets).SelectMany(Function(values) values).ToList()
            If numbers.Count = 0 Then Return
            Dim low = numbers.Min(), high = Math.Max(numbers.Max(), low + 1)
            Dim at = Function(i As Double, count As Integer, value As Double) New PointF(
                area.Left + CSng(i * area.Width / Math.Max(1, count - 1)), area.Bottom - CSng((value - low) * area.Height / (high - low)))
            ' Every series is drawn as a line of points against its index, whatever its Type or
            ' the chart's, while OWC11 draws bars, scatters, bubbles and the like as the type
            ' asks.
            For n = 0 To chart.SeriesCollection.Count - 1
                Dim series = chart.SeriesCollection(n)
                Using pen As New Pen(Colours(n Mod Colours.Length), 2), brush As New SolidBrush(pen.Color)
                    For Each values In series.Sets
                        Dim points = values.Select(Function(value, i) at(i, values.Length, value)).ToArray()
                        If points.Length > 1 Then g.DrawLines(pen, points)
                        For Each p In points
                            g.FillEllipse(brush, p.X - 3, p.Y - 3, 6, 6)
                        Next
                    Next
                    If series.Trendlines.Count > 0 AndAlso series.Sets.Count > 0 Then
                        Dim values = series.Sets(0), count = values.Length
                        Dim meanX = (count - 1) / 2, meanY = values.Average()
                        Dim sxx = Enumerable.Range(0, count).Sum(Function(i) (i - meanX) ^ 2)
                        Dim slope = If(sxx = 0, 0, Enumerable.Range(0, count).Sum(Function(i) (i - meanX) * (values(i) - meanY)) / sxx)
                        pen.DashStyle = DashStyle.Dash
                        g.DrawLine(pen, at(0, count, meanY - slope * meanX), at(count - 1, count, meanY + slope * meanX))
                    End If
                    If chart.HasLegend Then
                        Dim x = area.Left + n * 220, y = area.Bottom + 30
                        g.FillRectangle(brush, x, y, 12, 12)
                        g.DrawString(If(series.Name, "Series " & (n + 1)) & " (type " & If(series.Type, chart.Type).ToString() & ")",
                            SystemFonts.DefaultFont, Brushes.Black, x + 16, y)
                    End If
                End Using
            Next
        End Sub
    End Class

    Public Class ChartSpaceClass
        Inherits ChartSpace
    End Class

    Public Class Title
        Public Property Caption As String
        Public ReadOnly Property Font As New TitleFont
    End Class

    Public Class TitleFont
        Public Property Bold As Boolean
        Public Property Underline As UnderlineStyleEnum
    End Class

    Public Class Chart
        Public Property Type As Integer
        Public Property HasLegend As Boolean
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property SeriesCollection As New ChartItems(Of Series)
    End Class

    Public Class Legend
        Public Property Position As ChartLegendPositionEnum
    End Class

    Public Class Trendline
    End Class

    Public Class Series
        ''' <summary>The series' own chart type, or Nothing to take the chart's.</summary>
        Public Property Type As Object
        Public ReadOnly Property Trendlines As New ChartItems(Of Trendline)
        Friend Name As String
        Friend ReadOnly Sets As New List(Of Double())

        ''' <summary>Takes the series name, or a set of numbers for any other dimension.</summary>
        Public Sub SetData(Dimension As ChartDimensionsEnum, DataSourceIndex As ChartSpecialDataSourcesEnum, DataReference As Object)
            If Dimension = ChartDimensionsEnum.chDimSeriesNames Then
                Name = CStr(DataReference)
            Else
                Sets.Add(CType(DataReference, Object()).Select(Function(value) CDbl(value)).ToArray())
            End If
        End Sub
    End Class

End Namespace
