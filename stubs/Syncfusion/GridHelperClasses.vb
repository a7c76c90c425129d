' Stand-in for Syncfusion Essential Studio's Syncfusion.GridHelperClasses (16.4), which can't be had here: the print
' document of a grouping grid (its rows, group captions and summaries, with the header/footer the program draws),
' the dynamic filter bar and the engine factory that lets rows have their own heights.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid.Grouping

Namespace Syncfusion.GridHelperClasses

    Public Class AllowResizingIndividualRows
        Inherits GroupingEngineFactory
    End Class

    ''' <summary>Filter bar cells take typed text, filtered as it is typed with the operator chosen on the cell's
    ''' menu (right button).</summary>
    Public Class GridDynamicFilter
        Private grelha As GridGroupingControl

        Public Sub WireGrid(grid As GridGroupingControl)
            grelha = grid
            grid.Dinamico = True
            grid.Touch()
        End Sub

        Public Sub UnWireGrid()
            grelha.Dinamico = False
            grelha.Touch()
        End Sub
    End Class

    Public Class GridPrintHeaderFooterTemplateArgs
        Inherits EventArgs

        Friend Sub New(g As Graphics, r As Rectangle, page As Integer, count As Integer)
            Graphics = g
            DrawRectangle = r
            PageNumber = page
            PageCount = count
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property DrawRectangle As Rectangle
        Public ReadOnly Property PageNumber As Integer
        Public ReadOnly Property PageCount As Integer
    End Class

    ''' <summary>Prints the grid as shown: column headers on every page, then its rows (group captions, records),
    ''' the summary rows at the end; the header and footer bands are left to DrawGridPrintHeader/Footer.</summary>
    Public Class GridPrintDocumentAdv
        Inherits PrintDocument

        Private ReadOnly grid As GridTableControl
        Private linhas As List(Of Object)
        Private pagina, paginas, porPagina As Integer

        Public Sub New(grid As GridTableControl)
            Me.grid = grid
        End Sub

        Public Property HeaderHeight As Integer
        Public Property FooterHeight As Integer
        Public Property ScaleColumnsToFitPage As Boolean
        Public Event DrawGridPrintHeader(sender As Object, e As GridPrintHeaderFooterTemplateArgs)
        Public Event DrawGridPrintFooter(sender As Object, e As GridPrintHeaderFooterTemplateArgs)

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            linhas = grid.G.PrintLines()
            pagina = 0
            ' Mono previews every page on a bitmap of the paper's portrait size: a landscape page is previewed on
            ' the paper turned round instead, so the whole page shows.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso PrintController IsNot Nothing AndAlso PrintController.IsPreview AndAlso DefaultPageSettings.Landscape Then
                Dim p = DefaultPageSettings.PaperSize
                DefaultPageSettings.PaperSize = New PaperSize(p.PaperName, p.Height, p.Width)
                DefaultPageSettings.Landscape = False
            End If
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim m = e.MarginBounds, gr = e.Graphics
            Dim cols = grid.Columns.Cast(Of DataGridViewColumn).ToList()
            Dim total = Math.Max(1, cols.Sum(Function(c) c.Width))
            Dim k = If(ScaleColumnsToFitPage, m.Width / total, 1.0)
            Dim xs As New List(Of Single) From {m.X}
            For Each c In cols
                xs.Add(xs.Last() + CSng(c.Width * k))
            Next
            Using f As New Font(grid.Font.FontFamily, CSng(grid.Font.SizeInPoints * Math.Min(1.0, k)))
                Dim h = f.GetHeight(gr) + 6
                If pagina = 0 Then
                    porPagina = Math.Max(1, CInt(Math.Floor((m.Height - HeaderHeight - FooterHeight) / h)) - 1)
                    paginas = Math.Max(1, CInt(Math.Ceiling(linhas.Count / porPagina)))
                End If
                pagina += 1
                RaiseEvent DrawGridPrintHeader(Me, New GridPrintHeaderFooterTemplateArgs(gr, New Rectangle(m.X, m.Y, m.Width, HeaderHeight), pagina, paginas))
                Dim y As Single = m.Y + HeaderHeight
                For i = 0 To cols.Count - 1
                    Celula(gr, f, cols(i).HeaderText, New RectangleF(xs(i), y, xs(i + 1) - xs(i), h), Color.Gainsboro, StringAlignment.Center)
                Next
                For n = (pagina - 1) * porPagina To Math.Min(linhas.Count, pagina * porPagina) - 1
                    y += h
                    If TypeOf linhas(n) Is String Then
                        Celula(gr, f, CStr(linhas(n)), New RectangleF(xs(0), y, xs.Last() - xs(0), h), Color.WhiteSmoke, StringAlignment.Near)
                        Continue For
                    End If
                    Dim st = DirectCast(linhas(n), GridTableCellStyleInfo())
                    For i = 0 To Math.Min(cols.Count, st.Length) - 1
                        Dim al = GridGroupingControl.Align(st(i).HorizontalAlignment)
                        Celula(gr, f, st(i).Text(), New RectangleF(xs(i), y, xs(i + 1) - xs(i), h), If(st(i).Interior?.Cor, Color.White),
                               If(al = DataGridViewContentAlignment.MiddleRight, StringAlignment.Far, If(al = DataGridViewContentAlignment.MiddleCenter, StringAlignment.Center, StringAlignment.Near)))
                    Next
                Next
                RaiseEvent DrawGridPrintFooter(Me, New GridPrintHeaderFooterTemplateArgs(gr, New Rectangle(m.X, m.Bottom - FooterHeight, m.Width, FooterHeight), pagina, paginas))
            End Using
            e.HasMorePages = pagina < paginas
        End Sub

        Private Shared Sub Celula(g As Graphics, f As Font, texto As String, r As RectangleF, fundo As Color, al As StringAlignment)
            Using b As New SolidBrush(fundo), sf As New StringFormat With {.Alignment = al, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                g.FillRectangle(b, r)
                g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
                g.DrawString(texto, f, Brushes.Black, RectangleF.Inflate(r, -2, 0), sf)
            End Using
        End Sub
    End Class

End Namespace
