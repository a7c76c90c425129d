Imports Xunit
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports sellaTo
Imports Syncfusion.Windows.Forms.Grid.Grouping

' Budgets: FrmIntroduzirOrcamento (proposals, menu 1.2) and FrmOrcamento (a work's budget, menu 1.3),
' opened from FrmMain's menu as the user does; message boxes answered Yes (their texts in msgs).
Public Class OrcamentosTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    ''' <summary>
    ''' The database fixture shared by the class.
    ''' </summary>
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' `msgs` holds the text of every message box that `PeloMenu` answered outside closing.
    ''' `postos` holds the files and folders that `NoArranque` created, for `Dispose`.
    ''' </summary>
    Private ReadOnly msgs As New List(Of String), postos As New List(Of String)
    ''' <summary>
    ''' A new folder for each instance. It is stored as `PastaAutos`, and the export is expected to
    ''' be saved in it.
    ''' </summary>
    Private ReadOnly pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "orc_" & Guid.NewGuid().ToString("N"))

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        IO.Directory.CreateDirectory(pasta)
        ' Each test starts from these two articles and two units and one parameter row. BET sells
        ' at 100, costs 80 and has notes; FER sells at 2, costs 1.5 and has no notes. Client C1 is
        ' added only if missing.
        BaseDadosTeste.Executa(fx.Nome, "DELETE FROM Artigos; DELETE FROM Unid; DELETE FROM isi_OBR_Parametros;" & vbLf &
            "INSERT INTO Artigos (Codigo, Nome, BlNotas, PVPSIVA, PCMPSIVA, Inactivo) VALUES ('BET', 'Betão C25/30', 'Betão em sapatas', 100, 80, 0), ('FER', 'Aço A500', NULL, 2, 1.5, 0);" & vbLf &
            "INSERT INTO Unid (Cod, Descr) VALUES ('M3', 'Metro cúbico'), ('KG', 'Quilograma');" & vbLf &
            "INSERT INTO isi_OBR_Parametros (Numero, PastaAutos) VALUES (1, @Pasta);" & vbLf &
            "INSERT IGNORE INTO Clientes (Codigo, Nome, Morada, Local, CDPostal) VALUES ('C1', 'Construtora Lda', 'Rua Nova 1', 'Braga', '4700-001')",
            New Dictionary(Of String, Object) From {{"@Pasta", pasta}})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' In reverse order, so a file is deleted before the folder created for it;
        ' `Directory.Delete` without recursion needs the folder empty.
        For Each p In Enumerable.Reverse(postos)
            If IO.File.Exists(p) Then IO.File.Delete(p) Else IO.Directory.Delete(p)
        Next
        IO.Directory.Delete(pasta, True)
    End Sub

    ''' <summary>Puts a file that the build ships next to sellaTo.exe (as the tests' copy has it) under
    ''' Application.StartupPath (the test host's folder here), where the program looks for it; Dispose removes it.</summary>
    Private Sub NoArranque(sRel As String)
        Dim sDest = IO.Path.Combine(Application.StartupPath, sRel)
        ' A file already there was not put there by the test, so it is neither copied nor
        ' recorded, and `Dispose` leaves it alone.
        If IO.File.Exists(sDest) Then Return
        ' A folder is recorded only when this call creates it.
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(sDest)) Then postos.Add(IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sDest)).FullName)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sRel), sDest)
        postos.Add(sDest)
    End Sub

    ''' <summary>Opens the menu item sTag of a new FrmMain; runs acao on the form of type T once it shows, answering
    ''' every message box Yes (their texts in msgs) and running each action of dialogos on the next other window that opens (pick lists…).</summary>
    Private Sub PeloMenu(Of T As Form)(sTag As String, acao As Action(Of T), ParamArray dialogos As Action(Of Form)())
        Dim main As New FrmMain
        main.Show()
        ' `junta` walks the menu recursively, gathering every item at any depth so that any tag
        ' can be found.
        Dim itens As New List(Of ToolStripItem), junta As Action(Of ToolStripItem) =
            Sub(i)
                itens.Add(i)
                If TypeOf i Is ToolStripMenuItem Then CType(i, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).ToList().ForEach(junta)
            End Sub
        main.MenuStrip1.Items.Cast(Of ToolStripItem).ToList().ForEach(junta)
        ' Windows already open (left by other tests) are not this job's.
        Dim antes = Application.OpenForms.Cast(Of Form).ToList(), feitos As New HashSet(Of Form)(antes)
        ' `falha` keeps an exception from the action or a dialog, so the timers can go on closing
        ' windows; it is rethrown at the end. `n` counts the dialog actions used, and `fechando`
        ' marks that the action has finished.
        Dim falha As Exception = Nothing, n = 0, fechando = False
        ' Two timers: a tick is not re-entered while the form's action runs (and opens dialogs).
        Dim tForm As New Timer With {.Interval = 100}, tDial As New Timer With {.Interval = 100}
        AddHandler tForm.Tick,
            Sub()
                ' Only a visible form of type `T` that was not open before the click.
                Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso Not antes.Contains(x))
                If f Is Nothing Then Return
                ' Stopped first, so the action runs once.
                tForm.Stop()
                Try : acao(f) : Catch ex As Exception : falha = ex : End Try
                ' Mono's Close validates every field (.NET only the focused one): those messages are not the job's.
                fechando = True
                If f.Visible Then f.Close()
            End Sub
        AddHandler tDial.Tick,
            Sub()
                ' Every visible window not yet handled, message boxes included.
                Dim abertos = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not feitos.Contains(x)).ToList()
                ' Message boxes first: a window showing one is still loading.
                If abertos.Any(Function(x) x.GetType().Name.Contains("MessageBox")) Then abertos = abertos.Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                For Each f In abertos
                    If f.GetType().Name.Contains("MessageBox") Then
                        ' The text is read from the private field `msgbox_text`; `?.` yields
                        ' `Nothing` if there is no such field. Boxes raised while closing are
                        ' answered but not recorded.
                        If Not fechando Then msgs.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                        ' The Yes button is found by its result or its caption; a box without one
                        ' (e.g. OK only) is closed.
                        Dim sim = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes")
                        If sim IsNot Nothing Then sim.PerformClick() Else f.Close()
                    ElseIf Not TypeOf f Is FrmMain AndAlso Not TypeOf f Is T AndAlso n < dialogos.Length Then
                        feitos.Add(f)
                        n += 1
                        Try : dialogos(n - 1)(f) : Catch ex As Exception : falha = ex : End Try
                        ' Closed if the action left it open without a result.
                        If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.Close()
                    End If
                Next
            End Sub
        tForm.Start()
        tDial.Start()
        ' `Single` fails if no item or more than one item carries the tag.
        itens.Single(Function(i) CStr(i.Tag) = sTag).PerformClick()
        tForm.Dispose()
        tDial.Dispose()
        main.Close()
        ' Rethrown after cleanup, with the original as the inner exception and its text as the
        ' message.
        If falha IsNot Nothing Then Throw New Exception(falha.ToString(), falha)
    End Sub

    ''' <summary>A click: the button takes the focus (the field left is validated), then clicks.</summary>
    Private Shared Sub Clica(b As Button)
        ' Selecting the button first moves the focus, so the field being left validates before the
        ' click handler runs.
        b.Select()
        b.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The Tab that a pick list's button sends after the pick ({TAB} reaches no window under Xvfb).</summary>
    Private Shared Sub Tab(f As Form, c As Control)
        ' Forward, tab stops only, nested controls included, wrapping at the end.
        f.SelectNextControl(c, True, True, True, True)
        Application.DoEvents()
    End Sub

    Private Shared Sub Tecla(c As Control, k As Keys)
        ' Keydown through `PreProcessMessage`, as the control receives command keys such as Enter
        ' and Delete.
        c.PreProcessMessage(Message.Create(c.Handle, &H100, New IntPtr(CInt(k)), IntPtr.Zero))
        Application.DoEvents()
    End Sub

    ''' <summary>A pick list (Geral.Lista): Enter on the row whose sCol reads sValor.</summary>
    Private Shared Function Escolhe(sCol As String, sValor As String, Optional sCol2 As String = Nothing, Optional sValor2 As String = Nothing) As Action(Of Form)
        ' Returned as a dialog action for `PeloMenu`; the optional second column narrows the pick,
        ' e.g. proposal P4 together with version 2.
        Return Sub(j)
                   Dim g = j.Controls.OfType(Of GridGroupingControl).Single()
                   ' `First` takes the first matching row.
                   g.Table.Records.First(Function(r) r.GetValue(sCol).ToString() = sValor AndAlso (sCol2 Is Nothing OrElse r.GetValue(sCol2).ToString() = sValor2)).SetCurrent()
                   Tecla(g.TableControl, Keys.Enter)
               End Sub
    End Function

    ''' <summary>Types s in c, then the focus goes to seguinte (c's Validating runs, as on Tab).</summary>
    Private Shared Sub Escreve(c As Control, s As String, seguinte As Control)
        ' Select, type, then move the focus, so the control's validation runs with the new text.
        c.Select()
        c.Text = s
        seguinte.Select()
        Application.DoEvents()
    End Sub

    ''' <summary>Types a new proposal's number (answering Yes to create it) and version 1.</summary>
    Private Shared Sub Nova(f As FrmIntroduzirOrcamento, sProp As String)
        ' An unknown number raises the "does not exist, create?" box, which `PeloMenu` answers
        ' Yes.
        Escreve(f.Tb_Proposta, sProp, f.Tb_Versao)
        Escreve(f.Tb_Versao, "1", f.Tb_Ref)
        f.Tb_Ref.Text = "Ref " & sProp
        f.Tb_Cliente.Text = "Construtora Lda"
    End Sub

    ''' <summary>A line typed in the item panel and Validar (a chapter subtotal row when bTotal).</summary>
    Private Shared Sub Linha(f As FrmIntroduzirOrcamento, sCap As String, sArtigo As String, sDescr As String, Optional q As String = "", Optional v As String = "", Optional c As String = "", Optional bTotal As Boolean = False)
        ' The chapter goes first, since its validation can fill the panel, e.g. with a stored
        ' subtotal row.
        Escreve(f.Tb_Cap, sCap, f.Tb_Artigo)
        f.cb_Total.Checked = bTotal
        f.Tb_Artigo.Text = sArtigo
        f.Tb_Descr.Text = sDescr
        ' A subtotal row gets no unit; other lines get M3.
        f.Tb_Un.Text = If(bTotal, "", "M3")
        Escreve(f.Tb_Quant, q, f.Tb_Venda)
        Escreve(f.Tb_Venda, v, f.Tb_Custo)
        Escreve(f.Tb_Custo, c, f.Tb_Descr)
        ' `Clica` moves the focus first, so the cost field's validation runs before Validar.
        Clica(f.bt_Validar)
    End Sub

    ''' <summary>A stored proposal version: its lines are "cap|artigo|quant|venda|custo" (quant empty: a subtotal row).</summary>
    Private Sub Proposta(sProp As String, sVer As String, iIva As Integer, sObra As String, ParamArray linhas As String())
        ' The header gets reference "Ref " plus the number, date 2025-03-01, and the given IVA and
        ' work.
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Propostas_Cab (Proposta, Versao, Referencia, Data, Cliente, Projeto, Localidade, IVA, CodObra) " &
            "VALUES (@Prop, @Ver, CONCAT('Ref ', @Prop), '2025-03-01', 'Construtora Lda', 'Moradia', 'Braga', @Iva, @Obra)",
            New Dictionary(Of String, Object) From {{"@Prop", sProp}, {"@Ver", sVer}, {"@Iva", iIva}, {"@Obra", sObra}})
        For Each l In linhas
            Dim p = l.Split("|"c)
            ' "1||" splits into "1", "" and "", making a subtotal; `If` evaluates only the branch
            ' it takes, so `p(3)` and `p(4)` are never read for such a line.
            Dim bTotal = p(2) = ""
            ' `Trabalho` is "Trabalho " plus the chapter, e.g. "Trabalho 1.2", which the export
            ' and budget tests expect back.
            BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Propostas_Lin (Proposta, Versao, Capitulo, Artigo, Trabalho, Unidade, Quant, VlrUnit, Desconto, VlrUnitCusto, Totaliza) " &
                "VALUES (@Prop, @Ver, @Cap, @Art, CONCAT('Trabalho ', @Cap), 'M3', @Quant, @Venda, 0, @Custo, @Totaliza)",
                New Dictionary(Of String, Object) From {{"@Prop", sProp}, {"@Ver", sVer}, {"@Cap", p(0)}, {"@Art", p(1)},
                    {"@Quant", If(bTotal, "0", p(2))}, {"@Venda", If(bTotal, "0", p(3))}, {"@Custo", If(bTotal, "0", p(4))}, {"@Totaliza", If(bTotal, -1, 0)}})
        Next
    End Sub

    ''' <summary>Loads a stored version by typing its proposal and version.</summary>
    Private Shared Sub Carrega(f As FrmIntroduzirOrcamento, sProp As String, sVer As String)
        ' Leaving the version field loads the stored proposal and version.
        Escreve(f.Tb_Proposta, sProp, f.Tb_Versao)
        Escreve(f.Tb_Versao, sVer, f.Tb_Ref)
    End Sub

    Private Function Le(sql As String) As DataRow()
        Return New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}.DataTable_Get(sql).Rows.Cast(Of DataRow).ToArray()
    End Function

    Private Shared Function Valores(r As DataRow, ParamArray campos As String()) As Object()
        ' Decimal becomes Double, so expected Double literals compare equal.
        Return campos.Select(Function(c) If(TypeOf r(c) Is Decimal, CObj(CDbl(r(c))), r(c))).ToArray()
    End Function

    ''' <summary>
    ''' Uses the current culture's number format, which the form's fields are compared against.
    ''' </summary>
    Private Shared Function N2(d As Decimal) As String
        Return d.ToString("n2")
    End Function

    ' ---- proposals (FrmIntroduzirOrcamento) ----

    <Fact>
    Public Sub PropostaNovaGravaCabecalhoELinhas()
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                ' Confirm stays disabled until a proposal is open.
                Assert.False(f.Bt_Conf.Enabled)
                Nova(f, "P1")
                Assert.True(f.Bt_Conf.Enabled)
                Linha(f, "1", "", "Fundações", bTotal:=True)
                f.Tb_Projeto.Text = "Casa d'Ouro"
                Linha(f, "1.1", "Betão", "Sapatas", "10", "100", "80")
                Clica(f.Bt_Conf)
                Assert.Equal("", f.Tb_Proposta.Text)
                Assert.False(f.Bt_Conf.Enabled)
            End Sub)
        ' The only box raised is the question about creating P1.
        Assert.Equal({"A Proposta indicada não existe!" & vbNewLine & "Pretende criar uma nova Proposta?"}, msgs)
        ' IVA 23 is what the proposal gets without a choice; `CodObra` stays empty until a budget
        ' is made from it.
        Assert.Equal({"1", "Ref P1", "Construtora Lda", "Casa d'Ouro", 23.0, ""}, Valores(Le("SELECT * FROM isi_OBR_Propostas_Cab WHERE Proposta='P1'").Single(), "Versao", "Referencia", "Cliente", "Projeto", "IVA", "CodObra"))
        Dim l = Le("SELECT * FROM isi_OBR_Propostas_Lin WHERE Proposta='P1' ORDER BY Capitulo")
        ' The subtotal row comes back as `Short` -1.
        Assert.Equal({"1", "Fundações", -1S}, Valores(l(0), "Capitulo", "Trabalho", "Totaliza"))
        Assert.Equal({"1.1", "Betão", "Sapatas", "M3", 10.0, 100.0, 80.0, 0S}, Valores(l(1), "Capitulo", "Artigo", "Trabalho", "Unidade", "Quant", "VlrUnit", "VlrUnitCusto", "Totaliza"))
    End Sub

    <Fact>
    Public Sub LinhaComArtigoEUnidadeDasListasCalculaTotaisEMargem()
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Nova(f, "P2")
                Escreve(f.Tb_Cap, "1.1", f.Tb_Art)
                ' The article "..." button opens the list answered by the first dialog action
                ' (code BET); `Tab` then stands in for the Tab that the list's button sends.
                Clica(f.bt_Art)
                Tab(f, f.Tb_Art)
                Clica(f.bt_Unidade)
                Tab(f, f.Tb_Un)
                ' Picking BET fills name, notes, sale and cost price; picking the unit fills M3.
                Assert.Equal({"BET", "Betão C25/30", "Betão em sapatas", N2(100), N2(80), "M3"}, {f.Tb_Art.Text, f.Tb_Artigo.Text, f.Tb_Descr.Text, f.Tb_Venda.Text, f.Tb_Custo.Text, f.Tb_Un.Text})
                Escreve(f.Tb_Quant, "12", f.Tb_Venda)
                ' 12 × 100 = 1200 sale, 12 × 80 = 960 cost, 1200 − 960 = 240 margin, and 240 /
                ' 1200 = 20 %.
                Assert.Equal({N2(1200), N2(960), N2(240), N2(20)}, {f.Tb_Total.Text, f.Tb_TotalCusto.Text, f.Tb_MrgV.Text, f.Tb_MrgP.Text})
                Clica(f.bt_Validar)
                Dim r = f.GridExcel.Table.Records.Single()
                Assert.Equal({"Betão C25/30", "M3", 1200D}, {r.GetValue("ArtOrc"), r.GetValue("Un"), r.GetValue("Total")})
                ' 1200 net plus IVA 23 % = 1476.
                Assert.Equal({N2(1200), N2(1476)}, {f.Tb_TotalLiq.Text, f.tb_TotalVA.Text})
            End Sub, Escolhe("Código", "BET"), Escolhe("Código", "M3"))
    End Sub

    <Fact>
    Public Sub ArtigoSemNotasOuDesconhecido()
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Nova(f, "P13")
                ' The unknown code XYZ raises the refusal and leaves the name empty.
                Escreve(f.Tb_Art, "XYZ", f.Tb_Un)
                Assert.Equal("", f.Tb_Artigo.Text)
                Escreve(f.Tb_Art, "FER", f.Tb_Un)
                ' FER has no notes, so the description stays empty.
                Assert.Equal({"Aço A500", "", N2(2), N2(1.5D)}, {f.Tb_Artigo.Text, f.Tb_Descr.Text, f.Tb_Venda.Text, f.Tb_Custo.Text})
            End Sub)
        Assert.Equal("O Art/Descritor indicado não existe!", msgs.Last())
    End Sub

    <Fact>
    Public Sub CapituloTotalizaAsSuasLinhas()
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Nova(f, "P3")
                Linha(f, "1", "", "Fundações", bTotal:=True)
                Linha(f, "1.1", "Betão", "Sapatas", "10", "100", "80")
                Linha(f, "1.2", "Aço", "Armaduras", "5", "20", "15")
                Linha(f, "2", "", "Paredes", bTotal:=True)
                Linha(f, "2.1", "Tijolo", "Alvenaria", "1", "50", "40")
                ' Chapter 10's line is not chapter 1's.
                Linha(f, "10.1", "Areia", "Enchimento", "1", "10", "5")
                Assert.Equal({1100D, 875D, 50D, 40D}, f.GridExcel.Table.Records.Where(Function(r) CInt(r.GetValue("Totaliza")) = -1).
                             SelectMany(Function(r) {CDec(r.GetValue("Total")), CDec(r.GetValue("TotalCusto"))}).ToArray())
                ' Net 1000 + 100 + 50 + 10 = 1160, and 1160 × 1.23 = 1426.8; the subtotal rows are
                ' not added again.
                Assert.Equal({N2(1160), N2(1426.8D)}, {f.Tb_TotalLiq.Text, f.tb_TotalVA.Text})
                ' A subtotal row's item panel: its quantity and prices are locked.
                Escreve(f.Tb_Cap, "2", f.Tb_Descr)
                Assert.True(f.cb_Total.Checked)
                Assert.False(f.Tb_Quant.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub EscolheDaListaEMudaDeVersao()
        ' Two versions that differ in IVA (23 and 13) and in lines, so switching versions can be
        ' seen.
        Proposta("P4", "1", 23, "", "1.1|Betão|10|100|80")
        Proposta("P4", "2", 13, "", "1.1|Betão|10|90|80", "1.2|Aço|5|20|15")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                ' The proposal list is answered by the dialog action (P4, version 2); `Tab` leaves
                ' the version field afterwards.
                Clica(f.Bt_Prop)
                Tab(f, f.Tb_Versao)
                Assert.Equal({"P4", "2", "Ref P4", "Moradia", "Braga"}, {f.Tb_Proposta.Text, f.Tb_Versao.Text, f.Tb_Ref.Text, f.Tb_Projeto.Text, f.Tb_Local.Text})
                Assert.Equal(13D, CDec(f.Cb_IVA.SelectedItem))
                Assert.Equal(2, f.GridExcel.Table.Records.Count)
                ' Version 2: 10 × 90 + 5 × 20 = 1000, and 1000 × 1.13 = 1130.
                Assert.Equal({N2(1000), N2(1130)}, {f.Tb_TotalLiq.Text, f.tb_TotalVA.Text})
                Assert.True(f.Bt_Conf.Enabled)
                ' Switching to version 1 reloads its IVA and lines: 10 × 100 = 1000, and 1000 ×
                ' 1.23 = 1230.
                Escreve(f.Tb_Versao, "1", f.Tb_Ref)
                Assert.Equal(23D, CDec(f.Cb_IVA.SelectedItem))
                Assert.Equal({N2(1000), N2(1230)}, {f.Tb_TotalLiq.Text, f.tb_TotalVA.Text})
                Assert.Equal(100D, CDec(f.GridExcel.Table.Records.Single().GetValue("VlrUnit")))
            End Sub, Escolhe("Proposta", "P4", "Versão", "2"))
    End Sub

    <Fact>
    Public Sub EditaNaGrelhaApagaLinhaEGrava()
        Proposta("P5", "1", 23, "", "1||", "1.1|Betão|10|100|80", "1.2|Aço|5|20|15")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P5", "1")
                Dim g As DataGridView = f.GridExcel.TableControl
                g.CurrentCell = g.Rows(1).Cells("Quant")
                g.BeginEdit(True)
                g.EditingControl.Text = "12.5"
                ' Moving the current cell ends the edit and commits 12.5.
                g.CurrentCell = g.Rows(1).Cells("VlrUnit")
                ' 12.5 × 100 = 1250 sale and 12.5 × 80 = 1000 cost; the subtotal becomes 1250 + 5
                ' × 20 = 1350.
                Assert.Equal({1250D, 1000D}, {f.GridExcel.Table.Records(1).GetValue("Total"), f.GridExcel.Table.Records(1).GetValue("TotalCusto")})
                Assert.Equal(1350D, CDec(f.GridExcel.Table.Records(0).GetValue("Total")))
                g.CurrentCell = g.Rows(2).Cells("Quant")
                Tecla(g, Keys.Delete)
                Assert.Equal(2, f.GridExcel.Table.Records.Count)
                Assert.Equal(N2(1250), f.Tb_TotalLiq.Text)
                Assert.Equal(1250D, CDec(f.GridExcel.Table.Records(0).GetValue("Total")))
                Clica(f.Bt_Conf)
            End Sub)
        Dim l = Le("SELECT * FROM isi_OBR_Propostas_Lin WHERE Proposta='P5' ORDER BY Capitulo")
        Assert.Equal({"1", "1.1"}, l.Select(Function(r) r("Capitulo")).ToArray())
        Assert.Equal(12.5, CDbl(l(1)("Quant")))
    End Sub

    <Fact>
    Public Sub CopiaParaNovaVersaoQueAindaNaoExiste()
        Proposta("P6", "1", 23, "", "1.1|Betão|10|100|80", "1.2|Aço|5|20|15")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P6", "1")
                ' Copy to version shows its label and waits for the new version number.
                Clica(f.bt_CopVersao)
                Assert.True(f.Lb_Copia.Visible)
                ' Version 1 already exists: it is refused with one message and the field is
                ' emptied.
                Escreve(f.Tb_Versao, "1", f.Tb_Ref)
                Assert.Equal("", f.Tb_Versao.Text)
                Escreve(f.Tb_Versao, "2", f.Tb_Ref)
                f.Tb_Ref.Text = "Revista"
                Clica(f.Bt_Conf)
            End Sub)
        Assert.Equal({"Impossível." & vbNewLine & "Esta Proposta/Versão já existe!!"}, msgs)
        ' Both versions are kept, and the copy has its own reference.
        Assert.Equal({"Ref P6", "Revista"}, Le("SELECT Referencia FROM isi_OBR_Propostas_Cab WHERE Proposta='P6' ORDER BY Versao").Select(Function(r) r(0)).ToArray())
        ' The copy carries both lines into version 2.
        Assert.Equal({"1.1", "1.2", "1.1", "1.2"}, Le("SELECT Capitulo FROM isi_OBR_Propostas_Lin WHERE Proposta='P6' ORDER BY Versao, Capitulo").Select(Function(r) r(0)).ToArray())
    End Sub

    <Fact>
    Public Sub AnulaAVersao()
        Proposta("P7", "1", 23, "", "1.1|Betão|10|100|80")
        Proposta("P7", "2", 23, "", "1.1|Betão|10|90|80")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P7", "2")
                ' Annulling asks once (answered Yes) and empties the form.
                Clica(f.Bt_Anular)
                Assert.Equal("", f.Tb_Proposta.Text)
            End Sub)
        Assert.Equal({"Confirma a anulação da Proposta/Versão?"}, msgs)
        ' Only version 2 is gone, from both header and lines.
        Assert.Equal({"1"}, Le("SELECT Versao FROM isi_OBR_Propostas_Cab WHERE Proposta='P7'").Select(Function(r) r(0)).ToArray())
        Assert.Equal({"1"}, Le("SELECT Versao FROM isi_OBR_Propostas_Lin WHERE Proposta='P7'").Select(Function(r) r(0)).ToArray())
    End Sub

    <Fact>
    Public Sub MarcaLinhasEAplicaAjustePercentagemEValor()
        Proposta("P8", "1", 23, "", "1.1|Betão|10|100|80", "1.2|Aço|10|10|8", "2.1|Tijolo|1|50|40")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P8", "1")
                ' Mark ticks `Inc` on every line; the third line is then unticked, so the
                ' adjustments skip it.
                Clica(f.Bt_Marcar)
                Assert.All(f.GridExcel.Table.Records, Sub(r) Assert.True(CBool(r.GetValue("Inc"))))
                f.GridExcel.Table.Records(2).SetValue("Inc", False)
                f.Tb_Per.Text = "10"
                Clica(f.Bt_Aplicar)
                ' 10 % on the marked lines: 100 becomes 110 and 10 becomes 11, while 50 stays. Net
                ' 10 × 110 + 10 × 11 + 50 = 1260.
                Assert.Equal({110D, 11D, 50D}, f.GridExcel.Table.Records.Select(Function(r) CDec(r.GetValue("VlrUnit"))).ToArray())
                Assert.Equal(N2(1260), f.Tb_TotalLiq.Text)
                f.Tb_Per.Text = ""
                f.Tb_Valor.Text = "121"
                Clica(f.Bt_Aplicar)
                ' The marked lines totalled 1100 + 110 = 1210; the asserted 1210 and 121 are each
                ' 10 % higher, matching 121 spread in proportion to those totals. Net 1210 + 121 +
                ' 50 = 1381.
                Assert.Equal({1210D, 121D, 50D}, f.GridExcel.Table.Records.Select(Function(r) CDec(r.GetValue("Total"))).ToArray())
                Assert.Equal(N2(1381), f.Tb_TotalLiq.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub IvaEscolhidoMudaOTotalEGrava()
        Proposta("P9", "1", 23, "", "1.1|Betão|10|100|80")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                ' The IVA choices in their list order.
                Assert.Equal({23D, 13D, 6D, 0D}, f.Cb_IVA.Items.Cast(Of Decimal).ToArray())
                Carrega(f, "P9", "1")
                ' 1000 × 1.23 = 1230; with 6 %, 1000 × 1.06 = 1060.
                Assert.Equal(N2(1230), f.tb_TotalVA.Text)
                f.Cb_IVA.SelectedItem = 6D
                Assert.Equal(N2(1060), f.tb_TotalVA.Text)
                Clica(f.Bt_Conf)
            End Sub)
        Assert.Equal(6D, CDec(Le("SELECT IVA FROM isi_OBR_Propostas_Cab WHERE Proposta='P9'").Single()(0)))
    End Sub

    <Fact>
    Public Sub ExportaParaOModelo()
        ' The template is read from under the startup folder, so it is placed there first.
        NoArranque(IO.Path.Combine("Mapas", "Modelo_Proposta.xlsx"))
        Proposta("P10", "1", 23, "", "1||", "1.1|Betão|10|100|80", "1.2|Aço|5|20|15")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P10", "1")
                Clica(f.Bt_Excel)
            End Sub)
        ' Mono 6.8 can't shell-open the saved workbook ("Access denied"): the program says where it is.
        Assert.StartsWith("Ficheiro gravado em " & pasta, msgs.Single())
        ' The workbook is named after proposal and version and saved in the parameters folder.
        Using wb As New XLWorkbook(IO.Path.Combine(pasta, "Proposta_P10_Versao_1.xlsx"))
            Dim ws = wb.Worksheet(1)
            ' Header cells C3 to C7 hold client, project, locality, "proposal / version" and
            ' reference.
            Assert.Equal({"Construtora Lda", "Moradia", "Braga", "P10 / 1", "Ref P10"}, {"C3", "C4", "C5", "C6", "C7"}.Select(Function(c) ws.Cell(c).GetString()).ToArray())
            ' The lines start at row 14. The subtotal row shows its chapter total 1100 in H, with
            ' zeros for quantity and price.
            Assert.Equal({"1", "", "Trabalho 1", "M3", "0", "0", "1100"}, ws.Range("B14:H14").Cells().Select(Function(c) c.GetString()).ToArray())
            ' Row 16 is the third line: 5 × 20 = 100.
            Assert.Equal({"1.2", "Aço", "Trabalho 1.2", "M3", "5", "20", "100"}, ws.Range("B16:H16").Cells().Select(Function(c) c.GetString()).ToArray())
            ' The total sits two rows under the last line and adds only the lines: 1000 + 100 =
            ' 1100.
            Assert.Equal({"TOTAL", "1100"}, {ws.Cell("D18").GetString(), ws.Cell("H18").GetString()})
            ' Row 14's formats (borders, number formats) go to every line.
            Assert.Equal("#,##0.00", ws.Cell("H16").Style.NumberFormat.Format)
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("B16").Style.Border.LeftBorder)
        End Using
    End Sub

    <Fact>
    Public Sub PassaAOrcamentoDaObra()
        ' The work the budget will be created for, belonging to client C1.
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, CodCliente) VALUES ('OB1', 'Moradia', 'C1')")
        Proposta("P11", "1", 23, "", "1||", "1.1|Betão|10|100|80", "1.2|Aço|5|20|15")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P11", "1")
                ' The button asks for a work through a list (answered OB1), then asks for
                ' confirmation, answered Yes.
                Clica(f.Bt_Orc)
                Assert.Equal("OB1", f.Tb_Obra.Text)
                ' Once the budget exists, only export stays enabled.
                Assert.Equal({False, True}, {f.Bt_Conf.Enabled, f.Bt_Excel.Enabled})
            End Sub, Escolhe("Código", "OB1"))
        Assert.Equal({"Confirma a criação do Orçamento da Obra OB1?"}, msgs)
        Dim l = Le("SELECT * FROM isi_OBR_Orcamentos WHERE CodObra='OB1' ORDER BY NumLinha")
        ' The subtotal row is not carried over. The lines are numbered from 1 in order, and the
        ' proposal's `Trabalho` becomes the description: 10 × 100 = 1000.
        Assert.Equal({1S, "Betão", "Trabalho 1.1", "M3", 10.0, 100.0, 1000.0, 0.0, 0S}, Valores(l(0), "NumLinha", "ArtOrc", "Descr", "Un", "QuantOrc", "PUnitOrc", "TotalOrc", "TotalFat", "Tipo"))
        Assert.Equal({2S, "Aço", 100.0}, Valores(l(1), "NumLinha", "ArtOrc", "TotalOrc"))
        ' The work takes the chapter's sale and cost (1100 and 875) and the proposal it came from.
        Assert.Equal({1100.0, 875.0, "P11", "1"}, Valores(Le("SELECT * FROM isi_OBR_Obras WHERE CodObra='OB1'").Single(), "ValorOrc", "CustoPrevisto", "Proposta", "Versao"))
        ' The proposal is linked back to the work.
        Assert.Equal("OB1", Le("SELECT CodObra FROM isi_OBR_Propostas_Cab WHERE Proposta='P11'").Single()(0))
    End Sub

    <Fact>
    Public Sub PropostaJaOrcamentadaSoExporta()
        Proposta("P12", "1", 23, "OB9", "1.1|Betão|10|100|80")
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Carrega(f, "P12", "1")
                Assert.Equal("OB9", f.Tb_Obra.Text)
                ' A proposal already linked to a work can only be exported.
                Assert.Equal({True, False, False, False, False}, {f.Bt_Excel.Enabled, f.Bt_Conf.Enabled, f.Bt_Anular.Enabled, f.Bt_Orc.Enabled, f.bt_CopVersao.Enabled})
            End Sub)
    End Sub

    <Fact>
    Public Sub SairFechaSemValidarOsCampos()
        PeloMenu(Of FrmIntroduzirOrcamento)("1.2",
            Sub(f)
                Clica(f.Bt_sair)
                ' Leaving sets Cancel and raises no validation box, which `msgs` confirms.
                Assert.Equal(DialogResult.Cancel, f.DialogResult)
            End Sub)
        Assert.Empty(msgs)
    End Sub

    ' ---- a work's budget (FrmOrcamento) ----

    ''' <summary>A work of client C1 and its budget lines of Tipo iTipo: "numlinha|artigo|quant|preço|quant faturada".</summary>
    Private Sub Obra(sObra As String, iTipo As Integer, ParamArray linhas As String())
        ' `INSERT IGNORE` lets a second call for the same work add lines of another `Tipo` without
        ' failing on the work's row.
        BaseDadosTeste.Executa(fx.Nome, "INSERT IGNORE INTO isi_OBR_Obras (CodObra, DescrObra, CodCliente, NoOrcamento) VALUES (@Obra, 'Armazém', 'C1', 'ORC-7')",
            New Dictionary(Of String, Object) From {{"@Obra", sObra}})
        For Each l In linhas
            Dim p = l.Split("|"c)
            ' In SQL, `TotalOrc` = quantity × price and `TotalFat` = invoiced quantity × price,
            ' e.g. "1|BET|10|100|2" gives 1000 and 200.
            BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Orcamentos (CodObra, NumLinha, ArtOrc, Descr, Un, QuantOrc, PUnitOrc, TotalOrc, QuantFat, TotalFat, Tipo) " &
                "VALUES (@Obra, @Linha, @Art, CONCAT('Linha ', @Linha), 'M3', @Quant, @Preco, @Quant*@Preco, @QuantFat, @QuantFat*@Preco, @Tipo)",
                New Dictionary(Of String, Object) From {{"@Obra", sObra}, {"@Linha", p(0)}, {"@Art", p(1)}, {"@Quant", p(2)},
                    {"@Preco", p(3)}, {"@QuantFat", p(4)}, {"@Tipo", iTipo}})
        Next
    End Sub

    <Fact>
    Public Sub OrcamentoCarregaOPrincipalEODeUmTrabalhoAMais()
        ' The main budget (`Tipo` 0) has BET and FER; a `Tipo` 1 budget has TIJ, and there is one
        ' extra work, "Muro".
        Obra("OB2", 0, "10|BET|10|100|0", "20|FER|5|20|0")
        Obra("OB2", 1, "10|TIJ|3|100|0")
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor) VALUES ('OB2', 1, '2025-03-01', 'Muro', 300)")
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                ' Moving the focus to the confirm button validates the code and loads the work.
                Escreve(f.Tb_Obra, "OB2", f.Bt_Conf)
                Assert.Equal({"Armazém", "Construtora Lda", "ORC-7"}, {f.Tb_Desc.Text, f.Tb_Nome.Text, f.Tb_Orc.Text})
                Assert.Equal({"BET", "FER"}, f.GridExcel.Table.Records.Select(Function(r) r.GetValue("ArtOrc")).ToArray())
                Assert.True(f.Bt_Anula_Orc.Enabled)
                ' The button opens `FrmTrabalhosAMais`, answered by the second action. After the
                ' pick the grid shows the TIJ line and the label shows "Muro".
                Clica(f.Bt_Trabalhos)
                Assert.Equal("Muro", f.Lb_TextoTrabalho.Text)
                Assert.Equal({"TIJ"}, f.GridExcel.Table.Records.Select(Function(r) r.GetValue("ArtOrc")).ToArray())
            End Sub,
            Sub(d)
                Dim g As DataGridView = CType(d, FrmTrabalhosAMais).Grid.TableControl
                g.CurrentCell = g.Rows(0).Cells(0)
                ' `OnCellDoubleClick` is protected, so it is invoked through reflection on the
                ' first row.
                GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(0, 0)})
            End Sub)
    End Sub

    <Fact>
    Public Sub OrcamentoImportaLinhasDoExcel()
        ' A work with no budget lines; `Bt_Fix` is expected visible for it.
        Obra("OB3", 0)
        Dim sFicheiro = IO.Path.Combine(pasta, "orcamento.xlsx")
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("Orçamento")
            ws.Cell("A1").Value = "Orçamento OB3"
            ws.Cell("B13").Value = "Art."
            ' `InsertData` gets a list holding one row, so the six values fill columns B to G of
            ' that sheet row.
            Dim Poe = Sub(iLinha As Integer, v As Object()) ws.Cell(iLinha, 2).InsertData({v})
            Poe(14, {"BET", "Sapatas", "M3", 10, 100, 1000})
            Poe(15, {"FER", "Armaduras", "KG", 50, 2, 100})
            ' "Total" in column F ends the lines: row 17 below it must not be imported.
            ws.Cell("F16").Value = "Total"
            Poe(17, {"X", "depois do total", "UN", 1, 1, 1})
            wb.SaveAs(sFicheiro)
        End Using
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                Escreve(f.Tb_Obra, "OB3", f.Bt_Conf)
                Assert.True(f.Bt_Fix.Visible)
                Clica(f.Bt_Fix)
                Assert.Equal(sFicheiro, f.Tb_Fix.Text)
                Assert.Equal({"Sapatas", "Armaduras"}, f.GridExcel.Table.Records.Select(Function(r) r.GetValue("Descr")).ToArray())
                Clica(f.Bt_Conf)
            End Sub,
            Sub(d)
                ' The file dialog is filled in as in the Excel import tests: the plain drop-down
                ' box, then Open.
                d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFicheiro
                d.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
            End Sub)
        Dim l = Le("SELECT * FROM isi_OBR_Orcamentos WHERE CodObra='OB3' ORDER BY NumLinha")
        ' The imported lines are saved as the main budget (`Tipo` 0).
        Assert.Equal({"BET", "Sapatas", "M3", 10.0, 100.0, 1000.0, 0S}, Valores(l(0), "ArtOrc", "Descr", "Un", "QuantOrc", "PUnitOrc", "TotalOrc", "Tipo"))
        Assert.Equal({"FER", 100.0}, Valores(l(1), "ArtOrc", "TotalOrc"))
        ' 1000 + 100 = 1100 becomes the work's budget value.
        Assert.Equal(1100D, CDec(Le("SELECT ValorOrc FROM isi_OBR_Obras WHERE CodObra='OB3'").Single()(0)))
    End Sub

    <Fact>
    Public Sub OrcamentoComLinhaNovaImportaDepoisDasGravadas()
        ' Lines 11 and 12 stored, a line typed in the grid and not yet saved, then an import: the typed line takes
        ' 23 on saving (the stored maximum + 10 + 1), so the imported one follows it and no stored line is overwritten.
        Obra("OB7", 0, "11|BET|10|100|0", "12|FER|5|20|0")
        Dim sFicheiro = IO.Path.Combine(pasta, "acrescimo.xlsx")
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("Orçamento")
            ws.Cell("A1").Value = "Orçamento OB7"
            ws.Cell(14, 2).InsertData({New Object() {"TIJ", "Alvenaria", "M2", 4, 25, 100}})
            ws.Cell("F15").Value = "Total"
            wb.SaveAs(sFicheiro)
        End Using
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                Escreve(f.Tb_Obra, "OB7", f.Tb_Desc)
                ' Locked for the reason given in the next test.
                f.Tb_Obra.Enabled = False
                Dim g As DataGridView = f.GridExcel.TableControl
                ' Each pair is "column|value" typed into row 2, the empty row after the two stored
                ' lines; moving to `Descr` commits each edit.
                For Each c In {"ArtOrc|NOV", "QuantOrc|2", "PUnitOrc|10"}
                    g.CurrentCell = g.Rows(2).Cells(c.Split("|"c)(0))
                    g.BeginEdit(True)
                    g.EditingControl.Text = c.Split("|"c)(1)
                    g.CurrentCell = g.Rows(2).Cells("Descr")
                Next
                Clica(f.Bt_Fix)
                Clica(f.Bt_Conf)
            End Sub,
            Sub(d)
                d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFicheiro
                d.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
            End Sub)
        ' The stored 11 and 12 are untouched, the typed line is numbered 12 + 10 + 1 = 23, and the
        ' imported line follows it as 24.
        Assert.Equal({"11 BET", "12 FER", "23 NOV", "24 TIJ"}, Le("SELECT * FROM isi_OBR_Orcamentos WHERE CodObra='OB7' ORDER BY NumLinha").
                     Select(Function(r) r("NumLinha") & " " & r("ArtOrc")).ToArray())
    End Sub

    <Fact>
    Public Sub OrcamentoEditaAcrescentaApagaEConfirma()
        Obra("OB4", 0, "10|BET|10|100|0", "20|FER|5|20|0", "30|TIJ|1|50|0")
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                Escreve(f.Tb_Obra, "OB4", f.Tb_Desc)
                ' Locked as FrmOrcamento_Shown locks it for a given work: under Xvfb (no window manager) Mono hands the focus
                ' back to the form's first field when the grid's editor closes, and Tb_Obra's Validating would reload.
                f.Tb_Obra.Enabled = False
                Dim g As DataGridView = f.GridExcel.TableControl
                ' Moving to `Descr` after typing commits the cell.
                Dim Edita = Sub(iLinha As Integer, sCol As String, s As String)
                                g.CurrentCell = g.Rows(iLinha).Cells(sCol)
                                g.BeginEdit(True)
                                g.EditingControl.Text = s
                                g.CurrentCell = g.Rows(iLinha).Cells("Descr")
                            End Sub
                Edita(0, "QuantOrc", "12")
                ' 12 × 100 = 1200.
                Assert.Equal(1200D, CDec(f.GridExcel.Table.Records(0).GetValue("TotalOrc")))
                g.CurrentCell = g.Rows(2).Cells("ArtOrc")
                ' Deleting row 2 removes TIJ, so row 2 becomes the empty row for the new line.
                Tecla(g, Keys.Delete)
                Edita(2, "ArtOrc", "NOV")
                Edita(2, "QuantOrc", "2")
                Edita(2, "PUnitOrc", "10")
                Assert.Equal(20D, CDec(f.GridExcel.Table.Records(2).GetValue("TotalOrc")))
                Clica(f.Bt_Conf)
            End Sub)
        Assert.Equal({"10 BET 1200", "20 FER 100", "41 NOV 20"}, Le("SELECT * FROM isi_OBR_Orcamentos WHERE CodObra='OB4' ORDER BY NumLinha").
                     Select(Function(r) r("NumLinha") & " " & r("ArtOrc") & " " & CDec(r("TotalOrc")).ToString("0")).ToArray())
        ' 1200 + 100 + 20 = 1320.
        Assert.Equal(1320D, CDec(Le("SELECT ValorOrc FROM isi_OBR_Obras WHERE CodObra='OB4'").Single()(0)))
    End Sub

    <Fact>
    Public Sub OrcamentoAnuladoDesligaAProposta()
        Obra("OB5", 0, "1|BET|10|100|0", "2|FER|5|20|0")
        Proposta("P20", "1", 23, "OB5", "1.1|BET|10|100|80")
        ' The work is set up as if budgeted from proposal P20, so the annulment can be seen
        ' undoing it.
        BaseDadosTeste.Executa(fx.Nome, "UPDATE isi_OBR_Obras SET ValorOrc=1100, CustoPrevisto=875, Proposta='P20', Versao='1' WHERE CodObra='OB5'")
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                Escreve(f.Tb_Obra, "OB5", f.Bt_Conf)
                ' Annulling asks once (answered Yes) and empties the work field.
                Clica(f.Bt_Anula_Orc)
                Assert.Equal("", f.Tb_Obra.Text)
            End Sub)
        Assert.Equal({"Confirma a anulação do Orçamento? "}, msgs)
        Assert.Empty(Le("SELECT * FROM isi_OBR_Orcamentos WHERE CodObra='OB5'"))
        ' Budget and cost go back to 0, and the proposal and version are cleared to "" and "0".
        Assert.Equal({0.0, 0.0, "", "0"}, Valores(Le("SELECT * FROM isi_OBR_Obras WHERE CodObra='OB5'").Single(), "ValorOrc", "CustoPrevisto", "Proposta", "Versao"))
        ' The proposal loses its link to the work.
        Assert.Equal("", Le("SELECT CodObra FROM isi_OBR_Propostas_Cab WHERE Proposta='P20'").Single()(0))
    End Sub

    <Fact>
    Public Sub OrcamentoComAutosNaoSeAnula()
        ' A line with 2 units invoiced and an auto on the work.
        Obra("OB6", 0, "1|BET|10|100|2")
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_Autos (CodObra, NoAuto, Tipo) VALUES ('OB6', 1, 0)")
        PeloMenu(Of FrmOrcamento)("1.3",
            Sub(f)
                Escreve(f.Tb_Obra, "OB6", f.Bt_Conf)
                ' With autos, the budget cannot be annulled.
                Assert.False(f.Bt_Anula_Orc.Enabled)
                Dim g As DataGridView = f.GridExcel.TableControl
                g.CurrentCell = g.Rows(0).Cells("QuantOrc")
                ' Deleting the line is refused with one message, and the line stays.
                Tecla(g, Keys.Delete)
                Assert.Equal(1, f.GridExcel.Table.Records.Count)
            End Sub)
        Assert.Equal({"Impossível retirar esta linha." & vbCrLf & "Já existe(m) Auto(s) associado(s)!"}, msgs)
    End Sub

    <Fact>
    Public Sub OrcamentoF1MostraAAjuda()
        ' The help file is read from under the startup folder, so it is copied there.
        NoArranque(IO.Path.Combine("Help", "Orcamento.pdf"))
        Dim texto As String = Nothing, titulo As String = Nothing
        ' F1 goes through the protected `OnKeyDown`; the help window that opens is read by the
        ' dialog action.
        PeloMenu(Of FrmOrcamento)("1.3", Sub(f) f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.F1)}),
                                 Sub(h)
                                     titulo = h.Text
                                     texto = CType(h, FrmHelp).Tb_Texto.Text
                                 End Sub)
        Assert.Equal("Ajuda - Orçamento", titulo)
        Assert.Contains("Confirmar grava as linhas e atualiza o valor do orçamento da obra.", texto)
        ' No message box is expected along the way.
        Assert.Empty(msgs)
    End Sub
End Class
