Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' Budgets (issue 9): FrmIntroduzirOrcamento (proposals, menu 1.2) and FrmOrcamento (a work's budget, menu 1.3),
' opened from FrmMain's menu as the user does; message boxes answered Yes.
Public Class OrcamentosTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    Private ReadOnly fx As BaseDadosTeste
    Private ReadOnly msgs As New List(Of String), postos As New List(Of String)

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    ''' <summary>Opens the menu item sTag of a new FrmMain; runs acao on the form of type T once it shows, answering
    ''' every message box Yes (texts in msgs) and running each action of dialogos on the next other dialog that opens.</summary>
    Private Sub PeloMenu(Of T As Form)(sTag As String, acao As Action(Of T), ParamArray dialogos As Action(Of Form)())
        Dim main As New FrmMain
        main.Show()
        Dim itens As New List(Of ToolStripItem), junta As Action(Of ToolStripItem) =
            Sub(i)
                itens.Add(i)
                If TypeOf i Is ToolStripMenuItem Then CType(i, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).ToList().ForEach(junta)
            End Sub
        main.MenuStrip1.Items.Cast(Of ToolStripItem).ToList().ForEach(junta)
        Dim falha As Exception = Nothing, feitos As New HashSet(Of Form), n = 0
        ' Two timers: a tick is not re-entered while the form's action runs (and opens dialogs).
        Dim tForm As New Timer With {.Interval = 100}, tDial As New Timer With {.Interval = 100}
        AddHandler tForm.Tick,
            Sub()
                Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                If f Is Nothing Then Return
                tForm.Stop()
                Try : acao(f) : Catch ex As Exception : falha = ex : End Try
                f.Close()
            End Sub
        AddHandler tDial.Tick,
            Sub()
                Dim abertos = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not feitos.Contains(x)).ToList()
                ' Message boxes first: a dialog showing one is still loading.
                If abertos.Any(Function(x) x.GetType().Name.Contains("MessageBox")) Then abertos = abertos.Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                For Each f In abertos
                    If f.GetType().Name.Contains("MessageBox") Then
                        msgs.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                        Dim sim = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes)
                        If sim IsNot Nothing Then sim.PerformClick() Else f.Close()
                    ElseIf Not TypeOf f Is FrmMain AndAlso Not TypeOf f Is T AndAlso n < dialogos.Length Then
                        feitos.Add(f)
                        n += 1
                        Try : dialogos(n - 1)(f) : Catch ex As Exception : falha = ex : End Try
                        If f.Visible Then f.Close()
                    End If
                Next
            End Sub
        tForm.Start()
        tDial.Start()
        itens.Single(Function(i) CStr(i.Tag) = sTag).PerformClick()
        tForm.Dispose()
        tDial.Dispose()
        main.Close()
        If falha IsNot Nothing Then Throw New Exception(falha.ToString(), falha)
    End Sub

    ''' <summary>Puts a file that the build ships next to sellaTo.exe (as the tests' copy has it) under
    ''' Application.StartupPath (the test host's folder here), where the program looks for it; Dispose removes it.</summary>
    Private Sub NoArranque(sRel As String)
        Dim sDest = IO.Path.Combine(Application.StartupPath, sRel)
        If IO.File.Exists(sDest) Then Return
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(sDest)) Then postos.Add(IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sDest)).FullName)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sRel), sDest)
        postos.Add(sDest)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In Enumerable.Reverse(postos)
            If IO.File.Exists(p) Then IO.File.Delete(p) Else IO.Directory.Delete(p)
        Next
    End Sub

    <Fact>
    Public Sub OrcamentoF1MostraAAjuda()
        NoArranque(IO.Path.Combine("Help", "Orcamento.pdf"))
        Dim texto As String = Nothing, titulo As String = Nothing
        PeloMenu(Of FrmOrcamento)("1.3", Sub(f) f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.F1)}),
                                 Sub(h)
                                     titulo = h.Text
                                     texto = CType(h, FrmHelp).Tb_Texto.Text
                                 End Sub)
        Assert.Equal("Ajuda - Orçamento", titulo)
        Assert.Contains("Confirmar grava as linhas e atualiza o valor do orçamento da obra.", texto)
        Assert.Empty(msgs)
    End Sub
End Class
