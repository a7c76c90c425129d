Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every section for the job typed in Tb_Obra between the two pickers. The detail grids
    ''' are filled first, then the summary boxes, and then the totals. The totals must stay last
    ''' because they are computed from the text already written into those boxes.
    ''' </summary>
    Sub CarregaDados()
        ' Dt is reused for every query in turn, and each section reads it before the next query
        ' replaces it. Dt_Temp is a new table on each call, so rows from an earlier load are not
        ' carried into the labour grid. rTotValor holds each summary figure only until that figure
        ' is written to its box.
        Dim oBasedados As New Cl_Dados, oAutos As New Cl_Autos, Dt As DataTable
        Dim sTpDocFt As String, sSerieFt As String
        Dim sTpDocRetD As String, sSerieRetD As String, sTpDocRetC As String
        ' sMesIni and sMesFim hold months only. Together with the years read from the pickers,
        ' they bound the indirect-cost queries, which receive no day.
        Dim sDtIni As String, sDtFim As String, sMesIni As String, sMesFim As String
        Dim Dt_Temp As New DataTable, rTotValor As Decimal
        Dim sObraCI As String
        ' sWhereCompras, sWhereTransp, bPrecoGuias, sTpDocCI, sSerieCI and oObra are not declared
        ' in this method, so they must already hold the wanted values before it runs. An empty
        ' sWhereCompras or sWhereTransp switches off the sections below that test it.
        Dim sClasseDescritor As String, sGrupoSubEmp As String

        ' Dates go to the queries as yyyy-MM-dd text.
        sDtIni = Format(Dtp_Inicial.Value, "yyyy-MM-dd")
        ' Both bounds come from Value, so the time of day in the pickers is dropped and the
        ' queries are given whole days.
        sDtFim = Format(Dtp_Final.Value, "yyyy-MM-dd")
        ' Month padded to two digits: 3 becomes "03" and 12 stays "12".
        sMesIni = Strings.Right("00" & Month(CDate(Dtp_Inicial.Text)), 2)
        ' The month is read from the picker's Text through CDate, which parses with the current
        ' culture, whereas the two bounds above read Value. The displayed text therefore has to be
        ' a date that culture can read.
        sMesFim = Strings.Right("00" & Month(CDate(Dtp_Final.Text)), 2)

        '-----------------------------------------------------
        '-- Lê Parametros---------------------------------
        '-----------------------------------------------------
        Dt = oAutos.LerParametros(1)
        ' With no parameter row the load stops before any grid or box is touched, so the previous
        ' figures stay on screen.
        If Dt.Rows.Count > 0 Then
            ' A DBNull in any of these parameter columns fails the conversion to String here.
            sTpDocFt = Dt.Rows(0)("TpDocFt")
            ' TpDocFt and SerieFt go only to the sales detail and sales summary queries.
            sSerieFt = Dt.Rows(0)("SerieFt")
            ' TpDocRet_D goes to the sales queries and to both retention queries. SerieRet_D is
            ' used by the retention queries only.
            sTpDocRetD = Dt.Rows(0)("TpDocRet_D")
            sSerieRetD = Dt.Rows(0)("SerieRet_D")
            ' ObraCI is passed to every detail and summary query in this method, but not to the
            ' advances query.
            sObraCI = Dt.Rows(0)("ObraCI")
            ' TpDocRet_C is passed only to the sales queries, beside TpDocRet_D.
            sTpDocRetC = Dt.Rows(0)("TpDocRet_C")
            ' ClasseDescritor goes to the expense, stock, subcontract and consumption queries.
            ' GrupoSubEmp goes to the expense, stock and subcontract ones only.
            sClasseDescritor = Dt.Rows(0)("ClasseDescritor")
            sGrupoSubEmp = Dt.Rows(0)("GrupoSubEmp")
        Else
            MsgBox("Parâmetros de Configuração errados!", MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End If

        '---------------------------------------------------
        '-------------VENDAS--------------------------
        '---------------------------------------------------

        Dt = oBasedados.LerVendasDetalhe(Tb_Obra.Text.ToString, sTpDocFt, sSerieFt, sDtIni, sDtFim, sObraCI, sTpDocRetD, sTpDocRetC)
        ' A grid with no rows is hidden rather than left showing the figures of an earlier load.
        If Dt.Rows.Count > 0 Then
            ' The grid is styled and set read-only before its fields are bound.
            Call ActGrelha(Grid_Vendas, False, False, False)
            ' ActGrelhaCampos_Vendas binds Dt to the grid and then sets its columns by name. The
            ' sales query's result is therefore expected to carry Data, Doc, Cliente, Descritivo
            ' and Valor.
            Call ActGrelhaCampos_Vendas(Grid_Vendas, Dt)
            Grid_Vendas.Visible = True
        Else
            Grid_Vendas.Visible = False
        End If


        '---------------------------------------------------
        '-------------Despesas Gerais--------------------------
        '---------------------------------------------------
        If sWhereCompras <> "" Then
            ' LerDespesasDetalhe receives sWhereCompras as given, together with ClasseDescritor
            ' and GrupoSubEmp from the parameter row.
            Dt = oBasedados.LerDespesasDetalhe(Tb_Obra.Text.ToString, sWhereCompras, sDtIni, sDtFim, sObraCI, sClasseDescritor, sGrupoSubEmp)
            If Dt.Rows.Count > 0 Then
                Call ActGrelha(Grid_Despesas, False, False, False)
                Call ActGrelhaCampos_Despesas(Grid_Despesas, Dt)
                Grid_Despesas.Visible = True
            Else
                Grid_Despesas.Visible = False
            End If
        Else
            ' With no purchase filter the expense query is not run at all. The grid is hidden even
            ' if it still holds rows from an earlier load.
            Grid_Despesas.Visible = False
        End If

        '---------------------------------------------------
        '   ----------ARTIGOS-----------
        '---------------------------------------------------
        If sWhereCompras <> "" Or sWhereTransp <> "" Then
            ' Either filter alone is enough to run the stock query. Both filters are passed,
            ' together with bPrecoGuias, sTpDocCI and sSerieCI.
            Dt = oBasedados.LerStocksDetalhe(Tb_Obra.Text.ToString, sWhereCompras, sWhereTransp, sDtIni, sDtFim, sObraCI, sClasseDescritor, bPrecoGuias, sTpDocCI, sSerieCI, sGrupoSubEmp)
            If Dt.Rows.Count > 0 Then
                Call ActGrelha(Grid_Artigos, False, False, False)
                Call ActGrelhaCampos_Artigos(Grid_Artigos, Dt)
                Grid_Artigos.Visible = True
            Else
                Grid_Artigos.Visible = False
            End If
        Else
            ' With both filters empty, neither stock grid is queried and both are hidden.
            Grid_Artigos.Visible = False
        End If

        '-----------Preenche dados da Grid----------------------------
        '   ----------ARTIGOS RESUMO-----------
        '---------------------------------------------------
        If sWhereCompras <> "" Or sWhereTransp <> "" Then
            ' The summary query takes exactly the same arguments as the detail query above, so
            ' within one load the two stock grids cover the same job, period and filters.
            Dt = oBasedados.LerStocksDetalhe_Resumo(Tb_Obra.Text.ToString, sWhereCompras, sWhereTransp, sDtIni, sDtFim, sObraCI, sClasseDescritor, bPrecoGuias, sTpDocCI, sSerieCI, sGrupoSubEmp)
            If Dt.Rows.Count > 0 Then
                Call ActGrelha(Grid_Art_Res, False, False, False)
                ' ActGrelhaCampos_ArtigosResumo rebuilds the ValorMedio column of this Dt before
                ' binding. The table handed to it must therefore contain Quant, Valor and a
                ' ValorMedio column.
                Call ActGrelhaCampos_ArtigosResumo(Grid_Art_Res, Dt)
                Grid_Art_Res.Visible = True
            Else
                Grid_Art_Res.Visible = False
            End If
        Else
            Grid_Art_Res.Visible = False
        End If

        '---------------------------------------------------
        '   ----------MÃO DE OBRA DETALHE-----------
        '---------------------------------------------------
        Dt = oBasedados.LerMaoObraDetalhePorTipo(Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        ' Each labour row is read by position: 0 is the date, 1 the worker code, 2 the name, and 3
        ' to 14 the quantity and rate pairs. The query's column order has to stay as it is.
        If Dt.Rows.Count > 0 Then
            ' Dt_Temp is the table actually bound to the labour grid. The raw rows are spread into
            ' it, one row per kind of hours.
            CriaDataTableExcelMaoObra(Dt_Temp)


            Dim I As Short
            Dim iContMenos As Integer
            Dim DRT As DataRow

            ' Each source row can give up to six grid rows, one per pair at indexes 3, 5, 7, 9, 11
            ' and 13.
            For Each Dre As DataRow In Dt.Rows
                I = -1
                ' Columns 3 to 14 of each labour row come in pairs: a quantity at the odd index
                ' and its rate at the next index. The loop visits 3, 5, 7, 9, 11 and 13, and it
                ' stops at 13 because the next step, 15, is past 14.
                For iContMenos = 3 To 14 Step 2
                    I = I + 1
                    ' A pair with zero quantity adds no row, so a worker appears once for each
                    ' kind of hours actually booked.
                    If TransformaEmDouble(Dre(iContMenos)) <> 0 Then
                        ' NewRow gives a row with Dt_Temp's columns, so CriaDataTableExcelMaoObra
                        ' must have added DataRegisto, CodFunc, Nome, Tipo, Quant, ValorUnit and
                        ' Total.
                        DRT = Dt_Temp.NewRow
                        ' The date is stored already formatted as day-month-year text.
                        ' ActGrelhaCampos_Mao gives DataRegisto no format string, so ActColuna
                        ' aligns it left and the grid shows this text.
                        DRT("DataRegisto") = Format(Dre(0), "dd-MM-yyyy")
                        DRT("CodFunc") = Dre(1)
                        DRT("Nome") = Dre(2)
                        ' The first pair is labelled as normal hours, and every later pair is
                        ' labelled as overtime.
                        If iContMenos = 3 Then
                            DRT("Tipo") = "Nor"
                        Else
                            DRT("Tipo") = "Ext" & CStr(iContMenos - 3 - I)
                        End If
                        ' Only the shown quantity is rounded, and Math.Round without a mode rounds
                        ' midpoints to the even digit. Total below uses the raw quantity, so Quant
                        ' times ValorUnit in the grid can differ from Total in the last cent.
                        DRT("Quant") = Math.Round(Dre(iContMenos), 2)
                        ' The rate is copied as read, without rounding.
                        DRT("ValorUnit") = Dre(iContMenos + 1)
                        ' The total uses the unrounded quantity times the rate, and only then
                        ' rounds. For example, 7.5 h at 12.40 gives 93.00.
                        DRT("Total") = Math.Round(Dre(iContMenos) * Dre(iContMenos + 1), 2)
                        ' Rows are appended in the order of the source rows and, within each row,
                        ' from normal hours through Ext5.
                        Dt_Temp.Rows.Add(DRT)
                    End If
                Next
            Next
            ' The grid is styled and bound only after the whole table has been built.
            Call ActGrelha(Grid_Mao, False, False, False)
            Call ActGrelhaCampos_Mao(Grid_Mao, Dt_Temp)
            Grid_Mao.Visible = True
        Else
            ' The grid is hidden only when the labour query returns no rows. When rows exist but
            ' every quantity is zero, the grid is still shown with no labour rows added.
            Grid_Mao.Visible = False
        End If

        '---------------------------------------------------
        '   ----------CUSTOS INDIRECTOS-----------
        '---------------------------------------------------
        Dt = oBasedados.LerCustosDetalhe(Tb_Obra.Text.ToString, Year(CDate(Dtp_Inicial.Text)), Year(CDate(Dtp_Final.Text)), sMesIni, sMesFim, sObraCI)
        ' The indirect-cost query just made receives the years of both pickers and the two-digit
        ' months instead of sDtIni and sDtFim. It is therefore bounded by whole months, and the
        ' day chosen in the pickers has no effect on it.
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_Custos, False, False, False)
            Call ActGrelhaCampos_Custos(Grid_Custos, Dt)
            Grid_Custos.Visible = True
        Else
            Grid_Custos.Visible = False
        End If

        '---------------------------------------------------
        '   ----------RETENÇÃO-----------
        '---------------------------------------------------
        Dt = oBasedados.LerRetencoes(Tb_Obra.Text.ToString, sTpDocRetD, sSerieRetD, sDtIni, sDtFim, sObraCI)
        ' The retention query uses TpDocRet_D and SerieRet_D. TpDocRet_C is not passed to it.
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_Reter, False, False, False)
            Call ActGrelhaCampos_Reter(Grid_Reter, Dt)
            Grid_Reter.Visible = True
        Else
            Grid_Reter.Visible = False
        End If

        '---------------------------------------------------
        '   ----------Despesas divisão-----------
        '---------------------------------------------------
        Dt = oBasedados.LerDespesasDivDetalhe(Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        ' The division-expense and equipment queries take only the job, the two date bounds and
        ' ObraCI. No purchase filter or document type from the parameters affects them.
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_DespDiv, False, False, False)
            Call ActGrelhaCampos_DespesasDiv(Grid_DespDiv, Dt)
            Grid_DespDiv.Visible = True
        Else
            Grid_DespDiv.Visible = False
        End If

        '---------------------------------------------------
        '   ----------Equipamentos-----------
        '---------------------------------------------------
        Dt = oBasedados.LerEquipDetalhe(Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_Equip, False, False, False)
            Call ActGrelhaCampos_Equip(Grid_Equip, Dt)
            Grid_Equip.Visible = True
        Else
            Grid_Equip.Visible = False
        End If

        '---------------------------------------------------
        '   ----------SubContratos-----------
        '---------------------------------------------------
        Dt = oBasedados.LerDespSubContratosDetalhe(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sWhereCompras, sDtIni, sDtFim, sObraCI, sClasseDescritor, sGrupoSubEmp)
        ' The job code from Tb_Obra is passed twice to this query, as it is to every summary query
        ' below except the advances.
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_SubContrato, False, False, False)
            Call ActGrelhaCampos_SubContrato(Grid_SubContrato, Dt)
            Grid_SubContrato.Visible = True
        Else
            Grid_SubContrato.Visible = False
        End If

        '---------------------------------------------------
        '   ----------Consumos-----------
        '---------------------------------------------------
        Dt = oBasedados.LerConsumosDetalhe(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sTpDocCI, sSerieCI, sDtIni, sDtFim, sObraCI, sClasseDescritor)
        ' The consumption detail takes sTpDocCI and sSerieCI, the same values the stock queries
        ' receive, together with ClasseDescritor.
        If Dt.Rows.Count > 0 Then
            Call ActGrelha(Grid_Consumos, False, False, False)
            Call ActGrelhaCampos_Consumos(Grid_Consumos, Dt)
            Grid_Consumos.Visible = True
        Else
            Grid_Consumos.Visible = False
        End If

        '------------------------------------------------------
        '   RESUMO
        '------------------------------------------------------
        Painel.SelectedIndex = 0

        ' Without a purchase filter the expense summary is 0.00.
        If sWhereCompras <> "" Then
            '---------------------------------------------------
            '-------------Despesas--------------------------
            '---------------------------------------------------
            Dt = oBasedados.LerDespesasResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sWhereCompras, sDtIni, sDtFim, sObraCI, sClasseDescritor, sGrupoSubEmp)
            ' Only the first row's Valor is used. The value is turned into text with ToString
            ' before TransformaEmDouble converts it.
            If Dt.Rows.Count > 0 Then
                rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
                Dim dblValor As Decimal = rTotValor
                ' n2 writes two decimals with the current culture's group separators; for example,
                ' 1234.5 becomes 1,234.50 under an English culture. The totals at the end read
                ' this text back, so it has to stay in a form TransformaEmDouble can parse.
                Tb_Despesas.Text = dblValor.ToString("n2")
            Else
                Dim dblValor As Decimal = 0.00
                Tb_Despesas.Text = dblValor.ToString("n2")
            End If
        Else
            Dim dblValor As Decimal = 0.00
            ' With no purchase filter the box is still written, so a zero replaces any figure from
            ' the previous job.
            Tb_Despesas.Text = dblValor.ToString("n2")

        End If

        ' Without a purchase filter the subcontract summary is 0.00.
        If sWhereCompras <> "" Then
            '---------------------------------------------------
            '-------------Sub-Contratos--------------------------
            '---------------------------------------------------
            Dt = oBasedados.LerDespSubContratosResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sWhereCompras, sDtIni, sDtFim, sObraCI, sClasseDescritor, sGrupoSubEmp)
            If Dt.Rows.Count > 0 Then
                rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
                Dim dblValor As Decimal = rTotValor
                Tb_SubContratos.Text = dblValor.ToString("n2")
            Else
                Dim dblValor As Decimal = 0.00
                Tb_SubContratos.Text = dblValor.ToString("n2")
            End If
        Else
            Dim dblValor As Decimal = 0.00
            Tb_SubContratos.Text = dblValor.ToString("n2")

        End If

        ' Same condition as the stock detail grids: either filter is enough.
        If sWhereCompras <> "" Or sWhereTransp <> "" Then
            '---------------------------------------------------
            '-------------Artigos--------------------------
            '---------------------------------------------------
            Dt = oBasedados.LerStocksResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sWhereCompras, sWhereTransp, sDtIni, sDtFim, sObraCI, sClasseDescritor, bPrecoGuias, sTpDocCI, sSerieCI, sGrupoSubEmp)
            If Dt.Rows.Count > 0 Then
                ' dblValor starts at zero and holds the running sum across the rows.
                Dim dblValor As Decimal = 0.00
                ' The stock summary can return several rows, and all of them are added. The other
                ' summaries use only the first row.
                For Each Dr As DataRow In Dt.Rows
                    ' Each row's Valor passes through its text form and TransformaEmDouble before
                    ' it is added.
                    dblValor = dblValor + TransformaEmDouble(Dr("Valor").ToString)
                Next
                ' The box gets the sum of all rows, which is rounded to two places only when n2
                ' formats it.
                Tb_Artigos.Text = dblValor.ToString("n2")
            Else
                Dim dblValor As Decimal = 0.00
                Tb_Artigos.Text = dblValor.ToString("n2")
            End If
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Artigos.Text = dblValor.ToString("n2")
        End If


        '---------------------------------------------------
        '   ----------MÃO DE OBRA RESUMO-----------
        '---------------------------------------------------
        Dt = oBasedados.LerMaoObraResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_Mao.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Mao.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '   ----------CUSTOS INDIRECTOS-----------
        '---------------------------------------------------
        Dt = oBasedados.LerCustosResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, Year(CDate(Dtp_Inicial.Text)), Year(CDate(Dtp_Final.Text)), sMesIni, sMesFim, sObraCI)
        ' Like its detail grid, the indirect-cost summary is bounded by years and two-digit
        ' months, not by sDtIni and sDtFim.
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_CustosI.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_CustosI.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------------Vendas--------------------------
        '---------------------------------------------------
        Dt = oBasedados.LerVendasResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sTpDocFt, sSerieFt, sDtIni, sDtFim, sObraCI, sTpDocRetD, sTpDocRetC)
        ' The sales summary receives the same document type, series, retention types and bounds as
        ' the sales detail query, with the job code given twice.
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_Vendas.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Vendas.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------Retenções--------------------------
        '---------------------------------------------------
        Dt = oBasedados.LerRetencoesResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sTpDocRetD, sSerieRetD, sDtIni, sDtFim, sObraCI)
        ' The retention summary takes the same type, series and bounds as the retention detail
        ' grid.
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_Reter.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Reter.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------Despesas Divisão--------------------------
        '---------------------------------------------------
        Dt = oBasedados.LerDespesasDivResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_DespDiv.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_DespDiv.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------Equipamentos--------------------------
        '---------------------------------------------------
        Dt = oBasedados.LerEquipamentosResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sDtIni, sDtFim, sObraCI)
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_Equip.Text = dblValor.ToString("n2")
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Equip.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------Consumos--------------------------
        '---------------------------------------------------
        If sTpDocCI <> "" And sSerieCI <> "" Then
            ' The consumption summary is queried only when both sTpDocCI and sSerieCI are
            ' non-empty. Otherwise the box shows 0.00.
            Dt = oBasedados.LerConsumosResumo(Tb_Obra.Text.ToString, Tb_Obra.Text.ToString, sTpDocCI, sSerieCI, sDtIni, sDtFim, sObraCI, sClasseDescritor)
            If Dt.Rows.Count > 0 Then
                rTotValor = TransformaEmDouble(Dt.Rows(0)("Valor").ToString)
                Dim dblValor As Decimal = rTotValor
                Tb_Consumos.Text = dblValor.ToString("n2")
            Else
                Dim dblValor As Decimal = 0.00
                Tb_Consumos.Text = dblValor.ToString("n2")
            End If
        Else
            Dim dblValor As Decimal = 0.00
            Tb_Consumos.Text = dblValor.ToString("n2")
        End If

        '---------------------------------------------------
        '-------------------Adiantamentos--------------------------
        '---------------------------------------------------
        Dt = oObra.LerTotaisAdiantamentos(Tb_Obra.Text.ToString)
        ' The advances query receives the job code only, with none of the picker dates or
        ' parameters. Its first row carries two figures, ValorAd and ValorReg.
        If Dt.Rows.Count > 0 Then
            rTotValor = TransformaEmDouble(Dt.Rows(0)("ValorAd").ToString)
            Dim dblValor As Decimal = rTotValor
            Tb_Adiant.Text = dblValor.ToString("n2")
            ' rTotValor and dblValor are reused for the second figure from the same row.
            rTotValor = TransformaEmDouble(Dt.Rows(0)("ValorReg").ToString)
            dblValor = rTotValor
            Tb_Reg.Text = dblValor.ToString("n2")
        Else
            ' Without a row, both the advance and the regularisation boxes show 0.00.
            Dim dblValor As Decimal = 0.00
            Tb_Adiant.Text = dblValor.ToString("n2")
            Tb_Reg.Text = dblValor.ToString("n2")

        End If

        '---------------------------------------------------
        '-------------------TOTAIS--------------------------
        '---------------------------------------------------
        rTotValor = TransformaEmDouble(Tb_Vendas.Text.ToString)
        ' The sales box is read back from its own text and written again with n2, so Tb_Vendas
        ' ends in the same format as the boxes summed below.
        Dim dblValor2 As Decimal = rTotValor
        Tb_Vendas.Text = dblValor2.ToString("n2")

        ' Overall cost is the sum of expenses, stock items, labour, indirect costs, equipment,
        ' division expenses, subcontracts and internal consumption. Retentions and advances are
        ' shown but are not part of the cost, and neither is the stock summary grid.
        rTotValor = TransformaEmDouble(Tb_Despesas.Text.ToString) + TransformaEmDouble(Tb_Artigos.Text.ToString) + TransformaEmDouble(Tb_Mao.Text.ToString) + TransformaEmDouble(Tb_CustosI.Text.ToString) + TransformaEmDouble(Tb_Equip.Text.ToString) + TransformaEmDouble(Tb_DespDiv.Text.ToString) + TransformaEmDouble(Tb_SubContratos.Text.ToString) + TransformaEmDouble(Tb_Consumos.Text.ToString)
        ' Each addend is read from a box, so it is the two-decimal figure already displayed, not
        ' the unrounded query value. For example, boxes showing 100.00 and 50.25 add up to 150.25.
        Dim dblValor3 As Decimal = rTotValor
        Tb_Custos.Text = dblValor3.ToString("n2")

        ' Margin in value is sales minus overall cost, both as displayed.
        rTotValor = TransformaEmDouble(Tb_Vendas.Text.ToString) - TransformaEmDouble(Tb_Custos.Text.ToString)
        ' The margin is read from Tb_Vendas and Tb_Custos after both were written, so it matches
        ' the displayed figures. A cost above sales gives a negative margin, which n2 shows with
        ' the culture's negative sign.
        Dim dblValor4 As Decimal = rTotValor
        Tb_MargV.Text = dblValor4.ToString("n2")

        ' A zero cost would divide by zero, so the percentage is shown as 0.00 instead.
        If TransformaEmDouble(Tb_Custos.Text.ToString) = 0 Then
            ' The test reads the displayed cost, so only a cost shown as 0.00 takes this branch.
            Dim dblValor5 As Decimal = 0.00
            Tb_MargP.Text = dblValor5.ToString("n2")
        Else
            ' The percentage is margin over cost, not over sales. For example, sales 12,000.00 and
            ' costs 10,000.00 give a margin of 2,000.00 and 20.00.
            rTotValor = Math.Round(TransformaEmDouble(Tb_MargV.Text.ToString()) / TransformaEmDouble(Tb_Custos.Text.ToString) * 100, 2)
            ' Math.Round rounds the percentage to two places before n2 formats it. A negative
            ' margin gives a negative percentage.
            Dim dblValor5 As Decimal = rTotValor
            Tb_MargP.Text = dblValor5.ToString("n2")
        End If

    End Sub

    ''' <summary>
    ''' Applies the common look and behaviour to a grid. The flags are given in the order add,
    ''' delete, edit, which is not the order of the assignments below.
    ''' </summary>
    Sub ActGrelha(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)
        ' Each grid gets the same visual style, auto sizing, and record and header row heights of
        ' 20.
        With Grid
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2016Colorful
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            ' Counters are turned off in the grouping engine for these grids.
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters
            ' Sorting by a column header stays possible even though the grids are read only.
            .TableOptions.AllowSortColumns = True
            ' Only one row can be selected at a time.
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            ' ApplySelectionColor paints the selected row in the selection colour.
            .TableOptions.ListBoxSelectionColorOptions = Syncfusion.Windows.Forms.Grid.Grouping.GridListBoxSelectionColorOptions.ApplySelectionColor
            ' Every call in this document passes False for all three flags, so no grid here
            ' accepts new, removed or edited records.
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            ' Group captions are hidden, so the grids show plain rows.
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' The extra works (isi_OBR_TrabAMais) are part of the adjudicated value and of the estimated
    ''' cost, as in the totals by work.
    ''' </summary>
    Sub CarregaTrabalhos()
        ' The figures read here are added to whatever the two boxes already show. This sub must
        ' run once, after Tb_Adj and Tb_CustoPrev hold their base values, because a second call
        ' would add the same figures again.
        Dim Dt As DataTable = oObra.LerValorTrabalhos(Tb_Obra.Text.ToString)
        If Dt.Rows.Count > 0 Then
            ' Only the first row is used. For example, Tb_Adj showing 10,000.00 and a Total of
            ' 1,500.00 give 11,500.00.
            Dim dblValor As Decimal = TransformaEmDouble(Tb_Adj.Text) + TransformaEmDouble(Dt.Rows(0)("Total"))
            Tb_Adj.Text = dblValor.ToString("n2")
            dblValor = TransformaEmDouble(Tb_CustoPrev.Text) + TransformaEmDouble(Dt.Rows(0)("CustoPrevisto"))
            ' With no row, both boxes are left as they were.
            Tb_CustoPrev.Text = dblValor.ToString("n2")
        End If
    End Sub

    ''' <summary>
    ''' Binds the table and shows the filter bar. The filters typed are kept while the same work is
    ''' consulted again and cleared when LimpaForm raised the grid's flag.
    ''' </summary>
    Sub ActGrelhaDados(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable, ByRef bLimpaFiltros As Boolean)
        With Grid
            ' Setting DataSource replaces the previous table. The columns that ActColuna sets
            ' afterwards are those of this table.
            .DataSource = dt
            ' Selection works on whole rows, drawn with alpha blending.
            .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row Or Syncfusion.Windows.Forms.Grid.GridSelectionFlags.AlphaBlend
            ' Filters are cleared only when the caller's flag is True. Otherwise the filters typed
            ' for the previous table stay on the rebound grid.
            If bLimpaFiltros Then .TableDescriptor.RecordFilters.Clear()
            Dim gFilter As New Syncfusion.GridHelperClasses.GridDynamicFilter
            ' The dynamic filter is wired after DataSource is set, so it works on the columns of
            ' this table.
            gFilter.WireGrid(Grid)
            .TopLevelGroupOptions.ShowFilterBar = True
            For Each descriptor As Syncfusion.Windows.Forms.Grid.Grouping.GridColumnDescriptor In .TableDescriptor.Columns
                ' Every column gets a filter with the custom filter option turned off. Every
                ' column is also made read only, which adds to the AllowEdit setting from
                ' ActGrelha.
                descriptor.AllowFilter = True
                descriptor.FilterRowOptions.AllowCustomFilter = False
                descriptor.ReadOnly = True
            Next
            ' The flag is passed ByRef, so this resets the variable the caller passed, such as
            ' bLimpaFiltros_Vendas. The next load of the same grid then keeps its filters until
            ' that flag is raised again.
            bLimpaFiltros = False
        End With
    End Sub

    ''' <summary>
    ''' Heading, width and format of one column; formatted numbers are aligned to the right.
    ''' </summary>
    Sub ActColuna(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal sCampo As String, ByVal sTitulo As String, ByVal iLargura As Integer, Optional ByVal sFormato As String = "")
        ' The column is found by the field name in sCampo. sTitulo is only the header text and
        ' iLargura the width.
        With Grid.TableDescriptor.Columns(sCampo)
            .HeaderText = sTitulo
            .Width = iLargura
            .Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Alignment follows the format. "### ### ##0.00" and "### ### ##0.0000" contain a 0
            ' and align right, while "dd-MM-yyyy" has no 0 and, like an empty format, aligns left.
            If InStr(sFormato, "0") > 0 Then
                .Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            Else
                .Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            End If
            ' For strings, > "" holds for any non-empty value, so a format is set only when one
            ' was given and a column without one keeps its default.
            If sFormato > "" Then .Appearance.AnyRecordFieldCell.Format = sFormato
        End With
    End Sub

    ''' <summary>
    ''' Each ActGrelhaCampos_ sub works in the same order. ActGrelhaDados first binds the table with
    ''' that grid's own filter flag, and then ActColuna sets each column by field name, which needs
    ''' the columns of the bound table.
    ''' </summary>
    Sub ActGrelhaCampos_Vendas(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Vendas)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Cliente", "Cliente", 90)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 480)
        ' Amounts use a two-decimal format, so ActColuna aligns them right.
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_Despesas(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Despesas)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 570)
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    ''' <summary>
    ''' Quantities and values use two decimals and the unit price four, and all three align right.
    ''' </summary>
    Sub ActGrelhaCampos_Artigos(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Artigos)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Artigo", "Artigo", 110)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 320)
        Call ActColuna(Grid, "Quant", "Quant.", 80, "### ### ##0.00")
        Call ActColuna(Grid, "PrUnit", "Pr. Unit.", 90, "### ### ##0.0000")
        Call ActColuna(Grid, "Valor", "Valor", 110, "### ### ##0.00")
    End Sub

    ''' <summary>
    ''' The query leaves ValorMedio at 0: here it becomes the article's average unit value, value
    ''' over quantity.
    ''' </summary>
    Sub ActGrelhaCampos_ArtigosResumo(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        ' Remove comes before Add because a DataTable cannot hold two columns with the same name.
        ' Remove throws if the table has no ValorMedio column.
        dt.Columns.Remove("ValorMedio")
        ' The new column is an expression column, computed for each row from its Valor and Quant,
        ' and IIF gives 0 for a zero quantity. For example, Quant 4 and Valor 10.00 give 2.5,
        ' shown as 2.5000. SetOrdinal(4) places it at position 4, counting from 0.
        dt.Columns.Add("ValorMedio", GetType(Decimal), "IIF(Quant = 0, 0, Valor / Quant)").SetOrdinal(4)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_ArtRes)
        Call ActColuna(Grid, "Grupo", "Grupo", 70)
        Call ActColuna(Grid, "Artigo", "Artigo", 120)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 400)
        Call ActColuna(Grid, "Quant", "Quant.", 90, "### ### ##0.00")
        Call ActColuna(Grid, "ValorMedio", "Vlr.Un.Médio", 100, "### ### ##0.0000")
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_Mao(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Mao)
        ' DataRegisto gets no format here because Dt_Temp already holds it as text.
        Call ActColuna(Grid, "DataRegisto", "Data", 90)
        Call ActColuna(Grid, "CodFunc", "Funcionário", 90)
        Call ActColuna(Grid, "Nome", "Nome", 400)
        Call ActColuna(Grid, "Tipo", "Tipo", 60)
        Call ActColuna(Grid, "Quant", "Quant.", 80, "### ### ##0.00")
        Call ActColuna(Grid, "ValorUnit", "Vlr. Unit.", 90, "### ### ##0.00")
        Call ActColuna(Grid, "Total", "Total", 110, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_Custos(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_CI)
        ' Ano and Mes get no format, so they are aligned left, while Per is formatted as a number
        ' and aligned right.
        Call ActColuna(Grid, "Ano", "Ano", 80)
        Call ActColuna(Grid, "Mes", "Mês", 80)
        Call ActColuna(Grid, "Per", "Período", 100, "### ### ##0.00")
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_Reter(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Reter)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 570)
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_DespesasDiv(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_DespDiv)
        Call ActColuna(Grid, "DataRegisto", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "TipoDespesa", "Tipo", 80)
        Call ActColuna(Grid, "Nome", "Nome", 200)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 280)
        Call ActColuna(Grid, "Quant", "Quant.", 80, "### ### ##0.00")
        Call ActColuna(Grid, "ValorUnit", "Vlr. Unit.", 90, "### ### ##0.00")
        Call ActColuna(Grid, "Total", "Total", 110, "### ### ##0.00")
    End Sub

    Sub ActGrelhaCampos_Equip(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Equip)
        Call ActColuna(Grid, "DataRegisto", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "CodEquip", "Equipamento", 90)
        Call ActColuna(Grid, "Nome", "Nome", 200)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 270)
        Call ActColuna(Grid, "Quant", "Quant.", 80, "### ### ##0.00")
        Call ActColuna(Grid, "ValorUnit", "Vlr. Unit.", 90, "### ### ##0.00")
        Call ActColuna(Grid, "Total", "Total", 110, "### ### ##0.00")
    End Sub

    ''' <summary>
    ''' Subcontracts use the same four columns and widths as the expense and retention grids.
    ''' </summary>
    Sub ActGrelhaCampos_SubContrato(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_SubContrato)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 570)
        Call ActColuna(Grid, "Valor", "Valor", 120, "### ### ##0.00")
    End Sub

    ''' <summary>
    ''' Consumption lines use the same columns, widths and formats as the stock detail grid.
    ''' </summary>
    Sub ActGrelhaCampos_Consumos(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        Call ActGrelhaDados(Grid, dt, bLimpaFiltros_Consumos)
        Call ActColuna(Grid, "Data", "Data", 90, "dd-MM-yyyy")
        Call ActColuna(Grid, "Doc", "Documento", 160)
        Call ActColuna(Grid, "Artigo", "Artigo", 110)
        Call ActColuna(Grid, "Descritivo", "Descritivo", 320)
        Call ActColuna(Grid, "Quant", "Quant.", 80, "### ### ##0.00")
        Call ActColuna(Grid, "PrUnit", "Pr. Unit.", 90, "### ### ##0.0000")
        Call ActColuna(Grid, "Valor", "Valor", 110, "### ### ##0.00")
    End Sub

    ''' <summary>
    ''' A document row (Doc = TpDoc/Ano/Serie/NNumdoc[/NumLinha]) opens that document in the ERP.
    ''' </summary>
    Private Sub Grid_Vendas_TableControlCurrentCellControlDoubleClick(sender As Object, e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlControlEventArgs) Handles Grid_Vendas.TableControlCurrentCellControlDoubleClick, Grid_Despesas.TableControlCurrentCellControlDoubleClick, Grid_Artigos.TableControlCurrentCellControlDoubleClick
        ' The same handler serves the sales, expense and stock detail grids. CurrentRecord is
        ' Nothing when no record is current, and then nothing opens.
        Dim record As Record = e.TableControl.Table.CurrentRecord
        If (Not (record) Is Nothing) Then
            Dim vDoc() As String = Split(record.GetValue("Doc").ToString, "/")
            ' The parts are passed in the order type, series, number, year. For example,
            ' "FA/24/A/15/2" gives type FA, series A, number 15 and year 24, and the fifth part is
            ' not used. Doc needs at least four parts, with numeric year and number, or this line
            ' fails.
            Dim oDoc As New brileVex.VelvovoDocComKey(vDoc(0), vDoc(2), CInt(vDoc(3)), CInt(vDoc(1)))
            ' The API object is created on the first double-click from the session's connection
            ' string, and it is kept in mApiXGCO for later double-clicks.
            If mApiXGCO Is Nothing Then mApiXGCO = New brileVex.BaseXGCOApi(mySession.ConnectionString.ToString)
            mApiXGCO.AbrirDocumento(oDoc)
        End If
    End Sub
End Class
