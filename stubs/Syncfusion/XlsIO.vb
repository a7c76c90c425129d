' Stand-in for Syncfusion.XlsIO (Syncfusion Essential XlsIO, paid licence, not served): only the
' types and members the program calls, handing the work to ClosedXML (.xlsx). The original's
' I* interfaces are classes here; only this file makes them.
Imports System.Data
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Syncfusion.XlsIO

    Public Enum ExcelHAlign
        HAlignCenter
        HAlignRight
    End Enum

    <Flags>
    Public Enum ExcelExportDataTableOptions
        ' First row of the range gives the column names.
        ColumnNames = 1
        ' Formula cells give their computed values (otherwise the formula text).
        ComputedFormulaValues = 2
        ' Columns typed by their values (otherwise every column is String).
        DetectColumnTypes = 4
    End Enum

    Public Enum ExcelCopyRangeOptions
        ' Values, formulas and formats (the program also passes it as 127).
        All = 127
    End Enum

    Public Class ExcelEngine
        Implements IDisposable

        Public ReadOnly Property Excel As New IApplication
        Public Property ThrowNotSavedOnDestroy As Boolean = True

        ' Closes every workbook this engine made; throws afterwards when one was never saved.
        Public Sub Dispose() Implements IDisposable.Dispose
            Dim livros = Excel.Workbooks.Livros
            Dim porGravar = livros.Exists(Function(w) Not w.Gravado)
            livros.ForEach(Sub(w) w.Close())
            livros.Clear()
            If porGravar AndAlso ThrowNotSavedOnDestroy Then
                Throw New InvalidOperationException("Workbook was not saved.")
            End If
        End Sub
    End Class

    Public Class IApplication
        Public ReadOnly Property Workbooks As New IWorkbooks
    End Class

    Public Class IWorkbooks
        Friend ReadOnly Livros As New List(Of IWorkbook)

        Public Function Open(fileName As String) As IWorkbook
            Return Juntar(New XLWorkbook(fileName))
        End Function

        Public Function Create(numberOfSheets As Integer) As IWorkbook
            Dim wb As New XLWorkbook
            For i = 1 To numberOfSheets
                wb.Worksheets.Add("Sheet" & i)
            Next
            Return Juntar(wb)
        End Function

        Private Function Juntar(wb As XLWorkbook) As IWorkbook
            Dim livro As New IWorkbook(wb)
            Livros.Add(livro)
            Return livro
        End Function
    End Class

    Public Class IWorkbook
        Private ReadOnly Wb As XLWorkbook
        Friend Gravado As Boolean

        Friend Sub New(wb As XLWorkbook)
            Me.Wb = wb
            Worksheets = New IWorksheets(wb)
        End Sub

        Public ReadOnly Property Worksheets As IWorksheets

        Public Sub SaveAs(fileName As String)
            Wb.SaveAs(fileName)
            Gravado = True
        End Sub

        Public Sub Close()
            Wb.Dispose()
        End Sub
    End Class

    Public Class IWorksheets
        Private ReadOnly Wb As XLWorkbook

        Friend Sub New(wb As XLWorkbook)
            Me.Wb = wb
        End Sub

        ' Zero-based, as the program counts its sheets.
        Default Public ReadOnly Property Item(index As Integer) As IWorksheet
            Get
                Return New IWorksheet(Wb.Worksheet(index + 1))
            End Get
        End Property
    End Class

    Public Class IWorksheet
        Private ReadOnly Ws As IXLWorksheet

        Friend Sub New(ws As IXLWorksheet)
            Me.Ws = ws
        End Sub

        ' An address such as "B6:F9" or "C21".
        Public ReadOnly Property Range(name As String) As IRange
            Get
                Return New IRange(Ws.Range(name))
            End Get
        End Property

        ' From the first to the last cell with a value or a format; an empty sheet has none.
        Public ReadOnly Property UsedRange As IRange
            Get
                Return New IRange(Ws.RangeUsed(XLCellsUsedOptions.All))
            End Get
        End Property

        ' Writes the table's rows from (firstRow, firstColumn), each value with its own type; a
        ' DBNull leaves the cell without content (its format stays). Returns the rows written.
        Public Function ImportDataTable(dataTable As DataTable, isFieldNameShown As Boolean, firstRow As Integer, firstColumn As Integer) As Integer
            Dim linha = firstRow
            If isFieldNameShown Then
                For j = 0 To dataTable.Columns.Count - 1
                    Ws.Cell(linha, firstColumn + j).SetValue(dataTable.Columns(j).ColumnName)
                Next
                linha += 1
            End If
            For Each dr As DataRow In dataTable.Rows
                For j = 0 To dataTable.Columns.Count - 1
                    Dim cel = Ws.Cell(linha, firstColumn + j)
                    If IsDBNull(dr(j)) Then cel.Clear(XLClearOptions.Contents) Else cel.SetValue(dr(j))
                Next
                linha += 1
            Next
            Return dataTable.Rows.Count
        End Function

        ' One DataRow per row of the range, one column per column; empty cells give DBNull.
        ' Without DetectColumnTypes every value is its text in the current culture, so the
        ' program's Convert.ToDouble/CDate read it back.
        Public Function ExportDataTable(range As IRange, options As ExcelExportDataTableOptions) As DataTable
            Dim dt As New DataTable
            Dim r = range.Intervalo
            If r Is Nothing Then Return dt
            Dim calcular = (options And ExcelExportDataTableOptions.ComputedFormulaValues) <> 0
            Dim nomes = (options And ExcelExportDataTableOptions.ColumnNames) <> 0
            Dim tipos = (options And ExcelExportDataTableOptions.DetectColumnTypes) <> 0

            Dim valores As New List(Of Object())
            For i = 1 To r.RowCount
                Dim v(r.ColumnCount - 1) As Object
                For j = 1 To r.ColumnCount
                    v(j - 1) = ValorCelula(r.Cell(i, j), calcular)
                Next
                valores.Add(v)
            Next
            Dim primeira = If(nomes, 1, 0)

            For j = 0 To r.ColumnCount - 1
                Dim col = j
                Dim nome = If(nomes, Convert.ToString(valores(0)(j)), "")
                If nome = "" OrElse dt.Columns.Contains(nome) Then nome = "Column" & (j + 1)
                Dim tipo = GetType(String)
                If tipos Then
                    Dim vs = valores.Skip(primeira).Select(Function(x) x(col)).Where(Function(x) Not IsDBNull(x)).ToList
                    If vs.Count > 0 AndAlso vs.All(Function(x) x.GetType Is vs(0).GetType) Then tipo = vs(0).GetType
                End If
                dt.Columns.Add(nome, tipo)
            Next

            For Each v In valores.Skip(primeira)
                Dim dr = dt.NewRow
                For j = 0 To v.Length - 1
                    If Not IsDBNull(v(j)) Then
                        dr(j) = If(dt.Columns(j).DataType Is GetType(String), Convert.ToString(v(j), CultureInfo.CurrentCulture), v(j))
                    End If
                Next
                dt.Rows.Add(dr)
            Next
            Return dt
        End Function

        Private Shared Function ValorCelula(c As IXLCell, calcular As Boolean) As Object
            Dim v As Object
            If c.HasFormula AndAlso Not calcular Then
                v = "=" & c.FormulaA1
            ElseIf c.HasFormula Then
                Try
                    v = c.Value
                Catch ex As Exception
                    v = c.CachedValue
                End Try
            Else
                v = c.Value
            End If
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then Return DBNull.Value
            Return v
        End Function
    End Class

    Public Class IRange
        Friend ReadOnly Intervalo As IXLRange
        Private ReadOnly Estilo As IXLStyle

        Friend Sub New(intervalo As IXLRange, Optional estilo As IXLStyle = Nothing)
            Me.Intervalo = intervalo
            Me.Estilo = estilo
        End Sub

        Public Function CopyTo(destination As IRange, options As ExcelCopyRangeOptions) As IRange
            Return CopyTo(destination, options, False)
        End Function

        ' The source is repeated over the whole destination (one row copied onto many rows).
        Public Function CopyTo(destination As IRange, options As ExcelCopyRangeOptions, skipBlank As Boolean) As IRange
            Dim d = destination.Intervalo
            Dim f = d.FirstCell.Address
            Dim linhas = Math.Max(d.RowCount, Intervalo.RowCount)
            Dim colunas = Math.Max(d.ColumnCount, Intervalo.ColumnCount)
            For i = 0 To linhas - 1
                For j = 0 To colunas - 1
                    Dim origem = Intervalo.Cell(i Mod Intervalo.RowCount + 1, j Mod Intervalo.ColumnCount + 1)
                    Dim destino = d.Worksheet.Cell(f.RowNumber + i, f.ColumnNumber + j)
                    If skipBlank AndAlso origem.IsEmpty Then Continue For
                    If Not destino.Address.Equals(origem.Address) Then destino.CopyFrom(origem)
                Next
            Next
            Return destination
        End Function

        Public Sub Merge()
            Intervalo.Merge()
        End Sub

        ' Its style is the rows' own style, not that of 16384 cells a row.
        Public ReadOnly Property EntireRow As IRange
            Get
                Dim l1 = Intervalo.RangeAddress.FirstAddress.RowNumber, l2 = Intervalo.RangeAddress.LastAddress.RowNumber
                Dim ws = Intervalo.Worksheet
                Return New IRange(ws.Range(l1, 1, l2, XLHelper.MaxColumnNumber), ws.Rows(l1, l2).Style)
            End Get
        End Property

        ' A number in the current culture (e.g. "1 234,50" or CStr of a Decimal) is stored as a
        ' number, unless the cell is formatted as text ("@"); anything else as ClosedXML reads it.
        Public WriteOnly Property Value As String
            Set(value As String)
                For Each c In Intervalo.Cells
                    Dim n As Double
                    If c.Style.NumberFormat.Format = "@" Then
                        c.SetValue(value)
                    ElseIf Double.TryParse(value, NumberStyles.Number, CultureInfo.CurrentCulture, n) Then
                        c.SetValue(n)
                    Else
                        c.Value = value
                    End If
                Next
            End Set
        End Property

        Public ReadOnly Property CellStyle As IStyle
            Get
                Return New IStyle(If(Estilo, Intervalo.Style))
            End Get
        End Property

        Public WriteOnly Property NumberFormat As String
            Set(value As String)
                Intervalo.Style.NumberFormat.Format = value
            End Set
        End Property

        ' With or without the leading "=".
        Public WriteOnly Property Formula As String
            Set(value As String)
                Intervalo.FormulaA1 = value.TrimStart("="c)
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As ExcelHAlign
            Set(value As ExcelHAlign)
                Intervalo.Style.Alignment.Horizontal = If(value = ExcelHAlign.HAlignCenter, XLAlignmentHorizontalValues.Center, XLAlignmentHorizontalValues.Right)
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Double
            Set(value As Double)
                Intervalo.Worksheet.Columns(Intervalo.RangeAddress.FirstAddress.ColumnNumber, Intervalo.RangeAddress.LastAddress.ColumnNumber).Width = value
            End Set
        End Property
    End Class

    Public Class IStyle
        Private ReadOnly Estilo As IXLStyle

        Friend Sub New(estilo As IXLStyle)
            Me.Estilo = estilo
        End Sub

        Public ReadOnly Property Font As IFont
            Get
                Return New IFont(Estilo.Font)
            End Get
        End Property
    End Class

    Public Class IFont
        Private ReadOnly Fonte As IXLFont

        Friend Sub New(fonte As IXLFont)
            Me.Fonte = fonte
        End Sub

        Public WriteOnly Property Bold As Boolean
            Set(value As Boolean)
                Fonte.Bold = value
            End Set
        End Property

        Public WriteOnly Property Size As Double
            Set(value As Double)
                Fonte.FontSize = value
            End Set
        End Property

        Public WriteOnly Property FontName As String
            Set(value As String)
                Fonte.FontName = value
            End Set
        End Property
    End Class

End Namespace
