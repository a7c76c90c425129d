Imports Xunit
Imports System.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports sellaTo

' Parameters and users: FrmParametros and FrmUtilizadores from FrmMain's Sistema menu.
Public Class SistemaTests
    Implements IClassFixture(Of BaseDadosTeste)
    ''' <summary>
    ''' One fixture instance is shared by every test in this class through xUnit's IClassFixture, so
    ''' both tests work against the same test database.
    ''' </summary>
    Private ReadOnly fx As BaseDadosTeste

    ''' <summary>
    ''' xUnit builds a new SistemaTests for each test and passes in the shared fixture, so Usa runs
    ''' once before every test.
    ''' </summary>
    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    ''' <summary>
    ''' Each call opens a fresh AcessoDados on the session's connection string, so it reads what the
    ''' forms have already saved.
    ''' </summary>
    Private Function Le(sql As String) As DataTable
        Return New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}.DataTable_Get(sql)
    End Function

    <Fact>
    Public Sub ParametrosCriadosEditadosEApagados()
        Dim main As New FrmMain
        main.Show()
        Dim textos As New List(Of String)
        Dim tm = RespondeSim(textos)
        ' This first opening expects ObraCI to be empty, so the test needs a parameters table with
        ' no saved row.
        Assert.True(AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f)
                                                      Assert.Equal("", f.Tb_ObraCI.Text)
                                                      f.Tb_ObraCI.Text = "CI" : f.Tb_Desc.Text = "Desconto" : f.Tb_SeCI.Text = "A"
                                                      f.Bt_Conf.PerformClick()
                                                  End Sub))
        ' The second opening must show the saved description, and it changes only ObraCI, so
        ' saving has to update the row rather than add one.
        AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f)
                                                      Assert.Equal("Desconto", f.Tb_Desc.Text)
                                                      f.Tb_ObraCI.Text = "CI2"
                                                      f.Bt_Conf.PerformClick()
                                                  End Sub)
        Dim dt = Le("SELECT Numero, ObraCI, DescFat, SerieCI, Setor FROM isi_OBR_Parametros")
        Assert.Equal(1, dt.Rows.Count)
        ' Numero comes back as a Short. Setor was never typed into, so it is stored as an empty
        ' string.
        Assert.Equal({CObj(CShort(1)), "CI2", "Desconto", "A", ""}, dt.Rows(0).ItemArray)

        Assert.True(AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f) f.bt_Anular.PerformClick()))
        tm.Dispose()
        main.Close()
        ' Only the deletion asks for confirmation, so both saves above must finish without raising
        ' a message.
        Assert.Equal({"Confirma a anulação dos Parâmetros? "}, textos)
        Assert.Equal(0, Le("SELECT * FROM isi_OBR_Parametros").Rows.Count)
    End Sub

    <Fact>
    Public Sub UtilizadorCriadoEditadoEApagado()
        Dim main As New FrmMain
        main.Show()
        Dim textos As New List(Of String)
        Dim tm = RespondeSim(textos)
        ' Typing the code alone does not load the user; ValidateChildren runs the same validation
        ' that leaving the field would.
        Dim escolhe = Sub(f As FrmUtilizadores, sCod As String)
                          f.Tb_codigo.Text = sCod
                          f.ValidateChildren()
                      End Sub
        ' The pick list: JOAO's row, Enter.
        Dim lista As New Timer With {.Interval = 150}
        ' Every 150 ms the handler looks for a visible "Lista de Utilizadores" form. It stops the
        ' timer before acting so the row is picked only once, then selects JOAO and sends Enter to
        ' the grid.
        AddHandler lista.Tick, Sub()
                                   Dim j = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "Lista de Utilizadores" AndAlso x.Visible)
                                   If j Is Nothing Then Exit Sub
                                   lista.Stop()
                                   Dim g = j.Controls.OfType(Of GridGroupingControl).Single()
                                   ' Single throws if the grid lists JOAO zero or several times.
                                   g.Table.Records.Single(Function(r) r.GetValue("Código").ToString() = "JOAO").SetCurrent()
                                   g.TableControl.PreProcessMessage(Message.Create(g.TableControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
                               End Sub
        AbreDoMenu(Of FrmUtilizadores)(main, "4.2", Sub(f)
                                                        escolhe(f, "JOAO")
                                                        f.tb_nome.Text = "João" : f.tb_password.Text = "Segredo 1" : f.cb_Nivel.SelectedIndex = 1
                                                        f.Bt_Conf.PerformClick()
                                                        Assert.Equal("", f.Tb_codigo.Text)
                                                        ' The timer starts just before the list button is
                                                        ' clicked, so it is already polling when the list
                                                        ' window appears.
                                                        lista.Start()
                                                        f.Bt_lista.PerformClick()
                                                        ' The {TAB} it sends reaches no window under Xvfb (no window has the focus): moved as Tab does.
                                                        f.SelectNextControl(f.Tb_codigo, True, True, True, True)
                                                        ' Choosing JOAO from the list reloads the values
                                                        ' saved earlier, and level index 1 is shown as
                                                        ' "Gestor".
                                                        Assert.Equal({"João", "Segredo 1", "Gestor"}, {f.tb_nome.Text, f.tb_password.Text, f.cb_Nivel.Text})
                                                        f.tb_nome.Text = "João Silva" : f.cb_Nivel.SelectedIndex = 2
                                                        f.Bt_Conf.PerformClick()
                                                    End Sub)
        ' Rows(0) fails if JOAO is missing from either table, because the join needs both rows.
        Dim u = Le("SELECT u.Nome, u.Password, o.Nivel FROM isi_Utilizadores u JOIN isi_Utilizadores_OBR o ON o.CodUtil=u.CodUtil WHERE u.CodUtil='JOAO'").Rows(0)
        Assert.Equal("João Silva", u("Nome"))
        Assert.Equal(2, CInt(u("Nivel")))
        ' The stored password must differ from the typed one, yet Utilizador_ValidarPassword still
        ' accepts the typed one.
        Assert.NotEqual("Segredo 1", u("Password"))
        Assert.True(New Cl_Utilizadores().Utilizador_ValidarPassword("JOAO", "Segredo 1", "", 0, "", ""))

        AbreDoMenu(Of FrmUtilizadores)(main, "4.2", Sub(f)
                                                        escolhe(f, "JOAO")
                                                        f.Bt_Anular.PerformClick()
                                                        Assert.Equal("", f.tb_nome.Text)
                                                    End Sub)
        tm.Dispose()
        lista.Dispose()
        main.Close()
        Assert.Equal({"Confirma a anulação do Utilizador? "}, textos)
        ' The UNION returns a row if JOAO remains in either table, so deletion must remove it from
        ' both.
        Assert.Equal(0, Le("SELECT CodUtil FROM isi_Utilizadores WHERE CodUtil='JOAO' UNION SELECT CodUtil FROM isi_Utilizadores_OBR WHERE CodUtil='JOAO'").Rows.Count)
    End Sub
End Class
