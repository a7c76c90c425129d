''' <summary>
''' Form for creating, editing and deleting user records keyed by a code. When the code box is
''' validated, Cl_Utilizadores.Ler loads matching rows into dtUtil. A found row fills name, level
''' and decrypted password and sets update mode; otherwise new-record mode. Confirm then adds to or
''' edits that same table and saves it through Escrever, so it relies on the lookup having run
''' first. Cancel, exit and closing raise myQueroSair so leaving the code box skips the lookup, and
''' LimpaForm clears it again.
''' </summary>
Public Class FrmUtilizadores
    ''' <summary>
    ''' While True, Tb_codigo_Validating returns without looking anything up.
    ''' </summary>
    Private myQueroSair As Boolean = False
    ''' <summary>
    ''' Rows from the last lookup; Bt_Conf_Click writes into this same table, keeping the schema Ler
    ''' produced.
    ''' </summary>
    Private dtUtil As DataTable
    Enum RsTipo
        NewRecord = 1
        UpdateRecord = 2
    End Enum
    ''' <summary>
    ''' Set only by code validation; Bt_Conf_Click treats any value other than NewRecord as an
    ''' update of row 0.
    ''' </summary>
    Private rsMode As RsTipo

    Private Sub frmUtilizadores_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centres the form in the working area with integer division, e.g. area height 800 and
        ' form height 400 give Top = 400 - 200 = 200.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)

        Me.Icon = FrmMain.Icon
        Me.Text = "Utilizadores"
        Me.KeyPreview = True
        Call LimpaForm()

    End Sub

    Private Sub frmUtilizadores_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter acts as Tab to move focus on; this works because KeyPreview lets the form see keys
        ' first, and SuppressKeyPress keeps Enter from reaching the control.
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub LimpaForm()

        Tb_codigo.Text = ""
        tb_nome.Text = ""
        tb_password.Text = ""
        ' The item order is the stored level: Operador 0, Gestor 1, Administrador 2, matching
        ' SelectedIndex on load and save.
        cb_Nivel.Items.Clear()
        cb_Nivel.Items.Add("Operador")
        cb_Nivel.Items.Add("Gestor")
        cb_Nivel.Items.Add("Administrador")
        cb_Nivel.SelectedIndex = 0

        lb_Codigo.BorderStyle = BorderStyle.None
        lb_nome.BorderStyle = BorderStyle.None
        lb_nivel.BorderStyle = BorderStyle.None
        lb_password.BorderStyle = BorderStyle.None
        myQueroSair = False
    End Sub

    Private Sub Bt_lista_Click(sender As Object, e As EventArgs) Handles Bt_lista.Click
        Dim mylista As New cl_Listas
        Dim Cod As String

        Cod = mylista.Utilizadores

        ' As a string comparison this is True for any non-empty code; empty means nothing was
        ' picked.
        If Cod > "" Then
            Me.Tb_codigo.Text = Cod.ToString
            Me.Tb_codigo.Select()
            ' Tabbing out of the code box fires its validation, which loads the chosen user.
            SendKeys.Send("{TAB}")
        Else
            Tb_codigo.Select()
        End If

        mylista = Nothing
    End Sub
    Private Sub Tb_codigo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Tb_codigo.Validating
        If myQueroSair = True Then
            e.Cancel = False
            Exit Sub
        End If

        ' A blank code passes without a lookup, leaving dtUtil and rsMode as they were.
        If Trim(Tb_codigo.Text) = "" Then
            e.Cancel = False
            Exit Sub
        End If
        Dim Myut As New Cl_Utilizadores
        dtUtil = Myut.Ler(Tb_codigo.Text)
        If dtUtil.Rows.Count > 0 Then
            rsMode = RsTipo.UpdateRecord
            tb_nome.Text = dtUtil.Rows(0).Item("Nome")
            cb_Nivel.SelectedIndex = CInt(dtUtil.Rows(0).Item("Nivel"))
            Dim myGeral As New Geral.Base
            ' The password is stored encrypted and shown here in plain form.
            tb_password.Text = myGeral.Desencripta(dtUtil.Rows(0).Item("Password"))
        Else
            rsMode = RsTipo.NewRecord
        End If

    End Sub

    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click
        Try
            If rsMode = RsTipo.NewRecord Then
                Dim nova As DataRow
                nova = dtUtil.NewRow
                nova("CodUtil") = Tb_codigo.Text.ToString
                nova("Nome") = tb_nome.Text.ToString
                nova("Password") = tb_password.Text.ToString
                nova("Nivel") = cb_Nivel.SelectedIndex

                dtUtil.Rows.Add(nova)
            Else
                dtUtil.Rows(0).Item("Nome") = tb_nome.Text.ToString
                dtUtil.Rows(0).Item("Password") = tb_password.Text.ToString
                dtUtil.Rows(0).Item("Nivel") = cb_Nivel.SelectedIndex
            End If

            Dim myUtil As New Cl_Utilizadores
            ' On a False result or an exception, the form keeps its data so the user can retry;
            ' LimpaForm runs only after a successful save.
            If Not myUtil.Escrever(dtUtil, Tb_codigo.Text) Then
                MsgBox("Erro ao gravar o Utilizador!", MsgBoxStyle.Critical, "Controlo de Obras")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Exit Sub
        End Try
        Call LimpaForm()
        Tb_codigo.Select()
    End Sub

    Private Sub Bt_cancelar_Click(sender As Object, e As EventArgs) Handles Bt_cancelar.Click
        ' Raised before focus moves so validation skips the lookup; LimpaForm then resets it to
        ' False.
        myQueroSair = True
        Call LimpaForm()
        Tb_codigo.Select()
    End Sub
    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub
    Private Sub frmUtilizadores_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        myQueroSair = True
        ' With the flag raised, code validation cannot block the window from closing.
        e.Cancel = False
    End Sub

    Private Sub Bt_Anular_Click(sender As Object, e As EventArgs) Handles Bt_Anular.Click
        Dim Ok As Boolean = False
        If MsgBox("Confirma a anulação do Utilizador? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controlo de Obras") = MsgBoxResult.Yes Then
            Dim myUtil As New Cl_Utilizadores
            ' The form is cleared only if Apagar reports success.
            Ok = myUtil.Apagar(Me.Tb_codigo.Text.ToString)
            If Ok Then
                Call LimpaForm()
                Tb_codigo.Select()
            End If
        End If
    End Sub

    Sub CarregaGrelhaArtigos()
    End Sub
End Class
