' A form that lists the digital files attached to one entity, identified by inCodObra and
' inTipoEnt, and lets the user add a file from disk, open a stored one or remove one.
' CarregaArquivos reads the rows into dtArquivo and binds them to the grid through ActGrelha and
' ActGrelhaCampos. Moving to a grid record copies its values into the entry fields and into Id_Fx,
' which the view and remove buttons then use. Archiving stores the file through
' Geral.ArquivoDigital, which returns a number; it then writes a row holding that number through
' Cl_Arquivo and reloads the list.
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid.Grouping
Public Class FrmArquivoDigital

    ''' <summary>
    ''' Read by CarregaArquivos during Load and by Bt_Arquivar, so callers must set both before the
    ''' form is shown.
    ''' </summary>
    Public inCodObra As String
    Public inTipoEnt As Short
    Private oArquivo As New Cl_Arquivo
    Private dtArquivo As DataTable
    Private bValidar As Boolean = False
    ''' <summary>
    ''' Number of the file whose record is current in the grid; it is 0 when the list is empty or no
    ''' record is current, and it is what Bt_Visual and Bt_Remover act on.
    ''' </summary>
    Dim Id_Fx As Long

    Private Sub FrmArquivoDigital_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Define sua localizacao
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2

        ' Define o Icone
        Icon = FrmMain.Icon
        ' The form sees key presses before the focused control, which lets the KeyDown handler
        ' turn Enter and Escape into focus moves.
        KeyPreview = True

        ' The grid is filled before Cb_Tipo is bound; LimpaForm runs last so the fields start
        ' empty whatever the grid selection did.
        CarregaArquivos()


        ' CARREGA TIPOS DE ARQUIVO
        Dim oT As New Cl_TiposArquivo
        Dim dt As DataTable = oT.Lista()
        Cb_Tipo.DataSource = dt
        Cb_Tipo.DisplayMember = "Descrição"
        Cb_Tipo.ValueMember = "Código"
        Bt_Visual.Enabled = False
        LimpaForm()
    End Sub

    Public Sub LimpaForm()


        Tb_Descr.Text = ""
        Tb_Fix.Text = ""
        ' Index 0 is chosen only when types exist; with an empty list it stays -1, which
        ' Bt_Arquivar treats as missing information.
        If Cb_Tipo.Items.Count = 0 Then
            Cb_Tipo.SelectedIndex = -1
        Else
            Cb_Tipo.SelectedIndex = 0
        End If
        Dtp_Data.Value = Now


    End Sub

    Private Sub FrmArquivoDigital_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts as Tab and Escape as Shift+Tab; suppressing the key stops the focused control
        ' from also handling it.
        If e.KeyData = Keys.Return Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub

    Public Sub CarregaArquivos()

        Dim dt As DataTable = oArquivo.LerArquivos(inCodObra, inTipoEnt)
        If dt.Rows.Count > 0 Then
            dtArquivo = dt.Clone
            ' Copy keeps both the columns and the rows, so the grid is bound to its own table
            ' rather than the one LerArquivos returned.
            dtArquivo = dt.Copy
            CarregaGrelha()
        Else
            ' With no rows, only the columns are kept, so dtArquivo is never Nothing after this
            ' call, and the grid is rebound to the empty table.
            dtArquivo = dt.Clone
            ActGrelhaCampos()
            ' With no records there is nothing to view or remove, so the selection and both
            ' buttons are reset.
            Id_Fx = 0
            Bt_Remover.Enabled = False
            Bt_Visual.Enabled = False
        End If

    End Sub

    Public Sub CarregaGrelha()

        ActGrelha(Grid, False, False, False)
        ActGrelhaCampos()
        Grid.Visible = True
        ' Records(0) exists only because CarregaArquivos calls this when the table has at least
        ' one row; called on an empty table this line would fail.
        Grid.Table.Records(0).SetCurrent()
        Grid.Focus()

    End Sub

    ''' <summary>
    ''' Works on the grid passed in, which shadows the form's own Grid field; CarregaGrelha passes
    ''' False for all three flags, and with BrowseOnly the grid only displays data.
    ''' </summary>
    Public Sub ActGrelha(ByVal Grid As GridGroupingControl, ByVal bPodeAdicionar As Boolean, _
                         ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)
        With Grid
            .GridVisualStyles = CType(9, Syncfusion.Windows.Forms.GridVisualStyles)
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .AllowedOptimizations = CType(1, EngineOptimizations)
            .TableOptions.AllowSortColumns = True
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = CType(1, GridListBoxSelectionColorOptions)
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
            .BrowseOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Each column looked up by name here must exist in dtArquivo as returned by LerArquivos.
    ''' </summary>
    Public Sub ActGrelhaCampos()
        With Grid
            .DataSource = dtArquivo
            ' Esconde as colunas dos ID
            ' Formatar colunas:
            .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row Or Syncfusion.Windows.Forms.Grid.GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False
            ' Cod Entidade
            .TableDescriptor.Columns("CodEntidade").Width = 90
            .TableDescriptor.Columns("CodEntidade").HeaderText = ("Cod Entidade")
            .TableDescriptor.Columns("CodEntidade").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("CodEntidade").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Removing a column from VisibleColumns only hides it; its value stays in each record
            ' and is read back in Grid_TableControlCurrentCellMoved.
            .TableDescriptor.VisibleColumns.Remove("CodEntidade")
            ' Tipo Entidade
            .TableDescriptor.Columns("TipoEntidade").Width = 90
            .TableDescriptor.Columns("TipoEntidade").HeaderText = ("Tipo Entidade")
            .TableDescriptor.Columns("TipoEntidade").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("TipoEntidade").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("TipoEntidade")

            ' Ficheiro Numero
            .TableDescriptor.Columns("FicheiroNumero").Width = 80
            .TableDescriptor.Columns("FicheiroNumero").HeaderText = ("Ficheiro Numero")
            .TableDescriptor.Columns("FicheiroNumero").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("FicheiroNumero").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("FicheiroNumero")

            .TableDescriptor.Columns("Data").Width = 100
            .TableDescriptor.Columns("Data").HeaderText = ("Data")
            ' Dates are shown as day-month-year with dashes, whatever the system date format.
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy"
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.ShowButtons = Syncfusion.Windows.Forms.Grid.GridShowButtons.Hide


            .TableDescriptor.Columns("TipoArquivo").Width = 150
            .TableDescriptor.Columns("TipoArquivo").HeaderText = ("Tipo Arquivo")
            .TableDescriptor.Columns("TipoArquivo").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("TipoArquivo").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle

            .TableDescriptor.Columns("NomeFicheiro").Width = 410
            .TableDescriptor.Columns("NomeFicheiro").HeaderText = ("Nome Ficheiro")
            .TableDescriptor.Columns("NomeFicheiro").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("NomeFicheiro").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle

            .TableDescriptor.Columns("Descricao").Width = 80
            .TableDescriptor.Columns("Descricao").HeaderText = ("Descrição")
            .TableDescriptor.Columns("Descricao").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descricao").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("Descricao")

            .TableDescriptor.Columns("TipoArqId").Width = 80
            .TableDescriptor.Columns("TipoArqId").HeaderText = ("Tipo Arq")
            .TableDescriptor.Columns("TipoArqId").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("TipoArqId").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("TipoArqId")

        End With
    End Sub

    Private Sub Bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        bValidar = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets every close request go ahead.
    ''' </summary>
    Private Sub FrmArquivoDigital_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        bValidar = False
        e.Cancel = False

    End Sub

    Private Sub Bt_Fx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Fx.Click

        Dim ficheiro As String

        ficheiro = OpenFile_Fix()

        Try
            ' OpenFile_Fix returns Nothing on cancel, and in VB Nothing compares equal to "", so a
            ' cancelled dialog leaves the current path untouched.
            If Not ficheiro = "" Then
                Tb_Fix.Text = ficheiro
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Tb_Fix.Text = ""
            Bt_Fx.Select()
        End Try

    End Sub

    Function OpenFile_Fix() As String

        Dim fd As OpenFileDialog = New OpenFileDialog()

        With fd
            .AddExtension = True
            .Filter = "Todos |*.*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            ' The folder must exist but the file need not, so a typed name is accepted as is.
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""

        End With

        If fd.ShowDialog() = DialogResult.OK Then
            Return fd.FileName
        Else
            Return Nothing
        End If

    End Function

    Private Sub Grid_TableControlCurrentCellMoved(sender As Object, e As GridTableControlCurrentCellMovedEventArgs) Handles Grid.TableControlCurrentCellMoved

        Dim rec As Record = e.TableControl.Table.CurrentRecord

        If Not rec Is Nothing Then
            LimpaForm()
            ' The number goes through its text form and TransformaEmLong to become the Long kept
            ' in Id_Fx.
            Id_Fx = TransformaEmLong(rec.GetValue("FicheiroNumero").ToString)
            Tb_Fix.Text = rec.GetValue("NomeFicheiro")
            Tb_Descr.Text = rec.GetValue("Descricao")
            Dtp_Data.Value = CDate(rec.GetValue("Data"))
            ' TipoArqId matches against the combo's ValueMember, the "Código" column, to select
            ' the same type.
            Cb_Tipo.SelectedValue = rec.GetValue("TipoArqId")

            ' A record loaded from the grid cannot be archived again as a new one; Bt_Cancelar
            ' re-enables archiving.
            Bt_Arquivar.Enabled = False
            Bt_Remover.Enabled = True
            Bt_Visual.Enabled = True

        Else
            Id_Fx = 0
        End If

    End Sub

    Public Sub CarregaId(ByVal Id_Fx As Long)


        Tb_Fix.Text = ""


    End Sub

    Private Sub Bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Cancelar.Click
        ' Returns to entry mode: empty fields, archiving allowed, and viewing and removing off
        ' until a record is picked again.
        LimpaForm()
        Bt_Arquivar.Enabled = True
        Bt_Remover.Enabled = False
        Bt_Visual.Enabled = False
    End Sub

    Private Sub Bt_Visual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Visual.Click
        Dim Fix As New Geral.ArquivoDigital
        Dim oRead As String
        Fix.ConnectionString = mySession.ConnectionString.ToString
        ' Arquivo_Get turns the selected file number into a string, which Process.Start then runs
        ' as the file name, with 1 converted to the argument text "1".
        oRead = Fix.Arquivo_Get(Id_Fx)
        System.Diagnostics.Process.Start(oRead, 1)
        Fix = Nothing

    End Sub

    Private Sub Bt_Arquivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Arquivar.Click

        ' VALIDAR CAMPOS
        ' INSERIR BASE DE DADOS FILES E O PATH
        ' carregar arquivos da obra e respectiva grelha


        If Tb_Fix.Text = "" Or Cb_Tipo.SelectedIndex = -1 Then
            ' Reached when no path was chosen or no type is selected; nothing is stored.
            MsgBox("Falta informação!", MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End If

        Dim FicheiroNumero As Long
        Dim dtArquivos As DataTable
        Dim rwArquivo As DataRow
        Dim Fix As New Geral.ArquivoDigital

        Fix.ConnectionString = mySession.ConnectionString.ToString
        ' The file at the chosen path is stored first; the number returned links it to the row
        ' written below.
        FicheiroNumero = Fix.Arquivo_Add(Tb_Fix.Text.ToString)

        ' The -10 and "nada" arguments are used here to obtain a table with the file-row columns;
        ' the new row is added to whatever it returns, and the whole table is passed to
        ' EscreverArquivo.
        dtArquivos = oArquivo.LerArquivo(inCodObra, inTipoEnt, -10, "nada")

        rwArquivo = dtArquivos.NewRow
        rwArquivo("CodEntidade") = inCodObra
        rwArquivo("TipoEntidade") = inTipoEnt
        rwArquivo("FicheiroNumero") = FicheiroNumero
        ' The row takes the combo's selected value, the "Código" of the chosen type.
        rwArquivo("TipoArquivo") = Cb_Tipo.SelectedValue
        rwArquivo("Descricao") = Tb_Descr.Text
        rwArquivo("Data") = Dtp_Data.Value

        dtArquivos.Rows.Add(rwArquivo)
        oArquivo.EscreverArquivo(dtArquivos)

        Fix = Nothing
        LimpaForm()
        ' Reloading rebinds the grid so the new row appears, and CarregaGrelha makes the first
        ' record current.
        CarregaArquivos()

    End Sub

    Private Sub Bt_Remover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Remover.Click

        Dim msg As String
        Dim msgStyle As MsgBoxStyle
        Dim msgResp As MsgBoxResult

        msg = "Confirma a remoção do Arquivo? "
        ' DefaultButton2 makes No the default, so pressing Enter on the prompt removes nothing.
        msgStyle = MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2
        msgResp = MsgBox(msg, msgStyle, "Controlo de Obras")


        If msgResp = MsgBoxResult.Yes Then
            ' Removes the record whose number was taken from the current grid record, then clears
            ' the fields and reloads, which resets Id_Fx to 0 if no files remain.
            oArquivo.ApagarArquivo(Id_Fx)
            LimpaForm()
            CarregaArquivos()
        End If


    End Sub

End Class
