<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImputarTemposExcel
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
        Me.Tb_Fix = New System.Windows.Forms.TextBox
        Me.Bt_Fix = New System.Windows.Forms.Button
        Me.dtp_Data = New System.Windows.Forms.DateTimePicker
        Me.Bt_Conf = New System.Windows.Forms.Button
        Me.Bt_Cancelar = New System.Windows.Forms.Button
        Me.Bt_sair = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tb_Fix
        '
        Me.Tb_Fix.Enabled = False
        Me.Tb_Fix.Location = New System.Drawing.Point(77, 62)
        Me.Tb_Fix.MaxLength = 0
        Me.Tb_Fix.Name = "Tb_Fix"
        Me.Tb_Fix.Size = New System.Drawing.Size(482, 20)
        Me.Tb_Fix.TabIndex = 737
        '
        'Bt_Fix
        '
        Me.Bt_Fix.CausesValidation = False
        Me.Bt_Fix.Location = New System.Drawing.Point(562, 61)
        Me.Bt_Fix.Name = "Bt_Fix"
        Me.Bt_Fix.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Fix.TabIndex = 746
        Me.Bt_Fix.TabStop = False
        Me.Bt_Fix.Text = "..."
        Me.Bt_Fix.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Fix.UseVisualStyleBackColor = True
        '
        'dtp_Data
        '
        Me.dtp_Data.Checked = False
        Me.dtp_Data.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Data.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Data.Location = New System.Drawing.Point(78, 25)
        Me.dtp_Data.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Data.Name = "dtp_Data"
        Me.dtp_Data.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Data.TabIndex = 747
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(12, 134)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 748
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.Location = New System.Drawing.Point(90, 134)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 749
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(652, 134)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 750
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(11, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 751
        Me.Label5.Text = "Data"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 20)
        Me.Label1.TabIndex = 752
        Me.Label1.Text = "Fx.Excel"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtp_Data)
        Me.GroupBox1.Controls.Add(Me.Tb_Fix)
        Me.GroupBox1.Controls.Add(Me.Bt_Fix)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(715, 116)
        Me.GroupBox1.TabIndex = 753
        Me.GroupBox1.TabStop = False
        '
        'FrmImputarTemposExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(733, 165)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmImputarTemposExcel"
        Me.Text = "Importar Tempos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tb_Fix As System.Windows.Forms.TextBox
    Friend WithEvents Bt_Fix As System.Windows.Forms.Button
    Friend WithEvents dtp_Data As System.Windows.Forms.DateTimePicker
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Bt_Cancelar As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
