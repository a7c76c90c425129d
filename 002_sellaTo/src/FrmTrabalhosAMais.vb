' Shows the extra works of the job named in inCodObra in a grouping grid, either as an editable
' list or as a read-only picker, chosen by inTipo. On load, CarregaGrelha reads rows through
' oObra.LerTrab into dtInfo, sets the grid's permissions, and then binds and formats the columns.
' In edit mode, deleting a row only queues its id in RegistosAApagar. The confirm button writes
' every grid record back through oObra, runs the queued deletions, resets the queue and reloads
' the grid. In picker mode, a double-click returns the chosen row's id and description in Idsel
' and sTextoTrab and closes the form.
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid.Grouping

Public Class FrmTrabalhosAMais
    ''' <summary>
    ''' The caller sets these before showing the form: inCodObra selects the job that LerTrab,
    ''' LerPrxIdTrab and ApagarUmTrabalho act on, and inDescr only appears in the header label.
    ''' </summary>
    Public inCodObra As String
    Public inDescr As String
    ''' <summary>
    ''' Zero opens the grid for adding, editing and deleting, with a totals row and the confirm
    ''' button. Any other value makes the grid read-only and turns a double-click into a selection
    ''' that closes the form.
    ''' </summary>
    Public inTipo As Short
    ''' <summary>
    ''' Outputs that only a picker-mode double-click fills; closing the form any other way leaves
    ''' their previous values.
    ''' </summary>
    Public Idsel As Short
    Public sTextoTrab As String
    ''' <summary>
    ''' When false the exit button is hidden; when true the confirm button also closes the form
    ''' after saving.
    ''' </summary>
    Public bSai As Boolean
    Dim bValidar As Boolean = False
    Dim dtInfo As DataTable
    Dim oObra As New cl_Obras
    ''' <summary>
    ''' When true, the next grid key-down is swallowed and the flag is cleared.
    ''' </summary>
    Dim IgnoraKeydows As Boolean = False
    ''' <summary>
    ''' Ids queued for deletion. Slot 0 is never used, so entries start at index 1 and UBound equals
    ''' the number of queued ids.
    ''' </summary>
    Dim RegistosAApagar() As Short
    ''' <summary>
    ''' Read once when the form is created, so the validating handler does not see a later culture
    ''' change.
    ''' </summary>
    Dim DecimalSeparator As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator

    Private Sub FrmTrabalhosAMais_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Integer division centres the form on the working area; for example, an area 1040 high
        ' and a form 400 high give Top = 520 - 200 = 320.
        Top = ((My.Computer.Screen.WorkingArea.Height) \ 2) - (Me.Height \ 2)
        Left = ((My.Computer.Screen.WorkingArea.Width) \ 2) - (Me.Width \ 2)
        Me.Icon = FrmMain.Icon
        ' KeyPreview lets the form's KeyDown see keys before the focused control does, which the
        ' Enter and Escape remapping depends on.
        Me.KeyPreview = True

        Lb_Obra.Text = "Obra - " & inCodObra & "  Descrição - " & inDescr
        CarregaGrelha()
        ' Starts the deletion queue with only the unused slot 0.
        ReDim RegistosAApagar(0)
        If inTipo <> 0 Then Bt_Conf.Visible = False
        If bSai = False Then Bt_sair.Visible = False
    End Sub
    Private Sub FrmTrabalhosAMais_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter moves focus forward and Escape moves it back, as Tab and Shift+Tab would.
        ' SuppressKeyPress keeps the original key from reaching the control.
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
            bValidar = True
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
            bValidar = True
        End If
    End Sub
    ''' <summary>
    ''' CarregaTrabalhos must fill dtInfo before ActGrelhaCampos binds it and looks up its columns
    ''' by name. Bt_Conf_Click calls this again to reload after saving.
    ''' </summary>
    Sub CarregaGrelha()
        CarregaTrabalhos()
        If inTipo = 0 Then
            ActGrelha(True, True, True)
        Else
            ActGrelha(False, False, False)
        End If
        ActGrelhaCampos()
        Grid.Visible = True
    End Sub
    ''' <summary>
    ''' Sets look and permissions only; the three flags feed the table descriptor's edit, new-row
    ''' and remove permissions.
    ''' </summary>
    Sub ActGrelha(ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, bPodeEditar As Boolean)
        With Grid
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2016White
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters
            .TableOptions.AllowSortColumns = True
            ' Single-row selection makes CurrentRecord the one record that the delete and
            ' double-click handlers act on.
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.ApplySelectionColor
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub
    Sub ActGrelhaCampos()
        With Grid
            ' Binding comes first because the Columns lookups below need the DataTable's column
            ' names.
            .DataSource = dtInfo
            .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row Or Syncfusion.Windows.Forms.Grid.GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False
            'Colunas que queremos que apareçam visiveis
            .TableDescriptor.Columns("CodObra").Width = 80
            .TableDescriptor.Columns("CodObra").HeaderText = "Obra"
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("CodObra").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("CodObra")

            .TableDescriptor.Columns("IdTrab").Width = 90
            .TableDescriptor.Columns("IdTrab").HeaderText = "IdTrab"
            .TableDescriptor.Columns("IdTrab").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("IdTrab").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("IdTrab")

            .TableDescriptor.Columns("DataTrab").Width = 110
            .TableDescriptor.Columns("DataTrab").HeaderText = "Data"
            .TableDescriptor.Columns("DataTrab").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy"
            .TableDescriptor.Columns("DataTrab").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("DataTrab").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle

            .TableDescriptor.Columns("Descr").Width = 420
            .TableDescriptor.Columns("Descr").HeaderText = "Descrição"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle

            .TableDescriptor.Columns("Valor").Width = 122
            .TableDescriptor.Columns("Valor").HeaderText = "Valor Orc."
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' The spaces are literal group separators; for example, 1234567.5 shows as 1 234
            ' 567.50, with the culture's decimal separator.
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            ' Valor and ValorFat are read-only in the grid, so the Enter handler steps over them.
            .TableDescriptor.Columns("Valor").ReadOnly = True

            .TableDescriptor.Columns("CustoPrevisto").Width = 122
            .TableDescriptor.Columns("CustoPrevisto").HeaderText = "Custo Previsto"
            .TableDescriptor.Columns("CustoPrevisto").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("CustoPrevisto").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("CustoPrevisto").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"

            .TableDescriptor.Columns("ValorFat").Width = 122
            .TableDescriptor.Columns("ValorFat").HeaderText = "Valor Fat."
            .TableDescriptor.Columns("ValorFat").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right
            .TableDescriptor.Columns("ValorFat").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ValorFat").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("ValorFat").ReadOnly = True
            'SumaryRow
            If inTipo = 0 Then
                .TableDescriptor.SummaryRows = Nothing

                Dim ve As New GridSummaryColumnDescriptor
                ve.DataMember = "Valor"
                ve.Format = "{Sum:## ### ##0.00}"
                ve.Name = "Total"
                ve.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate
                ve.Appearance.AnySummaryCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right

                Dim ve1 As New GridSummaryColumnDescriptor
                ve1.DataMember = "CustoPrevisto"
                ve1.Format = "{Sum:## ### ##0.00}"
                ve1.Name = "Total1"
                ve1.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate
                ve1.Appearance.AnySummaryCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right

                Dim ve2 As New GridSummaryColumnDescriptor
                ve2.DataMember = "ValorFat"
                ve2.Format = "{Sum:## ### ##0.00}"
                ve2.Name = "Total2"
                ve2.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate
                ve2.Appearance.AnySummaryCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right

                ' ve goes to the constructor and ve1 and ve2 are added afterwards, giving one row
                ' with totals under Valor, CustoPrevisto and ValorFat.
                Dim vz As New GridSummaryRowDescriptor("sum", "Totais", ve)
                vz.SummaryColumns.AddRange(New GridSummaryColumnDescriptor() {ve1, ve2})

                vz.Appearance.AnySummaryCell.Interior = New Syncfusion.Drawing.BrushInfo(Color.FromArgb(255, 231, 162))
                .TableDescriptor.SummaryRows.Add(vz)
            End If
        End With
    End Sub
    ''' <summary>
    ''' LerTrab gets -1 as its second argument here, while Bt_Conf_Click passes one record's IdTrab.
    ''' dtInfo gets a copy when rows exist, otherwise an empty table with the same columns, so the
    ''' formatting code still finds its columns.
    ''' </summary>
    Sub CarregaTrabalhos()
        Dim dt As System.Data.DataTable
        dt = oObra.LerTrab(inCodObra, -1)
        If dt.Rows.Count > 0 Then
            dtInfo = dt.Clone
            dtInfo = dt.Copy
        Else
            dtInfo = dt.Clone
        End If
    End Sub
    ''' <summary>
    ''' Clearing Cancel lets every close proceed, including the one from Bt_sair_Click.
    ''' </summary>
    Private Sub FrmTrabalhosAMais_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        bValidar = False
        e.Cancel = False
    End Sub
    ''' <summary>
    ''' Bt_Conf_Click and the double-click handler also call this directly to end the form.
    ''' </summary>
    Private Sub Bt_sair_Click(sender As System.Object, e As System.EventArgs) Handles Bt_sair.Click
        bValidar = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enter moves to the next column, or to column 1 of the next row once past the visible column
    ''' count, and keeps moving while the cell it lands on is read-only. For example, with 5 visible
    ''' columns, Enter in column 5 of row 3 goes to column 1 of row 4.
    ''' </summary>
    Private Sub Grid_TableControlCurrentCellKeyDown(ByVal sender As Object, ByVal e As GridTableControlKeyEventArgs) Handles Grid.TableControlCurrentCellKeyDown
        Dim CurCell As Syncfusion.Windows.Forms.Grid.GridCurrentCell
        CurCell = Grid.TableControl.CurrentCell

        If IgnoraKeydows = True Then
            IgnoraKeydows = False
            Exit Sub
        End If
        If e.Inner.KeyCode = Keys.Enter Then
            If CurCell.ColIndex + 1 > Grid.TableDescriptor.VisibleColumns.Count Then
                CurCell.MoveTo(CurCell.RowIndex + 1, 1)
            Else
                CurCell.MoveTo(CurCell.RowIndex, CurCell.ColIndex + 1)
            End If
            ' The loop follows the style's ReadOnly flag, so cells that ActGrelhaCampos marks
            ' read-only are never left as the current cell after Enter.
            Do While Grid.TableControl.GetViewStyleInfo(CurCell.RowIndex, CurCell.ColIndex).ReadOnly
                If CurCell.ColIndex + 1 > Grid.TableDescriptor.VisibleColumns.Count Then
                    CurCell.MoveTo(CurCell.RowIndex + 1, 1)
                Else
                    CurCell.MoveTo(CurCell.RowIndex, CurCell.ColIndex + 1)
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Saves every grid record first, then deletes the queued ids, then reloads. Rows removed from
    ''' the grid are therefore deleted from storage only after the remaining rows are written.
    ''' </summary>
    Private Sub Bt_Conf_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Conf.Click
        Dim ColI As Short
        Dim ColF As Short
        Dim IdTrabalho As Short
        Dim IdTrab As Short
        Dim dt As DataTable
        Dim rec As Syncfusion.Grouping.Record
        Dim Editar As Boolean
        Editar = True

        ' The starting id comes from the first row of LerPrxIdTrab, or 0 when it returns none. New
        ' rows are numbered upward from it; for example, 5 gives two new rows the ids 6 and 7.
        dt = oObra.LerPrxIdTrab(inCodObra)
        If dt.Rows.Count = 0 Then
            IdTrabalho = 0
        Else
            IdTrabalho = RotinasBase.TransformaEmInteiro(dt.Rows(0)("IdTrab"))
        End If
        ' ColI and ColF index records, not columns.
        ColF = Grid.Table.Records.Count - 1
        For ColI = 0 To ColF
            rec = Grid.Table.Records.Item(ColI)
            ' Looks up each record by its IdTrab; a row added in the grid has no stored match and
            ' falls to the insert branch.
            dt = oObra.LerTrab(inCodObra, RotinasBase.TransformaEmInteiro(rec.GetValue("IdTrab").ToString))
            If dt.Rows.Count > 0 Then
                ' Only the editable fields are copied back; ValorFat keeps the stored value.
                dt.Rows(0)("DataTrab") = rec.GetValue("DataTrab")
                dt.Rows(0)("Descr") = rec.GetValue("Descr")
                dt.Rows(0)("Valor") = rec.GetValue("Valor")
                dt.Rows(0)("CustoPrevisto") = rec.GetValue("CustoPrevisto")
                IdTrab = RotinasBase.TransformaEmInteiro(rec.GetValue("IdTrab").ToString)
                Editar = True
            Else 'Caso esteja a tentar inserir uma linha com um pedido de Auto na GCOooConnect, este poderá não existir nos "Trab"
                ' Each unmatched record takes the next number, so ids stay sequential within one
                ' save.
                IdTrabalho = IdTrabalho + 1         'Incrementar a var. para guardar o Prox. Idtrab
                Dim dRow As DataRow
                dRow = dt.NewRow() 'insert an empty row

                ' The new row is built on the empty table returned by LerTrab, so it has the
                ' stored columns. CodObra comes from the form, not from the grid.
                dRow("CodObra") = inCodObra.ToString
                dRow("IdTrab") = IdTrabalho
                dRow("DataTrab") = rec.GetValue("DataTrab")
                dRow("Descr") = rec.GetValue("Descr")
                dRow("Valor") = rec.GetValue("Valor")
                dRow("CustoPrevisto") = rec.GetValue("CustoPrevisto")
                Editar = False
                dt.Rows.Add(dRow)
            End If
            ' Editar is True for a row found by LerTrab and False for a row built here.
            oObra.EscreverTrabalhos(dt, IdTrab, Editar)
        Next
        ' Deletions run after the writes. The queue is then reset to slot 0 so the deletions are
        ' not repeated, and the reload shows the stored ids.
        Call AnulaRegSel()
        ReDim RegistosAApagar(0)
        Call CarregaGrelha()
        If bSai = True Then Call Bt_sair_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Runs before the grid removes a row. A record with IdTrab 0 leaves the grid without being
    ''' queued. A record with Autos found by TemAutos is kept and a message is shown. Any other
    ''' record has its id appended to RegistosAApagar for Bt_Conf_Click to delete.
    ''' </summary>
    Private Sub Grid_RecordDeleting(ByVal sender As Object, ByVal e As Syncfusion.Grouping.RecordEventArgs) Handles Grid.RecordDeleting
        Dim rec As Syncfusion.Grouping.Record
        Dim Ll_Ind As Short
        Dim Cls_Autos As New Cl_Autos
        Dim dt As DataTable

        rec = Grid.Table.CurrentRecord

        If RotinasBase.TransformaEmLong(rec.GetValue("IdTrab")) <> 0 Then
            dt = Cls_Autos.TemAutos(rec.GetValue("CodObra"), RotinasBase.TransformaEmInteiro(rec.GetValue("IdTrab")))
            If dt.Rows.Count > 0 Then
                MsgBox("Este Trabalho já contém Autos associados!", MsgBoxStyle.Critical, "Controlo de Obras")
                e.Cancel = True
                Exit Sub
            End If
            ' Length is one past the last index, so ReDim Preserve to it adds one slot. For
            ' example, with only slot 0, Length 1 grows the array to indices 0..1 and the id goes
            ' into index 1.
            Ll_Ind = RegistosAApagar.Length
            ReDim Preserve RegistosAApagar(Ll_Ind)
            If RotinasBase.TransformaEmLong(rec.GetValue("IdTrab")) <> 0 Then RegistosAApagar(Ll_Ind) = RotinasBase.TransformaEmLong(rec.GetValue("IdTrab"))
        End If
    End Sub
    ''' <summary>
    ''' Deletes each queued id from index 1 to UBound; with nothing queued, UBound is 0 and no call
    ''' is made.
    ''' </summary>
    Sub AnulaRegSel()
        Dim i As Short
        If UBound(RegistosAApagar) > 0 Then
            For i = 1 To UBound(RegistosAApagar)
                oObra.ApagarUmTrabalho(inCodObra, RegistosAApagar(i))
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Acts only in picker mode; a double-click with no current record does nothing.
    ''' </summary>
    Private Sub Grid_TableControlCurrentCellControlDoubleClick(sender As System.Object, e As GridTableControlControlEventArgs) Handles Grid.TableControlCurrentCellControlDoubleClick
        Dim rec As Syncfusion.Grouping.Record
        rec = e.TableControl.Table.CurrentRecord
        If inTipo <> 0 Then
            If Not rec Is Nothing Then
                Idsel = rec.GetValue("IdTrab").ToString
                sTextoTrab = rec.GetValue("Descr").ToString
                Call Bt_sair_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub Grid_TableControlCurrentCellKeyPress(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControlKeyPressEventArgs) Handles Grid.TableControlCurrentCellKeyPress

    End Sub

    ''' <summary>
    ''' Before a Valor or CustoPrevisto edit is committed, every '.' or ',' in the typed text
    ''' becomes the culture's decimal separator. For example, with ',' the text 12.50 becomes 12,50.
    ''' Any other separator leaves the text unchanged.
    ''' </summary>
    Private Sub Grid_TableControlCurrentCellValidating(ByVal sender As Object, ByVal e As GridTableControlCancelEventArgs) Handles Grid.TableControlCurrentCellValidating
        Dim CurCell As Syncfusion.Windows.Forms.Grid.GridCurrentCell
        Dim ti As GridTableCellStyleInfo
        Dim rec As Syncfusion.Grouping.Record
        Dim s_Texto As String

        CurCell = Grid.TableControl.CurrentCell
        ti = e.TableControl.GetTableViewStyleInfo(CurCell.RowIndex, CurCell.ColIndex)

        ' Cells with no column are skipped, as is any column not named below.
        If Not IsNothing(ti.TableCellIdentity.Column) Then
            rec = Grid.Table.CurrentRecord

            Select Case ti.TableCellIdentity.Column.Name
                Case "Valor", "CustoPrevisto"
                    If DecimalSeparator = "," Then
                        s_Texto = Replace(CurCell.Renderer.ControlText, ".", ",")
                        CurCell.Renderer.ControlText = s_Texto
                    ElseIf DecimalSeparator = "." Then
                        s_Texto = Replace(CurCell.Renderer.ControlText, ",", ".")
                        CurCell.Renderer.ControlText = s_Texto
                    End If
            End Select
        End If
    End Sub
End Class
