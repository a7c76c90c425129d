' Spreads the costs recorded against a virtual work (obra) across the works returned by LerObras,
' using weights that the data layer computes from each work's own costs for a chosen year and
' month. On load, the form reads the virtual work code, descriptor class and document type and
' series from parameter row 1, along with the WHERE fragments for purchase and transport
' documents. On confirmation, it gathers per-work cost values into DtValores and stores them in a
' temporary imputation table. It then asks CalculaPesosObras for weights and divides every
' virtual-work expense by them into accumulated imputation records. LimparForm resets year and
' month to today both on load and after each run.
Imports isiKernel2022S
Imports isiVariaveisGlobais2022S
Imports Geral
Imports Syncfusion.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Syncfusion.Grouping
Imports Syncfusion.GridHelperClasses

Public Class FrmImputarCustosIndiretos
    Dim myQueroSair As Boolean = False
    Dim oDados As New Cl_Dados
    ''' <summary>
    ''' SQL WHERE fragments made of c.Tpdoc/c.Serie pairs joined with OR, as Descodifica builds
    ''' them; they are filled on load and passed unchanged to the expense and stock reads.
    ''' </summary>
    Dim sWhereCompras As String
    Dim sWhereTransp As String
    ''' <summary>
    ''' Holds one Ano/Mes/Obra/Valor row per cost line from every source for the chosen month;
    ''' CriaDataTable replaces it at each confirmation.
    ''' </summary>
    Dim DtValores As DataTable = New DataTable
    ''' <summary>
    ''' Code of the virtual work whose expenses are distributed; it also filters the works list and
    ''' the consumption read.
    ''' </summary>
    Dim sObraVirtual As String
    Dim bPrecoGuias As Boolean

    Dim sClasseDescritor As String
    Dim sTpDocCI As String, sSerieCI As String


    Private Sub FrmImputarCustosIndiretos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oAutos As New Cl_Autos
        Dim dt_Parametros As DataTable

        ' centrar o programa
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Me.Icon = FrmMain.Icon

        LerDadosIni_Comum(sWhereCompras, sWhereTransp, bPrecoGuias)
        LimparForm()
        ' KeyPreview lets the form's KeyDown see keys before the focused control does, so Enter
        ' and Escape navigation works on every field.
        Me.KeyPreview = True

        dt_Parametros = oAutos.LerParametros(1)

        ' Only the first parameter row is used; with none, the message is shown and the four
        ' fields keep their default Nothing.
        If dt_Parametros.Rows.Count > 0 Then
            sObraVirtual = dt_Parametros.Rows(0).Item("ObraCI")
            sClasseDescritor = dt_Parametros.Rows(0).Item("ClasseDescritor")
            sTpDocCI = dt_Parametros.Rows(0).Item("TpDocCI").ToString
            sSerieCI = dt_Parametros.Rows(0).Item("SerieCI").ToString

        Else
            MsgBox("Parâmetros de Configuração errados!", MsgBoxStyle.Critical, "Controlo de Obras")
        End If


    End Sub


    Private Sub FrmImputarCustosIndiretos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter moves focus forward like Tab and Escape moves it back like Shift+Tab;
        ' SuppressKeyPress keeps the key itself from reaching the control.
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            System.Windows.Forms.SendKeys.Send("+{TAB}")
        End If
    End Sub

    Private Sub FrmImputarCustosIndiretos_Closing(ByVal sender As Object, _
                                                    ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        myQueroSair = True

        e.Cancel = False

    End Sub

    Private Sub Bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub Bt_Conf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Conf.Click
        Dim oObras As New cl_Obras
        ' The works list drives everything: with no rows, nothing is read or written and only a
        ' message is shown.
        Dim dt_Obras As DataTable = oObras.LerObras(4, sObraVirtual)
        Dim dt_Valores As DataTable
        Dim drw() As DataRow
        Dim d As Decimal
        Dim dMax As Decimal = 0
        Dim dTotal As Decimal = 0
        Dim iAno As Int16
        Dim iMes As Int16
        Dim sObra As String


        If dt_Obras.Rows.Count > 0 Then

            ' A fresh table per run keeps values from an earlier confirmation out of this month's
            ' weights.
            CriaDataTable()

            For Each dr As DataRow In dt_Obras.Rows
                ' When the session's module list contains "D", only consumption values are
                ' gathered for each work; otherwise five other sources are read first. The month
                ' number is SelectedIndex + 1 because LimparForm puts January at index 0.
                If InStr(mySession.Modulos, "D") = 0 Then
                    ' Custos Mãoobra
                    dt_Valores = oDados.LerCustosMaoObraAnoMes(Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, dr.Item("CodObra"))
                    For Each dr3 As DataRow In dt_Valores.Rows
                        Dim drLinha As DataRow = Me.DtValores.NewRow()
                        drLinha.Item("Ano") = dr3.Item("Ano")
                        drLinha.Item("Mes") = dr3.Item("Mes")
                        drLinha.Item("Obra") = dr3.Item("Obra")
                        drLinha.Item("Valor") = dr3.Item("Valor")
                        Me.DtValores.Rows.Add(drLinha)
                    Next
                    ' Despesas
                    dt_Valores = oDados.LerDespesasAnoMes(Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, sWhereCompras, dr.Item("CodObra"), sClasseDescritor)
                    For Each dr3 As DataRow In dt_Valores.Rows
                        Dim drLinha As DataRow = Me.DtValores.NewRow()
                        drLinha.Item("Ano") = dr3.Item("Ano")
                        drLinha.Item("Mes") = dr3.Item("Mes")
                        drLinha.Item("Obra") = dr3.Item("Obra")
                        drLinha.Item("Valor") = dr3.Item("Valor")
                        Me.DtValores.Rows.Add(drLinha)
                    Next
                    ' Stocks
                    dt_Valores = oDados.LerStocksAnoMes(Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, sWhereCompras, sWhereTransp, dr.Item("CodObra"), sClasseDescritor, bPrecoGuias)
                    For Each dr3 As DataRow In dt_Valores.Rows
                        Dim drLinha As DataRow = Me.DtValores.NewRow()
                        drLinha.Item("Ano") = dr3.Item("Ano")
                        drLinha.Item("Mes") = dr3.Item("Mes")
                        drLinha.Item("Obra") = dr3.Item("Obra")
                        drLinha.Item("Valor") = dr3.Item("Valor")
                        Me.DtValores.Rows.Add(drLinha)
                    Next
                    'custos equipamentos
                    dt_Valores = oDados.LerCustosEquipamentosAnoMes(Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, dr.Item("CodObra"))
                    For Each dr3 As DataRow In dt_Valores.Rows
                        Dim drLinha As DataRow = Me.DtValores.NewRow()
                        drLinha.Item("Ano") = dr3.Item("Ano")
                        drLinha.Item("Mes") = dr3.Item("Mes")
                        drLinha.Item("Obra") = dr3.Item("Obra")
                        drLinha.Item("Valor") = dr3.Item("Valor")
                        Me.DtValores.Rows.Add(drLinha)
                    Next
                    ' Custos Despesas Diversas
                    dt_Valores = oDados.LerCustosDespesasDivAnoMes(Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, dr.Item("CodObra"))
                    For Each dr3 As DataRow In dt_Valores.Rows
                        Dim drLinha As DataRow = Me.DtValores.NewRow()
                        drLinha.Item("Ano") = dr3.Item("Ano")
                        drLinha.Item("Mes") = dr3.Item("Mes")
                        drLinha.Item("Obra") = dr3.Item("Obra")
                        drLinha.Item("Valor") = dr3.Item("Valor")
                        Me.DtValores.Rows.Add(drLinha)
                    Next
                End If
                ' Custos Consumos
                dt_Valores = oDados.LerConsumosAnoMes(dr.Item("CodObra"), dr.Item("CodObra"), sTpDocCI, sSerieCI, Tb_Ano.Text, Cb_Meses.SelectedIndex + 1, sObraVirtual, sClasseDescritor)
                For Each dr3 As DataRow In dt_Valores.Rows
                    Dim drLinha As DataRow = Me.DtValores.NewRow()
                    drLinha.Item("Ano") = dr3.Item("Ano")
                    drLinha.Item("Mes") = dr3.Item("Mes")
                    drLinha.Item("Obra") = dr3.Item("Obra")
                    drLinha.Item("Valor") = dr3.Item("Valor")
                    Me.DtValores.Rows.Add(drLinha)
                Next

            Next


            ' The order matters: the temporary table is emptied and refilled with this run's
            ' values before CalculaPesosObras reads it, and ApagaRegistosCustos for the year and
            ' month runs before any EscreverImputar.
            If DtValores.Rows.Count > 0 Then
                ' Apagar Tabela de Imputação temporaria
                oDados.ApagaTabelaImpTemp()

                ' Escrever registos na tabela de imputação temporaria
                oDados.EscreveImptemp(DtValores)

                ' Calcular Pesos das Obras para o mês que está a ser calculado
                Dim dt2 As DataTable = oDados.CalculaPesosObras()

                ' Apagar Registos da Obra Virtual
                oDados.ApagaRegistosCustos(CShort(Tb_Ano.Text), Cb_Meses.SelectedIndex + 1)
                ' Ler Valorizações das Obras Reais
                dt_Valores = oDados.LerDespesasAnoMes_Todas(CShort(Tb_Ano.Text), Cb_Meses.SelectedIndex + 1, sWhereCompras, sObraVirtual, sClasseDescritor)

                If dt_Valores.Rows.Count > 0 Then
                    For Each dr2 As DataRow In dt_Valores.Rows
                        ' Weight rows are matched on the expense row's Ano and Mes; each Per is a
                        ' fraction, and the stored percentage is that fraction times 100, rounded
                        ' to 2 decimals.
                        drw = dt2.Select("Ano= " & dr2.Item("Ano") & " and Mes= " & dr2.Item("Mes") & "")
                        dMax = 0
                        dTotal = 0
                        sObra = ""
                        ' Example: an expense of 1000 with Per 0.33333, 0.33333 and 0.33334 gives
                        ' shares 333.33, 333.33 and 333.34 and percentages 33.33 each, so dTotal
                        ' ends at 99.99.
                        For Each Linha As DataRow In drw
                            d = Math.Round(dr2.Item("Valor") * Linha.Item("Per"), 2)
                            Dim dt3 As DataTable = oDados.LerImputacao(Linha.Item("Ano"), Linha.Item("Mes"), Linha.Item("Obra"))
                            ' An existing imputation row for the work adds this share to its
                            ' Valor, but its Per is overwritten with the current percentage rather
                            ' than summed.
                            If dt3.Rows.Count > 0 Then
                                dt3.Rows(0).Item("Valor") = dt3.Rows(0).Item("Valor") + d
                                dt3.Rows(0).Item("Per") = Math.Round(Linha.Item("Per") * 100, 2)
                                ' The strict comparison keeps the first work on ties, so in the
                                ' example above the first 33.33 work receives the remainder.
                                If Math.Round(Linha.Item("Per") * 100, 2) > dMax Then
                                    dMax = Math.Round(Linha.Item("Per") * 100, 2)
                                    iAno = Linha.Item("Ano")
                                    iMes = Linha.Item("Mes")
                                    sObra = Linha.Item("Obra")
                                End If
                                dTotal = dTotal + Math.Round(Linha.Item("Per") * 100, 2)
                            Else
                                Dim DtLinha As DataRow = dt3.NewRow
                                DtLinha.Item("Ano") = Linha.Item("Ano")
                                DtLinha.Item("Mes") = Linha.Item("Mes")
                                DtLinha.Item("Obra") = Linha.Item("Obra")
                                DtLinha.Item("Valor") = d
                                DtLinha.Item("Per") = Math.Round(Linha.Item("Per") * 100, 2)
                                If Math.Round(Linha.Item("Per") * 100, 2) > dMax Then
                                    dMax = Math.Round(Linha.Item("Per") * 100, 2)
                                    iAno = Linha.Item("Ano")
                                    iMes = Linha.Item("Mes")
                                    sObra = Linha.Item("Obra")
                                End If
                                dTotal = dTotal + Math.Round(Linha.Item("Per") * 100, 2)

                                dt3.Rows.Add(DtLinha)
                            End If
                            oDados.EscreverImputar(dt3, Linha.Item("Ano"), Linha.Item("Mes"), Linha.Item("Obra"))
                        Next
                        ' Only percentages lost to rounding are corrected: with dTotal 99.99 and
                        ' 1000, d = round(0.0001 × 1000, 2) = 0.10, added to the largest-share
                        ' work's Valor, and its Per gains 0.01. A total above 100 is left as it
                        ' is.
                        If dTotal < 100 Then
                            d = Math.Round(((100 - dTotal) / 100) * dr2.Item("Valor"), 2)
                            Dim dt3 As DataTable = oDados.LerImputacao(iAno, iMes, sObra)
                            ' The remainder goes only to a record that LerImputacao returns; if it
                            ' returns none, the remainder is not written.
                            If dt3.Rows.Count > 0 Then
                                dt3.Rows(0).Item("Valor") = dt3.Rows(0).Item("Valor") + d
                                dt3.Rows(0).Item("Per") = dt3.Rows(0).Item("Per") + (100 - dTotal)
                                oDados.EscreverImputar(dt3, iAno, iMes, sObra)
                            End If
                        End If

                    Next
                    ' This message appears only when the virtual work had expenses; if values were
                    ' collected but none existed, the form just resets.
                    MsgBox("Operação concluída!", vbInformation, "Controlo de Obras")
                End If
            Else
                MsgBox("Não existem Valores a Imputar!", vbInformation, "Controlo de Obras")
            End If
        Else
            MsgBox("Não existem Obras!", vbInformation, "Controlo de Obras")
        End If

        ' Resetting restores the current month and year, so a second run has to pick the period
        ' again.
        LimparForm()

        Tb_Ano.Select()

    End Sub

    Public Sub LerDadosIni()
        ' The INI file is chosen per database: a file under the user's profile whose name ends in
        ' the session's database name.
        Dim sPasta As String = Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & mySession.NomeBaseDados
        Dim oIni As New Geral.ini
        Dim sleitura As String
        Dim sSeparador() As String
        Dim sTemp As String

        oIni.FicheiroIni = sPasta

        sleitura = oIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        sSeparador = Split(sleitura, ";")
        sTemp = ""
        Descodifica(sSeparador, sTemp)

        sleitura = oIni.Ler("Obras", "FaturaCompra", False)
        sSeparador = Split(sleitura, ";")

        ' The " OR " joiner is added before the second list is decoded; if that list is empty, the
        ' trim at the end of Descodifica removes it again.
        If sTemp > "" Then
            sTemp = sTemp & " OR "
        End If

        Descodifica(sSeparador, sTemp)

        ' sWhereCompras combines supplier entry guides and purchase invoices, and sWhereTransp
        ' combines customer transport guides and their returns.
        sWhereCompras = sTemp
        '-------------------------------------------------------------------
        sleitura = oIni.Ler("Obras", "GuiaTransporteCliente", False)
        sSeparador = Split(sleitura, ";")
        sTemp = ""
        Descodifica(sSeparador, sTemp)


        sleitura = oIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        sSeparador = Split(sleitura, ";")
        If sTemp > "" Then
            sTemp = sTemp & " OR "
        End If

        Descodifica(sSeparador, sTemp)

        sWhereTransp = sTemp

    End Sub


    ''' <summary>
    ''' Appends each "TpDoc,Serie" entry to sWhere as a condition. For example, {"GR,1","FC,2"}
    ''' gives "c.Tpdoc= 'GR'  and c.Serie=1 OR c.Tpdoc= 'FC'  and c.Serie=2". Empty entries are
    ''' skipped, and sWhere is passed ByRef, so text already in it is kept.
    ''' </summary>
    Public Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Int16
        Dim iMax As Int16

        Dim pos1 As Int16

        iMax = UBound(sTemp)

        For i = 0 To UBound(sTemp)
            If sTemp(i) > "" Then
                pos1 = InStr(sTemp(i), ",")
                sWhere = sWhere & "c.Tpdoc= '" & Mid(sTemp(i), 1, pos1 - 1) & "' "
                ' Everything after the first comma becomes the series and is inserted without
                ' quotes.
                sWhere = sWhere & " and c.Serie=" & Mid(sTemp(i), pos1 + 1, Len(sTemp(i)) - pos1)
                ' The OR is decided by position; a trailing OR left by empty entries is removed below.
                If Not i = iMax Then
                    sWhere = sWhere & " OR "
                End If

            End If
        Next
        ' Removes a dangling joiner, whether it comes from empty entries in the list or from the
        ' caller's pre-added " OR " when this list is empty.
        If sWhere.EndsWith(" OR ") Then sWhere = sWhere.Substring(0, sWhere.Length - 4)
    End Sub

    Private Sub Tb_Ano_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Tb_Ano.KeyPress
        ' Letters, punctuation and symbols are rejected, while digits and control keys such as
        ' Backspace get through to the year box.
        If (Char.IsPunctuation(e.KeyChar) Or Char.IsLetter(e.KeyChar) Or Char.IsSymbol(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub


    Public Sub LimparForm()
        With Cb_Meses
            .Items.Clear()
            .Items.Add("Janeiro")
            .Items.Add("Fevereiro")
            .Items.Add("Março")
            .Items.Add("Abril")
            .Items.Add("Maio")
            .Items.Add("Junho")
            .Items.Add("Julho")
            .Items.Add("Agosto")
            .Items.Add("Setembro")
            .Items.Add("Outubro")
            .Items.Add("Novembro")
            .Items.Add("Dezembro")
            ' The index is the current month minus one, which matches the SelectedIndex + 1 that
            ' the reads use.
            .SelectedIndex = Month(Now) - 1
        End With
        Tb_Ano.Text = Year(Now)

    End Sub
    Public Sub CriaDataTable()
        Dim myCol As DataColumn

        ' Replacing the table discards both the rows and the column set of any previous run before
        ' the four columns are added.
        DtValores = New DataTable
        myCol = New DataColumn("Ano", GetType(System.Int16))
        Me.DtValores.Columns.Add(myCol)
        myCol = New DataColumn("Mes", GetType(System.Int16))
        Me.DtValores.Columns.Add(myCol)
        myCol = New DataColumn("Obra", GetType(System.String))
        Me.DtValores.Columns.Add(myCol)
        myCol = New DataColumn("Valor", GetType(System.Double))
        Me.DtValores.Columns.Add(myCol)
    End Sub
End Class
