Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' The autos (issue 8): FrmAutos opened as FrmNewObras opens it, on a work with a budget (1000), an extra
' work with its own budget (100) and advances (300, 200 of them recovered by the autos).
Public Class AutosTests
    Implements IClassFixture(Of BaseDadosTeste)
    Private ReadOnly fx As BaseDadosTeste

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    Private Sub Obra(sObra As String)
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, ValorOrc, DataCriacao) VALUES ('" & sObra & "', 'Moradia', 1000, '2025-01-10');" & vbLf &
            "INSERT INTO isi_OBR_Orcamentos (CodObra, NumLinha, ArtOrc, Descr, Un, QuantOrc, PUnitOrc, TotalOrc, QuantFat, TotalFat, Tipo) VALUES " &
            "('" & sObra & "', 1, 'PAREDE', 'Parede', 'M2', 10, 50, 500, 0, 0, 0), ('" & sObra & "', 2, 'PORTA', 'Porta', 'UN', 4, 125, 500, 0, 0, 0), " &
            "('" & sObra & "', 1, 'MURO', 'Muro', 'M', 5, 20, 100, 0, 0, 1);" & vbLf &
            "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor, CustoPrevisto, ValorFat) VALUES ('" & sObra & "', 1, '2025-02-01', 'Muro', 100, 80, 0);" & vbLf &
            "INSERT INTO isi_OBR_Adiantamentos (CodObra, Data, Descr, ValorAd, ValorReg, Inc_Autos) VALUES " &
            "('" & sObra & "', '2025-01-15', 'Sinal', 200, 0, 1), ('" & sObra & "', '2025-01-20', 'Outro', 100, 0, 0)")
    End Sub

    Private Shared Function Auto(f As FrmAutos) As FrmAutos
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Types a quantity in the line's Qtd Auto cell and leaves the cell.</summary>
    Private Shared Sub Quantidade(f As FrmAutos, linha As Integer, q As String)
        Dim g As DataGridView = f.Grid.TableControl
        g.CurrentCell = g.Rows(linha).Cells("QuantAuto")
        g.BeginEdit(True)
        g.EditingControl.Text = q
        g.CurrentCell = g.Rows(linha).Cells("Descr")
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub AutoDaObraCriadoAbertoEditadoEApagado()
        Obra("AU1")
        ' Bt_NovoAuto: a new auto for the work.
        Dim f = Auto(New FrmAutos With {.inCodObra = "AU1", .bRefresca = False, .InOp = 1, .bNovoAuto = True})
        Assert.Equal("1", f.Tb_NoAuto.Text)
        Assert.Equal(1000D.ToString("n2"), f.Tb_TotalOrc.Text)
        Quantidade(f, 0, "3")
        Quantidade(f, 1, "1")
        Assert.Equal(150D, CDec(f.Grid.Table.Records(0).GetValue("TotalAuto")))
        Assert.Equal(275D.ToString("n2"), f.Tb_TotalAuto.Text)
        f.Bt_Conf.PerformClick()
        Assert.True(f.bRefresca)
        Dim extrato = New Cl_Autos().ExtratoAutosGerais("AU1")
        Assert.Equal(275D, CDec(extrato.Select("NoAuto = 1")(0)("Valor")))

        ' Double-click on its row: opened again with its lines, edited.
        f = Auto(New FrmAutos With {.inCodObra = "AU1", .bRefresca = False, .InOp = 1, .inNoAuto = 1})
        Assert.Equal(3D, CDec(f.Grid.Table.Records(0).GetValue("QuantAuto")))
        Assert.Equal(275D.ToString("n2"), f.Tb_TotalAuto.Text)
        Quantidade(f, 0, "4")
        f.Cb_Estado.SelectedIndex = 1
        f.Bt_Conf.PerformClick()
        Dim cab = New Cl_Autos().LerCabAuto("AU1", 1, 0).Rows(0)
        Assert.Equal(1, CInt(cab("Estado")))
        Assert.Equal(325D, CDec(New Cl_Autos().ExtratoAutosGerais("AU1").Select("NoAuto = 1")(0)("Valor")))

        ' The next new auto takes number 2; deleting auto 1 leaves only the budget row.
        Assert.Equal("2", Auto(New FrmAutos With {.inCodObra = "AU1", .InOp = 1, .bNovoAuto = True}).Tb_NoAuto.Text)
        f = Auto(New FrmAutos With {.inCodObra = "AU1", .bRefresca = False, .InOp = 1, .inNoAuto = 1})
        Assert.Equal(1, Mensagens(Sub() f.Bt_Anular.PerformClick(), "Yes"))
        Assert.True(f.bRefresca)
        Assert.Equal(0, New Cl_Autos().LerLinhasAuto("AU1", 1, 0).Rows.Count)
        Assert.Equal(-1, CInt(New Cl_Autos().ExtratoAutosGerais("AU1").Rows.Cast(Of DataRow).Single()("NoAuto")))
    End Sub

    <Fact>
    Public Sub AutoDeTrabalhoAMaisMedeOSeuOrcamento()
        Obra("AU2")
        ' Bt_NovoAuto_TM on the extra work's row (IdSel 1).
        Dim f = Auto(New FrmAutos With {.inCodObra = "AU2", .bRefresca = False, .InOp = 2, .bNovoAuto = True, .iIdsel = 1, .bObraTM = True})
        Assert.Equal(1, f.Grid.Table.Records.Count)
        Assert.Equal("Muro", f.Grid.Table.Records(0).GetValue("Descr"))
        Assert.Equal(100D.ToString("n2"), f.Tb_TotalOrc.Text)
        Quantidade(f, 0, "2")
        f.Bt_Conf.PerformClick()
        Dim tm = New Cl_Autos().ExtratoAutosTM("AU2").Select("NoAuto = 1")
        Assert.Equal(40D, CDec(tm.Single()("Valor")))
        Assert.Equal(1, CInt(tm.Single()("TM")))
        Assert.Equal(0, New Cl_Autos().LerCabAuto("AU2", 1, 0).Rows.Count)
    End Sub

    <Fact>
    Public Sub AdiantamentosMostraARecuperacaoDoAuto()
        Obra("AU3")
        Dim f = Auto(New FrmAutos With {.inCodObra = "AU3", .InOp = 1, .bNovoAuto = True})
        Quantidade(f, 0, "3")
        Dim linhas As New List(Of String)
        Durante(Sub() f.Bt_Adiantamentos.PerformClick(),
                Sub(j)
                    Dim a = TryCast(j, FrmAdiantamentos)
                    If a Is Nothing Then Return
                    For Each r In a.Grid_Ad.Table.Records
                        linhas.Add(r.GetValue("Descr") & "|" & r.GetValue("ValorReg").ToString())
                    Next
                    a.Bt_sair.PerformClick()
                End Sub)
        ' Rate 300 / 1000 = 0.3 of the auto's 150; only the advance that counts for the autos recovers.
        Assert.Equal({"Sinal|45.00", "Outro|"}, linhas.Select(Function(s) s.Replace(",", ".")).ToArray())
        f.Close()
    End Sub
End Class
