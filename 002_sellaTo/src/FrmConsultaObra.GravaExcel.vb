' Builds a multi-sheet spreadsheet report of the obra shown on the form, using Syncfusion XlsIO.
' GravaExcel opens a template workbook and writes the form's summary text boxes into the first
' sheet. For each of eleven detail grids, it copies the records into a DataTable shaped by one of
' the CriaDataTableExcel helpers and imports that table into its own sheet. Every detail sheet
' follows the same layout: template row 6 is the formatted model row, data starts at B6, and a
' bold TOTAL row with SUM formulas sits one blank row below the data. The result is saved in
' PathGravar under a name built from the obra code, keeping the template's extension.
Imports Syncfusion.XlsIO
Imports Syncfusion.Data
Imports Syncfusion.Windows.Forms.Grid
Imports System.Data.SqlClient
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports isiKernel
Imports Syncfusion.Grouping
Imports System.Windows.Forms.DataVisualization.Charting
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Linq
Imports System.ComponentModel.Design
Imports Syncfusion.Schedule
Imports sellaTo.GlobalWord
Imports Syncfusion.Windows.Forms.Tools


Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sModelo is the template path. sRelatorioFinal receives the full path of the saved file.
    ''' PathGravar is prefixed verbatim to the file name. bPode is written only on failure (set to
    ''' False), so the caller must set it to True before calling if it relies on it.
    ''' </summary>
    Public Sub GravaExcel(ByVal sModelo As String, ByRef sRelatorioFinal As String, PathGravar As String, ByRef bPode As Boolean)
        ' The engine is created outside the Try so the Catch can still reach it and dispose of it.
        Dim oExcel As New ExcelEngine()
        Try
            Dim application As IApplication = oExcel.Excel
            ' A missing or unreadable template throws here and ends in the Catch, so nothing is
            ' saved.
            Dim workbook As IWorkbook = application.Workbooks.Open(sModelo)

            ' Sheets are taken by position, so the template must have at least twelve sheets in
            ' exactly this order. With fewer sheets, one of these lookups throws and the Catch
            ' reports it.
            Dim Ws_Resumo As IWorksheet = workbook.Worksheets(0)
            Dim Ws_Vendas As IWorksheet = workbook.Worksheets(1)
            Dim Ws_Despesas As IWorksheet = workbook.Worksheets(2)
            Dim Ws_Artigos As IWorksheet = workbook.Worksheets(3)
            Dim Ws_ArtigosMedio As IWorksheet = workbook.Worksheets(4)
            Dim Ws_Mao As IWorksheet = workbook.Worksheets(5)
            Dim Ws_Tp As IWorksheet = workbook.Worksheets(6)
            Dim Ws_Equip As IWorksheet = workbook.Worksheets(7)
            Dim Ws_SubContratos As IWorksheet = workbook.Worksheets(8)
            Dim Ws_Consumos As IWorksheet = workbook.Worksheets(9)
            Dim Ws_CustosI As IWorksheet = workbook.Worksheets(10)
            Dim Ws_Retencoes As IWorksheet = workbook.Worksheets(11)


            ' Filled later by DeterminaExtensao; empty until then.
            Dim sExt As String = String.Empty
            ' Reassigned to a fresh DataTable before each detail section, because each section
            ' needs a different column set.
            Dim dt As New DataTable

            ' The summary sheet receives the text exactly as displayed in the text boxes, so any
            ' number formatting done on the form carries into the cells as text.
            Ws_Resumo.Range("B7:B7").Value = "Resumo Obra "
            Ws_Resumo.Range("B8:B8").Value = Tb_Nome.Text.ToString
            Ws_Resumo.Range("B9:B9").Value = Tb_Desc.Text.ToString
            ' The generation date is written as a dd-MM-yyyy string, not as a date value.
            Ws_Resumo.Range("B10:B10").Value = Format(Now, "dd-MM-yyyy")

            Ws_Resumo.Range("C14:C14").Value = Tb_Adj.Text.ToString
            Ws_Resumo.Range("C15:C15").Value = Tb_CustoPrev.Text.ToString

            Ws_Resumo.Range("C17:C17").Value = Tb_Adiant.Text.ToString
            Ws_Resumo.Range("C18:C18").Value = Tb_Reg.Text.ToString


            Ws_Resumo.Range("C20:C20").Value = Tb_Despesas.Text.ToString
            Ws_Resumo.Range("C21:C21").Value = Tb_Artigos.Text.ToString
            Ws_Resumo.Range("C22:C22").Value = Tb_DespDiv.Text.ToString
            Ws_Resumo.Range("C23:C23").Value = Tb_Equip.Text.ToString
            Ws_Resumo.Range("C24:C24").Value = Tb_Mao.Text.ToString

            Ws_Resumo.Range("C26:C26").Value = Tb_Consumos.Text.ToString
            Ws_Resumo.Range("C27:C27").Value = Tb_CustosI.Text.ToString

            Ws_Resumo.Range("C29:C29").Value = Tb_Custos.Text.ToString

            Ws_Resumo.Range("C31:C31").Value = Tb_Vendas.Text.ToString

            Ws_Resumo.Range("C33:C33").Value = Tb_MargV.Text.ToString
            Ws_Resumo.Range("C34:C34").Value = Tb_MargP.Text.ToString

            Ws_Resumo.Range("C36:C36").Value = Tb_Reter.Text.ToString


            Ws_Resumo.Range("F11:F11").Value = "Data Inicial"
            Ws_Resumo.Range("F12:F12").Value = "Data Final"
            ' The period limits are also the date pickers' displayed text, not date values.
            Ws_Resumo.Range("G11:G11").Value = Dtp_Inicial.Text.ToString
            Ws_Resumo.Range("G12:G12").Value = Dtp_Final.Text.ToString

            ' Styling C7 before writing to it is harmless; the value assigned next keeps this
            ' font.
            Ws_Resumo.Range("C7:C7").CellStyle.Font.Bold = True
            Ws_Resumo.Range("C7:C7").CellStyle.Font.Size = 12
            Ws_Resumo.Range("C7:C7").CellStyle.Font.FontName = "Arial Black"

            Ws_Resumo.Range("C7:C7").Value = Tb_Obra.Text.ToString

            Dim sRange As String
            Dim sRangeFinal As String
            Dim Lrg As IRange
            Dim Lrg2 As IRange
            ' Holds the row count of the current section and drives every row number computed
            ' below.
            Dim i As Int16
            Dim c As Integer
            Dim o As Integer
            ' Reused for each grid record in every section.
            Dim rec As Record

            ' Sales section. The loop copies each grid record's fields by name into the matching
            ' table column. With zero records, c is -1, so the loop body never runs and i becomes
            ' 0.
            CriaDataTableExcelVendas(dt)
            c = Grid_Vendas.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Vendas.Table.Records(o)
                ' A value that cannot be converted to the column's type (DateTime here, Decimal
                ' for Valor) makes the DataRow setter throw, which ends the whole export in the
                ' Catch.
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")
                dr("Cliente") = rec.GetValue("Cliente")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            ' The template's model row 6 is copied over rows 6 to i+6, so each data row plus the
            ' blank row after it gets the model formatting. For example, with i = 3 the target is
            ' B6:F9. ImportDataTable then writes the rows without a header row (False), starting
            ' at row 6, column 2 (B), so the data fills rows 6 to 8.
            i = dt.Rows.Count
            sRange = "B6:F6"
            sRangeFinal = "B6:F" + (i + 5 + 1).ToString
            Lrg = Ws_Vendas.Range(sRange)
            Lrg2 = Ws_Vendas.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Vendas.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            ' The TOTAL row is i+7, leaving row i+6 blank between data and total. With i = 3, the
            ' label goes to D10.
            Ws_Vendas.Range(sRange).Value = "TOTAL"
            Ws_Vendas.Range(sRange).CellStyle.Font.Bold = True

            sRange = "F" & (i + 7) & ":F" & (i + 7)
            ' The sum covers exactly the data rows 6 to i+5. With i = 3, this gives SUM(F6:F8) in
            ' F10. Column F holds Valor, the fifth imported column starting from B.
            Ws_Vendas.Range(sRange).Formula = "SUM(F6:F" & (i + 5).ToString & ")"
            Ws_Vendas.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Vendas.Range(sRange).NumberFormat = "### ### ##0.00"

            ' Every detail sheet repeats the obra code in C2 and its description in D2.
            Ws_Vendas.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Vendas.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  DESPEZAS ---------------------------------------

            dt = New DataTable
            ' Expenses section. The table has four columns, so Valor lands in column E, which is
            ' the column summed below.
            CriaDataTableExcelDespesas(dt)
            c = Grid_Despesas.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Despesas.Table.Records(o)
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            ' The model row spans B6:E6 to match the four imported columns.
            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_Despesas.Range(sRange)
            Lrg2 = Ws_Despesas.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Despesas.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_Despesas.Range(sRange).Value = "TOTAL"
            Ws_Despesas.Range(sRange).CellStyle.Font.Bold = True

            sRange = "E" & (i + 7) & ":E" & (i + 7)
            ' With i = 2, this writes SUM(E6:E7) into E9.
            Ws_Despesas.Range(sRange).Formula = "SUM(E6:E" & (i + 5).ToString & ")"
            Ws_Despesas.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Despesas.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_Despesas.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Despesas.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  ARTIGOS ---------------------------------------

            dt = New DataTable
            ' Items section. It shares the seven-column layout of CriaDataTableExcel with the
            ' Consumos section, so Valor lands in column H.
            CriaDataTableExcel(dt)
            c = Grid_Artigos.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Artigos.Table.Records(o)
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")

                dr("Artigo") = rec.GetValue("Artigo")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Quant") = rec.GetValue("Quant")
                dr("PrUnit") = rec.GetValue("PrUnit")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            i = dt.Rows.Count
            sRange = "B6:H6"
            sRangeFinal = "B6:H" + (i + 5 + 1).ToString
            Lrg = Ws_Artigos.Range(sRange)
            Lrg2 = Ws_Artigos.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Artigos.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_Artigos.Range(sRange).Value = "TOTAL"
            Ws_Artigos.Range(sRange).CellStyle.Font.Bold = True

            sRange = "H" & (i + 7) & ":H" & (i + 7)
            ' Column H is the seventh imported column (Valor), so this total is the items' value.
            Ws_Artigos.Range(sRange).Formula = "SUM(H6:H" & (i + 5).ToString & ")"
            Ws_Artigos.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Artigos.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_Artigos.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Artigos.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  ARTIGOS Resumo ---------------------------------------

            dt = New DataTable
            ' Average-per-item summary. The grid field ValorMedio is stored under the column name
            ' VlrMedio. After import the order is Artigo, Descritivo, Quant, VlrMedio, Valor in
            ' columns B to F.
            CriaDataTableExcelArtRes(dt)
            c = Grid_Art_Res.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Art_Res.Table.Records(o)

                dr("Artigo") = rec.GetValue("Artigo")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Quant") = rec.GetValue("Quant")
                dr("VlrMedio") = rec.GetValue("ValorMedio")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            ' The headers for columns E and F of row 5 are written and styled here, rather than
            ' taken from the template.
            sRange = "E5:E5"
            Ws_ArtigosMedio.Range(sRange).Value = "Vlr.Un.Médio"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Size = 12
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.FontName = "Arial Black"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Bold = True
            Ws_ArtigosMedio.Range(sRange).HorizontalAlignment = ExcelHAlign.HAlignCenter
            sRange = "F5:F5"
            Ws_ArtigosMedio.Range(sRange).Value = "Valor"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Size = 12
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.FontName = "Arial Black"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Bold = True
            Ws_ArtigosMedio.Range(sRange).HorizontalAlignment = ExcelHAlign.HAlignCenter
            ' The formatting copy covers B to E only, while the imported data reaches column F.
            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_ArtigosMedio.Range(sRange)
            Lrg2 = Ws_ArtigosMedio.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_ArtigosMedio.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_ArtigosMedio.Range(sRange).Value = "TOTAL"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Bold = True

            sRange = "F" & (i + 7) & ":F" & (i + 7)
            ' Column F holds Valor, so the total is the sum of the line values rather than of the
            ' averages.
            Ws_ArtigosMedio.Range(sRange).Formula = "SUM(F6:F" & (i + 5).ToString & ")"
            Ws_ArtigosMedio.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_ArtigosMedio.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_ArtigosMedio.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_ArtigosMedio.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  MÃO OBRA ---------------------------------------
            dt = New DataTable
            ' Labour section. The grid's field names (DataRegisto, CodFunc) are stored under the
            ' sheet table's names (Data, Func). The Data column is text, so the grid's date value
            ' is stored as its string form.
            CriaDataTableExcelMO(dt)
            c = Grid_Mao.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Mao.Table.Records(o)
                dr("Data") = rec.GetValue("DataRegisto")
                dr("Func") = rec.GetValue("CodFunc")
                dr("Nome") = rec.GetValue("Nome")
                dr("Tipo") = rec.GetValue("Tipo")
                dr("Quant") = rec.GetValue("Quant")
                dr("ValorUnit") = rec.GetValue("ValorUnit")
                dr("Total") = rec.GetValue("Total")
                dt.Rows.Add(dr)
            Next

            ' After import the columns are Data B, Func C, Nome D, Tipo E, Quant F, ValorUnit G,
            ' Total H.
            i = dt.Rows.Count
            sRange = "B6:H6"
            sRangeFinal = "B6:H" + (i + 5 + 1).ToString
            Lrg = Ws_Mao.Range(sRange)
            Lrg2 = Ws_Mao.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Mao.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_Mao.Range(sRange).Value = "TOTAL"
            Ws_Mao.Range(sRange).CellStyle.Font.Bold = True

            sRange = "F" & (i + 7) & ":F" & (i + 7)
            ' F sums the quantities (Quant), not money.
            Ws_Mao.Range(sRange).Formula = "SUM(F6:F" & (i + 5).ToString & ")"
            Ws_Mao.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Mao.Range(sRange).NumberFormat = "### ### ##0.00"

            sRange = "H" & (i + 7) & ":H" & (i + 7)
            ' H sums the labour cost (Total).
            Ws_Mao.Range(sRange).Formula = "SUM(H6:H" & (i + 5).ToString & ")"
            Ws_Mao.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Mao.Range(sRange).NumberFormat = "### ### ##0.00"

            sRange = "G" & (i + 7) & ":G" & (i + 7)
            ' G of the total row is derived as total cost over total quantity, giving an average
            ' unit value. For example, with H = 150 and F = 10, the result is 15. When the
            ' quantity sum is zero, the cell shows a division error.
            Ws_Mao.Range(sRange).Formula = "H" & (i + 7).ToString & "/F" & (i + 7).ToString
            Ws_Mao.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Mao.Range(sRange).NumberFormat = "### ### ##0.00"
            Ws_Mao.Range(sRange).HorizontalAlignment = ExcelHAlign.HAlignRight

            Ws_Mao.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Mao.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  TIPOS DESPESAS ---------------------------------------

            dt = New DataTable
            ' Miscellaneous expense types. The grid field TipoDespesa goes into the Tipo column.
            ' The layout is Data B, Tipo C, Nome D, Descritivo E, Quant F, ValorUnit G, Total H.
            CriaDataTableExcelTp(dt)
            c = Grid_DespDiv.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_DespDiv.Table.Records(o)
                dr("Data") = rec.GetValue("DataRegisto")
                dr("Tipo") = rec.GetValue("TipoDespesa")
                dr("Nome") = rec.GetValue("Nome")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Quant") = rec.GetValue("Quant")
                dr("ValorUnit") = rec.GetValue("ValorUnit")
                dr("Total") = rec.GetValue("Total")
                dt.Rows.Add(dr)
            Next

            ' Only B to E receive the model-row formatting, although the data extends to H.
            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_Tp.Range(sRange)
            Lrg2 = Ws_Tp.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Tp.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "E" & (i + 7) & ":E" & (i + 7)
            ' The TOTAL label sits in column E for this sheet, one column further right than on
            ' most other sheets.
            Ws_Tp.Range(sRange).Value = "TOTAL"
            Ws_Tp.Range(sRange).CellStyle.Font.Bold = True

            sRange = "H" & (i + 7) & ":H" & (i + 7)
            ' Only the money column H is totalled here; quantities are not summed.
            Ws_Tp.Range(sRange).Formula = "SUM(H6:H" & (i + 5).ToString & ")"
            Ws_Tp.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Tp.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_Tp.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Tp.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  EQUIPAMENTO ---------------------------------------

            dt = New DataTable
            ' Equipment reuses the expense-type table. The equipment code (CodEquip) is stored in
            ' the Tipo column, so it lands in column C.
            CriaDataTableExcelTp(dt)
            c = Grid_Equip.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Equip.Table.Records(o)
                dr("Data") = rec.GetValue("DataRegisto")
                dr("Tipo") = rec.GetValue("CodEquip")
                dr("Nome") = rec.GetValue("Nome")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Quant") = rec.GetValue("Quant")
                dr("ValorUnit") = rec.GetValue("ValorUnit")
                dr("Total") = rec.GetValue("Total")
                dt.Rows.Add(dr)
            Next

            ' The import gives the same column positions as the expense-type sheet: Quant in F,
            ' Total in H.
            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_Equip.Range(sRange)
            Lrg2 = Ws_Equip.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Equip.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "E" & (i + 7) & ":E" & (i + 7)
            Ws_Equip.Range(sRange).Value = "TOTAL"
            Ws_Equip.Range(sRange).CellStyle.Font.Bold = True

            sRange = "F" & (i + 7) & ":F" & (i + 7)
            ' F totals the equipment quantities.
            Ws_Equip.Range(sRange).Formula = "SUM(F6:F" & (i + 5).ToString & ")"
            Ws_Equip.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Equip.Range(sRange).NumberFormat = "### ### ##0.00"

            sRange = "H" & (i + 7) & ":H" & (i + 7)
            ' H totals the equipment cost.
            Ws_Equip.Range(sRange).Formula = "SUM(H6:H" & (i + 5).ToString & ")"
            Ws_Equip.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Equip.Range(sRange).NumberFormat = "### ### ##0.00"

            ' sRange still points to the H total cell, so only that cell is right-aligned.
            Ws_Equip.Range(sRange).HorizontalAlignment = ExcelHAlign.HAlignRight


            Ws_Equip.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Equip.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  SUBCONTRATOS ---------------------------------------

            dt = New DataTable
            ' Subcontracts use the four-column Data, Doc, Descritivo, Valor layout, putting Valor
            ' in column E.
            CriaDataTableExcelSubContratos(dt)
            c = Grid_SubContrato.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_SubContrato.Table.Records(o)
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_SubContratos.Range(sRange)
            Lrg2 = Ws_SubContratos.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_SubContratos.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_SubContratos.Range(sRange).Value = "TOTAL"
            Ws_SubContratos.Range(sRange).CellStyle.Font.Bold = True

            sRange = "E" & (i + 7) & ":E" & (i + 7)
            ' With i = 0, no data rows exist and the formula reads SUM(E6:E5).
            Ws_SubContratos.Range(sRange).Formula = "SUM(E6:E" & (i + 5).ToString & ")"
            Ws_SubContratos.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_SubContratos.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_SubContratos.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_SubContratos.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  CONSUMOS ---------------------------------------

            dt = New DataTable
            ' Consumption reuses the items table, so the column positions and the H total match
            ' the items sheet.
            CriaDataTableExcel(dt)
            c = Grid_Consumos.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Consumos.Table.Records(o)
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")

                dr("Artigo") = rec.GetValue("Artigo")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Quant") = rec.GetValue("Quant")
                dr("PrUnit") = rec.GetValue("PrUnit")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            i = dt.Rows.Count
            sRange = "B6:H6"
            sRangeFinal = "B6:H" + (i + 5 + 1).ToString
            Lrg = Ws_Consumos.Range(sRange)
            Lrg2 = Ws_Consumos.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Consumos.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_Consumos.Range(sRange).Value = "TOTAL"
            Ws_Consumos.Range(sRange).CellStyle.Font.Bold = True

            sRange = "H" & (i + 7) & ":H" & (i + 7)
            ' Column H is Valor, the seventh imported column.
            Ws_Consumos.Range(sRange).Formula = "SUM(H6:H" & (i + 5).ToString & ")"
            Ws_Consumos.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Consumos.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_Consumos.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Consumos.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' -----------------------------  Outros Custos ---------------------------------------

            dt = New DataTable
            ' Other costs. The columns are Ano B, Mes C, Per D, Valor E. Mes holds a month name,
            ' not a number.
            CriaDataTableExcelCI(dt)
            c = Grid_Custos.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()

                rec = Grid_Custos.Table.Records(o)
                dr("Ano") = rec.GetValue("Ano")
                ' The grid's month number is 1-based while the rows of LstMeses are 0-based. For
                ' example, Mes = 3 reads row 2's Nome. A month outside the table's row range
                ' throws and ends in the Catch.
                dr("Mes") = LstMeses.Rows(rec.GetValue("Mes") - 1)("Nome")
                dr("Per") = rec.GetValue("Per")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            ' The model row covers B to D; Valor in column E gets no copied formatting.
            i = dt.Rows.Count
            sRange = "B6:D6"
            sRangeFinal = "B6:D" + (i + 5 + 1).ToString
            Lrg = Ws_CustosI.Range(sRange)
            Lrg2 = Ws_CustosI.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_CustosI.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "C" & (i + 7) & ":C" & (i + 7)
            ' The label goes in column C, because column B holds the year.
            Ws_CustosI.Range(sRange).Value = "TOTAL"
            Ws_CustosI.Range(sRange).CellStyle.Font.Bold = True

            sRange = "E" & (i + 7) & ":E" & (i + 7)
            ' Valor is the fourth imported column, so the total is in E.
            Ws_CustosI.Range(sRange).Formula = "SUM(E6:E" & (i + 5).ToString & ")"
            Ws_CustosI.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_CustosI.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_CustosI.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_CustosI.Range("D2:D2").Value = Tb_Desc.Text.ToString


            ' --------------- RETENÇÕES ---------------------------------

            dt = New DataTable
            ' Retentions use the same four-column layout as expenses and subcontracts.
            CriaDataTableExcelRet(dt)
            c = Grid_Reter.Table.Records.Count - 1
            For o = 0 To c
                Dim dr As DataRow = dt.NewRow()
                rec = Grid_Reter.Table.Records(o)
                dr("Data") = rec.GetValue("Data")
                dr("Doc") = rec.GetValue("Doc")
                dr("Descritivo") = rec.GetValue("Descritivo")
                dr("Valor") = rec.GetValue("Valor")
                dt.Rows.Add(dr)
            Next

            i = dt.Rows.Count
            sRange = "B6:E6"
            sRangeFinal = "B6:E" + (i + 5 + 1).ToString
            Lrg = Ws_Retencoes.Range(sRange)
            Lrg2 = Ws_Retencoes.Range(sRangeFinal)
            Lrg.CopyTo(Lrg2, 127)

            'converte o datatable para a folha Excel
            Ws_Retencoes.ImportDataTable(dt, False, 6, 2)

            ' Calcular total
            sRange = "D" & (i + 7) & ":D" & (i + 7)
            Ws_Retencoes.Range(sRange).Value = "TOTAL"
            Ws_Retencoes.Range(sRange).CellStyle.Font.Bold = True

            sRange = "E" & (i + 7) & ":E" & (i + 7)
            ' Totals column E, where Valor lands.
            Ws_Retencoes.Range(sRange).Formula = "SUM(E6:E" & (i + 5).ToString & ")"
            Ws_Retencoes.Range(sRange).CellStyle.Font.Bold = True
            ' Aplica formato às colunas xx
            Ws_Retencoes.Range(sRange).NumberFormat = "### ### ##0.00"

            Ws_Retencoes.Range("C2:C2").Value = Tb_Obra.Text.ToString
            Ws_Retencoes.Range("D2:D2").Value = Tb_Desc.Text.ToString

            ' --------------------------------------------------------------------------------------

            Dim sNome As String = "Resumo_Obra_" & UCase(Tb_Obra.Text.ToString)
            ' The file name is Resumo_Obra_ followed by the obra code in upper case. The extension
            ' is copied from the template, so the saved format matches the template's.
            DeterminaExtensao(sExt, sModelo)

            ' PathGravar is joined by plain concatenation, so it must already end with a path
            ' separator. Otherwise the folder name runs into the file name.
            sRelatorioFinal = PathGravar + sNome + "." + sExt
            workbook.SaveAs(sRelatorioFinal)
            ' Closing the workbook before disposing of the engine releases it on the success path.
            workbook.Close()
            oExcel.Dispose()


        Catch ex As Exception
            ' Any exception after the engine is created lands here, including bad template sheets,
            ' type mismatches, month lookups and save errors.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Me.Bt_Excel.Select()
            ' The only place bPode is changed, which tells the caller the export did not complete.
            bPode = False
            ' Disposing of the engine while a workbook is still open and unsaved would otherwise
            ' throw. Turning this off lets Dispose run quietly in the error path.
            oExcel.ThrowNotSavedOnDestroy = False
            oExcel.Dispose()
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' The columns of each sheet in the order GravaExcel imports them from column B.
    ''' </summary>
    Sub CriaDataTableExcelVendas(ByRef dt As DataTable)
        ' Columns must follow the order of the target sheet. Reordering them moves data into
        ' different columns than the TOTAL formulas expect.
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Doc", GetType(System.String))
        dt.Columns.Add("Cliente", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' The same column set as CriaDataTableExcelSubContratos and CriaDataTableExcelRet. Four
    ''' columns place Valor in column E.
    ''' </summary>
    Sub CriaDataTableExcelDespesas(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Doc", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Shared by the items and consumption sheets. Seven columns from B place Valor in column H,
    ''' which both sections sum.
    ''' </summary>
    Sub CriaDataTableExcel(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Doc", GetType(System.String))
        dt.Columns.Add("Artigo", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Quant", GetType(System.Decimal))
        dt.Columns.Add("PrUnit", GetType(System.Decimal))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' The average column is named VlrMedio here, so GravaExcel must assign to this name even
    ''' though the grid field is ValorMedio.
    ''' </summary>
    Sub CriaDataTableExcelArtRes(ByRef dt As DataTable)
        dt.Columns.Add("Artigo", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Quant", GetType(System.Decimal))
        dt.Columns.Add("VlrMedio", GetType(System.Decimal))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Data is declared as String here, unlike the other tables. Labour dates therefore reach the
    ''' sheet as text.
    ''' </summary>
    Sub CriaDataTableExcelMO(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.String))
        dt.Columns.Add("Func", GetType(System.String))
        dt.Columns.Add("Nome", GetType(System.String))
        dt.Columns.Add("Tipo", GetType(System.String))
        dt.Columns.Add("Quant", GetType(System.Decimal))
        dt.Columns.Add("ValorUnit", GetType(System.Decimal))
        dt.Columns.Add("Total", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Used for both the expense-type and equipment sheets. Quant and Total fall in columns F and
    ''' H, which their formulas reference.
    ''' </summary>
    Sub CriaDataTableExcelTp(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Tipo", GetType(System.String))
        dt.Columns.Add("Nome", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Quant", GetType(System.Decimal))
        dt.Columns.Add("ValorUnit", GetType(System.Decimal))
        dt.Columns.Add("Total", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Same four-column layout as expenses; Valor falls in column E.
    ''' </summary>
    Sub CriaDataTableExcelSubContratos(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Doc", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Mes is a String because GravaExcel stores the month name looked up in LstMeses, not the
    ''' month number.
    ''' </summary>
    Sub CriaDataTableExcelCI(ByRef dt As DataTable)
        dt.Columns.Add("Ano", GetType(System.Int32))
        dt.Columns.Add("Mes", GetType(System.String))
        dt.Columns.Add("Per", GetType(System.Decimal))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Same four-column layout as expenses; Valor falls in column E for the retentions total.
    ''' </summary>
    Sub CriaDataTableExcelRet(ByRef dt As DataTable)
        dt.Columns.Add("Data", GetType(System.DateTime))
        dt.Columns.Add("Doc", GetType(System.String))
        dt.Columns.Add("Descritivo", GetType(System.String))
        dt.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' The labour grid's table, one row per kind of hours (CarregaDados); the date is the text dd-MM-yyyy.
    ''' </summary>
    Sub CriaDataTableExcelMaoObra(ByRef dt As DataTable)
        ' The column names are the field names GravaExcel reads from Grid_Mao records
        ' (DataRegisto, CodFunc), whereas CriaDataTableExcelMO uses the sheet-side names.
        dt.Columns.Add("DataRegisto", GetType(System.String))
        dt.Columns.Add("CodFunc", GetType(System.String))
        dt.Columns.Add("Nome", GetType(System.String))
        dt.Columns.Add("Tipo", GetType(System.String))
        dt.Columns.Add("Quant", GetType(System.Decimal))
        dt.Columns.Add("ValorUnit", GetType(System.Decimal))
        dt.Columns.Add("Total", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' The extension of the template's file name (xlsx for Modelo_Resumo_Obra.xlsx).
    ''' </summary>
    Sub DeterminaExtensao(ByRef sExt As String, ByVal sModelo As String)
        ' GetExtension returns the extension with its leading dot, so Mid$ from position 2 drops
        ' the dot. A template without an extension yields an empty string, and the saved name then
        ' ends with a bare dot.
        sExt = Mid$(IO.Path.GetExtension(sModelo), 2)
    End Sub

End Class
