' Handles line editing for the budget form. Numeric boxes are filtered and reformatted, a
' Proposta/Versão is picked and validated, and its lines are loaded into dtExcelFinal, which
' GridExcel shows. A line can be edited in the item fields (Tb_Cap to Tb_Custo, saved by
' bt_Validar) or directly in the grid. Either path recomputes the line's Total and TotalCusto and
' then calls CalcularSubTotais, which refills the chapter subtotal rows and the net and VAT
' totals. Rows with Totaliza = -1 are those subtotals, so their price fields are locked while one
' is shown. The flags bValidar, bNovo and bCopiar, held elsewhere in the class, steer the
' validating handlers.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Geral.RotinasBase
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms

Partial Public Class FrmIntroduzirOrcamento
    Inherits Form

#Region "Formatação de campos"
    Private Sub Tb_Quant_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_Quant.KeyPress
        ' And binds tighter than Or, so this reads (punctuation other than the separator) Or
        ' letter Or symbol. Digits and control keys such as Backspace pass. A minus sign counts as
        ' punctuation, so it is refused.
        If Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator Or Char.IsLetter(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Then
            e.Handled = True
        End If
        ' A "." or "," typed for the other culture was refused above; here it is rewritten to the
        ' current separator and let through.
        If DecimalSeparator = "," Then
            ' In a one-line If the part after the colon is also inside the Then, so e.Handled is
            ' reset only when the key was rewritten.
            If e.KeyChar.ToString = "." Then e.KeyChar = DecimalSeparator : e.Handled = False
        Else
            If e.KeyChar.ToString = "," Then e.KeyChar = DecimalSeparator : e.Handled = False
        End If
    End Sub
    Private Sub Tb_Quant_LostFocus(sender As Object, e As EventArgs) Handles Tb_Quant.LostFocus
        Dim dValor As Decimal
        dValor = TransformaEmDouble(Tb_Quant.Text.ToString())
        ' "n2" shows two decimals with the current culture's group separator, e.g. 1234.5 becomes
        ' "1,234.50" when the separator is ".".
        Tb_Quant.Text = dValor.ToString("n2")
    End Sub
    ''' <summary>
    ''' Same filter as Tb_Quant_KeyPress, applied to the unit selling price.
    ''' </summary>
    Private Sub Tb_Venda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_Venda.KeyPress
        If Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator Or Char.IsLetter(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Then
            e.Handled = True
        End If
        If DecimalSeparator = "," Then
            If e.KeyChar.ToString = "." Then e.KeyChar = DecimalSeparator : e.Handled = False
        Else
            If e.KeyChar.ToString = "," Then e.KeyChar = DecimalSeparator : e.Handled = False
        End If
    End Sub
    Private Sub Tb_Venda_LostFocus(sender As Object, e As EventArgs) Handles Tb_Venda.LostFocus
        Dim dValor As Decimal
        dValor = TransformaEmDouble(Tb_Venda.Text.ToString())
        Tb_Venda.Text = dValor.ToString("n2")
    End Sub
    ''' <summary>
    ''' Same filter as Tb_Quant_KeyPress, applied to the unit cost.
    ''' </summary>
    Private Sub Tb_Custo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_Custo.KeyPress
        If Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator Or Char.IsLetter(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Then
            e.Handled = True
        End If
        If DecimalSeparator = "," Then
            If e.KeyChar.ToString = "." Then e.KeyChar = DecimalSeparator : e.Handled = False
        Else
            If e.KeyChar.ToString = "," Then e.KeyChar = DecimalSeparator : e.Handled = False
        End If
    End Sub
    Private Sub Tb_Custo_LostFocus(sender As Object, e As EventArgs) Handles Tb_Custo.LostFocus
        Dim dValor As Decimal
        dValor = TransformaEmDouble(Tb_Custo.Text.ToString())
        Tb_Custo.Text = dValor.ToString("n2")
    End Sub
    ''' <summary>The adjustment's % and value take numbers as Tb_Quant does.</summary>
    Private Sub Tb_Ajuste_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_Per.KeyPress, Tb_Valor.KeyPress
        Tb_Quant_KeyPress(sender, e)
    End Sub
    Private Sub Tb_Ajuste_LostFocus(sender As Object, e As EventArgs) Handles Tb_Per.LostFocus, Tb_Valor.LostFocus
        Dim Tb As TextBox = CType(sender, TextBox)
        ' The same reformatting as the other LostFocus handlers, written once for both adjustment
        ' boxes by casting the sender.
        Tb.Text = CDec(TransformaEmDouble(Tb.Text.ToString())).ToString("n2")
    End Sub
    ''' <summary>
    ''' A second separator is removed, the last one before the caret, e.g. typing "," at the end of
    ''' "12,5" leaves "12,5". Assigning Text raises this event again, but only one separator is
    ''' left then, so it stops. The caret is put back because assigning Text moves it.
    ''' </summary>
    Private Sub Tb_Numero_TextChanged(sender As Object, e As EventArgs) Handles Tb_Quant.TextChanged, Tb_Venda.TextChanged, Tb_Custo.TextChanged, Tb_Per.TextChanged, Tb_Valor.TextChanged
        Dim Tb As TextBox = CType(sender, TextBox)
        If Tb.Text.IndexOf(DecimalSeparator) <> Tb.Text.LastIndexOf(DecimalSeparator) Then
            ' LastIndexOf with a start index searches backwards from the character before the
            ' caret. Math.Max keeps that index at 0 or above when the caret is at the start.
            Dim i As Integer = Tb.Text.LastIndexOf(DecimalSeparator, Math.Max(Tb.SelectionStart - 1, 0))
            ' When no separator lies at or before that position (caret at 0), the last separator
            ' in the text is removed instead.
            If i < 0 Then i = Tb.Text.LastIndexOf(DecimalSeparator)
            Tb.Text = Tb.Text.Remove(i, 1)
            Tb.SelectionStart = i
        End If
    End Sub
#End Region

#Region "Seleção Proposta/Versão"
    Private Sub Bt_Prop_Click(sender As Object, e As EventArgs) Handles Bt_Prop.Click
        Dim oListas As New cl_Listas
        Dim xProposta As String
        Dim xVersao As String = ""

        ' xVersao is read back after this call to fill Tb_Versao, so the list can return the
        ' version along with the proposal.
        xProposta = oListas.ListaPropostas(xVersao)
        ' Comparing with "" is true for any non-empty string; a Nothing result compares as empty
        ' and goes to the Else branch.
        If xProposta > "" Then
            Me.Tb_Proposta.Text = xProposta.ToString
            Me.Tb_Versao.Text = xVersao
            Me.Tb_Versao.Select()
            ' bValidar is raised just before the queued Tab moves focus out of Tb_Versao; the
            ' validating handlers put it back to False.
            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Me.Tb_Proposta.Select()
        End If
        oListas = Nothing

    End Sub
    Private Sub Tb_Proposta_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Proposta.Validating
        ' Whitespace-only input is cleared and accepted, so focus can leave an empty box.
        If Trim(Tb_Proposta.Text) = "" Then
            Tb_Proposta.Text = ""
        Else
            Dim xResultado As List(Of String)
            Dim cValidacao As New Cl_Validacoes
            xResultado = cValidacao.Propostas(Tb_Proposta.Text)
            ' The first item "0" is how the validation result reports a missing proposal.
            If xResultado.Item(0) = "0" Then
                e.Cancel = True
                ' vbDefaultButton2 makes "No" the default. "Yes" starts a new proposal by clearing
                ' the form and setting bNovo. "No" keeps focus in the box through e.Cancel.
                If MsgBox("A Proposta indicada não existe!" & vbNewLine & "Pretende criar uma nova Proposta?", vbQuestion + vbYesNo + vbDefaultButton2, "Controlo de Obras") = vbYes Then
                    e.Cancel = False
                    Me.LimpaForm()
                    bNovo = True
                    DesInibirBotoes()
                Else
                    e.Cancel = True
                End If
            Else
                e.Cancel = False
            End If
        End If
        ' Reset on every path, including the accepted and the new-proposal ones.
        bValidar = False

    End Sub
    Private Sub Tb_Proposta_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Proposta.KeyUp
        Select Case e.KeyCode
            ' Ctrl+L opens the same proposal list as Bt_Prop.
            Case Keys.L
                If e.Control Then
                    Bt_Prop_Click(sender, e)
                End If
        End Select
    End Sub
    Private Sub Tb_Versao_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Versao.Validating
        ' For a new proposal, any version is accepted without a lookup.
        If bNovo = True Then
        Else
            Dim xVersao As List(Of String)
            Dim cValidacao As New Cl_Validacoes

            xVersao = cValidacao.Versoes(Tb_Versao.Text, Tb_Proposta.Text)
            If xVersao.Item(0) = "0" Then
                ' With bCopiar, a version that does not exist is the wanted case (a free target),
                ' so it passes silently.
                If bCopiar = True Then
                Else
                    e.Cancel = True
                    MsgBox("A Versão para a Proposta indicada não existe!", vbInformation, "Controlo de Obras")
                End If
            Else
                ' With bCopiar, an existing version is refused and emptied, so a copy cannot
                ' overwrite it.
                If bCopiar = True Then
                    MsgBox("Impossível." & vbNewLine & "Esta Proposta/Versão já existe!!", vbExclamation, "Controlo de Obras")
                    Tb_Versao.Text = ""
                    Tb_Versao.Select()
                    e.Cancel = True
                    Exit Sub
                End If
                e.Cancel = False
                ' CarregaDados only adds rows to dtExcelFinal and never clears it; CriaDataTable
                ' runs first.
                CriaDataTable()
                CarregaDados(Tb_Proposta.Text, Tb_Versao.Text)
            End If
        End If
        bValidar = False
    End Sub
#End Region

    ''' <summary>
    ''' Fills the header fields from LerProposta's first row, then turns each LerLinhasProposta row
    ''' into a dtExcelFinal row. With no header row, or no lines, it returns before the grid is
    ''' refreshed.
    ''' </summary>
    Public Sub CarregaDados(ByVal sProposta As String, ByVal sVersao As String)
        Dim dtRes As DataTable
        Dim iIVA As Decimal
        dtRes = oDados.LerProposta(sProposta, sVersao)
        If dtRes.Rows.Count > 0 Then

            Me.Tb_Ref.Text = dtRes.Rows(0).Item("Referencia")
            Me.Tb_Cliente.Text = dtRes.Rows(0).Item("Cliente")
            Me.Tb_Projeto.Text = dtRes.Rows(0).Item("Projeto")
            Me.Tb_Local.Text = dtRes.Rows(0).Item("Localidade")
            Me.dtp_Data.Value = dtRes.Rows(0).Item("Data")
            iIVA = dtRes.Rows(0).Item("IVA")
            ' The Decimal is matched against the items of Cb_IVA, the same value CalcularSubTotais
            ' later divides by 100 for VAT.
            Me.Cb_IVA.SelectedItem = iIVA
            Me.Tb_Obra.Text = dtRes.Rows(0).Item("CodObra")

            dtRes = oDados.LerLinhasProposta(sProposta, sVersao)
            If dtRes.Rows.Count > 0 Then

                For Each dRow As DataRow In dtRes.Rows
                    Dim dNewRow As DataRow = dtExcelFinal.NewRow()
                    dNewRow("ArtOrc") = dRow("Artigo")
                    dNewRow("Capitulo") = dRow("Capitulo")
                    dNewRow("Descr") = dRow("Trabalho")
                    dNewRow("Un") = dRow("Unidade")
                    dNewRow("Quant") = dRow("Quant")
                    dNewRow("VlrUnit") = dRow("VlrUnit")
                    dNewRow("Desconto") = dRow("Desconto")
                    ' Total is recomputed rather than read, as Quant × VlrUnit rounded to 2
                    ' places, e.g. 3 × 1.5 = 4.50. TotalCusto is built the same way from
                    ' VlrUnitCusto.
                    dNewRow("Total") = Math.Round((dRow("Quant") * dRow("VlrUnit")), 2)
                    dNewRow("VlrUnitCusto") = dRow("VlrUnitCusto")
                    dNewRow("TotalCusto") = Math.Round((dRow("Quant") * dRow("VlrUnitCusto")), 2)
                    dNewRow("Totaliza") = TransformaEmInteiro(dRow("Totaliza"))
                    ' New rows start unmarked, so Bt_Aplicar leaves them alone until Bt_Marcar or
                    ' the grid marks them.
                    dNewRow("Inc") = False
                    dtExcelFinal.Rows.Add(dNewRow)
                Next

                ' Subtotals can only be summed once every detail row is in the table.
                CalcularSubTotais()
                ActGrelha(False, True, True)
                ActGrelhaCampos(dtExcelFinal)

                ' A proposal already linked to a Codigo Obra only gets the Excel button; otherwise
                ' the buttons are enabled through DesInibirBotoes.
                If Tb_Obra.Text > "" Then
                    Bt_Excel.Enabled = True
                Else
                    DesInibirBotoes()
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub

    Private Sub GridExcel_TableControlCurrentCellMoved(ByVal sender As Object, ByVal e As Grid.Grouping.GridTableControlCurrentCellMovedEventArgs) Handles GridExcel.TableControlCurrentCellMoved
        ' CurrentRecord is Nothing when the cell is not on a data record (e.g. a header), and then
        ' the fields keep their contents.
        Dim Rec As Record = DirectCast(e.TableControl.Table, Table).CurrentRecord

        If Rec IsNot Nothing Then

            Me.Tb_Cap.Text = Rec.GetValue("Capitulo")
            Me.Tb_Artigo.Text = Rec.GetValue("ArtOrc")
            Me.Tb_Descr.Text = Rec.GetValue("Descr")
            Me.Tb_Un.Text = Rec.GetValue("Un")
            Me.Tb_Quant.Text = CDec(TransformaEmDouble(Rec.GetValue("Quant"))).ToString("n2")
            Me.Tb_Venda.Text = CDec(TransformaEmDouble(Rec.GetValue("VlrUnit"))).ToString("n2")
            Me.Tb_Total.Text = CDec(TransformaEmDouble(Rec.GetValue("Total"))).ToString("n2")
            Me.Tb_Custo.Text = CDec(TransformaEmDouble(Rec.GetValue("VlrUnitCusto"))).ToString("n2")
            Me.Tb_TotalCusto.Text = CDec(TransformaEmDouble(Rec.GetValue("TotalCusto"))).ToString("n2")
            CalculaTotaisItem()
            ' Totaliza = -1 marks a subtotal row. Its amounts come from CalcularSubTotais, so
            ' quantity and prices are locked for it.
            If TransformaEmInteiro(Rec.GetValue("Totaliza")) = -1 Then
                Me.cb_Total.Checked = True
            Else
                Me.cb_Total.Checked = False
            End If
            If cb_Total.Checked = True Then
                InibeCampos()
            Else
                DesInibeCampos()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Quantity feeds both the selling and the cost total, so both are refreshed here. The Venda
    ''' and Custo handlers below refresh only their own total.
    ''' </summary>
    Private Sub Tb_Quant_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Quant.Validating
        Dim valor1, Valor2 As Double

        valor1 = TransformaEmDouble(Tb_Quant.Text)
        Valor2 = TransformaEmDouble(Tb_Venda.Text)
        Tb_Total.Text = CDec(Math.Round(valor1 * Valor2, 2)).ToString("n2")

        valor1 = TransformaEmDouble(Tb_Quant.Text)
        Valor2 = TransformaEmDouble(Tb_Custo.Text)
        Tb_TotalCusto.Text = CDec(Math.Round(valor1 * Valor2, 2)).ToString("n2")

        CalculaTotaisItem()
    End Sub
    Private Sub Tb_Venda_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Venda.Validating
        Dim valor1, Valor2 As Double

        valor1 = TransformaEmDouble(Tb_Quant.Text)
        Valor2 = TransformaEmDouble(Tb_Venda.Text)
        Tb_Total.Text = CDec(Math.Round(valor1 * Valor2, 2)).ToString("n2")

        CalculaTotaisItem()
    End Sub
    Private Sub Tb_Custo_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Custo.Validating
        Dim valor1, Valor2 As Double
        valor1 = TransformaEmDouble(Tb_Quant.Text)
        Valor2 = TransformaEmDouble(Tb_Custo.Text)
        Tb_TotalCusto.Text = CDec(Math.Round(valor1 * Valor2, 2)).ToString("n2")

        CalculaTotaisItem()
    End Sub
    Private Sub Tb_Cap_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Cap.Validating
        Dim xCap As String
        Dim i As Int16
        Dim bVirg As Boolean = True

        xCap = Tb_Cap.Text
        ' Only digits and dots are allowed, e.g. "01.2" passes and "01,2" is refused. An empty
        ' code skips the loop and goes on to CarregaItem.
        For i = 1 To Len(xCap)
            If (Mid(xCap, i, 1) >= "0" And Mid(xCap, i, 1) <= "9") Or Mid(xCap, i, 1) = "." Then
            Else
                bVirg = False
            End If
        Next
        If bVirg = False Then
            MsgBox("Conteúdo inválido (0 a 9 e . !", vbInformation, "Controlo de Obras")
            e.Cancel = True
            Exit Sub
        End If

        ' Loads an existing line with this chapter code into the fields; an unknown code leaves
        ' the typed values as they are.
        CarregaItem()
    End Sub
    ''' <summary>
    ''' Each row with Totaliza = -1 is a chapter subtotal. It receives the sum of Total and
    ''' TotalCusto over plain rows whose Capitulo starts with its code and a dot, so "01" takes "01.1" and
    ''' "01.2.3". Nested subtotal rows are left out by Totaliza = 0, so nothing is counted twice.
    ''' </summary>
    Public Sub CalcularSubTotais()
        Dim dRowsCap() As DataRow
        Dim drCap As DataRow
        Dim xCap As String
        Dim dTot, dTotCusto As Decimal
        Dim dTotalGeral As Decimal = 0


        ' Subtotal rows read only the Total of plain rows, which this loop never changes, so row
        ' order does not affect the result.
        For Each dRow As DataRow In dtExcelFinal.Rows
            If dRow.Item("Totaliza") = -1 Then
                dTot = 0 : dTotCusto = 0
                ' In a DataTable filter, % in Like matches any characters, so "01" becomes the
                ' pattern "01.%".
                xCap = dRow.Item("Capitulo") & ".%"
                dRowsCap = dtExcelFinal.Select("Capitulo Like '" & xCap & "' And Totaliza = 0")
                For Each drCap In dRowsCap
                    dTot = dTot + drCap.Item("Total")
                    dTotCusto = dTotCusto + drCap.Item("TotalCusto")
                Next
                dRow.Item("Total") = dTot
                dRow.Item("TotalCusto") = dTotCusto
            Else
                ' The grand total adds only plain rows, so subtotals are not counted again.
                dTotalGeral = dTotalGeral + dRow.Item("Total")
            End If
        Next
        Tb_TotalLiq.Text = dTotalGeral.ToString("n2")
        ' Adds the VAT percentage, e.g. a net total of 100.00 with 23 selected gives 123.00.
        dTotalGeral = Math.Round((dTotalGeral * (1 + (Cb_IVA.SelectedItem / 100))), 2)
        tb_TotalVA.Text = dTotalGeral.ToString("n2")
    End Sub

    Private Sub bt_Validar_Click(sender As Object, e As EventArgs) Handles bt_Validar.Click
        Dim dRowCap() As DataRow
        Dim drCap As DataRow
        Dim xCampo As String

        ' Lines belong to a proposal and version, so nothing is saved without both. An empty
        ' chapter code is silently ignored.
        If Tb_Proposta.Text = "" Or Tb_Versao.Text = "" Then
            MsgBox("Deve selecionar uma Proposta/Versão", vbInformation, "Controlo de Obras")
            Exit Sub
        End If
        If Tb_Cap.Text = "" Then Exit Sub

        xCampo = Tb_Cap.Text
        ' The chapter code is the line's key: a matching row is overwritten, otherwise a detached
        ' new row is filled and added below.
        dRowCap = dtExcelFinal.Select("Capitulo = '" & xCampo & "'")
        If dRowCap.Length = 0 Then
            drCap = dtExcelFinal.NewRow
        Else
            drCap = dRowCap(0)
        End If
        drCap.Item("Capitulo") = Tb_Cap.Text
        drCap.Item("ArtOrc") = Tb_Artigo.Text
        drCap.Item("Descr") = Tb_Descr.Text
        drCap.Item("Un") = Tb_Un.Text
        drCap.Item("Quant") = TransformaEmDouble(Tb_Quant.Text)
        drCap.Item("VlrUnit") = TransformaEmDouble(Tb_Venda.Text)
        ' A subtotal row is stored with zero totals and then filled by CalcularSubTotais from its
        ' chapter's lines.
        If cb_Total.Checked = True Then
            drCap.Item("Total") = 0
        Else
            drCap.Item("Total") = Math.Round(TransformaEmDouble(Tb_Quant.Text) * TransformaEmDouble(Tb_Venda.Text), 2)
        End If
        drCap.Item("VlrUnitCusto") = TransformaEmDouble(Tb_Custo.Text)
        If cb_Total.Checked = True Then
            drCap.Item("TotalCusto") = 0
        Else
            drCap.Item("TotalCusto") = Math.Round(TransformaEmDouble(Tb_Quant.Text) * TransformaEmDouble(Tb_Custo.Text), 2)
        End If

        If cb_Total.Checked = True Then
            drCap.Item("Totaliza") = -1
        Else
            drCap.Item("Totaliza") = 0
        End If

        ' Only a row from NewRow still has to be attached; an existing row was edited in place.
        If dRowCap.Length = 0 Then
            dtExcelFinal.Rows.Add(drCap)
        End If
        ' The sort is by text, so "1.10" comes before "1.2".
        dtExcelFinal.DefaultView.Sort = "Capitulo"
        CalcularSubTotais()
        ActGrelha(False, True, True)
        ActGrelhaCampos(dtExcelFinal)
        ' Clears the item fields and returns focus to Tb_Cap for the next line.
        bt_Canc_Item_Click(sender, e)
    End Sub
    Private Sub bt_Canc_Item_Click(sender As Object, e As EventArgs) Handles bt_Canc_Item.Click

        LimpaItem()
        DesInibeCampos()
        Tb_Cap.Select()
    End Sub
    ''' <summary>
    ''' The lookup used by Tb_Cap_Validating: it loads the row whose Capitulo equals Tb_Cap and
    ''' locks the price fields when that row is a subtotal.
    ''' </summary>
    Public Sub CarregaItem()
        Dim dRows() As DataRow
        Dim xCampo As String
        Dim drCAp As DataRow

        xCampo = Tb_Cap.Text
        dRows = dtExcelFinal.Select("Capitulo = '" & xCampo & "'")
        ' An unknown code exits here, leaving the fields as the user typed them.
        If dRows.Length = 0 Then Exit Sub
        drCAp = dRows(0)
        Me.Tb_Cap.Text = drCAp("Capitulo")
        Me.Tb_Artigo.Text = drCAp("ArtOrc")
        Me.Tb_Descr.Text = drCAp("Descr")
        Me.Tb_Un.Text = drCAp("Un")
        Me.Tb_Quant.Text = CDec(TransformaEmDouble(drCAp("Quant"))).ToString("n2")
        Me.Tb_Venda.Text = CDec(TransformaEmDouble(drCAp("VlrUnit"))).ToString("n2")
        Me.Tb_Total.Text = CDec(TransformaEmDouble(drCAp("Total"))).ToString("n2")
        Me.Tb_Custo.Text = CDec(TransformaEmDouble(drCAp("VlrUnitCusto"))).ToString("n2")
        Me.Tb_TotalCusto.Text = CDec(TransformaEmDouble(drCAp("TotalCusto"))).ToString("n2")
        CalculaTotaisItem()
        If TransformaEmInteiro(drCAp("Totaliza")) = -1 Then
            Me.cb_Total.Checked = True
        Else
            Me.cb_Total.Checked = False
        End If
        If cb_Total.Checked = True Then
            InibeCampos()
        Else
            DesInibeCampos()
        End If


    End Sub
    Public Sub InibeCampos()
        Tb_Quant.Enabled = False
        Tb_Venda.Enabled = False
        Tb_Custo.Enabled = False
    End Sub
    Public Sub DesInibeCampos()
        Tb_Quant.Enabled = True
        Tb_Venda.Enabled = True
        Tb_Custo.Enabled = True
    End Sub
    Private Sub GridExcel_TableControlCurrentCellKeyDown(sender As Object, e As Grid.Grouping.GridTableControlKeyEventArgs) Handles GridExcel.TableControlCurrentCellKeyDown

        Dim c As Grid.GridCurrentCell

        c = GridExcel.TableControl.CurrentCell

        ' The flag skips exactly one key press and then clears itself.
        If IgnoraKeydows = True Then
            IgnoraKeydows = False
            Exit Sub
        End If

        Select Case e.Inner.KeyCode
            Case Keys.Enter
                ' Enter moves one column to the right. After the last visible column it wraps to
                ' column 1 of the next row. The new cell then opens for editing.
                If c.ColIndex + 1 > Me.GridExcel.TableDescriptor.VisibleColumns.Count Then
                    c.MoveTo(c.RowIndex + 1, 1)
                Else
                    c.MoveTo(c.RowIndex, c.ColIndex + 1)
                End If
                c.BeginEdit()
        End Select
    End Sub

    ''' <summary>
    ''' The item's margin: Margem(€) = Total - Total Custo; Margem(%) is that over the Total.
    ''' </summary>
    Private Sub CalculaTotaisItem()
        Dim dTotal, dCusto, dMargem As Decimal

        dTotal = TransformaEmDouble(Tb_Total.Text)
        dCusto = TransformaEmDouble(Tb_TotalCusto.Text)
        dMargem = dTotal - dCusto
        Tb_MrgV.Text = dMargem.ToString("n2")
        ' A zero total would divide by zero, so the percentage shows 0, e.g. Total 200 and cost
        ' 150 give 50.00 and 25.00.
        If dTotal <> 0 Then
            Tb_MrgP.Text = Math.Round(dMargem / dTotal * 100, 2).ToString("n2")
        Else
            Tb_MrgP.Text = 0.ToString("n2")
        End If
    End Sub

    ''' <summary>
    ''' Marks (Inc) every line, or clears the marks when all are marked already.
    ''' </summary>
    Private Sub Bt_Marcar_Click(sender As Object, e As EventArgs) Handles Bt_Marcar.Click
        ' Inc Is Null covers rows added by bt_Validar, which never set Inc. If any row is
        ' unmarked, all rows are marked; if all are marked, all are cleared. An empty table stays
        ' empty.
        Dim bMarca As Boolean = dtExcelFinal.Select("Inc = False Or Inc Is Null").Length > 0

        For Each dRow As DataRow In dtExcelFinal.Rows
            dRow("Inc") = bMarca
        Next
        ActGrelha(False, True, True)
        ActGrelhaCampos(dtExcelFinal)
    End Sub

    ''' <summary>
    ''' Adjusts the unit price of the marked lines by the Ajuste: % (Tb_Per), or a Valor (Tb_Valor) spread over
    ''' them in proportion to their totals (the same % of each). Subtotal rows then follow.
    ''' </summary>
    Private Sub Bt_Aplicar_Click(sender As Object, e As EventArgs) Handles Bt_Aplicar.Click
        Dim dPer As Decimal = TransformaEmDouble(Tb_Per.Text)
        Dim dValor As Decimal = TransformaEmDouble(Tb_Valor.Text)
        Dim dMarcado As Decimal

        ' Tb_Per wins when both are filled. A Valor is turned into a percentage of the marked
        ' total, e.g. Valor 50 over marked lines totalling 1000 gives 5%.
        If dPer = 0 And dValor <> 0 Then
            dMarcado = TransformaEmDouble(dtExcelFinal.Compute("Sum(Total)", "Inc = True And Totaliza = 0"))
            If dMarcado <> 0 Then dPer = dValor / dMarcado * 100
        End If
        ' Reached with 0 when both boxes are empty or the marked lines total 0, and then nothing
        ' changes.
        If dPer = 0 Then Exit Sub

        For Each dRow As DataRow In dtExcelFinal.Select("Inc = True And Totaliza = 0")
            ' Unit prices keep 4 decimals and totals 2, so the new totals can differ slightly from
            ' the marked total plus Valor. Cost fields are not touched, so margins change.
            dRow("VlrUnit") = Math.Round(dRow("VlrUnit") * (1 + dPer / 100), 4)
            dRow("Total") = Math.Round(dRow("Quant") * dRow("VlrUnit"), 2)
        Next
        CalcularSubTotais()
        ActGrelha(False, True, True)
        ActGrelhaCampos(dtExcelFinal)
    End Sub

    ''' <summary>
    ''' A quantity or price typed in the grid: the line's totals and the subtotals follow ("." or "," is the
    ''' decimal mark; an emptied cell is 0).
    ''' </summary>
    Private Sub GridExcel_TableControlCurrentCellValidating(sender As Object, e As Grid.Grouping.GridTableControlCancelEventArgs) Handles GridExcel.TableControlCurrentCellValidating
        Dim c As Grid.GridCurrentCell = GridExcel.TableControl.CurrentCell
        Dim Rec As Record = GridExcel.Table.CurrentRecord
        Dim cInfo As Grid.Grouping.GridTableCellStyleInfo = e.TableControl.GetTableViewStyleInfo(c.RowIndex, c.ColIndex)
        Dim dValor, dQuant, dVenda, dCusto As Decimal

        If Rec Is Nothing OrElse cInfo.TableCellIdentity.Column Is Nothing Then Exit Sub

        Select Case cInfo.TableCellIdentity.Column.Name
            Case "Quant", "VlrUnit", "VlrUnitCusto"
                ' An emptied cell becomes 0. Either decimal mark is then rewritten to the current
                ' separator before parsing.
                If Trim(c.Renderer.ControlText) = "" Then c.Renderer.ControlText = 0
                If DecimalSeparator = "," Then
                    c.Renderer.ControlText = Replace(c.Renderer.ControlText, ".", ",")
                Else
                    c.Renderer.ControlText = Replace(c.Renderer.ControlText, ",", ".")
                End If
                dValor = TransformaEmDouble(c.Renderer.ControlText)

                ' The edited column takes the typed value; the other two come from the record,
                ' which still holds the values already stored.
                dQuant = If(cInfo.TableCellIdentity.Column.Name = "Quant", dValor, TransformaEmDouble(Rec.GetValue("Quant")))
                dVenda = If(cInfo.TableCellIdentity.Column.Name = "VlrUnit", dValor, TransformaEmDouble(Rec.GetValue("VlrUnit")))
                dCusto = If(cInfo.TableCellIdentity.Column.Name = "VlrUnitCusto", dValor, TransformaEmDouble(Rec.GetValue("VlrUnitCusto")))
                Rec.SetValue("Total", Math.Round(dQuant * dVenda, 2))
                Rec.SetValue("TotalCusto", Math.Round(dQuant * dCusto, 2))
                CalcularSubTotais()
        End Select
    End Sub

    ''' <summary>
    ''' A line removed in the grid: its chapter is queued for Confirmar to delete; the totals follow once it
    ''' has left the table.
    ''' </summary>
    Private Sub GridExcel_RecordDeleting(sender As Object, e As RecordEventArgs) Handles GridExcel.RecordDeleting
        Dim Rec As Record = GridExcel.Table.CurrentRecord
        Dim y As Integer

        y = RegistosAApagar.Length
        ' ReDim Preserve with the old length as upper bound grows the array by one slot and keeps
        ' its contents.
        ReDim Preserve RegistosAApagar(y)
        RegistosAApagar(y) = Rec.GetValue("Capitulo").ToString
        ' BeginInvoke posts the call to the form's message queue, so it runs after this handler
        ' has returned.
        BeginInvoke(New MethodInvoker(AddressOf CalcularSubTotais))
    End Sub

End Class
