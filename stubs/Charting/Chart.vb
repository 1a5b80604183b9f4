' Stand-in for the chart control of System.Windows.Forms.DataVisualization, which Mono does not
' implement: only the members the add-in calls. It draws the titles and one labelled bar per series.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace System.Windows.Forms.DataVisualization.Charting
    Public Class Area3DStyle
        ''' <summary>
        ''' OnPaint here never reads Enable3D, whereas the library's chart draws the area in 3D when
        ''' it is set.
        ''' </summary>
        Public Property Enable3D As Boolean
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property Area3DStyle As New Area3DStyle
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class Title
        Public Property Text As String
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public ReadOnly Property Points As New List(Of Double)
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class TitleCollection
        Inherits Collection(Of Title)
        Public Overloads Function Add(text As String) As Title
            Dim t As New Title With {.Text = text}
            Add(t)
            Return t
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize
        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New TitleCollection

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim top As Single = 5
            For Each t As Title In Titles
                Dim size As SizeF = g.MeasureString(t.Text, Font)
                g.DrawString(t.Text, Font, Brushes.Black, (Width - size.Width) / 2, top)
                top += size.Height + 5
            Next
            If Series.Count = 0 Then Return
            ' Each series becomes one bar, the sum of its points, scaled against the largest sum
            ' (at least 1). The library plots every point, and it also draws the legends and chart
            ' areas that this paint ignores.
            Dim max As Double = Math.Max(1, Series.Max(Function(s) s.Points.Sum()))
            Dim slot As Single = CSng(Width / Series.Count)
            Dim baseLine As Single = Height - 2 * Font.Height - 5
            Dim room As Single = baseLine - top - Font.Height - 5
            For i As Integer = 0 To Series.Count - 1
                Dim value As Double = Series(i).Points.Sum()
                Dim barHeight As Single = CSng(room * value / max)
                Dim bar As New RectangleF(i * slot + slot / 4, baseLine - barHeight, slot / 2, barHeight)
                g.FillRectangle(Brushes.SteelBlue, bar)
                g.DrawString(value.ToString(), Font, Brushes.Black, bar.X, bar.Y - Font.Height)
                g.DrawString(Series(i).Name, Font, Brushes.Black, New RectangleF(i * slot, baseLine + 3, slot, 2 * Font.Height))
            Next
        End Sub
    End Class
End Namespace
