' Handles the cost totals, the document-type filters, the autos and extra-work tabs, and the
' advances grid of the FrmNewObras form. LerTotais reads the shared filters sWhereCompras and
' sWhereTransp, which LerDadosIni builds from the ini file. While sWhereCompras is empty, the
' purchase-expenses bucket stays zero. LerTotais fills cost buckets 1 to 8 of a caller array and
' sets NaoPodeAnular when any bucket query returns rows. The double-click and button handlers open
' FrmOrcamento or FrmAutos modally for the code in tb_codigo and reload the grids afterwards, and
' tab changes rebuild tab 2 or reload the TM grid. The advances handlers validate amounts, steer
' Enter navigation and collect the ids of saved advances in RegistosAApagar.
Imports System.Data.SqlClient
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid

Partial Public Class FrmNewObras
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills dParcelas(1) to dParcelas(8) with one cost figure each and returns their sum in
    ''' dTotal. Index 0 is never written, so the caller's array needs an upper bound of at least 8.
    ''' Every query uses the code in tb_codigo as both ends of the range and covers 1900-01-01 up to
    ''' today. Any query that returns rows sets NaoPodeAnular to True, and nothing here sets it back
    ''' to False.
    ''' </summary>
    Public Sub LerTotais(ByRef dParcelas() As Decimal, ByRef dTotal As Decimal)
        Dim objDespesas As Cl_Dados = New Cl_Dados, clAutos As New Cl_Autos
        Dim theDataTable As DataTable, dtParam As DataTable
        Dim TpDocFt As String, SerieFt As String, TpDocRet_D As String, SerieRet_D As String
        Dim ObraCI As String, ClasseDescritor As String, TpDocCI As String, SerieCI As String
        Dim dTemp As Decimal
        Dim DataI As String, DataF As String, MesI As String, MesF As String
        Dim GrupoSubEmp As String
        ' DataF is today as yyyy-MM-dd. MesI always comes out as "01", because 1 January has month
        ' 1 whichever day/month order CDate uses. MesF pads the current month to two digits: month
        ' 3 gives "003", and Right keeps "03".
        DataI = "1900-01-01" : DataF = Format(Now, "yyyy-MM-dd")
        MesI = Microsoft.VisualBasic.Right("00" & Month(CDate("01-01-1900")), 2) : MesF = Microsoft.VisualBasic.Right("00" & Month(Now), 2)
        'LER O TIPO DE DOCUMENTO CRIADO PARA RECIBO E FATURA
        dtParam = clAutos.LerParametros(1)
        ' Only the first row of parameter set 1 is used, so LerParametros must return at least one
        ' row for any of the queries below to run.
        TpDocFt = dtParam.Rows(0).Item("TpDocFt")
        SerieFt = dtParam.Rows(0).Item("SerieFt")
        TpDocRet_D = dtParam.Rows(0).Item("TpDocRet_D")
        SerieRet_D = dtParam.Rows(0).Item("SerieRet_D")
        ObraCI = dtParam.Rows(0).Item("ObraCI") : ClasseDescritor = dtParam.Rows(0).Item("ClasseDescritor") : TpDocCI = dtParam.Rows(0).Item("TpDocCI")
        SerieCI = dtParam.Rows(0).Item("SerieCI")
        GrupoSubEmp = dtParam.Rows(0).Item("GrupoSubEmp")
        ' Purchases through expenses are queried only when LerDadosIni produced document-type
        ' tests. With an empty filter the bucket is set to zero instead of running an unfiltered
        ' query.
        If sWhereCompras <> "" Then
            'Total Compras -> Despesas
            theDataTable = objDespesas.LerDespesasResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, sWhereCompras, DataI, DataF, ObraCI, ClasseDescritor, GrupoSubEmp)
            If theDataTable.Rows.Count > 0 Then
                ' Only the first row's Valor is taken, converted from its text form by
                ' TransformaEmDouble.
                dParcelas(1) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
                NaoPodeAnular = True
            Else
                dParcelas(1) = 0
            End If
        Else
            dParcelas(1) = 0
        End If

        'Total Compras -> Stocks
        theDataTable = objDespesas.LerStocksResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, sWhereCompras, sWhereTransp, DataI, DataF, ObraCI, ClasseDescritor, bPrecoGuias, TpDocCI, SerieCI, GrupoSubEmp)
        ' Unlike the other buckets, the stock query may return several rows, and all their Valor
        ' values are summed: rows of 10.50 and 4.25 give dParcelas(2) = 14.75. This query also
        ' receives sWhereTransp and bPrecoGuias, and it runs even when sWhereCompras is empty.
        If theDataTable.Rows.Count > 0 Then
            NaoPodeAnular = True
            dTemp = 0
            For Each theDataRow As DataRow In theDataTable.Rows
                dTemp = dTemp + TransformaEmDouble(theDataRow.Item("Valor").ToString)
            Next
            dParcelas(2) = dTemp
        Else
            dParcelas(2) = 0
        End If

        'Mao de obra
        theDataTable = objDespesas.LerMaoObraResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, DataI, DataF, ObraCI)
        If theDataTable.Rows.Count > 0 Then
            dParcelas(3) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(3) = 0
        End If
        'Despesas - Custos Diversos
        theDataTable = objDespesas.LerDespesasDivResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, DataI, DataF, ObraCI)
        If theDataTable.Rows.Count > 0 Then
            dParcelas(4) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(4) = 0
        End If
        'OUTROS CUSTOS -> NCI
        theDataTable = objDespesas.LerEquipamentosResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, DataI, DataF, ObraCI)
        If theDataTable.Rows.Count > 0 Then
            dParcelas(5) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(5) = 0
        End If

        'Outros Custos
        theDataTable = objDespesas.LerCustosResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, Year(CDate("01-01-1900")), Year(Now), MesI, MesF, ObraCI)
        ' This bucket is filtered by year and two-digit month, from 1900/"01" to the current year
        ' and month, instead of by the date strings the other queries use.
        If theDataTable.Rows.Count > 0 Then
            dParcelas(6) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(6) = 0
        End If
        'Despesas -> Avencas Subcontratos
        theDataTable = objDespesas.LerDespSubContratosResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, sWhereCompras, DataI, DataF, ObraCI, ClasseDescritor, GrupoSubEmp)
        If theDataTable.Rows.Count > 0 Then
            dParcelas(7) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(7) = 0
        End If
        'CONSUMOS ->SAUMENTOS DE SERVICO
        theDataTable = objDespesas.LerConsumosResumo(tb_codigo.Text.ToString, tb_codigo.Text.ToString, TpDocCI, SerieCI, DataI, DataF, ObraCI, ClasseDescritor)
        If theDataTable.Rows.Count > 0 Then
            dParcelas(8) = TransformaEmDouble(theDataTable.Rows(0).Item("Valor").ToString)
            NaoPodeAnular = True
        Else
            dParcelas(8) = 0
        End If
        '------------------------------------------
        dTotal = dParcelas(1) + dParcelas(2) + dParcelas(3) + dParcelas(4) + dParcelas(5) + dParcelas(6) + dParcelas(7) + dParcelas(8)

    End Sub

    ''' <summary>
    ''' Builds the two document-type filters from an ini file under the user's profile folder, named
    ''' after the current session's database. sWhereCompras gathers the entries of four keys in the
    ''' Obras section and sWhereTransp those of two keys, each entry becoming a c.Tpdoc test joined
    ''' by OR.
    ''' </summary>
    Public Sub LerDadosIni()
        Dim sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & mySession.NomeBaseDados
        Dim ficheiroIni As New Geral.ini With {.FicheiroIni = sPath}
        Dim strTemp As String : Dim sTemp() As String
        Dim sWhereTemp As String
        'Linhas documentos Obras : each test separated by " OR "
        strTemp = ficheiroIni.Ler("Obras", "GuiaEntradaFornecedor", False) : sTemp = Split(strTemp, ";")
        sWhereTemp = "" : Descodifica(sTemp, sWhereTemp)
        strTemp = ficheiroIni.Ler("Obras", "FaturaCompra", False) : sTemp = Split(strTemp, ";")
        ' A joining " OR " is added only when an earlier key already produced tests and this key has entries.
        If sWhereTemp > "" AndAlso Replace(strTemp, ";", "") > "" Then sWhereTemp = sWhereTemp & " OR "
        ' sWhereCompras is reassigned after every key, so it ends up holding the tests of all four
        ' keys even when the later keys are empty.
        Descodifica(sTemp, sWhereTemp) : sWhereCompras = sWhereTemp
        strTemp = ficheiroIni.Ler("Obras", "NotaCreditoFornecedor", False) : sTemp = Split(strTemp, ";")
        If sWhereTemp > "" AndAlso Replace(strTemp, ";", "") > "" Then sWhereTemp = sWhereTemp & " OR "
        Descodifica(sTemp, sWhereTemp) : sWhereCompras = sWhereTemp
        strTemp = ficheiroIni.Ler("Obras", "DevolucaoFornecedor", False) : sTemp = Split(strTemp, ";")
        If sWhereTemp > "" AndAlso Replace(strTemp, ";", "") > "" Then sWhereTemp = sWhereTemp & " OR "
        Descodifica(sTemp, sWhereTemp) : sWhereCompras = sWhereTemp

        'Linhas Transporte
        strTemp = ficheiroIni.Ler("Obras", "GuiaTransporteCliente", False) : sTemp = Split(strTemp, ";")
        ' The transport filter starts from an empty string, so none of the purchase tests carry
        ' over into it.
        sWhereTemp = "" : Descodifica(sTemp, sWhereTemp)
        strTemp = ficheiroIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False) : sTemp = Split(strTemp, ";")
        If sWhereTemp > "" AndAlso Replace(strTemp, ";", "") > "" Then sWhereTemp = sWhereTemp & " OR "
        Descodifica(sTemp, sWhereTemp) : sWhereTransp = sWhereTemp
    End Sub
    ''' <summary>
    ''' Appends one test c.Tpdoc= 'X' to sWhere for each non-empty entry, where X is the text before
    ''' the entry's first comma. For "A,1;;B,2" the split gives three items, the empty one is
    ''' skipped, and sWhere gains "c.Tpdoc= 'A'  OR c.Tpdoc= 'B' ". Each non-empty entry must
    ''' contain a comma, because z is the comma's position and Mid takes z - 1 characters.
    ''' </summary>
    Public Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Short, Ub As Short, z As Short, bPrimeiro As Boolean = True
        Ub = UBound(sTemp)
        For i = 0 To Ub
            If sTemp(i) > "" Then
                ' bPrimeiro starts True on every call, so it only separates the tests added in
                ' this call. The OR that joins them to text already in sWhere is added by the
                ' caller.
                If Not bPrimeiro Then sWhere = sWhere & " OR "
                bPrimeiro = False
                z = InStr(sTemp(i), ",") : sWhere = sWhere & "c.Tpdoc= '" & Mid(sTemp(i), 1, z - 1) & "' "
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens the row that was double-clicked in the general autos grid. A Tipo of exactly "Orc"
    ''' opens FrmOrcamento for the current obra, and any other Tipo opens FrmAutos; both are shown
    ''' modally.
    ''' </summary>
    Private Sub Grid_AutosObra_TableControlCurrentCellControlDoubleClick(ByVal sender As System.Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlControlEventArgs) Handles Grid_AutosObra.TableControlCurrentCellControlDoubleClick
        Dim currentRecord As Syncfusion.Grouping.Record = CType(e.TableControl.Table, Syncfusion.Grouping.Table).CurrentRecord
        Dim sTipo As String = "" : Dim objForm As FrmAutos : Dim objFormOrc As FrmOrcamento
        Dim sObra As String = tb_codigo.Text
        Dim lIdAuto As Long : Dim tOp As String

        If Not currentRecord Is Nothing Then
            'We only want to open when a cell has been double clicked.
            sTipo = currentRecord.GetValue("Tipo").ToString
            Select Case sTipo
                Case "Orc"
                    objFormOrc = New FrmOrcamento
                    objFormOrc.inCodObra = sObra : objFormOrc.bRefresca = False
                    objFormOrc.ShowDialog()
                    objFormOrc = Nothing
                    ' After the budget form closes, LerAutosGerais reloads the grid
                    ' unconditionally. Moving to tab 0 and back to tab 4 raises
                    ' Painel_SelectedIndexChanged for each real index change, and both of those
                    ' calls leave Bt_NovoAuto_TM disabled.
                    Painel.SelectedIndex = 0 : LerAutosGerais()
                    Painel.SelectedIndex = 4
                Case Else
                    ' An empty NoAuto opens FrmAutos with InOp "0" and auto number 0. Otherwise
                    ' InOp is "1" and the auto number is NoAuto converted by TransformaEmLong. tOp
                    ' is a String, so both numbers are stored as text.
                    If currentRecord.GetValue("NoAuto").ToString = "" Then
                        tOp = 0 : lIdAuto = 0
                    Else
                        tOp = 1 : lIdAuto = TransformaEmLong(currentRecord.GetValue("NoAuto").ToString)
                    End If
                    objForm = New FrmAutos
                    objForm.inCodObra = sObra : objForm.bRefresca = False
                    objForm.InOp = tOp : objForm.inNoAuto = lIdAuto : objForm.ShowDialog()
                    ' The grid is reloaded only when FrmAutos sets its bRefresca flag, which is
                    ' cleared before the dialog opens.
                    If objForm.bRefresca = True Then LerAutosGerais()
                    objForm = Nothing
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reacts to tab changes only while an obra code is present. Tab 2 is rebuilt on every visit
    ''' with a fresh FrmTrabalhosAMais embedded as a borderless child that fills the page. Tab 5
    ''' enables the new-auto button for TM and reloads its grid, and any other tab disables that
    ''' button.
    ''' </summary>
    Private Sub Painel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Painel.SelectedIndexChanged
        Dim objFormTrab As FrmTrabalhosAMais : Dim sObra As String : Dim sDescTrab As String : Dim sOp As Short : Dim bRet As Boolean
        If tb_codigo.Text > "" Then
            If Painel.SelectedIndex = 2 Then
                If Painel.TabPages(2).Controls.Count > 0 Then
                    ' The controls are copied to an array before Clear so they can still be
                    ' disposed after they leave the page. This releases the previously embedded
                    ' form instead of leaving it alive.
                    Dim cAntigos(Painel.TabPages(2).Controls.Count - 1) As Control
                    Painel.TabPages(2).Controls.CopyTo(cAntigos, 0)
                    Painel.TabPages(2).Controls.Clear() : Painel.PersistTabState = True
                    For Each cAntigo As Control In cAntigos
                        cAntigo.Dispose()
                    Next
                End If
                sObra = tb_codigo.Text.ToString : sDescTrab = Tb_Desc.Text.ToString : sOp = 0 : bRet = False
                Bt_NovoAuto_TM.Enabled = False
                objFormTrab = New FrmTrabalhosAMais
                objFormTrab.inCodObra = sObra : objFormTrab.inDescr = sDescTrab : objFormTrab.inTipo = sOp : objFormTrab.bSai = bRet
                objFormTrab.inCodObra = sObra : objFormTrab.inDescr = sDescTrab : objFormTrab.inTipo = sOp
                ' TopLevel must be False before a Form can be added to another control's Controls
                ' collection. Dock Fill and no border make the form look like part of the tab.
                objFormTrab.TopLevel = False : objFormTrab.TopMost = True : objFormTrab.Dock = DockStyle.Fill : objFormTrab.FormBorderStyle = FormBorderStyle.None
                Painel.TabPages(2).Controls.Add(objFormTrab) : objFormTrab.Show()
            ElseIf Painel.SelectedIndex = 5 Then
                Bt_NovoAuto_TM.Enabled = True : LerAutosTM()
            Else
                Bt_NovoAuto_TM.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Same flow as the general autos grid, but for the TM grid. The Select tests only the first
    ''' three characters of Tipo, so any Tipo starting with "Orc" opens the budget form. Both forms
    ''' receive bObraTM = True and the row's IdSel.
    ''' </summary>
    Private Sub Grid_AutosTM_TableControlCurrentCellControlDoubleClick(ByVal sender As System.Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlControlEventArgs) Handles Grid_AutosTM.TableControlCurrentCellControlDoubleClick
        Dim currentRecord As Syncfusion.Grouping.Record = CType(e.TableControl.Table, Syncfusion.Grouping.Table).CurrentRecord
        Dim sTipo As String = "" : Dim objForm As FrmAutos : Dim objFormOrc As FrmOrcamento
        Dim lIdAuto As Long : Dim tOp As String : Dim idsel As Short
        Dim sObra As String = tb_codigo.Text
        If Not currentRecord Is Nothing Then
            'We only want to open when a cell has been double clicked.
            sTipo = currentRecord.GetValue("Tipo").ToString : idsel = currentRecord.GetValue("IdSel").ToString
            Select Case Mid(sTipo, 1, 3)
                Case "Orc"
                    objFormOrc = New FrmOrcamento
                    objFormOrc.inCodObra = sObra : objFormOrc.bRefresca = False : objFormOrc.bObraTM = True : objFormOrc.iIdSel = idsel
                    objFormOrc.ShowDialog()
                    objFormOrc = Nothing
                    ' Leaving tab 5 and returning to it fires Painel_SelectedIndexChanged, which
                    ' re-enables Bt_NovoAuto_TM at tab 5 and calls LerAutosTM again. The TM grid
                    ' is therefore loaded twice here.
                    Painel.SelectedIndex = 0 : LerAutosTM() : Painel.SelectedIndex = 5
                Case Else
                    If currentRecord.GetValue("NoAuto").ToString = "" Then
                        tOp = 0 : lIdAuto = 0
                    Else
                        tOp = 1 : lIdAuto = TransformaEmLong(currentRecord.GetValue("NoAuto").ToString)
                    End If
                    objForm = New FrmAutos
                    objForm.inCodObra = sObra : objForm.bRefresca = False
                    objForm.InOp = tOp : objForm.inNoAuto = lIdAuto : objForm.bObraTM = True : objForm.iIdsel = idsel : objForm.ShowDialog()
                    If objForm.bRefresca = True Then LerAutosTM()
                    objForm = Nothing
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Creates a new auto with InOp 1 and bNovoAuto set. The general autos are reloaded after the
    ''' dialog closes, whether or not anything was saved.
    ''' </summary>
    Private Sub Bt_NovoAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_NovoAuto.Click
        Dim objForm As FrmAutos
        objForm = New FrmAutos
        objForm.inCodObra = tb_codigo.Text : objForm.bRefresca = False : objForm.InOp = 1 : objForm.bNovoAuto = True
        objForm.ShowDialog() : LerAutosGerais()
        objForm = Nothing
    End Sub
    ''' <summary>
    ''' Creates a new TM auto with InOp 2, but only while the selected tab's caption equals
    ''' TabPageAdv6's and a row is current in the TM grid. That row's IdSel is passed to the new
    ''' auto, and the grid is reloaded only if FrmAutos sets bRefresca.
    ''' </summary>
    Private Sub Bt_NovoAuto_TM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_NovoAuto_TM.Click
        Dim objForm As FrmAutos : Dim idSel As Short
        If Painel.SelectedTab.Text = TabPageAdv6.Text Then
            Dim currentRecord As Syncfusion.Grouping.Record = CType(Grid_AutosTM.TableControl.Table, Syncfusion.Grouping.Table).CurrentRecord
            If currentRecord IsNot Nothing Then
                idSel = currentRecord.GetValue("IdSel").ToString
                objForm = New FrmAutos
                objForm.inCodObra = tb_codigo.Text : objForm.bRefresca = False : objForm.InOp = 2 : objForm.bNovoAuto = True
                objForm.iIdsel = idSel : objForm.bObraTM = True
                objForm.ShowDialog()
                If objForm.bRefresca = True Then LerAutosTM()
            End If
        End If
    End Sub

#Region "ADIANTAMENTOS"
    ''' <summary>
    ''' Loads the current obra's advances from oObra and lets ActGrelha set up Grid_Ad. It then
    ''' binds and formats the columns before making the grid visible.
    ''' </summary>
    Public Sub LerAdiantamentos()
        Dim dtTemp As New DataTable
        Dim dt As DataTable
        dt = oObra.LerAdiantamentos(tb_codigo.Text)
        ActGrelha(Grid_Ad, True, True, True, False) : ActGrelhaCampos_Ad(Grid_Ad, dt) : Grid_Ad.Visible = True

    End Sub
    ''' <summary>
    ''' Binds dt to the grid and lays out its columns. dt must contain Data, Descr, ValorAd,
    ''' ValorReg, Inc and Id_Ad, since each column is looked up by name.
    ''' </summary>
    Public Sub ActGrelhaCampos_Ad(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        With Grid
            .DataSource = dt
            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False
            .TableDescriptor.Columns("Data").Width = 100 : .TableDescriptor.Columns("Data").HeaderText = "Data"
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy" : .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left : .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Descr").Width = 290 : .TableDescriptor.Columns("Descr").HeaderText = "Descrição"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left : .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.MaxLength = 50
            .TableDescriptor.Columns("ValorAd").Width = 100 : .TableDescriptor.Columns("ValorAd").HeaderText = "Valor Adiant."
            .TableDescriptor.Columns("ValorAd").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right : .TableDescriptor.Columns("ValorAd").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle : .TableDescriptor.Columns("ValorAd").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("ValorReg").Width = 100 : .TableDescriptor.Columns("ValorReg").HeaderText = "Valor Reg."
            .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right : .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle : .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("Inc").Width = 40 : .TableDescriptor.Columns("Inc").HeaderText = "Inc"
            ' The Inc checkbox stores "1" when checked and "0" when cleared.
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.CellType = "CheckBox" : .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.CheckBoxOptions = New GridCheckBoxCellInfo("1", "0", "", True)
            .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center : .TableDescriptor.Columns("Inc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Id_Ad").Width = 100 : .TableDescriptor.Columns("Id_Ad").HeaderText = "Id_Ad"
            .TableDescriptor.Columns("Id_Ad").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left : .TableDescriptor.Columns("Id_Ad").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Id_Ad stays bound but hidden, so each record still carries the key that
            ' Grid_Ad_RecordDeleting reads.
            .TableDescriptor.VisibleColumns.Remove("Id_Ad")
        End With
    End Sub

    ''' <summary>
    ''' Validates edits to the two amount columns before the cell value is accepted.
    ''' </summary>
    Private Sub Grid_Ad_TableControlCurrentCellValidating(ByVal sender As System.Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlCancelEventArgs) Handles Grid_Ad.TableControlCurrentCellValidating
        Dim currentRecord As Syncfusion.Grouping.Record
        Dim currentCell As Syncfusion.Windows.Forms.Grid.GridCurrentCell
        Dim tableCellStyleInfo As Syncfusion.Windows.Forms.Grid.Grouping.GridTableCellStyleInfo
        Dim sValor As String = String.Empty

        currentCell = Grid_Ad.TableControl.CurrentCell
        tableCellStyleInfo = e.TableControl.GetTableViewStyleInfo(currentCell.RowIndex, currentCell.ColIndex)
        currentRecord = CType(Grid_Ad.Table, Syncfusion.Grouping.Table).CurrentRecord
        If IsNothing(currentRecord) = False Then
            If IsNothing(tableCellStyleInfo.TableCellIdentity.Column) = False Then
                Select Case tableCellStyleInfo.TableCellIdentity.Column.Name

                    Case "ValorAd", "ValorReg"
                        ' An empty amount becomes 0, and then the other separator is swapped for
                        ' DecimalSeparator. With "," as the separator, "12.5" becomes "12,5"
                        ' before the IsNumeric test.
                        If Trim(currentCell.Renderer.ControlText) = "" Then currentCell.Renderer.ControlText = 0
                        If DecimalSeparator = ","c Then
                            sValor = Replace(currentCell.Renderer.ControlText, ".", ","c)
                            currentCell.Renderer.ControlText = sValor
                        ElseIf DecimalSeparator = "."c Then
                            sValor = Replace(currentCell.Renderer.ControlText, ",", "."c)
                            currentCell.Renderer.ControlText = sValor
                        End If
                        If IsNumeric(currentCell.Renderer.ControlText) Then
                        Else
                            ' Cancelling keeps the cell in edit mode. IgnoraKeydows makes the next
                            ' KeyDown skip its Enter navigation once, so focus stays on the
                            ' rejected cell.
                            IgnoraKeydows = True : e.Inner.Cancel = True
                            MsgBox("Valor inválido!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Controlo de Obras")
                            currentCell.Renderer.ControlText = ""
                        End If
                End Select
            End If
        End If

    End Sub
    ''' <summary>
    ''' Makes Enter move to the next editable cell, wrapping to column 1 of the next row, and starts
    ''' editing there. A key that arrives while IgnoraKeydows is set only clears the flag.
    ''' </summary>
    Private Sub Grid_Ad_TableControlCurrentCellKeyDown(ByVal sender As System.Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlKeyEventArgs) Handles Grid_Ad.TableControlCurrentCellKeyDown
        Dim currentCell As Syncfusion.Windows.Forms.Grid.GridCurrentCell = Me.Grid_Ad.TableControl.CurrentCell
        If IgnoraKeydows = True Then
            IgnoraKeydows = False
        Else
            If e.Inner.KeyCode = Keys.Enter Then
                ' With the five visible columns set up in ActGrelhaCampos_Ad, Enter at column 5
                ' gives 6 > 5 and wraps to the next row, while Enter at column 3 moves to column
                ' 4.
                If (currentCell.ColIndex + 1) > Me.Grid_Ad.TableDescriptor.VisibleColumns.Count Then
                    currentCell.MoveTo(currentCell.RowIndex + 1, 1)
                Else
                    currentCell.MoveTo(currentCell.RowIndex, currentCell.ColIndex + 1)
                End If

                ' Keeps stepping forward until the cell is not read-only, so BeginEdit is reached
                ' only on an editable cell.
                While Me.Grid_Ad.TableControl.GetViewStyleInfo(currentCell.RowIndex, currentCell.ColIndex).ReadOnly = True
                    If (currentCell.ColIndex + 1) < Me.Grid_Ad.TableDescriptor.VisibleColumns.Count Then
                        currentCell.MoveTo(currentCell.RowIndex, currentCell.ColIndex + 1)
                    Else
                        currentCell.MoveTo(currentCell.RowIndex + 1, 1)
                    End If
                End While
                currentCell.BeginEdit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles row deletion in the advances grid, using the table's current record. Rows with Id_Ad
    ''' 0 have no stored id, so they are removed without being recorded.
    ''' </summary>
    Private Sub Grid_Ad_RecordDeleting(ByVal sender As System.Object, ByVal e As Syncfusion.Grouping.RecordEventArgs) Handles Grid_Ad.RecordDeleting
        Dim currentRecord As Syncfusion.Grouping.Record : Dim Inc As Short
        currentRecord = CType(Grid_Ad.Table, Syncfusion.Grouping.Table).CurrentRecord
        If TransformaEmLong(currentRecord.GetValue("Id_Ad")) <> 0 Then
            'APAGA LINHAS
            If TransformaEmLong(currentRecord.GetValue("ValorReg")) = 0 Then
                Inc = RegistosAApagar.Length
                ReDim Preserve RegistosAApagar(Inc)
                RegistosAApagar(Inc) = (TransformaEmLong(currentRecord.GetValue("Id_Ad")))
            Else
                MsgBox("Impossível anular!" & vbCrLf & "Já existem Regularizações efetuadas.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Controlo de Obras")
                ' Cancelling keeps the record in the grid.
                e.Cancel = True
            End If
        End If

    End Sub

#End Region
End Class
