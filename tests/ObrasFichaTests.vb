Imports Xunit
Imports System.Windows.Forms
Imports sellaTo
Imports Syncfusion.Windows.Forms.Grid.Grouping

' The works from the main window: FrmNewObras (Obras, 1.1) creating, loading, editing, copying and
' deleting a work, its extra works, advances, archive and cost chart. The ERP's tables are set up here.
Public Class ObrasFichaTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    ''' <summary>
    ''' The database fixture shared by the class.
    ''' </summary>
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' The path returned by `PreparaObras`; `Dispose` deletes that file.
    ''' </summary>
    Private ReadOnly ini As String

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        ini = PreparaObras(fx.Nome)
        ' `INSERT IGNORE` skips rows whose key already exists, so the seeding can run again in
        ' each new test instance against the same database without failing.
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT IGNORE INTO CodPost VALUES ('1000-001', 'Lisboa'), ('4000-001', 'Porto');" & vbLf &
            "INSERT IGNORE INTO Vendedor VALUES ('V1', 'Vendedor Um'), ('V2', 'Vendedor Dois');" & vbLf &
            "INSERT IGNORE INTO Clientes (Codigo, Nome, Telef, EMail, Contacto, Vendedor) VALUES ('C1', 'Cliente Um', '210000001', 'um@cliente.pt', 'Ana', 'V1');" & vbLf &
            "INSERT IGNORE INTO isi_OBR_TiposObra (Codigo, Descr) VALUES ('T1', 'Moradia'), ('T2', 'Armazém');" & vbLf &
            "INSERT IGNORE INTO isi_OBR_Funcionarios (Codigo, Nome) VALUES ('F1', 'Rui Encarregado')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ini)
    End Sub

    ''' <summary>A key the user presses in c (WM_KEYDOWN, or WM_KEYUP with bSolta), modifiers in k.</summary>
    Private Shared Sub Tecla(c As Control, k As Keys, Optional bSolta As Boolean = False)
        ' `&H100` is `WM_KEYDOWN` and `&H101` is `WM_KEYUP`. The `Keys` value, modifiers included
        ' (e.g. `Keys.L Or Keys.Control`), goes in wParam.
        Dim args As Object() = {Message.Create(c.Handle, If(bSolta, &H101, &H100), New IntPtr(CInt(k)), IntPtr.Zero)}
        ' `WndProc` is protected, so it is reached through reflection; the control handles the
        ' message as if it came from the keyboard.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, args)
        ' Lets the handlers run, along with any window they open.
        Application.DoEvents()
    End Sub

    ''' <summary>Leaves campo for proximo as the user does: Enter (the form turns it into Tab).</summary>
    Private Shared Sub Sai(campo As Control, proximo As Control)
        ' Enter first, then the focus moves, so `campo`'s leave and validation run before the next
        ' step.
        Tecla(campo, Keys.Enter)
        proximo.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs accao (a "..." button, Ctrl+L) and picks sCodigo in the list window it opens.</summary>
    Private Shared Sub Escolhe(accao As Action, sCodigo As String)
        ' `Durante` hands the window that `accao` opens to this action as `j`.
        Durante(accao, Sub(j)
                           Dim g = j.Controls.OfType(Of GridGroupingControl).FirstOrDefault()
                           ' A window without a grid is not a pick list, and nothing is chosen in
                           ' it.
                           If g Is Nothing Then Return
                           ' The code is matched on the grid's first column; `Single` fails the
                           ' test if the code is missing or appears twice.
                           g.Table.Records.Single(Function(r) r.GetValue(g.TableDescriptor.Columns(0).Name).ToString() = sCodigo).SetCurrent()
                           Dim tc As DataGridView = g.TableControl
                           ' An Enter on the current record confirms the pick, as the keyboard
                           ' does.
                           tc.PreProcessMessage(Message.Create(tc.Handle, &H100, New IntPtr(CInt(Keys.Enter)), IntPtr.Zero))
                           ' Closed here only if the Enter did not already close it.
                           If j.Visible Then j.Close()
                       End Sub)
    End Sub

    Private Function Le(sql As String) As DataTable
        Return New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}.DataTable_Get(sql)
    End Function

    ''' <summary>
    ''' A complete work: budget 1000, expected cost 800, start date 2025-02-01 and 1900-01-01 for
    ''' the unset dates. It also gets a mirror row in `U_ISI_OBR_OBRAS` and one advance of 200,
    ''' which the tests below count on (e.g. 200 + 100 = 300).
    ''' </summary>
    Private Sub Obra(sObra As String)
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, TipoObra, CodCliente, Vendedor, CodPostal, RespObra, ValorOrc, CustoPrevisto, ValorFat, Retencao, DataCriacao, DataInicio, DataPrevFim, DataFim, DataFecho) " &
            "VALUES (@Obra, 'Moradia Silva', 'T1', 'C1', 'V1', '1000-001', 'F1', 1000, 800, 0, 0, '2025-01-10', '2025-02-01', '1900-01-01', '1900-01-01', '1900-01-01');" & vbLf &
            "INSERT INTO U_ISI_OBR_OBRAS VALUES (@Obra, 'Moradia Silva');" & vbLf &
            "INSERT INTO isi_OBR_Adiantamentos (CodObra, Data, Descr, ValorAd, ValorReg, Inc_Autos) VALUES (@Obra, '2025-01-15', 'Sinal', 200, 0, 1)",
            New Dictionary(Of String, Object) From {{"@Obra", sObra}})
    End Sub

    ''' <summary>Loads the work by its code: typed, then Enter (also for the autos' tests).</summary>
    Friend Shared Sub Carrega(f As FrmNewObras, sObra As String)
        ' Typed, then left with Enter, so the code's validation loads the work or starts a new
        ' one.
        f.tb_codigo.Text = sObra
        Sai(f.tb_codigo, f.Tb_Desc)
    End Sub

    ''' <summary>Loads the work again by its code: its autos statement holds only the budget row, of 0 (no budget, no autos).</summary>
    Private Shared Sub AbreSemOrcamento(f As FrmNewObras, sObra As String)
        ' The assertions check that the reload really took place and left no budget lines.
        Carrega(f, sObra)
        Assert.Equal(sObra, f.tb_codigo.Text)
        ' `Single` fails if the statement holds more than one row.
        Dim r = f.Grid_AutosObra.Table.Records.Single()
        Assert.Equal({0D, 0D}, {CDec(r.GetValue("ValorOrc")), CDec(r.GetValue("Saldo"))})
    End Sub

    <Fact>
    Public Sub CriaObraComAsListasEValidaCadaCampo()
        ' The menu item tagged "1.1" opens `FrmNewObras`.
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                ' An unknown code opens a new work: confirm is enabled and delete is not.
                Carrega(f, "NOVA1")
                Assert.True(f.Bt_Conf.Enabled)
                Assert.False(f.Bt_Anular.Enabled)
                f.Tb_Desc.Text = "Armazém Norte"
                ' Work type: Ctrl+L in the field; an unknown code is refused, with the focus kept.
                Escolhe(Sub() Tecla(f.Tb_TpObra, Keys.L Or Keys.Control, True), "T2")
                ' Moving the focus away lets the field validate and fill in its description.
                f.Tb_Desc.Focus()
                Assert.Equal("Armazém", f.Desc_TpObra.Text)
                f.Tb_TpObra.Text = "XX"
                f.Tb_TpObra.Focus()
                Dim textos As New List(Of String)
                ' `Mensagens` answers "OK" and returns how many boxes appeared; exactly one is
                ' expected.
                Assert.Equal(1, Mensagens(Sub() Sai(f.Tb_TpObra, f.Tb_Desc), "OK", textos))
                Assert.Equal("O Tipo de Obra indicado não existe!", textos.Single())
                Assert.Same(f.Tb_TpObra, f.ActiveControl)
                f.Tb_TpObra.Text = "T2"
                Sai(f.Tb_TpObra, f.Tb_Desc)
                ' Postal code and responsible from their "..." buttons.
                Escolhe(Sub() f.Bt_CdPostal.PerformClick(), "4000-001")
                f.Tb_Loc.Focus()
                Assert.Equal("Porto", f.Desc_CPostal.Text)
                Escolhe(Sub() Tecla(f.Tb_Resp, Keys.L Or Keys.Control, True), "F1")
                f.Tb_Loc.Focus()
                Assert.Equal("Rui Encarregado", f.Desc_Resp.Text)
                ' Client (brings its seller), then another seller from the list.
                f.Painel.SelectedIndex = 1
                Escolhe(Sub() f.Bt_Cli.PerformClick(), "C1")
                f.Tb_Vnum.Focus()
                Assert.Equal("Cliente Um", f.Tb_NomeCli.Text)
                Assert.Equal("um@cliente.pt", f.Tb_Mail.Text)
                Assert.Equal("Vendedor Um", f.Desc_Vend.Text)
                Escolhe(Sub() Tecla(f.Tb_Vend, Keys.L Or Keys.Control, True), "V2")
                f.Tb_Vnum.Focus()
                Assert.Equal("Vendedor Dois", f.Desc_Vend.Text)
                ' After saving, the form clears the code and raises `bRefresca`.
                f.Bt_Conf.PerformClick()
                Assert.Equal("", f.tb_codigo.Text)
                Assert.True(f.bRefresca)
                AbreSemOrcamento(f, "NOVA1")
            End Sub)
        Dim r = Le("SELECT * FROM isi_OBR_Obras WHERE CodObra = 'NOVA1'").Rows(0)
        Assert.Equal({"Armazém Norte", "T2", "4000-001", "F1", "C1", "V2"}, {r("DescrObra"), r("TipoObra"), r("CodPostal"), r("RespObra"), r("CodCliente"), r("Vendedor")})
        ' A start date never set is saved as 1900-01-01, while the creation date is today's.
        Assert.Equal(New Date(1900, 1, 1), CDate(r("DataInicio")))
        Assert.Equal(Today, CDate(r("DataCriacao")).Date)
        Assert.Equal("Armazém Norte", Le("SELECT DescrObra FROM U_ISI_OBR_OBRAS WHERE CodObra = 'NOVA1'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CarregaDaListaEditaEGravaComOsAdiantamentos()
        Obra("ED1")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                ' Loaded from the "..." list rather than by typing the code.
                Escolhe(Sub() f.bt_lista.PerformClick(), "ED1")
                f.Tb_Desc.Focus()
                Assert.Equal("Moradia Silva", f.Tb_Desc.Text)
                Assert.Equal("Cliente Um", f.Tb_NomeCli.Text)
                Assert.Equal("Moradia", f.Desc_TpObra.Text)
                Assert.True(f.Bt_Anular.Enabled)
                f.Tb_Desc.Text = "Moradia Silva II"
                f.Tb_Custo.Text = "950"
                ' The end-date picker is made visible and checked before its value is set.
                f.Dtp_Fim.Visible = True : f.Dtp_Fim.Checked = True : f.Dtp_Fim.Value = New Date(2025, 6, 30)
                ' A second advance typed in the grid.
                Dim dt = DirectCast(f.Grid_Ad.DataSource, DataTable)
                ' The advance is added straight into the grid's `DataTable`: date, description,
                ' `ValorAd` 100, `ValorReg` 0, `Inc_Autos` 1 and a null last column.
                dt.Rows.Add(New Date(2025, 3, 1), "Reforço", 100D, 0D, 1, DBNull.Value)
                f.Bt_Conf.PerformClick()
            End Sub)
        Dim r = Le("SELECT * FROM isi_OBR_Obras WHERE CodObra = 'ED1'").Rows(0)
        Assert.Equal("Moradia Silva II", r("DescrObra"))
        Assert.Equal(950D, CDec(r("CustoPrevisto")))
        ' Fields not touched keep their stored values (budget 1000, start 2025-02-01).
        Assert.Equal(1000D, CDec(r("ValorOrc")))
        Assert.Equal(New Date(2025, 2, 1), CDate(r("DataInicio")))
        Assert.Equal(New Date(2025, 6, 30), CDate(r("DataFim")))
        Assert.Equal("Moradia Silva II", Le("SELECT DescrObra FROM U_ISI_OBR_OBRAS WHERE CodObra = 'ED1'").Rows(0)(0))
        ' The seeded advance of 200 plus the typed 100.
        Assert.Equal(300D, CDec(Le("SELECT SUM(ValorAd) FROM isi_OBR_Adiantamentos WHERE CodObra = 'ED1'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub CopiaParaNovoCodigoSemLevarOsAdiantamentos()
        Obra("CP1")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                Carrega(f, "CP1")
                ' Copy asks for confirmation (answered Yes) and empties the code, waiting for the
                ' new one.
                Assert.Equal(1, Mensagens(Sub() f.Bt_Copia.PerformClick(), "Yes"))
                Assert.Equal("", f.tb_codigo.Text)
                ' An existing code is refused for the copy.
                f.tb_codigo.Text = "ED0"
                ' ED0 is stored before the code is confirmed, so the copy finds that it exists and
                ' shows one message.
                Obra("ED0")
                Assert.Equal(1, Mensagens(Sub() Carrega(f, "ED0")))
                ' A free code takes the copied data, which still shows the source's description.
                Carrega(f, "CP2")
                Assert.Equal("Moradia Silva", f.Tb_Desc.Text)
                f.Bt_Conf.PerformClick()
                AbreSemOrcamento(f, "CP2")
            End Sub)
        Dim r = Le("SELECT * FROM isi_OBR_Obras WHERE CodObra = 'CP2'").Rows(0)
        Assert.Equal({"Moradia Silva", "T1", "C1", "V1"}, {r("DescrObra"), r("TipoObra"), r("CodCliente"), r("Vendedor")})
        ' The advances stay with CP1 and are not copied to CP2, while CP2 does get its mirror row.
        Assert.Equal(0, Le("SELECT * FROM isi_OBR_Adiantamentos WHERE CodObra = 'CP2'").Rows.Count)
        Assert.Equal(1, Le("SELECT * FROM isi_OBR_Adiantamentos WHERE CodObra = 'CP1'").Rows.Count)
        Assert.Equal(1, Le("SELECT * FROM U_ISI_OBR_OBRAS WHERE CodObra = 'CP2'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ApagaAObra()
        Obra("AP1")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                Carrega(f, "AP1")
                ' Delete asks once and is answered Yes.
                Assert.Equal(1, Mensagens(Sub() f.Bt_Anular.PerformClick(), "Yes"))
                Assert.True(f.bRefresca)
            End Sub)
        ' Delete removes the work, its mirror row and its advances.
        For Each t In {"isi_OBR_Obras", "U_ISI_OBR_OBRAS", "isi_OBR_Adiantamentos"}
            Assert.Equal(0, Le("SELECT * FROM " & t & " WHERE CodObra = 'AP1'").Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub TrabalhosAMaisNoSeparadorDaObra()
        Obra("TM1")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                Carrega(f, "TM1")
                ' The third tab holds an embedded `FrmTrabalhosAMais`; `DoEvents` lets it load
                ' before it is looked up.
                f.Painel.SelectedIndex = 2
                Application.DoEvents()
                Dim t = f.Painel.TabPages(2).Controls.OfType(Of FrmTrabalhosAMais).Single()
                Assert.True(t.Visible)
                Dim dt = DirectCast(t.Grid.DataSource, DataTable)
                ' Columns in order: work, `IdTrab` left null, date, description, 0, value and 0.
                dt.Rows.Add("TM1", DBNull.Value, New Date(2025, 4, 1), "Muro", 0D, 120D, 0D)
                dt.Rows.Add("TM1", DBNull.Value, New Date(2025, 4, 2), "Portão", 0D, 60D, 0D)
                t.Bt_Conf.PerformClick()
                Application.DoEvents()
                ' `LerTrab` with -1 is expected to return both saved rows.
                Assert.Equal(2, New cl_Obras().LerTrab("TM1", -1).Rows.Count)
                ' Edited, then one deleted (Delete in its row), saved again.
                dt = DirectCast(t.Grid.DataSource, DataTable)
                dt.Rows(0)("Descr") = "Muro de vedação"
                Dim g As DataGridView = t.Grid.TableControl
                ' The second row's `Descr` cell is made current so that the Delete key acts on
                ' that row.
                g.CurrentCell = g.Rows(1).Cells(g.Columns("Descr").Index)
                ' Wrapped in `Mensagens`, so whatever box the delete raises gets answered.
                Mensagens(Sub() g.PreProcessMessage(Message.Create(g.Handle, &H100, New IntPtr(CInt(Keys.Delete)), IntPtr.Zero)))
                t.Bt_Conf.PerformClick()
            End Sub)
        Dim tms = New cl_Obras().LerTrab("TM1", -1)
        ' Only the edited first row remains.
        Assert.Equal("Muro de vedação", tms.Rows.Cast(Of DataRow).Single()("Descr"))
    End Sub

    <Fact>
    Public Sub ArquivoDaObraPeloRotulo()
        Obra("AR2")
        Dim aberto As FrmArquivoDigital = Nothing
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                Carrega(f, "AR2")
                ' The label's protected `OnClick` is invoked through reflection to click it.
                Durante(Sub() f.Lb_Arquivo.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Lb_Arquivo, {EventArgs.Empty}),
                        Sub(j)
                            ' Kept so the assertions can run after the main window has closed.
                            aberto = TryCast(j, FrmArquivoDigital)
                            j.Close()
                        End Sub)
            End Sub)
        Assert.Equal("AR2", aberto.inCodObra)
        ' Archive entity type 1 is what the work's label passes on.
        Assert.Equal(1S, aberto.inTipoEnt)
    End Sub

    <Fact>
    Public Sub GraficoETotaisMostramOsCustosDaObra()
        Obra("CU1")
        ' Costs for CU1: one purchase line of 300, tied to the work through `U_DocGcLin`; 10
        ' normal hours at 10, which is 100 of labour; and two extra works worth 100 + 50 and
        ' costing 80 + 40.
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO Artigos (Codigo, Nome, ARTOUDES, Inactivo) VALUES ('CIM', 'Cimento', 0, 0);" & vbLf &
            "INSERT INTO DocGcCab (TpDoc, Ano, Serie, NNumdoc, Data, TPTERC, TPFSTC, NVIAS) VALUES ('FC', 2025, 'A', 1, '2025-03-01', 0, 0, 1);" & vbLf &
            "INSERT INTO DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Artigo, Quant, Valor) VALUES ('FC', 2025, 'A', 1, 1, 'CIM', 10, 300);" & vbLf &
            "INSERT INTO U_DocGcLin VALUES ('FC', 2025, 'A', 1, 1, 'CU1');" & vbLf &
            "INSERT INTO isi_OBR_Funcionarios_MO (DataRegisto, CodObra, CodFunc, QtdHoraNor, QtdHorExt1, QtdHorExt2, QtdHorExt3, QtdHorExt4, QtdHorExt5, VlrHorNor, VlrHorExt1, VlrHorExt2, VlrHorExt3, VlrHorExt4, VlrHorExt5) " &
            "VALUES ('2025-03-02', 'CU1', 'F1', 10, 0, 0, 0, 0, 0, 10, 0, 0, 0, 0, 0);" & vbLf &
            "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor, CustoPrevisto, ValorFat) VALUES ('CU1', 1, '2025-02-01', 'Muro', 100, 80, 0), ('CU1', 2, '2025-02-02', 'Porta', 50, 40, 0)")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                Carrega(f, "CU1")
                ' The seventh tab holds the cost chart.
                f.Painel.SelectedIndex = 6
                Assert.True(f.Graf_Pie.Visible)
                Dim pts = f.Graf_Pie.Series("ChartInv").Points
                Assert.Equal({"Despesas", "Artigos", "MO"}, pts.Take(3).Select(Function(p) p.AxisLabel).ToArray())
                ' Shares of 300 + 100 = 400: articles 300/400 = 0.75, labour 100/400 = 0.25, and
                ' no expenses.
                Assert.Equal({0, 0.75, 0.25}, pts.Take(3).Select(Function(p) Math.Round(p.YValues(0), 4)).ToArray())
                ' 100 + 50 in extra works, with a cost of 80 + 40 = 120.
                Assert.Equal(150D.ToString("n2"), f.Tb_Trabalhos.Text)
                Assert.Equal(120D.ToString("n2"), f.Tb_CustoTrab.Text)
                ' Costs recorded: the work can't be deleted.
                Dim textos As New List(Of String)
                ' With costs recorded, delete shows one "OK" box that starts with the refusal.
                Mensagens(Sub() f.Bt_Anular.PerformClick(), "OK", textos)
                Assert.StartsWith("Impossível anular!", textos.Single())
            End Sub)
    End Sub
End Class
