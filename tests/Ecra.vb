Imports System.Windows.Forms

' What the user does on the windows a job opens on its own (message boxes, dialogs): a timer hands each
' new window to the test while the job waits on it. Shared by ObrasTests and AutosTests.
Friend Module Ecra
    ''' <summary>Runs accao; each window it opens (other than those already open) goes to trata once.</summary>
    Sub Durante(accao As Action, trata As Action(Of Form))
        Dim antes = Application.OpenForms.Cast(Of Form).ToList(), vistos As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not antes.Contains(x) AndAlso Not vistos.Contains(x)).ToList()
                                   vistos.Add(f)
                                   trata(f)
                               Next
                           End Sub
        t.Start()
        Try
            accao()
            Application.DoEvents()
        Finally
            t.Dispose()
        End Try
    End Sub

    ''' <summary>Opens FrmMain, clicks the menu item tagged sTag and runs accao on the form of type T it opens
    ''' (modal, as the program opens it); closes both afterwards. A failure inside is thrown here.</summary>
    Sub PeloMenu(Of T As Form)(sTag As String, accao As Action(Of T))
        Dim main As New sellaTo.FrmMain
        main.Show()
        Dim itens As New List(Of ToolStripItem), junta As Action(Of ToolStripItem) = Nothing
        junta = Sub(i)
                    itens.Add(i)
                    If TypeOf i Is ToolStripMenuItem Then
                        For Each s As ToolStripItem In CType(i, ToolStripMenuItem).DropDownItems : junta(s) : Next
                    End If
                End Sub
        For Each i As ToolStripItem In main.MenuStrip1.Items : junta(i) : Next
        Dim falha As Exception = Nothing
        Durante(Sub() itens.Single(Function(i) CStr(i.Tag) = sTag).PerformClick(),
                Sub(f)
                    If Not TypeOf f Is T Then Return
                    Try
                        accao(DirectCast(f, T))
                    Catch ex As Exception
                        falha = ex
                    Finally
                        f.Close()
                    End Try
                End Sub)
        main.Close()
        If falha IsNot Nothing Then Throw New Exception(falha.Message, falha)
    End Sub

    ''' <summary>Runs accao, answering each message box with the button botao ("Yes", "No", "OK"); gives how many it showed.</summary>
    Function Mensagens(accao As Action, Optional botao As String = "OK", Optional textos As List(Of String) = Nothing) As Integer
        Dim n = 0
        Durante(accao, Sub(f)
                           If Not f.GetType().Name.Contains("MessageBox") Then Return
                           n += 1
                           textos?.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                           Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = botao)
                           If b IsNot Nothing Then b.PerformClick() Else f.Close()
                       End Sub)
        Return n
    End Function

    ''' <summary>What FrmNewObras needs to load a work on database sBase: the per-database [Obras] settings file
    ''' (as the start command puts it in place; its path is returned) and the parameters row 1.</summary>
    Function PreparaObras(sBase As String) As String
        Dim ini = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Lorveno", "sellaTo." & sBase)
        Dim pasta = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.Directory.Exists(IO.Path.Combine(pasta.FullName, "002_sellaTo")) : pasta = pasta.Parent : End While
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ini))
        IO.File.Copy(IO.Path.Combine(pasta.FullName, "002_sellaTo", "src", "Lorveno", "sellaTo.sellato"), ini, True)
        BaseDadosTeste.Executa(sBase, "DELETE FROM isi_OBR_Parametros;" & vbLf &
            "INSERT INTO isi_OBR_Parametros (Numero, TpDocFt, SerieFt, TpDocRet_D, SerieRet_D, ObraCI, ClasseDescritor, TpDocCI, SerieCI, GrupoSubEmp) VALUES (1, 'FT', 'A', 'RT', 'A', '', '', 'CI', 'A', '')")
        Return ini
    End Function
End Module
