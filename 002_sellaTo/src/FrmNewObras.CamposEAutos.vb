' Drives the work-record form's lookup fields, its copy action, the extra-works totals, the autos
' tabs, a costs pie chart and an upsert of the work's code and description. Each lookup field has
' three entry points: a list button, Ctrl+L in the box and the box's Validating handler. The
' button and the shortcut fill the box, set bValidar and send Tab, so the Validating handler
' checks the code and fills the matching description control. bValidar is the shared gate: the
' Validating handlers of the lookup fields do nothing unless it is set, and every path shown
' clears it once it has finished. The autos tabs build a DataTable with a running balance, style a
' Syncfusion grouping grid and recompute the grid's balance total while it paints.
Imports System.ComponentModel
Imports Geral
Imports Geral.Enumerações
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

Partial Public Class FrmNewObras
    Inherits System.Windows.Forms.Form

#Region "Declarações "

#End Region

#Region "Copiar Obras"
    Private Sub Bt_Copia_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Copia.Click
        ' A work can only be copied once it has been saved, so a record still in new mode is
        ' refused before the user is asked.
        If RsMode = RsTipo.NewRecord Then
            MsgBox("Não pode copiar pois a Obra ainda não existe!", MsgBoxStyle.Exclamation, "Controlo de Obras")
            Exit Sub
        End If
        Dim SwR = MsgBox("Pretende copiar esta Obra? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controlo de Obras")
        If SwR = MsgBoxResult.Yes Then
            ' Only the code is cleared; the other fields keep the values shown, so the user types
            ' a new code and the copy keeps everything else. The button stays disabled so the copy
            ' cannot be started twice.
            Lb_Copia.Visible = True
            tb_codigo.Text = ""
            bCopiar = True
            Bt_Copia.Enabled = False
            tb_codigo.Select()
        End If
    End Sub
#End Region

#Region "Validações de Campos do Formulário"
    Private Sub bt_Pais_Click(sender As System.Object, e As System.EventArgs) Handles bt_Pais.Click
        Dim oLista As New cl_Listas
        Dim SwR As String

        SwR = oLista.ListaPaises()
        ' VB string comparison treats Nothing as "", so both a cancelled list and an empty pick
        ' take the Else branch.
        If SwR > "" Then
            Tb_Pais.Text = SwR.ToString
            Tb_Pais.Select()
            ' The gate must be open before Tab is sent, because Tb_Pais_Validating returns at once
            ' while bValidar is False.
            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Tb_Pais.Select()
        End If
        oLista = Nothing
    End Sub
    Private Sub Tb_Pais_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Pais.Validating
        ' Focus changes made by typing alone do not validate the country, because the gate is only
        ' opened on the list path shown here.
        If Not bValidar Then Exit Sub
        ' A blank country is accepted and the gate is closed. Desc_Pais keeps whatever it showed
        ' before, whereas ValidaCodigo clears the description.
        If Trim(Tb_Pais.Text) = "" Then
            Tb_Pais.Text = ""
            bValidar = False
            Exit Sub
        End If
        Dim S As List(Of String)
        Dim V As New Cl_Validacoes
        S = V.Pais(Tb_Pais.Text)
        ' The validator's first item is "0" for an unknown code. Otherwise its second item holds
        ' the description shown beside the code.
        If S.Item(0) = "0" Then
            ' Cancelling the event keeps focus in the box until a valid code is entered or the box
            ' is emptied.
            e.Cancel = True
            MsgBox("O País indicado não existe!", MsgBoxStyle.Critical, "Controlo de Obras")
            Desc_Pais.Text = ""
        Else
            Desc_Pais.Text = S(1)
            e.Cancel = False
        End If
        ' The gate is closed on both outcomes, so a later focus change will not check the same
        ' code again unless a new list pick opens the gate.
        bValidar = False
    End Sub
    ''' <summary>
    ''' The code picked from a list goes to Tb and Tab has it validated, as bt_Pais_Click does; with no pick
    ''' the focus only goes back to Tb.
    ''' </summary>
    Private Sub EscolheDaLista(ByVal Tb As TextBox, ByVal SwR As String)
        If SwR > "" Then
            Tb.Text = SwR
            Tb.Select()
            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Tb.Select()
        End If
    End Sub
    ''' <summary>
    ''' Checks the code in Tb with fValida when the gate is open, as Tb_Pais_Validating does: a blank code is
    ''' accepted; an unknown one is refused with sMensagem. Gives the validator's answer for a known code.
    ''' </summary>
    Private Function ValidaCodigo(ByVal Tb As TextBox, ByVal Desc As Control, ByVal fValida As Func(Of String, List(Of String)), ByVal sMensagem As String, ByVal e As CancelEventArgs) As List(Of String)
        ' The result is Nothing on three paths: the gate is closed, the code is blank, or the code
        ' is unknown. Callers such as Tb_Cli_Validating therefore only use the result when it is
        ' not Nothing.
        Dim S As List(Of String) = Nothing
        If Not bValidar Then Return Nothing
        If Trim(Tb.Text) = "" Then
            ' Unlike the country handler, a blank code also clears the description control, so no
            ' stale description is left beside an empty box.
            Tb.Text = "" : Desc.Text = ""
        Else
            S = fValida(Tb.Text)
            If S.Item(0) = "0" Then
                e.Cancel = True
                MsgBox(sMensagem, MsgBoxStyle.Critical, "Controlo de Obras")
                ' The result is set to Nothing after a refusal, so callers cannot read the extra
                ' columns of a code that was not found.
                Desc.Text = "" : S = Nothing
            Else
                Desc.Text = S(1)
            End If
        End If
        ' The gate is cleared only on the path that did validate. On the early return it was
        ' already False.
        bValidar = False
        Return S
    End Function
    Private Sub bt_lista_Click(sender As System.Object, e As System.EventArgs) Handles bt_lista.Click
        ' A fresh cl_Listas is made for each click. The chosen work code then goes through the
        ' tb_codigo Validating handler once EscolheDaLista has sent Tab.
        EscolheDaLista(tb_codigo, New cl_Listas().ListaObras())
    End Sub
    Private Sub tb_codigo_KeyUp(sender As Object, e As KeyEventArgs) Handles tb_codigo.KeyUp
        ' Ctrl+L opens the list.
        If e.KeyCode = Keys.L AndAlso e.Control Then bt_lista_Click(sender, e)
    End Sub
    Private Sub Bt_TpObra_Click(sender As System.Object, e As System.EventArgs) Handles Bt_TpObra.Click
        EscolheDaLista(Tb_TpObra, New cl_Listas().TiposObra())
    End Sub
    Private Sub Tb_TpObra_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_TpObra.KeyUp
        ' Same Ctrl+L shortcut as the work code box. It calls the click handler directly, so both
        ' paths behave alike.
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_TpObra_Click(sender, e)
    End Sub
    Private Sub Tb_TpObra_Validating(sender As Object, e As CancelEventArgs) Handles Tb_TpObra.Validating
        ' AddressOf binds the delegate to a new Cl_Validacoes made for this event. ValidaCodigo
        ' calls it only when the gate is open and the box is not blank.
        ValidaCodigo(Tb_TpObra, Desc_TpObra, AddressOf New Cl_Validacoes().TpObra, "O Tipo de Obra indicado não existe!", e)
    End Sub
    Private Sub Bt_CdPostal_Click(sender As System.Object, e As System.EventArgs) Handles Bt_CdPostal.Click
        EscolheDaLista(Tb_CdPostal, New cl_Listas().CPostais())
    End Sub
    Private Sub Tb_CdPostal_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_CdPostal.KeyUp
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_CdPostal_Click(sender, e)
    End Sub
    Private Sub Tb_CdPostal_Validating(sender As Object, e As CancelEventArgs) Handles Tb_CdPostal.Validating
        ValidaCodigo(Tb_CdPostal, Desc_CPostal, AddressOf New Cl_Validacoes().CPostal, "O Código Postal indicado não existe!", e)
    End Sub
    Private Sub Bt_Resp_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Resp.Click
        EscolheDaLista(Tb_Resp, New cl_Listas().Func())
    End Sub
    Private Sub Tb_Resp_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Resp.KeyUp
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_Resp_Click(sender, e)
    End Sub
    Private Sub Tb_Resp_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Resp.Validating
        ValidaCodigo(Tb_Resp, Desc_Resp, AddressOf New Cl_Validacoes().Func, "O Responsável indicado não existe!", e)
    End Sub
    Private Sub Bt_Cli_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Cli.Click
        EscolheDaLista(Tb_Cli, New cl_Listas().ListaClientes())
    End Sub
    Private Sub Tb_Cli_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Cli.KeyUp
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_Cli_Click(sender, e)
    End Sub
    Private Sub Tb_Cli_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Cli.Validating
        Dim V As New Cl_Validacoes
        ' The client's name goes into Tb_NomeCli, which serves as the description control here.
        Dim S As List(Of String) = ValidaCodigo(Tb_Cli, Tb_NomeCli, AddressOf V.Cliente, "O Cliente indicado não existe!", e)
        ' Nothing means the gate was closed, the box was blank or the client is unknown, so the
        ' dependent fields are left untouched.
        If S Is Nothing Then Exit Sub
        ' The client brings its mail, contact, phone and seller.
        Tb_Mail.Text = S(2) : Tb_ContCli.Text = S(3) : Tb_Vend.Text = S(4) : Tb_Tel.Text = S(5)
        ' The seller copied from the client is looked up at once so its description matches. Here
        ' a known seller is tested as "1", and any other answer clears Desc_Vend without a
        ' message.
        S = V.Vendedor(Tb_Vend.Text)
        If S.Item(0) = "1" Then Desc_Vend.Text = S(1) Else Desc_Vend.Text = ""
    End Sub
    Private Sub Bt_Vend_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Vend.Click
        EscolheDaLista(Tb_Vend, New cl_Listas().ListaVendedores())
    End Sub
    Private Sub Tb_Vend_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Vend.KeyUp
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_Vend_Click(sender, e)
    End Sub
    Private Sub Tb_Vend_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Vend.Validating
        ValidaCodigo(Tb_Vend, Desc_Vend, AddressOf New Cl_Validacoes().Vendedor, "O Vendedor indicado não existe!", e)
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Opens the extra-works dialog for the current work code and description, with type 0 and
        ' bSai set. The dialog is modal, so the totals are reloaded only after it closes.
        Dim [oF] As New FrmTrabalhosAMais
        Dim sCod As String = tb_codigo.Text.ToString
        Dim sDesc As String = Tb_Desc.Text.ToString
        Dim shTipo As Short = 0

        [oF].inCodObra = sCod
        [oF].inDescr = sDesc
        [oF].inTipo = shTipo

        [oF].bSai = True
        [oF].ShowDialog()

        ' Any extra works added or changed in the dialog appear in the three totals boxes without
        ' reopening the work.
        LerTrabalhos()
        [oF] = Nothing
    End Sub
    Public Sub LerTrabalhos()
        Dim DtA As DataTable
        Dim row As DataRow
        Dim nTrab As Decimal
        ' Only the first returned row is read. It is expected to hold the columns Total,
        ' CustoPrevisto and ValorFat.
        DtA = oObra.LerValorTrabalhos(tb_codigo.Text.ToString)
        If DtA.Rows.Count = 0 Then
            ' With no extra works all three boxes show zero in "n2" format, so they never keep a
            ' total from a work shown earlier.
            nTrab = 0
            Tb_Trabalhos.Text = nTrab.ToString("n2")
            Tb_CustoTrab.Text = nTrab.ToString("n2")
            Tb_Fat_Trab.Text = nTrab.ToString("n2")
        Else
            row = DtA.Rows(0)
            Dim Val As Double = 0
            ' Each value goes through TransformaEmDouble and then Decimal, and "n2" formats it
            ' with the culture's group separator and two decimals; for example, 1234.5 shows as
            ' 1,234.50 under en-US.
            Val = TransformaEmDouble(row("Total"))
            nTrab = CDec(Val)
            Tb_Trabalhos.Text = nTrab.ToString("n2")
            Val = TransformaEmDouble(row("CustoPrevisto"))
            nTrab = CDec(Val)
            Tb_CustoTrab.Text = nTrab.ToString("n2")
            Val = TransformaEmDouble(row("ValorFat"))
            nTrab = CDec(Val)
            Tb_Fat_Trab.Text = nTrab.ToString("n2")
        End If
        ' Clears the gate, so filling these boxes does not leave a pending check for the next
        ' Validating event.
        bValidar = False
    End Sub
    Private Sub FrmNewObras_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' When the caller passed a work code, the work is loaded as though the user had typed it:
        ' the gate is opened and the code box's Validating handler is called directly.
        If inCodObra > "" Then
            tb_codigo.Text = inCodObra.ToString
            tb_codigo.Select()
            bValidar = True
            ' A new CancelEventArgs is passed and never read afterwards, so a refusal here does
            ' not hold focus the way a real Validating event would.
            tb_codigo_Validating(Me, New CancelEventArgs)
        End If
    End Sub
    Private Sub Lb_Arquivo_Click(sender As System.Object, e As System.EventArgs) Handles Lb_Arquivo.Click
        ' An empty code is refused before the database is queried.
        If tb_codigo.Text = "" Then
            MsgBox("Obra não existente!", MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End If
        ' The digital archive opens only for a work that oObra.Ler finds, so a code typed but not
        ' yet saved gets the same refusal as an empty one.
        Dim rs As DataTable = oObra.Ler(tb_codigo.Text.ToString)
        If rs.Rows.Count > 0 Then
            Dim [oF] As New FrmArquivoDigital
            [oF].inCodObra = tb_codigo.Text
            ' The archive form is told the work code and an entity type of 1, and it is shown as a
            ' modal dialog.
            [oF].inTipoEnt = 1
            [oF].ShowDialog()
            [oF] = Nothing
        Else
            MsgBox("Obra não existente!", MsgBoxStyle.Critical, "Controlo de Obras")
        End If
    End Sub
    Public Sub Teste()
        ' Builds an ArquivoDigital on the session's connection string and shows the text returned
        ' by Arquivo_Get(1) in a message box.
        Dim [oF] As Geral.ArquivoDigital
        [oF] = New Geral.ArquivoDigital
        [oF].ConnectionString = mySession.ConnectionString.ToString
        Dim m As String

        m = [oF].Arquivo_Get(1)
        MsgBox(m)
        [oF] = Nothing
    End Sub

    Private Sub Bt_Movimentos_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Movimentos.Click
        ' Opens the movements query for whatever is in the code box; no check is made that the
        ' code is set or that the work exists.
        Dim Ficha As New FrmConsultaObra()
        Ficha.inCodObra = tb_codigo.Text
        Ficha.ShowDialog()
        Ficha = Nothing
    End Sub

#End Region

#Region "Integração com Gestão "
    ''' <summary>
    ''' Upsert of a work's code and description in the table read by Ler_U_Obra. The table returned
    ''' is expected to carry the CodObra and DescrObra columns even when it has no rows.
    ''' </summary>
    Public Sub Atualiza_U_isi_Obra(ByVal sCodObra As String, ByVal sDescr As String)
        Dim DtO As DataTable
        Dim row As DataRow

        DtO = oObra.Ler_U_Obra(sCodObra)
        ' No row means the work is not there yet, so a new row with the code and description is
        ' added. Otherwise only the first row's description is replaced.
        If DtO.Rows.Count = 0 Then
            row = DtO.NewRow
            row("CodObra") = sCodObra
            row("DescrObra") = sDescr
            DtO.Rows.Add(row)
        Else
            DtO.Rows(0).Item("DescrObra") = sDescr
        End If
        ' The whole table, new or edited, is passed back together with the code for
        ' Escrever_U_Obra to persist.
        oObra.Escrever_U_Obra(DtO, sCodObra)
    End Sub

#End Region

#Region "Separador Autos"

    ''' <summary>
    ''' Turns the general autos statement of the current work into a display table with a running
    ''' balance, then binds it to Grid_AutosObra. The grid is hidden when the statement has no rows.
    ''' </summary>
    Public Sub LerAutosGerais()
        Dim DtAutos As New DataTable
        CriaDtAutos(DtAutos)
        Dim DtOrc As DataTable
        DtOrc = oAuto.ExtratoAutosGerais(tb_codigo.Text)
        Dim Saldo As Decimal

        If DtOrc.Rows.Count > 0 Then
            For Each rowOr As DataRow In DtOrc.Rows
                Dim rowD As DataRow = DtAutos.NewRow
                ' Rows whose number is zero or negative are not autos in their own right, so their
                ' number and state are left blank.
                If rowOr(0) <= 0 Then
                    ' The lowercase-u spelling still reaches the "NoAuto" column, because
                    ' DataTable column lookup falls back to a case-insensitive match.
                    rowD("NoAUto") = ""
                    rowD("Estado") = ""
                Else
                    rowD("NoAUto") = rowOr(0)
                    rowD("Estado") = rowOr(4)
                End If
                rowD("Tipo") = rowOr(1)
                rowD("Data") = rowOr(2)
                ' The -1 row carries the budget value and resets the running balance. Every other
                ' row, 0 included, counts as an auto and is subtracted. For example, budget 1000,
                ' then autos 300 and 200, give balances of 1000, 700 and 500.
                If rowOr(0) = -1 Then
                    rowD("ValorOrc") = rowOr(3)
                    ' Saldo starts at zero, so autos listed before any -1 row drive the balance
                    ' below zero.
                    Saldo = rowOr(3)
                Else
                    rowD("ValorAuto") = rowOr(3)
                    Saldo -= rowOr(3)
                End If
                rowD("Saldo") = Saldo
                DtAutos.Rows.Add(rowD)
            Next
            ' The general autos grid allows sorting but no adding, deleting or editing. Its style
            ' is set before the data is bound.
            ActGrelha(Grid_AutosObra, False, False, False, True)
            ActGrelhaCampos_Autos(Grid_AutosObra, DtAutos)
            Grid_AutosObra.Visible = True
        Else
            Grid_AutosObra.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Works like LerAutosGerais on the TM autos statement, with two differences: it also copies
    ''' the sixth statement column into IdSel, and its grid does not allow sorting.
    ''' </summary>
    Public Sub LerAutosTM()
        Dim DtAutos As New DataTable
        CriaDtAutos(DtAutos)
        Dim DtOrc As DataTable
        DtOrc = oAuto.ExtratoAutosTM(tb_codigo.Text)
        Dim Saldo As Decimal

        If DtOrc.Rows.Count > 0 Then
            For Each rowOr As DataRow In DtOrc.Rows
                Dim rowD As DataRow = DtAutos.NewRow
                If rowOr(0) <= 0 Then
                    rowD("NoAUto") = ""
                    rowD("Estado") = ""
                Else
                    rowD("NoAUto") = rowOr(0)
                    rowD("Estado") = rowOr(4)
                End If
                rowD("Tipo") = rowOr(1)
                rowD("Data") = rowOr(2)
                If rowOr(0) = -1 Then
                    rowD("ValorOrc") = rowOr(3)
                    Saldo = rowOr(3)
                Else
                    rowD("ValorAuto") = rowOr(3)
                    Saldo -= rowOr(3)
                End If
                rowD("Saldo") = Saldo
                ' IdSel is filled only here. The general list leaves it null, and the grid keeps
                ' it hidden in both cases.
                rowD("IdSel") = rowOr(5)
                DtAutos.Rows.Add(rowD)
            Next
            ActGrelha(Grid_AutosTM, False, False, False, False)
            ActGrelhaCampos_Autos(Grid_AutosTM, DtAutos)
            Grid_AutosTM.Visible = True
        Else
            Grid_AutosTM.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Both autos readers depend on these column names and types. ActGrelhaCampos_Autos looks the
    ''' columns up by the same names, so renaming one here breaks the grid setup.
    ''' </summary>
    Private Sub CriaDtAutos(ByRef dtAutos As DataTable)
        dtAutos.Columns.Add("NoAuto", GetType(String))
        dtAutos.Columns.Add("Estado", GetType(String))
        dtAutos.Columns.Add("Tipo", GetType(String))
        dtAutos.Columns.Add("Data", GetType(DateTime))
        dtAutos.Columns.Add("ValorOrc", GetType(Decimal))
        dtAutos.Columns.Add("ValorAuto", GetType(Decimal))
        dtAutos.Columns.Add("Saldo", GetType(Decimal))
        dtAutos.Columns.Add("IdSel", GetType(Short))
    End Sub

    ''' <summary>
    ''' Applies the shared look of the autos grids, and the four flags decide whether records can be
    ''' added, removed, edited or sorted by header click.
    ''' </summary>
    Public Sub ActGrelha(ByVal Grid As GridGroupingControl, _
                         ByVal bPodeAdicionar As Boolean, _
                         ByVal bPodeApagar As Boolean, _
                         ByVal bPodeEditar As Boolean, _
                         ByVal bPodeOrdenar As Boolean)
        With Grid
            .GridVisualStyles = GridVisualStyles.Office2016Colorful
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20

            ' Turns off the grouping engine's counters for this grid.
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters

            '================================================================
            ' allows or forbids sorting columns of the table by clicking on the column header
            '================================================================
            If bPodeOrdenar Then
                .TableOptions.AllowSortColumns = True
            Else
                .TableOptions.AllowSortColumns = False
            End If

            '================================================================
            ' sets list selection mode to just one record for selection
            '================================================================
            .TableOptions.ListBoxSelectionMode = SelectionMode.One

            '================================================================
            ' Paints the selected records with the selection color
            '================================================================
            .TableOptions.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.ApplySelectionColor

            '================================================================
            ' sets which edit operations the table allows
            '================================================================
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar

            .TopLevelGroupOptions.ShowCaption = False

            .BorderStyle = BorderStyle.None

        End With
    End Sub
    ''' <summary>
    ''' Binds the table and then styles its columns. The binding has to come first so that the
    ''' column descriptors looked up by name exist.
    ''' </summary>
    Public Sub ActGrelhaCampos_Autos(ByVal Grid As GridGroupingControl, ByVal dt As DataTable)
        With Grid


            .DataSource = dt
            ' Selection is by whole row, drawn with a violet alpha blend.
            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet


            .TopLevelGroupOptions.ShowCaption = False

            '================================================================
            ' Configura as colunas do Grid
            '================================================================
            .TableDescriptor.Columns("NoAuto").Width = 100
            .TableDescriptor.Columns("NoAuto").HeaderText = "No.Auto"
            .TableDescriptor.Columns("NoAuto").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("NoAuto").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("NoAuto").ReadOnly = True

            .TableDescriptor.Columns("Tipo").Width = 100
            .TableDescriptor.Columns("Tipo").HeaderText = "Tipo"
            .TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Tipo").ReadOnly = True

            .TableDescriptor.Columns("Data").Width = 110
            .TableDescriptor.Columns("Data").HeaderText = "Data"
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy"
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.ShowButtons = GridShowButtons.Show
            .TableDescriptor.Columns("Data").ReadOnly = True

            .TableDescriptor.Columns("ValorOrc").Width = 130
            .TableDescriptor.Columns("ValorOrc").HeaderText = "Valor Orc."
            .TableDescriptor.Columns("ValorOrc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("ValorOrc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ValorOrc").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("ValorOrc").ReadOnly = True

            .TableDescriptor.Columns("ValorAuto").Width = 130
            .TableDescriptor.Columns("ValorAuto").HeaderText = "Valor Auto"
            .TableDescriptor.Columns("ValorAuto").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("ValorAuto").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ValorAuto").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("ValorAuto").ReadOnly = True

            .TableDescriptor.Columns("Saldo").Width = 130
            .TableDescriptor.Columns("Saldo").HeaderText = "Saldo"
            .TableDescriptor.Columns("Saldo").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Saldo").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Saldo").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("Saldo").ReadOnly = True

            .TableDescriptor.Columns("IdSel").Width = 100
            .TableDescriptor.Columns("IdSel").HeaderText = "IdSel"
            .TableDescriptor.Columns("IdSel").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("IdSel").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' IdSel stays in the bound data but is taken out of the visible columns.
            .TableDescriptor.VisibleColumns.Remove("IdSel")


            ' Earlier summary rows are dropped, so binding again does not stack one "Totais" row
            ' on another.
            .TableDescriptor.SummaryRows = Nothing
            Dim SumCol As New GridSummaryColumnDescriptor
            SumCol.DataMember = "ValorOrc"    ' The total sums the total values
            SumCol.Format = "{Sum:## ### ##0.00}"
            SumCol.Name = "Total"        ' Give it a unique name for retrieving the total value 
            ' For example in QueryCellStyleInfo
            SumCol.SummaryType = SummaryType.DoubleAggregate  ' It's a float value, a simple sum is appropriate
            SumCol.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right

            Dim SumCol1 As New GridSummaryColumnDescriptor
            SumCol1.DataMember = "ValorAuto"    ' The total sums the total values
            SumCol1.Format = "{Sum:## ### ##0.00}"
            SumCol1.Name = "Total1"        ' Give it a unique name for retrieving the total value 
            ' For example in QueryCellStyleInfo
            SumCol1.SummaryType = SummaryType.DoubleAggregate  ' It's a float value, a simple sum is appropriate
            SumCol1.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right

            Dim SumCol2 As New GridSummaryColumnDescriptor
            SumCol2.DataMember = "Saldo"    ' The total sums the total values
            SumCol2.Format = "{Sum:## ### ##0.00}"
            SumCol2.Name = "Total2"        ' Give it a unique name for retrieving the total value 
            ' For example in QueryCellStyleInfo
            SumCol2.SummaryType = SummaryType.DoubleAggregate  ' It's a float value, a simple sum is appropriate
            SumCol2.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Right

            ' One "Totais" row holds three totals: budget, autos and balance. The balance total
            ' shown is replaced in Grid_QueryCellStyleInfo.
            Dim Totalrow As New GridSummaryRowDescriptor("sum", "Totais", SumCol)
            Totalrow.SummaryColumns.AddRange(New GridSummaryColumnDescriptor() {SumCol1, SumCol2})
            Totalrow.Appearance.AnySummaryCell.Interior = New Syncfusion.Drawing.BrushInfo(Color.FromArgb(255, 231, 162))
            .TableDescriptor.SummaryRows.Add(Totalrow)


            ' The handler is attached each time this method runs on a grid.
            AddHandler Grid.QueryCellStyleInfo, AddressOf Grid_QueryCellStyleInfo


        End With
    End Sub
    ''' <summary>
    ''' Replaces the balance summary cell ("Total2") with total budget minus total autos. The sum of
    ''' the Saldo column adds running balances and does not give the remaining amount.
    ''' </summary>
    Private Sub Grid_QueryCellStyleInfo(ByVal sender As Object, ByVal e As GridTableCellStyleInfoEventArgs)
        If e.TableCellIdentity Is Nothing Then
            Exit Sub
        End If

        ' Only the summary cell named "Total2" is changed; every other cell keeps its normal
        ' style.
        If e.TableCellIdentity.TableCellType = GridTableCellType.SummaryFieldCell _
        AndAlso e.TableCellIdentity.SummaryColumn.Name = "Total2" Then

            ' Get a reference in summaryrow to grouprow
            Dim sumrow As GridSummaryRow = (DirectCast(e.TableCellIdentity.DisplayElement, GridSummaryRow))
            If sumrow IsNot Nothing Then
                ' Get a new total value
                Dim Valor As Double = 0.0
                Dim Auto As Double = 0.0
                Dim iColumn As GridSummaryColumnDescriptor
                ' The other two totals are read from the same summary row's columns, by their
                ' names "Total" and "Total1".
                Dim x As GridSummaryColumnDescriptorCollectionEnumerator = sumrow.SummaryRowDescriptor.SummaryColumns.GetEnumerator
                Do While x.MoveNext = True
                    iColumn = x.Current
                    If iColumn.Name = "Total" Then
                        Dim Sum As String = iColumn.GetDisplayText(sumrow.ParentGroup)
                        ' The display text uses spaces as group separators, so they are removed
                        ' before Double.TryParse. If parsing fails, the value stays 0.
                        Sum = Replace(Sum, " ", "")
                        Double.TryParse(Sum, Valor)
                    ElseIf iColumn.Name = "Total1" Then
                        Dim Sum As String = iColumn.GetDisplayText(sumrow.ParentGroup)
                        Sum = Replace(Sum, " ", "")
                        Double.TryParse(Sum, Auto)
                    End If
                Loop
                ' The difference is shown only when some auto value exists. With no autos the cell
                ' keeps the plain sum of Saldo. For example, a budget total of 1000 and an autos
                ' total of 500 show 500.00.
                If Auto > 0 Then
                    Dim Saldo As Double
                    Saldo = Math.Round(Valor - Auto, 2)
                    e.Style.CellValue = Saldo
                    e.Style.Format = "## ### ##0.00"
                End If
            End If

        End If
    End Sub
#End Region

#Region "Carrega Gráfico Trabalhos"
    ''' <summary>
    ''' Draws the cost breakdown as a 3D pie, one slice for each of eight cost kinds.
    ''' </summary>
    Public Sub CarregaGrafico()
        Dim TotalTR As Decimal = 75

        ' Nine slots, 0 to 8. Only slots 1 to 8 become slices, in the same order as the labels
        ' below.
        Dim TotalN(8) As Decimal
        LerTotais(TotalN, TotalTR)

        ' A zero grand total hides the chart and returns before the divisions below, which would
        ' otherwise divide by zero.
        If TotalTR = 0 Then
            Graf_Pie.Visible = False : Exit Sub
        Else
            Graf_Pie.Visible = True
        End If

        ' Each slice is that cost's share of the total; for example, 50 out of 200 gives 0.25,
        ' shown as 25.00% by the label format.
        Dim y() As Double = New Double() {CDec(TotalN(1) / TotalTR), CDec(TotalN(2) / TotalTR), CDec(TotalN(3) / TotalTR), _
                                          CDec(TotalN(4) / TotalTR), CDec(TotalN(5) / TotalTR), CDec(TotalN(6) / TotalTR), _
                                          CDec(TotalN(7) / TotalTR), CDec(TotalN(8) / TotalTR)}
        Dim x() As String = New String() {"Despesas", "Artigos", "MO", "Desp.Diversas", _
                                          "Equipamentos", "Custos Ind.", "SubContratos", "Consumos"}

        Dim NomeTabela As String = Nothing
        ' Series and titles are cleared first, so calling this again redraws the chart rather than
        ' adding a second series.
        Graf_Pie.Series.Clear()
        Graf_Pie.Titles.Clear()
        NomeTabela = "ChartInv"

        Graf_Pie.Series.Add(NomeTabela)
        Graf_Pie.Series.Item(NomeTabela).Points.DataBindXY(x, y)
        With Graf_Pie.ChartAreas.Item(0)
            .BackColor = Color.White
            .ShadowColor = Color.Red
            .Area3DStyle.Enable3D = True
        End With

        ' Colours are set by point index, so they follow the order of the labels: slot 1 maps to
        ' point 0.
        Graf_Pie.Series.Item(NomeTabela).Points.Item(0).Color = Color.MediumSeaGreen
        Graf_Pie.Series.Item(NomeTabela).Points.Item(1).Color = Color.PaleGreen
        Graf_Pie.Series.Item(NomeTabela).Points.Item(2).Color = Color.LawnGreen
        Graf_Pie.Series.Item(NomeTabela).Points.Item(3).Color = Color.Green
        Graf_Pie.Series.Item(NomeTabela).Points.Item(4).Color = Color.GreenYellow
        Graf_Pie.Series.Item(NomeTabela).Points.Item(5).Color = Color.LemonChiffon
        Graf_Pie.Series.Item(NomeTabela).Points.Item(6).Color = Color.LightGreen
        Graf_Pie.Series.Item(NomeTabela).Points.Item(7).Color = Color.YellowGreen
        Graf_Pie.Series.Item(NomeTabela).ChartType = DataVisualization.Charting.SeriesChartType.Pie
        Graf_Pie.ChartAreas.Item("ChartArea1").Area3DStyle.Enable3D = True
        With Graf_Pie.Titles.Add("Distribuição de Custos")
            .ForeColor = Color.Black
            .Font = New Font("Times New Roman", 11, FontStyle.Bold)
        End With
        Graf_Pie.Legends(0).Enabled = True
        For Each datapoint In Graf_Pie.Series.Item(NomeTabela).Points
            ' A zero-value slice still exists, but its label is made transparent so no empty
            ' percentage is drawn.
            If datapoint.YValues(0) = 0.0 Then
                datapoint.LabelForeColor = System.Drawing.Color.Transparent
            End If
        Next
        ' The % format multiplies by 100, so each share is shown as a percentage with two
        ' decimals.
        Graf_Pie.Series.Item(NomeTabela).LabelFormat = "##.00%"
        Graf_Pie.Series.Item(NomeTabela).IsValueShownAsLabel = True
        ' Each legend entry shows the cost name and that slice's percentage of the whole pie.
        Graf_Pie.Series.Item(NomeTabela).LegendText = "#VALX" + " " + "(#PERCENT)"
    End Sub
#End Region

End Class
