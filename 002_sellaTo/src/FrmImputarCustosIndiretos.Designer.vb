<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImputarCustosIndiretos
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
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.lb_Ano = New System.Windows.Forms.Label()
        Me.dtp_UData = New System.Windows.Forms.DateTimePicker()
        Me.dtp_DataAte = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cb_Meses = New System.Windows.Forms.ComboBox()
        Me.Tb_Ano = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(12, 174)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 755
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(354, 174)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 760
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'lb_Ano
        '
        Me.lb_Ano.Location = New System.Drawing.Point(12, 28)
        Me.lb_Ano.Name = "lb_Ano"
        Me.lb_Ano.Size = New System.Drawing.Size(75, 20)
        Me.lb_Ano.TabIndex = 739
        Me.lb_Ano.Text = "Ano"
        '
        'dtp_UData
        '
        Me.dtp_UData.Checked = False
        Me.dtp_UData.CustomFormat = "dd-MM-yyyy"
        Me.dtp_UData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_UData.Location = New System.Drawing.Point(311, 28)
        Me.dtp_UData.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_UData.Name = "dtp_UData"
        Me.dtp_UData.Size = New System.Drawing.Size(100, 20)
        Me.dtp_UData.TabIndex = 738
        Me.dtp_UData.Visible = False
        '
        'dtp_DataAte
        '
        Me.dtp_DataAte.Checked = False
        Me.dtp_DataAte.CustomFormat = "dd-MM-yyyy"
        Me.dtp_DataAte.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_DataAte.Location = New System.Drawing.Point(311, 61)
        Me.dtp_DataAte.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_DataAte.Name = "dtp_DataAte"
        Me.dtp_DataAte.Size = New System.Drawing.Size(100, 20)
        Me.dtp_DataAte.TabIndex = 740
        Me.dtp_DataAte.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 20)
        Me.Label1.TabIndex = 741
        Me.Label1.Text = "Mês"
        '
        'Cb_Meses
        '
        Me.Cb_Meses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_Meses.FormattingEnabled = True
        Me.Cb_Meses.Location = New System.Drawing.Point(78, 67)
        Me.Cb_Meses.Name = "Cb_Meses"
        Me.Cb_Meses.Size = New System.Drawing.Size(84, 21)
        Me.Cb_Meses.TabIndex = 750
        '
        'Tb_Ano
        '
        Me.Tb_Ano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Ano.Location = New System.Drawing.Point(78, 28)
        Me.Tb_Ano.MaxLength = 4
        Me.Tb_Ano.Name = "Tb_Ano"
        Me.Tb_Ano.Size = New System.Drawing.Size(60, 20)
        Me.Tb_Ano.TabIndex = 749
        '
        'FrmImputarCustosIndiretos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 202)
        Me.Controls.Add(Me.Tb_Ano)
        Me.Controls.Add(Me.Cb_Meses)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtp_DataAte)
        Me.Controls.Add(Me.lb_Ano)
        Me.Controls.Add(Me.dtp_UData)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Conf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmImputarCustosIndiretos"
        Me.Text = "Custos Indiretos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents lb_Ano As System.Windows.Forms.Label
    Friend WithEvents dtp_UData As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_DataAte As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cb_Meses As System.Windows.Forms.ComboBox
    Friend WithEvents Tb_Ano As System.Windows.Forms.TextBox
End Class
