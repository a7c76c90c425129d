' Stand-in for System.Windows.Forms.DataVisualization.Charting (MS Chart), which Mono 6.8 ships unimplemented
' (BeginInit, ChartAreas.Add, Series.Add… throw NotImplementedException). Only what FrmNewObras' cost chart
' uses: a Control that keeps the chart areas, legends, titles and series with their points, and paints the
' first series as a plain pie with its value labels, the title on top and the legend (#VALX, #PERCENT, #VALY)
' on the right. 3D, shadows and the other chart types are not drawn.
Option Infer On
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Column = 10
        Pie = 17
    End Enum

    ''' <summary>Items found by index or by Name, as the chart's collections are.</summary>
    Public Class ColeccaoNomeada(Of T As ElementoNomeado)
        Inherits Collection(Of T)

        Default Public Overloads ReadOnly Property Item(nome As String) As T
            Get
                Return Me.First(Function(x) x.Name = nome)
            End Get
        End Property
    End Class

    Public MustInherit Class ElementoNomeado
        Public Property Name As String = ""
    End Class

    Public Class Area3DStyle
        Public Property Enable3D As Boolean
    End Class

    Public Class ChartArea
        Inherits ElementoNomeado
        Public Property BackColor As Color = Color.Empty
        Public Property ShadowColor As Color
        Public ReadOnly Property Area3DStyle As New Area3DStyle
    End Class

    Public Class Legend
        Inherits ElementoNomeado
        Public Property Enabled As Boolean = True
    End Class

    Public Class Title
        Inherits ElementoNomeado
        Public Property Text As String = ""
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
    End Class

    Public Class TitleCollection
        Inherits ColeccaoNomeada(Of Title)

        Public Overloads Function Add(texto As String) As Title
            Dim t As New Title With {.Text = texto, .Name = "Title" & (Count + 1)}
            Add(t)
            Return t
        End Function
    End Class

    Public Class DataPoint
        Public Property AxisLabel As String = ""
        Public Property YValues As Double() = {0}
        Public Property Color As Color = Color.Empty
        Public Property LabelForeColor As Color = Color.Black
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>One point per x value: x as its label, the first y sequence as its value.</summary>
        Public Sub DataBindXY(xValue As IEnumerable, ParamArray yValues As IEnumerable())
            Clear()
            Dim ys = yValues(0).Cast(Of Object).ToList(), i = 0
            For Each x In xValue
                Add(New DataPoint With {.AxisLabel = Convert.ToString(x), .YValues = {Convert.ToDouble(ys(i))}})
                i += 1
            Next
        End Sub
    End Class

    Public Class Series
        Inherits ElementoNomeado
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property LabelFormat As String = ""
        Public Property IsValueShownAsLabel As Boolean
        Public Property LegendText As String = ""
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class SeriesCollection
        Inherits ColeccaoNomeada(Of Series)

        Public Overloads Function Add(nome As String) As Series
            Dim s As New Series With {.Name = nome}
            Add(s)
            Return s
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Paleta As Color() = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.Gray}

        Public ReadOnly Property ChartAreas As New ColeccaoNomeada(Of ChartArea)
        Public ReadOnly Property Legends As New ColeccaoNomeada(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New TitleCollection

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        ''' <summary>The legend's text of a point: #VALX its label, #VALY its value, #PERCENT its share of the total.</summary>
        Public Shared Function TextoDaLegenda(s As Series, p As DataPoint) As String
            Dim total = s.Points.Sum(Function(x) x.YValues(0))
            Dim texto = If(s.LegendText = "", "#VALX", s.LegendText)
            Return texto.Replace("#VALX", p.AxisLabel).Replace("#VALY", p.YValues(0).ToString()) _
                        .Replace("#PERCENT", If(total = 0, 0, p.YValues(0) / total).ToString("P2"))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics, r As Rectangle = ClientRectangle
            If ChartAreas.Count > 0 AndAlso Not ChartAreas(0).BackColor.IsEmpty Then
                Using b As New SolidBrush(ChartAreas(0).BackColor) : g.FillRectangle(b, r) : End Using
            End If
            For Each t In Titles
                Dim h = CInt(g.MeasureString(t.Text, t.Font).Height) + 4
                TextRenderer.DrawText(g, t.Text, t.Font, New Rectangle(r.X, r.Y, r.Width, h), t.ForeColor, TextFormatFlags.HorizontalCenter)
                r = New Rectangle(r.X, r.Y + h, r.Width, r.Height - h)
            Next
            If Series.Count = 0 OrElse Series(0).Points.Count = 0 Then Return
            Dim s As Series = Series(0), pts As DataPointCollection = s.Points, total As Double = pts.Sum(Function(p) Math.Max(0, p.YValues(0)))
            Dim cor = Function(i As Integer) If(pts(i).Color.IsEmpty, Paleta(i Mod Paleta.Length), pts(i).Color)

            If Legends.Count > 0 AndAlso Legends(0).Enabled Then
                Dim larg = CInt(pts.Max(Function(p) g.MeasureString(TextoDaLegenda(s, p), Font).Width)) + 24
                Dim y = r.Y + Math.Max(0, (r.Height - pts.Count * 18) \ 2)
                For i = 0 To pts.Count - 1
                    Using b As New SolidBrush(cor(i)) : g.FillRectangle(b, r.Right - larg, y + i * 18 + 3, 12, 12) : End Using
                    g.DrawRectangle(Pens.Gray, r.Right - larg, y + i * 18 + 3, 12, 12)
                    Using b As New SolidBrush(ForeColor) : g.DrawString(TextoDaLegenda(s, pts(i)), Font, b, r.Right - larg + 16, y + i * 18 + 2) : End Using
                Next
                r = New Rectangle(r.X, r.Y, r.Width - larg - 8, r.Height)
            End If

            Dim lado = Math.Min(r.Width, r.Height) - 20
            If lado <= 0 OrElse total <= 0 Then Return
            Dim pie As New Rectangle(r.X + (r.Width - lado) \ 2, r.Y + (r.Height - lado) \ 2, lado, lado)
            Dim inicio = -90.0F
            For i = 0 To pts.Count - 1
                Dim ang = CSng(360 * Math.Max(0, pts(i).YValues(0)) / total)
                Using b As New SolidBrush(cor(i)) : g.FillPie(b, pie, inicio, ang) : End Using
                If ang > 0 Then g.DrawPie(Pens.White, pie, inicio, ang)
                If s.IsValueShownAsLabel AndAlso pts(i).LabelForeColor.A > 0 Then
                    Dim meio = (inicio + ang / 2) * Math.PI / 180, raio = lado * 0.35
                    Dim texto = If(s.LabelFormat = "", pts(i).YValues(0).ToString(), pts(i).YValues(0).ToString(s.LabelFormat))
                    Dim tam = g.MeasureString(texto, Font)
                    Using b As New SolidBrush(pts(i).LabelForeColor)
                        g.DrawString(texto, Font, b, CSng(pie.X + lado / 2 + raio * Math.Cos(meio) - tam.Width / 2), CSng(pie.Y + lado / 2 + raio * Math.Sin(meio) - tam.Height / 2))
                    End Using
                End If
                inicio += ang
            Next
        End Sub

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
    End Class

End Namespace
