' A Windows Forms screen that loads, imports, edits and saves the budget lines of one works code,
' either the base budget or an extra-work entry, shown in a Syncfusion grouping grid. Validating
' the works code fills the header fields from the works and client registers and loads the stored
' lines for the current IdSel. LerExcel can then append lines read from an Excel sheet. Grid edits
' keep the budget and to-be-invoiced columns in step and refuse changes to lines that already have
' invoiced amounts. Confirming runs Gravar, which writes each editable line and deletes the line
' numbers queued in RegistosAApagar, and then copies the saved total back to the works register.
Imports brileVex.Constantes
Imports brileVex.Helpers
Imports System.Data.OleDb
Imports Syncfusion.XlsIO
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports System.Security.Cryptography
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.GridHelperClasses
Imports brileVex.Definicoes

Public Class FrmOrcamento
    ''' <summary>
    ''' Raw table exported from the first worksheet by AbrirExcel; LerExcel reads it from index 13
    ''' onward.
    ''' </summary>
    Private dtExcel As DataTable
    ''' <summary>
    ''' Working table that LerExcel builds from the current grid records plus the imported rows, and
    ''' then binds to the grid.
    ''' </summary>
    Private myExcel As DataTable
    ''' <summary>
    ''' Shared data-access object for the budget lines, autos and totals used by every load and save
    ''' path.
    ''' </summary>
    Private oAuto As New Cl_Autos
    ''' <summary>
    ''' Set by the cell-validation handler when it refuses an edit, so that the next grid KeyDown is
    ''' consumed and the current cell does not move.
    ''' </summary>
    Private IgnoraKeydows As Boolean = False
    Private bValidar As Boolean = False
    ''' <summary>
    ''' Budget type being edited: 0 is the base budget and any other value selects an extra-work
    ''' entry, as the branches in Bt_Anula_Orc_Click and Bt_Conf_Click show.
    ''' </summary>
    Private IdSel As Short
    Private sTextoTrab As String
    ''' <summary>
    ''' Grid width recorded at Load; Resize widens the Descr column and GroupBox2 by however much
    ''' the grid has grown since then.
    ''' </summary>
    Private GridLarg As Double
    ''' <summary>
    ''' Becomes True once CarregaOrcamento has bound a table, so Resize only touches the Descr
    ''' column after that column exists.
    ''' </summary>
    Private SemGrid As Boolean = False
    Private LargForm As Double
    Private LargGB As Double
    ''' <summary>
    ''' Line numbers queued for deletion on save. Index 0 is a placeholder from ReDim(0); entries
    ''' start at index 1, and Gravar reads 1 to UBound.
    ''' </summary>
    Private RegistosAApagar() As Long
    ''' <summary>
    ''' Culture decimal separator; the cell validator rewrites typed "." or "," to it so that the
    ''' numeric conversion reads the text the same way.
    ''' </summary>
    Private DecimalSeparator As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' Selects the LerExcel branch: when True, imported lines are appended after the existing grid
    ''' lines with fresh numbers instead of replacing them.
    ''' </summary>
    Private bJaTemLinhas As Boolean
    ''' <summary>
    ''' Works code handed in by the caller; when set, Shown validates it automatically, locks
    ''' Tb_Obra and makes Cancel close the form.
    ''' </summary>
    Public inCodObra As String
    Public bRefresca As Boolean
    ''' <summary>
    ''' When True, Shown opens directly on the extra-work lines selected by iIdSel instead of asking
    ''' FrmTrabalhosAMais.
    ''' </summary>
    Public bObraTM As Boolean
    Public iIdSel As Short

    ''' <summary>
    ''' The grid engine factory is set before InitializeComponent so that the grid created there
    ''' uses an engine that allows individual row heights, which the wrapped text and ResizeToFit
    ''' depend on. LargForm is taken again in Load, after the designer has set the real width.
    ''' </summary>
    Public Sub New()
        LargForm = Width
        GridEngineFactory.Factory = New AllowResizingIndividualRows()
        InitializeComponent()
    End Sub

    Private Sub FrmOrcamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Centra
        Top = My.Computer.Screen.WorkingArea.Height \ 2 - Height \ 2
        ' Centres the form on the working area with integer division; KeyPreview lets
        ' FrmOrcamento_KeyDown see Enter and Escape before the focused control.
        Left = My.Computer.Screen.WorkingArea.Width \ 2 - Width \ 2
        Icon = FrmMain.Icon
        KeyPreview = True

        LimpaForm()

        GridLarg = GridExcel.Width
        ' These baselines are taken after LimpaForm, at design size, and Resize measures all later
        ' growth against them.
        LargForm = Width
        LargGB = GroupBox2.Width

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: hides the grid and the Excel import controls, clears
    ''' the works and client fields, empties the deletion queue and resets the extra-work button.
    ''' </summary>
    Public Sub LimpaForm()

        ' Leaves a single placeholder slot, so no deletions from an earlier works code carry over
        ' into the next Gravar.
        ReDim RegistosAApagar(0)

        GridExcel.Visible = False

        InibeFxExcel()
        LimpaCamposObraCliente()

        Bt_Trabalhos.Enabled = False
        Lb_TextoTrabalho.Visible = False
        Bt_Trabalhos.BackColor = SystemColors.Control

        bJaTemLinhas = False

    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        bValidar = False
        Close()
    End Sub

    Private Sub FrmOrcamento_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        bValidar = False
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the works code and is also called directly from Shown. An empty or
    ''' unknown code cancels, so focus stays on the box; a known code resets the form and loads its
    ''' header, client data and budget lines for the current IdSel.
    ''' </summary>
    Private Sub Tb_Obra_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Tb_Obra.Validating

        If Trim(Tb_Obra.Text) = "" Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable
        Dim dtAutos As DataTable
        Dim oObra As cl_Obras

        oObra = New cl_Obras
        dt = oObra.Ler(Tb_Obra.Text.ToString)
        ' Any row at all counts as an existing works code; only the first row is used.
        If dt.Rows.Count > 0 Then

            ' LimpaForm runs before the fields are filled, so it also clears the previous grid and
            ' deletion queue.
            LimpaForm()

            Tb_Desc.Text = dt.Rows(0)("DescrObra").ToString
            Tb_Cli.Text = dt.Rows(0)("CodCliente").ToString
            Tb_Orc.Text = dt.Rows(0)("NoOrcamento").ToString

            Dim OVal As New Cl_Validacoes
            Dim dtCodSay As List(Of String)

            ' VB string comparison: a non-blank client code is greater than the empty string.
            If Trim(Tb_Cli.Text) > "" Then

                dtCodSay = OVal.ClienteAuto(Tb_Cli.Text)
                ' ClienteAuto returns a list whose element 0 equals 1 when the client exists;
                ' elements 1 to 4 then hold name, address, locality and postal code, in that
                ' order.
                If dtCodSay(0) = 1 Then
                    Tb_Nome.Text = dtCodSay(1)
                    Tb_Morada.Text = dtCodSay(2)
                    Tb_Local.Text = dtCodSay(3)
                    Tb_CPostal.Text = dtCodSay(4)
                Else
                    Tb_Nome.Text = ""
                    Tb_Morada.Text = ""
                    Tb_Local.Text = ""
                    Tb_CPostal.Text = ""
                End If

                ' The postal code lookup reads the value just filled above, so a missing client
                ' leaves both the code and its description blank.
                dtCodSay = OVal.CPostal(Tb_CPostal.Text)
                If Trim(Tb_CPostal.Text) > "" Then
                    If dtCodSay(0) = 1 Then
                        Tb_DescCP.Text = dtCodSay(1)
                    Else
                        Tb_DescCP.Text = ""
                    End If
                End If

            End If

            dtCodSay = Nothing
            OVal = Nothing

            ' Takes the budget type chosen by the caller; with no caller value it stays 0, the
            ' base budget.
            IdSel = iIdSel

            dt = oAuto.LerOrcamentoInicial(Tb_Obra.Text.ToString, IdSel)
            If dt.Rows.Count > 0 Then
                CarregaOrcamento(dt, "")
                GridExcel.Visible = True
                dtAutos = oAuto.TemAutos(Tb_Obra.Text.ToString, IdSel)
                ' Cancelling the budget is allowed only while no auto uses these lines.
                If dtAutos.Rows.Count > 0 Then
                    Bt_Anula_Orc.Enabled = False
                Else
                    Bt_Anula_Orc.Enabled = True
                End If

                dtAutos = oAuto.TemTrabalhos(Tb_Obra.Text.ToString)
                If dtAutos.Rows.Count > 0 Then
                    ' Trab in the first row decides whether the extra-work button is offered; no
                    ' row at all disables it.
                    If dtAutos.Rows(0)("Trab") = 0 Then
                        Bt_Trabalhos.Enabled = False
                    Else
                        Bt_Trabalhos.Enabled = True
                    End If
                Else
                    Bt_Trabalhos.Enabled = False
                End If

                DesInibeFxExcel()

                bJaTemLinhas = True

            Else
                ' Still binds the empty table, so the grid shows its columns and the import
                ' controls appear for a first Excel load.
                CarregaOrcamento(dt, "")
                Label7.Visible = True
                Tb_Fix.Visible = True
                Bt_Fix.Visible = True
                Tb_Fix.Text = ""
                GridExcel.Visible = True
                DesInibeFxExcel()
                bJaTemLinhas = True
            End If

        Else
            ' Cancelling keeps focus in the works code box until a valid code is typed.
            e.Cancel = True
            MsgBox("A Obra indicada não existe!", MsgBoxStyle.Critical, "Controlo de Obras")
            GridExcel.Visible = False
            LimpaCamposObraCliente()
        End If

        bValidar = False

    End Sub

    ''' <summary>
    ''' Clears the works and client text boxes and the import path, re-enables Confirm and disables
    ''' budget cancellation until a loaded budget proves it has no autos.
    ''' </summary>
    Public Sub LimpaCamposObraCliente()
        Tb_Morada.Text = ""
        Tb_Cli.Text = ""
        Tb_Nome.Text = ""
        Tb_Morada.Text = ""
        Tb_Local.Text = ""
        Tb_CPostal.Text = ""
        Tb_DescCP.Text = ""
        Tb_Desc.Text = ""
        Tb_Orc.Text = ""
        Bt_Conf.Enabled = True
        Bt_Anula_Orc.Enabled = False
        Tb_Fix.Text = ""
    End Sub

    ''' <summary>
    ''' Sets SemGrid first so Resize may adjust the Descr column, then applies the grid options and
    ''' binds the data; the three True flags allow adding, deleting and editing rows.
    ''' </summary>
    Public Sub CarregaOrcamento(ByVal dt As DataTable, ByVal sNoAuto As String)
        SemGrid = True
        ActGrelha(True, True, True)
        ActGrelhaCampos(dt, sNoAuto)
    End Sub

    ''' <summary>
    ''' Grid appearance and row permissions. Sorting is off, so the record order seen by LerExcel
    ''' and Gravar is the bound table's order.
    ''' </summary>
    Public Sub ActGrelha(ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)

        With GridExcel
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2007Blue
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .TableOptions.AllowSortColumns = False
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = Syncfusion.Windows.Forms.Grid.Grouping.GridListBoxSelectionColorOptions.ApplySelectionColor
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
            .TableModel.TableStyle.WrapText = True

        End With

    End Sub

    ''' <summary>
    ''' Binds the table and lays out every column. The table must carry all the columns named here,
    ''' including the hidden CodObra and NumLinha, which Gravar and the validators read back from
    ''' each record.
    ''' </summary>
    Public Sub ActGrelhaCampos(ByVal myDtGrelha As DataTable, sNoAuto As String)

        With GridExcel

            .DataSource = myDtGrelha

            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet

            .TopLevelGroupOptions.ShowCaption = False

            ' Reset here because this method runs again on every load, import and extra-work
            ' switch, and the header row is rebuilt below.
            .TableDescriptor.StackedHeaderRows = Nothing

            .TableDescriptor.Columns("CodObra").Width = 80
            .TableDescriptor.Columns("CodObra").HeaderText = "CodObra"
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("CodObra")

            .TableDescriptor.Columns("NumLinha").Width = 80
            .TableDescriptor.Columns("NumLinha").HeaderText = "NumLinha"
            .TableDescriptor.Columns("NumLinha").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("NumLinha").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("NumLinha")

            .TableDescriptor.Columns("ArtOrc").Width = 80
            .TableDescriptor.Columns("ArtOrc").HeaderText = "Art"
            .TableDescriptor.Columns("ArtOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("ArtOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle

            .TableDescriptor.Columns("Descr").Width = 400
            .TableDescriptor.Columns("Descr").HeaderText = "Descrição"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle

            .TableDescriptor.Columns("Un").Width = 40
            .TableDescriptor.Columns("Un").HeaderText = "Un"
            .TableDescriptor.Columns("Un").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Un").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle

            .TableDescriptor.Columns("QuantOrc").Width = 80
            .TableDescriptor.Columns("QuantOrc").HeaderText = "Quant."
            .TableDescriptor.Columns("QuantOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("QuantOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Three-section format: positive values use the pattern, negatives use it with a sign,
            ' and zero prints a single space, so zero quantities appear blank.
            .TableDescriptor.Columns("QuantOrc").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"

            .TableDescriptor.Columns("PUnitOrc").Width = 70
            .TableDescriptor.Columns("PUnitOrc").HeaderText = "Pr.Unit."
            .TableDescriptor.Columns("PUnitOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("PUnitOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("PUnitOrc").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"

            .TableDescriptor.Columns("TotalOrc").Width = 89
            .TableDescriptor.Columns("TotalOrc").HeaderText = "Total"
            .TableDescriptor.Columns("TotalOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("TotalOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("TotalOrc").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"

            .TableDescriptor.Columns("QuantaFat").Width = 80
            .TableDescriptor.Columns("QuantaFat").HeaderText = "Quant"
            .TableDescriptor.Columns("QuantaFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("QuantaFat").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("QuantaFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"
            ' The to-invoice and invoiced columns are read-only; the cell validator derives the
            ' to-invoice values from the budget columns.
            .TableDescriptor.Columns("QuantaFat").ReadOnly = True

            .TableDescriptor.Columns("TotalaFat").Width = 89
            .TableDescriptor.Columns("TotalaFat").HeaderText = "Total"
            .TableDescriptor.Columns("TotalaFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("TotalaFat").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("TotalaFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"
            .TableDescriptor.Columns("TotalaFat").ReadOnly = True

            .TableDescriptor.Columns("QuantFat").Width = 80
            .TableDescriptor.Columns("QuantFat").HeaderText = "Quant"
            .TableDescriptor.Columns("QuantFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("QuantFat").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("QuantFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"
            .TableDescriptor.Columns("QuantFat").ReadOnly = True

            .TableDescriptor.Columns("TotalFat").Width = 90
            .TableDescriptor.Columns("TotalFat").HeaderText = "Total"
            .TableDescriptor.Columns("TotalFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("TotalFat").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("TotalFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.0000;;' '"
            .TableDescriptor.Columns("TotalFat").ReadOnly = True

            .TableDescriptor.Columns("PerFat").Width = 70
            .TableDescriptor.Columns("PerFat").HeaderText = " % "
            .TableDescriptor.Columns("PerFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("PerFat").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("PerFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("PerFat").ReadOnly = True

            Dim Grp1 As GridStackedHeaderDescriptor = New GridStackedHeaderDescriptor("header1", "Orçamento")
            Dim Grp2 As GridStackedHeaderDescriptor = New GridStackedHeaderDescriptor("header2", "Auto " & sNoAuto)
            Dim Grp3 As GridStackedHeaderDescriptor = New GridStackedHeaderDescriptor("header3", "A Faturar")
            Dim Grp4 As GridStackedHeaderDescriptor = New GridStackedHeaderDescriptor("header4", "Faturado")

            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("ArtOrc"))
            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Descr"))
            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Un"))
            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("QuantOrc"))
            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("PUnitOrc"))
            Grp1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("TotalOrc"))

            Grp3.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("QuantaFat"))
            Grp3.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("TotalaFat"))

            Grp4.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("QuantFat"))
            Grp4.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("TotalFat"))
            Grp4.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("PerFat"))

            ' One stacked header row groups the budget, to-invoice and invoiced columns under
            ' captions above their column headers.
            Dim row As GridStackedHeaderRowDescriptor = New GridStackedHeaderRowDescriptor("Row2", New GridStackedHeaderDescriptor() {Grp1, Grp3, Grp4})
            .TableDescriptor.StackedHeaderRows.Add(row)

            .TableDescriptor.SummaryRows = Nothing

            Dim summaryColumn1 As GridSummaryColumnDescriptor = New GridSummaryColumnDescriptor()
            With summaryColumn1
                .DataMember = "TotalOrc"
                .Format = "{Sum:## ### ##0.00}"
                .Name = "Total1"
                .SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

                'Alignment
                .Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right
            End With

            Dim summaryColumn2 As GridSummaryColumnDescriptor = New GridSummaryColumnDescriptor()
            With summaryColumn2
                .DataMember = "TotalFat"
                .Format = "{Sum:## ### ##0.00}"
                .Name = "Total2"
                .SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

                'Alignment
                .Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right
            End With

            Dim summaryColumn4 As GridSummaryColumnDescriptor = New GridSummaryColumnDescriptor()
            With summaryColumn4
                .DataMember = "TotalaFat"
                .Format = "{Sum:## ### ##0.00}"
                .Name = "Total4"
                .SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate

                'Alignment
                .Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right
            End With
            ' Summary row "Totais": the constructor takes the TotalOrc column and AddRange appends
            ' TotalFat and TotalaFat, each summed as a double and shown with two decimals.
            Dim sumrow3 As GridSummaryRowDescriptor = New GridSummaryRowDescriptor("sum", "Totais", summaryColumn1)

            sumrow3.SummaryColumns.AddRange(New GridSummaryColumnDescriptor() {summaryColumn2, summaryColumn4})
            sumrow3.Appearance.AnySummaryCell.Interior = New Syncfusion.Drawing.BrushInfo(System.Drawing.Color.FromArgb(255, 231, 162))

            .TableDescriptor.SummaryRows.Add(sumrow3)

            ' Resizes rows to their wrapped content; this relies on the row-resizing engine
            ' installed in the constructor.
            .TableModel.RowHeights.ResizeToFit(GridRangeInfo.Table)

            .Refresh()

        End With

    End Sub

    ''' <summary>
    ''' Hides the Excel import controls and marks the grid as holding no lines, so a later import
    ''' would number rows by their sheet position.
    ''' </summary>
    Public Sub InibeFxExcel()
        Label7.Visible = False
        Tb_Fix.Visible = False
        Bt_Fix.Visible = False
        bJaTemLinhas = False
    End Sub

    ''' <summary>
    ''' Shows the Excel import controls and sets bJaTemLinhas, so any import after this point
    ''' appends after the existing lines.
    ''' </summary>
    Public Sub DesInibeFxExcel()
        Label7.Visible = True
        Tb_Fix.Visible = True
        Bt_Fix.Visible = True
        bJaTemLinhas = True
    End Sub

    ''' <summary>
    ''' Enter acts as Tab and Escape as Shift+Tab across the form's fields; the key press is
    ''' suppressed so the focused control never receives it.
    ''' </summary>
    Private Sub FrmOrcamento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
            bValidar = True
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
            bValidar = True
        End If

        If e.KeyCode = Keys.F1 Then
            ChamaHelp()
        End If

    End Sub

    ''' <summary>
    ''' Opens the works picker; a chosen code is placed in Tb_Obra and a Tab is sent so focus leaves
    ''' the box and its Validating handler loads the works.
    ''' </summary>
    Private Sub Bt_lista_Obra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_lista_Obra.Click
        Dim oListas As cl_Listas
        oListas = New cl_Listas
        Dim sel As String = oListas.ListaObras
        If sel > "" Then
            Tb_Obra.Text = sel.ToString
            Tb_Obra.Select()
            SendKeys.Send("{TAB}")
            bValidar = True
        Else
            Tb_Obra.Select()
        End If
        oListas = Nothing
    End Sub

    ''' <summary>
    ''' Picks a workbook, reads its first sheet into dtExcel and merges it into the grid. A Nothing
    ''' result from a cancelled dialog equals "" in VB, so cancelling returns quietly; any read
    ''' error is shown and Confirm is disabled.
    ''' </summary>
    Private Sub Bt_Fix_Click(sender As Object, e As EventArgs) Handles Bt_Fix.Click

        Dim sFile As String = OpenFile_Excel()

        Try
            If sFile = "" Then
                Exit Sub
            Else
                Tb_Fix.Text = sFile
                AbrirExcel(sFile)
                If dtExcel.Rows.Count > 0 Then
                    LerExcel()
                    GridExcel.Visible = True
                    Bt_Conf.Enabled = True
                Else
                    MsgBox("Excel sem linhas!", MsgBoxStyle.Critical, "Controlo de Obras")
                    Bt_Conf.Enabled = False
                    Bt_Fix.Select()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Tb_Fix.Text = ""
            Bt_Conf.Enabled = False
            Bt_Fix.Select()
        End Try

    End Sub

    ''' <summary>
    ''' Exports the used range of the first worksheet with formulas replaced by their computed
    ''' values. The Finally block always disposes the engine; turning off ThrowNotSavedOnDestroy
    ''' stops disposal from raising an error for the unsaved workbook.
    ''' </summary>
    Public Sub AbrirExcel(ByVal sFile As String)
        Dim excelEngine As ExcelEngine = New ExcelEngine()
        Try
            Dim application As Syncfusion.XlsIO.IApplication = excelEngine.Excel
            Dim workbook As Syncfusion.XlsIO.IWorkbook = application.Workbooks.Open(sFile)
            Dim sheet1 As Syncfusion.XlsIO.IWorksheet = workbook.Worksheets(0)

            dtExcel = sheet1.ExportDataTable(sheet1.UsedRange, ExcelExportDataTableOptions.ComputedFormulaValues)

            workbook.Close()
        Finally
            excelEngine.ThrowNotSavedOnDestroy = False
            excelEngine.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the chosen file path, or Nothing when the dialog is cancelled. CheckFileExists is
    ''' off, so a typed name that does not exist fails later inside AbrirExcel and lands in
    ''' Bt_Fix_Click's Catch.
    ''' </summary>
    Public Function OpenFile_Excel() As String
        Dim DCopy As New OpenFileDialog
        With DCopy
            .AddExtension = True
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With

        If DCopy.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return DCopy.FileName
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds myExcel from the current grid lines plus the sheet rows and rebinds it to the grid.
    ''' The first 13 exported rows are skipped, and reading stops at the first row whose sixth
    ''' column reads "TOTAL" in any case.
    ''' </summary>
    Public Sub LerExcel()

        Dim x, LinhaExcel, LastLinha As Short
        Dim i As Short
        Dim nSemNum As Short = 0
        LinhaExcel = 0

        Dim Rec As Record
        Dim sDesc As String

        ' Append mode: the existing records are copied first so they keep their place and numbers
        ' ahead of the imported lines.
        If bJaTemLinhas Then
            LastLinha = GridExcel.Table.Records.Count - 1

            ' myExcel takes its column layout from this call; the grid records and then the sheet
            ' rows are added to it.
            myExcel = oAuto.LerRegistoOrcInicial("$55&&7")
            For x = 0 To LastLinha
                Rec = GridExcel.Table.Records(x)
                Dim row As DataRow = myExcel.NewRow
                row("CodObra") = Rec.GetValue("CodObra").ToString
                row("NumLinha") = Rec.GetValue("NumLinha").ToString
                row("ArtOrc") = Rec.GetValue("ArtOrc").ToString

                ' Single quotes are removed from descriptions here and again in Gravar.
                sDesc = Replace(Rec.GetValue("Descr").ToString, "'", "")
                row("Descr") = sDesc

                row("Un") = Rec.GetValue("Un").ToString
                row("QuantOrc") = Rec.GetValue("QuantOrc").ToString
                row("PUnitOrc") = Rec.GetValue("PUnitOrc").ToString
                row("TotalOrc") = Rec.GetValue("TotalOrc").ToString

                row("QuantFat") = Rec.GetValue("QuantFat").ToString
                row("TotalFat") = Rec.GetValue("TotalFat").ToString

                ' Ends holding the highest NumLinha of the grid records. Lines still numbered 0
                ' are counted, because Gravar numbers them after the stored maximum.
                Dim iNumLinha As Short = TransformaEmInteiro(Rec.GetValue("NumLinha"))
                If iNumLinha = 0 Then
                    nSemNum += 1
                ElseIf iNumLinha > LinhaExcel Then
                    LinhaExcel = iNumLinha
                End If

                myExcel.Rows.Add(row)
            Next

            Dim dtMax As DataTable = oAuto.LerMaxLinhaOrc(Tb_Obra.Text, IdSel)
            If dtMax.Rows.Count > 0 AndAlso TransformaEmInteiro(dtMax.Rows(0)("NoLinha")) > LinhaExcel Then
                LinhaExcel = TransformaEmInteiro(dtMax.Rows(0)("NoLinha"))
            End If

            ' Leaves a gap of 10, plus one per unnumbered grid line, before the appended lines.
            ' If the highest line is 40 and every grid line is numbered, imported lines become
            ' 51, 52 and so on. With an empty grid and no stored lines they start at 11.
            LinhaExcel += 10 + nSemNum

        End If

        If Not bJaTemLinhas Then
            myExcel = oAuto.LerRegistoOrcInicial("$55&&7")
        End If

        ' i counts every exported row, including skipped ones, and is 0 when the loop starts
        ' because a local Short starts at 0.
        For Each dr As DataRow In dtExcel.Rows

            If i >= 13 Then

                'SE DER TOTAL, SAI
                Dim value As String = TransformaEmString(dr.Item(5))
                ' The sixth column is checked before the row is built, so the TOTAL row itself is
                ' never imported.
                If UCase(value) = "TOTAL" Then
                    Exit For
                End If

                Dim row As DataRow = myExcel.NewRow
                row("CodObra") = Tb_Obra.Text.ToString
                If bJaTemLinhas Then
                    LinhaExcel += 1
                    row("NumLinha") = LinhaExcel
                Else
                    ' Replace mode: the line number is the row's index in the sheet export, so the
                    ' first imported line is numbered 13.
                    row("NumLinha") = i
                End If

                ' Sheet column 0 is not read; columns 1 to 6 map to article, description, unit,
                ' quantity, unit price and total.
                row("ArtOrc") = dr.Item(1).ToString
                row("Descr") = dr.Item(2).ToString
                row("Un") = dr.Item(3).ToString
                row("QuantOrc") = TransformaEmDouble(dr.Item(4).ToString)
                row("PUnitOrc") = TransformaEmDouble(dr.Item(5).ToString)
                row("TotalOrc") = TransformaEmDouble(dr.Item(6).ToString)

                ' A freshly imported line is entirely still to invoice, so the to-invoice columns
                ' copy the budget quantity and total and the invoiced columns start at 0.
                row("QuantaFat") = row("QuantOrc")
                row("TotalaFat") = row("TotalOrc")

                row("QuantFat") = 0
                row("TotalFat") = 0
                row("PerFat") = 0

                myExcel.Rows.Add(row)

            End If

            i += 1

        Next

        ActGrelha(True, True, True)
        ActGrelhaCampos(myExcel, "")

    End Sub

    ''' <summary>
    ''' When the form was opened for a fixed works code it closes; otherwise it resets so another
    ''' code can be typed.
    ''' </summary>
    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click

        bValidar = False

        If inCodObra = "" Then
            LimpaForm()
            Tb_Obra.Text = ""
            Tb_Obra.Select()
        Else
            Bt_sair_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Cancels the base budget (IdSel 0) or the selected extra-work entry, refusing when autos
    ''' already exist. After a successful cancel, the value in the works register is zeroed; for the
    ''' base budget the proposal link and version are cleared too.
    ''' </summary>
    Private Sub Bt_Anula_Orc_Click(sender As Object, e As EventArgs) Handles Bt_Anula_Orc.Click
        Dim Anulou As Boolean = False
        Dim dtAutos As DataTable
        Dim oObra As New cl_Obras
        Dim sTipo As String

        If IdSel = 0 Then
            sTipo = "Orçamento"
        Else
            sTipo = "Trabalho a Mais"
        End If

        dtAutos = oAuto.TemAutos(Tb_Obra.Text.ToString, IdSel)
        If dtAutos.Rows.Count > 0 Then
            MsgBox("Já existem Autos associados à Obra!", MsgBoxStyle.Information, "Controlo de Obras")
            Exit Sub
        Else
            ' DefaultButton2 makes No the default answer, so pressing Enter does not cancel the
            ' budget.
            If MsgBox("Confirma a anulação do " & sTipo & "? ", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Controlo de Obras") = MsgBoxResult.Yes Then

                Anulou = oAuto.AnularOrc(Tb_Obra.Text.ToString, IdSel)

                'ACTUALIZA CAMPO NO cadastro  e LIMPA PROPOSTA
                If Anulou AndAlso IdSel > 0 Then
                    Dim dt As DataTable
                    dt = oObra.LerTrab(Tb_Obra.Text, IdSel)
                    ' Only the first row returned for this works code and entry is updated.
                    dt.Rows(0)("Valor") = 0
                    oObra.EscreverTrabalhos(dt, IdSel, True)
                ElseIf Anulou Then
                    Dim dt As DataTable
                    dt = oObra.Ler(Tb_Obra.Text)
                    dt.Rows(0)("ValorOrc") = 0
                    dt.Rows(0)("CustoPrevisto") = 0
                    dt.Rows(0)("Proposta") = ""
                    dt.Rows(0)("Versao") = 0
                    oObra.Escrever(dt, Tb_Obra.Text)
                    LimpaProposta(Tb_Obra.Text)
                End If

                If Anulou Then LimpaForm()
            End If
            ' Runs whether or not the user confirmed, so the form resets or closes either way.
            Bt_Cancelar_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Saves the grid and then copies the stored budget total into the works register: Valor of the
    ''' extra-work entry when IdSel is above 0, ValorOrc of the works otherwise. The total is read
    ''' back after Gravar, so it reflects the lines just written.
    ''' </summary>
    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click

        Dim dt As DataTable
        Dim oObra As New cl_Obras
        Dim Valor As Decimal = 0

        Gravar()

        If IdSel > 0 Then
            dt = oAuto.LerTotaisOrcamento(Tb_Obra.Text, IdSel)
            If dt.Rows.Count > 0 Then
                Valor = dt.Rows(0)("TotalOrc")
                'ACTUALIZA CAMPO NO cadastro
                dt = oObra.LerTrab(Tb_Obra.Text, IdSel)
                dt.Rows(0)("Valor") = Valor
                oObra.EscreverTrabalhos(dt, IdSel, True)
            End If
        Else
            dt = oAuto.LerTotaisOrcamento(Tb_Obra.Text, IdSel)
            If dt.Rows.Count > 0 Then
                Valor = dt.Rows(0)("TotalOrc")
                'ACTUALIZA CAMPO NO cadastro
                dt = oObra.Ler(Tb_Obra.Text)
                dt.Rows(0)("ValorOrc") = Valor
                oObra.Escrever(dt, Tb_Obra.Text)
            End If
        End If

        Bt_Cancelar_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Writes every editable grid line and then deletes the queued line numbers. Lines with a
    ''' non-zero invoiced quantity or total are skipped entirely, so the grid never overwrites lines
    ''' already tied to autos.
    ''' </summary>
    Public Sub Gravar()
        Dim LastLinha, x As Short
        Dim Rec As Record
        Dim bGravar As Boolean = True
        Dim dt As DataTable
        Dim sDesc As String

        Dim sObra As String

        Dim nLinha, NumL As Short

        sObra = Tb_Obra.Text

        ' Unnumbered lines get numbers after the stored maximum plus 10. With a stored maximum of
        ' 40 they become 51, 52 and so on, while LerExcel starts its appended lines after those,
        ' for example at 53 when two grid lines are unnumbered.
        dt = oAuto.LerMaxLinhaOrc(Tb_Obra.Text, IdSel)
        If dt.Rows.Count > 0 Then
            nLinha = dt.Rows(0)("NoLinha") + 10
        Else
            ' With no stored row the counter starts at 0, so the first unnumbered line becomes 1.
            nLinha = 0
        End If

        LastLinha = GridExcel.Table.Records.Count - 1

        For x = 0 To LastLinha
            Rec = GridExcel.Table.Records(x)

            If TransformaEmDouble(Rec.GetValue("QuantFat")) = 0 And TransformaEmDouble(Rec.GetValue("TotalFat")) = 0 Then
                If TransformaEmInteiro(Rec.GetValue("NumLinha")) > 0 Then
                    NumL = TransformaEmInteiro(Rec.GetValue("NumLinha"))
                Else
                    nLinha += 1
                    NumL = nLinha
                End If

                ' An existing stored row with the same number is updated in place; otherwise a new
                ' row is added, and bGravar tells EscreverLinhaOrcamento which of the two to
                ' perform.
                dt = oAuto.LerLinhaOrcamento(sObra, NumL, IdSel)
                If dt.Rows.Count > 0 Then
                    dt.Rows(0)("CodObra") = sObra
                    dt.Rows(0)("NumLinha") = NumL
                    dt.Rows(0)("ArtOrc") = Rec.GetValue("ArtOrc").ToString

                    sDesc = Replace(Rec.GetValue("Descr").ToString, "'", "")
                    dt.Rows(0)("Descr") = sDesc
                    dt.Rows(0)("Un") = Rec.GetValue("Un").ToString
                    dt.Rows(0)("QuantOrc") = Rec.GetValue("QuantOrc").ToString
                    dt.Rows(0)("PUnitOrc") = Rec.GetValue("PUnitOrc").ToString
                    dt.Rows(0)("TotalOrc") = Rec.GetValue("TotalOrc").ToString

                    dt.Rows(0)("QuantFat") = Rec.GetValue("QuantFat").ToString
                    dt.Rows(0)("TotalFat") = Rec.GetValue("TotalFat").ToString

                    bGravar = True

                Else ' NOVA LINHA

                    Dim row As DataRow = dt.NewRow()
                    row("CodObra") = sObra
                    row("NumLinha") = NumL
                    row("ArtOrc") = Rec.GetValue("ArtOrc").ToString

                    sDesc = Replace(Rec.GetValue("Descr").ToString, "'", "")
                    row("Descr") = sDesc

                    row("Un") = Rec.GetValue("Un").ToString
                    row("QuantOrc") = TransformaEmDouble(Rec.GetValue("QuantOrc").ToString)
                    row("PUnitOrc") = TransformaEmDouble(Rec.GetValue("PUnitOrc").ToString)
                    row("TotalOrc") = TransformaEmDouble(Rec.GetValue("TotalOrc").ToString)

                    row("QuantFat") = TransformaEmDouble(Rec.GetValue("QuantFat").ToString)
                    row("TotalFat") = TransformaEmDouble(Rec.GetValue("TotalFat").ToString)

                    ' Tipo is set only on new rows; it ties the line to the base budget or to the
                    ' extra-work entry.
                    row("Tipo") = IdSel

                    bGravar = False
                    dt.Rows.Add(row)
                End If

                oAuto.EscreverLinhaOrcamento(dt, bGravar, IdSel)

            End If

        Next

        ' Deletions run after all writes, using the numbers queued by the delete handler from
        ' index 1 upward.
        x = UBound(RegistosAApagar)
        If x > 0 Then
            For LastLinha = 1 To x
                oAuto.ApagarLinhaOrc(Tb_Obra.Text, RegistosAApagar(LastLinha), IdSel)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Switches the screen to extra-work lines. Normally the entry is picked in FrmTrabalhosAMais;
    ''' when opened for extra work, the caller's iIdSel is used and the button is disabled. The
    ''' lines are then loaded the same way as in Tb_Obra_Validating.
    ''' </summary>
    Private Sub Bt_Trabalhos_Click(sender As Object, e As EventArgs) Handles Bt_Trabalhos.Click
        Dim oTrab As New FrmTrabalhosAMais
        Dim sCodObra As String = Tb_Obra.Text.ToString
        Dim sDesc As String = Tb_Desc.Text.ToString
        Dim oObra As New cl_Obras
        Dim dt, dtAutos As DataTable

        If bObraTM = False Then

            oTrab.inCodObra = sCodObra
            oTrab.inDescr = sDesc
            oTrab.inTipo = 1
            oTrab.ShowDialog()

            ' The choice is read back after the modal dialog closes.
            IdSel = oTrab.Idsel

            sTextoTrab = oTrab.sTextoTrab
            Bt_Trabalhos.BackColor = Color.LimeGreen

        Else ' CORRE DO SEPARADOR DOS TRABALHOS

            IdSel = iIdSel
            Bt_Trabalhos.Enabled = False

        End If

        ' Deletions queued for the previous budget type are dropped before the new lines load.
        ReDim RegistosAApagar(0)

        dtAutos = oObra.LerTrab(sCodObra, IdSel)
        If dtAutos.Rows.Count = 0 Then
            sTextoTrab = ""
        Else
            ' The entry's description is shown in Lb_TextoTrabalho so the user can see which
            ' extra-work entry is being edited.
            sTextoTrab = dtAutos.Rows(0)("Descr")
        End If

        dt = oAuto.LerOrcamentoInicial(Tb_Obra.Text.ToString, IdSel)
        If dt.Rows.Count > 0 Then
            CarregaOrcamento(dt, "")
            GridExcel.Visible = True
            dtAutos = oAuto.TemAutos(Tb_Obra.Text.ToString, IdSel)
            If dtAutos.Rows.Count > 0 Then
                Bt_Anula_Orc.Enabled = False
            Else
                Bt_Anula_Orc.Enabled = True
            End If
            bJaTemLinhas = True
            DesInibeFxExcel()
        Else
            CarregaOrcamento(dt, "")
            Label7.Visible = True
            Tb_Fix.Visible = True
            Bt_Fix.Visible = True
            Tb_Fix.Text = ""
            GridExcel.Visible = True
            bJaTemLinhas = False
            ' DesInibeFxExcel sets bJaTemLinhas back to True, so a later import appends after the
            ' grid lines.
            DesInibeFxExcel()
        End If

        Lb_TextoTrabalho.Visible = True
        Lb_TextoTrabalho.Text = sTextoTrab

        oTrab = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the form at least as wide as its design width, pins the buttons to the bottom edge and
    ''' stretches the grid. Example: a grid 1000 wide at Load and 1200 now gives Descr a width of
    ''' 600, and GroupBox2 grows by the same 200.
    ''' </summary>
    Private Sub FrmOrcamento_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Width < LargForm Then Width = LargForm

        With Bt_Conf
            .Left = 10
            .Top = ClientSize.Height - (.Height + 10)
        End With

        With Bt_Cancelar
            .Top = Bt_Conf.Top
        End With

        With Bt_Anula_Orc
            .Top = Bt_Conf.Top
        End With

        With Bt_sair
            .Left = ClientSize.Width - (.Width + 10)
            .Top = Bt_Conf.Top
        End With

        GridExcel.Height = Bt_sair.Top - 10 - GridExcel.Top
        ' The grid's right edge is aligned with the Exit button's right edge.
        GridExcel.Width = Bt_sair.Left + Bt_sair.Width

        If SemGrid Then
            GridExcel.TableDescriptor.Columns("Descr").Width = 400 + (GridExcel.Width - GridLarg)
            GroupBox2.Width = LargGB + (GridExcel.Width - GridLarg)
        End If

    End Sub

    ''' <summary>
    ''' Runs once the form is visible. A preset works code is validated directly, the extra-work
    ''' lines are loaded if bObraTM asks for it, and the code box is then locked.
    ''' </summary>
    Private Sub FrmOrcamento_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        FrmOrcamento_Resize(sender, e)
        If inCodObra > "" Then
            Tb_Obra.Text = inCodObra.ToString
            Tb_Obra.Select()
            bValidar = True
            ' Called with a fresh CancelEventArgs, so a cancel set by the handler has no effect
            ' here.
            Tb_Obra_Validating(Me, New System.ComponentModel.CancelEventArgs())
            Bt_Trabalhos.Enabled = False
            If bObraTM Then Bt_Trabalhos_Click(sender, e)
            Tb_Obra.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Reads the proposal linked to the works code and, if one exists, calls UpdateProposta_Obra
    ''' with the works code.
    ''' </summary>
    Public Sub LimpaProposta(sObr As String)
        Dim dt As DataTable
        Dim oDados As New Cl_Dados

        dt = oDados.LerProposta_Obra(sObr)
        If dt.Rows.Count > 0 Then
            dt.Rows(0)("CodObra") = ""
            oDados.UpdateProposta_Obra(sObr)
        End If
    End Sub

    ''' <summary>
    ''' Queues the line number of a deleted record for Gravar. Unnumbered records exist only in the
    ''' grid and need no delete; records with an invoiced quantity are refused.
    ''' </summary>
    Private Sub GridExcel_RecordDeleting(ByVal sender As Object, ByVal e As Syncfusion.Grouping.RecordEventArgs) Handles GridExcel.RecordDeleting

        Dim Rec As Record = GridExcel.Table.CurrentRecord
        Dim y As Short

        y = RegistosAApagar.Length
        ' The array grows before the checks below, so an unnumbered or refused record still leaves
        ' a slot holding 0.
        ReDim Preserve RegistosAApagar(y)

        If TransformaEmInteiro(Rec.GetValue("NumLinha")) = 0 Then
            Exit Sub
        End If

        If TransformaEmDouble(Rec.GetValue("QuantFat")) > 0 Then
            MsgBox("Impossível retirar esta linha." & vbCrLf & "Já existe(m) Auto(s) associado(s)!", MsgBoxStyle.Information, "Controlo de Obras")
            e.Cancel = True
            Exit Sub
        End If

        RegistosAApagar(y) = TransformaEmInteiro(Rec.GetValue("NumLinha"))

    End Sub

    ''' <summary>
    ''' Runs as a budget cell is committed. A line with no invoiced amounts has its decimal
    ''' separator normalised, its total recomputed and its to-invoice columns reset to the new
    ''' budget; a line with invoiced amounts has the edit cancelled and the old value restored.
    ''' </summary>
    Private Sub GridExcel_TableControlCurrentCellValidating(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlCancelEventArgs) Handles GridExcel.TableControlCurrentCellValidating

        Dim sCharS As String = String.Empty
        Dim decAux As Decimal = 0

        Dim myRec As Record
        Dim gridCurrentCell As GridCurrentCell = GridExcel.TableControl.CurrentCell
        Dim gridtablecellinfo As GridTableCellStyleInfo = e.TableControl.GetTableViewStyleInfo(gridCurrentCell.RowIndex, gridCurrentCell.ColIndex)

        myRec = GridExcel.Table.CurrentRecord


        If IsNothing(myRec) Then Exit Sub
        If IsNothing(gridtablecellinfo.TableCellIdentity.Column) Then Exit Sub

        Select Case gridtablecellinfo.TableCellIdentity.Column.Name

            Case Is = "QuantOrc"

                If TransformaEmDouble(myRec.GetValue("QuantFat")) = 0 And TransformaEmDouble(myRec.GetValue("TotalFat")) = 0 Then

                    ' A blank cell is treated as 0, so the total computes to 0 instead of failing
                    ' to convert.
                    If Trim(gridCurrentCell.Renderer.ControlText) = "" Then
                        gridCurrentCell.Renderer.ControlText = 0
                    End If

                    If DecimalSeparator = "," Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ".", ",")
                        gridCurrentCell.Renderer.ControlText = sCharS

                    ElseIf DecimalSeparator = "." Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ",", ".")
                        gridCurrentCell.Renderer.ControlText = sCharS

                    End If

                    ' New total is unit price times the typed quantity, rounded to 4 decimals;
                    ' 12.5 times 3 gives 37.5, which also becomes TotalaFat.
                    decAux = Math.Round(TransformaEmDouble(myRec.GetValue("PUnitOrc")) * TransformaEmDouble(gridCurrentCell.Renderer.ControlText), 4)

                    myRec.SetValue("TotalOrc", decAux)
                    myRec.SetValue("CodObra", Tb_Obra.Text)
                    ' Filling the key fields here gives rows added through the grid a works code,
                    ' a numeric line number (0 until Gravar assigns one) and the current type.
                    myRec.SetValue("NumLinha", TransformaEmInteiro(myRec.GetValue("NumLinha")))
                    myRec.SetValue("Tipo", IdSel)

                    myRec.SetValue("QuantaFat", TransformaEmDouble(gridCurrentCell.Renderer.ControlText))
                    myRec.SetValue("TotalaFat", decAux)

                    myRec.SetValue("QuantFat", 0)
                    myRec.SetValue("TotalFat", 0)

                Else

                    ' Marks the next KeyDown to be ignored, so the Enter that committed the
                    ' refused edit does not also move to the next cell.
                    IgnoraKeydows = True
                    e.Inner.Cancel = True
                    MsgBox("Linha com Auto(s) associado(s)!", MsgBoxStyle.Critical, "Controlo de Obras")
                    gridCurrentCell.Renderer.ControlText = myRec.GetValue("QuantOrc")

                End If

            Case Is = "PUnitOrc"

                If TransformaEmDouble(myRec.GetValue("QuantFat")) = 0 And TransformaEmDouble(myRec.GetValue("TotalFat")) = 0 Then

                    If Trim(gridCurrentCell.Renderer.ControlText) = "" Then
                        gridCurrentCell.Renderer.ControlText = 0
                    End If

                    If DecimalSeparator = "," Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ".", ",")
                        gridCurrentCell.Renderer.ControlText = sCharS

                    ElseIf DecimalSeparator = "." Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ",", ".")
                        gridCurrentCell.Renderer.ControlText = sCharS
                    End If

                    ' Same rule as for quantity, but with the typed value as the unit price:
                    ' quantity 4 at 2.25 gives 9.
                    decAux = Math.Round(TransformaEmDouble(myRec.GetValue("QuantOrc")) * TransformaEmDouble(gridCurrentCell.Renderer.ControlText), 4)

                    myRec.SetValue("TotalOrc", decAux)
                    myRec.SetValue("CodObra", Tb_Obra.Text)
                    myRec.SetValue("NumLinha", TransformaEmInteiro(myRec.GetValue("NumLinha")))
                    myRec.SetValue("Tipo", IdSel)

                    myRec.SetValue("QuantaFat", myRec.GetValue("QuantOrc"))
                    myRec.SetValue("TotalaFat", decAux)

                    myRec.SetValue("QuantFat", 0)
                    myRec.SetValue("TotalFat", 0)

                Else

                    IgnoraKeydows = True
                    e.Inner.Cancel = True
                    MsgBox("Linha com Auto(s) associado(s)!", MsgBoxStyle.Critical, "Controlo de Obras")
                    gridCurrentCell.Renderer.ControlText = myRec.GetValue("PUnitOrc")

                End If

            ' A typed total is taken as given, with no recalculation of quantity or price; only
            ' TotalaFat follows it.
            Case Is = "TotalOrc"

                If TransformaEmDouble(myRec.GetValue("QuantFat")) = 0 And TransformaEmDouble(myRec.GetValue("TotalFat")) = 0 Then

                    If Trim(gridCurrentCell.Renderer.ControlText) = "" Then
                        gridCurrentCell.Renderer.ControlText = 0
                    End If

                    If DecimalSeparator = "," Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ".", ",")
                        gridCurrentCell.Renderer.ControlText = sCharS

                    ElseIf DecimalSeparator = "." Then
                        sCharS = Replace(gridCurrentCell.Renderer.ControlText, ",", ".")
                        gridCurrentCell.Renderer.ControlText = sCharS
                    End If

                    myRec.SetValue("CodObra", Tb_Obra.Text)
                    myRec.SetValue("NumLinha", TransformaEmInteiro(myRec.GetValue("NumLinha")))
                    myRec.SetValue("Tipo", IdSel)

                    myRec.SetValue("QuantaFat", myRec.GetValue("QuantOrc"))
                    myRec.SetValue("TotalaFat", TransformaEmDouble(gridCurrentCell.Renderer.ControlText))

                    myRec.SetValue("QuantFat", 0)
                    myRec.SetValue("TotalFat", 0)

                Else

                    IgnoraKeydows = True
                    e.Inner.Cancel = True
                    MsgBox("Linha com Auto(s) associado(s)!", MsgBoxStyle.Critical, "Controlo de Obras")
                    gridCurrentCell.Renderer.ControlText = myRec.GetValue("TotalOrc")

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Enter moves to the next cell and opens it for editing, wrapping to the first column of the
    ''' next row after the last visible column. One KeyDown is skipped after a refused edit.
    ''' </summary>
    Private Sub GridExcel_TableControlCurrentCellKeyDown(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlKeyEventArgs) Handles GridExcel.TableControlCurrentCellKeyDown

        Dim gridCurrentCell As GridCurrentCell = GridExcel.TableControl.CurrentCell

        If IgnoraKeydows Then
            IgnoraKeydows = False
        Else
            If e.Inner.KeyCode = Keys.Enter Then
                If gridCurrentCell.ColIndex + 1 > GridExcel.TableDescriptor.VisibleColumns.Count Then
                    gridCurrentCell.MoveTo(gridCurrentCell.RowIndex + 1, 1)
                Else
                    gridCurrentCell.MoveTo(gridCurrentCell.RowIndex, gridCurrentCell.ColIndex + 1)
                End If
                gridCurrentCell.BeginEdit()
            End If
        End If

    End Sub

    '-------- HELP   -----------------------------

    Public Sub ChamaHelp()
        ' Opens the PDF Help\Orcamento.pdf below the application folder in FrmHelp, using the form
        ' caption as the title.
        Dim PathApp As String = Application.StartupPath
        Dim PathFile As String = PathApp & "\Help\" & "Orcamento" & ".pdf"
        Dim sTit As String = Me.Text

        Dim FHelp As New FrmHelp With {
            .inFile = PathFile,
            .inTitulo = sTit
        }
        FHelp.ShowDialog()
        FHelp = Nothing
    End Sub


End Class
