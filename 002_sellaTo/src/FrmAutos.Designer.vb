<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAutos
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
        Me.Lb_Obra = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tb_NoAuto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Dtp_Data = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cb_Estado = New System.Windows.Forms.ComboBox()
        Me.Grid = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_TotalOrc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tb_TotalFat = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_TotalAuto = New System.Windows.Forms.TextBox()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_Anular = New System.Windows.Forms.Button()
        Me.Bt_Adiantamentos = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lb_Obra
        '
        Me.Lb_Obra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_Obra.Location = New System.Drawing.Point(12, 9)
        Me.Lb_Obra.Name = "Lb_Obra"
        Me.Lb_Obra.Size = New System.Drawing.Size(715, 20)
        Me.Lb_Obra.TabIndex = 0
        Me.Lb_Obra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "No. Auto"
        '
        'Tb_NoAuto
        '
        Me.Tb_NoAuto.Location = New System.Drawing.Point(70, 37)
        Me.Tb_NoAuto.Name = "Tb_NoAuto"
        Me.Tb_NoAuto.ReadOnly = True
        Me.Tb_NoAuto.Size = New System.Drawing.Size(60, 20)
        Me.Tb_NoAuto.TabIndex = 1
        Me.Tb_NoAuto.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(150, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Data"
        '
        'Dtp_Data
        '
        Me.Dtp_Data.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Data.Location = New System.Drawing.Point(185, 37)
        Me.Dtp_Data.Name = "Dtp_Data"
        Me.Dtp_Data.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Data.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(305, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Estado"
        '
        'Cb_Estado
        '
        Me.Cb_Estado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_Estado.Items.AddRange(New Object() {"Em Execução", "Aprovado", "Faturado"})
        Me.Cb_Estado.Location = New System.Drawing.Point(350, 37)
        Me.Cb_Estado.Name = "Cb_Estado"
        Me.Cb_Estado.Size = New System.Drawing.Size(120, 21)
        Me.Cb_Estado.TabIndex = 3
        '
        'Grid
        '
        Me.Grid.BackColor = System.Drawing.SystemColors.Control
        Me.Grid.Location = New System.Drawing.Point(8, 68)
        Me.Grid.Name = "Grid"
        Me.Grid.Size = New System.Drawing.Size(942, 316)
        Me.Grid.TabIndex = 4
        Me.Grid.Text = "GridGroupingControl1"
        Me.Grid.VersionInfo = "16.4460.0.42"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(420, 395)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Orçamento"
        '
        'Tb_TotalOrc
        '
        Me.Tb_TotalOrc.Location = New System.Drawing.Point(482, 392)
        Me.Tb_TotalOrc.Name = "Tb_TotalOrc"
        Me.Tb_TotalOrc.ReadOnly = True
        Me.Tb_TotalOrc.Size = New System.Drawing.Size(100, 20)
        Me.Tb_TotalOrc.TabStop = False
        Me.Tb_TotalOrc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(595, 395)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Faturado"
        '
        'Tb_TotalFat
        '
        Me.Tb_TotalFat.Location = New System.Drawing.Point(650, 392)
        Me.Tb_TotalFat.Name = "Tb_TotalFat"
        Me.Tb_TotalFat.ReadOnly = True
        Me.Tb_TotalFat.Size = New System.Drawing.Size(100, 20)
        Me.Tb_TotalFat.TabStop = False
        Me.Tb_TotalFat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(765, 395)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Total Auto"
        '
        'Tb_TotalAuto
        '
        Me.Tb_TotalAuto.Location = New System.Drawing.Point(850, 392)
        Me.Tb_TotalAuto.Name = "Tb_TotalAuto"
        Me.Tb_TotalAuto.ReadOnly = True
        Me.Tb_TotalAuto.Size = New System.Drawing.Size(100, 20)
        Me.Tb_TotalAuto.TabStop = False
        Me.Tb_TotalAuto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(8, 425)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 5
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_Anular
        '
        Me.Bt_Anular.Location = New System.Drawing.Point(89, 425)
        Me.Bt_Anular.Name = "Bt_Anular"
        Me.Bt_Anular.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Anular.TabIndex = 6
        Me.Bt_Anular.Text = "&Anular"
        Me.Bt_Anular.UseVisualStyleBackColor = True
        '
        'Bt_Adiantamentos
        '
        Me.Bt_Adiantamentos.Location = New System.Drawing.Point(170, 425)
        Me.Bt_Adiantamentos.Name = "Bt_Adiantamentos"
        Me.Bt_Adiantamentos.Size = New System.Drawing.Size(100, 23)
        Me.Bt_Adiantamentos.TabIndex = 7
        Me.Bt_Adiantamentos.Text = "A&diantamentos"
        Me.Bt_Adiantamentos.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(875, 425)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 8
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'FrmAutos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(958, 456)
        Me.Controls.Add(Me.Lb_Obra)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Tb_NoAuto)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Dtp_Data)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Cb_Estado)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Tb_TotalOrc)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Tb_TotalFat)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Tb_TotalAuto)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_Anular)
        Me.Controls.Add(Me.Bt_Adiantamentos)
        Me.Controls.Add(Me.Bt_sair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmAutos"
        Me.Text = "Auto"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb_Obra As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Tb_NoAuto As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Dtp_Data As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents Cb_Estado As ComboBox
    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Label4 As Label
    Friend WithEvents Tb_TotalOrc As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Tb_TotalFat As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Tb_TotalAuto As TextBox
    Friend WithEvents Bt_Conf As Button
    Friend WithEvents Bt_Anular As Button
    Friend WithEvents Bt_Adiantamentos As Button
    Friend WithEvents Bt_sair As Button
End Class
