' Stand-in for the Chart control of System.Web.DataVisualization, which Mono lacks and no
' registry serves. Only the members that the site calls: series declared in markup, looked up
' by name and bound to x and y values, each drawn as a plain inline SVG line with its legend text.
Imports System.Collections.ObjectModel

Namespace System.Web.UI.DataVisualization.Charting

    Public Enum SeriesChartType
        Line
        Spline
    End Enum

    Public Class Chart
        Inherits WebControl

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Series As New SeriesCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            Dim top = Math.Max(1, Series.SelectMany(Function(s) s.Points.YValues).DefaultIfEmpty(0).Max())
            Dim colours = {"blue", "orange"}
            writer.Write("<svg xmlns=""http://www.w3.org/2000/svg"" width=""420"" height=""260"">")
            For Each s In Series
                Dim colour = colours(Series.IndexOf(s) Mod colours.Length)
                Dim stepX = 360 / Math.Max(1, s.Points.YValues.Count - 1)
                Dim points = s.Points.YValues.Select(Function(y, i) New Drawing.Point(CInt(30 + i * stepX), CInt(220 - y / top * 190))).ToList()
                writer.Write("<polyline fill=""none"" stroke=""{0}"" points=""{1}""/>", colour, String.Join(" ", points.Select(Function(p) p.X & "," & p.Y)))
                For Each p In points
                    writer.Write("<circle r=""3"" fill=""{0}"" cx=""{1}"" cy=""{2}""/>", colour, p.X, p.Y)
                Next
                writer.Write("<text x=""{0}"" y=""15"" fill=""{1}"">{2}</text>", 30 + Series.IndexOf(s) * 120, colour, HttpUtility.HtmlEncode(s.LegendText))
            Next
            Dim labels = Series.SelectMany(Function(s) s.Points.XValues).Distinct().ToList()
            For Each label In labels
                writer.Write("<text x=""{0}"" y=""245"">{1}</text>", CInt(10 + labels.IndexOf(label) * 360 / Math.Max(1, labels.Count - 1)), HttpUtility.HtmlEncode(label))
            Next
            writer.Write("</svg>")
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                Return Me.First(Function(s) s.Name = name)
            End Get
        End Property
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartType As SeriesChartType
        Public Property LegendText As String
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPointCollection
        Friend ReadOnly XValues As New List(Of String)
        Friend ReadOnly YValues As New List(Of Double)

        ' One y-value array is bound per series here; it is paired with the x values in order.
        Public Sub DataBindXY(xValue As IEnumerable, ParamArray yValue As IEnumerable())
            XValues.Clear()
            YValues.Clear()
            XValues.AddRange(xValue.Cast(Of Object).Select(Function(x) x.ToString()))
            YValues.AddRange(yValue(0).Cast(Of Object).Select(Function(y) CDbl(y)))
        End Sub
    End Class

End Namespace
