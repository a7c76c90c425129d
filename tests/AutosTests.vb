Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' The autos: FrmAutos opened as FrmNewObras opens it, on a work with a budget (1000), an extra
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
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, ValorOrc, DataCriacao) VALUES (@Obra, 'Moradia', 1000, '2025-01-10');" & vbLf &
            "INSERT INTO isi_OBR_Orcamentos (CodObra, NumLinha, ArtOrc, Descr, Un, QuantOrc, PUnitOrc, TotalOrc, QuantFat, TotalFat, Tipo) VALUES " &
            "(@Obra, 1, 'PAREDE', 'Parede', 'M2', 10, 50, 500, 0, 0, 0), (@Obra, 2, 'PORTA', 'Porta', 'UN', 4, 125, 500, 0, 0, 0), " &
            "(@Obra, 1, 'MURO', 'Muro', 'M', 5, 20, 100, 0, 0, 1);" & vbLf &
            "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor, CustoPrevisto, ValorFat) VALUES (@Obra, 1, '2025-02-01', 'Muro', 100, 80, 0);" & vbLf &
            "INSERT INTO isi_OBR_Adiantamentos (CodObra, Data, Descr, ValorAd, ValorReg, Inc_Autos) VALUES " &
            "(@Obra, '2025-01-15', 'Sinal', 200, 0, 1), (@Obra, '2025-01-20', 'Outro', 100, 0, 0)", New Dictionary(Of String, Object) From {{"@Obra", sObra}})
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
