Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' The start: FrmLogin against sellaTo.ini next to the program, FrmMain's forbidden options.
Public Class ArranqueTests
    Implements IClassFixture(Of BaseDadosTeste), IDisposable
    Private ReadOnly fx As BaseDadosTeste
    ''' <summary>
    ''' Shared by every test in the class: the constructor redirects it to the test database and
    ''' Dispose writes the saved text back, so a failing test still leaves the file as it was.
    ''' </summary>
    Private ReadOnly ini As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sellaTo.ini")
    Private ReadOnly iniOriginal As String

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
        iniOriginal = IO.File.ReadAllText(ini)
        ' Only the exact text BaseDados=sellato is replaced; if the ini writes that line
        ' otherwise, nothing changes and the login reads whatever database the file names.
        IO.File.WriteAllText(ini, iniOriginal.Replace("BaseDados=sellato", "BaseDados=" & fx.Nome))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllText(ini, iniOriginal)
    End Sub

    ''' <summary>Clicks Entrar; closes (and counts) the message boxes that the click shows.</summary>
    Private Function Entra(login As FrmLogin, sUser As String, sPassword As String) As Integer
        Dim mensagens = 0
        ' The click's message boxes block PerformClick until they close; this Windows Forms timer
        ' keeps ticking inside their message loop and every 200 ms closes and counts open forms
        ' whose type name contains MessageBox.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' ToList copies the matches first, because closing a form removes
                               ' it from OpenForms during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                   mensagens += 1
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        login.Tb_codigo.Text = sUser
        login.tb_password.Text = sPassword
        login.Bt_Conf.PerformClick()
        ' Disposing stops the timer, so boxes shown after this call are neither closed nor
        ' counted.
        t.Dispose()
        Return mensagens
    End Function

    <Fact>
    Public Sub LoginRecusaPasswordErradaEAceitaOAdministrador()
        Dim login As New FrmLogin
        login.Show()
        Assert.Equal(1, Entra(login, "ADMIN", "errada"))
        Assert.False(login.PodeSeguir)
        Assert.True(login.Visible)
        Assert.Equal(1, Entra(login, "NINGUEM", "admin"))
        Assert.False(login.PodeSeguir)

        Assert.Equal(0, Entra(login, "ADMIN", "admin"))
        Assert.True(login.PodeSeguir)
        Assert.False(login.Visible)
        Assert.Equal(fx.Nome, mySession.NomeBaseDados)
        Assert.Equal("Administrador", mySession.User_Name)
        Assert.Equal(2, mySession.User_Nivel)
        Assert.Equal("", mySession.Modulos)
    End Sub

    <Fact>
    Public Sub OpcaoProibidaFicaInibidaNoMenu()
        Dim o As New cl_Obras
        Dim dt = o.LerOpcaoMenu("OPER", "2")
        dt.Rows.Add("OPER", "2", "Análises", -1)
        Assert.True(o.GravaOpcao(dt, True))
        mySession.User_Id = "OPER"

        Dim main As New FrmMain
        main.Show()
        ' Keyed by each top-level item's Tag; two items sharing a Tag would make ToDictionary
        ' throw.
        Dim itens = main.MenuStrip1.Items.Cast(Of ToolStripItem).ToDictionary(Function(i) CStr(i.Tag))
        Assert.False(itens("2").Enabled)
        Assert.True(itens("1").Enabled)
        main.Close()
    End Sub
End Class
