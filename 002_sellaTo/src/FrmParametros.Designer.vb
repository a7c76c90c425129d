<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmParametros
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
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Tb_SubEmp = New System.Windows.Forms.TextBox()
        Me.Tb_Classe = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tb_Setor = New System.Windows.Forms.TextBox()
        Me.Tb_ArmMP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_cancelar = New System.Windows.Forms.Button()
        Me.bt_Anular = New System.Windows.Forms.Button()
        Me.bt_sair = New System.Windows.Forms.Button()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_TpFt = New System.Windows.Forms.TextBox()
        Me.Tb_SeFt = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Tb_Desc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_ModeloAuto = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_Autos = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Tb_ObraCI = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Tb_Desc_Ret = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Tb_SeRet_D = New System.Windows.Forms.TextBox()
        Me.Tb_TpRet_D = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Tb_SeRet_C = New System.Windows.Forms.TextBox()
        Me.Tb_TpRet_C = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Tb_SeCI = New System.Windows.Forms.TextBox()
        Me.Tb_TpCI = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Tb_SubEmp)
        Me.GroupBox1.Controls.Add(Me.Tb_Classe)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Tb_Setor)
        Me.GroupBox1.Controls.Add(Me.Tb_ArmMP)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 146)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Diversos"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 116)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 20)
        Me.Label17.TabIndex = 812
        Me.Label17.Text = "Grp SubCont"
        '
        'Tb_SubEmp
        '
        Me.Tb_SubEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_SubEmp.Location = New System.Drawing.Point(83, 113)
        Me.Tb_SubEmp.MaxLength = 6
        Me.Tb_SubEmp.Name = "Tb_SubEmp"
        Me.Tb_SubEmp.Size = New System.Drawing.Size(68, 20)
        Me.Tb_SubEmp.TabIndex = 811
        '
        'Tb_Classe
        '
        Me.Tb_Classe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Classe.Location = New System.Drawing.Point(83, 83)
        Me.Tb_Classe.MaxLength = 8
        Me.Tb_Classe.Name = "Tb_Classe"
        Me.Tb_Classe.Size = New System.Drawing.Size(68, 20)
        Me.Tb_Classe.TabIndex = 810
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 86)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 20)
        Me.Label12.TabIndex = 809
        Me.Label12.Text = "Classe Desc."
        '
        'Tb_Setor
        '
        Me.Tb_Setor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Setor.Location = New System.Drawing.Point(81, 23)
        Me.Tb_Setor.MaxLength = 3
        Me.Tb_Setor.Name = "Tb_Setor"
        Me.Tb_Setor.Size = New System.Drawing.Size(46, 20)
        Me.Tb_Setor.TabIndex = 100
        '
        'Tb_ArmMP
        '
        Me.Tb_ArmMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_ArmMP.Location = New System.Drawing.Point(83, 53)
        Me.Tb_ArmMP.MaxLength = 6
        Me.Tb_ArmMP.Name = "Tb_ArmMP"
        Me.Tb_ArmMP.Size = New System.Drawing.Size(46, 20)
        Me.Tb_ArmMP.TabIndex = 110
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 20)
        Me.Label2.TabIndex = 808
        Me.Label2.Text = "Armazém"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 20)
        Me.Label1.TabIndex = 807
        Me.Label1.Text = "Setor"
        '
        'bt_cancelar
        '
        Me.bt_cancelar.Location = New System.Drawing.Point(90, 287)
        Me.bt_cancelar.Name = "bt_cancelar"
        Me.bt_cancelar.Size = New System.Drawing.Size(75, 23)
        Me.bt_cancelar.TabIndex = 210
        Me.bt_cancelar.Text = "Ca&ncelar"
        Me.bt_cancelar.UseVisualStyleBackColor = True
        '
        'bt_Anular
        '
        Me.bt_Anular.Location = New System.Drawing.Point(173, 287)
        Me.bt_Anular.Name = "bt_Anular"
        Me.bt_Anular.Size = New System.Drawing.Size(75, 23)
        Me.bt_Anular.TabIndex = 220
        Me.bt_Anular.Text = "&Anular"
        Me.bt_Anular.UseVisualStyleBackColor = True
        '
        'bt_sair
        '
        Me.bt_sair.CausesValidation = False
        Me.bt_sair.Location = New System.Drawing.Point(695, 287)
        Me.bt_sair.Name = "bt_sair"
        Me.bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.bt_sair.TabIndex = 230
        Me.bt_sair.Text = "&Sair"
        Me.bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(8, 287)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 200
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 20)
        Me.Label7.TabIndex = 810
        Me.Label7.Text = "Tipo Doc."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 20)
        Me.Label6.TabIndex = 811
        Me.Label6.Text = "Série"
        '
        'Tb_TpFt
        '
        Me.Tb_TpFt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TpFt.Location = New System.Drawing.Point(79, 23)
        Me.Tb_TpFt.MaxLength = 3
        Me.Tb_TpFt.Name = "Tb_TpFt"
        Me.Tb_TpFt.Size = New System.Drawing.Size(46, 20)
        Me.Tb_TpFt.TabIndex = 160
        '
        'Tb_SeFt
        '
        Me.Tb_SeFt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_SeFt.Location = New System.Drawing.Point(79, 53)
        Me.Tb_SeFt.MaxLength = 10
        Me.Tb_SeFt.Name = "Tb_SeFt"
        Me.Tb_SeFt.Size = New System.Drawing.Size(80, 20)
        Me.Tb_SeFt.TabIndex = 170
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Tb_Desc)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Tb_SeFt)
        Me.GroupBox3.Controls.Add(Me.Tb_TpFt)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(173, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(193, 117)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fatura"
        '
        'Tb_Desc
        '
        Me.Tb_Desc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Desc.Location = New System.Drawing.Point(79, 83)
        Me.Tb_Desc.MaxLength = 15
        Me.Tb_Desc.Name = "Tb_Desc"
        Me.Tb_Desc.Size = New System.Drawing.Size(101, 20)
        Me.Tb_Desc.TabIndex = 175
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 20)
        Me.Label5.TabIndex = 812
        Me.Label5.Text = "Desc.Fat."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 20)
        Me.Label3.TabIndex = 809
        Me.Label3.Text = "Modelo Auto"
        '
        'Tb_ModeloAuto
        '
        Me.Tb_ModeloAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_ModeloAuto.Location = New System.Drawing.Point(91, 181)
        Me.Tb_ModeloAuto.MaxLength = 200
        Me.Tb_ModeloAuto.Name = "Tb_ModeloAuto"
        Me.Tb_ModeloAuto.Size = New System.Drawing.Size(477, 20)
        Me.Tb_ModeloAuto.TabIndex = 180
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 811
        Me.Label4.Text = "Pasta Autos"
        '
        'Tb_Autos
        '
        Me.Tb_Autos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Autos.Location = New System.Drawing.Point(91, 214)
        Me.Tb_Autos.MaxLength = 200
        Me.Tb_Autos.Name = "Tb_Autos"
        Me.Tb_Autos.Size = New System.Drawing.Size(477, 20)
        Me.Tb_Autos.TabIndex = 190
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 247)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 20)
        Me.Label8.TabIndex = 812
        Me.Label8.Text = "Obra CI"
        '
        'Tb_ObraCI
        '
        Me.Tb_ObraCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_ObraCI.Location = New System.Drawing.Point(91, 247)
        Me.Tb_ObraCI.MaxLength = 15
        Me.Tb_ObraCI.Name = "Tb_ObraCI"
        Me.Tb_ObraCI.Size = New System.Drawing.Size(110, 20)
        Me.Tb_ObraCI.TabIndex = 200
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Tb_Desc_Ret)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Tb_SeRet_D)
        Me.GroupBox2.Controls.Add(Me.Tb_TpRet_D)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(372, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(196, 117)
        Me.GroupBox2.TabIndex = 813
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Retenção Débito"
        '
        'Tb_Desc_Ret
        '
        Me.Tb_Desc_Ret.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Desc_Ret.Location = New System.Drawing.Point(79, 83)
        Me.Tb_Desc_Ret.MaxLength = 15
        Me.Tb_Desc_Ret.Name = "Tb_Desc_Ret"
        Me.Tb_Desc_Ret.Size = New System.Drawing.Size(101, 20)
        Me.Tb_Desc_Ret.TabIndex = 175
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 20)
        Me.Label9.TabIndex = 812
        Me.Label9.Text = "Desc.Ret"
        '
        'Tb_SeRet_D
        '
        Me.Tb_SeRet_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_SeRet_D.Location = New System.Drawing.Point(79, 53)
        Me.Tb_SeRet_D.MaxLength = 10
        Me.Tb_SeRet_D.Name = "Tb_SeRet_D"
        Me.Tb_SeRet_D.Size = New System.Drawing.Size(80, 20)
        Me.Tb_SeRet_D.TabIndex = 170
        '
        'Tb_TpRet_D
        '
        Me.Tb_TpRet_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TpRet_D.Location = New System.Drawing.Point(79, 23)
        Me.Tb_TpRet_D.MaxLength = 3
        Me.Tb_TpRet_D.Name = "Tb_TpRet_D"
        Me.Tb_TpRet_D.Size = New System.Drawing.Size(46, 20)
        Me.Tb_TpRet_D.TabIndex = 160
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 20)
        Me.Label10.TabIndex = 811
        Me.Label10.Text = "Série"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 20)
        Me.Label11.TabIndex = 810
        Me.Label11.Text = "Tipo Doc."
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Tb_SeRet_C)
        Me.GroupBox4.Controls.Add(Me.Tb_TpRet_C)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Location = New System.Drawing.Point(574, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(196, 117)
        Me.GroupBox4.TabIndex = 814
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Retenção Crédito"
        '
        'Tb_SeRet_C
        '
        Me.Tb_SeRet_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_SeRet_C.Location = New System.Drawing.Point(79, 53)
        Me.Tb_SeRet_C.MaxLength = 10
        Me.Tb_SeRet_C.Name = "Tb_SeRet_C"
        Me.Tb_SeRet_C.Size = New System.Drawing.Size(80, 20)
        Me.Tb_SeRet_C.TabIndex = 170
        '
        'Tb_TpRet_C
        '
        Me.Tb_TpRet_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TpRet_C.Location = New System.Drawing.Point(79, 23)
        Me.Tb_TpRet_C.MaxLength = 3
        Me.Tb_TpRet_C.Name = "Tb_TpRet_C"
        Me.Tb_TpRet_C.Size = New System.Drawing.Size(46, 20)
        Me.Tb_TpRet_C.TabIndex = 160
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(69, 20)
        Me.Label13.TabIndex = 811
        Me.Label13.Text = "Série"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 20)
        Me.Label14.TabIndex = 810
        Me.Label14.Text = "Tipo Doc."
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Tb_SeCI)
        Me.GroupBox5.Controls.Add(Me.Tb_TpCI)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Location = New System.Drawing.Point(593, 147)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(172, 90)
        Me.GroupBox5.TabIndex = 815
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Consumo Interno"
        '
        'Tb_SeCI
        '
        Me.Tb_SeCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_SeCI.Location = New System.Drawing.Point(79, 53)
        Me.Tb_SeCI.MaxLength = 10
        Me.Tb_SeCI.Name = "Tb_SeCI"
        Me.Tb_SeCI.Size = New System.Drawing.Size(80, 20)
        Me.Tb_SeCI.TabIndex = 170
        '
        'Tb_TpCI
        '
        Me.Tb_TpCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TpCI.Location = New System.Drawing.Point(79, 23)
        Me.Tb_TpCI.MaxLength = 3
        Me.Tb_TpCI.Name = "Tb_TpCI"
        Me.Tb_TpCI.Size = New System.Drawing.Size(46, 20)
        Me.Tb_TpCI.TabIndex = 160
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 20)
        Me.Label15.TabIndex = 811
        Me.Label15.Text = "Série"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 20)
        Me.Label16.TabIndex = 810
        Me.Label16.Text = "Tipo Doc."
        '
        'FrmParametros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 322)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Tb_ObraCI)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Tb_Autos)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Tb_ModeloAuto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.bt_cancelar)
        Me.Controls.Add(Me.bt_Anular)
        Me.Controls.Add(Me.bt_sair)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmParametros"
        Me.Text = "Parâmetros"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_Setor As System.Windows.Forms.TextBox
    Friend WithEvents Tb_ArmMP As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_cancelar As System.Windows.Forms.Button
    Friend WithEvents bt_Anular As System.Windows.Forms.Button
    Friend WithEvents bt_sair As System.Windows.Forms.Button
    Friend WithEvents Bt_Conf As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Tb_TpFt As System.Windows.Forms.TextBox
    Friend WithEvents Tb_SeFt As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Tb_ModeloAuto As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Tb_Autos As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Desc As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Tb_ObraCI As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_Desc_Ret As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Tb_SeRet_D As System.Windows.Forms.TextBox
    Friend WithEvents Tb_TpRet_D As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_SeRet_C As System.Windows.Forms.TextBox
    Friend WithEvents Tb_TpRet_C As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Tb_Classe As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Tb_SeCI As System.Windows.Forms.TextBox
    Friend WithEvents Tb_TpCI As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Tb_SubEmp As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
End Class
