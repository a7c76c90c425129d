Imports Syncfusion.XlsIO

Partial Public Class FrmIntroduzirOrcamento
    Inherits System.Windows.Forms.Form

    Public Sub GravaExcel(ByRef dtExcelfinal As DataTable, ByVal sModelo As String, ByRef sRelatorioFinal As String, ByVal sPath As String, ByVal dTotalProp As Decimal, ByRef bPode As Boolean)
        Try
            Dim xlsIOEngine As New ExcelEngine()
            Dim app As IApplication = xlsIOEngine.Excel
            Dim WorkBook As IWorkbook = app.Workbooks.Open(sModelo)
            Dim WorkSheet As IWorksheet = WorkBook.Worksheets(0)
            Dim sFicheiro As String = String.Empty
            Dim StartCell As String
            Dim EndCell As String

            WorkSheet.Range("C3:C3").Value = Tb_Cliente.Text.ToString
            WorkSheet.Range("C5:C5").Value = Tb_Local.Text.ToString
            WorkSheet.Range("C4:C4").Value = Tb_Projeto.Text.ToString

            WorkSheet.Range("C6:C6").Value = "" & Tb_Proposta.Text & " / " & Tb_Versao.Text
            WorkSheet.Range("C7:C7").Value = Tb_Ref.Text
            WorkSheet.Range("C9:C9").Value = "Data: " & Format(Now, "dd-MM-yyyy")


            ' Converting to Short throws OverflowException above 32767 rows, which the Catch
            ' reports.
            Dim BeginRow As Short = CType(dtExcelfinal.Rows.Count, Short)
            StartCell = "B14:H14"
            ' + binds tighter than &, so 5 items give "B14:H18", copying row 14's formatting onto
            ' every item row.
            EndCell = "B14:H" & (BeginRow + 12) + 1
            Dim RangeToCopy As IRange = WorkSheet.Range(StartCell)
            Dim DestinationRange As IRange = WorkSheet.Range(EndCell)
            RangeToCopy.CopyTo(DestinationRange, ExcelCopyRangeOptions.All, False)

            WorkSheet.ImportDataTable(dtExcelfinal, False, 14, 2)

            ' With 5 items in rows 14 to 18, the total label lands in D20 and the amount in H20.
            StartCell = "D" & BeginRow + 15 & ":D" & BeginRow + 15
            WorkSheet.Range(StartCell).Value = "TOTAL"
            WorkSheet.Range(StartCell).CellStyle.Font.Bold = True

            StartCell = "H" & BeginRow + 15 & ":H" & BeginRow + 15
            WorkSheet.Range(StartCell).Value = dTotalProp
            WorkSheet.Range(StartCell).CellStyle.Font.Bold = True

            sFicheiro = "Proposta_" & UCase(Tb_Proposta.Text.ToString) & "_Versao_" & Tb_Versao.Text.ToString
            ' sPath is joined without a separator, so it must already end with one.
            sRelatorioFinal = sPath & sFicheiro & ".xlsx"
            WorkBook.SaveAs(sRelatorioFinal)
            WorkBook.Close()
            xlsIOEngine.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Bt_Excel.Select()
            ' bPode is only ever cleared here, so the caller must set it True beforehand.
            bPode = False
        End Try
    End Sub

    Public Function MensagemModeloAberto(ByVal sModelo As String) As Boolean
        Dim bRet As Boolean = True
        Dim xlsIOEngine As New ExcelEngine()
        Dim app As IApplication = xlsIOEngine.Excel
        Try
            Dim WorkBook As IWorkbook = app.Workbooks.Open(sModelo)
            Dim WorkSheet As IWorksheet = WorkBook.Worksheets(0)

            ' Exporting the used range makes a template that opens but cannot be read fail here
            ' too.
            Dim oData As DataTable = WorkSheet.ExportDataTable(WorkSheet.UsedRange, ExcelExportDataTableOptions.DetectColumnTypes)

            bRet = True
            WorkBook.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Bt_Excel.Select()
            bRet = False
        End Try
        ' Dispose runs whether or not opening succeeded; this stops it throwing over the unsaved
        ' workbook.
        xlsIOEngine.ThrowNotSavedOnDestroy = False
        xlsIOEngine.Dispose()
        Return bRet
    End Function

End Class
