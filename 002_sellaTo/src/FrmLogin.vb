''' <summary>
''' Login. The connection (server, database, user, password) comes from sellaTo.ini next to the
''' program ([Ligacao]). On Entrar the schema is brought up to date and the user's code and
''' password are checked; PodeSeguir tells Program.Main whether to open the main window.
''' </summary>
Public Class FrmLogin
    Public PodeSeguir As Boolean = False

    Private Sub FrmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myIni As New Geral.ini
        ' The ini file is looked up in the program's own folder, not the current directory, so a
        ' shortcut with another working folder still finds it.
        myIni.FicheiroIni = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sellaTo.ini")

        mySession = New cl_sessao
        With mySession
            .FicheiroIni = myIni.FicheiroIni
            .Servidor = myIni.Ler("Ligacao", "Servidor", False)
            .NomeBaseDados = myIni.Ler("Ligacao", "BaseDados", False)
            .SqlUser = myIni.Ler("Ligacao", "Utilizador", False)
            .SqlPassword = myIni.Ler("Ligacao", "Password", False)
            .ConnectionString = "Data Source=" & .Servidor & ";Initial Catalog=" & .NomeBaseDados & ";User ID=" & .SqlUser & ";Password=" & .SqlPassword
        End With
        Tb_codigo.Select()
    End Sub

    Private Sub Bt_Conf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Conf.Click
        Dim sNome As String = String.Empty
        Dim iNivel As Integer = 0
        Dim sEmpresa As String = String.Empty
        Dim sEmpresa_Nome As String = String.Empty
        Dim bOk As Boolean

        Try
            Dim myUpdate As New cl_DataBaseUpdate
            ' The schema update runs before the password check and inside the Try, so an
            ' unreachable database is reported by the message below instead of as a failed login.
            myUpdate.dbUpdate(21)

            Dim myUtil As New Cl_Utilizadores
            bOk = myUtil.Utilizador_ValidarPassword(Tb_codigo.Text, tb_password.Text, sNome, iNivel, sEmpresa, sEmpresa_Nome)
        Catch ex As Exception
            MsgBox("Não foi possível ligar à base de dados " & mySession.NomeBaseDados & "!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            ' Leaving here keeps the form open and PodeSeguir False, so the user can try again.
            Exit Sub
        End Try

        If bOk = False Then
            MsgBox("Utilizador ou password incorretos!", MsgBoxStyle.Information, "Controlo de Obras")
            ' On a failed check only the password is cleared; the code stays and gets the focus
            ' back.
            tb_password.Text = ""
            Tb_codigo.Select()
            Exit Sub
        End If

        ' The user fields are stored only after a successful check; FrmMain reads User_Id and
        ' User_Name from here.
        With mySession
            .User_Id = Tb_codigo.Text
            .User_Name = sNome
            .User_Nivel = iNivel
            .Empresa_Uso = sEmpresa
            .Empresa_Uso_Nome = sEmpresa_Nome
        End With
        ' This is set before Close, so Program.Main sees it once the form has closed.
        PodeSeguir = True
        Me.Close()
    End Sub

    Private Sub Bt_cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_cancelar.Click
        PodeSeguir = False
        Me.Close()
    End Sub
End Class
