Imports Xunit
Imports sellaTo

' Parameters and users (issue 11): FrmParametros and FrmUtilizadores from FrmMain's Sistema menu.
Public Class SistemaTests
    Implements IClassFixture(Of BaseDadosTeste)
    Private ReadOnly fx As BaseDadosTeste

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    Private Function Le(sql As String) As DataTable
        Return New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}.DataTable_Get(sql)
    End Function

    <Fact>
    Public Sub ParametrosCriadosEditadosEApagados()
        Dim main As New FrmMain
        main.Show()
        Dim textos As New List(Of String)
        Dim tm = RespondeSim(textos)
        Assert.True(AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f)
                                                      Assert.Equal("", f.Tb_ObraCI.Text)
                                                      f.Tb_ObraCI.Text = "CI" : f.Tb_Desc.Text = "Desconto" : f.Tb_SeCI.Text = "A"
                                                      f.Bt_Conf.PerformClick()
                                                  End Sub))
        AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f)
                                                      Assert.Equal("Desconto", f.Tb_Desc.Text)
                                                      f.Tb_ObraCI.Text = "CI2"
                                                      f.Bt_Conf.PerformClick()
                                                  End Sub)
        Dim dt = Le("SELECT Numero, ObraCI, DescFat, SerieCI, Setor FROM isi_OBR_Parametros")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal({CObj(CShort(1)), "CI2", "Desconto", "A", ""}, dt.Rows(0).ItemArray)

        Assert.True(AbreDoMenu(Of FrmParametros)(main, "4.1", Sub(f) f.bt_Anular.PerformClick()))
        tm.Dispose()
        main.Close()
        Assert.Equal({"Confirma a anulação dos Parâmetros? "}, textos)
        Assert.Equal(0, Le("SELECT * FROM isi_OBR_Parametros").Rows.Count)
    End Sub
End Class
