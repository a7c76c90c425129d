<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOrcamento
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lb_TextoTrabalho = New System.Windows.Forms.Label()
        Me.Bt_Trabalhos = New System.Windows.Forms.Button()
        Me.Tb_Orc = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tb_Fix = New System.Windows.Forms.TextBox()
        Me.Bt_Fix = New System.Windows.Forms.Button()
        Me.Tb_Desc = New System.Windows.Forms.TextBox()
        Me.lb_Codigo = New System.Windows.Forms.Label()
        Me.Bt_lista_Obra = New System.Windows.Forms.Button()
        Me.Tb_Obra = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Tb_DescCP = New System.Windows.Forms.TextBox()
        Me.Tb_CPostal = New System.Windows.Forms.TextBox()
        Me.Tb_Local = New System.Windows.Forms.TextBox()
        Me.Tb_Morada = New System.Windows.Forms.TextBox()
        Me.Tb_Cli = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tb_Nome = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Bt_Anula_Orc = New System.Windows.Forms.Button()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_Cancelar = New System.Windows.Forms.Button()
        Me.GridExcel = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GridExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lb_TextoTrabalho)
        Me.GroupBox1.Controls.Add(Me.Bt_Trabalhos)
        Me.GroupBox1.Controls.Add(Me.Tb_Orc)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Tb_Fix)
        Me.GroupBox1.Controls.Add(Me.Bt_Fix)
        Me.GroupBox1.Controls.Add(Me.Tb_Desc)
        Me.GroupBox1.Controls.Add(Me.lb_Codigo)
        Me.GroupBox1.Controls.Add(Me.Bt_lista_Obra)
        Me.GroupBox1.Controls.Add(Me.Tb_Obra)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(776, 151)
        Me.GroupBox1.TabIndex = 216
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Informação Obra "
        '
        'Lb_TextoTrabalho
        '
        Me.Lb_TextoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_TextoTrabalho.Location = New System.Drawing.Point(519, 56)
        Me.Lb_TextoTrabalho.Name = "Lb_TextoTrabalho"
        Me.Lb_TextoTrabalho.Size = New System.Drawing.Size(251, 47)
        Me.Lb_TextoTrabalho.TabIndex = 786
        Me.Lb_TextoTrabalho.Text = "No Obra"
        Me.Lb_TextoTrabalho.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Trabalhos
        '
        Me.Bt_Trabalhos.Location = New System.Drawing.Point(565, 19)
        Me.Bt_Trabalhos.Name = "Bt_Trabalhos"
        Me.Bt_Trabalhos.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Trabalhos.TabIndex = 785
        Me.Bt_Trabalhos.Text = "&Trabalhos"
        Me.Bt_Trabalhos.UseVisualStyleBackColor = True
        '
        'Tb_Orc
        '
        Me.Tb_Orc.Enabled = False
        Me.Tb_Orc.Location = New System.Drawing.Point(306, 19)
        Me.Tb_Orc.MaxLength = 20
        Me.Tb_Orc.Name = "Tb_Orc"
        Me.Tb_Orc.Size = New System.Drawing.Size(129, 20)
        Me.Tb_Orc.TabIndex = 757
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(239, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 20)
        Me.Label8.TabIndex = 756
        Me.Label8.Text = "Orçamento"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 20)
        Me.Label7.TabIndex = 755
        Me.Label7.Text = "Fx.Excel"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Visible = False
        '
        'Tb_Fix
        '
        Me.Tb_Fix.Enabled = False
        Me.Tb_Fix.Location = New System.Drawing.Point(74, 125)
        Me.Tb_Fix.MaxLength = 0
        Me.Tb_Fix.Name = "Tb_Fix"
        Me.Tb_Fix.Size = New System.Drawing.Size(408, 20)
        Me.Tb_Fix.TabIndex = 753
        Me.Tb_Fix.Visible = False
        '
        'Bt_Fix
        '
        Me.Bt_Fix.CausesValidation = False
        Me.Bt_Fix.Location = New System.Drawing.Point(484, 124)
        Me.Bt_Fix.Name = "Bt_Fix"
        Me.Bt_Fix.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Fix.TabIndex = 20
        Me.Bt_Fix.TabStop = False
        Me.Bt_Fix.Text = "..."
        Me.Bt_Fix.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Fix.UseVisualStyleBackColor = True
        Me.Bt_Fix.Visible = False
        '
        'Tb_Desc
        '
        Me.Tb_Desc.Location = New System.Drawing.Point(19, 56)
        Me.Tb_Desc.MaxLength = 80
        Me.Tb_Desc.Name = "Tb_Desc"
        Me.Tb_Desc.Size = New System.Drawing.Size(441, 20)
        Me.Tb_Desc.TabIndex = 10
        '
        'lb_Codigo
        '
        Me.lb_Codigo.Location = New System.Drawing.Point(16, 16)
        Me.lb_Codigo.Name = "lb_Codigo"
        Me.lb_Codigo.Size = New System.Drawing.Size(61, 20)
        Me.lb_Codigo.TabIndex = 213
        Me.lb_Codigo.Text = "No Obra"
        Me.lb_Codigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_lista_Obra
        '
        Me.Bt_lista_Obra.CausesValidation = False
        Me.Bt_lista_Obra.Location = New System.Drawing.Point(184, 18)
        Me.Bt_lista_Obra.Name = "Bt_lista_Obra"
        Me.Bt_lista_Obra.Size = New System.Drawing.Size(21, 22)
        Me.Bt_lista_Obra.TabIndex = 214
        Me.Bt_lista_Obra.TabStop = False
        Me.Bt_lista_Obra.Text = "..."
        Me.Bt_lista_Obra.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_lista_Obra.UseVisualStyleBackColor = True
        '
        'Tb_Obra
        '
        Me.Tb_Obra.Location = New System.Drawing.Point(83, 19)
        Me.Tb_Obra.MaxLength = 15
        Me.Tb_Obra.Name = "Tb_Obra"
        Me.Tb_Obra.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Obra.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Tb_DescCP)
        Me.GroupBox2.Controls.Add(Me.Tb_CPostal)
        Me.GroupBox2.Controls.Add(Me.Tb_Local)
        Me.GroupBox2.Controls.Add(Me.Tb_Morada)
        Me.GroupBox2.Controls.Add(Me.Tb_Cli)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Tb_Nome)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(787, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(419, 151)
        Me.GroupBox2.TabIndex = 218
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Informação Cliente"
        '
        'Tb_DescCP
        '
        Me.Tb_DescCP.Enabled = False
        Me.Tb_DescCP.Location = New System.Drawing.Point(188, 117)
        Me.Tb_DescCP.MaxLength = 50
        Me.Tb_DescCP.Name = "Tb_DescCP"
        Me.Tb_DescCP.Size = New System.Drawing.Size(215, 20)
        Me.Tb_DescCP.TabIndex = 225
        '
        'Tb_CPostal
        '
        Me.Tb_CPostal.Enabled = False
        Me.Tb_CPostal.Location = New System.Drawing.Point(101, 117)
        Me.Tb_CPostal.MaxLength = 10
        Me.Tb_CPostal.Name = "Tb_CPostal"
        Me.Tb_CPostal.Size = New System.Drawing.Size(71, 20)
        Me.Tb_CPostal.TabIndex = 224
        '
        'Tb_Local
        '
        Me.Tb_Local.Enabled = False
        Me.Tb_Local.Location = New System.Drawing.Point(101, 91)
        Me.Tb_Local.MaxLength = 50
        Me.Tb_Local.Name = "Tb_Local"
        Me.Tb_Local.Size = New System.Drawing.Size(302, 20)
        Me.Tb_Local.TabIndex = 223
        '
        'Tb_Morada
        '
        Me.Tb_Morada.Enabled = False
        Me.Tb_Morada.Location = New System.Drawing.Point(101, 65)
        Me.Tb_Morada.MaxLength = 80
        Me.Tb_Morada.Name = "Tb_Morada"
        Me.Tb_Morada.Size = New System.Drawing.Size(302, 20)
        Me.Tb_Morada.TabIndex = 222
        '
        'Tb_Cli
        '
        Me.Tb_Cli.Enabled = False
        Me.Tb_Cli.Location = New System.Drawing.Point(101, 12)
        Me.Tb_Cli.MaxLength = 15
        Me.Tb_Cli.Name = "Tb_Cli"
        Me.Tb_Cli.Size = New System.Drawing.Size(71, 20)
        Me.Tb_Cli.TabIndex = 221
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 220
        Me.Label5.Text = "Cliente"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Nome
        '
        Me.Tb_Nome.Enabled = False
        Me.Tb_Nome.Location = New System.Drawing.Point(101, 38)
        Me.Tb_Nome.MaxLength = 80
        Me.Tb_Nome.Name = "Tb_Nome"
        Me.Tb_Nome.Size = New System.Drawing.Size(302, 20)
        Me.Tb_Nome.TabIndex = 219
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 20)
        Me.Label4.TabIndex = 218
        Me.Label4.Text = "Cod. Postal"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 20)
        Me.Label3.TabIndex = 217
        Me.Label3.Text = "Localidade"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 20)
        Me.Label1.TabIndex = 215
        Me.Label1.Text = "Nome"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 20)
        Me.Label2.TabIndex = 216
        Me.Label2.Text = "Morada"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(1135, 504)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 223
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_Anula_Orc
        '
        Me.Bt_Anula_Orc.Enabled = False
        Me.Bt_Anula_Orc.Location = New System.Drawing.Point(169, 504)
        Me.Bt_Anula_Orc.Name = "Bt_Anula_Orc"
        Me.Bt_Anula_Orc.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Anula_Orc.TabIndex = 785
        Me.Bt_Anula_Orc.Text = "An&ular"
        Me.Bt_Anula_Orc.UseVisualStyleBackColor = True
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(9, 504)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 783
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.Location = New System.Drawing.Point(88, 504)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 784
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'GridExcel
        '
        Me.GridExcel.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.GridExcel.BackColor = System.Drawing.SystemColors.Control
        Me.GridExcel.Location = New System.Drawing.Point(5, 162)
        Me.GridExcel.Name = "GridExcel"
        Me.GridExcel.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.GridExcel.Size = New System.Drawing.Size(1205, 331)
        Me.GridExcel.TabIndex = 786
        Me.GridExcel.TableDescriptor.Appearance.AnyCell.AutoSize = False
        Me.GridExcel.Text = "GridGroupingControl1"
        Me.GridExcel.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
        Me.GridExcel.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.GridExcel.UseRightToLeftCompatibleTextBox = True
        Me.GridExcel.VersionInfo = "16.4460.0.42"
        '
        'FrmOrcamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1218, 534)
        Me.ControlBox = False
        Me.Controls.Add(Me.GridExcel)
        Me.Controls.Add(Me.Bt_Anula_Orc)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.Name = "FrmOrcamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orçamento"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.GridExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_Orc As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Tb_Fix As System.Windows.Forms.TextBox
    Friend WithEvents Bt_Fix As System.Windows.Forms.Button
    Friend WithEvents Tb_Desc As System.Windows.Forms.TextBox
    Friend WithEvents lb_Codigo As System.Windows.Forms.Label
    Friend WithEvents Bt_lista_Obra As System.Windows.Forms.Button
    Friend WithEvents Tb_Obra As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_DescCP As System.Windows.Forms.TextBox
    Friend WithEvents Tb_CPostal As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Local As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Morada As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Cli As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tb_Nome As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents Bt_Anula_Orc As System.Windows.Forms.Button
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Bt_Cancelar As System.Windows.Forms.Button
    Friend WithEvents GridExcel As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Bt_Trabalhos As System.Windows.Forms.Button
    Friend WithEvents Lb_TextoTrabalho As System.Windows.Forms.Label
End Class
