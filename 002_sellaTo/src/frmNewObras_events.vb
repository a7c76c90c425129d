' Event handlers for the works (obra) editing form. They check the related-works code, keep the
' amount boxes to digits and a single decimal separator, show amounts with two decimals when focus
' leaves, swap placeholder text boxes for date pickers on focus, and load a whole record when the
' code field is validated. Both Validating handlers do work only while the shared flag bValidar is
' True, and each clears it once finished. bCopiar decides whether an existing code is loaded or
' refused. RsMode records whether the next save is an update or a new record.
Imports System.Data.OleDb
Imports sellaTo.RotinasBase
Partial Public Class FrmNewObras


    ''' <summary>
    ''' A blank code is accepted as empty text. Any other code is looked up with Cl_Validacoes.Obra,
    ''' and focus stays in the box while the works code is not found. The flag is cleared whatever
    ''' the outcome, so a later Validating passes unchecked until bValidar is set True again.
    ''' </summary>
    Private Sub Tb_ObraRel_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Tb_ObraRel.Validating
        If bValidar = True Then
            If Trim(Tb_ObraRel.Text) = "" Then
                Tb_ObraRel.Text = ""
            Else
                ' Obra returns a list of strings whose first item is "0" when the works code does
                ' not exist. Only that item is read here.
                Dim oVal As New Cl_Validacoes : Dim oReg As List(Of String)
                oReg = oVal.Obra(Tb_ObraRel.Text)
                If oReg(0) = "0" Then
                    e.Cancel = True
                    MsgBox("A Obra indicada não existe!", MsgBoxStyle.Critical, "Controlo de Obras")
                Else : e.Cancel = False
                End If
            End If
        End If
        bValidar = False
    End Sub
    Private Sub Bt_ObraRel_Click(sender As System.Object, e As System.EventArgs) Handles Bt_ObraRel.Click
        ' Opens the works pick list through EscolheDaLista, with Tb_ObraRel as the target box.
        ' Pressing Ctrl+L in the box calls this same handler.
        EscolheDaLista(Tb_ObraRel, New cl_Listas().ListaObras())
    End Sub
    Private Sub Tb_ObraRel_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Tb_ObraRel.KeyUp
        ' Ctrl+L opens the list.
        If e.KeyCode = Keys.L AndAlso e.Control Then Bt_ObraRel_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Blocks letters, symbols, and any punctuation other than DecimalSeparator. Digits and control
    ''' keys such as Backspace pass unchanged. The second block then rewrites some keys into the
    ''' separator, so that either "." or "," can be typed for decimals.
    ''' </summary>
    Private Sub Tb_Orc_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Tb_Orc.KeyPress
        If (Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator) Or Char.IsLetter(e.KeyChar) = True Or Char.IsSymbol(e.KeyChar) = True Then
            e.Handled = True
        End If
        ' When the separator is ",", every punctuation key, "." included, is turned into "," and
        ' accepted again, undoing the block above. When the separator is ".", a typed "," becomes
        ' ".", while "." already passed the first test because it equals the separator.
        If DecimalSeparator = "," Then
            If Char.IsPunctuation(e.KeyChar) Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        Else
            If e.KeyChar.ToString = "," Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' The text is converted by TransformaEmDouble, then shown again with format "n2", which uses
    ''' the current culture's group and decimal separators. For example, 1234.5 shows as 1,234.50
    ''' under a culture that uses "." for decimals.
    ''' </summary>
    Private Sub Tb_Orc_LostFocus(sender As Object, e As System.EventArgs) Handles Tb_Orc.LostFocus
        Dim Valor As Decimal
        Valor = CDec(TransformaEmDouble(Tb_Orc.Text.ToString))
        Tb_Orc.Text = Valor.ToString("n2")
    End Sub


    ''' <summary>
    ''' Keeps at most one decimal separator in the box. Assigning Text inside the handler raises
    ''' TextChanged again, but that second pass finds a single separator and stops.
    ''' </summary>
    Private Sub Tb_Orc_TextChanged(sender As Object, e As System.EventArgs) Handles Tb_Orc.TextChanged

        Dim Find As Integer
        Dim FindLast As Integer
        Dim PosFind As Integer
        If Tb_Orc.Text.Contains(DecimalSeparator) Then
            'Find the first period
            Find = Tb_Orc.Text.IndexOf(DecimalSeparator)
            'Find the last period
            FindLast = Tb_Orc.Text.LastIndexOf(DecimalSeparator)
            ' A second decimal separator has just been typed. The last separator before the caret is
            ' taken to be that extra one and removed. Example: "12,5" plus a typed "," gives
            ' "12,5," with the caret at 5, so index 4 is removed, leaving "12,5" with the caret at
            ' 4.
            If Not Find = FindLast Then
                'Remove a period
                PosFind = Tb_Orc.Text.LastIndexOf(DecimalSeparator, Math.Max(Tb_Orc.SelectionStart - 1, 0))
                ' LastIndexOf searches backwards from just before the caret. If no separator lies
                ' there, for example in "5,5," with the caret at 0, the last separator (index 3)
                ' is removed instead.
                If PosFind < 0 Then PosFind = FindLast
                Tb_Orc.Text = Tb_Orc.Text.Remove(PosFind, 1)
                ' Assigning Text moves the caret back to the start, so it is put back where the
                ' removed separator was.
                Tb_Orc.SelectionStart = PosFind

            End If
        End If
    End Sub


    ''' <summary>
    ''' Same key filter as for Tb_Orc: letters, symbols, and foreign punctuation are dropped, and
    ''' "." or "," is rewritten into DecimalSeparator.
    ''' </summary>
    Private Sub Tb_Reter_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Tb_Reter.KeyPress
        If (Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator) Or Char.IsLetter(e.KeyChar) = True Or Char.IsSymbol(e.KeyChar) = True Then
            e.Handled = True
        End If
        If DecimalSeparator = "," Then
            If Char.IsPunctuation(e.KeyChar) Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        Else
            If e.KeyChar.ToString = "," Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reformats the value to two decimals when focus leaves the box, the same way as for Tb_Orc.
    ''' </summary>
    Private Sub Tb_Reter_LostFocus(sender As Object, e As System.EventArgs) Handles Tb_Reter.LostFocus
        Dim Valor As Decimal
        Valor = CDec(TransformaEmDouble(Tb_Reter.Text.ToString))
        Tb_Reter.Text = Valor.ToString("n2")
    End Sub


    ''' <summary>
    ''' Removes a second decimal separator, preferring the one nearest before the caret, and puts
    ''' the caret back after the Text change.
    ''' </summary>
    Private Sub Tb_Reter_TextChanged(sender As Object, e As System.EventArgs) Handles Tb_Reter.TextChanged
        Dim Find As Integer
        Dim FindLast As Integer
        Dim PosFind As Integer
        If Tb_Reter.Text.Contains(DecimalSeparator) Then
            'Find the first period
            Find = Tb_Reter.Text.IndexOf(DecimalSeparator)
            'Find the last period
            FindLast = Tb_Reter.Text.LastIndexOf(DecimalSeparator)
            If Not Find = FindLast Then
                'Remove a period
                PosFind = Tb_Reter.Text.LastIndexOf(DecimalSeparator, Math.Max(Tb_Reter.SelectionStart - 1, 0))
                If PosFind < 0 Then PosFind = FindLast
                Tb_Reter.Text = Tb_Reter.Text.Remove(PosFind, 1)
                Tb_Reter.SelectionStart = PosFind
            End If
        End If
    End Sub


    ''' <summary>
    ''' Key filter for Tb_Adj, with the same separator rewriting as the other amount boxes.
    ''' </summary>
    Private Sub Tb_Adj_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Tb_Adj.KeyPress
        If (Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator) Or Char.IsLetter(e.KeyChar) = True Or Char.IsSymbol(e.KeyChar) = True Then
            e.Handled = True
        End If
        If DecimalSeparator = "," Then
            If Char.IsPunctuation(e.KeyChar) Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        Else
            If e.KeyChar.ToString = "," Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rewrites Tb_Adj with two decimals once focus leaves it.
    ''' </summary>
    Private Sub Tb_Adj_LostFocus(sender As Object, e As System.EventArgs) Handles Tb_Adj.LostFocus
        Dim Valor As Decimal
        Valor = CDec(TransformaEmDouble(Tb_Adj.Text.ToString))
        Tb_Adj.Text = Valor.ToString("n2")
    End Sub


    ''' <summary>
    ''' Keeps a single separator in Tb_Adj. It falls back to the last separator when none lies at or
    ''' before the caret.
    ''' </summary>
    Private Sub Tb_Adj_TextChanged(sender As Object, e As System.EventArgs) Handles Tb_Adj.TextChanged
        Dim Find As Integer
        Dim FindLast As Integer
        Dim PosFind As Integer
        If Tb_Adj.Text.Contains(DecimalSeparator) Then
            'Find the first period
            Find = Tb_Adj.Text.IndexOf(DecimalSeparator)
            'Find the last period
            FindLast = Tb_Adj.Text.LastIndexOf(DecimalSeparator)
            If Not Find = FindLast Then
                'Remove a period
                PosFind = Tb_Adj.Text.LastIndexOf(DecimalSeparator, Math.Max(Tb_Adj.SelectionStart - 1, 0))
                If PosFind < 0 Then PosFind = FindLast
                Tb_Adj.Text = Tb_Adj.Text.Remove(PosFind, 1)
                Tb_Adj.SelectionStart = PosFind
            End If
        End If
    End Sub


    ''' <summary>
    ''' Key filter for Tb_Custo. Only digits, control keys, and characters that end up as
    ''' DecimalSeparator reach the box.
    ''' </summary>
    Private Sub Tb_Custo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Tb_Custo.KeyPress
        If (Char.IsPunctuation(e.KeyChar) And e.KeyChar.ToString <> DecimalSeparator) Or Char.IsLetter(e.KeyChar) = True Or Char.IsSymbol(e.KeyChar) = True Then
            e.Handled = True
        End If
        If DecimalSeparator = "," Then
            If Char.IsPunctuation(e.KeyChar) Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        Else
            If e.KeyChar.ToString = "," Then
                e.KeyChar = DecimalSeparator
                e.Handled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Normalises Tb_Custo to the "n2" display form on focus loss.
    ''' </summary>
    Private Sub Tb_Custo_LostFocus(sender As Object, e As System.EventArgs) Handles Tb_Custo.LostFocus
        Dim Valor As Decimal
        Valor = CDec(TransformaEmDouble(Tb_Custo.Text.ToString))
        Tb_Custo.Text = Valor.ToString("n2")
    End Sub


    ''' <summary>
    ''' Removes an extra separator from Tb_Custo and restores the caret at the position of the
    ''' removed character.
    ''' </summary>
    Private Sub Tb_Custo_TextChanged(sender As Object, e As System.EventArgs) Handles Tb_Custo.TextChanged
        Dim Find As Integer
        Dim FindLast As Integer
        Dim PosFind As Integer
        If Tb_Custo.Text.Contains(DecimalSeparator) Then
            'Find the first period
            Find = Tb_Custo.Text.IndexOf(DecimalSeparator)
            'Find the last period
            FindLast = Tb_Custo.Text.LastIndexOf(DecimalSeparator)
            If Not Find = FindLast Then
                'Remove a period
                PosFind = Tb_Custo.Text.LastIndexOf(DecimalSeparator, Math.Max(Tb_Custo.SelectionStart - 1, 0))
                If PosFind < 0 Then PosFind = FindLast
                Tb_Custo.Text = Tb_Custo.Text.Remove(PosFind, 1)
                Tb_Custo.SelectionStart = PosFind
            End If
        End If
    End Sub


    ''' <summary>
    ''' The text box only holds the place of an empty date. On focus, the picker is shown at the
    ''' current time with Checked cleared. The picker is selected before the text box is hidden, so
    ''' focus moves to it rather than to the next control in tab order.
    ''' </summary>
    Private Sub Tb_DataIn_GotFocus(sender As Object, e As System.EventArgs) Handles Tb_DataIn.GotFocus
        Dtp_In.Value = Now
        Dtp_In.Checked = False
        Dtp_In.Visible = True
        Dtp_In.Select()
        Tb_DataIn.Visible = False
    End Sub


    ''' <summary>
    ''' Same swap for the closing date: picker shown at the current time, unchecked and focused, and
    ''' the placeholder hidden.
    ''' </summary>
    Private Sub Tb_DataFec_GotFocus(sender As Object, e As System.EventArgs) Handles Tb_DataFec.GotFocus
        Dtp_Fec.Value = Now
        Dtp_Fec.Checked = False
        Dtp_Fec.Visible = True
        Dtp_Fec.Select()
        Tb_DataFec.Visible = False
    End Sub


    ''' <summary>
    ''' Same swap for the end date.
    ''' </summary>
    Private Sub Tb_DataFim_GotFocus(sender As Object, e As System.EventArgs) Handles Tb_DataFim.GotFocus
        Dtp_Fim.Value = Now
        Dtp_Fim.Checked = False
        Dtp_Fim.Visible = True
        Dtp_Fim.Select()
        Tb_DataFim.Visible = False
    End Sub


    ''' <summary>
    ''' Same swap for the forecast end date.
    ''' </summary>
    Private Sub Tb_DataPrev_GotFocus(sender As Object, e As System.EventArgs) Handles Tb_DataPrev.GotFocus
        Dtp_Prev.Value = Now
        Dtp_Prev.Checked = False
        Dtp_Prev.Visible = True
        Dtp_Prev.Select()
        Tb_DataPrev.Visible = False
    End Sub


    ''' <summary>
    ''' Loads the record for the typed code into every control, or prepares a new record. A blank
    ''' code keeps focus here. Without copy mode the form is cleared before reading. A found code
    ''' either fills the form (normal mode) or is refused (copy mode). An unknown code switches the
    ''' form to new-record mode.
    ''' </summary>
    Private Sub tb_codigo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tb_codigo.Validating

        If bValidar = True Then
            If Trim(tb_codigo.Text) = "" Then
                ' Exit Sub skips the reset at the end, so bValidar stays True and the next
                ' Validating checks the code again.
                e.Cancel = True : Exit Sub
            End If
            ' In copy mode the controls keep their current values, so they become the data for the
            ' new code being typed.
            If Not bCopiar Then
                LimpaForm()
            End If

            Me.myDt = oObra.Ler(tb_codigo.Text.ToString)
            If myDt.Rows.Count > 0 Then
                ' Copying onto a code that already exists is refused. The box is emptied and
                ' reselected, and the flag is cleared, so leaving the empty box afterwards is not
                ' checked again until bValidar is set True.
                If bCopiar Then
                    MsgBox("Impossível." & vbCrLf & "Esta Obra já existe!!", MsgBoxStyle.Critical, "Controlo de Obras")
                    tb_codigo.Text = "" : tb_codigo.Select()
                    e.Cancel = True
                    bValidar = False
                    Exit Sub
                Else
                    tb_codigo.Text = myDt.Rows(0)("CodObra").ToString
                    Tb_ObraRel.Text = myDt.Rows(0)("ObraRel").ToString
                    Tb_TpObra.Text = myDt.Rows(0)("TipoObra").ToString
                    ' TpObra returns "1" in the first item when the type exists, and the
                    ' description in the second. The description box is left untouched otherwise.
                    Dim Reg_Tp As List(Of String) = New Cl_Validacoes().TpObra(Tb_TpObra.Text)
                    If Reg_Tp(0) = "1" Then Desc_TpObra.Text = Reg_Tp(1)
                    Tb_Desc.Text = myDt.Rows(0)("DescrObra").ToString
                    lb_NomeObra.Text = myDt.Rows(0)("DescrObra").ToString
                    Tb_DescCom.Text = myDt.Rows(0)("DescrObraCompleta").ToString
                    Tb_Mor.Text = myDt.Rows(0)("Morada").ToString
                    Tb_Loc.Text = myDt.Rows(0)("Localidade").ToString
                    Tb_CdPostal.Text = myDt.Rows(0)("CodPostal").ToString
                    'Descr Postal
                    Dim Val_GPost As Cl_Validacoes
                    Dim Reg_GPost As List(Of String)
                    ' Any non-blank code compares greater than "", so a lookup is made only when a
                    ' postal code is present. For a blank one, Desc_CPostal keeps what LimpaForm
                    ' left.
                    If Trim(Tb_CdPostal.Text) > "" Then
                        Val_GPost = New Cl_Validacoes
                        Reg_GPost = Val_GPost.CPostal(Tb_CdPostal.Text)
                        ' The first item is a string compared with the number 1. VB converts it
                        ' implicitly, so "1" matches and "0" does not.
                        If Reg_GPost(0) = 1 Then
                            Desc_CPostal.Text = Reg_GPost(1)
                        Else
                            Desc_CPostal.Text = ""
                        End If
                        Reg_GPost = Nothing
                        Val_GPost = Nothing
                    End If
                    '-----
                    Tb_Pais.Text = myDt.Rows(0)("CodPais").ToString
                    Dim Val_GPais As Cl_Validacoes
                    Dim Reg_GPais As List(Of String)
                    If Trim(Tb_Pais.Text) > "" Then
                        Val_GPais = New Cl_Validacoes
                        Reg_GPais = Val_GPais.Pais(Tb_Pais.Text)
                        If Reg_GPais(0) = 1 Then
                            Desc_Pais.Text = Reg_GPais(1)
                        Else
                            Desc_Pais.Text = ""
                        End If
                        Reg_GPais = Nothing
                        Val_GPais = Nothing
                    End If

                    Tb_GPS.Text = myDt.Rows(0)("GPS").ToString
                    Tb_Obs.Text = myDt.Rows(0)("Obs").ToString
                    Tb_ContObra.Text = myDt.Rows(0)("ContactoObra").ToString
                    Dim valor As Decimal
                    ' Stored amounts pass through the same TransformaEmDouble and "n2" steps as
                    ' the LostFocus handlers, so loaded values look like values that were typed
                    ' and then left.
                    valor = CDec(TransformaEmDouble(myDt.Rows(0)("ValorOrc").ToString))
                    Tb_Orc.Text = valor.ToString("n2")
                    valor = CDec(TransformaEmDouble(myDt.Rows(0)("ValorAdj").ToString))
                    Tb_Adj.Text = valor.ToString("n2")
                    valor = CDec(TransformaEmDouble(myDt.Rows(0)("CustoPrevisto").ToString))
                    Tb_Custo.Text = valor.ToString("n2")
                    Tb_NoOrc.Text = myDt.Rows(0)("NoOrcamento").ToString
                    Tb_Resp.Text = myDt.Rows(0)("RespObra").ToString
                    Tb_Contrato.Text = myDt.Rows(0)("Contrato").ToString
                    Tb_VObra.Text = myDt.Rows(0)("VossaObra").ToString
                    'Responsavel
                    If Trim(Tb_Resp.Text) > "" Then
                        Dim Val_Func As New Cl_Validacoes, Reg_Func As List(Of String)
                        Reg_Func = Val_Func.Func(Tb_Resp.Text)
                        If Reg_Func(0) = 1 Then
                            Desc_Resp.Text = Reg_Func(1)
                        Else
                            Desc_Resp.Text = ""
                        End If
                        Reg_Func = Nothing : Val_Func = Nothing
                    End If
                    '
                    Tb_Cli.Text = myDt.Rows(0)("CodCliente").ToString
                    If Trim(Tb_Cli.Text) > "" Then
                        Dim Val_Cli As Cl_Validacoes, Reg_Cli As List(Of String)
                        Val_Cli = New Cl_Validacoes
                        Reg_Cli = Val_Cli.Cliente(Tb_Cli.Text)
                        ' A found client returns name, e-mail, contact, seller and phone in items
                        ' 1 to 5. These fill the client boxes.
                        If Reg_Cli(0) = 1 Then
                            Tb_NomeCli.Text = Reg_Cli(1)
                            Tb_Mail.Text = Reg_Cli(2)
                            Tb_ContCli.Text = Reg_Cli(3)
                            Tb_Vend.Text = Reg_Cli(4)
                            Tb_Tel.Text = Reg_Cli(5)
                        Else
                            Tb_NomeCli.Text = ""
                            Tb_Mail.Text = ""
                            Tb_Tel.Text = ""
                            Tb_Vend.Text = ""
                        End If
                        Reg_Cli = Nothing
                        Val_Cli = Nothing
                    End If
                    '
                    Tb_Vend.Text = myDt.Rows(0)("Vendedor").ToString
                    If Trim(Tb_Vend.Text) > "" Then
                        Dim Val_Vend As Cl_Validacoes
                        Dim Reg_Vend As List(Of String)
                        Val_Vend = New Cl_Validacoes
                        Reg_Vend = Val_Vend.Vendedor(Tb_Vend.Text)
                        If Reg_Vend(0) = 1 Then
                            Desc_Vend.Text = Reg_Vend(1)
                        Else
                            Desc_Vend.Text = ""
                        End If
                        Reg_Vend = Nothing
                        Val_Vend = Nothing
                    End If
                    '
                    Tb_Vnum.Text = myDt.Rows(0)("VNumero").ToString
                    ' The proposal is shown as proposal and version joined by "//". For example,
                    ' "P12" and version "3" give "P12//3". With an empty proposal the box stays
                    ' empty even if a version exists.
                    If myDt.Rows(0)("Proposta").ToString > "" Then
                        Tb_Prop.Text = myDt.Rows(0)("Proposta").ToString & "//" & myDt.Rows(0)("Versao").ToString
                    Else
                        Tb_Prop.Text = ""
                    End If
                    valor = CDec(TransformaEmDouble(myDt.Rows(0)("Retencao").ToString))
                    Tb_Reter.Text = valor.ToString("n2")
                    valor = CDec(TransformaEmDouble(myDt.Rows(0)("ValorFat").ToString))
                    Tb_Fat_Obra.Text = valor.ToString("n2")
                    ' A positive invoiced amount marks the works as one that cannot be cancelled.
                    ' This method only ever sets the flag to True.
                    If valor > 0 Then
                        NaoPodeAnular = True
                    End If

                    ' Each date follows the same rule: an empty column, or a value equal to the
                    ' picker's MinDate, counts as no date and shows the placeholder text box. Any
                    ' other value is parsed with CDate and shown in the visible picker. For the
                    ' start, end, forecast and closing dates, the placeholders' GotFocus handlers
                    ' swap the picker back in.
                    If myDt.Rows(0)("Datacriacao").ToString = "" Then
                        dtp_DtCria.Visible = False : Tb_DataCria.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("Datacriacao").ToString) = dtp_DtCria.MinDate Then
                            dtp_DtCria.Visible = False : Tb_DataCria.Visible = True
                        Else
                            dtp_DtCria.Visible = True : Tb_DataCria.Visible = False
                            dtp_DtCria.Value = CDate(myDt.Rows(0)("Datacriacao").ToString)
                        End If
                    End If
                    If myDt.Rows(0)("DataInicio").ToString = "" Then
                        Dtp_In.Visible = False : Tb_DataIn.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataInicio").ToString) = Dtp_In.MinDate Then
                            Dtp_In.Visible = False : Tb_DataIn.Visible = True
                        Else
                            Dtp_In.Visible = True : Tb_DataIn.Visible = False
                            Dtp_In.Value = CDate(myDt.Rows(0)("DataInicio").ToString)
                        End If
                    End If
                    If myDt.Rows(0)("DataPrevFim").ToString = "" Then
                        Dtp_Prev.Visible = False : Tb_DataPrev.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataPrevFim").ToString) = Dtp_Prev.MinDate Then
                            Dtp_Prev.Visible = False : Tb_DataPrev.Visible = True
                        Else
                            Dtp_Prev.Visible = True : Tb_DataPrev.Visible = False
                            Dtp_Prev.Value = CDate(myDt.Rows(0)("DataPrevFim").ToString)
                        End If
                    End If
                    If myDt.Rows(0)("DataFim").ToString = "" Then
                        Dtp_Fim.Visible = False : Tb_DataFim.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataFim").ToString) = Dtp_Fim.MinDate Then
                            Dtp_Fim.Visible = False : Tb_DataFim.Visible = True
                        Else
                            Dtp_Fim.Visible = True : Tb_DataFim.Visible = False
                            Dtp_Fim.Value = CDate(myDt.Rows(0)("DataFim").ToString)
                        End If
                    End If
                    If myDt.Rows(0)("DataFecho").ToString = "" Then
                        Dtp_Fec.Visible = False : Tb_DataFec.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataFecho").ToString) = Dtp_Fec.MinDate Then
                            Dtp_Fec.Visible = False : Tb_DataFec.Visible = True
                        Else
                            Dtp_Fec.Visible = True : Tb_DataFec.Visible = False
                            Dtp_Fec.Value = CDate(myDt.Rows(0)("DataFecho").ToString)
                        End If
                    End If
                    If myDt.Rows(0)("DataAdj").ToString = "" Then
                        Dtp_Adj.Visible = False : Tb_DataAdj.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataAdj").ToString) = Dtp_Adj.MinDate Then
                            Dtp_Adj.Visible = False : Tb_DataAdj.Visible = True
                        Else
                            ' From the award date onward the pickers are also set to Checked when
                            ' a date is loaded. The earlier dates in this method only change
                            ' visibility and value.
                            Dtp_Adj.Visible = True : Dtp_Adj.Checked = True : Tb_DataAdj.Visible = False
                            Dtp_Adj.Value = CDate(myDt.Rows(0)("DataAdj").ToString)
                        End If
                    End If
                    'Data Retencao
                    If myDt.Rows(0)("DataRet").ToString = "" Then
                        dtp_Ret.Visible = False : Tb_DataRet.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataRet").ToString) = dtp_Ret.MinDate Then
                            dtp_Ret.Visible = False : Tb_DataRet.Visible = True
                        Else
                            dtp_Ret.Visible = True : dtp_Ret.Checked = True : Tb_DataRet.Visible = False
                            dtp_Ret.Value = CDate(myDt.Rows(0)("DataRet").ToString)
                        End If
                    End If
                    'Data Plan
                    If myDt.Rows(0)("DataPlan").ToString = "" Then
                        dtp_Plan.Visible = False : Tb_DataPlan.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataPlan").ToString) = dtp_Plan.MinDate Then
                            dtp_Plan.Visible = False : Tb_DataPlan.Visible = True
                        Else
                            dtp_Plan.Visible = True : dtp_Plan.Checked = True : Tb_DataPlan.Visible = False
                            dtp_Plan.Value = CDate(myDt.Rows(0)("DataPlan").ToString)
                        End If
                    End If
                    'Data Encomenda
                    If myDt.Rows(0)("DataEnc").ToString = "" Then
                        dtp_Enc.Visible = False : Tb_DataEnc.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataEnc").ToString) = dtp_Enc.MinDate Then
                            dtp_Enc.Visible = False : Tb_DataEnc.Visible = True
                        Else
                            dtp_Enc.Visible = True : dtp_Enc.Checked = True : Tb_DataEnc.Visible = False
                            dtp_Enc.Value = CDate(myDt.Rows(0)("DataEnc").ToString)
                        End If
                    End If
                    'Data Lançamento
                    If myDt.Rows(0)("DataLac").ToString = "" Then
                        dtp_Lac.Visible = False : Tb_DataLac.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataLac").ToString) = dtp_Lac.MinDate Then
                            dtp_Lac.Visible = False : Tb_DataLac.Visible = True
                        Else
                            dtp_Lac.Visible = True : dtp_Lac.Checked = True : Tb_DataLac.Visible = False
                            dtp_Lac.Value = CDate(myDt.Rows(0)("DataLac").ToString)
                        End If
                    End If
                    'Data ConcProd
                    If myDt.Rows(0)("DataConcProd").ToString = "" Then
                        dtp_ConcProd.Visible = False : Tb_DataConcProd.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataConcProd").ToString) = dtp_ConcProd.MinDate Then
                            dtp_ConcProd.Visible = False : Tb_DataConcProd.Visible = True
                        Else
                            dtp_ConcProd.Visible = True : dtp_ConcProd.Checked = True : Tb_DataConcProd.Visible = False
                            dtp_ConcProd.Value = CDate(myDt.Rows(0)("DataConcProd").ToString)
                        End If
                    End If
                    'Data Embarque
                    If myDt.Rows(0)("DataEmb").ToString = "" Then
                        dtp_Emb.Visible = False : Tb_DataEmb.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataEmb").ToString) = dtp_Emb.MinDate Then
                            dtp_Emb.Visible = False : Tb_DataEmb.Visible = True
                        Else
                            dtp_Emb.Visible = True : dtp_Emb.Checked = True : Tb_DataEmb.Visible = False
                            dtp_Emb.Value = CDate(myDt.Rows(0)("DataEmb").ToString)
                        End If
                    End If
                    'Data Carga
                    If myDt.Rows(0)("DataCarga").ToString = "" Then
                        dtp_Carga.Visible = False : Tb_DataCarga.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataCarga").ToString) = dtp_Carga.MinDate Then
                            dtp_Carga.Visible = False : Tb_DataCarga.Visible = True
                        Else
                            dtp_Carga.Visible = True : dtp_Carga.Checked = True : Tb_DataCarga.Visible = False
                            dtp_Carga.Value = CDate(myDt.Rows(0)("DataCarga").ToString)
                        End If
                    End If
                    'Data Instalacao
                    If myDt.Rows(0)("DataIns").ToString = "" Then
                        dtp_Ins.Visible = False : Tb_DataIns.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataIns").ToString) = dtp_Ins.MinDate Then
                            dtp_Ins.Visible = False : Tb_DataIns.Visible = True
                        Else
                            dtp_Ins.Visible = True : dtp_Ins.Checked = True : Tb_DataIns.Visible = False
                            dtp_Ins.Value = CDate(myDt.Rows(0)("DataIns").ToString)
                        End If
                    End If
                    'Data Conclusao Obra
                    If myDt.Rows(0)("DataConc").ToString = "" Then
                        dtp_Conc.Visible = False : Tb_DataConc.Visible = True
                    Else
                        If CDate(myDt.Rows(0)("DataConc").ToString) = dtp_Conc.MinDate Then
                            dtp_Conc.Visible = False : Tb_DataConc.Visible = True
                        Else
                            dtp_Conc.Visible = True : dtp_Conc.Checked = True : Tb_DataConc.Visible = False
                            dtp_Conc.Value = CDate(myDt.Rows(0)("DataConc").ToString)
                        End If
                    End If
                    ' A loaded record switches the form to update mode and enables the confirm,
                    ' cancel, movements, new-auto, copy and Button1 buttons. It then reads the
                    ' linked data in this order: works, general autos, TM autos, chart, advances.
                    RsMode = RsTipo.UpdateRecord
                    Me.Bt_Conf.Enabled = True
                    Me.Bt_Anular.Enabled = True
                    Me.Bt_Movimentos.Enabled = True
                    Me.Bt_NovoAuto.Enabled = True
                    Me.Bt_Copia.Enabled = True
                    Me.Button1.Enabled = True
                    LerTrabalhos()
                    'Carregar Autos
                    LerAutosGerais()
                    LerAutosTM()
                    'Desenhar Grafico
                    CarregaGrafico()
                    'Ler Adiantamentos
                    LerAdiantamentos()
                End If
            Else
                ' An unknown code becomes a new record, and only the confirm button is enabled.
                ' The form was already cleared by LimpaForm unless copy mode kept the previous
                ' values.
                RsMode = RsTipo.NewRecord
                Me.Bt_Conf.Enabled = True
            End If
        End If
        ' Every path that reaches here clears the flag. Only the blank-code exit above leaves it
        ' set.
        bValidar = False
    End Sub

End Class
