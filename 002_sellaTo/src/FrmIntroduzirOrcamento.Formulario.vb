' Runs a dialog for entering and editing a priced proposal (Proposta/Versão) as a set of chapter
' lines held in an in-memory DataTable and shown in a Syncfusion grouping grid. Load builds the
' table, configures and binds the grid, clears the form and fills the VAT rate list. Every reset
' rebuilds the table and binds the grid again, so the grid always shows the current dtExcelFinal.
' Saving, deleting and budget creation go through Cl_Dados, which collects SQL statements in a
' list that GravaemTransacao commits together. The buttons that act on a proposal start disabled
' until DesInibirBotoes enables them, and Enter and Escape move focus like Tab and Shift+Tab.
Imports System.Data.SqlClient
Imports galvolio
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports System.Windows.Forms.DataVisualization.Charting
Imports Syncfusion.Windows.Forms.Grid

Partial Public Class FrmIntroduzirOrcamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lines of the proposal on screen, one row per chapter. Bt_Conf_Click looks up stored
    ''' lines by their Capitulo value, so Capitulo works as the line key. CriaDataTable replaces
    ''' this instance on every reset, after which ActGrelhaCampos must bind the new one to the grid.
    ''' </summary>
    Dim dtExcelFinal As New DataTable

    Dim DecimalSeparator As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Dim oDados As Cl_Dados = New Cl_Dados
    Dim IgnoraKeydows As Boolean = False
    Dim bNovo As Boolean = False
    Dim LargForm As Integer = Me.Width
    ''' <summary>
    ''' Kept between bindings so ActGrelhaCampos can unwire the old filter before wiring a new one.
    ''' </summary>
    Dim dynamicFilter As GridDynamicFilter

    Public Sub New()

        ' Must run before InitializeComponent creates GridExcel, so the grid's engine allows each
        ' row its own height. That is what lets the rows fitted by ResizeToFit in ActGrelhaCampos
        ' differ in height. Factory is a shared setting, so it also applies to grouping grids
        ' created later.
        Syncfusion.Windows.Forms.Grid.Grouping.GridEngineFactory.Factory = New Syncfusion.GridHelperClasses.AllowResizingIndividualRows()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub FrmIntroduzirOrcamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centres the form in the working area using integer division; e.g. an area 1040 high and
        ' a form 600 high give Top = 520 - 300 = 220.
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Me.Icon = FrmMain.Icon
        Me.KeyPreview = True

        ' While inload is True, Cb_IVA_SelectedIndexChanged skips CalcularSubTotais, which would
        ' otherwise run when LerTaxasIVA selects the first rate.
        inload = True

        ' The table must exist before ActGrelhaCampos, because the grid's column descriptors are
        ' looked up by the names of the bound table's columns.
        CriaDataTable()


        ActGrelha(False, True, True)
        ActGrelhaCampos(dtExcelFinal)


        LimpaForm()

        ' LimpaForm leaves Tb_Proposta as it is, so it is cleared separately here, as
        ' Bt_Cancelar_Click also does.
        Tb_Proposta.Text = ""
        LerTaxasIVA()


        inload = False

    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see these keys before the focused control. KeyData must equal the
    ''' bare key, so Shift+Enter or Ctrl+Escape pass through unchanged. The Tab sent after setting
    ''' bValidar moves focus, which raises the Validating event of the field being left.
    ''' </summary>
    Private Sub FrmIntroduzirOrcamento_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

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

    End Sub

    ''' <summary>
    ''' Resets the header fields, leaves copy mode, disables the proposal buttons and replaces the
    ''' lines table with an empty one, so unsaved lines are discarded. Tb_Proposta and Tb_Obra are
    ''' not cleared here.
    ''' </summary>
    Sub LimpaForm()
        dtp_Data.Value = Now()
        bNovo = False

        ' A single-slot array has UBound 0, so the delete loop in Bt_Conf_Click, which starts at
        ' 1, does nothing until chapters are added to it.
        RegistosAApagar = New String(0) {}

        Tb_Cliente.Text = ""
        Tb_Ref.Text = ""
        Tb_Local.Text = ""
        Tb_Projeto.Text = ""
        Tb_Versao.Text = ""
        tb_TotalVA.Text = ""
        Tb_TotalLiq.Text = ""
        Tb_Per.Text = ""
        Tb_Valor.Text = ""
        bCopiar = False
        Lb_Copia.Visible = False

        InibirBotoes()

        CriaDataTable()

        ActGrelha(False, True, True)
        ActGrelhaCampos(dtExcelFinal)

        LimpaItem()

    End Sub

    ''' <summary>
    ''' Clears only the fields used to enter one line; the lines table is not touched.
    ''' </summary>
    Sub LimpaItem()

        Tb_Cap.Text = ""
        Tb_Artigo.Text = ""
        Tb_Art.Text = ""
        cb_Total.Checked = False
        Tb_Un.Text = ""
        Tb_Descr.Text = ""
        Tb_Quant.Text = ""
        Tb_Venda.Text = ""
        Tb_Custo.Text = ""
        Tb_Total.Text = ""
        Tb_TotalCusto.Text = ""
        Tb_MrgP.Text = ""
        Tb_MrgV.Text = ""

    End Sub

    ''' <summary>
    ''' These column names are the ones ActGrelhaCampos, Bt_Conf_Click, Bt_Orc_Click and the Compute
    ''' filters refer to, so renaming one here means changing it there as well.
    ''' </summary>
    Sub CriaDataTable()

        dtExcelFinal = New DataTable

        dtExcelFinal.Columns.Add("Capitulo", GetType(String))
        dtExcelFinal.Columns.Add("ArtOrc", GetType(String))
        dtExcelFinal.Columns.Add("Descr", GetType(String))
        dtExcelFinal.Columns.Add("Un", GetType(String))
        dtExcelFinal.Columns.Add("Quant", GetType(Decimal))
        dtExcelFinal.Columns.Add("VlrUnit", GetType(Decimal))
        dtExcelFinal.Columns.Add("Desconto", GetType(Decimal))
        dtExcelFinal.Columns.Add("Total", GetType(Decimal))
        dtExcelFinal.Columns.Add("VlrUnitCusto", GetType(Decimal))
        dtExcelFinal.Columns.Add("TotalCusto", GetType(Decimal))
        ' Rows with 0 are ordinary lines. Only these become budget lines and count toward ValorOrc
        ' and CustoPrevisto in Bt_Orc_Click; any other value marks a row that is left out.
        dtExcelFinal.Columns.Add("Totaliza", GetType(Short))
        dtExcelFinal.Columns.Add("Inc", GetType(Boolean))

    End Sub

    ''' <summary>
    ''' Table-level options only. With the arguments used in this class (False, True, True), rows
    ''' can be edited and removed in the grid but not added from it.
    ''' </summary>
    Sub ActGrelha(bPodeAdicionar As Boolean, bPodeApagar As Boolean, bPodeEditar As Boolean)

        With GridExcel
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2016Colorful
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .TableOptions.AllowSortColumns = False
            .TableOptions.ListBoxSelectionColorOptions = 1
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
            ' Together with EnableAutoSize and the ResizeToFit in ActGrelhaCampos, this lets long
            ' descriptions wrap over several lines instead of being cut off.
            DirectCast(.TableModel, Syncfusion.Windows.Forms.Grid.GridModel).TableStyle.WrapText = True


        End With

    End Sub

    ''' <summary>
    ''' Binds a table and configures its columns by name, so the table needs every column
    ''' CriaDataTable creates. It runs after each new table, which is why the filter and the stacked
    ''' headers from the previous binding are dropped first.
    ''' </summary>
    Public Sub ActGrelhaCampos(ByVal myDtGrelha As DataTable)
        With GridExcel
            .DataSource = myDtGrelha
            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            DirectCast(.TableModel, Syncfusion.Windows.Forms.Grid.GridModel).Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False
            ' Removes stacked header rows left by a previous binding, so the row added below is
            ' not stacked on top of an older one.
            .TableDescriptor.StackedHeaderRows = Nothing
            ' Unwiring first prevents two dynamic filters from staying attached to the same grid
            ' after it is bound again.
            If dynamicFilter IsNot Nothing Then dynamicFilter.UnWireGrid()
            dynamicFilter = New GridDynamicFilter
            dynamicFilter.WireGrid(GridExcel)
            .TopLevelGroupOptions.ShowFilterBar = True

            'habilita o filtro em todas as colunas
            For Each column As GridColumnDescriptor In .TableDescriptor.Columns
                column.AllowFilter = True
            Next

            ' Capitulo, Quant, VlrUnit, VlrUnitCusto and Inc have no ReadOnly setting, so they
            ' stay editable while AllowEdit is on. ArtOrc, Descr, Un, Total and TotalCusto are
            ' made read-only below.
            .TableDescriptor.Columns("Capitulo").Width = 80
            .TableDescriptor.Columns("Capitulo").HeaderText = "Capitulo"
            .TableDescriptor.Columns("Capitulo").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Capitulo").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle

            .TableDescriptor.Columns("ArtOrc").Width = 80
            .TableDescriptor.Columns("ArtOrc").HeaderText = "Art"
            .TableDescriptor.Columns("ArtOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("ArtOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ArtOrc").ReadOnly = True

            .TableDescriptor.Columns("Descr").Width = 425
            .TableDescriptor.Columns("Descr").HeaderText = "Descrição"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Descr").ReadOnly = True

            .TableDescriptor.Columns("Un").Width = 30
            .TableDescriptor.Columns("Un").HeaderText = "Un"
            .TableDescriptor.Columns("Un").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Un").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Un").ReadOnly = True


            .TableDescriptor.Columns("Quant").Width = 80
            .TableDescriptor.Columns("Quant").HeaderText = "Quant."
            .TableDescriptor.Columns("Quant").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Quant").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' With .NET custom numeric formatting the spaces are literal group gaps, the empty
            ' second section gives negatives the first pattern with a minus sign, and the third
            ' shows zero as a blank. For example, 1500.5 shows as "1 500" followed by the
            ' culture's decimal separator and "50", and 0 shows as nothing.
            .TableDescriptor.Columns("Quant").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"

            .TableDescriptor.Columns("VlrUnit").Width = 80
            .TableDescriptor.Columns("VlrUnit").HeaderText = "Pr.Unit."
            .TableDescriptor.Columns("VlrUnit").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("VlrUnit").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("VlrUnit").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"

            .TableDescriptor.Columns("Desconto").Width = 50
            .TableDescriptor.Columns("Desconto").HeaderText = "Desc."
            .TableDescriptor.Columns("Desconto").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Desconto").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Desconto").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            ' The column is hidden from view but stays in the table and in the Venda stacked
            ' header group.
            .TableDescriptor.VisibleColumns.Remove("Desconto")

            .TableDescriptor.Columns("Total").Width = 80
            .TableDescriptor.Columns("Total").HeaderText = "Total"
            .TableDescriptor.Columns("Total").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Total").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Total").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("Total").ReadOnly = True

            .TableDescriptor.Columns("VlrUnitCusto").Width = 80
            .TableDescriptor.Columns("VlrUnitCusto").HeaderText = "Pr.Unit.Cus."
            .TableDescriptor.Columns("VlrUnitCusto").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("VlrUnitCusto").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("VlrUnitCusto").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"

            .TableDescriptor.Columns("TotalCusto").Width = 80
            .TableDescriptor.Columns("TotalCusto").HeaderText = "Total Custo"
            .TableDescriptor.Columns("TotalCusto").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("TotalCusto").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("TotalCusto").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;;' '"
            .TableDescriptor.Columns("TotalCusto").ReadOnly = True

            .TableDescriptor.Columns("Totaliza").Width = 89
            .TableDescriptor.Columns("Totaliza").HeaderText = "Totaliza"
            .TableDescriptor.Columns("Totaliza").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Totaliza").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Hidden, but its value still decides which rows Bt_Orc_Click copies and sums, and it
            ' is saved with each line.
            .TableDescriptor.VisibleColumns.Remove("Totaliza")

            .TableDescriptor.Columns("Inc").Width = 30
            .TableDescriptor.Columns("Inc").HeaderText = "Inc."
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Shows the Boolean Inc column as a check box.
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.CheckBox
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.ValueMember = "Inc"


            'stacked header
            'create three stacked header descriptors


            Dim sh1 As New GridStackedHeaderDescriptor("header1", "Proposta")
            ' Groups the visible columns under three captions: Proposta spans Capitulo to Un,
            ' Venda spans the sale columns and Custo the cost columns. Quant and Inc belong to no
            ' group.
            Dim sh2 As New GridStackedHeaderDescriptor("header2", "Venda")
            Dim sh3 As New GridStackedHeaderDescriptor("header3", "Custo")

            'make three visible column range
            sh1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Capitulo"))
            sh1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("ArtOrc"))
            sh1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Descr"))
            sh1.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Un"))

            sh2.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("VlrUnit"))
            sh2.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Desconto"))
            sh2.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("Total"))

            sh3.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("VlrUnitCusto"))
            sh3.VisibleColumns.Add(New GridStackedHeaderVisibleColumnDescriptor("TotalCusto"))

            'add to the grid's stacked header
            Dim sr As New GridStackedHeaderRowDescriptor("Row2", New GridStackedHeaderDescriptor() {sh1, sh2, sh3})

            .TableDescriptor.StackedHeaderRows.Add(sr)

            ' Runs after binding, so row heights fit the wrapped text of the rows just loaded.
            .TableModel.RowHeights.ResizeToFit(GridRangeInfo.Table())
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Any non-empty string compares greater than "" (and Nothing counts as ""), so only a picked
    ''' article is copied. Focusing Tb_Art before sending Tab makes the Tab leave that field, which
    ''' runs Tb_Art_Validating on the new value.
    ''' </summary>
    Private Sub bt_Art_Click(sender As Object, e As EventArgs) Handles bt_Art.Click
        Dim oListas As cl_Listas = New cl_Listas
        Dim cString As String = oListas.ListaTodosArtigos

        If cString > "" Then
            Tb_Art.Text = cString.ToString
            Tb_Art.Select()

            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Tb_Art.Select()
        End If

        oListas = Nothing

    End Sub

    ''' <summary>
    ''' A blank entry is accepted and left empty. Otherwise Cl_Validacoes.Artigos returns a list
    ''' whose element 0 is "0" when the article is unknown; cancelling then keeps focus in the
    ''' field. Elements 1 to 4 fill the article code, description, sale price and cost price.
    ''' </summary>
    Private Sub Tb_Art_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Tb_Art.Validating

        If Trim(Tb_Art.Text) = "" Then
            Tb_Art.Text = ""
        Else
            Dim oValidacao As Cl_Validacoes
            Dim listArtigos As List(Of String)
            Dim MrgCusto As Decimal

            oValidacao = New Cl_Validacoes
            listArtigos = oValidacao.Artigos(Tb_Art.Text)


            If listArtigos(0) = "0" Then
                e.Cancel = True
                MsgBox("O Art/Descritor indicado não existe!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Controlo de Obras")
            Else
                Tb_Artigo.Text = listArtigos(1)
                Tb_Descr.Text = listArtigos(2)

                ' The same variable holds the sale price and then the cost price. "n2" shows two
                ' decimals with the current culture's separators.
                MrgCusto = TransformaEmDouble(listArtigos(3))
                Tb_Venda.Text = MrgCusto.ToString("n2")

                MrgCusto = TransformaEmDouble(listArtigos(4))
                Tb_Custo.Text = MrgCusto.ToString("n2")

                e.Cancel = False
            End If

        End If

        ' bValidar is cleared whether or not validation passed.
        bValidar = False

    End Sub

    ''' <summary>
    ''' Ctrl+L opens the article list as if its button had been clicked.
    ''' </summary>
    Private Sub Tb_Art_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Art.KeyUp

        Select Case e.KeyCode
            Case Keys.L
                If e.Control Then bt_Art_Click(sender, e)
        End Select

    End Sub

    ''' <summary>
    ''' Same pattern as bt_Art_Click, for the unit field; Tb_Un has no Validating handler in this
    ''' file.
    ''' </summary>
    Private Sub bt_Unidade_Click(sender As Object, e As EventArgs) Handles bt_Unidade.Click

        Dim oListas As cl_Listas = New cl_Listas
        Dim cString As String = oListas.ListaUnidades

        If cString > "" Then
            Tb_Un.Text = cString.ToString
            Tb_Un.Select()

            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Tb_Un.Select()
        End If

        oListas = Nothing

    End Sub

    ''' <summary>
    ''' Ctrl+L opens the unit list.
    ''' </summary>
    Private Sub Tb_Un_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Un.KeyUp

        Select Case e.KeyCode
            Case Keys.L
                If e.Control Then bt_Unidade_Click(sender, e)
        End Select

    End Sub

    ''' <summary>
    ''' The VAT rates of the company's VAT regime (ERP: ParamAPL.RgIva → RgIva.Taxa1..Taxa4), as Decimals so
    ''' that CarregaDados can select a proposal's IVA. The first one is chosen.
    ''' </summary>
    Private Sub LerTaxasIVA()
        Dim dt As DataTable

        Cb_IVA.Items.Clear()
        dt = oDados.LerParamAPL()
        ' With no parameter or regime row, the list stays empty and nothing is selected, so saving
        ' would store whatever TransformaEmDouble makes of a missing item.
        If dt.Rows.Count = 0 Then Exit Sub
        dt = oDados.LerRegimeIVA(dt.Rows(0).Item("RgIva").ToString)
        If dt.Rows.Count = 0 Then Exit Sub

        ' Decimals compare by value, so repeated rates appear once; e.g. rates 23, 13, 6, 6 give
        ' three items.
        For Each sTaxa As String In {"Taxa1", "Taxa2", "Taxa3", "Taxa4"}
            Dim dTaxa As Decimal = CDec(TransformaEmDouble(dt.Rows(0).Item(sTaxa)))
            If Not Cb_IVA.Items.Contains(dTaxa) Then Cb_IVA.Items.Add(dTaxa)
        Next
        ' Setting the index raises SelectedIndexChanged, which is ignored during Load because
        ' inload is True.
        Cb_IVA.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' A new rate recalculates the subtotals, except during Load.
    ''' </summary>
    Private Sub Cb_IVA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb_IVA.SelectedIndexChanged
        If inload Then Exit Sub
        CalcularSubTotais()
    End Sub

    ''' <summary>
    ''' The buttons that act on a proposal: off until one is created or loaded (a proposal that became a
    ''' work's budget only exports).
    ''' </summary>
    Private Sub InibirBotoes()
        Bt_Conf.Enabled = False
        Bt_Anular.Enabled = False
        bt_CopVersao.Enabled = False
        Bt_Excel.Enabled = False
        Bt_Orc.Enabled = False
        Bt_Marcar.Enabled = False
        Bt_Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables all seven proposal buttons; in this file it is called when copy mode starts, so
    ''' Confirmar can save the copy.
    ''' </summary>
    Private Sub DesInibirBotoes()
        Bt_Conf.Enabled = True
        Bt_Anular.Enabled = True
        bt_CopVersao.Enabled = True
        Bt_Excel.Enabled = True
        Bt_Orc.Enabled = True
        Bt_Marcar.Enabled = True
        Bt_Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves the header and the lines of the Proposta/Versão on screen in one transaction: each is updated
    ''' when stored, inserted when new (a new proposal or a copied version); removed lines are deleted.
    ''' </summary>
    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click
        Dim dt As DataTable
        Dim bExiste As Boolean
        Dim sqlLista As New List(Of String)
        Dim sProp As String = Tb_Proposta.Text
        Dim sVer As String = Tb_Versao.Text
        Dim i As Integer

        If sProp = "" Or sVer = "" Then
            MsgBox("Deve selecionar uma Proposta/Versão", vbInformation, "Controlo de Obras")
            Exit Sub
        End If

        ' An existing header is updated by proposal and version; otherwise an empty row is added,
        ' filled and prepared as an insert. The same read-then-insert-or-update pattern is used
        ' for each line below.
        dt = oDados.LerProposta(sProp, sVer)
        bExiste = dt.Rows.Count > 0
        If Not bExiste Then dt.Rows.Add(dt.NewRow)
        With dt.Rows(0)
            .Item("Proposta") = sProp
            .Item("Versao") = sVer
            .Item("Referencia") = Tb_Ref.Text
            .Item("Data") = dtp_Data.Value
            .Item("Cliente") = Tb_Cliente.Text
            .Item("Projeto") = Tb_Projeto.Text
            .Item("Localidade") = Tb_Local.Text
            ' CodObra comes from Tb_Obra, which copy mode clears, so a copied version is saved
            ' without a work.
            .Item("IVA") = TransformaEmDouble(Cb_IVA.SelectedItem)
            .Item("CodObra") = Tb_Obra.Text
        End With
        If bExiste Then
            oDados.PreparaProposta_Update(dt, sqlLista, sProp, sVer)
        Else
            oDados.PreparaProposta_Inserir(dt, sqlLista)
        End If

        ' Index 0 of RegistosAApagar is never used; a chapter entered again is kept.
        For i = 1 To UBound(RegistosAApagar)
            ' Example: RegistosAApagar = {"", "01", "03"} gives UBound 2. If chapter "03" is in
            ' the table again, only "01" gets a delete statement.
            If dtExcelFinal.Select("Capitulo = '" & RegistosAApagar(i) & "'").Length = 0 Then
                oDados.PreparaApagarLinhaProposta(RegistosAApagar(i), sqlLista, sProp, sVer)
            End If
        Next

        ' Only the columns set below are written to the line record; Desconto, Total, TotalCusto
        ' and Inc are not stored here.
        For Each dRow As DataRow In dtExcelFinal.Rows
            dt = oDados.LerLinhaProposta(sProp, sVer, dRow("Capitulo"))
            bExiste = dt.Rows.Count > 0
            If Not bExiste Then dt.Rows.Add(dt.NewRow)
            With dt.Rows(0)
                .Item("Proposta") = sProp
                .Item("Versao") = sVer
                .Item("Capitulo") = dRow("Capitulo")
                .Item("Artigo") = dRow("ArtOrc")
                ' Apostrophes are removed from the description before it is stored.
                .Item("Trabalho") = Replace(dRow("Descr").ToString, "'", "")
                .Item("Unidade") = dRow("Un")
                .Item("Totaliza") = dRow("Totaliza")
                .Item("Quant") = dRow("Quant")
                .Item("VlrUnit") = dRow("VlrUnit")
                .Item("VlrUnitCusto") = dRow("VlrUnitCusto")
            End With
            If bExiste Then
                oDados.PreparaLinhaProposta_Update(dt, sqlLista, sProp, sVer, dRow("Capitulo"))
            Else
                oDados.PreparaLinhaProposta_Inserir(dt, sqlLista)
            End If
        Next

        ' All statements commit together. On success the form is reset; on failure the screen
        ' keeps its data so the save can be tried again.
        If oDados.GravaemTransacao(sqlLista) Then
            Bt_Cancelar_Click(sender, e)
        Else
            MsgBox("Não foi possível gravar a Proposta!", MsgBoxStyle.Critical, "Controlo de Obras")
        End If

    End Sub

    ''' <summary>
    ''' Besides LimpaForm, also clears the proposal and work codes and returns focus to the proposal
    ''' field. bValidar is cleared first.
    ''' </summary>
    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click
        bValidar = False
        LimpaForm()
        Tb_Proposta.Text = ""
        Tb_Obra.Text = ""
        Tb_Proposta.Select()
    End Sub

    ''' <summary>
    ''' Deletes the Proposta/Versão on screen (lines and header).
    ''' </summary>
    Private Sub Bt_Anular_Click(sender As Object, e As EventArgs) Handles Bt_Anular.Click
        Dim sqlLista As New List(Of String)

        If Tb_Proposta.Text = "" Or Tb_Versao.Text = "" Then
            MsgBox("Deve selecionar uma Proposta/Versão", vbInformation, "Controlo de Obras")
            Exit Sub
        End If

        ' DefaultButton2 makes No the default answer. Line statements are prepared before the
        ' header statement, and both are committed in a single call.
        If MsgBox("Confirma a anulação da Proposta/Versão?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Controlo de Obras") = MsgBoxResult.Yes Then
            oDados.PreparaLinhasProposta_Anular(sqlLista, Tb_Proposta.Text, Tb_Versao.Text)
            oDados.PreparaProposta_Anular(sqlLista, Tb_Proposta.Text, Tb_Versao.Text)
            oDados.GravaemTransacao(sqlLista)
            Bt_Cancelar_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Copy mode: the lines on screen go to a new version of the proposal (typed next; Tb_Versao_Validating
    ''' accepts only a version that does not exist), saved by Confirmar; the copy is not tied to a work.
    ''' </summary>
    Private Sub bt_CopVersao_Click(sender As Object, e As EventArgs) Handles bt_CopVersao.Click
        If Tb_Proposta.Text = "" Or Tb_Versao.Text = "" Then
            MsgBox("Deve selecionar uma Proposta/Versão", vbInformation, "Controlo de Obras")
            Exit Sub
        End If
        bCopiar = True
        Lb_Copia.Visible = True
        ' The version is emptied so a new one must be typed; the lines in dtExcelFinal stay and
        ' are saved under it.
        Tb_Versao.Text = ""
        Tb_Obra.Text = ""
        DesInibirBotoes()
        Tb_Versao.Select()
    End Sub

    ''' <summary>
    ''' Turns the stored proposal into the main budget (Tipo 0) of a work picked from the list: its lines (not
    ''' the chapter subtotals) become the budget lines, the work gets ValorOrc, CustoPrevisto, Proposta and
    ''' Versao, and the proposal the work's code. FrmOrcamento's Anular undoes it.
    ''' </summary>
    Private Sub Bt_Orc_Click(sender As Object, e As EventArgs) Handles Bt_Orc.Click
        Dim oListas As New cl_Listas
        Dim oObra As New cl_Obras
        Dim oAuto As New Cl_Autos
        Dim dt, dtCab As DataTable
        Dim sObra As String
        Dim sqlLista As New List(Of String)
        Dim iLinha As Short = 0

        ' The header is read before the check, so a proposal that exists only on screen is
        ' rejected.
        dtCab = oDados.LerProposta(Tb_Proposta.Text, Tb_Versao.Text)
        If Tb_Versao.Text = "" Or dtCab.Rows.Count = 0 Then
            MsgBox("Deve gravar a Proposta/Versão antes de criar o Orçamento!", vbInformation, "Controlo de Obras")
            Exit Sub
        End If

        sObra = oListas.ListaObras
        If sObra = "" Then Exit Sub

        ' A work that already has a type 0 budget is refused before asking for confirmation.
        If oAuto.LerOrcamentoInicial(sObra, 0).Rows.Count > 0 Then
            MsgBox("A Obra " & sObra & " já tem Orçamento!", vbInformation, "Controlo de Obras")
            Exit Sub
        End If
        If MsgBox("Confirma a criação do Orçamento da Obra " & sObra & "?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Controlo de Obras") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' The table returned here is used as the target, and the new budget rows are appended to
        ' it.
        dt = oAuto.LerLinhaOrcamento(sObra, 0, 0)
        ' Rows are taken as seen through the table's DefaultView, in that view's order.
        For Each dRow As DataRow In dtExcelFinal.DefaultView.ToTable.Rows
            If dRow("Totaliza") = 0 Then
                iLinha += 1
                Dim row As DataRow = dt.NewRow
                row("CodObra") = sObra
                row("NumLinha") = iLinha
                row("ArtOrc") = dRow("ArtOrc")
                row("Descr") = Replace(dRow("Descr").ToString, "'", "")
                row("Un") = dRow("Un")
                row("QuantOrc") = dRow("Quant")
                row("PUnitOrc") = dRow("VlrUnit")
                row("TotalOrc") = dRow("Total")
                row("QuantFat") = 0
                row("TotalFat") = 0
                row("Tipo") = 0
                dt.Rows.Add(row)
            End If
        Next
        oAuto.EscreverLinhaOrcamento(dt, False, 0)

        dt = oObra.Ler(sObra)
        ' Sums only rows with Totaliza = 0; e.g. lines of 100 and 250 plus a subtotal row of 350
        ' give ValorOrc 350.
        dt.Rows(0)("ValorOrc") = TransformaEmDouble(dtExcelFinal.Compute("Sum(Total)", "Totaliza = 0"))
        dt.Rows(0)("CustoPrevisto") = TransformaEmDouble(dtExcelFinal.Compute("Sum(TotalCusto)", "Totaliza = 0"))
        dt.Rows(0)("Proposta") = Tb_Proposta.Text
        dt.Rows(0)("Versao") = Tb_Versao.Text
        oObra.Escrever(dt, sObra)

        ' The proposal records the work's code, so reloading it shows which work it became.
        dtCab.Rows(0)("CodObra") = sObra
        oDados.PreparaProposta_Update(dtCab, sqlLista, Tb_Proposta.Text, Tb_Versao.Text)
        oDados.GravaemTransacao(sqlLista)

        Tb_Obra.Text = sObra
        ' Once the budget exists, only the Excel export stays enabled.
        InibirBotoes()
        Bt_Excel.Enabled = True

    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        bValidar = False
        ' Ends the dialog (FrmMain shows it modally) as Close would, without Mono's Close validating every field
        ' (an empty Versão would say it does not exist).
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Setting Cancel to False lets the form close even when a field's Validating handler has
    ''' cancelled, since WinForms sets Cancel on closing when validation fails.
    ''' </summary>
    Private Sub FrmIntroduzirOrcamento_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        bValidar = False
        e.Cancel = False
    End Sub

End Class
