' Builds a per-work summary of costs, sales and retentions for a date period, a range of work
' codes and a status. It shows the result in a read-only grouping grid with a totals row, and can
' print that grid or export the same data to an Excel workbook. Load reads document types and
' series from the first row of Cl_Autos.LerParametros(1) into fields. Processar passes those
' fields, together with the OR filters in sWhereCompras and sWhereTransp, to one Cl_Dados summary
' query per category. Processar must run before printing or exporting: it rebuilds MyTable, which
' the grid and GravaExcel both read, and only then enables those buttons. LimpaForm resets the
' filters and disables the buttons again.
Imports System.ComponentModel
Imports Syncfusion.XlsIO
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Drawing
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms

Public Class FrmTotaisObras
    ''' <summary>
    ''' SQL fragments made of "c.Tpdoc= '...'" terms joined with OR, used as document-type filters
    ''' for purchase and transport queries. Load hands them, with bPrecoGuias, to
    ''' RotinasComuns.LerDadosIni_Comum, and Processar passes them to the summary queries.
    ''' </summary>
    Dim sWhereCompras As String
    Dim sWhereTransp As String
    Dim bValidar As Boolean = False
    Dim dtFinal As New DataTable
    ''' <summary>
    ''' These strings are filled only in Load from the parameter row. If that row is missing they
    ''' stay Nothing and are still passed to every query in Processar.
    ''' </summary>
    Dim sObraVirtual As String
    Dim sTpDoc As String
    Dim sSerie As String
    Dim sTpDoc_Ret_D As String
    Dim sSerie_Ret As String
    ''' <summary>
    ''' Result table with one row per work that Processar keeps. CriaDataTable replaces it on each
    ''' run, the grid binds to it, and GravaExcel imports it into the sheet in column order.
    ''' </summary>
    Dim MyTable As New DataTable
    Dim sTpDoc_Ret_C As String
    Dim sClasseDescritor As String
    Dim bPrecoGuias As Boolean
    Dim sTpDocCI As String
    Dim sSerieCI As String
    Dim sGrupoSubEmp As String

    Public inOpcao As Int16

    Private Sub FrmTotaisObras_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim oObras As New Cl_Autos
        Dim dt_Extra As DataTable
        ' Only row 0 is read. Each column is assigned to a String field, so a DBNull value in any
        ' of them fails the conversion and stops Load at that assignment.
        dt_Extra = oObras.LerParametros(1)
        If dt_Extra.Rows.Count > 0 Then
            sObraVirtual = dt_Extra.Rows(0)("ObraCI")
            sTpDoc = dt_Extra.Rows(0)("TpDocFt")
            sSerie = dt_Extra.Rows(0)("SerieFt")
            sTpDoc_Ret_D = dt_Extra.Rows(0)("TpDocRet_D")
            sSerie_Ret = dt_Extra.Rows(0)("SerieRet_D")
            sTpDoc_Ret_C = dt_Extra.Rows(0)("TpDocRet_C")
            sClasseDescritor = dt_Extra.Rows(0)("ClasseDescritor")
            sTpDocCI = dt_Extra.Rows(0)("TpDocCI")
            sSerieCI = dt_Extra.Rows(0)("SerieCI")
            sGrupoSubEmp = dt_Extra.Rows(0)("GrupoSubEmp")
        Else
            ' Loading goes on after this message, with every parameter field still Nothing.
            MsgBox("Parâmetros de Configuração errados!", MsgBoxStyle.Critical, "Controlo de Obras")
        End If


        ' Installs Localizer as the provider the Syncfusion controls use for their built-in texts.
        LocalizationProvider.Provider = New Localizer


        ' Integer division centres the form in the screen's working area. For example, a working
        ' height of 1040 and a form height of 600 give Top = 520 - 300 = 220.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
        Me.Icon = FrmMain.Icon
        ' KeyPreview lets FrmTotaisObras_KeyDown see Enter and Escape before the focused control
        ' does.
        Me.KeyPreview = True

        ' Item order matters: Processar sends SelectedIndex + 1 as the status code, so "Em
        ' Execução" is 1, "Finalizadas" 2, "Fechadas" 3 and "Todas" 4.
        Cb_Estado.Items.Clear()
        Cb_Estado.Items.Add("Em Execução")
        Cb_Estado.Items.Add("Finalizadas")
        Cb_Estado.Items.Add("Fechadas")
        Cb_Estado.Items.Add("Todas")

        Cb_Estado.SelectedIndex = 0


        Me.LimpaForm()

        ' The two filter fields and the guide-price flag handed to this shared routine are the
        ' ones Processar later passes to the Cl_Dados queries.
        Call RotinasComuns.LerDadosIni_Comum(sWhereCompras, sWhereTransp, bPrecoGuias)
    End Sub
    Sub LimpaForm()
        ' The start date defaults to day 1 of the current month. CDate parses the built text, for
        ' example "01-3-" followed by the year, using the current culture's day and month order.
        Me.dtp_Inicial.Value = CDate("01-" & Month(Now) & "-" & Year(Now))
        Me.dtp_Final.Value = Now
        Me.Tb_Ob_Ini.Text = ""
        ' An empty start and a run of "z" as the end form the default code range, which goes
        ' unchanged to LerObrasComIntervalo.
        Me.Tb_Ob_Fim.Text = "zzzzzzzzzz"
        ' Print and export stay off until Processar has filled MyTable and shown the grid.
        Bt_Imp.Enabled = False
        Bt_Excel.Enabled = False
        Grid.Visible = False
        pb_Progresso.Visible = False

        Me.Cb_Estado.SelectedIndex = 0

    End Sub

    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click
        Me.LimpaForm()
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        bValidar = False
        Me.Close()
    End Sub
    Private Sub FrmTotaisObras_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        bValidar = False
        ' Closing is never cancelled by this handler.
        e.Cancel = False
    End Sub

    Private Sub Bt_Lista_Ob_Ini_Click(sender As Object, e As EventArgs) Handles Bt_Lista_Ob_Ini.Click
        'Lista com obras
        Dim oOb As cl_Listas

        Dim Res As String
        oOb = New cl_Listas()

        ' ListaObras returns the code picked from the list of works.
        Res = oOb.ListaObras()

        ' With VB string comparison, any non-empty result is greater than "", and a Nothing result
        ' compares equal to "". Cancelling the list therefore only returns focus to the box.
        If Res > "" Then
            Me.Tb_Ob_Ini.Text = Res.ToString
            Me.Tb_Ob_Ini.Select()
            ' Selecting the box first and then sending Tab moves focus on to the next control once
            ' the code is filled in.
            SendKeys.Send("{TAB}")
        Else
            Me.Tb_Ob_Ini.Select()
        End If
        oOb = Nothing
    End Sub

    Private Sub Bt_Lista_Ob_Fim_Click(sender As Object, e As EventArgs) Handles Bt_Lista_Ob_Fim.Click
        'Lista com obras
        Dim oOb As cl_Listas

        Dim Res As String
        oOb = New cl_Listas()

        Res = oOb.ListaObras()

        ' Same rule as the start-code picker, applied to the end of the code range.
        If Res > "" Then
            Me.Tb_Ob_Fim.Text = Res.ToString
            Me.Tb_Ob_Fim.Select()
            SendKeys.Send("{TAB}")
        Else
            Me.Tb_Ob_Fim.Select()
        End If
        oOb = Nothing
    End Sub

    Private Sub Bt_Imp_Click(sender As Object, e As EventArgs) Handles Bt_Imp.Click
        ' Mode 1 opens a maximised print preview; Print_MBA sends any other mode to the print
        ' dialog.
        Print_MBA(1)
    End Sub

    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim sFicheiro As String
        Dim sStr() As String
        Dim bPode As Boolean

        ' OpenFile_Excel returns Nothing when the dialog is cancelled.
        sFicheiro = OpenFile_Excel()
        ' A name keeps its extension when the text after its last "." is XLS or XLSX. Any other
        ' name, including one with no dot, gets ".xlsx" appended.
        sStr = Split(sFicheiro, ".")

        ' VB compares Nothing as equal to "", so a cancelled dialog skips both blocks and nothing
        ' is written. Examples: "C:\Rel\totais" has one part and becomes "C:\Rel\totais.xlsx";
        ' "totais.v2" ends in "v2" and becomes "totais.v2.xlsx".
        If sFicheiro <> "" Then
            If UBound(sStr) >= 1 Then
                If UCase(sStr(UBound(sStr))) = "XLS" Or UCase(sStr(UBound(sStr))) = "XLSX" Then
                Else
                    sFicheiro = sFicheiro & ".xlsx"
                End If

            Else
                sFicheiro = sFicheiro & ".xlsx"
            End If
        End If
        If sFicheiro <> "" Then
            ' GravaExcel reports through bPode whether every step of writing the workbook
            ' succeeded.
            Me.GravaExcel(sFicheiro, bPode)
            If bPode Then
                ' Opens the written file through the shell only when GravaExcel raised no error,
                ' so the associated spreadsheet program shows it.
                System.Diagnostics.Process.Start(sFicheiro, 1)
            End If
        End If

    End Sub
    Private Sub bt_Atual_Click(sender As Object, e As EventArgs) Handles bt_Atual.Click
        ' Reruns every query with the filters currently on the form.
        Processar()
    End Sub

    ''' <summary>
    ''' Reads a per-database ini file in the user profile, named after mySession.NomeBaseDados, and
    ''' turns its document-type lists into the purchase and transport OR filters. Each key holds
    ''' ";"-separated entries, and the text before an entry's first comma is the document type.
    ''' </summary>
    Sub LerDadosIni()
        Dim sLocal As String
        Dim oIni As Geral.ini
        Dim sTemp As String
        Dim sTemp_a() As String

        sLocal = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & mySession.NomeBaseDados
        oIni = New Geral.ini
        oIni.FicheiroIni = sLocal

        '==> Guias
        sTemp = oIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        sTemp_a = Split(sTemp, ";")

        Dim sWhere1 As String = ""
        Call Descodifica(sTemp_a, sWhere1)

        '==> Faturas
        sTemp = oIni.Ler("Obras", "FaturaCompra", False)
        sTemp_a = Split(sTemp, ";")
        ' The joiner is added only when earlier keys produced terms. If this key adds none,
        ' Descodifica strips the trailing " OR " again.
        If sWhere1 > "" Then sWhere1 = sWhere1 & " OR "
        Call Descodifica(sTemp_a, sWhere1)

        sWhereCompras = sWhere1

        '==> Notas de Credito
        sTemp = oIni.Ler("Obras", "NotaCreditoFornecedor", False)
        sTemp_a = Split(sTemp, ";")
        If sWhere1 > "" Then sWhere1 = sWhere1 & " OR "
        Call Descodifica(sTemp_a, sWhere1)

        sWhereCompras = sWhere1

        '==> Devolucoes
        sTemp = oIni.Ler("Obras", "DevolucaoFornecedor", False)
        sTemp_a = Split(sTemp, ";")
        If sWhere1 > "" Then sWhere1 = sWhere1 & " OR "
        Call Descodifica(sTemp_a, sWhere1)

        ' sWhereCompras is overwritten after each purchase key, so the value kept here covers
        ' guides, invoices, credit notes and returns together.
        sWhereCompras = sWhere1


        '==> Transportes
        '----GT´s
        sTemp = oIni.Ler("Obras", "GuiaTransporteCliente", False)
        sTemp_a = Split(sTemp, ";")
        ' The transport filter starts empty, so purchase terms never end up in it.
        sWhere1 = ""
        Call Descodifica(sTemp_a, sWhere1)

        '----Devolucoes GT´s
        sTemp = oIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        sTemp_a = Split(sTemp, ";")
        If sWhere1 > "" Then sWhere1 = sWhere1 & " OR "
        Call Descodifica(sTemp_a, sWhere1)

        sWhereTransp = sWhere1

    End Sub

    ''' <summary>
    ''' Appends to sWhere one "c.Tpdoc= '&lt;type&gt;' " term for each non-empty entry, joined with
    ''' " OR ". The type is the text before the first comma, with single quotes doubled so it stays
    ''' inside the SQL string literal. Every non-empty entry must contain a comma: without one,
    ''' InStr gives 0 and Mid is asked for length -1, which throws.
    ''' </summary>
    Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Int16
        Dim pos As Int16
        For i = 0 To UBound(sTemp)
            If sTemp(i) > "" Then
                pos = InStr(sTemp(i), ",")
                ' Example: the entry "FC,1" adds "c.Tpdoc= 'FC' ".
                sWhere = sWhere & "c.Tpdoc= '" & Replace(Mid(sTemp(i), 1, pos - 1), "'", "''") & "' "
                ' The joiner is skipped only after the array's last element. An empty last
                ' element, which a trailing ";" produces, therefore leaves a dangling " OR ".
                If i <> UBound(sTemp) Then 'Se nao for o ultimo
                    sWhere = sWhere & " OR "
                End If
            End If
        Next
        ' Removes that dangling joiner. Example: "FC,1;GT,2;" splits into three elements, the last
        ' one empty, so the loop ends with "'GT'  OR " and this step cuts the last four
        ' characters. It also removes a joiner the caller appended when this key added no term.
        If sWhere.EndsWith(" OR ") Then sWhere = sWhere.Substring(0, sWhere.Length - 4)

    End Sub
    ''' <summary>
    ''' Margins are in hundredths of an inch, so 25 is a quarter inch on each side. Mode 1 previews;
    ''' any other value goes through the print dialog.
    ''' </summary>
    Sub Print_MBA(ByVal iModo As Integer)
        ' Prints the Current View of the Grid 

        Dim Pd As New GridPrintDocumentAdv(Me.Grid.TableControl)

        ' Set margins as needed
        Pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(25, 25, 25, 25)

        ' Set the event handlers 
        AddHandler Pd.DrawGridPrintHeader, AddressOf Pd_DrawGridPrintHeader
        ' A new document is created on each call, so these handlers never pile up across calls.
        AddHandler Pd.DrawGridPrintFooter, AddressOf Pd_DrawGridPrintFooter

        ' Give enough Space for Header and Footer
        Pd.HeaderHeight = 100
        ' The header height has to hold the four lines Pd_DrawGridPrintHeader draws in 14-point
        ' bold; the footer holds the page line and the date.
        Pd.FooterHeight = 40

        'set landscape
        Pd.DefaultPageSettings.Landscape = True

        ' Option to say whether columns should be scaled
        ' to fit page width or not.
        Pd.ScaleColumnsToFitPage = True

        ' The preview dialog prints from its own toolbar. In the other branch, printing happens
        ' only when the user confirms the print dialog with OK.
        If iModo = 1 Then
            Dim PrintPreviewDlg As New PrintPreviewDialog
            PrintPreviewDlg.Document = Pd
            'Set the state as Maximized
            PrintPreviewDlg.WindowState = FormWindowState.Maximized

            PrintPreviewDlg.ShowDialog()
        Else
            Dim prndlg As New PrintDialog
            prndlg.Document = Pd
            If prndlg.ShowDialog() = DialogResult.OK Then
                Pd.Print()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the title, the period, the code range and the status as centred lines. It reads the
    ''' filter controls at print time, not the values Processar used for the grid data.
    ''' </summary>
    Private Sub Pd_DrawGridPrintHeader(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)
        Dim r As Rectangle = e.DrawRectangle
        Dim layoutSize As New SizeF(r.Width \ 3, r.Height * 0.8F)

        'Header Background 
        Dim backBrush As Color = Color.Black
        Dim bb As New SolidBrush(backBrush)

        Dim headerFont As New Font("Arial", 14, System.Drawing.FontStyle.Bold)
        Dim sf As New StringFormat()
        Dim sTexto As String = ""

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Near

        ' Both dates are printed as dd-MM-yyyy, whatever the culture.
        sTexto = "Totais por Obra" & vbNewLine & " de  " & Format(Me.dtp_Inicial.Value, "dd-MM-yyyy") & " a " & Format(Me.dtp_Final.Value, "dd-MM-yyyy")
        sTexto = sTexto & vbNewLine & "Obras de " & Me.Tb_Ob_Ini.Text & " a " & Me.Tb_Ob_Fim.Text
        sTexto = sTexto & vbNewLine & Me.Cb_Estado.Text
        e.Graphics.DrawString(sTexto, headerFont, bb, New RectangleF(r.Location.X + 10, r.Location.Y + 10, e.DrawRectangle.Width, e.DrawRectangle.Height), sf)

        ' Dispose 
        headerFont.Dispose()
        sf.Dispose()
        bb.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the page count centred in the footer rectangle and the current date and time near its
    ''' right edge.
    ''' </summary>
    Private Sub Pd_DrawGridPrintFooter(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)
        ' Prints Page Numbers and Date on the footer 
        Dim r As Rectangle = e.DrawRectangle

        ' Set font and alignment options
        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        ' Create an instance of the font
        Dim font As New Font("Arial", 8)

        'Create an instance of the SolidBrush
        Dim bb As New SolidBrush(Color.Black)

        ' Print page numbers centered on the footer 
        e.Graphics.DrawString(String.Format("Pág. {0} de {1}", e.PageNumber, e.PageCount), font, bb, GridUtil.CenterPoint(r), sf)

        ' Print current date and time while right-aligned on footer 
        sf.LineAlignment = StringAlignment.Far
        sf.Alignment = StringAlignment.Far
        ' With Far alignment the point marks the text's bottom-right corner, so the date ends 100
        ' pixels left of and 20 pixels above the rectangle's bottom-right corner. DateTime.Now is
        ' formatted in the current culture.
        e.Graphics.DrawString(String.Format("Data: {0}", DateTime.Now), font, bb, New Point(r.Right - 100, r.Bottom - 20), sf)

        ' Dispose
        sf.Dispose()
        font.Dispose()
        bb.Dispose()
    End Sub

    ''' <summary>
    ''' Uses an open dialog as a save picker. CheckFileExists False accepts a new file name,
    ''' CheckPathExists requires the folder to exist, and the filter lists files whose extension
    ''' begins with "xls". Returns the full path, or Nothing on cancel.
    ''' </summary>
    Function OpenFile_Excel() As String
        Dim mfd As New OpenFileDialog

        With mfd
            .AddExtension = True
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With

        If mfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return mfd.FileName
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' First saves an empty one-sheet workbook to the path and reopens it, so an existing file is
    ''' overwritten. It then writes the title rows, the headers, MyTable's data and SUM formulas,
    ''' and saves again. Any exception shows its message and sets bPode to False; Finally always
    ''' disposes the engine.
    ''' </summary>
    Sub GravaExcel(sFicheiroExcel As String, ByRef bPode As Boolean)
        Dim i As Int16
        Dim inicio As Int16
        Dim inicio_Total As Int64

        Dim excelEngine As ExcelEngine = New ExcelEngine

        ' The instantiation process consist of two steps.
        ' Step 1 : Instantiate the spreadsheet creation engine.
        Dim application As IApplication = excelEngine.Excel

        ' Step 2 : Instantiate the excel workbook object.
        Dim workbook As IWorkbook = application.Workbooks.Create(1)

        ' bPode starts True and only the Catch clears it.
        bPode = True
        Try

            ' If the path cannot be written, for example because another program holds the file
            ' open, this first save throws and control jumps to the Catch before any data is
            ' written.
            workbook.SaveAs(sFicheiroExcel)
            workbook.Close()

            Dim workbook_load As IWorkbook = application.Workbooks.Open(sFicheiroExcel)
            Dim worksheet As IWorksheet = workbook_load.Worksheets(0)

            worksheet.Range("A1:A1").Value = "Totais por Obra"
            ' Title rows are merged across A:O, the fifteen columns MyTable produces.
            worksheet.Range("A1:O1").Merge()
            worksheet.Range("A1:O1").HorizontalAlignment = ExcelHAlign.HAlignCenter

            'A1:O1
            Dim rangeStyle As IRange = worksheet.Range("A1:O1")
            ' EntireRow styles the whole sheet row, not just A:O.
            rangeStyle.EntireRow.CellStyle.Font.Size = 20
            rangeStyle.EntireRow.CellStyle.Font.Bold = True

            worksheet.Range("A3:A3").Value = "de  " & Me.dtp_Inicial.Text & " a " & Me.dtp_Final.Text
            worksheet.Range("A3:O3").Merge()
            worksheet.Range("A3:O3").HorizontalAlignment = ExcelHAlign.HAlignCenter

            'A3:O3
            rangeStyle = worksheet.Range("A3:O3")
            rangeStyle.EntireRow.CellStyle.Font.Size = 15
            rangeStyle.EntireRow.CellStyle.Font.Bold = True

            worksheet.Range("A4:A4").Value = "Obras de " & Me.Tb_Ob_Ini.Text & "  a  " & Me.Tb_Ob_Fim.Text
            worksheet.Range("A4:O4").Merge()
            worksheet.Range("A4:O4").HorizontalAlignment = ExcelHAlign.HAlignCenter

            'A4:O4
            rangeStyle = worksheet.Range("A4:O4")
            rangeStyle.EntireRow.CellStyle.Font.Size = 15
            rangeStyle.EntireRow.CellStyle.Font.Bold = True

            ' Writes the status exactly as the combo shows it, for example "Todas".
            worksheet.Range("A5:A5").Value = Me.Cb_Estado.Text
            worksheet.Range("A5:O5").Merge()
            worksheet.Range("A5:O5").HorizontalAlignment = ExcelHAlign.HAlignCenter

            'A5:O5
            rangeStyle = worksheet.Range("A5:O5")
            rangeStyle.EntireRow.CellStyle.Font.Size = 15
            rangeStyle.EntireRow.CellStyle.Font.Bold = True

            'A6:A6
            worksheet.Range("A6:A6").Value = "Data: " & Format(Now, "dd-MM-yyyy")

            ' The header labels go on row 7 and the data starts on row 8. inicio_Total is the last
            ' data row: with 10 rows it is 17, the totals go on row 19, and row 18 stays blank.
            inicio = 7
            inicio_Total = MyTable.Rows.Count + inicio

            'A7:A7
            worksheet.Range("A" & inicio & ":A" & inicio).Value = "Obra"
            worksheet.Range("B" & inicio & ":B" & inicio).Value = "Descrição Obra"
            worksheet.Range("C" & inicio & ":C" & inicio).Value = "Artigos"
            worksheet.Range("D" & inicio & ":D" & inicio).Value = "Despesas"
            worksheet.Range("E" & inicio & ":E" & inicio).Value = "Mão Obra"
            worksheet.Range("F" & inicio & ":F" & inicio).Value = "Desp.Div."
            worksheet.Range("G" & inicio & ":G" & inicio).Value = "Equip."
            worksheet.Range("H" & inicio & ":H" & inicio).Value = "Sub Contrato"
            worksheet.Range("I" & inicio & ":I" & inicio).Value = "Consumos"
            worksheet.Range("J" & inicio & ":J" & inicio).Value = "C.I."
            worksheet.Range("K" & inicio & ":K" & inicio).Value = "Tot.Custos"
            worksheet.Range("L" & inicio & ":L" & inicio).Value = "Adjudicado"
            worksheet.Range("M" & inicio & ":M" & inicio).Value = "Venda"
            worksheet.Range("N" & inicio & ":N" & inicio).Value = "Margem"
            worksheet.Range("O" & inicio & ":O" & inicio).Value = "Ret."

            ' The code and description columns get text format from the header row down to the
            ' last data row.
            worksheet.Range("A" & inicio & ":A" & inicio_Total).NumberFormat = "@"
            worksheet.Range("A" & inicio & ":A" & inicio_Total).ColumnWidth = 15

            worksheet.Range("B" & inicio & ":B" & inicio_Total).NumberFormat = "@"
            worksheet.Range("B" & inicio & ":B" & inicio_Total).ColumnWidth = 70

            ' Four-section format: positive values, negative values with a minus sign, an empty
            ' zero section so zeros show as blank cells, and text as entered.
            worksheet.Range("C" & inicio & ":O" & inicio_Total).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
            worksheet.Range("C" & inicio & ":O" & inicio_Total).ColumnWidth = 15

            'Insert DataTable into an Excel
            worksheet.ImportDataTable(MyTable, False, inicio + 1, 1)

            'A7:O7
            worksheet.Range("A" & inicio & ":O" & inicio).HorizontalAlignment = ExcelHAlign.HAlignCenter
            'A7:O7
            rangeStyle = worksheet.Range("A" & inicio & ":O" & inicio)
            ' Bolds the whole header row.
            rangeStyle.EntireRow.CellStyle.Font.Bold = True

            'Totais
            worksheet.Range("B" & inicio_Total + 2 & ":B" & inicio_Total + 2).Value = "Totais"
            ' Character codes 67 to 79 are "C" to "O", the thirteen numeric columns. Each SUM runs
            ' from the header row to the last data row, for example "=SUM(C7:C17)" for 10 rows,
            ' and SUM ignores the header text.
            For i = 67 To 79
                Dim range As String = Chr(i) & inicio & ":" & Chr(i) & inicio_Total
                worksheet.Range(Chr(i) & inicio_Total + 2).Formula = "=SUM(" & range & ")"
            Next

            ' EntireRow bolds the whole totals row even though this range ends at M.
            rangeStyle = worksheet.Range("A" & inicio_Total + 2 & ":M" & inicio_Total + 2)
            worksheet.Range("A" & inicio_Total + 2 & ":O" & inicio_Total + 2).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"

            rangeStyle.EntireRow.CellStyle.Font.Bold = True
            ' Saves over the same path the empty workbook was first written to.
            workbook_load.SaveAs(sFicheiroExcel)
            workbook_load.Close()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            bPode = False
        Finally
            'dispose application
            excelEngine.ThrowNotSavedOnDestroy = False
            excelEngine.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Lists the works that match the status and code range. For each work it runs one summary
    ''' query per category, using that work's code as both ends of the range, and fills one row of a
    ''' new MyTable. When no work matches, only a message is shown, and the previous table and grid
    ''' stay as they were.
    ''' </summary>
    Sub Processar()
        Dim oOb As New cl_Obras
        Dim oDados As New Cl_Dados
        Dim dt_Obras As DataTable
        Dim dt_Extra As DataTable

        Dim d1 As String
        Dim d2 As String
        Dim valor As Decimal
        Dim total As String

        Dim Ano As String
        Dim Mes As String

        ' The queries receive the dates as yyyy-MM-dd text.
        d1 = Format(Me.dtp_Inicial.Value, "yyyy-MM-dd")
        d2 = Format(Me.dtp_Final.Value, "yyyy-MM-dd")
        ' Right("00" & n, 2) pads the month to two digits: month 3 gives "003" and then "03". Mes
        ' comes from the initial date and Ano from the final date's month; both go to
        ' LerCustosResumo together with the two years.
        Mes = Microsoft.VisualBasic.Right("00" & Month(CDate(dtp_Inicial.Text)), 2)
        Ano = Microsoft.VisualBasic.Right("00" & Month(CDate(dtp_Final.Text)), 2)
        ' The status code is the list position plus one, from 1 to 4.
        dt_Obras = oOb.LerObrasComIntervalo(CShort(Me.Cb_Estado.SelectedIndex + 1), sObraVirtual, Me.Tb_Ob_Ini.Text, Me.Tb_Ob_Fim.Text)

        If dt_Obras.Rows.Count > 0 Then
            With Me.pb_Progresso
                ' Maximum equals the number of works, and the bar advances once per work,
                ' including works that are left out later.
                .Maximum = dt_Obras.Rows.Count
                .Minimum = 0
                .Value = 0
            End With

            Me.pb_Progresso.Visible = True

            'Cria DataTable para importar para o Excel
            Call CriaDataTable(MyTable)

            For Each i In dt_Obras.Rows

                Dim NewRow As DataRow
                NewRow = MyTable.NewRow

                NewRow("Obra") = i("CodObra")
                NewRow("Descr") = i("DescrObra")
                '1-Despesas
                valor = 0
                ' Most categories take only the Valor of the first returned row; an empty result
                ' leaves 0.
                dt_Extra = oDados.LerDespesasResumo(i("CodObra").ToString, i("CodObra").ToString, sWhereCompras, d1, d2, sObraVirtual, sClasseDescritor, sGrupoSubEmp)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("Despesas") = valor

                '1-Artigos
                valor = 0
                dt_Extra = oDados.LerStocksResumo(i("CodObra").ToString, i("CodObra").ToString, sWhereCompras, sWhereTransp, d1, d2, sObraVirtual, sClasseDescritor, bPrecoGuias, sTpDocCI, sSerieCI, sGrupoSubEmp)
                If dt_Extra.Rows.Count > 0 Then
                    ' Articles are the only category summed over every returned row; for example,
                    ' rows of 120.50 and 79.50 give 200.00.
                    For Each row As DataRow In dt_Extra.Rows
                        total = row("Valor").ToString
                        valor = CDbl(valor) + TransformaEmDouble(total)
                    Next
                End If
                NewRow("Artigos") = valor

                '2-MaoObra
                valor = 0
                dt_Extra = oDados.LerMaoObraResumo(i("CodObra").ToString, i("CodObra").ToString, d1, d2, sObraVirtual)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("MaoObra") = valor

                '13-Custos Imputados
                valor = 0
                ' Imputed costs are filtered by years and two-digit months instead of the d1 and
                ' d2 dates.
                dt_Extra = oDados.LerCustosResumo(i("CodObra").ToString, i("CodObra").ToString, Year(CDate(dtp_Inicial.Text)), Year(CDate(dtp_Final.Text)), Mes, Ano, sObraVirtual)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("CI") = valor

                'Venda ( fatura-recibo)
                valor = 0
                Dim ValorAd As Decimal = 0
                ' Sales use the invoice type and series from the parameters, plus both retention
                ' document types.
                dt_Extra = oDados.LerVendasResumo(i("CodObra").ToString, i("CodObra").ToString, sTpDoc, sSerie, d1, d2, sObraVirtual, sTpDoc_Ret_D, sTpDoc_Ret_C)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If

                dt_Extra = oOb.LerTotaisAdiantamentos_Data(i("CodObra").ToString, d1, d2)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("ValorAd").ToString
                    ValorAd = TransformaEmDouble(total)
                End If

                NewRow("Venda") = valor


                'Reter 
                valor = 0
                dt_Extra = oDados.LerRetencoesResumo(i("CodObra").ToString, i("CodObra").ToString, sTpDoc_Ret_D, sSerie_Ret, d1, d2, sObraVirtual)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                ' Reter is kept in its own column and is part of neither TotCustos nor Margem.
                NewRow("Reter") = valor

                'Despesas Divisão  ( Aluguer Equipamento e Outros)
                valor = 0
                dt_Extra = oDados.LerDespesasDivResumo(i("CodObra").ToString, i("CodObra").ToString, d1, d2, sObraVirtual)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If

                NewRow("DespDiv") = valor

                'Equipamentos
                valor = 0
                dt_Extra = oDados.LerEquipamentosResumo(i("CodObra").ToString, i("CodObra").ToString, d1, d2, sObraVirtual)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("Equip") = valor
                'Sub-contratos
                valor = 0
                dt_Extra = oDados.LerDespSubContratosResumo(i("CodObra").ToString, i("CodObra").ToString, sWhereCompras, d1, d2, sObraVirtual, sClasseDescritor, sGrupoSubEmp)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("SubContrato") = valor
                'Consumos
                valor = 0
                dt_Extra = oDados.LerConsumosResumo(i("CodObra").ToString, i("CodObra").ToString, sTpDocCI, sSerieCI, d1, d2, sObraVirtual, sClasseDescritor)
                If dt_Extra.Rows.Count > 0 Then
                    total = dt_Extra.Rows(0)("Valor").ToString
                    valor = TransformaEmDouble(total)
                End If
                NewRow("Consumos") = valor
                'Custo da Obra
                valor = 0
                'Calculo atraves do valor do pco
                dt_Extra = oOb.LerValorTrabalhos(i("CodObra").ToString)
                If dt_Extra.Rows.Count > 0 Then
                    ' Only the Total of the first returned row is used.
                    valor = TransformaEmDouble(dt_Extra.Rows(0)("Total"))
                End If

                'ajudicado
                valor = CDbl(valor) + TransformaEmDouble(i("ValorOrc"))
                NewRow("Adjudicado") = valor

                ' TotCustos sums the eight cost columns. Adjudicado, Venda and Reter are not
                ' counted as costs.
                NewRow("TotCustos") = NewRow("Artigos") + NewRow("Despesas") + NewRow("MaoObra") + NewRow("DespDiv") + NewRow("Equip") + NewRow("CI") + NewRow("SubContrato") + NewRow("Consumos")
                ' A work is kept only when costs plus sales exceed zero. Costs 0 and sales 0 drop
                ' it; costs 1 200 with no sales keep it, with Margem -1 200; costs -500 with sales
                ' 300 sum to -200 and drop it.
                If TransformaEmDouble(NewRow("TotCustos")) + TransformaEmDouble(NewRow("Venda")) > 0 Then
                    'Margem
                    NewRow("Margem") = NewRow("Venda") - NewRow("TotCustos")
                    MyTable.Rows.Add(NewRow)
                End If
                Me.pb_Progresso.Value = Me.pb_Progresso.Value + 1
            Next


            Me.pb_Progresso.Visible = False

            ' All three permissions are off, so the grid is read-only. The style is set before
            ' ActGrelhaCampos binds the data.
            Call ActGrelha(Me.Grid, False, False, False)
            Call ActGrelhaCampos(Me.Grid, MyTable)
            ' The grid is shown even when every work was left out, in which case it is empty.
            Grid.Visible = True

            Bt_Imp.Enabled = True
            Bt_Excel.Enabled = True
        Else
            MsgBox("Não existe informação para as condições solicitadas!", MsgBoxStyle.Information, "Controlo de Obras")
        End If
    End Sub

    ''' <summary>
    ''' These column names are the keys Processar writes and ActGrelhaCampos looks up, and their
    ''' order sets the Excel column order.
    ''' </summary>
    Sub CriaDataTable(ByRef MyTable As DataTable)
        MyTable = New DataTable

        'Codigo
        MyTable.Columns.Add("Obra", GetType(String))
        MyTable.Columns.Add("Descr", GetType(String))
        MyTable.Columns.Add("Artigos", GetType(Decimal))
        MyTable.Columns.Add("Despesas", GetType(Decimal))
        MyTable.Columns.Add("MaoObra", GetType(Decimal))
        MyTable.Columns.Add("DespDiv", GetType(Decimal))
        MyTable.Columns.Add("Equip", GetType(Decimal))
        MyTable.Columns.Add("SubContrato", GetType(Decimal))
        MyTable.Columns.Add("Consumos", GetType(Decimal))
        MyTable.Columns.Add("CI", GetType(Decimal))
        MyTable.Columns.Add("TotCustos", GetType(Decimal))
        MyTable.Columns.Add("Adjudicado", GetType(Decimal))
        MyTable.Columns.Add("Venda", GetType(Decimal))
        MyTable.Columns.Add("Margem", GetType(Decimal))
        MyTable.Columns.Add("Reter", GetType(Decimal))
    End Sub
    ''' <summary>
    ''' Applies the Metro style, fixed row heights, column sorting and single-row selection.
    ''' Editing, adding and removing rows are allowed only as the three arguments say.
    ''' </summary>
    Sub ActGrelha(ByVal Grid As GridGroupingControl, ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)
        With Grid
            'definir estilo
            .GridVisualStyles = GridVisualStyles.Metro

            'ajuste das colunas e linhas
            .EnableAutoSize = True

            'Table options
            .Table.DefaultRecordRowHeight = 20

            .Table.DefaultColumnHeaderRowHeight = 20

            'API optimization
            .AllowedOptimizations = EngineOptimizations.DisableCounters

            'permite ordenação nas colunas
            .TableOptions.AllowSortColumns = True

            'permite selecionar uma só listbox
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            'permite alterar a cor da listbox
            .TableOptions.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.ApplySelectionColor

            'permissões para editar, adicionar ou apagar linhas
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar

            'não mostrar o cabeçalho debaixo do botão direito
            .TopLevelGroupOptions.ShowCaption = False

            'sem bordas à volta do Grid
            .BorderStyle = BorderStyle.None

        End With
    End Sub

    ''' <summary>
    ''' Binds dt and then configures each column by name, so every name used here must exist in dt:
    ''' renaming a column in CriaDataTable means renaming it here too. A new GridDynamicFilter is
    ''' created and wired on every call.
    ''' </summary>
    Sub ActGrelhaCampos(ByVal Grid As GridGroupingControl, ByVal dt As DataTable)
        Dim col As GridColumnDescriptor


        With Grid

            .DataSource = dt

            ' nao mostrar o cabeçalho debaixo do botão direito
            .TopLevelGroupOptions.ShowCaption = False

            ' criar objeto para ligar grelha com filtros
            Dim dynamicFilter As New GridDynamicFilter
            ' ligar grelha com filtos
            dynamicFilter.WireGrid(Grid)

            'mostrar filtros das colunas
            .TopLevelGroupOptions.ShowFilterBar = True

            'atualizar as propriedades para todas as colunas
            For Each col In .TableDescriptor.Columns
                ' Every column gets the filter bar, but without the custom filter option.
                col.AllowFilter = True
                col.FilterRowOptions.AllowCustomFilter = False
            Next

            ' The code and description columns stay left-aligned; the numeric columns below are
            ' centred.
            .TableDescriptor.Columns("Obra").Width = 85
            .TableDescriptor.Columns("Obra").HeaderText = "Obra"
            .TableDescriptor.Columns("Obra").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Obra").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Obra").ReadOnly = True

            .TableDescriptor.Columns("Descr").Width = 240
            .TableDescriptor.Columns("Descr").HeaderText = "Descrição Obra"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Descr").ReadOnly = True

            .TableDescriptor.Columns("Artigos").Width = 90
            .TableDescriptor.Columns("Artigos").HeaderText = "Artigos"
            .TableDescriptor.Columns("Artigos").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Artigos").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' The third section shows zero as a single space, so zero cells look empty.
            .TableDescriptor.Columns("Artigos").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Artigos").ReadOnly = True

            .TableDescriptor.Columns("Despesas").Width = 90
            .TableDescriptor.Columns("Despesas").HeaderText = "Despesas"
            .TableDescriptor.Columns("Despesas").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Despesas").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Despesas").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Despesas").ReadOnly = True

            .TableDescriptor.Columns("MaoObra").Width = 90
            .TableDescriptor.Columns("MaoObra").HeaderText = "Mão Obra"
            .TableDescriptor.Columns("MaoObra").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("MaoObra").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("MaoObra").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("MaoObra").ReadOnly = True

            .TableDescriptor.Columns("DespDiv").Width = 90
            .TableDescriptor.Columns("DespDiv").HeaderText = "Desp.Div."
            .TableDescriptor.Columns("DespDiv").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("DespDiv").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("DespDiv").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("DespDiv").ReadOnly = True

            .TableDescriptor.Columns("Equip").Width = 90
            .TableDescriptor.Columns("Equip").HeaderText = "Equip."
            .TableDescriptor.Columns("Equip").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Equip").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Equip").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Equip").ReadOnly = True

            .TableDescriptor.Columns("SubContrato").Width = 90
            .TableDescriptor.Columns("SubContrato").HeaderText = "Sub Contrato"
            .TableDescriptor.Columns("SubContrato").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("SubContrato").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("SubContrato").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("SubContrato").ReadOnly = True

            .TableDescriptor.Columns("Consumos").Width = 90
            .TableDescriptor.Columns("Consumos").HeaderText = "Consumos"
            .TableDescriptor.Columns("Consumos").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Consumos").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Consumos").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Consumos").ReadOnly = True

            .TableDescriptor.Columns("CI").Width = 80
            .TableDescriptor.Columns("CI").HeaderText = "C.I."
            .TableDescriptor.Columns("CI").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("CI").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("CI").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("CI").ReadOnly = True

            .TableDescriptor.Columns("TotCustos").Width = 90
            .TableDescriptor.Columns("TotCustos").HeaderText = "Tot.Custos"
            .TableDescriptor.Columns("TotCustos").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("TotCustos").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("TotCustos").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("TotCustos").ReadOnly = True

            .TableDescriptor.Columns("Adjudicado").Width = 90
            .TableDescriptor.Columns("Adjudicado").HeaderText = "Adjudicado"
            .TableDescriptor.Columns("Adjudicado").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Adjudicado").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Adjudicado").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Adjudicado").ReadOnly = True


            .TableDescriptor.Columns("Venda").Width = 90
            .TableDescriptor.Columns("Venda").HeaderText = "Venda"
            .TableDescriptor.Columns("Venda").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Venda").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Venda").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Venda").ReadOnly = True

            .TableDescriptor.Columns("Margem").Width = 90
            .TableDescriptor.Columns("Margem").HeaderText = "Margem"
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Margem").ReadOnly = True

            .TableDescriptor.Columns("Reter").Width = 80
            .TableDescriptor.Columns("Reter").HeaderText = "Ret."
            .TableDescriptor.Columns("Reter").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Reter").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Reter").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Reter").ReadOnly = True

            'remove any existing summaries
            .TableDescriptor.SummaryRows = Nothing

            'add Total summary row
            Dim TotalSummaryRow1 As New GridSummaryColumnDescriptor
            Dim TotalSummaryRow2 As New GridSummaryColumnDescriptor
            Dim TotalSummaryRowa As New GridSummaryColumnDescriptor
            Dim TotalSummaryRowb As New GridSummaryColumnDescriptor
            Dim TotalSummaryRowc As New GridSummaryColumnDescriptor
            Dim TotalSummaryRowd As New GridSummaryColumnDescriptor
            Dim TotalSummaryRowe As New GridSummaryColumnDescriptor

            'add Total summary label
            TotalSummaryRow1.DataMember = "Artigos"

            TotalSummaryRow1.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRow1.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRow1.Name = "Total1"
            TotalSummaryRow1.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRow2.DataMember = "Despesas"
            TotalSummaryRow2.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRow2.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRow2.Name = "Total2"
            TotalSummaryRow2.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRowa.DataMember = "MaoObra"
            TotalSummaryRowa.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowa.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowa.Name = "Total3"
            TotalSummaryRowa.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRowb.DataMember = "DespDiv"
            TotalSummaryRowb.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowb.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowb.Name = "Total4"
            TotalSummaryRowb.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRowc.DataMember = "Equip"
            TotalSummaryRowc.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowc.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowc.Name = "Total5"
            TotalSummaryRowc.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRowd.DataMember = "SubContrato"
            TotalSummaryRowd.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowd.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowd.Name = "Total51"
            TotalSummaryRowd.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            TotalSummaryRowe.DataMember = "Consumos"
            TotalSummaryRowe.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowe.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowe.Name = "Total511"
            TotalSummaryRowe.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            Dim TotalSummaryRowf As New GridSummaryColumnDescriptor
            TotalSummaryRowf.DataMember = "CI"
            TotalSummaryRowf.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowf.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowf.Name = "Total6"
            TotalSummaryRowf.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            Dim TotalSummaryRowg As New GridSummaryColumnDescriptor
            TotalSummaryRowg.DataMember = "TotCustos"
            TotalSummaryRowg.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowg.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowg.Name = "Total7"
            TotalSummaryRowg.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            Dim TotalSummaryRowg1 As New GridSummaryColumnDescriptor
            TotalSummaryRowg1.DataMember = "Adjudicado"
            TotalSummaryRowg1.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowg1.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowg1.Name = "Total71"
            TotalSummaryRowg1.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            Dim TotalSummaryRowh As New GridSummaryColumnDescriptor
            TotalSummaryRowh.DataMember = "Venda"
            TotalSummaryRowh.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowh.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowh.Name = "Total8"
            TotalSummaryRowh.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate


            Dim TotalSummaryRowi As New GridSummaryColumnDescriptor
            TotalSummaryRowi.DataMember = "Margem"
            TotalSummaryRowi.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowi.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowi.Name = "Total9"
            TotalSummaryRowi.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

            Dim TotalSummaryRowj As New GridSummaryColumnDescriptor
            TotalSummaryRowj.DataMember = "Reter"
            TotalSummaryRowj.Format = "{Sum:### ### ##0.00;;' '}"
            TotalSummaryRowj.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center
            TotalSummaryRowj.Name = "Total10"
            TotalSummaryRowj.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate


            ' The summary row is created with the first summary column, and the other twelve are
            ' added next.
            Dim Total_row As New GridSummaryRowDescriptor("sum", "Total", TotalSummaryRow1)

            Total_row.SummaryColumns.AddRange(New GridSummaryColumnDescriptor() {TotalSummaryRow2, TotalSummaryRowa, TotalSummaryRowb, TotalSummaryRowc, TotalSummaryRowd, TotalSummaryRowe, TotalSummaryRowf, TotalSummaryRowg, TotalSummaryRowg1, TotalSummaryRowh, TotalSummaryRowi, TotalSummaryRowj})

            'alterar o fundo
            Total_row.Appearance.AnySummaryCell.Interior = New BrushInfo(Color.FromArgb(255, 231, 162))
            'add the summaryrow to the grid table
            .TableDescriptor.SummaryRows.Add(Total_row)

            'mostrar todos os negocios
            .Table.ExpandAllGroups()
        End With
    End Sub

    ''' <summary>
    ''' Enter moves focus forward like Tab, and Escape moves it back like Shift+Tab ("+" is Shift in
    ''' SendKeys). SuppressKeyPress stops the key from reaching the focused control.
    ''' </summary>
    Private Sub FrmTotaisObras_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Return Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If

        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub
End Class
