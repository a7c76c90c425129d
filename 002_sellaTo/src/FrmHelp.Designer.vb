<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHelp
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
        Me.Tb_Texto = New System.Windows.Forms.TextBox()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Tb_Texto
        '
        Me.Tb_Texto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tb_Texto.BackColor = System.Drawing.SystemColors.Window
        Me.Tb_Texto.Location = New System.Drawing.Point(8, 8)
        Me.Tb_Texto.Multiline = True
        Me.Tb_Texto.Name = "Tb_Texto"
        Me.Tb_Texto.ReadOnly = True
        Me.Tb_Texto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tb_Texto.Size = New System.Drawing.Size(568, 384)
        Me.Tb_Texto.TabIndex = 0
        '
        'Bt_sair
        '
        Me.Bt_sair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bt_sair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Bt_sair.Location = New System.Drawing.Point(501, 400)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 1
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'FrmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Bt_sair
        Me.ClientSize = New System.Drawing.Size(584, 431)
        Me.Controls.Add(Me.Tb_Texto)
        Me.Controls.Add(Me.Bt_sair)
        Me.Name = "FrmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ajuda"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tb_Texto As System.Windows.Forms.TextBox
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
End Class
