' Lets the user pick a work by code and shows its client, dates, budget figures and, through
' CarregaTrabalhos and CarregaDados, its details for a date period. Loading resets the form, reads
' the shared ini settings and the CI document type and series, and fills the month list.
' Tb_Obra_Validating does the lookup only while bValidar is True. Enter, Escape or a pick from the
' works list raise that flag, and it is lowered after each completed validation and on close, so
' ordinary focus changes do not query again. LimpaForm is the common reset used at start, on
' cancel, before each load and after a failed lookup.
Imports System.ComponentModel
Imports System.Resources
Imports Syncfusion.Windows.Forms
Imports garvaRen2022S
Imports brileVex

Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

#Region "Controlos"
#End Region

#Region "Declarações"

    '-> Filtro na Consulta Geral

#End Region

    Private Sub FrmConsultaObra_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim oApar As New Cl_Autos
        Dim dt As DataTable

        ' Registers the Localizer for Syncfusion controls, then centres the form in the screen
        ' working area with integer division: an 800-pixel-high area and a 600-pixel form give Top
        ' 100.
        Syncfusion.Windows.Forms.LocalizationProvider.Provider = New Localizer
        Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)

        Me.Icon = FrmMain.Icon
        ' KeyPreview lets FrmConsultaObra_KeyDown see Enter and Escape before the focused control,
        ' which drives field navigation.
        Me.KeyPreview = True

        Call LimpaForm()

        ' sWhereCompras, sWhereTransp and bPrecoGuias are handed to the common ini reader here.
        Call RotinasComuns.LerDadosIni_Comum(sWhereCompras, sWhereTransp, bPrecoGuias)

        '-> Lista de Meses do ano
        LstMeses.Columns.Add("Codigo")
        LstMeses.Columns.Add("Nome")
        ' Each month is stored with its number as text in Codigo and its Portuguese name in Nome.
        LstMeses.Rows.Add("1", "Janeiro")
        LstMeses.Rows.Add("2", "Fevereiro")
        LstMeses.Rows.Add("3", "Março")
        LstMeses.Rows.Add("4", "Abril")
        LstMeses.Rows.Add("5", "Maio")
        LstMeses.Rows.Add("6", "Junho")
        LstMeses.Rows.Add("7", "Julho")
        LstMeses.Rows.Add("8", "Agosto")
        LstMeses.Rows.Add("9", "Setembro")
        LstMeses.Rows.Add("10", "Outubro")
        LstMeses.Rows.Add("11", "Novembro")
        LstMeses.Rows.Add("12", "Dezembro")

        '-> Ler ficheiro de Apuramentos -------------------------------------------     
        dt = oApar.LerParametros(1)
        ' Only the first row of parameter set 1 is used; when there is none, the CI document type
        ' falls back to empty and the series to "0".
        If dt.Rows.Count > 0 Then
            sTpDocCI = dt.Rows(0).Item("TpDocCI").ToString
            sSerieCI = dt.Rows(0).Item("SerieCI").ToString
        Else
            sTpDocCI = ""
            sSerieCI = "0"
        End If

    End Sub

    Sub LimpaForm()

        ' Clearing the work and client fields also disables Bt_Excel and Bt_Imp, which Bt_Ok_Click
        ' reads as the sign that no work is loaded.
        Call LimpaCamposObraCliente()

        '-> Grids
        Grid_Artigos.Visible = False
        ' The detail grids stay hidden after a reset.
        Grid_Custos.Visible = False
        Grid_Despesas.Visible = False
        Grid_Mao.Visible = False
        Grid_Vendas.Visible = False
        Grid_Reter.Visible = False
        Grid_Art_Res.Visible = False
        Grid_Equip.Visible = False
        Grid_DespDiv.Visible = False

        '-> Valores
        Tb_Adj.Text = ""
        Tb_CustoPrev.Text = ""
        Tb_Despesas.Text = ""
        Tb_Artigos.Text = ""
        Tb_Mao.Text = ""
        Tb_CustosI.Text = ""
        Tb_Custos.Text = ""
        Tb_Vendas.Text = ""
        Tb_MargV.Text = ""
        Tb_MargP.Text = ""
        Tb_Reter.Text = ""
        Tb_Equip.Text = ""
        Tb_DespDiv.Text = ""
        Tb_SubContratos.Text = ""
        Tb_Consumos.Text = ""
        Tb_Adiant.Text = ""
        Tb_Reg.Text = ""

        '-> Na limpeza do Form limpam-se os FILTROS defenidos
        bLimpaFiltros_Vendas = True
        ' One flag per detail section, so the filters of every section are marked for clearing
        ' together with the form.
        bLimpaFiltros_Artigos = True
        bLimpaFiltros_ArtRes = True
        bLimpaFiltros_CI = True
        bLimpaFiltros_Despesas = True
        bLimpaFiltros_DespDiv = True
        bLimpaFiltros_Equip = True
        bLimpaFiltros_Reter = True
        bLimpaFiltros_Mao = True
        bLimpaFiltros_SubContrato = True
        bLimpaFiltros_Consumos = True

        '-> Datas
        Dtp_Inicial.Value = CDate("01" & "-" & Month(Now) & "-" & Year(Now))
        ' The period defaults to the first day of the current month through today, unless inDataF
        ' supplies the end; the start is built as day-month-year text, so month 3 gives "01-3-"
        ' plus the year, which CDate parses with the current culture.
        If IsNothing(inDataF) = True Then
            Dtp_Final.Value = Now
        Else
            Dtp_Final.Value = CDate(inDataF)
        End If

    End Sub

    Sub LimpaCamposObraCliente()

        Tb_Morada.Text = ""
        Tb_Cli.Text = ""
        Tb_Nome.Text = ""
        Tb_Morada.Text = ""
        Tb_Local.Text = ""
        Tb_CPostal.Text = ""
        Tb_DescCP.Text = ""
        Tb_Desc.Text = ""
        ' Each date picker is hidden behind its text box and reset to MinDate, the same value
        ' Tb_Obra_Validating treats as no date.
        Dtp_Fim.Visible = False
        Tb_DataFim.Visible = True
        Dtp_Fim.Value = Dtp_Fim.MinDate
        Dtp_In.Visible = False
        Tb_DataIn.Visible = True
        Dtp_In.Value = Dtp_In.MinDate
        Dtp_Prev.Visible = False
        Tb_DataPrev.Visible = True
        Dtp_Prev.Value = Dtp_Prev.MinDate

        ' Export and print stay unavailable until a work is validated.
        Bt_Excel.Enabled = False
        Bt_Imp.Enabled = False

    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        ' bValidar is lowered first so the lookup in Tb_Obra_Validating does not run on the way
        ' out.
        bValidar = False
        Me.Close()
    End Sub

    Private Sub FrmConsultaObra_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        bValidar = False
        ' Closing is never blocked here.
        e.Cancel = False
    End Sub

#Region "Mapas Obra"

    Private Sub Bt_lista_Obra_Click(sender As Object, e As EventArgs) Handles Bt_lista_Obra.Click
        Dim oControlo As New cl_Listas
        Dim stemp As String

        ' ListaObras gives the chosen code or an empty string; a code is put in Tb_Obra and a Tab
        ' is sent with bValidar raised, so leaving the box runs the lookup.
        stemp = oControlo.ListaObras()
        If stemp > "" Then
            Tb_Obra.Text = stemp.ToString
            Tb_Obra.Select()
            Call SendKeys.Send("{TAB}")
            bValidar = True
        Else
            Tb_Obra.Select()
        End If
        oControlo = Nothing

    End Sub

    Private Sub Tb_Obra_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Obra.Validating
        ' Without a raised bValidar nothing is checked and the flag is just lowered at the end.
        If bValidar = True Then
            Dim dec As Decimal
            Dim myList As List(Of String)
            Dim dtDados As DataTable
            Dim oValid As Cl_Validacoes

            ' An empty code cancels the focus change, keeping the cursor in Tb_Obra; Exit Sub
            ' skips the reset below, so bValidar stays True on this path.
            If Trim(Tb_Obra.Text) = "" Then
                e.Cancel = True
                Exit Sub
            End If

            dtDados = oObra.Ler(Tb_Obra.Text.ToString)
            ' LimpaForm runs before filling so values of a previous work are cleared; because it
            ' disables Bt_Excel and Bt_Imp, they are enabled again right after.
            If dtDados.Rows.Count > 0 Then
                '-> Limpar ecrã (Fica só a obra ...)
                Call LimpaForm()

                Bt_Excel.Enabled = True
                Bt_Imp.Enabled = True

                '-> Descrição da Obra
                Tb_Desc.Text = dtDados.Rows(0).Item("DescrObra").ToString

                '-> Mapas --------------------------------------------------------------------
                '-> Cliente
                Tb_Cli.Text = dtDados.Rows(0).Item("CodCliente").ToString
                oValid = New Cl_Validacoes

                If Trim(Tb_Cli.Text) > "" Then
                    myList = oValid.ClienteAuto(Tb_Cli.Text)
                    ' The first item of the ClienteAuto list is 1 when the client exists, followed
                    ' by name, address, locality and postal code.
                    If myList.Item(0) = 1 Then
                        Tb_Nome.Text = myList.Item(1)
                        Tb_Morada.Text = myList.Item(2)
                        Tb_Local.Text = myList.Item(3)
                        Tb_CPostal.Text = myList.Item(4)
                    Else
                        Tb_Nome.Text = ""
                        Tb_Morada.Text = ""
                        Tb_Local.Text = ""
                        Tb_CPostal.Text = ""
                    End If

                    '-> Código Postal
                    myList = oValid.CPostal(Tb_CPostal.Text)
                    ' The postal code description is set only for a non-empty code; otherwise
                    ' Tb_DescCP keeps the empty value LimpaForm gave it.
                    If Trim(Tb_CPostal.Text) > "" Then
                        If myList.Item(0) = 1 Then
                            Tb_DescCP.Text = myList.Item(1)
                        Else
                            Tb_DescCP.Text = ""
                        End If
                    End If
                End If

                myList = Nothing
                oValid = Nothing

                '-> Datas --------------------------------------------------------------------
                If dtDados.Rows(0).Item("DataInicio").ToString = "" Then
                    Dtp_In.Visible = False
                    Tb_DataIn.Visible = True

                    If IsNothing(inDataI) Then
                        '-> Nada a fazer!
                    Else
                        Dtp_Inicial.Value = CDate(inDataI)
                    End If
                Else
                    ' A start date that is missing or equal to MinDate shows the text box instead
                    ' of the picker. For the period start, inDataI wins when set, then a real work
                    ' start date; failing both, the first of the month from LimpaForm remains.
                    If CDate(dtDados.Rows(0).Item("DataInicio").ToString) = Dtp_In.MinDate Then
                        Dtp_In.Visible = False
                        Tb_DataIn.Visible = True

                        If IsNothing(inDataI) Then
                            '-> Nada a fazer!
                        Else
                            Dtp_Inicial.Value = CDate(inDataI)
                        End If
                    Else
                        Dtp_In.Visible = True
                        Tb_DataIn.Visible = False
                        Dtp_In.Value = dtDados.Rows(0).Item("DataInicio")

                        If IsNothing(inDataI) Then
                            Dtp_Inicial.Value = dtDados.Rows(0).Item("DataInicio")
                        Else
                            Dtp_Inicial.Value = CDate(inDataI)
                        End If
                    End If
                End If

                ' The planned and actual end dates follow the same display rule but do not change
                ' the query period.
                If dtDados.Rows(0).Item("DataPrevFim").ToString = "" Then
                    Dtp_Prev.Visible = False
                    Tb_DataPrev.Visible = True
                Else
                    If CDate(dtDados.Rows(0).Item("DataPrevFim").ToString) = Dtp_Prev.MinDate Then
                        Dtp_Prev.Visible = False
                        Tb_DataPrev.Visible = True
                    Else
                        Dtp_Prev.Visible = True
                        Tb_DataPrev.Visible = False
                        Dtp_Prev.Value = dtDados.Rows(0).Item("DataPrevFim")
                    End If
                End If

                If dtDados.Rows(0).Item("DataFim").ToString = "" Then
                    Dtp_Fim.Visible = False
                    Tb_DataFim.Visible = True
                Else
                    If CDate(dtDados.Rows(0).Item("DataFim").ToString) = Dtp_Fim.MinDate Then
                        Dtp_Fim.Visible = False
                        Tb_DataFim.Visible = True
                    Else
                        Dtp_Fim.Visible = True
                        Tb_DataFim.Visible = False
                        Dtp_Fim.Value = dtDados.Rows(0).Item("DataFim")
                    End If
                End If

                ' Budget and planned cost go through RotinasBase.TransformaEmDouble and are shown
                ' as "n2", so 12345.6 displays as 12,345.60 under an en-US culture.
                Dim val As Object = dtDados.Rows(0).Item("ValorOrc").ToString
                dec = RotinasBase.TransformaEmDouble(val)
                Tb_Adj.Text = dec.ToString("n2")

                val = dtDados.Rows(0).Item("CustoPrevisto").ToString
                dec = RotinasBase.TransformaEmDouble(val)
                Tb_CustoPrev.Text = dec.ToString("n2")

                ' CarregaTrabalhos runs before CarregaDados, and both run after Dtp_Inicial and
                ' Dtp_Final were set above.
                Call CarregaTrabalhos()
                Call CarregaDados()

            Else
                ' An unknown code cancels leaving the field, warns, and resets the form, while the
                ' typed code stays in Tb_Obra.
                e.Cancel = True
                Call MsgBox("A Obra indicada não existe!", MsgBoxStyle.Critical, "Controlo de Obras")

                Call LimpaForm()
            End If
        End If
        ' The flag is lowered after each completed validation, so the next one needs a fresh
        ' Enter, Escape or list pick.
        bValidar = False

    End Sub

#End Region

#Region "OnCilck Botões"

    Private Sub FrmConsultaObra_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter moves forward and Escape backward by sending Tab or Shift+Tab with the key itself
        ' suppressed; both raise bValidar so leaving Tb_Obra this way runs its lookup.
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

        myQueroSair = False

    End Sub

    ''' <summary>
    ''' Applies the period typed in Dtp_Inicial/Dtp_Final to the work on screen.
    ''' </summary>
    Private Sub Bt_Ok_Click(sender As Object, e As EventArgs) Handles Bt_Ok.Click
        ' Bt_Excel is enabled only after a work validated, so nothing reloads while no work is on
        ' screen.
        If Bt_Excel.Enabled = True Then
            Call CarregaDados()
        End If
    End Sub

    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click
        ' Clears the form and the code and returns focus to Tb_Obra without raising bValidar, so
        ' no lookup follows.
        Call LimpaForm()
        Tb_Obra.Text = ""
        Tb_Obra.Select()
    End Sub

    Private Sub Tb_Obra_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Obra.KeyUp

        Dim sValC As Keys = Keys.KeyCode

        ' Ctrl+L in Tb_Obra opens the works list just as the list button does.
        Select Case e.KeyCode
            Case Keys.L
                If e.Control Then
                    Call Bt_lista_Obra_Click(sender, e)
                End If
        End Select

    End Sub

#End Region

End Class
