' Builds a per-work summary of revenue and cost lines for a range of work codes and a date range,
' shows it in a Syncfusion grouping grid, and can print it or export it to an Excel workbook. At
' load the form resets its inputs and fills the document-type filter strings and price flag that
' the queries need. bt_Atual then reads the configuration parameters, runs ten summary queries and
' merges their rows into the shared table dtFinal, one row per work and rubric. ActGrelha and
' ActGrelhaCampos bind dtFinal to the grid, grouped by work code. Printing, Excel export and the
' expand toggle all work on that same table and grid, and bExpand records whether the groups are
' open.
Imports sellaTo.Cl_Dados
Imports isiKernel2022S
Imports Syncfusion.XlsIO
Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports brileVex.Cl_GcoConnector

Public Class FrmAnaliseObras

    ''' <summary>
    ''' Purchase document-type condition filled by LerDadosIni_Comum at load and passed to the
    ''' expense, subcontract and stock queries.
    ''' </summary>
    Dim sWhereCompras As String
    ''' <summary>
    ''' Transport document-type condition, used only by the stock query.
    ''' </summary>
    Dim sWhereTransp As String
    Dim bValidar As Boolean = False
    ''' <summary>
    ''' True until the grid is bound for the first time, so any record filters are cleared on the
    ''' first fill only.
    ''' </summary>
    Dim bLimpaFiltros As Boolean = True
    ''' <summary>
    ''' Mirrors the state of the expand button, so printing can open collapsed groups and close them
    ''' again afterwards.
    ''' </summary>
    Dim bExpand As Boolean
    ''' <summary>
    ''' Holds the rows of the last refresh and is the data source for the grid and the Excel export.
    ''' </summary>
    Dim dtFinal As New DataTable
    ''' <summary>
    ''' Kept between refreshes so the previous dynamic filter can be unwired before a new one is
    ''' attached.
    ''' </summary>
    Dim gFilter As Syncfusion.GridHelperClasses.GridDynamicFilter
    ''' <summary>
    ''' Filled at load and passed to the stock query.
    ''' </summary>
    Dim bPrecoGuias As Boolean

    Private Sub FrmAnaliseObras_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The localization provider is set before any grid is configured, so Syncfusion texts come
        ' from the Localizer instance.
        LocalizationProvider.Provider = New Localizer()
        ' Integer division centres the form in the screen's working area, which excludes the
        ' taskbar.
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2 'center vertical on screen 
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2  ' center horizontal on screen
        Me.Icon = FrmMain.Icon
        ' Lets the form see key presses before the focused control, which the Enter and Escape
        ' handling in FrmAnaliseObras_KeyDown relies on.
        KeyPreview = True
        LimpaForm()
        ' The filter strings and price flag are loaded once here, and every later refresh reuses
        ' them.
        LerDadosIni_Comum(sWhereCompras, sWhereTransp, bPrecoGuias)
    End Sub

    Sub LimpaForm()
        ' Builds a day-month-year string for day one of the current month and parses it with the
        ' current culture's date rules.
        dtp_PrData.Value = CDate("01-" & Month(Now) & "-" & Year(Now)) 'Data Inicial/1 dia do mes actual
        dtp_UltData.Value = Now 'Data Final/ Dia Actual
        Tb_Ob_Ini.Text = ""
        ' The upper bound defaults to a string of z's, so that with an empty lower bound the range
        ' takes in every work code that sorts below it.
        Tb_Ob_Fim.Text = "zzzzzzzzzz"
        ' Printing, export and the grid stay unavailable until a refresh produces rows.
        Bt_Imp.Enabled = False
        Bt_Excel.Enabled = False
        Grid.Visible = False
        Bt_Expand.Visible = False
    End Sub

    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click
        LimpaForm()
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        bValidar = False
        Me.Close()
    End Sub

    Private Sub FrmAnaliseObras_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        bValidar = False
        e.Cancel = False
    End Sub

    Private Sub Bt_Lista_Ob_Ini_Click(sender As Object, e As EventArgs) Handles Bt_Lista_Ob_Ini.Click
        Dim myListas As New cl_Listas
        Dim sRetorno As String
        sRetorno = myListas.ListaObras

        ' The string comparison is true only for non-empty text, and in VB a Nothing string
        ' compares equal to "", so a cancelled lookup lands in the Else branch.
        If sRetorno > "" Then
            Tb_Ob_Ini.Text = sRetorno.ToString
            With Tb_Ob_Ini
                .Select()
                ' Sending TAB moves focus to the next control, as if the user had confirmed the
                ' field.
                SendKeys.Send("{TAB}")
            End With
        Else
            Tb_Ob_Ini.Select()
        End If
        myListas = Nothing
    End Sub

    Private Sub Bt_Lista_Ob_Fim_Click(sender As Object, e As EventArgs) Handles Bt_Lista_Ob_Fim.Click
        Dim myListas As New cl_Listas
        Dim sRetorno As String
        sRetorno = myListas.ListaObras

        If sRetorno > "" Then
            Tb_Ob_Fim.Text = sRetorno.ToString
            With Tb_Ob_Fim
                .Select()
                SendKeys.Send("{TAB}")
            End With
        Else
            Tb_Ob_Fim.Select()
        End If
        myListas = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds dtFinal from scratch: it reads the configuration row, runs ten summary queries over
    ''' the chosen work range and dates, and adds one row per work and rubric, each tagged with a
    ''' Tipo code. A row is kept only if its work code is non-empty and MyObra.Ler finds that work,
    ''' so summary rows for unknown codes are dropped.
    ''' </summary>
    Private Sub bt_Atual_Click(sender As Object, e As EventArgs) Handles bt_Atual.Click
        Dim sData_De As String
        Dim sData_Ate As String
        Dim sMes_De As String
        Dim sMes_Ate As String
        Dim tDados As New Cl_Dados
        Dim myAuto As New Cl_Autos
        Dim MyObra As New cl_Obras

        ' Dates go to the queries as ISO strings; only the indirect-cost query uses the year and
        ' month split below.
        sData_De = Format(dtp_PrData.Value, "yyyy-MM-dd")
        sData_Ate = Format(dtp_UltData.Value, "yyyy-MM-dd")
        ' Month is parsed from the picker text and padded to two digits, so month 3 becomes "003",
        ' and Right keeps "03".
        sMes_De = Strings.Right("00" & Month(dtp_PrData.Text), 2)
        sMes_Ate = Strings.Right("00" & Month(dtp_UltData.Text), 2)

        ''------------------Parâmetros de configuração-----------------------------
        Dim dtMyAuto As DataTable = myAuto.LerParametros(1)
        Dim TpDocFt As String
        Dim SerieFt As String
        Dim TpDocRet_D As String
        Dim SerieRet_D As String
        Dim ObraCI As String
        Dim TpDocRet_C As String
        Dim ClasseDescritor As String
        Dim TpDocCI As String
        Dim SerieCI As String
        Dim GrupoSubEmp As String

        ' Only the first configuration row is read; with no row the refresh stops before dtFinal
        ' is touched, so the grid keeps its previous contents.
        If dtMyAuto.Rows.Count > 0 Then
            TpDocFt = dtMyAuto.Rows(0)("TpDocFt")
            SerieFt = dtMyAuto.Rows(0)("SerieFt")
            TpDocRet_D = dtMyAuto.Rows(0)("TpDocRet_D")
            SerieRet_D = dtMyAuto.Rows(0)("SerieRet_D")
            ObraCI = dtMyAuto.Rows(0)("ObraCI")
            TpDocRet_C = dtMyAuto.Rows(0)("TpDocRet_C")
            ClasseDescritor = dtMyAuto.Rows(0)("ClasseDescritor")
            TpDocCI = dtMyAuto.Rows(0)("TpDocCI")
            SerieCI = dtMyAuto.Rows(0)("SerieCI")
            GrupoSubEmp = dtMyAuto.Rows(0)("GrupoSubEmp")
        Else
            MsgBox("Parâmetros de Configuração errados!", MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End If
        ''------------------------------------------------
        Dim dt As DataTable
        ' A new table is created each time, so rows from the previous refresh never accumulate.
        dtFinal = New DataTable

        CriaDataTable(dtFinal)
        ' Sales are keyed by the Processo column rather than CodObra and take their document type
        ' and series from configuration.
        dt = tDados.LerVendasResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, TpDocFt, SerieFt, sData_De, sData_Ate, ObraCI, TpDocRet_D, TpDocRet_C)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("Processo") > "" Then
                    Dim dtObras As DataTable
                    ' Looks up the work for every summary row; an empty result means the code is
                    ' not a known work and the row is skipped.
                    dtObras = MyObra.Ler(dr("Processo"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("Processo")
                        ' Tipo codes are strings and set the order of rubrics inside a work once
                        ' dtFinal is sorted by CodObra,Tipo.
                        drFinal("Tipo") = "01"
                        drFinal("Texto") = "Vendas"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Labour rows get Tipo "04".
        dt = tDados.LerMaoObraResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sData_De, sData_Ate, ObraCI)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "04"
                        drFinal("Texto") = "Mão de Obra"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Equipment rows get Tipo "06".
        dt = tDados.LerEquipamentosResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sData_De, sData_Ate, ObraCI)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "06"
                        drFinal("Texto") = "Equipamentos"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Miscellaneous expenses get Tipo "05".
        dt = tDados.LerDespesasDivResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sData_De, sData_Ate, ObraCI)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "05"
                        drFinal("Texto") = "Despesas Diversas"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Withholdings use the debit document type and series and are keyed by Processo, with Tipo
        ' "08".
        dt = tDados.LerRetencoesResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, TpDocRet_D, SerieRet_D, sData_De, sData_Ate, ObraCI)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("Processo") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("Processo"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("Processo")
                        drFinal("Tipo") = "08"
                        drFinal("Texto") = "Retenções"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Indirect costs are filtered by year and two-digit month, not by exact dates, so a
        ' partial first or last month is counted whole.
        dt = tDados.LerCustosResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, Year(dtp_PrData.Text), Year(dtp_UltData.Text), sMes_De, sMes_Ate, ObraCI)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "07"
                        drFinal("Texto") = "Custos Indiretos"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Expenses use the purchase document-type condition plus the descriptor class and
        ' subcontract group from configuration, with Tipo "02".
        dt = tDados.LerDespesasResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sWhereCompras, sData_De, sData_Ate, ObraCI, ClasseDescritor, GrupoSubEmp)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "02"
                        drFinal("Texto") = "Despesas"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Subcontract expenses take the same filters as expenses; their Tipo "061" sorts between
        ' "06" and "07".
        dt = tDados.LerDespSubContratosResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sWhereCompras, sData_De, sData_Ate, ObraCI, ClasseDescritor, GrupoSubEmp)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("CodObra")
                        drFinal("Tipo") = "061"
                        drFinal("Texto") = "SubContrato"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' Consumption uses the internal-consumption document type and series, keyed by Processo,
        ' with Tipo "065".
        dt = tDados.LerConsumosResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, TpDocCI, SerieCI, sData_De, sData_Ate, ObraCI, ClasseDescritor)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("Processo") > "" Then
                    Dim dtObras As DataTable
                    dtObras = MyObra.Ler(dr("Processo"))
                    If dtObras.Rows.Count > 0 Then
                        Dim drFinal As DataRow
                        drFinal = dtFinal.NewRow
                        drFinal("CodObra") = dr("Processo")
                        drFinal("Tipo") = "065"
                        drFinal("Texto") = "Consumos"
                        drFinal("Valor") = dr("Valor")
                        dtFinal.Rows.Add(drFinal)
                    End If
                End If
            Next
        End If

        ' The stock query can return several rows for one work, so they are folded into a single
        ' "Artigos" row per work.
        dt = tDados.LerStocksResumo(Tb_Ob_Ini.Text.ToString, Tb_Ob_Fim.Text.ToString, sWhereCompras, sWhereTransp, sData_De, sData_Ate, ObraCI, ClasseDescritor, bPrecoGuias, TpDocCI, SerieCI, GrupoSubEmp)
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr("CodObra") > "" Then
                    Dim dtObras As DataTable
                    Dim drSelected() As DataRow
                    dtObras = MyObra.Ler(dr("CodObra"))
                    If dtObras.Rows.Count > 0 Then
                        ' Single quotes in the code are doubled because DataTable.Select takes a
                        ' string filter expression, where a bare quote would end the literal.
                        drSelected = dtFinal.Select("CodObra=" & "'" & Replace(CStr(dr("CodObra")), "'", "''") & "' and Tipo='" & "03" & "' ")
                        ' The first stock row for a work creates the "03" row, and later rows add
                        ' to it; two rows of 100 and 50 for the same work leave one row worth 150.
                        If drSelected.Length = 0 Then
                            Dim drFinal = dtFinal.NewRow
                            drFinal("CodObra") = dr("CodObra")
                            drFinal("Tipo") = "03"
                            drFinal("Texto") = "Artigos"
                            drFinal("Valor") = dr("Valor")
                            dtFinal.Rows.Add(drFinal)
                        Else
                            Dim drFinal = drSelected(0)
                            drFinal("Valor") = drFinal("Valor") + dr("Valor")
                        End If
                    End If
                End If
            Next
        End If
        ' With no rows at all, the grid is hidden and print, export and expand are turned off.
        If dtFinal.Rows.Count > 0 Then
            ' The sort compares Tipo as text, so a work's rubrics run 01, 02, 03, 04, 05, 06, 061,
            ' 065, 07, 08, with subcontracts and consumption just after equipment.
            dtFinal.DefaultView.Sort = "CodObra,Tipo"
            ' The grid is set to read-only, with no adding or removing of rows.
            ActGrelha(Grid, False, False, False)
            ActGrelhaCampos(Grid, dtFinal)

            Grid.Visible = True
            Bt_Imp.Enabled = True
            Bt_Excel.Enabled = True
            ' Each refresh starts collapsed, so the button text and bExpand are reset together.
            Bt_Expand.Visible = True
            Bt_Expand.Text = "E&xpandir"
            bExpand = False
        Else
            Grid.Visible = False
            Bt_Imp.Enabled = False
            Bt_Excel.Enabled = False
            Bt_Expand.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The column order matters outside the grid as well: the Excel export imports these four
    ''' columns straight into sheet columns A to D.
    ''' </summary>
    Sub CriaDataTable(ByRef dtFinal)
        'aqui estão os campos que comp~oem a dataTable
        dtFinal.Columns.Add("CodObra", GetType(System.String))
        dtFinal.Columns.Add("Tipo", GetType(System.String))
        dtFinal.Columns.Add("Texto", GetType(System.String))
        dtFinal.Columns.Add("Valor", GetType(System.Decimal))
    End Sub

    ''' <summary>
    ''' Applies visual style, row heights and selection mode, and turns adding, removing and editing
    ''' on or off from its three flags.
    ''' </summary>
    Sub ActGrelha(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)
        With Grid
            .GridVisualStyles = GridVisualStyles.Office2016White
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            ' Record counters are disabled as an engine optimization.
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters 'optimização
            .TableOptions.AllowSortColumns = True
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.ApplySelectionColor
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar

            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub
    ''' <summary>
    ''' Binds the table and groups the records by CodObra, so each work shows as one collapsible
    ''' group whose records are its rubrics. It then attaches a fresh filter bar and sets the column
    ''' widths, captions, alignment and value format.
    ''' </summary>
    Sub ActGrelhaCampos(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        With Grid
            .DataSource = dt
            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False

            'Cria a primeira grande coluna
            .TableDescriptor.GroupedColumns = Nothing
            ' Grouping by work code is what the expand, collapse and print code acts on.
            .TableDescriptor.GroupedColumns.Add("CodObra")
            'Remove qualquer filtro que exista
            If bLimpaFiltros Then .TableDescriptor.RecordFilters.Clear()

            'Começa por activar a linha de "filters"
            If gFilter IsNot Nothing Then gFilter.UnWireGrid()
            gFilter = New Syncfusion.GridHelperClasses.GridDynamicFilter
            gFilter.WireGrid(Grid)
            .TopLevelGroupOptions.ShowFilterBar = True

            'Enumerates the columncollection in the table descriptor
            For Each descriptor As GridColumnDescriptor In .TableDescriptor.Columns
                descriptor.AllowFilter = True
                ' Each column gets a filter cell, but the custom filter option is switched off.
                descriptor.FilterRowOptions.AllowCustomFilter = False
            Next
            bLimpaFiltros = False

            .TableDescriptor.Columns("CodObra").Width = 150
            .TableDescriptor.Columns("CodObra").HeaderText = "Cod. Obra"
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("CodObra").ReadOnly = True

            .TableDescriptor.Columns("Tipo").Width = 100
            .TableDescriptor.Columns("Tipo").HeaderText = "Tipo"
            .TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Tipo is hidden from view but stays in the data, where it still sets the sort order.
            .TableDescriptor.VisibleColumns.Remove("Tipo")

            .TableDescriptor.Columns("Texto").Width = 440
            .TableDescriptor.Columns("Texto").HeaderText = "Rubrica"
            .TableDescriptor.Columns("Texto").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Texto").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Texto").ReadOnly = True

            .TableDescriptor.Columns("Valor").Width = 150
            .TableDescriptor.Columns("Valor").HeaderText = "Valor"
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Spaces in the pattern are literal group separators, so 1234567.5 is shown as "1 234
            ' 567.50".
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("Valor").ReadOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking a record opens the detail form as a modal window for that work, with the
    ''' same start and end dates as this form.
    ''' </summary>
    Private Sub Grid_TableControlCurrentCellControlDoubleClick(sender As Object, e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlControlEventArgs) Handles Grid.TableControlCurrentCellControlDoubleClick
        Dim record As Record = e.TableControl.Table.CurrentRecord
        If (Not (record) Is Nothing) Then
            Dim sCodObraI As String = record.GetValue("CodObra").ToString
            Dim FormFilho As FrmConsultaObra
            FormFilho = New FrmConsultaObra
            FormFilho.inCodObra = sCodObraI
            ' The picker values are passed as dates rather than as the displayed text.
            FormFilho.inDataI = dtp_PrData.Value
            FormFilho.inDataF = dtp_UltData.Value
            FormFilho.ShowDialog()
            'vai tratar na unload do Form
            FormFilho = Nothing
        End If
    End Sub

    Private Sub Bt_Imp_Click(sender As Object, e As EventArgs) Handles Bt_Imp.Click
        ' The grid prints only visible rows, so collapsed groups are opened for printing and
        ' closed again afterwards; groups the user expanded stay open.
        If Not bExpand Then Grid.Table.ExpandAllGroups()
        Print_MBA(1)
        If Not bExpand Then Grid.Table.CollapseAllGroups()
    End Sub

    ''' <summary>
    ''' With mode 1 a maximised print preview is shown; any other value shows the printer dialog and
    ''' prints only on OK. Bt_Imp passes 1.
    ''' </summary>
    Sub Print_MBA(ByVal iModo As Integer)
        Dim pd As New GridPrintDocumentAdv(Grid.TableControl)
        pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(25, 25, 25, 25)

        AddHandler pd.DrawGridPrintHeader, AddressOf Pd_DrawGridPrintHeader
        AddHandler pd.DrawGridPrintFooter, AddressOf Pd_DrawGridPrintFooter

        ' The header height leaves room for the three-line title drawn in Pd_DrawGridPrintHeader.
        pd.HeaderHeight = 100
        pd.FooterHeight = 40
        pd.DefaultPageSettings.Landscape = True

        ' Column widths are scaled so the whole grid fits the width of a landscape page.
        pd.ScaleColumnsToFitPage = True
        '-------------
        If iModo = 1 Then
            With New PrintPreviewDialog
                .Document = pd
                .WindowState = FormWindowState.Maximized
                .ShowDialog()
            End With
        Else
            With New PrintDialog
                .Document = pd
                If .ShowDialog() = DialogResult.OK Then
                    pd.Print()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws a three-line centred title on each page: the report name, the date range, and the work
    ''' code range as typed.
    ''' </summary>
    Private Sub Pd_DrawGridPrintHeader(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)
        Dim r As Rectangle = e.DrawRectangle

        ' Caption Size
        Dim staticTextSize As New SizeF(r.Width \ 3, r.Height * 0.8F)

        ' Draw Caption
        Dim c As Color = Color.Black
        Dim brush As New SolidBrush(c)
        Dim font As New Font(familyName:="Arial", emSize:=14, style:=FontStyle.Bold)
        Dim sf As New StringFormat()

        'For grid captions always use CenterTop alignment.
        'It will look centered even if Header/Footer regions are divided
        Dim sTexto As String = ""
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Near

        sTexto = "Análise de Obras" & vbCrLf &
                 " de  " & Format(dtp_PrData.Value, "dd-MM-yyyy") & " a " & Format(dtp_UltData.Value, "dd-MM-yyyy")

        sTexto = sTexto & vbCrLf & "Obras de " & Tb_Ob_Ini.Text & " a " & Tb_Ob_Fim.Text

        ' The text rectangle starts 10 units inside the header area, so the centred text sits 10
        ' units right of true centre.
        e.Graphics.DrawString(sTexto, font, brush, New RectangleF(r.Location.X + 10, r.Location.Y + 10, e.DrawRectangle.Width, e.DrawRectangle.Height), sf)

        ' The font, string format and brush are created for every page and disposed here.
        font.Dispose()
        sf.Dispose()
        brush.Dispose()
    End Sub
    ''' <summary>
    ''' Draws "Pág. n de m" centred in the footer and the current date and time near its
    ''' bottom-right corner.
    ''' </summary>
    Private Sub Pd_DrawGridPrintFooter(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)
        ' Page Size
        Dim r As Rectangle = e.DrawRectangle

        ' Page Number
        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        Dim font As New Font(familyName:="Arial", emSize:=8)
        Dim brush As New SolidBrush(Color.Black)

        ' Draw centered Page Number
        ' e.PageNumber shows the current page.
        ' e.PageCount shows the total pages the document
        ' and is set internally after PrintPage event is hit
        e.Graphics.DrawString(String.Format("Pág. {0} de {1}", e.PageNumber, e.PageCount), _
        font, brush, GridUtil.CenterPoint(r), sf)

        'Print current date on the right
        sf.LineAlignment = StringAlignment.Far
        sf.Alignment = StringAlignment.Far
        ' The date is anchored 100 units left of the right edge and 20 above the bottom, aligned
        ' far on both axes.
        e.Graphics.DrawString(String.Format("Data: {0}", DateTime.Now), font, brush, New Point(r.Right - 100, r.Bottom - 20), sf)

        sf.Dispose()
        font.Dispose()
        brush.Dispose()
    End Sub

    ''' <summary>
    ''' The button text doubles as the toggle state; the ampersand marks the keyboard mnemonic, so
    ''' the comparison has to include it.
    ''' </summary>
    Private Sub Bt_Expand_Click(sender As Object, e As EventArgs) Handles Bt_Expand.Click
        If Bt_Expand.Text = "E&xpandir" Then
            Grid.Table.ExpandAllGroups()
            Bt_Expand.Text = "Cola&psar"
            bExpand = True
        Else
            Grid.Table.CollapseAllGroups()
            Bt_Expand.Text = "E&xpandir"
            bExpand = False
        End If
    End Sub

    ''' <summary>
    ''' Asks for a target file, adds ".xlsx" unless the last dot-separated part is XLS or XLSX in
    ''' any case, writes the workbook, and opens it only if writing succeeded. So "relatorio" and
    ''' "a.csv" become "relatorio.xlsx" and "a.csv.xlsx", while "x.XLS" stays as it is.
    ''' </summary>
    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim sExcelFile As String
        Dim sSplit() As String
        sExcelFile = OpenFile_Excel()
        sSplit = Split(sExcelFile, ".")

        ' A cancelled dialog returns Nothing, which equals "" here, so nothing is written.
        If sExcelFile <> "" Then
            If UBound(sSplit) >= 1 Then
                If UCase(sSplit(UBound(sSplit))) = "XLS" Or UCase(sSplit(UBound(sSplit))) = "XLSX" Then
                Else
                    sExcelFile = sExcelFile & ".xlsx"
                End If
            Else
                sExcelFile = sExcelFile & ".xlsx"
            End If
        End If
        Dim bPode As Boolean
        If sExcelFile <> "" Then
            '------------------
            GravaExcel(sExcelFile, bPode)
            ' The saved file is opened through the shell with its associated program.
            If bPode Then Process.Start(sExcelFile, 1)
            '------------------
        End If
    End Sub
    ''' <summary>
    ''' Uses an open dialog with CheckFileExists off, so the user can type the name of a file that
    ''' does not exist yet; returns Nothing on cancel.
    ''' </summary>
    Function OpenFile_Excel() As String
        Dim myOpn As New OpenFileDialog
        With myOpn
            .AddExtension = True
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With
        If myOpn.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenFile_Excel = myOpn.FileName
        Else
            OpenFile_Excel = Nothing
        End If
    End Function

    ''' <summary>
    ''' Creates a one-sheet workbook and saves it to the chosen path, replacing any file there. It
    ''' then reopens the file, writes the titles and the sorted rows of dtFinal, and saves again.
    ''' bPode is set to True at the start and to False if any step throws, and the caller uses it to
    ''' decide whether to open the file.
    ''' </summary>
    Sub GravaExcel(sFicheiroExcel As String, ByRef bPode As Boolean)
        Dim excelEngine As ExcelEngine = New ExcelEngine()
        Dim xlsApp As IApplication = excelEngine.Excel
        Dim xlsWorkBook As IWorkbook = xlsApp.Workbooks.Create(1)
        bPode = True
        Try
            xlsWorkBook.SaveAs(sFicheiroExcel)
            xlsWorkBook.Close()

            Dim xlsWorkBook_1 As IWorkbook = xlsApp.Workbooks.Open(sFicheiroExcel)
            Dim sheet As IWorksheet = xlsWorkBook_1.Worksheets(0)
            Dim iLastRow As Long
            Dim rgFill_1 As IRange
            Dim sAux As String = "" 'auxiliar para alternar qual range da colunas
            ' The DataView is swapped for the table's DefaultView, and ToTable copies it in
            ' CodObra,Tipo order, so the sheet lists rows in the same order as the grid.
            Dim dvView As New DataView(dtFinal)
            dvView = dtFinal.DefaultView
            dvView.Sort() = "CodObra,Tipo"
            Dim dtViewSorted As DataTable = dvView.ToTable

            '-- Cabeçalho
            sheet.Range("A1:A1").Value = "Análise de Obras"
            ' Merging A to D and centring puts each title line across the width of the data
            ' columns.
            sheet.Range("A1:D1").Merge() 'Centra na linha
            sheet.Range("A1:D1").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
            rgFill_1 = sheet.Range("A1:D1")
            rgFill_1.EntireRow.CellStyle.Font.Size = 20
            rgFill_1.EntireRow.CellStyle.Font.Bold = True

            '-- Sub Cabeçalho
            sheet.Range("A3:A3").Value = "de  " & dtp_PrData.Text & " a " & dtp_UltData.Text
            sheet.Range("A3:D3").Merge() 'Centra na linha
            sheet.Range("A3:D3").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
            rgFill_1 = sheet.Range("A3:D3")
            rgFill_1.EntireRow.CellStyle.Font.Size = 15
            rgFill_1.EntireRow.CellStyle.Font.Bold = True

            sheet.Range("A5:A5").Value = "Obras de " & Tb_Ob_Ini.Text & "  a  " & Tb_Ob_Fim.Text
            sheet.Range("A5:D5").Merge() 'Centra na linha
            sheet.Range("A5:D5").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
            rgFill_1 = sheet.Range("A5:D5")
            rgFill_1.EntireRow.CellStyle.Font.Size = 15
            rgFill_1.EntireRow.CellStyle.Font.Bold = True
            '-- Data de impressão
            sheet.Range("A6:A6").Value = "Data: " & Format(Now, "dd-MM-yyyy")
            Dim inicio As Int16
            '------------------------------------
            '------ Definição dos parametros da folha
            inicio = 8
            iLastRow = dtFinal.Rows.Count + inicio
            sheet.Range("A" & inicio & ":" & "A" & inicio).Value = "Cod.Obra"
            ' Column B receives the Tipo values, with a blank header and zero width so they are
            ' hidden in the sheet.
            sheet.Range("B" & inicio & ":" & "B" & inicio).Value = ""
            sheet.Range("C" & inicio & ":" & "C" & inicio).Value = "Rubrica"
            sheet.Range("D" & inicio & ":" & "D" & inicio).Value = "Valor"

            sheet.Range("A" & inicio & ":" & "A" & iLastRow).NumberFormat = "@"   'Cod. Obra Alfanumérica
            sheet.Range("A" & inicio & ":" & "A" & iLastRow).ColumnWidth = 20
            sheet.Range("B" & inicio & ":" & "B" & iLastRow).NumberFormat = "@"
            sheet.Range("B" & inicio & ":" & "B" & iLastRow).ColumnWidth = 0
            sheet.Range("C" & inicio & ":" & "C" & iLastRow).NumberFormat = "@"   'Rubrica alfanumérica
            sheet.Range("C" & inicio & ":" & "C" & iLastRow).ColumnWidth = 100
            ' The zero section of the format is empty, so values of zero show as blank cells;
            ' negatives get a minus sign and text is shown as is.
            sheet.Range("D" & inicio & ":" & "D" & iLastRow).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"   'Valor separado por espaços
            sheet.Range("D" & inicio & ":" & "D" & iLastRow).ColumnWidth = 20

            ' The table is imported without its column names, starting in the row after the header
            ' and in column A, so CodObra, Tipo, Texto and Valor land in A to D.
            sheet.ImportDataTable(dtViewSorted, False, inicio + 1, 1)

            'Realça o cabeçalho com negrito
            sheet.Range("A" & inicio & ":" & "D" & inicio).HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
            rgFill_1 = sheet.Range("A" & inicio & ":" & "D" & inicio)
            rgFill_1.EntireRow.CellStyle.Font.Bold = True


            '-------------------------------------------------
            xlsWorkBook_1.SaveAs(sFicheiroExcel)
            xlsWorkBook_1.Close()
            excelEngine.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            bPode = False
            ' Turned off before disposing so that the unsaved workbook does not raise another
            ' error while the engine is released.
            excelEngine.ThrowNotSavedOnDestroy = False
            excelEngine.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads document-type lists from an INI file in the user profile, named after the current
    ''' database, and turns them into OR conditions on c.Tpdoc. sWhereCompras collects the four
    ''' supplier keys and sWhereTransp the two transport keys. Each key holds ";"-separated entries,
    ''' and only the text before each entry's first comma is used.
    ''' </summary>
    Sub LerDadosIni()
        Dim sFich As String
        sFich = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & mySession.NomeBaseDados
        Dim myStrings As String
        Dim sTemp() As String
        Dim myIni As New Geral.ini
        Dim sWhere As String
        myIni.FicheiroIni = sFich
        myStrings = myIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        sTemp = Split(myStrings, ";")
        sWhere = ""
        Call Descodifica(sTemp, sWhere)
        myStrings = myIni.Ler("Obras", "FaturaCompra", False)
        sTemp = Split(myStrings, ";")

        ' " OR " is added only when earlier keys gave conditions; if the next key gives none,
        ' Descodifica trims the dangling " OR " again.
        If sWhere > "" Then
            sWhere = sWhere & " OR "
        End If
        Call Descodifica(sTemp, sWhere)
        sWhereCompras = sWhere

        myStrings = myIni.Ler("Obras", "NotaCreditoFornecedor", False)
        sTemp = Split(myStrings, ";")

        If sWhere > "" Then
            sWhere = sWhere & " OR "
        End If
        Call Descodifica(sTemp, sWhere)
        sWhereCompras = sWhere

        myStrings = myIni.Ler("Obras", "DevolucaoFornecedor", False)
        sTemp = Split(myStrings, ";")

        If sWhere > "" Then
            sWhere = sWhere & " OR "
        End If
        Call Descodifica(sTemp, sWhere)
        sWhereCompras = sWhere

        'Para as transportes
        myStrings = myIni.Ler("Obras", "GuiaTransporteCliente", False)
        sTemp = Split(myStrings, ";")
        ' The transport condition starts empty so it does not include any purchase types.
        sWhere = ""
        'a maquina não gosta do "or" no inicio por isso não coloquei condições
        Call Descodifica(sTemp, sWhere)
        myStrings = myIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        sTemp = Split(myStrings, ";")

        If sWhere > "" Then
            sWhere = sWhere & " OR "
        End If
        Call Descodifica(sTemp, sWhere)
        sWhereTransp = sWhere
    End Sub
    ''' <summary>
    ''' Appends one condition per non-empty entry, using the text before its first comma as the
    ''' document type. Entries {"GR,x","GT,y"} give "c.Tpdoc= 'GR'  OR c.Tpdoc= 'GT' ".
    ''' </summary>
    Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Int16
        Dim iBase As Int16
        iBase = UBound(sTemp)
        Dim iPos As Int16
        For i = 0 To iBase
            If sTemp(i) > "" Then
                iPos = InStr(sTemp(i), ",")
                sWhere = sWhere & "c.Tpdoc= '" & Mid(sTemp(i), 1, iPos - 1) & "' "
                If i <> iBase Then
                    ' " OR " goes after every entry but the last, so a trailing empty entry, as in
                    ' "GR,x;", leaves a dangling " OR " that the final check removes.
                    sWhere = sWhere & " OR "
                End If
            End If
        Next i
        If sWhere.EndsWith(" OR ") Then sWhere = sWhere.Substring(0, sWhere.Length - 4)
    End Sub

    ''' <summary>
    ''' Because KeyPreview is on, Enter moves focus forward like Tab and Escape moves it back like
    ''' Shift+Tab. SuppressKeyPress stops the focused control from also handling the key.
    ''' </summary>
    Private Sub FrmAnaliseObras_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}") 'Same as tab
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}") 'Same as Shift+Tab
        End If
    End Sub

End Class
