Imports Xunit
Imports sellaTo

' The data jobs, through the program's own classes on a database of their own.
Public Class DadosTests
    Implements IClassFixture(Of BaseDadosTeste)
    Private ReadOnly fx As BaseDadosTeste

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    Private Function Le(sql As String, Optional sBase As String = Nothing, Optional sEsquema As String = Nothing) As DataTable
        Return New Geral.AcessoDados With {.ConectionString = BaseDadosTeste.Ligacao(If(sBase, fx.Nome))}.DataTable_Get(sql, New Dictionary(Of String, Object) From {{"@Esquema", sEsquema}})
    End Function
    Private Function Esquema(sBase As String) As String()
        Return Le("SELECT table_name, column_name, column_type, column_key, extra FROM information_schema.columns WHERE table_schema=@Esquema ORDER BY 1, 2", sEsquema:=sBase).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray).ToLower()).ToArray()
    End Function

    <Fact>
    Public Sub NovaBaseGanhaTodasAsTabelasEAVersao21()
        Dim tabelas = Le("SELECT table_name FROM information_schema.tables WHERE table_schema=@Esquema", sEsquema:=fx.Nome).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString().ToLower()).ToList()
        For Each t In ("autos autos_lin funcionarios funcionarios_mo obras orcamentos parametros tiposobra trabamais arquivoficheiros tiposarquivo " &
                       "imptemp custosindiretos tiposequipamentos tiposdespesas equipamentos equipamentos_imp despesas_imp imprimirobra adiantamentos autos_reg " &
                       "categorias menuopcoes propostas_cab propostas_lin").Split(" "c)
            Assert.Contains("isi_obr_" & t, tabelas)
        Next
        Assert.Contains("velvovo_arquivodigital", tabelas)
        Assert.Equal(21, Le("SELECT VersaoCatalogo FROM velvovo_sistema WHERE Numero=21").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub VersaoAntigaSobeAoMesmoEsquema()
        Dim b = fx.NovaBase()
        fx.Usa(b)
        Call New cl_DataBaseUpdate().dbUpdate(21)
        ' Back to version 2: without what Compatibiliza03..21 add.
        BaseDadosTeste.Executa(b, "DROP TABLE isi_OBR_TrabAMais, isi_OBR_ArquivoFicheiros, isi_OBR_TiposArquivo, velvovo_ArquivoDigital, isi_OBR_ImpTemp, " &
            "isi_OBR_CustosIndiretos, isi_OBR_TiposEquipamentos, isi_OBR_TiposDespesas, isi_OBR_Equipamentos, isi_OBR_Equipamentos_Imp, isi_OBR_Despesas_Imp, " &
            "isi_OBR_ImprimirObra, isi_OBR_Adiantamentos, isi_OBR_Autos_Reg, isi_OBR_Categorias, isi_OBR_MenuOpcoes, isi_OBR_Propostas_Cab, isi_OBR_Propostas_Lin;" & vbLf &
            "ALTER TABLE isi_OBR_Obras DROP Contrato, DROP VossaObra, DROP CustoPrevisto, DROP Retencao, DROP ValorFat, DROP DataAdj, DROP DataRet, DROP DataPlan, " &
            "DROP DataEnc, DROP DataLac, DROP DataConcProd, DROP DataEmb, DROP DataCarga, DROP DataIns, DROP DataConc, DROP Proposta, DROP Versao;" & vbLf &
            "ALTER TABLE isi_OBR_Parametros DROP DescFat, DROP ObraCI, DROP TpDocRet_D, DROP TpDocRet_C, DROP SerieRet_D, DROP SerieRet_C, DROP DescRet, " &
            "DROP ClasseDescritor, DROP TpDocCI, DROP SerieCI, DROP GrupoSubEmp;" & vbLf &
            "ALTER TABLE isi_OBR_Funcionarios DROP Quadro, DROP Inativo, DROP Categoria;" & vbLf &
            "ALTER TABLE isi_OBR_TiposObra DROP PRIMARY KEY;" & vbLf &
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra) VALUES ('OB1', 'Antiga');" & vbLf &
            "UPDATE velvovo_sistema SET VersaoCatalogo = 2")

        Call New cl_DataBaseUpdate().dbUpdate(21)

        Assert.Equal(Esquema(fx.Nome), Esquema(b))
        Assert.Equal(21, Le("SELECT VersaoCatalogo FROM velvovo_sistema", b).Rows(0)(0))
        Dim obra = New cl_Obras().Ler("OB1").Rows(0)
        Assert.Equal("", obra("Contrato"))
        Assert.Equal(0D, CDec(obra("CustoPrevisto")))
        Assert.Equal("Antiga", New cl_Obras().Ler_U_Obra("OB1").Rows(0)("DescrObra"))
    End Sub

    <Fact>
    Public Sub ObraEscritaELida()
        Dim o As New cl_Obras
        Dim dt = o.Ler("OB1")
        Dim r = dt.NewRow()
        r("CodObra") = "OB1" : r("DescrObra") = "Moradia T3" : r("Estado") = 1 : r("DataInicio") = #2/1/2024# : r("ValorOrc") = 1234.5D
        dt.Rows.Add(r)
        Assert.True(o.Escrever(dt, "OB1"))

        dt = o.Ler("OB1")
        dt.Rows(0)("DescrObra") = "Moradia T4"
        Assert.True(o.Escrever(dt, "OB1"))

        Dim lida = o.Ler("OB1").Rows(0)
        Assert.Equal("Moradia T4", lida("DescrObra"))
        Assert.Equal(1234.5D, CDec(lida("ValorOrc")))
        Assert.Equal(CShort(1), lida("Estado"))
        Assert.Equal(#2/1/2024#, lida("DataInicio"))
    End Sub

    <Fact>
    Public Sub AutoComLinhas()
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, ValorOrc, DataCriacao) VALUES ('OB2', 'Muro', 500, '2024-01-02')")
        Dim a As New Cl_Autos
        Assert.Equal(1, a.LerPrxAuto("OB2", 0).Rows(0)("NoAuto"))

        Dim cab As New DataTable
        For Each c In {"CodObra", "NoAuto", "DataAuto", "Estado", "Tipo"} : cab.Columns.Add(c) : Next
        cab.Rows.Add("OB2", 1, #3/15/2024#, 0, 0)
        Assert.True(a.EscreverCabAuto(cab, False, 0))
        Dim lin As New DataTable
        For Each c In {"CodObra", "NoAuto", "NumLinha", "QuantAuto", "TotalAuto", "Tipo"} : lin.Columns.Add(c) : Next
        lin.Rows.Add("OB2", 1, 1, "2", "100.25", 0)
        lin.Rows.Add("OB2", 1, 2, "1", "50.25", 0)
        Assert.True(a.EscreverLinhaAuto(lin, False, 0))

        Assert.Equal(2, a.LerLinhasAuto("OB2", 1, 0).Rows.Count)
        Assert.Equal(2, a.LerPrxAuto("OB2", 0).Rows(0)("NoAuto"))
        Assert.Equal("15-03-2024", a.ListaAutos("OB2", 0, 0).Rows(0)("Data Auto"))
        Dim extrato = a.ExtratoAutosGerais("OB2")
        Assert.Equal({-1, 1}, extrato.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("NoAuto"))).ToArray())
        Assert.Equal(500D, CDec(extrato.Rows(0)("Valor")))
        Assert.Equal(150.5D, CDec(extrato.Rows(1)("Valor")))
    End Sub

    <Fact>
    Public Sub VendasDeUmaObraEntreDuasDatas()
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO DocGcCab (TpDoc, Ano, Serie, NNumdoc, Data, Processo, Terceiro, TPTERC, TPFSTC, AREAG, TPOPER, NATCONTA, NVIAS) VALUES " &
            "('FA', 2024, 'A', 1, '2024-01-10', 'OB3', 'C1', 2, 2, 4, 2, 1, 1), ('NC', 2024, 'A', 1, '2024-01-20', 'OB3', 'C1', 2, 1, 4, 2, 1, 1), " &
            "('FA', 2024, 'A', 2, '2024-03-01', 'OB3', 'C1', 2, 2, 4, 2, 1, 1), ('FA', 2024, 'A', 3, '2024-01-15', 'OB9', 'C1', 2, 2, 4, 2, 1, 1);" & vbLf &
            "INSERT INTO DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Descr, Valor) VALUES ('FA', 2024, 'A', 1, 1, 'Betão', 100), " &
            "('FA', 2024, 'A', 1, 2, 'Ferro', 50.25), ('NC', 2024, 'A', 1, 1, 'Betão', 30), ('FA', 2024, 'A', 2, 1, 'Betão', 999), ('FA', 2024, 'A', 3, 1, 'Betão', 77)")
        Dim d As New Cl_Dados

        Dim resumo = d.LerVendasResumo("OB3", "OB3", "", "", "2024-01-01", "2024-01-31", "", "RD", "RC")
        Assert.Equal(120.25D, CDec(resumo.Rows(0)("Valor")))

        Dim detalhe = d.LerVendasDetalhe("OB3", "", "", "2024-01-01", "2024-01-31", "", "RD", "RC")
        Assert.Equal({"FA/2024/A/1", "FA/2024/A/1", "NC/2024/A/1"}, detalhe.Rows.Cast(Of DataRow).Select(Function(r) r("Doc").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub ComprasDaObraSegundoOIniDaBase()
        Dim ini = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Lorveno", "sellaTo." & fx.Nome)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ini))
        IO.File.WriteAllText(ini, "[Obras]" & vbLf & "GuiaEntradaFornecedor=GR,Guia" & vbLf & "FaturaCompra=FC,Fatura;VFC,Fatura" & vbLf & "GuiaTransporteCliente=GT,Guia" & vbLf)
        Try
            BaseDadosTeste.Executa(fx.Nome,
                "INSERT INTO Artigos (Codigo, Nome, ARTOUDES) VALUES ('DESP', 'Aluguer', -1);" & vbLf &
                "INSERT INTO DocGcCab (TpDoc, Ano, Serie, NNumdoc, Data, TPTERC, TPFSTC, NVIAS) VALUES ('FC', 2024, 'B', 1, '2024-05-05', 1, 1, 1), ('GT', 2024, 'B', 1, '2024-05-06', 1, 1, 1);" & vbLf &
                "INSERT INTO DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Artigo, Quant, Valor) VALUES ('FC', 2024, 'B', 1, 1, 'DESP', 1, 40), ('GT', 2024, 'B', 1, 1, 'DESP', 1, 9);" & vbLf &
                "INSERT INTO U_DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Obra) VALUES ('FC', 2024, 'B', 1, 1, 'OB4'), ('GT', 2024, 'B', 1, 1, 'OB4')")
            Dim sWCompras As String = "", sWTransp As String = "", bPreco As Boolean
            LerDadosIni_Comum(sWCompras, sWTransp, bPreco)

            Dim resumo = New Cl_Dados().LerDespesasResumo("OB4", "OB4", sWCompras, "2024-05-01", "2024-05-31", "", "", "")
            Assert.Equal(40D, CDec(resumo.Rows(0)("Valor")))
        Finally
            IO.File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub UtilizadorComPasswordQueConfere()
        Dim u As New Cl_Utilizadores
        Dim dt = u.Ler("JOAO")
        dt.Rows.Add("JOAO", "João", "segredo10x", 1)
        Assert.True(u.Escrever(dt, "JOAO"))

        Dim sNome As String = "", iNivel As Integer
        Assert.True(u.Utilizador_ValidarPassword("JOAO", "segredo10x", sNome, iNivel, "", ""))
        Assert.Equal("João", sNome)
        Assert.Equal(1, iNivel)
        Assert.False(u.Utilizador_ValidarPassword("JOAO", "segredo10", sNome, iNivel, "", ""))
        Assert.NotEqual("segredo10x", u.Ler("JOAO").Rows(0)("Password"))

        ' An edit that fails halfway (its table has no Nivel) leaves the user as it was.
        dt = u.Ler("JOAO")
        dt.Columns.Remove("Nivel")
        dt.Rows(0)("Password") = "outra"
        Assert.False(u.Escrever(dt, "JOAO"))
        Assert.True(u.Utilizador_ValidarPassword("JOAO", "segredo10x", sNome, iNivel, "", ""))
    End Sub
End Class
