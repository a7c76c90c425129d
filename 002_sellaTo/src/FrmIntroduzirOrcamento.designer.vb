Partial Class FrmIntroduzirOrcamento
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento que se segue é necessário para o Windows Form Designer
    'Pode ser modificado com o Windows Form Designer.  
    'Não o modifique com o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridExcel = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Tb_Obra = New System.Windows.Forms.TextBox()
        Me.Lb_Copia = New System.Windows.Forms.Label()
        Me.Bt_Marcar = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Tb_Local = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_Projeto = New System.Windows.Forms.TextBox()
        Me.Tb_Cliente = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtp_Data = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tb_Versao = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Tb_Ref = New System.Windows.Forms.TextBox()
        Me.lb_Codigo = New System.Windows.Forms.Label()
        Me.Bt_Prop = New System.Windows.Forms.Button()
        Me.Tb_Proposta = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Tb_MrgP = New System.Windows.Forms.TextBox()
        Me.Tb_MrgV = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cb_Total = New System.Windows.Forms.CheckBox()
        Me.Tb_Artigo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tb_Cap = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Tb_TotalCusto = New System.Windows.Forms.TextBox()
        Me.Tb_Total = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.bt_Canc_Item = New System.Windows.Forms.Button()
        Me.bt_Validar = New System.Windows.Forms.Button()
        Me.bt_Unidade = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tb_Un = New System.Windows.Forms.TextBox()
        Me.lb_Custo = New System.Windows.Forms.Label()
        Me.lb_Venda = New System.Windows.Forms.Label()
        Me.Tb_Custo = New System.Windows.Forms.TextBox()
        Me.Tb_Venda = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_Quant = New System.Windows.Forms.TextBox()
        Me.Tb_Descr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.bt_Art = New System.Windows.Forms.Button()
        Me.Tb_Art = New System.Windows.Forms.TextBox()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_Cancelar = New System.Windows.Forms.Button()
        Me.Bt_Anular = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Bt_Aplicar = New System.Windows.Forms.Button()
        Me.Tb_Per = New System.Windows.Forms.TextBox()
        Me.Tb_Valor = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Cb_IVA = New System.Windows.Forms.ComboBox()
        Me.tb_TotalVA = New System.Windows.Forms.TextBox()
        Me.Tb_TotalLiq = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.bt_CopVersao = New System.Windows.Forms.Button()
        Me.Bt_Excel = New System.Windows.Forms.Button()
        Me.Bt_Orc = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.GridExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridExcel
        '
        Me.GridExcel.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.GridExcel.BackColor = System.Drawing.SystemColors.Control
        Me.GridExcel.Location = New System.Drawing.Point(5, 152)
        Me.GridExcel.Name = "GridExcel"
        Me.GridExcel.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.GridExcel.Size = New System.Drawing.Size(1083, 540)
        Me.GridExcel.TabIndex = 787
        Me.GridExcel.TableDescriptor.Appearance.AnyCell.AutoSize = False
        Me.GridExcel.Text = "GridGroupingControl1"
        Me.GridExcel.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
        Me.GridExcel.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.GridExcel.UseRightToLeftCompatibleTextBox = True
        Me.GridExcel.VersionInfo = "16.4460.0.42"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Tb_Obra)
        Me.GroupBox1.Controls.Add(Me.Lb_Copia)
        Me.GroupBox1.Controls.Add(Me.Bt_Marcar)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Tb_Local)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Tb_Projeto)
        Me.GroupBox1.Controls.Add(Me.Tb_Cliente)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.dtp_Data)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Tb_Versao)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Tb_Ref)
        Me.GroupBox1.Controls.Add(Me.lb_Codigo)
        Me.GroupBox1.Controls.Add(Me.Bt_Prop)
        Me.GroupBox1.Controls.Add(Me.Tb_Proposta)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1083, 135)
        Me.GroupBox1.TabIndex = 788
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Informação Projeto"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(448, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 20)
        Me.Label22.TabIndex = 798
        Me.Label22.Text = "Obra"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Obra
        '
        Me.Tb_Obra.Enabled = False
        Me.Tb_Obra.Location = New System.Drawing.Point(515, 100)
        Me.Tb_Obra.MaxLength = 30
        Me.Tb_Obra.Name = "Tb_Obra"
        Me.Tb_Obra.Size = New System.Drawing.Size(107, 20)
        Me.Tb_Obra.TabIndex = 797
        '
        'Lb_Copia
        '
        Me.Lb_Copia.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_Copia.Location = New System.Drawing.Point(240, 93)
        Me.Lb_Copia.Name = "Lb_Copia"
        Me.Lb_Copia.Size = New System.Drawing.Size(202, 25)
        Me.Lb_Copia.TabIndex = 796
        Me.Lb_Copia.Text = "Modo Cópia"
        Me.Lb_Copia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Marcar
        '
        Me.Bt_Marcar.Location = New System.Drawing.Point(1002, 95)
        Me.Bt_Marcar.Name = "Bt_Marcar"
        Me.Bt_Marcar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Marcar.TabIndex = 795
        Me.Bt_Marcar.Text = "&Marcar"
        Me.Bt_Marcar.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(448, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 20)
        Me.Label13.TabIndex = 794
        Me.Label13.Text = "Localidade"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Local
        '
        Me.Tb_Local.Location = New System.Drawing.Point(515, 40)
        Me.Tb_Local.MaxLength = 50
        Me.Tb_Local.Name = "Tb_Local"
        Me.Tb_Local.Size = New System.Drawing.Size(430, 20)
        Me.Tb_Local.TabIndex = 30
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(448, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 20)
        Me.Label3.TabIndex = 792
        Me.Label3.Text = "Projeto"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Projeto
        '
        Me.Tb_Projeto.Location = New System.Drawing.Point(515, 70)
        Me.Tb_Projeto.MaxLength = 30
        Me.Tb_Projeto.Name = "Tb_Projeto"
        Me.Tb_Projeto.Size = New System.Drawing.Size(295, 20)
        Me.Tb_Projeto.TabIndex = 35
        '
        'Tb_Cliente
        '
        Me.Tb_Cliente.Location = New System.Drawing.Point(515, 10)
        Me.Tb_Cliente.MaxLength = 50
        Me.Tb_Cliente.Name = "Tb_Cliente"
        Me.Tb_Cliente.Size = New System.Drawing.Size(430, 20)
        Me.Tb_Cliente.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 789
        Me.Label5.Text = "Data"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtp_Data
        '
        Me.dtp_Data.Checked = False
        Me.dtp_Data.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Data.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Data.Location = New System.Drawing.Point(94, 80)
        Me.dtp_Data.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Data.Name = "dtp_Data"
        Me.dtp_Data.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Data.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.TabIndex = 787
        Me.Label2.Text = "Referência"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(251, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 20)
        Me.Label1.TabIndex = 786
        Me.Label1.Text = "Versão"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Versao
        '
        Me.Tb_Versao.Location = New System.Drawing.Point(300, 19)
        Me.Tb_Versao.MaxLength = 10
        Me.Tb_Versao.Name = "Tb_Versao"
        Me.Tb_Versao.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Versao.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(448, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 20)
        Me.Label8.TabIndex = 756
        Me.Label8.Text = "Cliente"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Ref
        '
        Me.Tb_Ref.Location = New System.Drawing.Point(94, 50)
        Me.Tb_Ref.MaxLength = 30
        Me.Tb_Ref.Name = "Tb_Ref"
        Me.Tb_Ref.Size = New System.Drawing.Size(175, 20)
        Me.Tb_Ref.TabIndex = 15
        '
        'lb_Codigo
        '
        Me.lb_Codigo.Location = New System.Drawing.Point(16, 19)
        Me.lb_Codigo.Name = "lb_Codigo"
        Me.lb_Codigo.Size = New System.Drawing.Size(77, 20)
        Me.lb_Codigo.TabIndex = 213
        Me.lb_Codigo.Text = "No Proposta"
        Me.lb_Codigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Prop
        '
        Me.Bt_Prop.CausesValidation = False
        Me.Bt_Prop.Location = New System.Drawing.Point(195, 18)
        Me.Bt_Prop.Name = "Bt_Prop"
        Me.Bt_Prop.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Prop.TabIndex = 214
        Me.Bt_Prop.TabStop = False
        Me.Bt_Prop.Text = "..."
        Me.Bt_Prop.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Prop.UseVisualStyleBackColor = True
        '
        'Tb_Proposta
        '
        Me.Tb_Proposta.Location = New System.Drawing.Point(94, 19)
        Me.Tb_Proposta.MaxLength = 10
        Me.Tb_Proposta.Name = "Tb_Proposta"
        Me.Tb_Proposta.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Proposta.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Tb_MrgP)
        Me.GroupBox2.Controls.Add(Me.Tb_MrgV)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.cb_Total)
        Me.GroupBox2.Controls.Add(Me.Tb_Artigo)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Tb_Cap)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Tb_TotalCusto)
        Me.GroupBox2.Controls.Add(Me.Tb_Total)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.bt_Canc_Item)
        Me.GroupBox2.Controls.Add(Me.bt_Validar)
        Me.GroupBox2.Controls.Add(Me.bt_Unidade)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Tb_Un)
        Me.GroupBox2.Controls.Add(Me.lb_Custo)
        Me.GroupBox2.Controls.Add(Me.lb_Venda)
        Me.GroupBox2.Controls.Add(Me.Tb_Custo)
        Me.GroupBox2.Controls.Add(Me.Tb_Venda)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Tb_Quant)
        Me.GroupBox2.Controls.Add(Me.Tb_Descr)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.bt_Art)
        Me.GroupBox2.Controls.Add(Me.Tb_Art)
        Me.GroupBox2.Location = New System.Drawing.Point(1094, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(510, 540)
        Me.GroupBox2.TabIndex = 789
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Item"
        '
        'Tb_MrgP
        '
        Me.Tb_MrgP.Enabled = False
        Me.Tb_MrgP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_MrgP.Location = New System.Drawing.Point(406, 483)
        Me.Tb_MrgP.MaxLength = 15
        Me.Tb_MrgP.Name = "Tb_MrgP"
        Me.Tb_MrgP.Size = New System.Drawing.Size(80, 20)
        Me.Tb_MrgP.TabIndex = 798
        Me.Tb_MrgP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_MrgV
        '
        Me.Tb_MrgV.Enabled = False
        Me.Tb_MrgV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_MrgV.Location = New System.Drawing.Point(218, 483)
        Me.Tb_MrgV.MaxLength = 15
        Me.Tb_MrgV.Name = "Tb_MrgV"
        Me.Tb_MrgV.Size = New System.Drawing.Size(80, 20)
        Me.Tb_MrgV.TabIndex = 797
        Me.Tb_MrgV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(348, 483)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 20)
        Me.Label15.TabIndex = 796
        Me.Label15.Text = "Margem(%)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(154, 483)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 20)
        Me.Label14.TabIndex = 795
        Me.Label14.Text = "Margem(€)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Total
        '
        Me.cb_Total.AutoSize = True
        Me.cb_Total.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Total.Location = New System.Drawing.Point(408, 15)
        Me.cb_Total.Name = "cb_Total"
        Me.cb_Total.Size = New System.Drawing.Size(93, 17)
        Me.cb_Total.TabIndex = 60
        Me.cb_Total.Text = "Totaliza          "
        Me.cb_Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Total.UseVisualStyleBackColor = True
        '
        'Tb_Artigo
        '
        Me.Tb_Artigo.Location = New System.Drawing.Point(90, 70)
        Me.Tb_Artigo.MaxLength = 30
        Me.Tb_Artigo.Name = "Tb_Artigo"
        Me.Tb_Artigo.Size = New System.Drawing.Size(247, 20)
        Me.Tb_Artigo.TabIndex = 80
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 20)
        Me.Label12.TabIndex = 794
        Me.Label12.Text = "Nome Artigo"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Cap
        '
        Me.Tb_Cap.Location = New System.Drawing.Point(90, 15)
        Me.Tb_Cap.MaxLength = 15
        Me.Tb_Cap.Name = "Tb_Cap"
        Me.Tb_Cap.Size = New System.Drawing.Size(122, 20)
        Me.Tb_Cap.TabIndex = 50
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 20)
        Me.Label11.TabIndex = 792
        Me.Label11.Text = "Capítulo"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_TotalCusto
        '
        Me.Tb_TotalCusto.Enabled = False
        Me.Tb_TotalCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TotalCusto.Location = New System.Drawing.Point(406, 455)
        Me.Tb_TotalCusto.MaxLength = 15
        Me.Tb_TotalCusto.Name = "Tb_TotalCusto"
        Me.Tb_TotalCusto.Size = New System.Drawing.Size(80, 20)
        Me.Tb_TotalCusto.TabIndex = 791
        Me.Tb_TotalCusto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_Total
        '
        Me.Tb_Total.Enabled = False
        Me.Tb_Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Total.Location = New System.Drawing.Point(218, 455)
        Me.Tb_Total.MaxLength = 15
        Me.Tb_Total.Name = "Tb_Total"
        Me.Tb_Total.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Total.TabIndex = 790
        Me.Tb_Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(348, 455)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 20)
        Me.Label10.TabIndex = 789
        Me.Label10.Text = "Total "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(154, 455)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 20)
        Me.Label9.TabIndex = 788
        Me.Label9.Text = "Total "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Canc_Item
        '
        Me.bt_Canc_Item.Location = New System.Drawing.Point(95, 509)
        Me.bt_Canc_Item.Name = "bt_Canc_Item"
        Me.bt_Canc_Item.Size = New System.Drawing.Size(75, 23)
        Me.bt_Canc_Item.TabIndex = 105
        Me.bt_Canc_Item.Text = "&Cancelar"
        Me.bt_Canc_Item.UseVisualStyleBackColor = True
        '
        'bt_Validar
        '
        Me.bt_Validar.Location = New System.Drawing.Point(14, 509)
        Me.bt_Validar.Name = "bt_Validar"
        Me.bt_Validar.Size = New System.Drawing.Size(75, 23)
        Me.bt_Validar.TabIndex = 100
        Me.bt_Validar.Text = "&Validar"
        Me.bt_Validar.UseVisualStyleBackColor = True
        '
        'bt_Unidade
        '
        Me.bt_Unidade.CausesValidation = False
        Me.bt_Unidade.Location = New System.Drawing.Point(483, 41)
        Me.bt_Unidade.Name = "bt_Unidade"
        Me.bt_Unidade.Size = New System.Drawing.Size(21, 22)
        Me.bt_Unidade.TabIndex = 227
        Me.bt_Unidade.TabStop = False
        Me.bt_Unidade.Text = "..."
        Me.bt_Unidade.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_Unidade.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(373, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 20)
        Me.Label7.TabIndex = 226
        Me.Label7.Text = "Unidade"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Un
        '
        Me.Tb_Un.Location = New System.Drawing.Point(431, 41)
        Me.Tb_Un.MaxLength = 3
        Me.Tb_Un.Name = "Tb_Un"
        Me.Tb_Un.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Un.TabIndex = 75
        '
        'lb_Custo
        '
        Me.lb_Custo.Location = New System.Drawing.Point(348, 427)
        Me.lb_Custo.Name = "lb_Custo"
        Me.lb_Custo.Size = New System.Drawing.Size(52, 20)
        Me.lb_Custo.TabIndex = 224
        Me.lb_Custo.Text = "Pr.Custo"
        Me.lb_Custo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_Venda
        '
        Me.lb_Venda.Location = New System.Drawing.Point(154, 427)
        Me.lb_Venda.Name = "lb_Venda"
        Me.lb_Venda.Size = New System.Drawing.Size(58, 20)
        Me.lb_Venda.TabIndex = 223
        Me.lb_Venda.Text = "Pr. Venda"
        Me.lb_Venda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Custo
        '
        Me.Tb_Custo.Location = New System.Drawing.Point(406, 427)
        Me.Tb_Custo.MaxLength = 10
        Me.Tb_Custo.Name = "Tb_Custo"
        Me.Tb_Custo.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Custo.TabIndex = 95
        Me.Tb_Custo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_Venda
        '
        Me.Tb_Venda.Location = New System.Drawing.Point(218, 426)
        Me.Tb_Venda.MaxLength = 10
        Me.Tb_Venda.Name = "Tb_Venda"
        Me.Tb_Venda.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Venda.TabIndex = 90
        Me.Tb_Venda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 426)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 20)
        Me.Label6.TabIndex = 220
        Me.Label6.Text = "Quant."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Quant
        '
        Me.Tb_Quant.Location = New System.Drawing.Point(56, 426)
        Me.Tb_Quant.MaxLength = 10
        Me.Tb_Quant.Name = "Tb_Quant"
        Me.Tb_Quant.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Quant.TabIndex = 88
        Me.Tb_Quant.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_Descr
        '
        Me.Tb_Descr.Location = New System.Drawing.Point(13, 108)
        Me.Tb_Descr.MaxLength = 0
        Me.Tb_Descr.Multiline = True
        Me.Tb_Descr.Name = "Tb_Descr"
        Me.Tb_Descr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tb_Descr.Size = New System.Drawing.Size(488, 304)
        Me.Tb_Descr.TabIndex = 85
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.TabIndex = 216
        Me.Label4.Text = "Art/Descritor"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Art
        '
        Me.bt_Art.CausesValidation = False
        Me.bt_Art.Location = New System.Drawing.Point(213, 40)
        Me.bt_Art.Name = "bt_Art"
        Me.bt_Art.Size = New System.Drawing.Size(21, 22)
        Me.bt_Art.TabIndex = 217
        Me.bt_Art.TabStop = False
        Me.bt_Art.Text = "..."
        Me.bt_Art.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_Art.UseVisualStyleBackColor = True
        '
        'Tb_Art
        '
        Me.Tb_Art.Location = New System.Drawing.Point(90, 41)
        Me.Tb_Art.MaxLength = 15
        Me.Tb_Art.Name = "Tb_Art"
        Me.Tb_Art.Size = New System.Drawing.Size(122, 20)
        Me.Tb_Art.TabIndex = 70
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(7, 708)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 790
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.Location = New System.Drawing.Point(88, 708)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 791
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'Bt_Anular
        '
        Me.Bt_Anular.Location = New System.Drawing.Point(169, 708)
        Me.Bt_Anular.Name = "Bt_Anular"
        Me.Bt_Anular.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Anular.TabIndex = 792
        Me.Bt_Anular.Text = "&Anular"
        Me.Bt_Anular.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(1529, 708)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 793
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Bt_Aplicar)
        Me.GroupBox3.Controls.Add(Me.Tb_Per)
        Me.GroupBox3.Controls.Add(Me.Tb_Valor)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Cb_IVA)
        Me.GroupBox3.Controls.Add(Me.tb_TotalVA)
        Me.GroupBox3.Controls.Add(Me.Tb_TotalLiq)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(1099, 555)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(505, 137)
        Me.GroupBox3.TabIndex = 794
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Resumo Orçamento"
        '
        'Bt_Aplicar
        '
        Me.Bt_Aplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Aplicar.Location = New System.Drawing.Point(416, 105)
        Me.Bt_Aplicar.Name = "Bt_Aplicar"
        Me.Bt_Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Aplicar.TabIndex = 897
        Me.Bt_Aplicar.Text = "&Aplicar"
        Me.Bt_Aplicar.UseVisualStyleBackColor = True
        '
        'Tb_Per
        '
        Me.Tb_Per.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Per.Location = New System.Drawing.Point(403, 40)
        Me.Tb_Per.MaxLength = 15
        Me.Tb_Per.Name = "Tb_Per"
        Me.Tb_Per.Size = New System.Drawing.Size(41, 20)
        Me.Tb_Per.TabIndex = 896
        Me.Tb_Per.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_Valor
        '
        Me.Tb_Valor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Valor.Location = New System.Drawing.Point(403, 69)
        Me.Tb_Valor.MaxLength = 15
        Me.Tb_Valor.Name = "Tb_Valor"
        Me.Tb_Valor.Size = New System.Drawing.Size(80, 20)
        Me.Tb_Valor.TabIndex = 895
        Me.Tb_Valor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(361, 70)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 20)
        Me.Label21.TabIndex = 894
        Me.Label21.Text = "Valor"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(365, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 20)
        Me.Label20.TabIndex = 893
        Me.Label20.Text = "%"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(343, 11)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(58, 20)
        Me.Label19.TabIndex = 892
        Me.Label19.Text = "Ajuste"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cb_IVA
        '
        Me.Cb_IVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_IVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cb_IVA.FormattingEnabled = True
        Me.Cb_IVA.Location = New System.Drawing.Point(127, 26)
        Me.Cb_IVA.Name = "Cb_IVA"
        Me.Cb_IVA.Size = New System.Drawing.Size(65, 21)
        Me.Cb_IVA.TabIndex = 891
        '
        'tb_TotalVA
        '
        Me.tb_TotalVA.Enabled = False
        Me.tb_TotalVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_TotalVA.Location = New System.Drawing.Point(127, 92)
        Me.tb_TotalVA.MaxLength = 15
        Me.tb_TotalVA.Name = "tb_TotalVA"
        Me.tb_TotalVA.Size = New System.Drawing.Size(112, 20)
        Me.tb_TotalVA.TabIndex = 799
        Me.tb_TotalVA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_TotalLiq
        '
        Me.Tb_TotalLiq.Enabled = False
        Me.Tb_TotalLiq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_TotalLiq.Location = New System.Drawing.Point(127, 57)
        Me.Tb_TotalLiq.MaxLength = 15
        Me.Tb_TotalLiq.Name = "Tb_TotalLiq"
        Me.Tb_TotalLiq.Size = New System.Drawing.Size(112, 20)
        Me.Tb_TotalLiq.TabIndex = 798
        Me.Tb_TotalLiq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(5, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(123, 20)
        Me.Label18.TabIndex = 226
        Me.Label18.Text = "Iva Aplicado"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(5, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(135, 20)
        Me.Label17.TabIndex = 225
        Me.Label17.Text = "Total Proposta c/Iva"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(5, 57)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(123, 20)
        Me.Label16.TabIndex = 224
        Me.Label16.Text = "Total Proposta Liq."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_CopVersao
        '
        Me.bt_CopVersao.Location = New System.Drawing.Point(1003, 708)
        Me.bt_CopVersao.Name = "bt_CopVersao"
        Me.bt_CopVersao.Size = New System.Drawing.Size(85, 23)
        Me.bt_CopVersao.TabIndex = 795
        Me.bt_CopVersao.Text = "Copiar &Versão"
        Me.bt_CopVersao.UseVisualStyleBackColor = True
        '
        'Bt_Excel
        '
        Me.Bt_Excel.Location = New System.Drawing.Point(250, 708)
        Me.Bt_Excel.Name = "Bt_Excel"
        Me.Bt_Excel.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Excel.TabIndex = 796
        Me.Bt_Excel.Text = "&Excel"
        Me.Bt_Excel.UseVisualStyleBackColor = True
        '
        'Bt_Orc
        '
        Me.Bt_Orc.Location = New System.Drawing.Point(331, 708)
        Me.Bt_Orc.Name = "Bt_Orc"
        Me.Bt_Orc.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Orc.TabIndex = 797
        Me.Bt_Orc.Text = "&Orçamento"
        Me.Bt_Orc.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FrmIntroduzirOrcamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1616, 743)
        Me.Controls.Add(Me.Bt_Orc)
        Me.Controls.Add(Me.Bt_Excel)
        Me.Controls.Add(Me.bt_CopVersao)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.Controls.Add(Me.Bt_Anular)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GridExcel)
        Me.Name = "FrmIntroduzirOrcamento"
        Me.Text = "Propostas Orçamento"
        CType(Me.GridExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
