Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

''' <summary>
''' An auto (measurement certificate) of a work's budget (Tipo 0) or of an extra work's budget
''' (bObraTM, Tipo = iIdsel): the budget lines with the quantity measured in this auto, the line's
''' total (quantity × unit price) and the auto's total. Opened by FrmNewObras: InOp 0 the history
''' auto (NoAuto 0), 1 a work's auto, 2 an extra work's auto; bNovoAuto starts the next number.
''' bRefresca tells the caller that the auto was saved or deleted.
''' </summary>
Public Class FrmAutos
    Public inCodObra As String
    Public bRefresca As Boolean
    Public InOp As Short
    Public inNoAuto As Long
    Public bNovoAuto As Boolean
    Public bObraTM As Boolean
    Public iIdsel As Short
    Dim oAuto As New Cl_Autos
    Dim IdSel As Short
    Dim lNoAuto As Long
    Dim bExiste As Boolean
    Dim dValorOrcObra As Decimal
    Dim dTotalAuto As Decimal
    Private WithEvents dtLinhas As DataTable

    Private Sub FrmAutos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Top = ((My.Computer.Screen.WorkingArea.Height) \ 2) - (Me.Height \ 2)
        Left = ((My.Computer.Screen.WorkingArea.Width) \ 2) - (Me.Width \ 2)
        Me.Icon = FrmMain.Icon

        ' The auto's Tipo: 0 for the work's budget, the extra work's IdTrab otherwise.
        If bObraTM Then IdSel = iIdsel Else IdSel = 0
        Dim oObra As New cl_Obras
        Dim dt As DataTable = oObra.Ler(inCodObra)
        Lb_Obra.Text = "Obra - " & inCodObra
        If dt.Rows.Count > 0 Then
            Lb_Obra.Text = Lb_Obra.Text & "  Descrição - " & dt.Rows(0)("DescrObra").ToString
            dValorOrcObra = Valor(dt.Rows(0)("ValorOrc"))
        End If
        If IdSel > 0 Then
            dt = oObra.LerTrab(inCodObra, IdSel)
            If dt.Rows.Count > 0 Then Lb_Obra.Text = Lb_Obra.Text & "  Trabalho a Mais - " & dt.Rows(0)("Descr").ToString
        End If
        Select Case InOp
            Case 0 : Me.Text = "Auto (Histórico)"
            Case 2 : Me.Text = "Auto - Trabalhos a Mais"
        End Select

        If bNovoAuto Then
            lNoAuto = CLng(Valor(oAuto.LerPrxAuto(inCodObra, IdSel).Rows(0)("NoAuto")))
        Else
            lNoAuto = inNoAuto
        End If
        Dim dtCab As DataTable = oAuto.LerCabAuto(inCodObra, lNoAuto, IdSel)
        bExiste = dtCab.Rows.Count > 0
        Tb_NoAuto.Text = lNoAuto.ToString
        If bExiste Then
            If Not IsDBNull(dtCab.Rows(0)("DataAuto")) Then Dtp_Data.Value = CDate(dtCab.Rows(0)("DataAuto"))
            Cb_Estado.SelectedIndex = CInt(Valor(dtCab.Rows(0)("Estado")))
        Else
            Dtp_Data.Value = Now
            Cb_Estado.SelectedIndex = 0
        End If
        Bt_Anular.Enabled = bExiste

        dt = oAuto.LerTotaisOrcamento(inCodObra, IdSel)
        Tb_TotalOrc.Text = Valor(dt.Rows(0)("TotalOrc")).ToString("n2")
        Tb_TotalFat.Text = Valor(dt.Rows(0)("TotalFat")).ToString("n2")
        CarregaLinhas()
    End Sub

    ''' <summary>
    ''' The budget lines of the Tipo, with this auto's quantities and totals when it exists.
    ''' </summary>
    Private Sub CarregaLinhas()
        Dim dt As DataTable = oAuto.LerOrcamento(inCodObra, IdSel)
        If bExiste Then
            For Each rw As DataRow In oAuto.LerLinhasAuto(inCodObra, lNoAuto, IdSel).Rows
                For Each lin As DataRow In dt.Select("NumLinha = " & rw("NumLinha").ToString)
                    lin("QuantAuto") = rw("QuantAuto")
                    lin("TotalAuto") = rw("TotalAuto")
                Next
            Next
        End If
        dtLinhas = dt
        ActGrelha()
        ActGrelhaCampos()
        SomaAuto()
    End Sub

    Private Sub ActGrelha()
        With Grid
            .GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2016Colorful
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .TableOptions.AllowSortColumns = False
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableDescriptor.AllowEdit = True
            .TableDescriptor.AllowNew = False
            .TableDescriptor.AllowRemove = False
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Only the quantity of the auto is entered; the other columns are the budget line's.
    ''' </summary>
    Private Sub ActGrelhaCampos()
        With Grid
            .DataSource = dtLinhas
            For Each sCol As String In New String() {"CodObra", "NumLinha", "QuantaFat", "TotalaFat", "QuantFat", "QtdaFat"}
                .TableDescriptor.VisibleColumns.Remove(sCol)
            Next
            Coluna("ArtOrc", "Artigo", 100, "")
            Coluna("Descr", "Descrição", 250, "")
            Coluna("Un", "Un", 40, "")
            Coluna("QuantOrc", "Qtd Orç.", 70, "### ### ##0.00")
            Coluna("PUnitOrc", "P.Unit.", 70, "### ### ##0.00")
            Coluna("TotalOrc", "Total Orç.", 80, "### ### ##0.00")
            Coluna("QtdFat", "Qtd Fat.", 70, "### ### ##0.00")
            Coluna("TotalFat", "Total Fat.", 80, "### ### ##0.00")
            Coluna("PerFat", "% Fat.", 50, "##0.00")
            Coluna("QuantAuto", "Qtd Auto", 70, "### ### ##0.00")
            Coluna("TotalAuto", "Total Auto", 80, "### ### ##0.00")
            .TableDescriptor.Columns("QuantAuto").ReadOnly = False
        End With
    End Sub

    Private Sub Coluna(sNome As String, sTitulo As String, iLargura As Integer, sFormato As String)
        With Grid.TableDescriptor.Columns(sNome)
            .HeaderText = sTitulo
            .Width = iLargura
            .ReadOnly = True
            If sFormato > "" Then
                .Appearance.AnyRecordFieldCell.Format = sFormato
                .Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Right
            End If
        End With
    End Sub

    ''' <summary>
    ''' A quantity entered gives the line's total at the budget's unit price, and the auto's total.
    ''' </summary>
    Private Sub dtLinhas_ColumnChanged(sender As Object, e As DataColumnChangeEventArgs) Handles dtLinhas.ColumnChanged
        If e.Column.ColumnName = "QuantAuto" Then
            e.Row("TotalAuto") = Math.Round(Valor(e.Row("QuantAuto")) * Valor(e.Row("PUnitOrc")), 2)
        ElseIf e.Column.ColumnName = "TotalAuto" Then
            SomaAuto()
        End If
    End Sub

    Private Sub SomaAuto()
        dTotalAuto = 0
        For Each lin As DataRow In dtLinhas.Rows
            dTotalAuto += Valor(lin("TotalAuto"))
        Next
        Tb_TotalAuto.Text = dTotalAuto.ToString("n2")
    End Sub

    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click
        Dim okGrava As Boolean
        Dim dtCab As DataTable = oAuto.LerCabAuto(inCodObra, lNoAuto, IdSel)
        Dim rw As DataRow
        If dtCab.Rows.Count = 0 Then
            rw = dtCab.NewRow
            dtCab.Rows.Add(rw)
        Else
            rw = dtCab.Rows(0)
        End If
        rw("CodObra") = inCodObra : rw("NoAuto") = lNoAuto : rw("Tipo") = IdSel
        rw("DataAuto") = Dtp_Data.Value.Date
        rw("Estado") = Cb_Estado.SelectedIndex
        If Cb_Estado.SelectedIndex = 1 AndAlso IsDBNull(rw("DataAprovacao")) Then rw("DataAprovacao") = Now.Date
        okGrava = oAuto.EscreverCabAuto(dtCab, bExiste, IdSel)

        ' The auto's lines are written anew: those with a quantity or a total.
        Dim dtLin As New DataTable
        For Each sCol As String In New String() {"CodObra", "NoAuto", "NumLinha", "QuantAuto", "TotalAuto", "Tipo"}
            dtLin.Columns.Add(sCol)
        Next
        For Each lin As DataRow In dtLinhas.Rows
            If Valor(lin("QuantAuto")) <> 0 Or Valor(lin("TotalAuto")) <> 0 Then
                dtLin.Rows.Add(inCodObra, lNoAuto, lin("NumLinha"), lin("QuantAuto"), lin("TotalAuto"), IdSel)
            End If
        Next
        If okGrava Then oAuto.AnularAutoLinhas(inCodObra, lNoAuto, IdSel)
        If okGrava AndAlso dtLin.Rows.Count > 0 Then okGrava = oAuto.EscreverLinhaAuto(dtLin, False, IdSel)

        If okGrava Then
            bRefresca = True
            Me.Close()
        Else
            MsgBox("Erro ao gravar o Auto!", MsgBoxStyle.Critical, "Controlo de Obras")
        End If
    End Sub

    Private Sub Bt_Anular_Click(sender As Object, e As EventArgs) Handles Bt_Anular.Click
        If MsgBox("Confirma a anulação do Auto? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controlo de Obras") = MsgBoxResult.Yes Then
            oAuto.AnularAutoLinhas(inCodObra, lNoAuto, IdSel)
            oAuto.AnularAutoCab(inCodObra, lNoAuto, IdSel)
            bRefresca = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The advances this auto recovers: their share of the auto's total, at the rate advances/budget. The
    ''' advances and the budget are the work's (ValorOrc), whatever the auto's Tipo.
    ''' </summary>
    Private Sub Bt_Adiantamentos_Click(sender As Object, e As EventArgs) Handles Bt_Adiantamentos.Click
        If dValorOrcObra = 0 Then
            MsgBox("Sem orçamento não há recuperação de adiantamentos!", MsgBoxStyle.Exclamation, "Controlo de Obras")
            Exit Sub
        End If
        Dim objForm As New FrmAdiantamentos
        objForm.inObra = inCodObra
        objForm.inAuto = lNoAuto
        objForm.inValorOrc = dValorOrcObra
        objForm.inValorAuto = dTotalAuto
        objForm.inEstado = Cb_Estado.SelectedIndex
        objForm.ShowDialog()
        objForm = Nothing
    End Sub

    ''' <summary>
    ''' A cell's number (0 when empty). A copy is passed on: TransformaEmDouble takes it ByRef, and a row
    ''' item passed ByRef is written back.
    ''' </summary>
    Private Function Valor(ByVal oValor As Object) As Decimal
        Return CDec(TransformaEmDouble(oValor))
    End Function

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Me.Close()
    End Sub
End Class
