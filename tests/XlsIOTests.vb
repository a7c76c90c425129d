Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports ClosedXML.Excel
Imports Syncfusion.XlsIO
Imports Xunit

' The XlsIO calls below are the program's own, in its order (the forms can't be built yet):
' FrmImputarTemposExcel.AbrirExcel + ImportarTempos (inOp 1), FrmConsultaObra.MensagemModeloAberto
' + GravaExcel (Vendas sheet). Run in pt-PT, as the program is.
Public Class XlsIOTests
    Implements IDisposable

    Private ReadOnly culturaAntes As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly pasta As String = Path.Combine(Path.GetTempPath, "xlsio_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-PT")
        Directory.CreateDirectory(pasta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAntes
        Directory.Delete(pasta, True)
    End Sub

    <Fact>
    Public Sub ImportarTemposPorData_LeAsLinhasDaFolha()
        Dim sFile = Path.Combine(pasta, "tempos.xlsx")
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("Tempos")
            ws.Cell("A1").Value = "Data" : ws.Cell("B1").Value = "Obra" : ws.Cell("C1").Value = "Func" : ws.Cell("E1").Value = "Normal"
            ws.Cell("A2").SetValue(New Date(2024, 3, 15)) : ws.Cell("B2").SetValue("OB1") : ws.Cell("C2").SetValue(7)
            ws.Cell("E2").SetValue(7.5) : ws.Cell("F2").FormulaA1 = "1.5*2"
            ws.Cell("E3").SetValue(99)                                   ' no date: skipped
            ws.Cell("A4").SetValue("TOTAL") : ws.Cell("E4").FormulaA1 = "SUM(E2:E3)"
            wb.SaveAs(sFile)
        End Using

        ' AbrirExcel
        Dim excelEngine = New ExcelEngine
        Dim appl = excelEngine.Excel
        Dim workbook = appl.Workbooks.Open(sFile)
        Dim sheet = workbook.Worksheets(0)
        Dim DtExcel = sheet.ExportDataTable(sheet.UsedRange, ExcelExportDataTableOptions.ComputedFormulaValues)
        workbook.Close()
        excelEngine.ThrowNotSavedOnDestroy = False
        excelEngine.Dispose()

        ' ImportarTempos, inOp 1 (Desvio 2, one header row); TransformaEmDouble is Convert.ToDouble
        Dim mo As New DataTable
        mo.Columns.Add("DataRegisto", GetType(Date)) : mo.Columns.Add("CodObra") : mo.Columns.Add("CodFunc")
        mo.Columns.Add("QtdHoraNor", GetType(Double)) : mo.Columns.Add("QtdHorExt1", GetType(Double))
        Dim Contador = 0
        For Each myRow As DataRow In DtExcel.Rows
            Contador += 1
            If Contador > 1 AndAlso Not IsDBNull(myRow(0)) AndAlso myRow(0) <> "TOTAL" Then
                Dim r = mo.NewRow
                r("DataRegisto") = myRow(0) : r("CodObra") = myRow(1) : r("CodFunc") = myRow(2)
                r("QtdHoraNor") = Convert.ToDouble(myRow(4)) : r("QtdHorExt1") = Convert.ToDouble(myRow(5))
                mo.Rows.Add(r)
            End If
        Next

        Assert.Equal(1, mo.Rows.Count)
        Assert.Equal(New Date(2024, 3, 15), mo.Rows(0)("DataRegisto"))
        Assert.Equal("OB1", mo.Rows(0)("CodObra"))
        Assert.Equal("7", mo.Rows(0)("CodFunc"))
        Assert.Equal(7.5, mo.Rows(0)("QtdHoraNor"))
        Assert.Equal(3.0, mo.Rows(0)("QtdHorExt1"))
    End Sub

    <Fact>
    Public Sub ResumoObra_FolhaVendas_TemValoresEFormatosDoCodigo()
        Dim sModelo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "002_sellaTo", "src", "Mapas", "Modelo_Resumo_Obra.xlsx")
        Dim sFicheiro = Path.Combine(pasta, "Resumo_Obra_OB7.xlsx")

        ' MensagemModeloAberto: the template opens and reads
        Dim excelengine As New ExcelEngine()
        Dim wbTeste = excelengine.Excel.Workbooks.Open(sModelo)
        Dim sheet = wbTeste.Worksheets(0)
        sheet.ExportDataTable(sheet.UsedRange, ExcelExportDataTableOptions.ColumnNames)
        wbTeste.Close()
        excelengine.ThrowNotSavedOnDestroy = False
        excelengine.Dispose()

        ' GravaExcel, Resumo cell and Vendas sheet
        Dim dt As New DataTable
        dt.Columns.Add("Data", GetType(Date)) : dt.Columns.Add("Doc") : dt.Columns.Add("Cliente") : dt.Columns.Add("Descritivo") : dt.Columns.Add("Valor", GetType(Decimal))
        dt.Rows.Add(New Date(2024, 3, 1), "FA 1", "C1", "Obra", 100.5D)
        dt.Rows.Add(New Date(2024, 3, 2), "0012", "C2", "Obra", 20D)
        Dim oExcel As New ExcelEngine()
        Dim workbook As IWorkbook = oExcel.Excel.Workbooks.Open(sModelo)
        Dim Ws_Resumo As IWorksheet = workbook.Worksheets(0)
        Dim Ws_Vendas As IWorksheet = workbook.Worksheets(1)
        Ws_Resumo.Range("C14:C14").Value = (12345.678).ToString("n2")
        Dim i As Int16 = dt.Rows.Count
        Ws_Vendas.Range("B6:F6").CopyTo(Ws_Vendas.Range("B6:F" + (i + 5 + 1).ToString), 127)
        Ws_Vendas.ImportDataTable(dt, False, 6, 2)
        Ws_Vendas.Range("D" & (i + 7) & ":D" & (i + 7)).Value = "TOTAL"
        Ws_Vendas.Range("D" & (i + 7) & ":D" & (i + 7)).CellStyle.Font.Bold = True
        Dim sRange = "F" & (i + 7) & ":F" & (i + 7)
        Ws_Vendas.Range(sRange).Formula = "SUM(F6:F" & (i + 5).ToString & ")"
        Ws_Vendas.Range(sRange).CellStyle.Font.Bold = True
        Ws_Vendas.Range(sRange).NumberFormat = "### ### ##0.00"
        Ws_Vendas.Range("C2:C2").Value = "ob7"
        workbook.SaveAs(sFicheiro)
        workbook.Close()
        oExcel.Dispose()

        Using wb As New XLWorkbook(sFicheiro)
            Assert.Equal(12345.68, wb.Worksheet(1).Cell("C14").GetDouble())
            Dim ws = wb.Worksheet(2)
            Assert.Equal("ob7", ws.Cell("C2").GetString())
            Assert.Equal(New Date(2024, 3, 1), ws.Cell("B6").GetDateTime())
            Assert.Equal("0012", ws.Cell("C7").GetString())
            Assert.Equal(20.0, ws.Cell("F7").GetDouble())
            ' row 6's formats copied down to the gap row i+6
            Assert.Equal(ws.Cell("B6").Style.NumberFormat.Format, ws.Cell("B8").Style.NumberFormat.Format)
            Assert.Equal("dd-mm-yyyy", ws.Cell("B7").Style.NumberFormat.Format)
            Assert.True(ws.Cell("B8").IsEmpty)
            Assert.Equal("TOTAL", ws.Cell("D9").GetString())
            Assert.True(ws.Cell("D9").Style.Font.Bold)
            Assert.Equal("SUM(F6:F7)", ws.Cell("F9").FormulaA1)
            Assert.Equal(120.5, CDbl(ws.Cell("F9").Value))
            Assert.True(ws.Cell("F9").Style.Font.Bold)
            Assert.Equal("### ### ##0.00", ws.Cell("F9").Style.NumberFormat.Format)
        End Using
    End Sub
End Class
