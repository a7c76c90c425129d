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

    ''' <summary>Runs accao, answering each message box with the button botao ("Yes", "No", "OK"); gives how many it showed.</summary>
    Function Mensagens(accao As Action, Optional botao As String = "OK") As Integer
        Dim n = 0
        Durante(accao, Sub(f)
                           If Not f.GetType().Name.Contains("MessageBox") Then Return
                           n += 1
                           Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = botao)
                           If b IsNot Nothing Then b.PerformClick() Else f.Close()
                       End Sub)
        Return n
    End Function
End Module
