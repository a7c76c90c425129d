<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmArquivoDigital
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
        Me.Grid = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Bt_Fx = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_Descr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Cb_Tipo = New System.Windows.Forms.ComboBox()
        Me.Dtp_Data = New System.Windows.Forms.DateTimePicker()
        Me.Tb_Fix = New System.Windows.Forms.TextBox()
        Me.Bt_Arquivar = New System.Windows.Forms.Button()
        Me.Bt_Visual = New System.Windows.Forms.Button()
        Me.Bt_Remover = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Bt_Cancelar = New System.Windows.Forms.Button()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid.BackColor = System.Drawing.SystemColors.Control
        Me.Grid.Location = New System.Drawing.Point(5, 5)
        Me.Grid.Name = "Grid"
        Me.Grid.ShowCurrentCellBorderBehavior = CType(4, Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder)
        Me.Grid.Size = New System.Drawing.Size(696, 221)
        Me.Grid.TabIndex = 0
        Me.Grid.Text = "GridGroupingControl1"
        Me.Grid.UseRightToLeftCompatibleTextBox = True
        Me.Grid.VersionInfo = "16.4460.0.42"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Bt_Fx)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Tb_Descr)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Cb_Tipo)
        Me.GroupBox1.Controls.Add(Me.Dtp_Data)
        Me.GroupBox1.Controls.Add(Me.Tb_Fix)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 241)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 204)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Identificação "
        '
        'Bt_Fx
        '
        Me.Bt_Fx.CausesValidation = False
        Me.Bt_Fx.Location = New System.Drawing.Point(659, 21)
        Me.Bt_Fx.Name = "Bt_Fx"
        Me.Bt_Fx.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Fx.TabIndex = 213
        Me.Bt_Fx.TabStop = False
        Me.Bt_Fx.Text = "..."
        Me.Bt_Fx.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Fx.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 20)
        Me.Label3.TabIndex = 189
        Me.Label3.Text = "Descrição"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Descr
        '
        Me.Tb_Descr.Location = New System.Drawing.Point(9, 110)
        Me.Tb_Descr.MaxLength = 0
        Me.Tb_Descr.Multiline = True
        Me.Tb_Descr.Name = "Tb_Descr"
        Me.Tb_Descr.Size = New System.Drawing.Size(650, 77)
        Me.Tb_Descr.TabIndex = 188
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(172, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 20)
        Me.Label2.TabIndex = 187
        Me.Label2.Text = "Ficheiro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 20)
        Me.Label1.TabIndex = 186
        Me.Label1.Text = "Tipo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 20)
        Me.Label5.TabIndex = 185
        Me.Label5.Text = "Data"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cb_Tipo
        '
        Me.Cb_Tipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Tipo.FormattingEnabled = True
        Me.Cb_Tipo.Location = New System.Drawing.Point(53, 56)
        Me.Cb_Tipo.Name = "Cb_Tipo"
        Me.Cb_Tipo.Size = New System.Drawing.Size(121, 21)
        Me.Cb_Tipo.TabIndex = 184
        '
        'Dtp_Data
        '
        Me.Dtp_Data.Checked = False
        Me.Dtp_Data.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_Data.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Data.Location = New System.Drawing.Point(53, 19)
        Me.Dtp_Data.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_Data.Name = "Dtp_Data"
        Me.Dtp_Data.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Data.TabIndex = 183
        '
        'Tb_Fix
        '
        Me.Tb_Fix.Enabled = False
        Me.Tb_Fix.Location = New System.Drawing.Point(225, 22)
        Me.Tb_Fix.MaxLength = 0
        Me.Tb_Fix.Name = "Tb_Fix"
        Me.Tb_Fix.Size = New System.Drawing.Size(434, 20)
        Me.Tb_Fix.TabIndex = 182
        '
        'Bt_Arquivar
        '
        Me.Bt_Arquivar.CausesValidation = False
        Me.Bt_Arquivar.Location = New System.Drawing.Point(86, 452)
        Me.Bt_Arquivar.Name = "Bt_Arquivar"
        Me.Bt_Arquivar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Arquivar.TabIndex = 203
        Me.Bt_Arquivar.Text = "&Arquivar"
        Me.Bt_Arquivar.UseVisualStyleBackColor = True
        '
        'Bt_Visual
        '
        Me.Bt_Visual.CausesValidation = False
        Me.Bt_Visual.Location = New System.Drawing.Point(167, 452)
        Me.Bt_Visual.Name = "Bt_Visual"
        Me.Bt_Visual.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Visual.TabIndex = 204
        Me.Bt_Visual.Text = "&Visualizar"
        Me.Bt_Visual.UseVisualStyleBackColor = True
        '
        'Bt_Remover
        '
        Me.Bt_Remover.CausesValidation = False
        Me.Bt_Remover.Location = New System.Drawing.Point(248, 452)
        Me.Bt_Remover.Name = "Bt_Remover"
        Me.Bt_Remover.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Remover.TabIndex = 205
        Me.Bt_Remover.Text = "&Remover"
        Me.Bt_Remover.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(626, 452)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 206
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.CausesValidation = False
        Me.Bt_Cancelar.Location = New System.Drawing.Point(5, 452)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 207
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'FrmArquivoDigital
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 482)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Remover)
        Me.Controls.Add(Me.Bt_Visual)
        Me.Controls.Add(Me.Bt_Arquivar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Grid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmArquivoDigital"
        Me.Text = "Arquivo Digital"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Tb_Fix As TextBox
    Friend WithEvents Dtp_Data As DateTimePicker
    Friend WithEvents Cb_Tipo As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Tb_Descr As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Bt_Fx As Button
    Friend WithEvents Bt_Arquivar As Button
    Friend WithEvents Bt_Visual As Button
    Friend WithEvents Bt_Remover As Button
    Friend WithEvents Bt_sair As Button
    Friend WithEvents Bt_Cancelar As Button
End Class
