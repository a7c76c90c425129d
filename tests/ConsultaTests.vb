Imports Xunit
Imports System.Windows.Forms
Imports sellaTo
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports ClosedXML.Excel

' Consultation and reports through FrmMain's menu: FrmConsultaObra (2.1), FrmAnaliseObras (2.2),
' FrmTotaisObras (2.3), FrmDefinirOpcoes (4.3). Work OB1 has, in March 2024, ERP sales, purchases (expense,
' article, subcontract), a transport guide, a consumption and a retention, and the program's labour, equipment,
' expenses and indirect costs; a sale in May 2024 is outside that period. OB2 has only labour.
Public Class ConsultaTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' The program's settings file is copied here for each test, under a name that carries this
    ''' class's database name.
    ''' </summary>
    Private ReadOnly ini As String
    Private ReadOnly pasta As String
    ''' <summary>
    ''' Shared and set again by every constructor; it holds the folder above the build output that
    ''' contains 002_sellaTo, where the settings file and the Excel templates are found.
    ''' </summary>
    Private Shared raiz As String

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        ini = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Lorveno", "sellaTo." & fx.Nome)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ini))
        Dim d = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test host's folder with no stop at the file system's root, so
        ' 002_sellaTo must lie somewhere above the build output.
        While Not IO.Directory.Exists(IO.Path.Combine(d.FullName, "002_sellaTo")) : d = d.Parent : End While
        raiz = d.FullName
        ' Overwrite is on, so a copy left by an earlier test or run is replaced rather than
        ' failing the copy.
        IO.File.Copy(IO.Path.Combine(raiz, "002_sellaTo", "src", "Lorveno", "sellaTo.sellato"), ini, True)
        ' Temporary folder named after the database; the parameters below point PastaAutos at it,
        ' and the exports of the tests are written and read back here.
        pasta = IO.Path.Combine(IO.Path.GetTempPath(), fx.Nome)
        IO.Directory.CreateDirectory(pasta)
        ' xUnit builds a new instance for each test while the fixture's database lives for the
        ' whole class, so the data is inserted only by the first test, when OB1 is not yet there.
        If New cl_Obras().Ler("OB1").Rows.Count = 0 Then Dados()
    End Sub

    ''' <summary>
    ''' Runs after each test; the next test's constructor copies the settings file and creates the
    ''' folder again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ini)
        IO.Directory.Delete(pasta, True)
    End Sub

    ''' <summary>
    ''' v holds name/value pairs: Linha(dt, "Codigo", "F1", "Nome", "Ana") adds one row with Codigo
    ''' = F1 and Nome = Ana. Columns not named keep their defaults. The same table is returned, so
    ''' the call can go straight into an Escrever.
    ''' </summary>
    Private Shared Function Linha(dt As DataTable, ParamArray v As Object()) As DataTable
        Dim r = dt.NewRow()
        For i = 0 To v.Length - 1 Step 2 : r(CStr(v(i))) = v(i + 1) : Next
        dt.Rows.Add(r)
        Return dt
    End Function

    Private Sub Dados()
        ' The FC and GT headers have an empty Processo, so their lines belong to OB1 only through
        ' the U_DocGcLin rows. The May invoice of 999 lies outside March, and the RD document has
        ' two lines of 25 each.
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
            "('CI', 2024, 'A', 1, 1, 'CIM', 'Cimento', 2, 2, 60, 60), ('RD', 2024, 'A', 1, 1, 'RET', 'Retenção 5%', 1, 1, 25, 0), ('RD', 2024, 'A', 1, 2, 'RET', 'Retenção 5%', 1, 1, 25, 0);" & vbLf &
            "INSERT INTO U_DocGcLin (TpDocum, Ano, Serie, NNumdoc, NumLinha, Obra) VALUES ('FC', 2024, 'B', 1, 1, 'OB1'), ('FC', 2024, 'B', 1, 2, 'OB1'), " &
            "('FC', 2024, 'B', 1, 3, 'OB1'), ('GT', 2024, 'B', 1, 1, 'OB1')")
        Dim a As New Cl_Autos
        ' GrupoSubEmp is SUB, the group of article SUBE, which puts the Pichelaria line among the
        ' subcontracts. The RD/A and CI/A document types match the retention and consumption
        ' documents inserted above.
        Assert.True(a.EscreverParametros(Linha(a.LerParametros(1), "Numero", 1, "TpDocFt", "FA", "SerieFt", "A", "PastaAutos", pasta, "ObraCI", "CI",
            "TpDocRet_D", "RD", "SerieRet_D", "A", "TpDocRet_C", "RC", "ClasseDescritor", "", "TpDocCI", "CI", "SerieCI", "A", "GrupoSubEmp", "SUB"), 1))
        Dim o As New cl_Obras
        For Each ob In {"OB1", "OB2"}
            ' Both works get 10000 adjudicated and 8000 of expected cost. OB1's extra work below
            ' (500 and 300) brings OB1 to the 10500 and 8300 that the consultation shows.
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
            ' Each work gets 8 normal hours at 10 and 2 Ext1 hours at 15, which is 80 + 30 = 110
            ' of labour. That is OB2's only cost.
            Assert.True(mo.EscreveMaoObra(Linha(mo.LerRegistoMO(0), "DataRegisto", New Date(2024, 3, 10), "CodObra", ob, "CodFunc", "F1", "QtdHoraNor", 8, "VlrHorNor", 10,
                "QtdHorExt1", 2, "VlrHorExt1", 15, "QtdHorExt2", 0, "VlrHorExt2", 0, "QtdHorExt3", 0, "VlrHorExt3", 0, "QtdHorExt4", 0, "VlrHorExt4", 0,
                "QtdHorExt5", 0, "VlrHorExt5", 0, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Next
        Dim d As New Cl_Dados
        ' 2 × 75 = 150 of equipment. The expense below is 3 × 12 = 36, and the indirect cost for
        ' March 2024 is 90.
        Assert.True(d.EscreveImputEquipamento(Linha(d.LerRegistoImputEquipamento(0), "DataRegisto", New Date(2024, 3, 11), "CodObra", "OB1", "CodEquip", "E1",
            "Descr", "Elevação", "Quant", 2, "ValorUnit", 75, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Assert.True(d.EscreveImputDespesa(Linha(d.LerRegistoImputDespesa(0), "DataRegisto", New Date(2024, 3, 12), "CodObra", "OB1", "TipoDespesa", "D1",
            "Descr", "Almoço", "Quant", 3, "ValorUnit", 12, "OperaDataNovo", Now, "OperaDataUp", Now), 0))
        Assert.True(d.EscreverImputar(Linha(d.LerImputacao(2024, 3, "OB1"), "Ano", 2024, "Mes", 3, "Obra", "OB1", "Valor", 90D, "Per", 10D), 2024, 3, "OB1"))
    End Sub

    ''' <summary>Runs accao; closes the message boxes it shows and returns their texts.</summary>
    Private Shared Function Mensagens(accao As Action) As List(Of String)
        Dim textos As New List(Of String)
        ' The WinForms timer ticks on the UI thread. It keeps ticking inside a message box's modal
        ' loop, so each box can be read and closed while accao is still blocked in it.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each m In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                   ' The text is read from the private field msgbox_text. If a
                                   ' box's type has no such field, the ?. gives Nothing, and
                                   ' Nothing is added to the list.
                                   textos.Add(CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(m)))
                                   m.Close()
                               Next
                           End Sub
        t.Start()
        accao()
        ' Pending messages get one more pass before the timer is disposed.
        Application.DoEvents()
        t.Dispose()
        Return textos
    End Function

    ''' <summary>Types the work's code and Enter, whose Tab moves the focus on, as the user does.</summary>
    Private Shared Sub Escreve(f As FrmConsultaObra, sObra As String)
        f.Tb_Obra.Text = sObra
        f.Tb_Obra.Select()
        ' &H100 is WM_KEYDOWN. Passing it to Control's protected ProcessKeyMessage runs the text
        ' box's own key handling for Enter, as a key press would.
        Dim m = Message.Create(f.Tb_Obra.Handle, &H100, New IntPtr(CInt(Keys.Enter)), IntPtr.Zero)
        GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Tb_Obra, {m})
        ' Selecting the date afterwards takes the focus off Tb_Obra, as the user's Tab would.
        f.Dtp_Inicial.Select()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks an export to a file the user picks. The workbook is saved, then handed to the desktop's opener,
    ''' which Mono 6.8's Process.Start refuses for any document (Win32Exception "Access denied", mono/mono#17204).</summary>
    Private Shared Function Exporta(b As Button, sPath As String) As List(Of String)
        ' The dialog timer is disposed when the click returns, whether or not a file dialog was
        ' ever shown.
        Using tm = Ficheiro(sPath)
            Return Mensagens(Sub()
                                 Try
                                     ' Only Win32Exception is swallowed; any other exception from
                                     ' the click still fails the test.
                                     b.PerformClick()
                                 Catch ex As System.ComponentModel.Win32Exception
                                 End Try
                             End Sub)
        End Using
    End Function

    ''' <summary>While the returned timer runs, the next file dialog is given sPath and Open.</summary>
    Private Shared Function Ficheiro(sPath As String) As Timer
        Dim tm As New Timer With {.Interval = 150}
        AddHandler tm.Tick, Sub()
                                ' File dialogs are found by their type name. The timer stops at
                                ' the first one seen, so only that dialog gets the path.
                                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Visible)
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                ' The file name box is the first plain ComboBox with DropDown
                                ' style. The button is matched on its English text "Open" with the
                                ' mnemonic & removed.
                                f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sPath
                                f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>Runs accao, which opens a modal form T; runs ver on it, then closes it.</summary>
    Private Shared Sub Janela(Of T As Form)(accao As Action, ver As Action(Of T))
        ' ver runs inside a timer tick, where a failed assertion would not reach xUnit. So the
        ' exception is kept in falha and thrown again once accao returns, and visto makes the test
        ' fail if no T ever appeared.
        Dim falha As Exception = Nothing, visto = False
        Dim tm As New Timer With {.Interval = 150}
        AddHandler tm.Tick, Sub()
                                ' LastOrDefault takes the most recently opened visible T.
                                Dim f = Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                visto = True
                                Try
                                    ver(f)
                                Catch ex As Exception
                                    falha = ex
                                End Try
                                ' Closing the form ends its modal loop, which lets accao return.
                                f.Close()
                            End Sub
        tm.Start()
        accao()
        tm.Dispose()
        If falha IsNot Nothing Then Throw falha
        Assert.True(visto)
    End Sub

    ''' <summary>The pages of the print preview that accao opens.</summary>
    Private Shared Function Paginas(accao As Action) As Drawing.Printing.PreviewPageInfo()
        Dim p As Drawing.Printing.PreviewPageInfo() = Nothing
        Janela(Of PrintPreviewDialog)(accao, Sub(d)
                                                 Dim pc As New Drawing.Printing.PreviewPrintController
                                                 ' Printing the dialog's document again through a
                                                 ' PreviewPrintController renders its pages to images
                                                 ' that the tests can count and inspect.
                                                 d.Document.PrintController = pc
                                                 d.Document.Print()
                                                 p = pc.GetPreviewPageInfo()
                                             End Sub)
        Return p
    End Function

    ''' <summary>Double-clicks the grid's row of record r, as the user does.</summary>
    Private Shared Sub DuploClique(g As GridGroupingControl, r As Syncfusion.Grouping.Record)
        ' Making the record current moves the grid's CurrentCell to its row. The protected
        ' OnCellDoubleClick is then raised for column 0 of that row, so the form's double-click
        ' handler runs.
        r.SetCurrent()
        Dim dgv As DataGridView = g.TableControl
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(0, dgv.CurrentCell.RowIndex)})
    End Sub

    ''' <summary>OB1 consulted for March 2024: the work typed, then the period and OK.</summary>
    Private Shared Sub Marco(f As FrmConsultaObra)
        Escreve(f, "OB1")
        f.Dtp_Inicial.Value = New Date(2024, 3, 1)
        f.Dtp_Final.Value = New Date(2024, 3, 31)
        f.Bt_Ok.PerformClick()
    End Sub

    ''' <summary>The fields of a grid record or the cells of a sheet (numbers as Decimal to 2 places).</summary>
    Private Shared Function Valores(r As Object, ParamArray campos As String()) As Object()
        ' For a worksheet, campos are cell addresses; for a record, they are field names. Decimal
        ' and Double values become Decimal rounded to 2 places with Math.Round's default to-even
        ' rule, so a margin of 38.3125… compares equal to 38.31D. Other types pass unchanged.
        Return campos.Select(Function(c) If(TypeOf r Is IXLWorksheet, CType(r, IXLWorksheet).Cell(c).Value, CType(r, Syncfusion.Grouping.Record).GetValue(c))).
            Select(Function(v) If(TypeOf v Is Decimal OrElse TypeOf v Is Double, CObj(Math.Round(CDec(v), 2)), v)).ToArray()
    End Function

    <Fact>
    Public Sub ConsultaAObraNoPeriodoEscrito()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Escreve(f, "OB1")
                ' Typing the code fills the description and the client C1's name, and postal code
                ' 4700 gives Braga.
                Assert.Equal({"Moradia OB1", "Construtora Lda", "Braga"}, {f.Tb_Desc.Text, f.Tb_Nome.Text, f.Tb_DescCP.Text})
                ' Before a period is chosen, the start date is the work's DataInicio and the sales
                ' include the May invoice: 2000 + 999 = 2999.
                Assert.Equal(New Date(2024, 1, 2), f.Dtp_Inicial.Value.Date)
                Assert.Equal(2999D, CDec(f.Tb_Vendas.Text))
                f.Dtp_Inicial.Value = New Date(2024, 3, 1)
                f.Dtp_Final.Value = New Date(2024, 3, 31)
                f.Bt_Ok.PerformClick()
                ' For March: adjudicated 10000 + 500 of extra work = 10500, expected cost 8000 +
                ' 300 = 8300, and sales only the March invoice of 2000.
                Assert.Equal({10500D, 8300D, 2000D}, {CDec(f.Tb_Adj.Text), CDec(f.Tb_CustoPrev.Text), CDec(f.Tb_Vendas.Text)})
                Dim caixas = {f.Tb_Despesas, f.Tb_Artigos, f.Tb_Mao, f.Tb_CustosI, f.Tb_Equip, f.Tb_DespDiv, f.Tb_SubContratos, f.Tb_Consumos, f.Tb_Reter, f.Tb_Custos, f.Tb_MargV, f.Tb_MargP}
                ' Costs are 200 + 400 + 110 + 90 + 150 + 36 + 400 + 60 = 1446; the retention of 50
                ' is not among them. The margin is 2000 − 1446 = 554, and MargP is 554 / 1446 ×
                ' 100 ≈ 38.31, a percentage of costs. Articles are 400: 300 from the FC line plus
                ' the GT's VlMovStk of 100.
                Assert.Equal({200D, 400D, 110D, 90D, 150D, 36D, 400D, 60D, 50D, 1446D, 554D, 38.31D}, caixas.Select(Function(c) CDec(c.Text)).ToArray())
                Dim grelhas = {f.Grid_Vendas, f.Grid_Despesas, f.Grid_Artigos, f.Grid_Art_Res, f.Grid_Mao, f.Grid_DespDiv, f.Grid_Equip, f.Grid_SubContrato, f.Grid_Consumos, f.Grid_Custos, f.Grid_Reter}
                Assert.Equal({1, 1, 2, 2, 2, 1, 1, 1, 1, 1, 1}, grelhas.Select(Function(g) g.Table.Records.Count).ToArray())
                ' Labour by kind of hours at its rate; each article's average unit value.
                Assert.Equal({"Ext1", 2D, 15D, 30D}, Valores(f.Grid_Mao.Table.Records(1), "Tipo", "Quant", "ValorUnit", "Total"))
                ' Cement from the FC averages 300 / 10 = 30. The GT line has Quant 0, so its 20
                ' comes from 100 / QtdOrig 5.
                Assert.Equal({20D, 30D}, f.Grid_Art_Res.Table.Records.Select(Function(r) CDec(r.GetValue("ValorMedio"))).OrderBy(Function(v) v).ToArray())
                ' The withholding document's total, once, though two of its lines share the description.
                Assert.Equal(50D, CDec(f.Grid_Reter.Table.Records(0).GetValue("Valor")))
            End Sub)
    End Sub

    <Fact>
    Public Sub PeriodoSemMovimentosDaMargemZeroEObraInexistenteAvisa()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Marco(f)
                f.Dtp_Inicial.Value = New Date(2024, 2, 1)
                f.Dtp_Final.Value = New Date(2024, 2, 29)
                f.Bt_Ok.PerformClick()
                ' February has no movements, so costs, sales and the margin percentage all show 0
                ' instead of a division by zero, and the grids stay hidden.
                Assert.Equal({0D, 0D, 0D}, {CDec(f.Tb_Custos.Text), CDec(f.Tb_Vendas.Text), CDec(f.Tb_MargP.Text)})
                Assert.False(f.Grid_Vendas.Visible OrElse f.Grid_Mao.Visible)
                Assert.Equal({"A Obra indicada não existe!"}, Mensagens(Sub() Escreve(f, "OB9")))
                ' An unknown work keeps the typed code but clears the description, and Excel
                ' export is disabled.
                Assert.Equal({"OB9", ""}, {f.Tb_Obra.Text, f.Tb_Desc.Text})
                Assert.False(f.Bt_Excel.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelarLimpaOEcra()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Marco(f)
                f.Bt_Cancelar.PerformClick()
                Assert.Equal({"", "", "", "", "", ""}, {f.Tb_Obra.Text, f.Tb_Desc.Text, f.Tb_Vendas.Text, f.Tb_Custos.Text, f.Tb_Adiant.Text, f.Tb_Reg.Text})
                Assert.False(f.Grid_Vendas.Visible)
                Assert.False(f.Bt_Excel.Enabled OrElse f.Bt_Imp.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ImprimeOSeparadorNoEcra()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Marco(f)
                Assert.True(f.Bt_Imp.Visible)
                ' The print covers the grid of the selected tab. The check below looks for any
                ' dark pixel (brightness under 0.5) in the band from y 130 to 189 and x 30 to 329
                ' of the single page.
                f.Painel.SelectedIndex = 9
                Dim b = DirectCast(Assert.Single(Paginas(AddressOf f.Bt_Imp.PerformClick)).Image, Drawing.Bitmap)
                ' The records of the tab's grid below the heading.
                Assert.Contains(Enumerable.Range(130, 60), Function(y) Enumerable.Range(30, 300).Any(Function(x) b.GetPixel(x, y).GetBrightness() < 0.5))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportaParaOModelo()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Marco(f)
                ' As Bt_Excel does, with the template shipped in Mapas (Application.StartupPath is the test host's).
                Dim sFicheiro = "", bDir = True
                ' No message box means no error. The workbook is written to pasta as
                ' Resumo_Obra_OB1.xlsx, read back after the form is closed.
                Assert.Empty(Mensagens(Sub() f.GravaExcel(IO.Path.Combine(raiz, "002_sellaTo", "src", "Mapas", "Modelo_Resumo_Obra.xlsx"), sFicheiro, pasta & "\", bDir)))
                Assert.True(bDir)
            End Sub)
        Using wb As New XLWorkbook(IO.Path.Combine(pasta, "Resumo_Obra_OB1.xlsx"))
            ' C7 holds the work, C29 the costs of 1446, C31 the sales of 2000 and C33 the margin
            ' of 554.
            Assert.Equal({"OB1", 1446D, 2000D, 554D}, Valores(wb.Worksheet("Resumo"), "C7", "C29", "C31", "C33"))
            Dim v = wb.Worksheet("Vendas")
            Assert.Equal({New Date(2024, 3, 5), "FA/2024/A/1", "C1", 2000D}, Valores(v, "B6", "C6", "D6", "F6"))
            ' The one sale is on row 6 and the TOTAL row two rows below it, so the SUM spans only
            ' F6.
            Assert.Equal({"TOTAL", "SUM(F6:F6)"}, {v.Cell("D8").Value, v.Cell("F8").FormulaA1})
            ' The date is written as dd-MM-yyyy text. The Ext1 row is 2 hours × 15 = 30.
            Assert.Equal({"10-03-2024", "Ext1", 15D, 30D}, Valores(wb.Worksheet("Mão Obra"), "B7", "E7", "G7", "H7"))
            Assert.Equal({"D1", "Refeições", "Almoço", 36D}, Valores(wb.Worksheet("Desp. Diversas"), "C6", "D6", "E6", "H6"))
            Assert.Equal({"E1", "Grua", "Elevação", 150D}, Valores(wb.Worksheet("Equipamentos"), "C6", "D6", "E6", "H6"))
            ' Month 3 is written by its Portuguese name.
            Assert.Equal({2024D, "Março", 90D}, Valores(wb.Worksheet("Custos Indiretos"), "B6", "C6", "E6"))
            Assert.Equal({"RD/2024/A/1", 50D}, Valores(wb.Worksheet("Retenções"), "C6", "E6"))
        End Using
    End Sub

    <Fact>
    Public Sub DocumentoAbreNoERP()
        PeloMenu(Of FrmConsultaObra)("2.1",
            Sub(f)
                Marco(f)
                ' The expense grid's first record opens purchase FC 2024/B/1 in the ERP window,
                ' which lists all three of its lines, including those counted as article and
                ' subcontract.
                Janela(Of ERP.JanelaDocumento)(Sub() DuploClique(f.Grid_Despesas, f.Grid_Despesas.Table.Records(0)),
                    Sub(j)
                        Assert.Equal("Documento FC 2024/B/1", j.Text)
                        Assert.Contains("F9", j.Cabecalho.Text)
                        Assert.Equal({"Aluguer de andaime", "Cimento", "Pichelaria"}, j.Linhas.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Descr").Value).ToArray())
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnaliseAgrupadaPorObraAbreAConsulta()
        PeloMenu(Of FrmAnaliseObras)("2.2",
            Sub(f)
                f.dtp_PrData.Value = New Date(2024, 3, 1)
                f.dtp_UltData.Value = New Date(2024, 3, 31)
                f.bt_Atual.PerformClick()
                Application.DoEvents()
                Dim g As DataGridView = f.Grid.TableControl
                ' Collapsed, the grid has one row per work. Expanding gives 13 rows, a second
                ' click collapses it again, and printing leaves it collapsed.
                Assert.Equal(2, g.Rows.Count)
                f.Bt_Expand.PerformClick()
                Application.DoEvents()
                Assert.Equal(13, g.Rows.Count)
                f.Bt_Expand.PerformClick()
                Application.DoEvents()
                Assert.Equal(2, g.Rows.Count)
                Assert.Single(Paginas(AddressOf f.Bt_Imp.PerformClick))
                Assert.Equal(2, g.Rows.Count)
                Dim r = f.Grid.Table.Records.First(Function(x) x.GetValue("CodObra").ToString() = "OB1")
                ' Opening the consultation from the analysis passes OB1 and the analysis period,
                ' so only the March sales of 2000 show.
                Janela(Of FrmConsultaObra)(Sub() DuploClique(f.Grid, r),
                    Sub(c)
                        Assert.Equal({"OB1", "01-03-2024", "31-03-2024"}, {c.Tb_Obra.Text, Format(c.Dtp_Inicial.Value, "dd-MM-yyyy"), Format(c.Dtp_Final.Value, "dd-MM-yyyy")})
                        Assert.Equal(2000D, CDec(c.Tb_Vendas.Text))
                    End Sub)
                Dim sXls = IO.Path.Combine(pasta, "analise.xlsx")
                Assert.Empty(Exporta(f.Bt_Excel, sXls))
                Using wb As New XLWorkbook(sXls)
                    Dim ws = wb.Worksheet(1)
                    ' The exported sheet lists each work's categories by row: OB1's sales on row 9
                    ' and articles on row 11, and OB2's labour of 110 on row 19.
                    Assert.Equal({"OB1", "Vendas", 2000D}, Valores(ws, "A9", "C9", "D9"))
                    Assert.Equal({"OB1", "Artigos", 400D}, Valores(ws, "A11", "C11", "D11"))
                    Assert.Equal({"OB2", "Mão de Obra", 110D}, Valores(ws, "A19", "C19", "D19"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TotaisPorObraImpressosEExportados()
        PeloMenu(Of FrmTotaisObras)("2.3",
            Sub(f)
                f.dtp_Inicial.Value = New Date(2024, 3, 1)
                f.dtp_Final.Value = New Date(2024, 3, 31)
                f.Cb_Estado.SelectedIndex = 3
                f.bt_Atual.PerformClick()
                ' OB1's first record repeats the consultation's figures: costs 1446, adjudicated
                ' 10500, sales 2000, margin 554 and 50 to withhold.
                Assert.Equal({"OB1", 400D, 1446D, 10500D, 2000D, 554D, 50D}, Valores(f.Grid.Table.Records(0), "Obra", "Artigos", "TotCustos", "Adjudicado", "Venda", "Margem", "Reter"))
                Assert.Single(Paginas(AddressOf f.Bt_Imp.PerformClick))
                Dim sXls = IO.Path.Combine(pasta, "totais.xlsx")
                Assert.Empty(Exporta(f.Bt_Excel, sXls))
                Using wb As New XLWorkbook(sXls)
                    Dim ws = wb.Worksheet(1)
                    Assert.Equal({"OB1", 1446D, 10500D}, Valores(ws, "A8", "K8", "L8"))
                    ' Labour is OB2's only cost, so its labour column E and its total cost K both
                    ' hold 110.
                    Assert.Equal({"OB2", 110D, 110D}, Valores(ws, "A9", "E9", "K9"))
                    ' The total in K11 sums column K from row 7 to row 9.
                    Assert.Equal("SUM(K7:K9)", ws.Cell("K11").FormulaA1)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TotaisSoDasObrasNoEstadoEscolhido()
        Dim o As New cl_Obras
        Dim dt = o.Ler("OB2")
        ' With OB2 given a closing date, state index 2 lists OB2 alone. The date is cleared
        ' afterwards because the class's tests share the database, and the other totals test
        ' expects both works.
        dt.Rows(0)("DataFecho") = New Date(2024, 4, 1)
        Assert.True(o.Escrever(dt, "OB2"))
        PeloMenu(Of FrmTotaisObras)("2.3",
            Sub(f)
                f.dtp_Inicial.Value = New Date(2024, 3, 1)
                f.dtp_Final.Value = New Date(2024, 3, 31)
                f.Cb_Estado.SelectedIndex = 2
                f.bt_Atual.PerformClick()
                Assert.Equal({"OB2"}, f.Grid.Table.Records.Select(Function(r) r.GetValue("Obra")))
            End Sub)
        dt.Rows(0)("DataFecho") = DBNull.Value
        Assert.True(o.Escrever(dt, "OB2"))
    End Sub

    <Fact>
    Public Sub PermissoesGravadasECopiadasInibemOMenu()
        Dim u As New Cl_Utilizadores
        For Each c In {"OPER", "OPER2"}
            Dim dt = u.Ler(c)
            ' Each user row is added by position, with a code and the name "Operador " plus the
            ' code.
            dt.Rows.Add(c, "Operador " & c, "x", 1)
            Assert.True(u.Escrever(dt, c))
        Next
        PeloMenu(Of FrmDefinirOpcoes)("4.3",
            Sub(f)
                Dim g As DataGridView = f.Grid.TableControl
                ' Moving the focus to Bt_Conf leaves tb_Codigo, which loads the typed user's name
                ' and options into the form.
                Dim Utilizador = Sub(c As String)
                                     f.tb_Codigo.Text = c
                                     f.tb_Codigo.Select()
                                     f.Bt_Conf.Select()
                                     Application.DoEvents()
                                 End Sub
                Utilizador("OPER")
                Dim opcoes = g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Opcao").FormattedValue)).ToList()
                Assert.Equal({"2", "2.1", "2.2", "2.3"}, opcoes.Where(Function(o) o.StartsWith("2")))
                Assert.Contains("4.3", opcoes)
                ' Estado checked on option 2.1 is saved by Bt_Conf. Loading OPER again shows it
                ' kept, Copiar then carries OPER's options to OPER2, and confirming saves them for
                ' OPER2.
                g.Rows(opcoes.IndexOf("2.1")).Cells("Estado").Value = True
                f.Bt_Conf.PerformClick()
                Utilizador("OPER")
                Assert.True(CBool(g.Rows(opcoes.IndexOf("2.1")).Cells("Estado").Value))
                f.bt_Copiar.PerformClick()
                Utilizador("OPER2")
                Assert.Equal("Operador OPER2", f.Desc_Uti.Text)
                f.Bt_Conf.PerformClick()
            End Sub)
        ' mySession is global. The next test's constructor calls Usa, which sets User_Id back to
        ' ADMIN.
        mySession.User_Id = "OPER2"
        Dim main As New FrmMain
        main.Show()
        ' Only second-level menu items with a Tag are keyed, by that Tag; a repeated Tag would
        ' make ToDictionary throw.
        Dim itens = main.MenuStrip1.Items.Cast(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).Where(Function(i) i.Tag IsNot Nothing).ToDictionary(Function(i) CStr(i.Tag))
        ' OPER2 got the copied checked state for 2.1, so that item is disabled while 2.2 stays
        ' enabled.
        Assert.False(itens("2.1").Enabled)
        Assert.True(itens("2.2").Enabled)
        main.Close()
    End Sub
End Class
