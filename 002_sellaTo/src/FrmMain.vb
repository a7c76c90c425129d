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

    ''' <summary>Each menu item opens its form modally, as the forms expect (Sair closes it).</summary>
    Private Sub Abre(ByVal frm As Form)
        frm.ShowDialog()
    End Sub

    Private Sub Mnu_FichaObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_FichaObras.Click
        Abre(New FrmNewObras)
    End Sub

    Private Sub Mnu_Propostas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Propostas.Click
        Abre(New FrmIntroduzirOrcamento)
    End Sub

    Private Sub Mnu_Orcamentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Orcamentos.Click
        Abre(New FrmOrcamento)
    End Sub

    Private Sub Mnu_ConsultaObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ConsultaObra.Click
        Abre(New FrmConsultaObra)
    End Sub

    Private Sub Mnu_AnaliseObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_AnaliseObras.Click
        Abre(New FrmAnaliseObras)
    End Sub

    Private Sub Mnu_TotaisObras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TotaisObras.Click
        Abre(New FrmTotaisObras)
    End Sub

    Private Sub Mnu_CustosIndiretos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_CustosIndiretos.Click
        Abre(New FrmImputarCustosIndiretos)
    End Sub

    Private Sub Mnu_TemposObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposObra.Click
        Abre(New FrmImputarTemposExcel With {.inOp = 0})
    End Sub

    Private Sub Mnu_TemposData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposData.Click
        Abre(New FrmImputarTemposExcel With {.inOp = 1})
    End Sub

    Private Sub Mnu_ImportarEquipamentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ImportarEquipamentos.Click
        Abre(New FrmImputarTemposExcel With {.inOp = 2})
    End Sub

    Private Sub Mnu_ImportarDespesas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ImportarDespesas.Click
        Abre(New FrmImputarTemposExcel With {.inOp = 3})
    End Sub

    Private Sub Mnu_TemposTotais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_TemposTotais.Click
        Abre(New FrmImputarTemposExcel With {.inOp = 4})
    End Sub

    Private Sub Mnu_Parametros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Parametros.Click
        Abre(New FrmParametros)
    End Sub

    Private Sub Mnu_Utilizadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Utilizadores.Click
        Abre(New FrmUtilizadores)
    End Sub

    Private Sub Mnu_DefinirOpcoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_DefinirOpcoes.Click
        Abre(New FrmDefinirOpcoes)
    End Sub

    Private Sub Mnu_Sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Sair.Click
        Me.Close()
    End Sub
End Class
