''' <summary>
''' Main window. Each area is a top-level menu with a dotted Tag ("1", "2", …); each form's item
''' goes under its area with the next Tag ("1.1", "1.2", …) and a Click handler here that opens
''' it. FrmDefinirOpcoes lists the tagged items; those stored as forbidden for the user who logged
''' in are disabled when this window opens.
''' </summary>
Public Class FrmMain

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = sNomeAplicacao & " - " & mySession.User_Name
        InibirOpcoes()
    End Sub

    ''' <summary>
    ''' Disables every tagged menu item that cl_Obras.LerOpcaoMenu gives with Estado -1 (forbidden)
    ''' for mySession.User_Id. A forbidden area disables all of its items.
    ''' </summary>
    Private Sub InibirOpcoes()
        Dim mylist As New List(Of ToolStripItem)
        Dim oObra As New cl_Obras
        Dim mydt1 As DataTable

        For Each item As ToolStripItem In MenuStrip1.Items
            JuntaOpcoes(item, mylist)
        Next
        For Each obj As ToolStripItem In mylist
            If obj.Tag > "" Then
                mydt1 = oObra.LerOpcaoMenu(mySession.User_Id, obj.Tag)
                If mydt1.Rows.Count > 0 Then
                    If mydt1.Rows(0).Item("Estado") = -1 Then obj.Enabled = False
                End If
            End If
        Next
    End Sub

    Private Sub JuntaOpcoes(ByVal Current As ToolStripItem, ByRef menues As List(Of ToolStripItem))
        menues.Add(Current)
        If TypeOf Current Is ToolStripMenuItem Then
            For Each item As ToolStripItem In CType(Current, ToolStripMenuItem).DropDownItems
                JuntaOpcoes(item, menues)
            Next
        End If
    End Sub

    Private Sub Mnu_Propostas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Propostas.Click
        Dim [oF] As New FrmIntroduzirOrcamento
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_Orcamentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Orcamentos.Click
        Dim [oF] As New FrmOrcamento
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_ConsultaObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ConsultaObra.Click
        Dim [oF] As New FrmConsultaObra
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_AnaliseObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_AnaliseObras.Click
        Dim [oF] As New FrmAnaliseObras
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_TotaisObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TotaisObras.Click
        Dim [oF] As New FrmTotaisObras
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_DefinirOpcoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_DefinirOpcoes.Click
        Dim [oF] As New FrmDefinirOpcoes
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_CustosIndiretos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_CustosIndiretos.Click
        Dim [oF] As New FrmImputarCustosIndiretos
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_TemposObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposObra.Click
        Dim [oF] As New FrmImputarTemposExcel
        [oF].inOp = 0
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_TemposData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposData.Click
        Dim [oF] As New FrmImputarTemposExcel
        [oF].inOp = 1
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_ImportarEquipamentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ImportarEquipamentos.Click
        Dim [oF] As New FrmImputarTemposExcel
        [oF].inOp = 2
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_ImportarDespesas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ImportarDespesas.Click
        Dim [oF] As New FrmImputarTemposExcel
        [oF].inOp = 3
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_TemposTotais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposTotais.Click
        Dim [oF] As New FrmImputarTemposExcel
        [oF].inOp = 4
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_Parametros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Parametros.Click
        Dim [oF] As New FrmParametros
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_Utilizadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Utilizadores.Click
        Dim [oF] As New FrmUtilizadores
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_FichaObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_FichaObras.Click
        Dim [oF] As New FrmNewObras
        [oF].ShowDialog()
        [oF] = Nothing
    End Sub

    Private Sub Mnu_Sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Sair.Click
        Me.Close()
    End Sub
End Class
