Imports Xunit
Imports System.Windows.Forms
Imports sellaTo
Imports Syncfusion.Windows.Forms.Grid.Grouping

' Consultation and reports (issue 10) through FrmMain's menu: FrmConsultaObra (2.1), FrmAnaliseObras (2.2),
' FrmTotaisObras (2.3), FrmDefinirOpcoes (4.3). Work OB1 has, in March 2024, ERP sales, purchases (expense,
' article, subcontract), a transport guide, a consumption and a retention, and the program's labour, equipment,
' expenses and indirect costs; a sale in May 2024 is outside that period. OB2 has only labour.
Public Class ConsultaTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    Private ReadOnly fx As BaseDadosTeste
    Private ReadOnly ini As String
    Private ReadOnly pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "consulta_" & Guid.NewGuid().ToString("N"))

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        ini = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Lorveno", "sellaTo." & fx.Nome)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ini))
        Dim raiz = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.Directory.Exists(IO.Path.Combine(raiz.FullName, "002_sellaTo")) : raiz = raiz.Parent : End While
        IO.File.Copy(IO.Path.Combine(raiz.FullName, "002_sellaTo", "src", "Lorveno", "sellaTo.sellato"), ini, True)
        IO.Directory.CreateDirectory(pasta)
        If New cl_Obras().Ler("OB1").Rows.Count = 0 Then Dados()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ini)
        IO.Directory.Delete(pasta, True)
    End Sub

    Private Shared Function Linha(dt As DataTable, ParamArray v As Object()) As DataTable
        Dim r = dt.NewRow()
        For i = 0 To v.Length - 1 Step 2 : r(CStr(v(i))) = v(i + 1) : Next
        dt.Rows.Add(r)
        Return dt
    End Function

    Private Sub Dados()
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO Clientes (Codigo, Nome, Morada, Local, CDPostal) VALUES ('C1', 'Construtora Lda', 'Rua A', 'Braga', '4700');" & vbLf &
            "INSERT INTO CodPost (Cod, Descr) VALUES ('4700', 'Braga');" & vbLf &
            "INSERT INTO Artigos (Codigo, Nome, Grupo, ARTOUDES) VALUES ('DESP', 'Aluguer', 'G', -1), ('CIM', 'Cimento', 'G', 0), ('SUBE', 'Subempreitada', 'SUB', -1), ('RET', 'Retenção', 'G', -1);" & vbLf &
            "INSERT INTO DocGcCab (TpDoc, Ano, Serie, NNumdoc, Data, Processo, Terceiro, TPTERC, TPFSTC, AREAG, TPOPER, NATCONTA, NVIAS, TotDoc) VALUES " &
            "('FA', 2024, 'A', 1, '2024-03-05', 'OB1', 'C1', 2, 2, 4, 2, 1, 1, 2000), ('FA', 2024, 'A', 2, '2024-05-02', 'OB1', 'C1', 2, 2, 4, 2, 1, 1, 999), " &
            "('FC', 2024, 'B', 1, '2024-03-06', '', 'F9', 1, 1, 0, 0, 0, 1, 900), ('GT', 2024, 'B', 1, '2024-03-09', '', 'C1', 1, 1, 0, 0, 0, 1, 0), " &
            "('CI', 2024, 'A', 1, '2024-03-08', 'OB1', '', 1, 1, 0, 0, 0, 1, 60), ('RD', 2024, 'A', 1, '2024-03-07', 'OB1', 'C1', 2, 2, 0, 0, 0, 1, 50);" & vbLf &
            "INSERT INTO DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Artigo, Descr, Quant, QtdOrig, Valor, VlMovStk) VALUES " &
            "('FA', 2024, 'A', 1, 1, 'CIM', 'Betonagem', 1, 1, 2000, 0), ('FA', 2024, 'A', 2, 1, 'CIM', 'Acabamentos', 1, 1, 999, 0), " &
            "('FC', 2024, 'B', 1, 1, 'DESP', 'Aluguer de andaime', 1, 1, 200, 0), ('FC', 2024, 'B', 1, 2, 'CIM', 'Cimento', 10, 10, 300, 300), " &
            "('FC', 2024, 'B', 1, 3, 'SUBE', 'Pichelaria', 1, 1, 400, 0), ('GT', 2024, 'B', 1, 1, 'CIM', 'Cimento', 0, 5, 0, 100), " &
            "('CI', 2024, 'A', 1, 1, 'CIM', 'Cimento', 2, 2, 60, 60), ('RD', 2024, 'A', 1, 1, 'RET', 'Retenção 5%', 1, 1, 50, 0);" & vbLf &
            "INSERT INTO U_DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Obra) VALUES ('FC', 2024, 'B', 1, 1, 'OB1'), ('FC', 2024, 'B', 1, 2, 'OB1'), " &
            "('FC', 2024, 'B', 1, 3, 'OB1'), ('GT', 2024, 'B', 1, 1, 'OB1')")
        Dim a As New Cl_Autos
        Assert.True(a.EscreverParametros(Linha(a.LerParametros(1), "Numero", 1, "TpDocFt", "FA", "SerieFt", "A", "PastaAutos", pasta, "ObraCI", "CI",
            "TpDocRet_D", "RD", "SerieRet_D", "A", "TpDocRet_C", "RC", "ClasseDescritor", "", "TpDocCI", "CI", "SerieCI", "A", "GrupoSubEmp", "SUB"), 1))
        Dim o As New cl_Obras
        For Each ob In {"OB1", "OB2"}
            Assert.True(o.Escrever(Linha(o.Ler(ob), "CodObra", ob, "DescrObra", "Moradia " & ob, "CodCliente", "C1", "DataInicio", New Date(2024, 1, 2),
                                         "ValorOrc", 10000D, "CustoPrevisto", 8000D), ob))
        Next
        Assert.True(o.EscreverTrabalhos(Linha(o.LerTrab("OB1", -1), "CodObra", "OB1", "IdTrab", 1, "DataTrab", New Date(2024, 3, 1), "Descr", "Muro",
                                              "Valor", 500D, "CustoPrevisto", 300D, "ValorFat", 0D), 1, False))
        Dim fu As New Cl_Funcionarios
        Assert.True(fu.Escrever(Linha(fu.Ler("F1"), "Codigo", "F1", "Nome", "Ana"), "F1"))
        Dim eq As New Cl_Equipamentos
        Assert.True(eq.Escrever(Linha(eq.Ler("E1"), "CodEquip", "E1", "Nome", "Grua"), "E1"))
        Dim td As New Cl_TiposDespesas
        Assert.True(td.escrever(Linha(td.Ler("D1"), "Codigo", "D1", "Descr", "Refeições"), "D1"))
        Dim mo As New Cl_MaoObra
        For Each ob In {"OB1", "OB2"}
            Assert.True(mo.EscreveMaoObra(Linha(mo.LerRegistoMO(0), "DataRegisto", New Date(2024, 3, 10), "CodObra", ob, "CodFunc", "F1", "QtdHoraNor", 8, "VlrHorNor", 10,
                "QtdHorExt1", 2, "VlrHorExt1", 15, "QtdHorExt2", 0, "VlrHorExt2", 0, "QtdHorExt3", 0, "VlrHorExt3", 0, "QtdHorExt4", 0, "VlrHorExt4", 0,
                "QtdHorExt5", 0, "VlrHorExt5", 0, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Next
        Dim d As New Cl_Dados
        Assert.True(d.EscreveImputEquipamento(Linha(d.LerRegistoImputEquipamento(0), "DataRegisto", New Date(2024, 3, 11), "CodObra", "OB1", "CodEquip", "E1",
            "Descr", "Elevação", "Quant", 2, "ValorUnit", 75, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Assert.True(d.EscreveImputDespesa(Linha(d.LerRegistoImputDespesa(0), "DataRegisto", New Date(2024, 3, 12), "CodObra", "OB1", "TipoDespesa", "D1",
            "Descr", "Almoço", "Quant", 3, "ValorUnit", 12, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Assert.True(d.EscreverImputar(Linha(d.LerImputacao(2024, 3, "OB1"), "Ano", 2024, "Mes", 3, "Obra", "OB1", "Valor", 90D, "Per", 10D), 2024, 3, "OB1"))
    End Sub

    ''' <summary>Clicks the menu item with sTag of a new FrmMain; once the form T is up, runs acao on it, then closes it.</summary>
    Private Shared Sub DoMenu(Of T As Form)(sTag As String, acao As Action(Of T))
        Dim main As New FrmMain
        main.Show()
        Dim item = main.MenuStrip1.Items.Cast(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).Single(Function(i) CStr(i.Tag) = sTag)
        Dim falha As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                Try
                                    acao(f)
                                Catch ex As Exception
                                    falha = ex
                                End Try
                                f.Close()
                            End Sub
        tm.Start()
        item.PerformClick()
        tm.Dispose()
        main.Close()
        If falha IsNot Nothing Then Throw New Exception(falha.ToString(), falha)
    End Sub

    ''' <summary>Runs accao; closes the message boxes it shows and returns their texts.</summary>
    Private Shared Function Mensagens(accao As Action) As List(Of String)
        Dim textos As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each m In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                   textos.Add(CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(m)))
                                   m.Close()
                               Next
                           End Sub
        t.Start()
        accao()
        Application.DoEvents()
        t.Dispose()
        Return textos
    End Function

    ''' <summary>Types the work's code and Enter, whose Tab moves the focus on, as the user does.</summary>
    Private Shared Sub Escreve(f As FrmConsultaObra, sObra As String)
        f.Tb_Obra.Text = sObra
        f.Tb_Obra.Select()
        Dim m = Message.Create(f.Tb_Obra.Handle, &H100, New IntPtr(CInt(Keys.Enter)), IntPtr.Zero)
        GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Tb_Obra, {m})
        f.Dtp_Inicial.Select()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ConsultaAObraNoPeriodoEscrito()
        DoMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Escreve(f, "OB1")
                Assert.Equal("Moradia OB1", f.Tb_Desc.Text)
                Assert.Equal("Construtora Lda", f.Tb_Nome.Text)
                Assert.Equal(New Date(2024, 1, 2), f.Dtp_Inicial.Value.Date)
                Assert.Equal(2999D, CDec(f.Tb_Vendas.Text))
                f.Dtp_Inicial.Value = New Date(2024, 3, 1)
                f.Dtp_Final.Value = New Date(2024, 3, 31)
                f.Bt_Ok.PerformClick()
                Assert.Equal(10500D, CDec(f.Tb_Adj.Text))
                Assert.Equal(8300D, CDec(f.Tb_CustoPrev.Text))
                Assert.Equal(2000D, CDec(f.Tb_Vendas.Text))
                Dim caixas = {f.Tb_Despesas, f.Tb_Artigos, f.Tb_Mao, f.Tb_CustosI, f.Tb_Equip, f.Tb_DespDiv, f.Tb_SubContratos, f.Tb_Consumos, f.Tb_Reter, f.Tb_Custos, f.Tb_MargV, f.Tb_MargP}
                Assert.Equal({200D, 400D, 110D, 90D, 150D, 36D, 400D, 60D, 50D, 1446D, 554D, 38.31D}, caixas.Select(Function(c) CDec(c.Text)).ToArray())
            End Sub)
    End Sub
End Class
