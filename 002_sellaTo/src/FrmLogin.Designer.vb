<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lb_Codigo = New System.Windows.Forms.Label()
        Me.Tb_codigo = New System.Windows.Forms.TextBox()
        Me.lb_password = New System.Windows.Forms.Label()
        Me.tb_password = New System.Windows.Forms.TextBox()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_cancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lb_Codigo
        '
        Me.lb_Codigo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_Codigo.Location = New System.Drawing.Point(10, 15)
        Me.lb_Codigo.Name = "lb_Codigo"
        Me.lb_Codigo.Size = New System.Drawing.Size(100, 20)
        Me.lb_Codigo.TabIndex = 10
        Me.lb_Codigo.Text = "Utilizador"
        '
        'Tb_codigo
        '
        Me.Tb_codigo.Location = New System.Drawing.Point(117, 15)
        Me.Tb_codigo.MaxLength = 10
        Me.Tb_codigo.Name = "Tb_codigo"
        Me.Tb_codigo.Size = New System.Drawing.Size(120, 20)
        Me.Tb_codigo.TabIndex = 0
        '
        'lb_password
        '
        Me.lb_password.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_password.Location = New System.Drawing.Point(10, 45)
        Me.lb_password.Name = "lb_password"
        Me.lb_password.Size = New System.Drawing.Size(100, 20)
        Me.lb_password.TabIndex = 11
        Me.lb_password.Text = "Password"
        '
        'tb_password
        '
        Me.tb_password.Location = New System.Drawing.Point(117, 45)
        Me.tb_password.MaxLength = 10
        Me.tb_password.Name = "tb_password"
        Me.tb_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_password.Size = New System.Drawing.Size(120, 20)
        Me.tb_password.TabIndex = 1
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(10, 80)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(110, 25)
        Me.Bt_Conf.TabIndex = 2
        Me.Bt_Conf.Text = "Entrar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_cancelar
        '
        Me.Bt_cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Bt_cancelar.Location = New System.Drawing.Point(127, 80)
        Me.Bt_cancelar.Name = "Bt_cancelar"
        Me.Bt_cancelar.Size = New System.Drawing.Size(110, 25)
        Me.Bt_cancelar.TabIndex = 3
        Me.Bt_cancelar.Text = "Cancelar"
        Me.Bt_cancelar.UseVisualStyleBackColor = True
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.Bt_Conf
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Bt_cancelar
        Me.ClientSize = New System.Drawing.Size(249, 117)
        Me.Controls.Add(Me.lb_Codigo)
        Me.Controls.Add(Me.Tb_codigo)
        Me.Controls.Add(Me.lb_password)
        Me.Controls.Add(Me.tb_password)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Controlo de Obras"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_Codigo As System.Windows.Forms.Label
    Friend WithEvents Tb_codigo As System.Windows.Forms.TextBox
    Friend WithEvents lb_password As System.Windows.Forms.Label
    Friend WithEvents tb_password As System.Windows.Forms.TextBox
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Bt_cancelar As System.Windows.Forms.Button
End Class
