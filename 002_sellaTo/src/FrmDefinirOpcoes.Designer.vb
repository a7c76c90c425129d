<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDefinirOpcoes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDefinirOpcoes))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Desc_Uti = New System.Windows.Forms.Label()
        Me.bt_lista = New System.Windows.Forms.Button()
        Me.tb_Codigo = New System.Windows.Forms.TextBox()
        Me.lb_Codigo = New System.Windows.Forms.Label()
        Me.Grid = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Bt_cancelar = New System.Windows.Forms.Button()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.bt_Copiar = New System.Windows.Forms.Button()
        Me.Desc_Copia = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Desc_Copia)
        Me.GroupBox1.Controls.Add(Me.Desc_Uti)
        Me.GroupBox1.Controls.Add(Me.bt_lista)
        Me.GroupBox1.Controls.Add(Me.tb_Codigo)
        Me.GroupBox1.Controls.Add(Me.lb_Codigo)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(586, 61)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Desc_Uti
        '
        Me.Desc_Uti.Location = New System.Drawing.Point(218, 20)
        Me.Desc_Uti.Name = "Desc_Uti"
        Me.Desc_Uti.Size = New System.Drawing.Size(183, 20)
        Me.Desc_Uti.TabIndex = 214
        Me.Desc_Uti.Text = "Utilizador"
        Me.Desc_Uti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_lista
        '
        Me.bt_lista.Location = New System.Drawing.Point(168, 19)
        Me.bt_lista.Name = "bt_lista"
        Me.bt_lista.Size = New System.Drawing.Size(21, 22)
        Me.bt_lista.TabIndex = 300
        Me.bt_lista.TabStop = False
        Me.bt_lista.Text = "..."
        Me.bt_lista.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_lista.UseVisualStyleBackColor = True
        '
        'tb_Codigo
        '
        Me.tb_Codigo.Location = New System.Drawing.Point(84, 20)
        Me.tb_Codigo.MaxLength = 10
        Me.tb_Codigo.Name = "tb_Codigo"
        Me.tb_Codigo.Size = New System.Drawing.Size(83, 20)
        Me.tb_Codigo.TabIndex = 211
        '
        'lb_Codigo
        '
        Me.lb_Codigo.Location = New System.Drawing.Point(15, 20)
        Me.lb_Codigo.Name = "lb_Codigo"
        Me.lb_Codigo.Size = New System.Drawing.Size(67, 20)
        Me.lb_Codigo.TabIndex = 212
        Me.lb_Codigo.Text = "Utilizador"
        Me.lb_Codigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Grid
        '
        Me.Grid.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid.BackColor = System.Drawing.SystemColors.Control
        Me.Grid.Location = New System.Drawing.Point(5, 72)
        Me.Grid.Name = "Grid"
        Me.Grid.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid.Size = New System.Drawing.Size(586, 424)
        Me.Grid.TabIndex = 258
        Me.Grid.Text = "GridGroupingControl1"
        Me.Grid.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = False
        Me.Grid.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.Grid.UseRightToLeftCompatibleTextBox = True
        Me.Grid.VersionInfo = "16.4460.0.42"
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(516, 505)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 220
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_cancelar
        '
        Me.Bt_cancelar.CausesValidation = False
        Me.Bt_cancelar.Location = New System.Drawing.Point(89, 505)
        Me.Bt_cancelar.Name = "Bt_cancelar"
        Me.Bt_cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_cancelar.TabIndex = 218
        Me.Bt_cancelar.Text = "Ca&ncelar"
        Me.Bt_cancelar.UseVisualStyleBackColor = True
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(5, 505)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 214
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'bt_Copiar
        '
        Me.bt_Copiar.CausesValidation = False
        Me.bt_Copiar.Location = New System.Drawing.Point(173, 505)
        Me.bt_Copiar.Name = "bt_Copiar"
        Me.bt_Copiar.Size = New System.Drawing.Size(75, 23)
        Me.bt_Copiar.TabIndex = 259
        Me.bt_Copiar.Text = "Co&piar"
        Me.bt_Copiar.UseVisualStyleBackColor = True
        '
        'Desc_Copia
        '
        Me.Desc_Copia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Desc_Copia.Location = New System.Drawing.Point(459, 20)
        Me.Desc_Copia.Name = "Desc_Copia"
        Me.Desc_Copia.Size = New System.Drawing.Size(121, 20)
        Me.Desc_Copia.TabIndex = 301
        Me.Desc_Copia.Text = "Modo Cópia"
        Me.Desc_Copia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmDefinirOpcoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(597, 536)
        Me.Controls.Add(Me.bt_Copiar)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_cancelar)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmDefinirOpcoes"
        Me.Text = "Definir Permissões"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Desc_Uti As System.Windows.Forms.Label
    Friend WithEvents bt_lista As System.Windows.Forms.Button
    Friend WithEvents tb_Codigo As System.Windows.Forms.TextBox
    Friend WithEvents lb_Codigo As System.Windows.Forms.Label
    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents Bt_cancelar As System.Windows.Forms.Button
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Desc_Copia As System.Windows.Forms.Label
    Friend WithEvents bt_Copiar As System.Windows.Forms.Button
End Class
