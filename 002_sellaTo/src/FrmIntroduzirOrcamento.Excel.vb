' Exports the budget proposal shown on the form to an Excel workbook built from a template, using
' Syncfusion XlsIO. The button handler reads the output folder from the parameters, checks that
' the template can be opened and read, projects the form's lines table into the seven template
' columns, and then calls GravaExcel. GravaExcel fills the header cells, stretches the template's
' formatted line row to fit, imports the lines and writes the total. It reports back through its
' ByRef arguments (the saved path and a flag cleared on failure), which the handler checks before
' opening the file.
Imports Syncfusion.XlsIO

Partial Public Class FrmIntroduzirOrcamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row 14 of the template is the formatted line row, and its formatting is copied down over
    ''' exactly as many rows as the table holds before the data is written onto them. sPath is
    ''' joined directly to the file name, so it must already end in a backslash. Any exception shows
    ''' a message, sets bPode to False and disposes the engine.
    ''' </summary>
    Public Sub GravaExcel(ByRef dtExcelfinal As DataTable, ByVal sModelo As String, ByRef sRelatorioFinal As String, ByVal sPath As String, ByVal dTotalProp As Decimal, ByRef bPode As Boolean)
        Dim xlsIOEngine As New ExcelEngine()
        Try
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


            Dim BeginRow As Short = CType(dtExcelfinal.Rows.Count, Short)
            StartCell = "B14:H14"
            ' The & concatenates after both additions, so with 3 lines EndCell is B14:H16. The
            ' data then fills B14:H16, and TOTAL goes into D18 and H18, leaving row 17 blank.
            EndCell = "B14:H" & (BeginRow + 12) + 1
            Dim RangeToCopy As IRange = WorkSheet.Range(StartCell)
            Dim DestinationRange As IRange = WorkSheet.Range(EndCell)
            RangeToCopy.CopyTo(DestinationRange, ExcelCopyRangeOptions.All, False)

            ' Imports with no header row, starting at row 14, column 2 (B), so the table's column
            ' order decides which template column each value lands in.
            WorkSheet.ImportDataTable(dtExcelfinal, False, 14, 2)

            StartCell = "D" & BeginRow + 15 & ":D" & BeginRow + 15
            WorkSheet.Range(StartCell).Value = "TOTAL"
            WorkSheet.Range(StartCell).CellStyle.Font.Bold = True

            StartCell = "H" & BeginRow + 15 & ":H" & BeginRow + 15
            WorkSheet.Range(StartCell).Value = dTotalProp
            WorkSheet.Range(StartCell).CellStyle.Font.Bold = True

            sFicheiro = "Proposta_" & UCase(Tb_Proposta.Text.ToString) & "_Versao_" & Tb_Versao.Text.ToString
            sRelatorioFinal = sPath & sFicheiro & ".xlsx"
            WorkBook.SaveAs(sRelatorioFinal)
            WorkBook.Close()
            xlsIOEngine.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Bt_Excel.Select()
            bPode = False
            ' Clearing ThrowNotSavedOnDestroy lets the engine be disposed while the opened
            ' workbook is still unsaved.
            xlsIOEngine.ThrowNotSavedOnDestroy = False
            xlsIOEngine.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the template and exports its used range, with column type detection, only to prove the
    ''' file can be opened and read. Any failure is shown to the user and returns False, and the
    ''' engine is disposed on both paths.
    ''' </summary>
    Public Function MensagemModeloAberto(ByVal sModelo As String) As Boolean
        Dim bRet As Boolean = True
        Dim xlsIOEngine As New ExcelEngine()
        Dim app As IApplication = xlsIOEngine.Excel
        Try
            Dim WorkBook As IWorkbook = app.Workbooks.Open(sModelo)
            Dim WorkSheet As IWorksheet = WorkBook.Worksheets(0)

            Dim oData As DataTable = WorkSheet.ExportDataTable(WorkSheet.UsedRange, ExcelExportDataTableOptions.DetectColumnTypes)

            bRet = True
            WorkBook.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Bt_Excel.Select()
            bRet = False
        End Try
        xlsIOEngine.ThrowNotSavedOnDestroy = False
        xlsIOEngine.Dispose()
        Return bRet
    End Function

    ''' <summary>
    ''' Exports the proposal on screen to Proposta_<PROP>_Versao_<VER>.xlsx in the parameters' PastaAutos, from
    ''' the template Mapas\Modelo_Proposta.xlsx (its columns B..H: Capítulo, Art., Descrição, Un, Quant.,
    ''' Pr.Unit., Total; the TOTAL row is the net total of the lines), then opens it (or says where it is).
    ''' </summary>
    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim oAuto As New Cl_Autos
        Dim dtParam As DataTable
        Dim dtExcel As DataTable
        Dim sModelo As String
        Dim sPasta As String = String.Empty
        Dim sFicheiro As String = String.Empty
        Dim bPode As Boolean = True

        sModelo = Application.StartupPath & "\Mapas\Modelo_Proposta.xlsx"

        dtParam = oAuto.LerParametros(1)
        If dtParam.Rows.Count > 0 Then
            sPasta = CStr(dtParam.Rows(0).Item("PastaAutos"))
            ' sPasta > "" is a string comparison that holds for any non-empty path. The backslash
            ' is appended because GravaExcel joins folder and file name directly.
            If sPasta > "" AndAlso Mid$(sPasta, Len(sPasta), 1) <> "\" Then
                sPasta = sPasta & "\"
            End If
        Else
            MsgBox("Parâmetros da Aplicação não estão definidos!", MsgBoxStyle.Information, "Controlo de Obras")
            Exit Sub
        End If

        If Not MensagemModeloAberto(sModelo) Then
            Exit Sub
        End If

        ' The column order here must match the template's columns B..H, since GravaExcel imports
        ' by position.
        dtExcel = dtExcelFinal.DefaultView.ToTable(False, "Capitulo", "ArtOrc", "Descr", "Un", "Quant", "VlrUnit", "Total")
        ' Only rows whose Totaliza is 0 are summed, so rows flagged otherwise still appear in the
        ' sheet but not in the TOTAL.
        GravaExcel(dtExcel, sModelo, sFicheiro, sPasta, TransformaEmDouble(dtExcelFinal.Compute("Sum(Total)", "Totaliza = 0")), bPode)

        ' bPode starts True and only GravaExcel clears it, so the workbook is opened only after a
        ' save that raised no exception.
        If bPode Then
            Try
                System.Diagnostics.Process.Start(sFicheiro)
            Catch ex As Exception
                ' No program opens the workbook (Mono refuses to open documents): it stays where it was saved.
                MsgBox("Ficheiro gravado em " & sFicheiro & vbCrLf & ex.Message, MsgBoxStyle.Information, "Controlo de Obras")
            End Try
        End If
    End Sub

End Class
