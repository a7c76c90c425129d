Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' The autos from FrmNewObras (Obras, 1.1): the work's and the extra work's autos statements,
' new autos (Auto, Auto TM), opened again from their rows (double-click), edited and deleted.
Public Class AutosFichaTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' Path returned by PreparaObras; each test's Dispose deletes it.
    ''' </summary>
    Private ReadOnly ini As String

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        ini = PreparaObras(fx.Nome)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ini)
    End Sub

    ''' <summary>Runs accao; fills the FrmAutos it opens with quantities (line, text) and confirms, or deletes it.
    ''' With adiantamentos, its Adiantamentos are looked at before confirming: each advance's Descr|ValorReg.</summary>
    Private Shared Sub NoAuto(accao As Action, quantidades As String(), Optional bAnula As Boolean = False, Optional adiantamentos As List(Of String) = Nothing)
        Durante(accao, Sub(j)
                           ' Durante passes each form it sees to this handler; anything that is
                           ' not a FrmAutos is ignored.
                           Dim a = TryCast(j, FrmAutos)
                           If a Is Nothing Then Return
                           If bAnula Then
                               ' Deleting fills nothing: Bt_Anular is clicked and its confirmation
                               ' is answered with Yes.
                               Mensagens(Sub() a.Bt_Anular.PerformClick(), "Yes")
                               Return
                           End If
                           Dim g As DataGridView = a.Grid.TableControl
                           For i = 0 To quantidades.Length - 1
                               ' Quantity i goes into row i, so the array must follow the grid's
                               ' row order; moving the current cell to Descr afterwards commits
                               ' the edited text the way a user leaving the cell would.
                               g.CurrentCell = g.Rows(i).Cells("QuantAuto")
                               g.BeginEdit(True)
                               g.EditingControl.Text = quantidades(i)
                               g.CurrentCell = g.Rows(i).Cells("Descr")
                           Next
                           If adiantamentos IsNot Nothing Then
                               ' The advances are read and their form closed before Bt_Conf, so
                               ' the list holds what the auto showed before confirming.
                               Durante(Sub() a.Bt_Adiantamentos.PerformClick(),
                                       Sub(j2)
                                           Dim ad = TryCast(j2, FrmAdiantamentos)
                                           If ad Is Nothing Then Return
                                           ' Commas become dots so the text compares the same
                                           ' whatever the decimal separator; a null ValorReg gives
                                           ' an empty value, as in "Outro|".
                                           For Each r In ad.Grid_Ad.Table.Records : adiantamentos.Add(r.GetValue("Descr") & "|" & r.GetValue("ValorReg").ToString().Replace(",", ".")) : Next
                                           ad.Bt_sair.PerformClick()
                                       End Sub)
                           End If
                           a.Bt_Conf.PerformClick()
                       End Sub)
    End Sub

    ''' <summary>Double-clicks the row of the statement whose column sCol holds sValor.</summary>
    Private Shared Sub DuploClique(grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, sCol As String, sValor As String)
        Dim g As DataGridView = grid.TableControl
        ' Compares the values as text, so "1" matches a numeric NoAuto of 1; with no match
        ' FindIndex gives -1 and the next line throws.
        Dim r = grid.Table.Records.ToList().FindIndex(Function(x) x.GetValue(sCol).ToString() = sValor)
        grid.Table.Records(r).SetCurrent()
        ' Calls DataGridView's protected OnCellDoubleClick by reflection on the current cell, so
        ' the form's double-click handling runs for the record just made current.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, g.CurrentCell.RowIndex)})
    End Sub

    Private Shared Function Valores(grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl) As String()
        ' Each record becomes NoAuto|Tipo|ValorAuto, the value with two decimals and a dot, empty
        ' when null: "|Orc|" is a row of Tipo Orc with no auto number, "1||275.00" auto 1 worth
        ' 275.
        Return grid.Table.Records.Select(Function(r) r.GetValue("NoAuto").ToString() & "|" & r.GetValue("Tipo").ToString() & "|" & If(IsDBNull(r.GetValue("ValorAuto")), "", CDec(r.GetValue("ValorAuto")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))).ToArray()
    End Function

    <Fact>
    Public Sub AutosDaObraEDoTrabalhoAMaisPelaFicha()
        ' AF1 has two Tipo 0 budget lines (10 at 50, 4 at 125) and a Tipo 1 line of 5 at 20 that
        ' the Auto TM below draws on, plus extra work 1 worth 100.
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, ValorOrc, ValorFat, DataCriacao) VALUES ('AF1', 'Moradia', 1000, 0, '2025-01-10');" & vbLf &
            "INSERT INTO isi_OBR_Orcamentos (CodObra, NumLinha, ArtOrc, Descr, Un, QuantOrc, PUnitOrc, TotalOrc, QuantFat, TotalFat, Tipo) VALUES " &
            "('AF1', 1, 'PAREDE', 'Parede', 'M2', 10, 50, 500, 0, 0, 0), ('AF1', 2, 'PORTA', 'Porta', 'UN', 4, 125, 500, 0, 0, 0), ('AF1', 1, 'MURO', 'Muro', 'M', 5, 20, 100, 0, 0, 1);" & vbLf &
            "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor, CustoPrevisto, ValorFat) VALUES ('AF1', 1, '2025-02-01', 'Muro', 100, 80, 0)")
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                ObrasFichaTests.Carrega(f, "AF1")
                ' Auto: a new auto of the work, in the autos statement.
                NoAuto(Sub() f.Bt_NovoAuto.PerformClick(), {"3", "1"})
                f.Painel.SelectedIndex = 4
                Assert.Equal({"|Orc|", "1||275.00"}, Valores(f.Grid_AutosObra))
                ' Opened again from its row, edited.
                NoAuto(Sub() DuploClique(f.Grid_AutosObra, "NoAuto", "1"), {"4"})
                Assert.Equal({"|Orc|", "1||325.00"}, Valores(f.Grid_AutosObra))
                ' Auto TM on the extra work's budget row.
                f.Painel.SelectedIndex = 5
                ' Lets the tab change be processed before the grid's first record is made current.
                Application.DoEvents()
                f.Grid_AutosTM.Table.Records(0).SetCurrent()
                NoAuto(Sub() f.Bt_NovoAuto_TM.PerformClick(), {"2"})
                ' 2 on Muro at 20 gives 40; Saldo 60 is Muro's 100 less that 40.
                Assert.Equal({"|Orc(1)|", "1||40.00"}, Valores(f.Grid_AutosTM))
                Assert.Equal(60D, CDec(f.Grid_AutosTM.Table.Records(1).GetValue("Saldo")))
                ' Deleted from its row.
                NoAuto(Sub() DuploClique(f.Grid_AutosTM, "NoAuto", "1"), {}, True)
                Assert.Equal({"|Orc(1)|"}, Valores(f.Grid_AutosTM))
                f.Painel.SelectedIndex = 4
                NoAuto(Sub() DuploClique(f.Grid_AutosObra, "NoAuto", "1"), {}, True)
                Assert.Equal({"|Orc|"}, Valores(f.Grid_AutosObra))
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoTMRecuperaOsAdiantamentosPeloOrcamentoDaObra()
        ' AF2's budget is 1000 (20 at 50) and the extra work 100; Sinal (200) counts for autos
        ' (Inc_Autos 1) and Outro (100) does not.
        BaseDadosTeste.Executa(fx.Nome,
            "INSERT INTO isi_OBR_Obras (CodObra, DescrObra, ValorOrc, ValorFat, DataCriacao) VALUES ('AF2', 'Moradia', 1000, 0, '2025-01-10');" & vbLf &
            "INSERT INTO isi_OBR_Orcamentos (CodObra, NumLinha, ArtOrc, Descr, Un, QuantOrc, PUnitOrc, TotalOrc, QuantFat, TotalFat, Tipo) VALUES " &
            "('AF2', 1, 'PAREDE', 'Parede', 'M2', 20, 50, 1000, 0, 0, 0), ('AF2', 1, 'MURO', 'Muro', 'M', 5, 20, 100, 0, 0, 1);" & vbLf &
            "INSERT INTO isi_OBR_TrabAMais (CodObra, IdTrab, DataTrab, Descr, Valor, CustoPrevisto, ValorFat) VALUES ('AF2', 1, '2025-02-01', 'Muro', 100, 80, 0);" & vbLf &
            "INSERT INTO isi_OBR_Adiantamentos (CodObra, Data, Descr, ValorAd, ValorReg, Inc_Autos) VALUES ('AF2', '2025-01-15', 'Sinal', 200, 0, 1), ('AF2', '2025-01-20', 'Outro', 100, 0, 0)")
        Dim adiantamentos As New List(Of String)
        PeloMenu(Of FrmNewObras)("1.1",
            Sub(f)
                ObrasFichaTests.Carrega(f, "AF2")
                f.Painel.SelectedIndex = 5
                Application.DoEvents()
                f.Grid_AutosTM.Table.Records(0).SetCurrent()
                ' Only the advances list is checked; it is filled while the auto is open, before
                ' Bt_Conf.
                NoAuto(Sub() f.Bt_NovoAuto_TM.PerformClick(), {"2"}, adiantamentos:=adiantamentos)
            End Sub)
        ' The work's advances (300) at the rate of the work's budget (1000), not the extra work's (100): 0.3 of the auto's 40.
        Assert.Equal({"Sinal|12.00", "Outro|"}, adiantamentos)
    End Sub
End Class
