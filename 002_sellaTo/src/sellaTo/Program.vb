Namespace sellaTo
    ''' <summary>
    ''' Holds only the shared entry point; the private constructor prevents instances.
    ''' </summary>
    Friend NotInheritable Class Program

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The main entry point for the application.
        ''' </summary>
        <STAThread>
        Public Shared Sub Main()
            Dim loginform As FrmLogin
            Dim PodeSeguir As Boolean = False

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            loginform = New FrmLogin With {
                .PodeSeguir = False
            }
            ' The login dialog is modal, so its PodeSeguir value is read only after it closes.
            loginform.ShowDialog()
            PodeSeguir = loginform.PodeSeguir
            loginform = Nothing

            ' Only a successful login starts the main form's message loop; otherwise End stops the
            ' process at once.
            If PodeSeguir = True Then
                ' Inicializar com o formulário principal
                Application.Run(New FrmMain())
            Else
                End
            End If
        End Sub

    End Class
End Namespace
