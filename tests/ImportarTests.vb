Imports Xunit
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports sellaTo

' Imports from Excel: FrmImputarTemposExcel from the Custos menu (3.2 … 3.6 = inOp 0 … 4),
' the sheet picked in the file dialog as a user does. Each sheet holds rows the code skips.
Public Class ImportarTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    ''' <summary>
    ''' The database fixture shared by every test of the class; `Usa` is called again in each
    ''' constructor before the tables are reset.
    ''' </summary>
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' A new instance is built for each test, so each one writes its workbooks to its own folder;
    ''' `Dispose` removes the folder and everything in it.
    ''' </summary>
    Private ReadOnly pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "importar_" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Each test starts with only employee F1 and equipment E1, plus whatever rows other tables
    ''' hold. F1 has hour rates 10 normal, 15 for Ext1, 0 for Ext2 to Ext4 and 30 for Ext5. E1 has a
    ''' unit value of 50. The expected `VlrHor*` and `ValorUnit` values in the tests come from these
    ''' rows.
    ''' </summary>
    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        IO.Directory.CreateDirectory(pasta)
        BaseDadosTeste.Executa(fx.Nome, "DELETE FROM isi_OBR_Funcionarios_MO; DELETE FROM isi_OBR_Funcionarios; DELETE FROM isi_OBR_Equipamentos;" & vbLf &
            "INSERT INTO isi_OBR_Funcionarios (Codigo, Nome, CustoHoraNor, CustoHoraExt1, CustoHoraExt2, CustoHoraExt3, CustoHoraExt4, CustoHoraExt5) VALUES ('F1', 'Ana', 10, 15, 0, 0, 0, 30);" & vbLf &
            "INSERT INTO isi_OBR_Equipamentos (CodEquip, Nome, ValorUnit) VALUES ('E1', 'Grua', 50)")
    End Sub

    ''' <summary>
    ''' Recursive delete, because the folder still holds the workbook each test saved.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(pasta, True)
    End Sub

    ''' <summary>Writes the sheet (rows of values from A1), opens the menu item of inOp, picks the file, confirms; returns the rows written to sTabela.</summary>
    Private Function Importa(inOp As Short, sFicheiro As String, sTabela As String, ParamArray linhas As Object()()) As DataRow()
        ' The file name matters: for the per-work imports the work code is taken from it (see the
        ' tests below).
        Dim sPath = IO.Path.Combine(pasta, sFicheiro)
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("Folha1")
            ' Array indices are 0-based and cells are 1-based, so `linhas(0)(0)` lands in A1 and
            ' `linhas(2)(1)` in B3.
            For i = 0 To linhas.Length - 1
                For j = 0 To linhas(i).Length - 1
                    ' A `Nothing` leaves the cell empty, which is how the tests build rows that
                    ' have no code, no date or no values.
                    If linhas(i)(j) IsNot Nothing Then ws.Cell(i + 1, j + 1).SetValue(linhas(i)(j))
                Next
            Next
            ' Saved before the form opens, so the file exists when the dialog picks it.
            wb.SaveAs(sPath)
        End Using
        Dim main As New FrmMain
        ' The main window must be showing for its menu item to be clicked.
        main.Show()
        Dim textos As New List(Of String)
        Dim tm = RespondeSim(textos)
        ' The file dialog blocks the form's action while it is open, so a timer polls every 150 ms
        ' to find it and fill it in as a user would.
        Dim dialogo As New Timer With {.Interval = 150}
        AddHandler dialogo.Tick, Sub()
                                     ' Only a visible window whose type is named `DialogForm`
                                     ' counts.
                                     Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Visible)
                                     If f Is Nothing Then Exit Sub
                                     ' Stopped before acting, so a later tick cannot type into the
                                     ' same dialog again while it closes.
                                     dialogo.Stop()
                                     ' The file-name box is the plain `ComboBox` (not a subclass)
                                     ' with the `DropDown` style; the full path typed there goes
                                     ' straight to the file, whatever folder the dialog is
                                     ' showing.
                                     f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sPath
                                     f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                 End Sub
        dialogo.Start()
        ' The tag is "3." followed by `inOp + 2`, so inOp 0 opens "3.2" and inOp 4 opens "3.6".
        AbreDoMenu(Of FrmImputarTemposExcel)(main, "3." & (inOp + 2), Sub(f)
                                                                          ' `Bt_Fix` opens the dialog that the timer answers;
                                                                          ' the assertion checks that the chosen path came
                                                                          ' back to `Tb_Fix`.
                                                                          f.Bt_Fix.PerformClick()
                                                                          Assert.Equal(sPath, f.Tb_Fix.Text)
                                                                          ' This date becomes `DataRegisto` for sheets without
                                                                          ' a date column (the first test expects 15 March
                                                                          ' 2024), while the date-column imports keep their
                                                                          ' own.
                                                                          f.dtp_Data.Value = #3/15/2024#
                                                                          f.Bt_Conf.PerformClick()
                                                                      End Sub)
        ' Disposed only after the form's action has returned.
        dialogo.Dispose()
        tm.Dispose()
        main.Close()
        ' Any other message, such as an error box, makes the list differ and fails the test.
        Assert.Equal({"Operação concluída!"}, textos)
        ' Read in `Id` order, so `r(0)` is the first row imported.
        Dim dt = New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}.DataTable_Get("SELECT * FROM " & sTabela & " ORDER BY Id")
        ' Emptied after reading, because the fixture's database is shared and the next test
        ' expects none of these rows.
        BaseDadosTeste.Executa(fx.Nome, "DELETE FROM " & sTabela)
        Return dt.Rows.Cast(Of DataRow).ToArray()
    End Function

    ''' <summary>
    ''' Decimal columns become Double, so that expected literals such as 8.0 compare equal; a boxed
    ''' Decimal 8 is not equal to a Double 8.0.
    ''' </summary>
    Private Shared Function Valores(r As DataRow, ParamArray colunas As String()) As Object()
        Return colunas.Select(Function(c) If(TypeOf r(c) Is Decimal, CObj(CDbl(r(c))), r(c))).ToArray()
    End Function

    <Fact>
    Public Sub TemposPorObra_AObraVemDoNomeDoFicheiro()
        ' The work code "OB1" is taken from "OB1 - Tempos.xlsx". The header row, the row with no
        ' code and the TOTAL row are skipped, which leaves one row.
        Dim r = Importa(0, "OB1 - Tempos.xlsx", "isi_OBR_Funcionarios_MO",
                        {"Func", "Nome", "Normal", "Ext1", "Ext2", "Ext3", "Ext4", "Ext5"},
                        {"F1", "Ana", 8, 2, 0, 0, 0, 1},
                        {Nothing, "sem código", 5},
                        {"TOTAL", Nothing, 8})
        Assert.Single(r)
        ' The hours are taken from the sheet, while the values 10, 15 and 30 are F1's rates from
        ' the constructor.
        Assert.Equal({CObj(#3/15/2024#), "OB1", "F1", 8.0, 2.0, 1.0, 10.0, 15.0, 30.0, "ADMIN"},
                     Valores(r(0), "DataRegisto", "CodObra", "CodFunc", "QtdHoraNor", "QtdHorExt1", "QtdHorExt5", "VlrHorNor", "VlrHorExt1", "VlrHorExt5", "OperaNovo"))
    End Sub

    <Fact>
    Public Sub TemposPorData()
        ' With inOp 1 the date and the work come from the sheet's own columns. F2 is not seeded,
        ' so its normal-hour value is expected as 0.
        Dim r = Importa(1, "tempos.xlsx", "isi_OBR_Funcionarios_MO",
                        {"Data", "Obra", "Func", "Nome", "Normal", "Ext1", "Ext2", "Ext3", "Ext4", "Ext5"},
                        {#3/16/2024#, "OB2", "F2", "Rui", 6, 0, 0, 0, 3, 0},
                        {"TOTAL", Nothing, Nothing, Nothing, 6})
        Assert.Single(r)
        Assert.Equal({CObj(#3/16/2024#), "OB2", "F2", 6.0, 3.0, 0.0}, Valores(r(0), "DataRegisto", "CodObra", "CodFunc", "QtdHoraNor", "QtdHorExt4", "VlrHorNor"))
    End Sub

    <Fact>
    Public Sub TemposTotais_HorasNasColunas56a59()
        ' `linha(59)` has 60 elements (0 to 59); indices 56 to 59 are columns 57 to 60 of the
        ' sheet, holding normal, Ext1, Ext2 and Ext3 hours.
        Dim linha(59) As Object
        linha(0) = "F1" : linha(56) = 7 : linha(57) = 1 : linha(58) = 2 : linha(59) = 0.5
        ' Three leading rows ("Mapa", "Func" and an empty one) and a closing "TOTAL" surround the
        ' single data row; only the data row is imported.
        Dim r = Importa(4, "OB3 - Totais.xlsx", "isi_OBR_Funcionarios_MO", {"Mapa"}, {"Func"}, {Nothing}, linha, {"TOTAL"})
        Assert.Single(r)
        Assert.Equal({CObj("OB3"), "F1", 7.0, 1.0, 2.0, 0.5, 0.0, 10.0},
                     Valores(r(0), "CodObra", "CodFunc", "QtdHoraNor", "QtdHorExt1", "QtdHorExt2", "QtdHorExt3", "QtdHorExt4", "VlrHorNor"))
    End Sub

    <Fact>
    Public Sub Equipamentos_PrecoZeroEODoEquipamento()
        ' A price of 0 takes E1's `ValorUnit` of 50, while a typed 60 is kept. The row without a
        ' date is skipped, which leaves two rows.
        Dim r = Importa(2, "equipamentos.xlsx", "isi_OBR_Equipamentos_Imp",
                        {"Data", "Obra", "Equip", "Descr", "Quant", "Preço"},
                        {#3/18/2024#, "OB1", "E1", "Grua", 3, 0},
                        {#3/19/2024#, "OB1", "E1", "Grua d'obra", 1, 60},
                        {Nothing, "OB1", "E1", "sem data", 9, 9})
        Assert.Equal(2, r.Length)
        Assert.Equal({CObj(#3/18/2024#), "OB1", "E1", "Grua", 3.0, 50.0}, Valores(r(0), "DataRegisto", "CodObra", "CodEquip", "Descr", "Quant", "ValorUnit"))
        Assert.Equal({60.0, "Grua d'obra"}, Valores(r(1), "ValorUnit", "Descr"))
    End Sub

    <Fact>
    Public Sub Despesas()
        ' Only the dated row is imported; the row with no date is skipped.
        Dim r = Importa(3, "despesas.xlsx", "isi_OBR_Despesas_Imp",
                        {"Data", "Obra", "Tipo", "Descr", "Quant", "Valor"},
                        {#3/20/2024#, "OB2", "D1", "Almoços d'obra", 2, 12.5},
                        {Nothing, "OB2", "D1", "sem data", 1, 1})
        Assert.Single(r)
        Assert.Equal({CObj(#3/20/2024#), "OB2", "D1", "Almoços d'obra", 2.0, 12.5}, Valores(r(0), "DataRegisto", "CodObra", "TipoDespesa", "Descr", "Quant", "ValorUnit"))
    End Sub
End Class
