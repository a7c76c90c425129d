<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAnaliseObras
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAnaliseObras))
        Me.Bt_Cancelar = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Bt_Expand = New System.Windows.Forms.Button()
        Me.bt_Atual = New System.Windows.Forms.Button()
        Me.Bt_Lista_Ob_Fim = New System.Windows.Forms.Button()
        Me.Tb_Ob_Fim = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Bt_Lista_Ob_Ini = New System.Windows.Forms.Button()
        Me.Tb_Ob_Ini = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lb_UltData = New System.Windows.Forms.Label()
        Me.lb_PrData = New System.Windows.Forms.Label()
        Me.dtp_UltData = New System.Windows.Forms.DateTimePicker()
        Me.dtp_PrData = New System.Windows.Forms.DateTimePicker()
        Me.Grid = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.Bt_Imp = New System.Windows.Forms.Button()
        Me.Bt_Excel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.Location = New System.Drawing.Point(12, 521)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 235
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(731, 521)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 234
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Bt_Expand)
        Me.GroupBox1.Controls.Add(Me.bt_Atual)
        Me.GroupBox1.Controls.Add(Me.Bt_Lista_Ob_Fim)
        Me.GroupBox1.Controls.Add(Me.Tb_Ob_Fim)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Bt_Lista_Ob_Ini)
        Me.GroupBox1.Controls.Add(Me.Tb_Ob_Ini)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lb_UltData)
        Me.GroupBox1.Controls.Add(Me.lb_PrData)
        Me.GroupBox1.Controls.Add(Me.dtp_UltData)
        Me.GroupBox1.Controls.Add(Me.dtp_PrData)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(794, 86)
        Me.GroupBox1.TabIndex = 780
        Me.GroupBox1.TabStop = False
        '
        'Bt_Expand
        '
        Me.Bt_Expand.Location = New System.Drawing.Point(524, 57)
        Me.Bt_Expand.Name = "Bt_Expand"
        Me.Bt_Expand.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Expand.TabIndex = 777
        Me.Bt_Expand.Text = "E&xpandir"
        Me.Bt_Expand.UseVisualStyleBackColor = True
        '
        'bt_Atual
        '
        Me.bt_Atual.Location = New System.Drawing.Point(702, 23)
        Me.bt_Atual.Name = "bt_Atual"
        Me.bt_Atual.Size = New System.Drawing.Size(75, 23)
        Me.bt_Atual.TabIndex = 776
        Me.bt_Atual.Text = "&Atualizar"
        Me.bt_Atual.UseVisualStyleBackColor = True
        '
        'Bt_Lista_Ob_Fim
        '
        Me.Bt_Lista_Ob_Fim.CausesValidation = False
        Me.Bt_Lista_Ob_Fim.Location = New System.Drawing.Point(445, 49)
        Me.Bt_Lista_Ob_Fim.Name = "Bt_Lista_Ob_Fim"
        Me.Bt_Lista_Ob_Fim.Size = New System.Drawing.Size(21, 21)
        Me.Bt_Lista_Ob_Fim.TabIndex = 775
        Me.Bt_Lista_Ob_Fim.TabStop = False
        Me.Bt_Lista_Ob_Fim.Text = "..."
        Me.Bt_Lista_Ob_Fim.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Lista_Ob_Fim.UseVisualStyleBackColor = True
        '
        'Tb_Ob_Fim
        '
        Me.Tb_Ob_Fim.Location = New System.Drawing.Point(327, 50)
        Me.Tb_Ob_Fim.MaxLength = 15
        Me.Tb_Ob_Fim.Name = "Tb_Ob_Fim"
        Me.Tb_Ob_Fim.Size = New System.Drawing.Size(116, 20)
        Me.Tb_Ob_Fim.TabIndex = 774
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(262, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 20)
        Me.Label2.TabIndex = 773
        Me.Label2.Text = "Obra Final"
        '
        'Bt_Lista_Ob_Ini
        '
        Me.Bt_Lista_Ob_Ini.CausesValidation = False
        Me.Bt_Lista_Ob_Ini.Location = New System.Drawing.Point(445, 22)
        Me.Bt_Lista_Ob_Ini.Name = "Bt_Lista_Ob_Ini"
        Me.Bt_Lista_Ob_Ini.Size = New System.Drawing.Size(21, 21)
        Me.Bt_Lista_Ob_Ini.TabIndex = 772
        Me.Bt_Lista_Ob_Ini.TabStop = False
        Me.Bt_Lista_Ob_Ini.Text = "..."
        Me.Bt_Lista_Ob_Ini.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Lista_Ob_Ini.UseVisualStyleBackColor = True
        '
        'Tb_Ob_Ini
        '
        Me.Tb_Ob_Ini.Location = New System.Drawing.Point(327, 23)
        Me.Tb_Ob_Ini.MaxLength = 15
        Me.Tb_Ob_Ini.Name = "Tb_Ob_Ini"
        Me.Tb_Ob_Ini.Size = New System.Drawing.Size(116, 20)
        Me.Tb_Ob_Ini.TabIndex = 770
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(262, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 20)
        Me.Label1.TabIndex = 771
        Me.Label1.Text = "Obra Inicial"
        '
        'lb_UltData
        '
        Me.lb_UltData.Location = New System.Drawing.Point(6, 48)
        Me.lb_UltData.Name = "lb_UltData"
        Me.lb_UltData.Size = New System.Drawing.Size(107, 20)
        Me.lb_UltData.TabIndex = 738
        Me.lb_UltData.Text = "Data Final"
        '
        'lb_PrData
        '
        Me.lb_PrData.Location = New System.Drawing.Point(6, 22)
        Me.lb_PrData.Name = "lb_PrData"
        Me.lb_PrData.Size = New System.Drawing.Size(107, 20)
        Me.lb_PrData.TabIndex = 737
        Me.lb_PrData.Text = "Data Inicial"
        '
        'dtp_UltData
        '
        Me.dtp_UltData.Checked = False
        Me.dtp_UltData.CustomFormat = "dd-MM-yyyy"
        Me.dtp_UltData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_UltData.Location = New System.Drawing.Point(119, 48)
        Me.dtp_UltData.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_UltData.Name = "dtp_UltData"
        Me.dtp_UltData.Size = New System.Drawing.Size(100, 20)
        Me.dtp_UltData.TabIndex = 736
        '
        'dtp_PrData
        '
        Me.dtp_PrData.Checked = False
        Me.dtp_PrData.CustomFormat = "dd-MM-yyyy"
        Me.dtp_PrData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_PrData.Location = New System.Drawing.Point(119, 22)
        Me.dtp_PrData.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_PrData.Name = "dtp_PrData"
        Me.dtp_PrData.Size = New System.Drawing.Size(100, 20)
        Me.dtp_PrData.TabIndex = 735
        '
        'Grid
        '
        Me.Grid.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid.BackColor = System.Drawing.SystemColors.Control
        Me.Grid.Location = New System.Drawing.Point(12, 104)
        Me.Grid.Name = "Grid"
        Me.Grid.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid.Size = New System.Drawing.Size(794, 411)
        Me.Grid.TabIndex = 781
        Me.Grid.Text = "GridGroupingControl1"
        Me.Grid.UseRightToLeftCompatibleTextBox = True
        Me.Grid.VersionInfo = "16.4460.0.42"
        Me.Grid.Visible = False
        '
        'Bt_Imp
        '
        Me.Bt_Imp.Location = New System.Drawing.Point(93, 521)
        Me.Bt_Imp.Name = "Bt_Imp"
        Me.Bt_Imp.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Imp.TabIndex = 788
        Me.Bt_Imp.Text = "&Imprimir"
        Me.Bt_Imp.UseVisualStyleBackColor = True
        '
        'Bt_Excel
        '
        Me.Bt_Excel.CausesValidation = False
        Me.Bt_Excel.Location = New System.Drawing.Point(174, 521)
        Me.Bt_Excel.Name = "Bt_Excel"
        Me.Bt_Excel.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Excel.TabIndex = 830
        Me.Bt_Excel.Text = "&Excel"
        Me.Bt_Excel.UseVisualStyleBackColor = True
        '
        'FrmAnaliseObras
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(813, 550)
        Me.Controls.Add(Me.Bt_Excel)
        Me.Controls.Add(Me.Bt_Imp)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAnaliseObras"
        Me.Text = "Análise de Obras"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Bt_Cancelar As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_Atual As System.Windows.Forms.Button
    Friend WithEvents Bt_Lista_Ob_Fim As System.Windows.Forms.Button
    Friend WithEvents Tb_Ob_Fim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Bt_Lista_Ob_Ini As System.Windows.Forms.Button
    Friend WithEvents Tb_Ob_Ini As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_UltData As System.Windows.Forms.Label
    Friend WithEvents lb_PrData As System.Windows.Forms.Label
    Friend WithEvents dtp_UltData As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_PrData As System.Windows.Forms.DateTimePicker
    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Bt_Imp As System.Windows.Forms.Button
    Friend WithEvents Bt_Expand As System.Windows.Forms.Button
    Friend WithEvents Bt_Excel As System.Windows.Forms.Button
End Class
