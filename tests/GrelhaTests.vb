' Drives real forms in-process through their grids, sending user actions to each grid's inner
' DataGridView (its TableControl) and reading results back from the grid's records or the test
' database. Each test builds a form in a known state with a helper, then acts on it. Tecla
' delivers a key, and Mensagens counts and closes the message boxes an action raises so nothing
' blocks. Editing follows a fixed order: set the current cell, begin the edit, change the editor's
' text, then move the current cell so the edit is committed and validated.
Imports Xunit
Imports System.Windows.Forms
Imports sellaTo
Imports Syncfusion.Windows.Forms.Grid.Grouping

' The grid stand-ins through the forms that use them: columns, formats and sums of FrmTotaisObras,
' FrmTrabalhosAMais' editing (validation, Enter, deleting) and a cl_Listas pick list.
' The user's actions go to the inner DataGridView (the grid's TableControl): current cell, editing, keys.
Public Class GrelhaTests
    Implements IClassFixture(Of BaseDadosTeste)
    Private ReadOnly fx As BaseDadosTeste

    ''' <summary>
    ''' The fixture is shared by every test in the class, and its Usa call runs before any form
    ''' reads data.
    ''' </summary>
    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    Private Shared Sub Tecla(c As Control, k As Keys)
        ' The value &H100 is the Windows WM_KEYDOWN message, so the control's key preprocessing
        ' sees it as a real key press. DoEvents then lets the handlers queued by that key run
        ' before the test asserts.
        c.PreProcessMessage(Message.Create(c.Handle, &H100, New IntPtr(CInt(k)), IntPtr.Zero))
        Application.DoEvents()
    End Sub

    ''' <summary>Runs a user action; counts and closes the message boxes it shows.</summary>
    Private Shared Function Mensagens(accao As Action) As Integer
        Dim n = 0
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while a modal box pumps
        ' messages inside accao. Each tick closes, and counts once, every open form whose type
        ' name contains "MessageBox".
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each m In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                   n += 1
                                   m.Close()
                               Next
                           End Sub
        t.Start()
        accao()
        Application.DoEvents()
        ' Disposing the timer stops it, so boxes shown after the action are neither closed nor
        ' counted.
        t.Dispose()
        Return n
    End Function

    ''' <summary>FrmTotaisObras showing the rows given, as Processar leaves it.</summary>
    Private Shared Function Totais(ParamArray valores As Decimal()) As FrmTotaisObras
        Dim f As New FrmTotaisObras
        ' The form is shown through Mensagens so that any box raised while it loads is closed
        ' instead of blocking.
        Mensagens(AddressOf f.Show)
        Dim dt As New DataTable
        f.CriaDataTable(dt)
        For i = 0 To valores.Length - 1
            Dim r = dt.NewRow()
            r("Obra") = "OB" & i
            r("Descr") = "Obra " & i
            ' Every numeric column gets the row's single value, so each column's sum equals the
            ' sum of the arguments.
            For Each c In {"Artigos", "Despesas", "MaoObra", "DespDiv", "Equip", "SubContrato", "Consumos", "CI", "TotCustos", "Adjudicado", "Venda", "Margem", "Reter"}
                r(c) = valores(i)
            Next
            dt.Rows.Add(r)
        Next
        f.ActGrelha(f.Grid, False, False, False)
        f.ActGrelhaCampos(f.Grid, dt)
        f.Grid.Visible = True
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub TotaisMostraColunasFormatosESomas()
        ' The expected sums are 1234.5 + 0 + 10 = 1244.5, and the zero row is expected to show as
        ' blank.
        Dim f = Totais(1234.5D, 0D, 10D)
        Dim somas As New Dictionary(Of String, String)
        AddHandler f.Grid.QueryCellStyleInfo,
            Sub(s, e)
                ' This event fires while cells are painted, so Refresh and DoEvents are what fill
                ' the dictionary, keyed by summary column name.
                If e.TableCellIdentity.TableCellType = GridTableCellType.SummaryFieldCell Then somas(e.TableCellIdentity.SummaryColumn.Name) = CStr(e.Style.CellValue)
            End Sub
        f.Grid.Refresh()
        Application.DoEvents()
        Dim g As DataGridView = f.Grid.TableControl
        ' There are 15 columns: Obra, Descr and the 13 numeric columns, which also give the 13
        ' summaries checked below.
        Assert.Equal(15, g.Columns.Count)
        Assert.Equal("Mão Obra", g.Columns("MaoObra").HeaderText)
        Assert.Equal(240, g.Columns("Descr").Width)
        Assert.Equal(1234.5D.ToString("### ### ##0.00"), g.Rows(0).Cells("Artigos").FormattedValue)
        Assert.Equal("", CStr(g.Rows(1).Cells("Artigos").FormattedValue).Trim())
        Assert.Equal(1244.5D.ToString("### ### ##0.00"), somas("Total1"))
        Assert.Equal(13, somas.Count)
        f.Close()
    End Sub

    ''' <summary>FrmTrabalhosAMais in edit mode over a work's extra works 1 (with an auto) and 2.</summary>
    Private Function Trabalhos(sObra As String) As FrmTrabalhosAMais
        Dim o As New cl_Obras
        Dim dt = o.LerTrab(sObra, -1)
        dt.Rows.Add(sObra, 1, New Date(2025, 3, 1), "Muro", 100D, 80D, 0D)
        dt.Rows.Add(sObra, 2, New Date(2025, 3, 2), "Porta", 50D, 40D, 0D)
        Assert.True(o.EscreverTrabalhos(dt, 0, False))
        ' An auto numbered 1 for this work makes extra work 1 the row that the delete test expects
        ' to be refused.
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_obr_autos (CodObra, NoAuto, Tipo) VALUES (@Obra, 1, 1)", New Dictionary(Of String, Object) From {{"@Obra", sObra}})
        ' Each test uses its own work code, such as OB1, OB2 or OB3, so tests sharing the fixture
        ' database don't see each other's rows.
        Dim f As New FrmTrabalhosAMais With {.inCodObra = sObra, .inDescr = "Obra", .inTipo = 0, .bSai = False}
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub TrabalhosValidaAoSairDaCelulaComAOutraMarcaDecimal()
        Dim f = Trabalhos("OB1")
        Dim g As DataGridView = f.Grid.TableControl
        Dim c = g.Columns("CustoPrevisto").Index
        ' This picks whichever of "." and "," the current culture does not use as its decimal
        ' mark.
        Dim outro = If(Application.CurrentCulture.NumberFormat.NumberDecimalSeparator = ".", ",", ".")
        g.CurrentCell = g.Rows(0).Cells(c)
        g.BeginEdit(True)
        g.EditingControl.Text = "12" & outro & "5"
        ' Moving the current cell ends the edit, which runs the form's validation.
        g.CurrentCell = g.Rows(1).Cells(c)
        ' The form's handler turns the other decimal mark into the culture's; that text is what is kept.
        Assert.Equal(12.5D, CDec(f.Grid.Table.Records(0).GetValue("CustoPrevisto")))
        f.Close()
    End Sub

    <Fact>
    Public Sub TrabalhosEnterSaltaAsColunasSoDeLeitura()
        Dim f = Trabalhos("OB2")
        Dim g As DataGridView = f.Grid.TableControl
        g.CurrentCell = g.Rows(0).Cells(g.Columns("Descr").Index)
        ' From Descr, Enter is expected to land on CustoPrevisto. A second Enter is expected to
        ' wrap to DataTrab on the next row.
        Tecla(g, Keys.Enter)
        Assert.Equal("CustoPrevisto", g.Columns(g.CurrentCell.ColumnIndex).Name)
        Tecla(g, Keys.Enter)
        Assert.Equal(1, g.CurrentCell.RowIndex)
        Assert.Equal("DataTrab", g.Columns(g.CurrentCell.ColumnIndex).Name)
        f.Close()
    End Sub

    <Fact>
    Public Sub TrabalhosApagarComAutosECanceladoSemAutosSai()
        Dim f = Trabalhos("OB3")
        Dim g As DataGridView = f.Grid.TableControl
        g.CurrentCell = g.Rows(0).Cells(0)
        ' Deleting row 0 (work 1, which has an auto) is expected to show one box and keep both
        ' records. Deleting row 1 is then expected to show none.
        Assert.Equal(1, Mensagens(Sub() Tecla(g, Keys.Delete)))
        Assert.Equal(2, f.Grid.Table.Records.Count)

        g.CurrentCell = g.Rows(1).Cells(0)
        Assert.Equal(0, Mensagens(Sub() Tecla(g, Keys.Delete)))
        Assert.Equal(1, f.Grid.Table.Records.Count)
        ' Confirming saves the grid, so the database should now hold only work 1.
        f.Bt_Conf.PerformClick()
        Assert.Equal(1, New cl_Obras().LerTrab("OB3", -1).Rows.Count)

        ' A work added and saved next takes the freed id 2, and stays.
        For Each c In {"DataTrab|" & New Date(2025, 3, 5).ToShortDateString(), "Descr|Janela"}
            ' Each entry is "column|text". After the deletion, row 1 is the empty input row, and
            ' moving to row 0 commits each value.
            g.CurrentCell = g.Rows(1).Cells(g.Columns(c.Split("|"c)(0)).Index)
            g.BeginEdit(True)
            g.EditingControl.Text = c.Split("|"c)(1)
            g.CurrentCell = g.Rows(0).Cells(g.Columns("Descr").Index)
        Next
        f.Bt_Conf.PerformClick()
        Assert.Equal({"Muro", "Janela"}, New cl_Obras().LerTrab("OB3", -1).Rows.Cast(Of DataRow).Select(Function(r) r("Descr")).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ListaDevolveOCodigoDaLinhaEscolhida()
        Dim tipos As New Cl_TiposObra
        For Each c In {"T1", "T2", "T3"}
            Dim dt = tipos.Ler(c)
            dt.Rows.Add(c, "Tipo " & c)
            tipos.escrever(dt, c)
        Next
        ' TiposObra blocks while its list is open. The timer polls every 200 ms for the list by
        ' its title, stops itself, makes the T2 record current and presses Enter. Finally closes
        ' the list if it is still visible, so the call returns even when the selection fails.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick,
            Sub()
                Dim j = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "Lista de Tipos de Obra")
                If j Is Nothing Then Return
                t.Stop()
                Try
                    Dim g = j.Controls.OfType(Of GridGroupingControl).Single()
                    g.Table.Records.Single(Function(r) r.GetValue("Código").ToString() = "T2").SetCurrent()
                    Tecla(g.TableControl, Keys.Enter)
                Finally
                    If j.Visible Then j.Close()
                End Try
            End Sub
        t.Start()
        Assert.Equal("T2", New cl_Listas().TiposObra())
        t.Dispose()
    End Sub
End Class
