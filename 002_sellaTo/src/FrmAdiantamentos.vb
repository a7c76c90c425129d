Public Class FrmAdiantamentos
    ''' <summary>
    ''' The caller must set these public inputs before showing the form, because Load reads them
    ''' straight away to choose and run the processing path.
    ''' </summary>
    Public inObra As String         'Obra
    Public inAuto As Long           'Auto
    Public inValorOrc As Decimal    'ValorOrc
    Public inValorAuto As Decimal   'ValorAuto
    ''' <summary>
    ''' A value of 2 sends Load to ProcessaEstadoFat, which shows stored rows; any other value runs
    ''' Processa, which calculates the amounts.
    ''' </summary>
    Public inEstado As Short        'Estado
    Dim oObra As New cl_Obras
    ''' <summary>
    ''' This table has no columns until CriaDtAdiantamentos runs, and Processa calls that only when
    ''' advances exist.
    ''' </summary>
    Dim DtAdiantamento As New DataTable
    ''' <summary>
    ''' Total advance amount for the work, or zero when the totals query returns no row.
    ''' </summary>
    Dim dValorIncidente As Decimal
    ''' <summary>
    ''' Share of the budget covered by the total advance, rounded to four decimals.
    ''' </summary>
    Dim dValorPer As Decimal
    Dim myQueroSair As Boolean = False

    Private Sub FrmAdiantamentos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form in the screen's working area.
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Me.KeyPreview = True

        If inEstado = 2 Then
            ProcessaEstadoFat()
        Else
            Processa()
        End If
    End Sub

    ''' <summary>
    ''' Reads the advance total, turns it into a share of the budget, then builds one display row
    ''' per advance, with the amount to regularise for this auto capped by what is still open.
    ''' </summary>
    Public Sub Processa()
        Dim dt As DataTable
        dt = oObra.LerTotaisAdiantamentos(inObra)
        If dt.Rows.Count > 0 Then
            dValorIncidente = dt.Rows(0)("ValorAd")
        Else
            dValorIncidente = 0
        End If
        ' For example, a 10000 total advance against a 50000 budget gives 0.2.
        dValorPer = Math.Round(dValorIncidente / inValorOrc, 4)
        dt = oObra.LerAdiantamentos(inObra)
        If dt.Rows.Count > 0 Then
            ' This runs only when advances exist, so with no advances the grid stays unbound.
            CriaDtAdiantamentos()
            For Each Rw As DataRow In dt.Rows
                Dim myRw As DataRow = DtAdiantamento.NewRow
                myRw("Descr") = Rw("Descr")
                myRw("Valor") = Rw("ValorAd")
                ' Rows whose Inc is zero keep ValorReg as DBNull, so that cell shows empty.
                If Rw("Inc") <> 0 Then
                    'Calculo de Adiantamento
                    If Rw("ValorReg") + Math.Round(inValorAuto * dValorPer, 2) > Rw("ValorAd") Then
                        myRw("ValorReg") = Math.Round(Rw("ValorAd") - Rw("ValorReg"), 2)
                    Else
                        myRw("ValorReg") = Math.Round(inValorAuto * dValorPer, 2)
                    End If
                End If
                DtAdiantamento.Rows.Add(myRw)
            Next
            ' The general style and permissions are applied before binding, and the per-column
            ' formatting comes after.
            ActGrelha(Grid_Ad, False, False, False, False)
            ActGrelhaCampos_Ad(Grid_Ad, DtAdiantamento)
        End If
    End Sub

    ''' <summary>
    ''' The bound table must contain Descr, Valor and ValorReg columns, because each one is looked
    ''' up by name to set its width, header, alignment and read-only state.
    ''' </summary>
    Public Sub ActGrelhaCampos_Ad(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal dt As DataTable)
        With Grid
            ' Clearing the source first makes the grid drop its previous binding before it takes
            ' the new table.
            .DataSource = Nothing
            .DataSource = dt
            .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row Or Syncfusion.Windows.Forms.Grid.GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False

            .TableDescriptor.Columns("Descr").Width = 350
            .TableDescriptor.Columns("Descr").HeaderText = "Descrição"
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Descr").Appearance.AnyRecordFieldCell.MaxLength = 50
            .TableDescriptor.Columns("Descr").ReadOnly = True

            .TableDescriptor.Columns("Valor").Width = 100
            .TableDescriptor.Columns("Valor").HeaderText = "Valor Adiant."
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Spaces in this pattern are literal, so 1234567.5 is shown as 1 234 567.50.
            .TableDescriptor.Columns("Valor").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("Valor").ReadOnly = True

            .TableDescriptor.Columns("ValorReg").Width = 100
            .TableDescriptor.Columns("ValorReg").HeaderText = "Valor Reg."
            .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ValorReg").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00"
            .TableDescriptor.Columns("ValorReg").ReadOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Sets the shared visual style and the add, remove, edit and sort permissions. Both call sites
    ''' here pass False for all four, so the grid is view-only.
    ''' </summary>
    Public Sub ActGrelha(ByVal Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean, ByVal bPodeOrdenar As Boolean)
        With Grid
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2007Blue
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.ClientAreaCalculation
            If bPodeOrdenar = True Then
                .TableOptions.AllowSortColumns = True
            Else
                .TableOptions.AllowSortColumns = False
            End If
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = Syncfusion.Windows.Forms.Grid.Grouping.GridListBoxSelectionColorOptions.AlwaysBlue
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Defines the three columns that ActGrelhaCampos_Ad formats by name.
    ''' </summary>
    Public Sub CriaDtAdiantamentos()
        DtAdiantamento.Columns.Add("Descr", GetType(String))
        DtAdiantamento.Columns.Add("Valor", GetType(Decimal))
        DtAdiantamento.Columns.Add("ValorReg", GetType(Decimal))
    End Sub

    ''' <summary>
    ''' Shows the stored regularisation rows for this auto as they are, with no proportional
    ''' calculation. The query result must use the column names that ActGrelhaCampos_Ad expects.
    ''' </summary>
    Public Sub ProcessaEstadoFat()
        Dim dt As DataTable
        dt = oObra.LerReg_Autos(inObra, inAuto)
        If dt.Rows.Count > 0 Then
            ActGrelha(Grid_Ad, False, False, False, False)
            ActGrelhaCampos_Ad(Grid_Ad, dt)
        End If
    End Sub

    Private Sub Bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub FrmAdiantamentos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        myQueroSair = True
        ' Closing is never cancelled, so the form closes whether it is closed by the exit button
        ' or by any other means.
        e.Cancel = False
    End Sub
End Class
