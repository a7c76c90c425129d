' Keeps a work (Obra) record: loading centres the window and empties it down to the code field,
' saving copies every control into a row read through oObra and writes it back, and annulling
' deletes the work through three oObra calls. Shared flags link the handlers. bValidar is raised
' by Enter and Escape and lowered by cancel, close, exit, a successful save and a successful
' annul. bCopiar and NaoPodeAnular gate annulment, and bRefresca is raised after a successful save
' or delete. LimpaForm parks every date picker at its MinDate, which GravaData later reads as an
' empty date.
Partial Public Class FrmNewObras
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Integer division centres the form, e.g. a working area 1040 high and a form 600 high give
    ''' Top = 520 - 300 = 220; the form is emptied before the settings are read.
    ''' </summary>
    Private Sub FrmNewObras_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = My.Computer.Screen.WorkingArea.Height \ 2 - Height \ 2
        Left = My.Computer.Screen.WorkingArea.Width \ 2 - Width \ 2
        Icon = FrmMain.Icon
        KeyPreview = True
        LimpaPosiciona()
        Call LerDadosIni_Comum(sWhereCompras, sWhereTransp, bPrecoGuias)
        ' InStr returns 0 when "B" is absent from the session's modules, so the special-dates
        ' group is only ever shown here, never hidden.
        If InStr(mySession.Modulos, "B") > 0 Then Gb_DatasEspeciais.Visible = True
    End Sub

    Private Sub LimpaForm()
        ' Resetting NaoPodeAnular lets annulment be tried again for the next work loaded.
        NaoPodeAnular = False
        '------------------------------------------------------------------------------------------------------
        '	ACTION	:	Inicializar e limpar os controlos do Form
        '------------------------------------------------------------------------------------------------------
        Tb_Adj.Text = "" : Tb_CdPostal.Text = "" : Tb_Cli.Text = "" : Tb_ContCli.Text = "" : Tb_ContObra.Text = ""
        Tb_Desc.Text = "" : Tb_DescCom.Text = "" : Tb_GPS.Text = "" : Tb_Loc.Text = "" : Tb_Mail.Text = ""
        Tb_Mor.Text = "" : Tb_NomeCli.Text = "" : Tb_ObraRel.Text = "" : Tb_Obs.Text = "" : Tb_Orc.Text = ""
        Tb_Resp.Text = "" : Tb_Tel.Text = "" : Tb_Prop.Text = "" : Tb_TpObra.Text = "" : Tb_Vend.Text = ""
        Tb_Vnum.Text = "" : Tb_NoOrc.Text = "" : Tb_Contrato.Text = "" : Tb_VObra.Text = "" : Tb_Trabalhos.Text = ""
        Tb_CustoTrab.Text = "" : Tb_Custo.Text = "" : Tb_Reter.Text = "" : lb_NomeObra.Text = "" : Tb_Pais.Text = ""
        Desc_CPostal.BorderStyle = BorderStyle.None : Desc_Resp.BorderStyle = BorderStyle.None : Desc_TpObra.BorderStyle = BorderStyle.None
        Desc_Vend.BorderStyle = BorderStyle.None : Desc_Pais.BorderStyle = BorderStyle.None : Desc_CPostal.Text = "" : Desc_Resp.Text = ""
        Desc_TpObra.Text = "" : Desc_Vend.Text = "" : Desc_Pais.Text = ""
        ' Only the creation picker gets a real default (now), because a new row takes DataCriacao
        ' straight from it; the others sit at MinDate so GravaData treats them as unset, with the
        ' text boxes shown in their place.
        dtp_DtCria.Visible = False : Tb_DataCria.Visible = True : dtp_DtCria.Value = Now
        Dtp_Fec.Visible = False : Tb_DataFec.Visible = True : Dtp_Fec.Value = Dtp_Fec.MinDate
        Dtp_Fim.Visible = False : Tb_DataFim.Visible = True : Dtp_Fim.Value = Dtp_Fim.MinDate
        Dtp_In.Visible = False : Tb_DataIn.Visible = True : Dtp_In.Value = Dtp_In.MinDate
        Dtp_Prev.Visible = False : Tb_DataPrev.Visible = True : Dtp_Prev.Value = Dtp_Prev.MinDate
        Dtp_Adj.Visible = False : Tb_DataAdj.Visible = True : Dtp_Adj.Value = Dtp_Adj.MinDate
        dtp_Ret.Visible = False : Tb_DataRet.Visible = True : dtp_Ret.Value = dtp_Ret.MinDate
        dtp_Plan.Visible = False : Tb_DataPlan.Visible = True : dtp_Plan.Value = dtp_Plan.MinDate
        dtp_Enc.Visible = False : Tb_DataEnc.Visible = True : dtp_Enc.Value = dtp_Enc.MinDate
        dtp_Lac.Visible = False : Tb_DataLac.Visible = True : dtp_Lac.Value = dtp_Lac.MinDate
        dtp_ConcProd.Visible = False : Tb_DataConcProd.Visible = True : dtp_ConcProd.Value = dtp_ConcProd.MinDate
        dtp_Emb.Visible = False : Tb_DataEmb.Visible = True : dtp_Emb.Value = dtp_Emb.MinDate
        dtp_Carga.Visible = False : Tb_DataCarga.Visible = True : dtp_Carga.Value = dtp_Carga.MinDate
        dtp_Ins.Visible = False : Tb_DataIns.Visible = True : dtp_Ins.Value = dtp_Ins.MinDate
        dtp_Conc.Visible = False : Tb_DataConc.Visible = True : dtp_Conc.Value = dtp_Conc.MinDate

        ' Every action button starts disabled on an emptied form, and the copy label and copy flag
        ' are cleared together.
        myQueroSair = False : bValidar = False : bCopiar = False : Lb_Copia.Visible = False : Bt_Conf.Enabled = False
        Bt_Anular.Enabled = False : Bt_Movimentos.Enabled = False : Bt_NovoAuto.Enabled = False
        Bt_Copia.Enabled = False : Me.Button1.Enabled = False : Me.Bt_NovoAuto_TM.Enabled = False
        Grid_AutosObra.Visible = False : Grid_AutosTM.Visible = False : Graf_Pie.Visible = False : TabPageAdv21.Visible = False

        ' Assumes the panel has at least three tabs; anything previously placed on the third tab
        ' is discarded.
        Painel.SelectedIndex = 0
        If Painel.TabPages(2).Controls.Count > 0 Then
            Painel.TabPages(2).Controls.Clear()
            Painel.PersistTabState = True
        End If

        Me.Grid_Ad.Visible = False

        ' Leaves a single-element array (index 0), dropping whatever was queued before.
        ReDim RegistosAApagar(0)
        '-----------------------------------------------------------------------------------------------------
    End Sub
    Public Sub LimpaPosiciona()
        '------------------------------------------------------------------------------------------------------
        '	ACTION	:	Limpar todos os campos e colocar o cursor no campo "Código"
        '------------------------------------------------------------------------------------------------------
        LimpaForm()
        ' The code is cleared after LimpaForm and focused last, so the next keystroke lands in the
        ' code field.
        tb_codigo.Text = "" : tb_codigo.Select()
        '-----------------------------------------------------------------------------------------------------
    End Sub

    Private Sub FrmNewObras_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '------------------------------------------------------------------------------------------------------
        '	ACTION	:	"Enter" funciona como "Tab" e "Escape" como "Shift+Tab"
        '------------------------------------------------------------------------------------------------------
        If e.KeyData = (Keys.Enter) Then
            ' Suppressing the key stops the focused control from also handling Enter; SendKeys
            ' then moves focus forward, and "+{TAB}" below moves it back.
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
            bValidar = True
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
            bValidar = True
        End If
        '-----------------------------------------------------------------------------------------------------
    End Sub


    Private Sub Bt_Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Cancelar.Click
        bValidar = False : LimpaPosiciona()
    End Sub

    Private Sub FrmNewObras_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is never cancelled; bValidar is lowered so nothing pending acts during shutdown.
        bValidar = False : e.Cancel = False
    End Sub

    Private Sub Bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        bValidar = False : Me.Close()
    End Sub

    Private Sub Bt_Anular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Anular.Click
        Dim bRes As Boolean = False
        ' Checks run in order: copy mode first, then NaoPodeAnular, then a confirmation whose
        ' default button is No.
        If Not bCopiar Then
            If Not NaoPodeAnular Then
                If MsgBox("Confirma a anulação da Obra? ", vbQuestion + vbYesNo + vbDefaultButton2, "Controlo de Obras") = vbYes Then
                    ' Each call is combined into bRes, so the form is cleared only when all
                    ' three deletions succeed.
                    bRes = oObra.Apagar(Me.tb_codigo.Text.ToString)
                    bRes = oObra.Apagar_U_Obra(Me.tb_codigo.Text.ToString) And bRes
                    bRes = oObra.ApagarTodosAdiantamentos(Me.tb_codigo.Text.ToString) And bRes
                    ' In this single-line If, all three statements after Then run only on success,
                    ' and the Else message covers the whole line.
                    If bRes Then LimpaPosiciona() : bValidar = False : bRefresca = True Else MsgBox("Erro ao anular a Obra!", vbExclamation, "Controlo de Obras")
                End If
            Else
                ' On refusal the form stays filled and focus returns to the code field.
                MsgBox("Impossível anular!" & vbCrLf & "Já existem movimentos para a Obra.", vbExclamation, "Controlo de Obras")
                NaoPodeAnular = True
                tb_codigo.Select()
            End If
        Else
            MsgBox("Impossível anular em Modo Cópia!", vbExclamation, "Controlo de Obras")
            tb_codigo.Select()
        End If
    End Sub

    ''' <summary>
    ''' Saves the work: the header from the controls (cl_Obras.Escrever), its row in the ERP-side table
    ''' and the advances grid. A new work or a copy (RsMode NewRecord) is added under the code typed; an
    ''' existing one is updated. The budget fields (ValorOrc, Proposta, Versao) and ValorFat belong to
    ''' FrmOrcamento and the autos and are left as stored (a new work or copy starts them at 0). A copy
    ''' does not take the advances on screen, which stay with the work they belong to.
    ''' </summary>
    Private Sub Bt_Conf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Conf.Click
        Dim dt As DataTable
        Dim row As DataRow
        ' The trimmed code is used both to look the work up and as its key, while the text fields
        ' below are saved untrimmed.
        Dim sCod As String = Trim(tb_codigo.Text)

        dt = oObra.Ler(sCod)
        ' Creation stamps and DataCriacao are written only for a new row, so saving an existing
        ' work never overwrites its creation date from dtp_DtCria.
        If dt.Rows.Count = 0 Then
            row = dt.NewRow
            row("CodObra") = sCod
            row("DataCriacao") = dtp_DtCria.Value
            row("OperaNovo") = mySession.User_Id : row("OperaDataNovo") = Now
            row("ValorOrc") = 0 : row("ValorFat") = 0
            dt.Rows.Add(row)
        Else
            row = dt.Rows(0)
            row("OperaUp") = mySession.User_Id : row("OperaDataUp") = Now
        End If
        row("ObraRel") = Tb_ObraRel.Text : row("TipoObra") = Tb_TpObra.Text : row("DescrObra") = Tb_Desc.Text
        row("DescrObraCompleta") = Tb_DescCom.Text : row("Morada") = Tb_Mor.Text : row("Localidade") = Tb_Loc.Text
        row("CodPostal") = Tb_CdPostal.Text : row("CodPais") = Tb_Pais.Text : row("GPS") = Tb_GPS.Text : row("Obs") = Tb_Obs.Text
        row("ContactoObra") = Tb_ContObra.Text : row("NoOrcamento") = Tb_NoOrc.Text : row("RespObra") = Tb_Resp.Text
        row("Contrato") = Tb_Contrato.Text : row("VossaObra") = Tb_VObra.Text : row("CodCliente") = Tb_Cli.Text
        row("Vendedor") = Tb_Vend.Text : row("VNumero") = Tb_Vnum.Text
        ' Retention, planned cost and awarded value go through TransformaEmDouble, while every
        ' other field is stored as the raw text.
        row("Retencao") = TransformaEmDouble(Tb_Reter.Text) : row("CustoPrevisto") = TransformaEmDouble(Tb_Custo.Text)
        row("ValorAdj") = TransformaEmDouble(Tb_Adj.Text)
        ' Each GravaData call touches only its own column, so the order of these calls does not
        ' matter.
        GravaData(row, "DataInicio", Dtp_In) : GravaData(row, "DataPrevFim", Dtp_Prev) : GravaData(row, "DataFim", Dtp_Fim)
        GravaData(row, "DataFecho", Dtp_Fec) : GravaData(row, "DataAdj", Dtp_Adj) : GravaData(row, "DataRet", dtp_Ret)
        GravaData(row, "DataPlan", dtp_Plan) : GravaData(row, "DataEnc", dtp_Enc) : GravaData(row, "DataLac", dtp_Lac)
        GravaData(row, "DataConcProd", dtp_ConcProd) : GravaData(row, "DataEmb", dtp_Emb) : GravaData(row, "DataCarga", dtp_Carga)
        GravaData(row, "DataIns", dtp_Ins) : GravaData(row, "DataConc", dtp_Conc)

        ' On failure the sub leaves before the related update and the advances, and the form keeps
        ' its contents so the save can be retried.
        If Not oObra.Escrever(dt, sCod) Then
            MsgBox("Erro ao gravar a Obra!", MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End If
        ' The related table gets the trimmed code but the untrimmed description.
        Atualiza_U_isi_Obra(sCod, Tb_Desc.Text)
        If Not bCopiar Then GravaAdiantamentos()
        bRefresca = True
        bValidar = False : LimpaPosiciona()
    End Sub

    ''' <summary>
    ''' A date field for the save: the picker's date once ticked; the stored date while the picker shows
    ''' it unticked; 1900-01-01 (no date: the picker's MinDate, as LimpaForm leaves it) otherwise.
    ''' </summary>
    Private Sub GravaData(ByVal row As DataRow, ByVal sCampo As String, ByVal dtp As DateTimePicker)
        ' A picker left at MinDate stores MinDate even over a stored date, so resetting a picker
        ' to MinDate clears that date on the next save; an unticked picker at another value leaves
        ' a stored date untouched.
        If dtp.Value = dtp.MinDate Then
            row(sCampo) = dtp.MinDate
        ElseIf dtp.Checked Then
            ' .Date drops the time part, so a ticked picker saves midnight of the chosen day.
            row(sCampo) = dtp.Value.Date
        ElseIf IsDBNull(row(sCampo)) Then
            row(sCampo) = dtp.MinDate
        End If
    End Sub

End Class
