Partial Class FrmNewObras
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento que se segue é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Bt_NovoAuto_TM = New System.Windows.Forms.Button()
        Me.lb_NomeObra = New System.Windows.Forms.Label()
        Me.Bt_NovoAuto = New System.Windows.Forms.Button()
        Me.Bt_Movimentos = New System.Windows.Forms.Button()
        Me.Lb_Copia = New System.Windows.Forms.Label()
        Me.Desc_TpObra = New System.Windows.Forms.Label()
        Me.Bt_TpObra = New System.Windows.Forms.Button()
        Me.Tb_TpObra = New System.Windows.Forms.TextBox()
        Me.Bt_ObraRel = New System.Windows.Forms.Button()
        Me.bt_lista = New System.Windows.Forms.Button()
        Me.Lb_Arquivo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_DataCria = New System.Windows.Forms.TextBox()
        Me.dtp_DtCria = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tb_ObraRel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lb_Codigo = New System.Windows.Forms.Label()
        Me.tb_codigo = New System.Windows.Forms.TextBox()
        Me.Painel = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        Me.TabPageAdv1 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Tb_Reter = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_VObra = New System.Windows.Forms.TextBox()
        Me.Tb_Contrato = New System.Windows.Forms.TextBox()
        Me.Tb_NoOrc = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Tb_DataFec = New System.Windows.Forms.TextBox()
        Me.Dtp_Fec = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataFim = New System.Windows.Forms.TextBox()
        Me.Dtp_Fim = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataPrev = New System.Windows.Forms.TextBox()
        Me.Dtp_Prev = New System.Windows.Forms.DateTimePicker()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Tb_DataIn = New System.Windows.Forms.TextBox()
        Me.Dtp_In = New System.Windows.Forms.DateTimePicker()
        Me.Desc_Pais = New System.Windows.Forms.Label()
        Me.bt_Pais = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Tb_Pais = New System.Windows.Forms.TextBox()
        Me.Desc_Resp = New System.Windows.Forms.Label()
        Me.Desc_CPostal = New System.Windows.Forms.Label()
        Me.Bt_Resp = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Bt_CdPostal = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Tb_Resp = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Tb_ContObra = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Tb_GPS = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Tb_Obs = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Tb_CdPostal = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tb_Loc = New System.Windows.Forms.TextBox()
        Me.Tb_Mor = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_DescCom = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tb_Desc = New System.Windows.Forms.TextBox()
        Me.TabPageAdv2 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Gb_DatasEspeciais = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.dtp_Conc = New System.Windows.Forms.DateTimePicker()
        Me.dtp_Ins = New System.Windows.Forms.DateTimePicker()
        Me.dtp_Carga = New System.Windows.Forms.DateTimePicker()
        Me.dtp_Emb = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataConc = New System.Windows.Forms.TextBox()
        Me.Tb_DataIns = New System.Windows.Forms.TextBox()
        Me.Tb_DataCarga = New System.Windows.Forms.TextBox()
        Me.Tb_DataEmb = New System.Windows.Forms.TextBox()
        Me.dtp_ConcProd = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataConcProd = New System.Windows.Forms.TextBox()
        Me.dtp_Lac = New System.Windows.Forms.DateTimePicker()
        Me.dtp_Enc = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataLac = New System.Windows.Forms.TextBox()
        Me.Tb_DataEnc = New System.Windows.Forms.TextBox()
        Me.dtp_Plan = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataPlan = New System.Windows.Forms.TextBox()
        Me.dtp_Ret = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataRet = New System.Windows.Forms.TextBox()
        Me.Dtp_Adj = New System.Windows.Forms.DateTimePicker()
        Me.Tb_DataAdj = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Tb_Prop = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Desc_Vend = New System.Windows.Forms.Label()
        Me.Bt_Vend = New System.Windows.Forms.Button()
        Me.Bt_Cli = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Tb_Tel = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Tb_Mail = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Tb_Vnum = New System.Windows.Forms.TextBox()
        Me.Tb_Vend = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Tb_ContCli = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Tb_NomeCli = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Tb_Cli = New System.Windows.Forms.TextBox()
        Me.TabPageAdv21 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.TabPageAdv3 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Grid_Ad = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Tb_Fat_Trab = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Tb_Fat_Obra = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Tb_CustoTrab = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Tb_Custo = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Tb_Trabalhos = New System.Windows.Forms.TextBox()
        Me.Tb_Adj = New System.Windows.Forms.TextBox()
        Me.Tb_Orc = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TabPageAdv5 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Grid_AutosObra = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.TabPageAdv6 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Grid_AutosTM = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.TabPageAdv9 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Graf_Pie = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Bt_Copia = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Bt_Conf = New System.Windows.Forms.Button()
        Me.Bt_Cancelar = New System.Windows.Forms.Button()
        Me.Bt_Anular = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.Painel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Painel.SuspendLayout()
        Me.TabPageAdv1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPageAdv2.SuspendLayout()
        Me.Gb_DatasEspeciais.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPageAdv3.SuspendLayout()
        CType(Me.Grid_Ad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPageAdv5.SuspendLayout()
        CType(Me.Grid_AutosObra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAdv6.SuspendLayout()
        CType(Me.Grid_AutosTM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAdv9.SuspendLayout()
        CType(Me.Graf_Pie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Bt_NovoAuto_TM)
        Me.GroupBox1.Controls.Add(Me.lb_NomeObra)
        Me.GroupBox1.Controls.Add(Me.Bt_NovoAuto)
        Me.GroupBox1.Controls.Add(Me.Bt_Movimentos)
        Me.GroupBox1.Controls.Add(Me.Lb_Copia)
        Me.GroupBox1.Controls.Add(Me.Desc_TpObra)
        Me.GroupBox1.Controls.Add(Me.Bt_TpObra)
        Me.GroupBox1.Controls.Add(Me.Tb_TpObra)
        Me.GroupBox1.Controls.Add(Me.Bt_ObraRel)
        Me.GroupBox1.Controls.Add(Me.bt_lista)
        Me.GroupBox1.Controls.Add(Me.Lb_Arquivo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Tb_DataCria)
        Me.GroupBox1.Controls.Add(Me.dtp_DtCria)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Tb_ObraRel)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lb_Codigo)
        Me.GroupBox1.Controls.Add(Me.tb_codigo)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(986, 122)
        Me.GroupBox1.TabIndex = 221
        Me.GroupBox1.TabStop = False
        '
        'Bt_NovoAuto_TM
        '
        Me.Bt_NovoAuto_TM.Location = New System.Drawing.Point(899, 83)
        Me.Bt_NovoAuto_TM.Name = "Bt_NovoAuto_TM"
        Me.Bt_NovoAuto_TM.Size = New System.Drawing.Size(75, 23)
        Me.Bt_NovoAuto_TM.TabIndex = 233
        Me.Bt_NovoAuto_TM.Text = "&Auto TM"
        Me.ToolTip1.SetToolTip(Me.Bt_NovoAuto_TM, "Quando posicionado na grelha, possibilidade de introduzir um no Auto referente a " &
        "TM.")
        Me.Bt_NovoAuto_TM.UseVisualStyleBackColor = True
        '
        'lb_NomeObra
        '
        Me.lb_NomeObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_NomeObra.Location = New System.Drawing.Point(11, 84)
        Me.lb_NomeObra.Name = "lb_NomeObra"
        Me.lb_NomeObra.Size = New System.Drawing.Size(422, 20)
        Me.lb_NomeObra.TabIndex = 232
        Me.lb_NomeObra.Text = "No Obra"
        Me.lb_NomeObra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_NovoAuto
        '
        Me.Bt_NovoAuto.Location = New System.Drawing.Point(813, 84)
        Me.Bt_NovoAuto.Name = "Bt_NovoAuto"
        Me.Bt_NovoAuto.Size = New System.Drawing.Size(75, 23)
        Me.Bt_NovoAuto.TabIndex = 231
        Me.Bt_NovoAuto.Text = "&Auto"
        Me.ToolTip1.SetToolTip(Me.Bt_NovoAuto, "Possibilidade de introduzir um novo Auto referente à Obra.")
        Me.Bt_NovoAuto.UseVisualStyleBackColor = True
        '
        'Bt_Movimentos
        '
        Me.Bt_Movimentos.Location = New System.Drawing.Point(732, 84)
        Me.Bt_Movimentos.Name = "Bt_Movimentos"
        Me.Bt_Movimentos.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Movimentos.TabIndex = 228
        Me.Bt_Movimentos.Text = "&Resumo"
        Me.ToolTip1.SetToolTip(Me.Bt_Movimentos, "Acesso ao Resumo da Obra.")
        Me.Bt_Movimentos.UseVisualStyleBackColor = True
        '
        'Lb_Copia
        '
        Me.Lb_Copia.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_Copia.Location = New System.Drawing.Point(257, 19)
        Me.Lb_Copia.Name = "Lb_Copia"
        Me.Lb_Copia.Size = New System.Drawing.Size(141, 21)
        Me.Lb_Copia.TabIndex = 216
        Me.Lb_Copia.Text = "Modo Cópia"
        Me.Lb_Copia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Desc_TpObra
        '
        Me.Desc_TpObra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Desc_TpObra.Location = New System.Drawing.Point(623, 49)
        Me.Desc_TpObra.Name = "Desc_TpObra"
        Me.Desc_TpObra.Size = New System.Drawing.Size(256, 20)
        Me.Desc_TpObra.TabIndex = 215
        Me.Desc_TpObra.Text = "Desc_TpObra"
        Me.Desc_TpObra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_TpObra
        '
        Me.Bt_TpObra.CausesValidation = False
        Me.Bt_TpObra.Location = New System.Drawing.Point(596, 48)
        Me.Bt_TpObra.Name = "Bt_TpObra"
        Me.Bt_TpObra.Size = New System.Drawing.Size(21, 22)
        Me.Bt_TpObra.TabIndex = 214
        Me.Bt_TpObra.TabStop = False
        Me.Bt_TpObra.Text = "..."
        Me.Bt_TpObra.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_TpObra.UseVisualStyleBackColor = True
        '
        'Tb_TpObra
        '
        Me.Tb_TpObra.Location = New System.Drawing.Point(526, 49)
        Me.Tb_TpObra.MaxLength = 10
        Me.Tb_TpObra.Name = "Tb_TpObra"
        Me.Tb_TpObra.Size = New System.Drawing.Size(67, 20)
        Me.Tb_TpObra.TabIndex = 144
        '
        'Bt_ObraRel
        '
        Me.Bt_ObraRel.CausesValidation = False
        Me.Bt_ObraRel.Location = New System.Drawing.Point(566, 19)
        Me.Bt_ObraRel.Name = "Bt_ObraRel"
        Me.Bt_ObraRel.Size = New System.Drawing.Size(21, 22)
        Me.Bt_ObraRel.TabIndex = 212
        Me.Bt_ObraRel.TabStop = False
        Me.Bt_ObraRel.Text = "..."
        Me.Bt_ObraRel.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_ObraRel.UseVisualStyleBackColor = True
        Me.Bt_ObraRel.Visible = False
        '
        'bt_lista
        '
        Me.bt_lista.CausesValidation = False
        Me.bt_lista.Location = New System.Drawing.Point(176, 18)
        Me.bt_lista.Name = "bt_lista"
        Me.bt_lista.Size = New System.Drawing.Size(21, 22)
        Me.bt_lista.TabIndex = 211
        Me.bt_lista.TabStop = False
        Me.bt_lista.Text = "..."
        Me.bt_lista.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_lista.UseVisualStyleBackColor = True
        '
        'Lb_Arquivo
        '
        Me.Lb_Arquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_Arquivo.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Lb_Arquivo.Location = New System.Drawing.Point(896, 18)
        Me.Lb_Arquivo.Name = "Lb_Arquivo"
        Me.Lb_Arquivo.Size = New System.Drawing.Size(88, 20)
        Me.Lb_Arquivo.TabIndex = 183
        Me.Lb_Arquivo.Text = "Arquivo Digital"
        Me.Lb_Arquivo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(620, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 20)
        Me.Label3.TabIndex = 182
        Me.Label3.Text = "Data Criação"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_DataCria
        '
        Me.Tb_DataCria.Enabled = False
        Me.Tb_DataCria.Location = New System.Drawing.Point(707, 16)
        Me.Tb_DataCria.MaxLength = 10
        Me.Tb_DataCria.Name = "Tb_DataCria"
        Me.Tb_DataCria.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataCria.TabIndex = 181
        '
        'dtp_DtCria
        '
        Me.dtp_DtCria.Checked = False
        Me.dtp_DtCria.CustomFormat = "dd-MM-yyyy"
        Me.dtp_DtCria.Enabled = False
        Me.dtp_DtCria.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_DtCria.Location = New System.Drawing.Point(707, 16)
        Me.dtp_DtCria.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_DtCria.Name = "dtp_DtCria"
        Me.dtp_DtCria.ShowCheckBox = True
        Me.dtp_DtCria.Size = New System.Drawing.Size(100, 20)
        Me.dtp_DtCria.TabIndex = 180
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(449, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.TabIndex = 154
        Me.Label2.Text = "No Obra Rel."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'Tb_ObraRel
        '
        Me.Tb_ObraRel.Location = New System.Drawing.Point(526, 19)
        Me.Tb_ObraRel.MaxLength = 15
        Me.Tb_ObraRel.Name = "Tb_ObraRel"
        Me.Tb_ObraRel.Size = New System.Drawing.Size(34, 20)
        Me.Tb_ObraRel.TabIndex = 142
        Me.Tb_ObraRel.Visible = False
        Me.Tb_ObraRel.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(449, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 20)
        Me.Label1.TabIndex = 152
        Me.Label1.Text = "Tipo Obra"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_Codigo
        '
        Me.lb_Codigo.Location = New System.Drawing.Point(6, 16)
        Me.lb_Codigo.Name = "lb_Codigo"
        Me.lb_Codigo.Size = New System.Drawing.Size(61, 20)
        Me.lb_Codigo.TabIndex = 151
        Me.lb_Codigo.Text = "No Obra"
        Me.lb_Codigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tb_codigo
        '
        Me.tb_codigo.Location = New System.Drawing.Point(73, 19)
        Me.tb_codigo.MaxLength = 15
        Me.tb_codigo.Name = "tb_codigo"
        Me.tb_codigo.Size = New System.Drawing.Size(100, 20)
        Me.tb_codigo.TabIndex = 140
        '
        'Painel
        '
        Me.Painel.ActiveTabColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.Painel.BeforeTouchSize = New System.Drawing.Size(986, 451)
        Me.Painel.Controls.Add(Me.TabPageAdv1)
        Me.Painel.Controls.Add(Me.TabPageAdv2)
        Me.Painel.Controls.Add(Me.TabPageAdv21)
        Me.Painel.Controls.Add(Me.TabPageAdv3)
        Me.Painel.Controls.Add(Me.TabPageAdv5)
        Me.Painel.Controls.Add(Me.TabPageAdv6)
        Me.Painel.Controls.Add(Me.TabPageAdv9)
        Me.Painel.InactiveTabColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Painel.ItemSize = New System.Drawing.Size(90, 22)
        Me.Painel.Location = New System.Drawing.Point(10, 149)
        Me.Painel.Multiline = True
        Me.Painel.Name = "Painel"
        Me.Painel.PersistTabState = True
        Me.Painel.Size = New System.Drawing.Size(986, 451)
        Me.Painel.SizeMode = Syncfusion.Windows.Forms.Tools.TabSizeMode.ShrinkToFit
        Me.Painel.TabIndex = 222
        '
        'TabPageAdv1
        '
        Me.TabPageAdv1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPageAdv1.Controls.Add(Me.GroupBox3)
        Me.TabPageAdv1.Image = Nothing
        Me.TabPageAdv1.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv1.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv1.Name = "TabPageAdv1"
        Me.TabPageAdv1.ShowCloseButton = True
        Me.TabPageAdv1.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv1.TabIndex = 1
        Me.TabPageAdv1.Text = "Obra"
        Me.TabPageAdv1.ThemesEnabled = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Tb_Reter)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Tb_VObra)
        Me.GroupBox3.Controls.Add(Me.Tb_Contrato)
        Me.GroupBox3.Controls.Add(Me.Tb_NoOrc)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.Desc_Pais)
        Me.GroupBox3.Controls.Add(Me.bt_Pais)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Tb_Pais)
        Me.GroupBox3.Controls.Add(Me.Desc_Resp)
        Me.GroupBox3.Controls.Add(Me.Desc_CPostal)
        Me.GroupBox3.Controls.Add(Me.Bt_Resp)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.Bt_CdPostal)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Tb_Resp)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Tb_ContObra)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Tb_GPS)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Tb_Obs)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Tb_CdPostal)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Tb_Loc)
        Me.GroupBox3.Controls.Add(Me.Tb_Mor)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Tb_DescCom)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Tb_Desc)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(983, 424)
        Me.GroupBox3.TabIndex = 226
        Me.GroupBox3.TabStop = False
        '
        'Tb_Reter
        '
        Me.Tb_Reter.Location = New System.Drawing.Point(673, 251)
        Me.Tb_Reter.MaxLength = 20
        Me.Tb_Reter.Name = "Tb_Reter"
        Me.Tb_Reter.Size = New System.Drawing.Size(114, 20)
        Me.Tb_Reter.TabIndex = 261
        Me.Tb_Reter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(591, 251)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 20)
        Me.Label4.TabIndex = 260
        Me.Label4.Text = "Retenção (%)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_VObra
        '
        Me.Tb_VObra.Location = New System.Drawing.Point(673, 227)
        Me.Tb_VObra.MaxLength = 20
        Me.Tb_VObra.Name = "Tb_VObra"
        Me.Tb_VObra.Size = New System.Drawing.Size(114, 20)
        Me.Tb_VObra.TabIndex = 259
        '
        'Tb_Contrato
        '
        Me.Tb_Contrato.Location = New System.Drawing.Point(673, 202)
        Me.Tb_Contrato.MaxLength = 20
        Me.Tb_Contrato.Name = "Tb_Contrato"
        Me.Tb_Contrato.Size = New System.Drawing.Size(114, 20)
        Me.Tb_Contrato.TabIndex = 258
        '
        'Tb_NoOrc
        '
        Me.Tb_NoOrc.Location = New System.Drawing.Point(673, 178)
        Me.Tb_NoOrc.MaxLength = 20
        Me.Tb_NoOrc.Name = "Tb_NoOrc"
        Me.Tb_NoOrc.Size = New System.Drawing.Size(114, 20)
        Me.Tb_NoOrc.TabIndex = 255
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(591, 227)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(75, 20)
        Me.Label30.TabIndex = 257
        Me.Label30.Text = "V/Obra"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(591, 202)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(75, 20)
        Me.Label29.TabIndex = 256
        Me.Label29.Text = "Nº Contrato"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(591, 178)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(78, 20)
        Me.Label28.TabIndex = 254
        Me.Label28.Text = "Nº Orçamento"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Tb_DataFec)
        Me.GroupBox5.Controls.Add(Me.Dtp_Fec)
        Me.GroupBox5.Controls.Add(Me.Tb_DataFim)
        Me.GroupBox5.Controls.Add(Me.Dtp_Fim)
        Me.GroupBox5.Controls.Add(Me.Tb_DataPrev)
        Me.GroupBox5.Controls.Add(Me.Dtp_Prev)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Tb_DataIn)
        Me.GroupBox5.Controls.Add(Me.Dtp_In)
        Me.GroupBox5.Location = New System.Drawing.Point(585, 28)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(213, 124)
        Me.GroupBox5.TabIndex = 241
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Datas"
        '
        'Tb_DataFec
        '
        Me.Tb_DataFec.Location = New System.Drawing.Point(88, 92)
        Me.Tb_DataFec.MaxLength = 10
        Me.Tb_DataFec.Name = "Tb_DataFec"
        Me.Tb_DataFec.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataFec.TabIndex = 182
        '
        'Dtp_Fec
        '
        Me.Dtp_Fec.Checked = False
        Me.Dtp_Fec.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_Fec.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Fec.Location = New System.Drawing.Point(88, 92)
        Me.Dtp_Fec.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_Fec.Name = "Dtp_Fec"
        Me.Dtp_Fec.ShowCheckBox = True
        Me.Dtp_Fec.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Fec.TabIndex = 182
        '
        'Tb_DataFim
        '
        Me.Tb_DataFim.Location = New System.Drawing.Point(88, 66)
        Me.Tb_DataFim.MaxLength = 10
        Me.Tb_DataFim.Name = "Tb_DataFim"
        Me.Tb_DataFim.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataFim.TabIndex = 180
        '
        'Dtp_Fim
        '
        Me.Dtp_Fim.Checked = False
        Me.Dtp_Fim.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_Fim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Fim.Location = New System.Drawing.Point(88, 66)
        Me.Dtp_Fim.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_Fim.Name = "Dtp_Fim"
        Me.Dtp_Fim.ShowCheckBox = True
        Me.Dtp_Fim.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Fim.TabIndex = 180
        '
        'Tb_DataPrev
        '
        Me.Tb_DataPrev.Location = New System.Drawing.Point(88, 40)
        Me.Tb_DataPrev.MaxLength = 10
        Me.Tb_DataPrev.Name = "Tb_DataPrev"
        Me.Tb_DataPrev.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataPrev.TabIndex = 178
        '
        'Dtp_Prev
        '
        Me.Dtp_Prev.Checked = False
        Me.Dtp_Prev.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_Prev.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Prev.Location = New System.Drawing.Point(88, 40)
        Me.Dtp_Prev.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_Prev.Name = "Dtp_Prev"
        Me.Dtp_Prev.ShowCheckBox = True
        Me.Dtp_Prev.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Prev.TabIndex = 178
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 91)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(82, 20)
        Me.Label24.TabIndex = 187
        Me.Label24.Text = "Data Fecho"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 65)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(82, 20)
        Me.Label23.TabIndex = 186
        Me.Label23.Text = "Data Fim"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 20)
        Me.Label22.TabIndex = 185
        Me.Label22.Text = "Data Prev. Fim"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(82, 20)
        Me.Label21.TabIndex = 184
        Me.Label21.Text = "Data Início"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_DataIn
        '
        Me.Tb_DataIn.Location = New System.Drawing.Point(88, 14)
        Me.Tb_DataIn.MaxLength = 10
        Me.Tb_DataIn.Name = "Tb_DataIn"
        Me.Tb_DataIn.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataIn.TabIndex = 176
        '
        'Dtp_In
        '
        Me.Dtp_In.Checked = False
        Me.Dtp_In.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_In.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_In.Location = New System.Drawing.Point(88, 14)
        Me.Dtp_In.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_In.Name = "Dtp_In"
        Me.Dtp_In.ShowCheckBox = True
        Me.Dtp_In.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_In.TabIndex = 176
        '
        'Desc_Pais
        '
        Me.Desc_Pais.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Desc_Pais.Location = New System.Drawing.Point(255, 229)
        Me.Desc_Pais.Name = "Desc_Pais"
        Me.Desc_Pais.Size = New System.Drawing.Size(256, 20)
        Me.Desc_Pais.TabIndex = 219
        Me.Desc_Pais.Text = "Desc_Pais"
        Me.Desc_Pais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Pais
        '
        Me.bt_Pais.CausesValidation = False
        Me.bt_Pais.Location = New System.Drawing.Point(179, 227)
        Me.bt_Pais.Name = "bt_Pais"
        Me.bt_Pais.Size = New System.Drawing.Size(21, 22)
        Me.bt_Pais.TabIndex = 218
        Me.bt_Pais.TabStop = False
        Me.bt_Pais.Text = "..."
        Me.bt_Pais.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_Pais.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 227)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(86, 20)
        Me.Label27.TabIndex = 217
        Me.Label27.Text = "País"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Pais
        '
        Me.Tb_Pais.Location = New System.Drawing.Point(126, 228)
        Me.Tb_Pais.MaxLength = 3
        Me.Tb_Pais.Name = "Tb_Pais"
        Me.Tb_Pais.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Pais.TabIndex = 155
        '
        'Desc_Resp
        '
        Me.Desc_Resp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Desc_Resp.Location = New System.Drawing.Point(255, 377)
        Me.Desc_Resp.Name = "Desc_Resp"
        Me.Desc_Resp.Size = New System.Drawing.Size(256, 20)
        Me.Desc_Resp.TabIndex = 215
        Me.Desc_Resp.Text = "Desc_Resp"
        Me.Desc_Resp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Desc_CPostal
        '
        Me.Desc_CPostal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Desc_CPostal.Location = New System.Drawing.Point(255, 204)
        Me.Desc_CPostal.Name = "Desc_CPostal"
        Me.Desc_CPostal.Size = New System.Drawing.Size(256, 20)
        Me.Desc_CPostal.TabIndex = 214
        Me.Desc_CPostal.Text = "Desc_CPostal"
        Me.Desc_CPostal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Resp
        '
        Me.Bt_Resp.CausesValidation = False
        Me.Bt_Resp.Location = New System.Drawing.Point(229, 375)
        Me.Bt_Resp.Name = "Bt_Resp"
        Me.Bt_Resp.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Resp.TabIndex = 213
        Me.Bt_Resp.TabStop = False
        Me.Bt_Resp.Text = "..."
        Me.Bt_Resp.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Resp.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.CausesValidation = False
        Me.Button4.Location = New System.Drawing.Point(316, 251)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(21, 22)
        Me.Button4.TabIndex = 212
        Me.Button4.TabStop = False
        Me.Button4.Text = "..."
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Bt_CdPostal
        '
        Me.Bt_CdPostal.CausesValidation = False
        Me.Bt_CdPostal.Location = New System.Drawing.Point(228, 202)
        Me.Bt_CdPostal.Name = "Bt_CdPostal"
        Me.Bt_CdPostal.Size = New System.Drawing.Size(21, 22)
        Me.Bt_CdPostal.TabIndex = 211
        Me.Bt_CdPostal.TabStop = False
        Me.Bt_CdPostal.Text = "..."
        Me.Bt_CdPostal.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_CdPostal.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(6, 375)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(114, 20)
        Me.Label20.TabIndex = 171
        Me.Label20.Text = "Responsável Obra"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Resp
        '
        Me.Tb_Resp.Location = New System.Drawing.Point(126, 376)
        Me.Tb_Resp.MaxLength = 10
        Me.Tb_Resp.Name = "Tb_Resp"
        Me.Tb_Resp.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Resp.TabIndex = 162
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 347)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 20)
        Me.Label13.TabIndex = 169
        Me.Label13.Text = "Contacto Obra"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_ContObra
        '
        Me.Tb_ContObra.Location = New System.Drawing.Point(126, 347)
        Me.Tb_ContObra.MaxLength = 50
        Me.Tb_ContObra.Name = "Tb_ContObra"
        Me.Tb_ContObra.Size = New System.Drawing.Size(385, 20)
        Me.Tb_ContObra.TabIndex = 160
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 252)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 20)
        Me.Label11.TabIndex = 167
        Me.Label11.Text = "GPS"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Visible = False
        '
        'Tb_GPS
        '
        Me.Tb_GPS.Location = New System.Drawing.Point(126, 252)
        Me.Tb_GPS.MaxLength = 50
        Me.Tb_GPS.Name = "Tb_GPS"
        Me.Tb_GPS.Size = New System.Drawing.Size(187, 20)
        Me.Tb_GPS.TabIndex = 156
        Me.Tb_GPS.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 279)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 23)
        Me.Label10.TabIndex = 165
        Me.Label10.Text = "Observações"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Obs
        '
        Me.Tb_Obs.Location = New System.Drawing.Point(126, 279)
        Me.Tb_Obs.MaxLength = 0
        Me.Tb_Obs.Multiline = True
        Me.Tb_Obs.Name = "Tb_Obs"
        Me.Tb_Obs.Size = New System.Drawing.Size(385, 59)
        Me.Tb_Obs.TabIndex = 158
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 203)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 20)
        Me.Label9.TabIndex = 163
        Me.Label9.Text = "Código Postal"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_CdPostal
        '
        Me.Tb_CdPostal.Location = New System.Drawing.Point(126, 203)
        Me.Tb_CdPostal.MaxLength = 10
        Me.Tb_CdPostal.Name = "Tb_CdPostal"
        Me.Tb_CdPostal.Size = New System.Drawing.Size(100, 20)
        Me.Tb_CdPostal.TabIndex = 154
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 20)
        Me.Label8.TabIndex = 161
        Me.Label8.Text = "Localidade"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 20)
        Me.Label7.TabIndex = 160
        Me.Label7.Text = "Morada"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Loc
        '
        Me.Tb_Loc.Location = New System.Drawing.Point(126, 177)
        Me.Tb_Loc.MaxLength = 50
        Me.Tb_Loc.Name = "Tb_Loc"
        Me.Tb_Loc.Size = New System.Drawing.Size(385, 20)
        Me.Tb_Loc.TabIndex = 152
        '
        'Tb_Mor
        '
        Me.Tb_Mor.Location = New System.Drawing.Point(126, 151)
        Me.Tb_Mor.MaxLength = 100
        Me.Tb_Mor.Name = "Tb_Mor"
        Me.Tb_Mor.Size = New System.Drawing.Size(385, 20)
        Me.Tb_Mor.TabIndex = 150
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 20)
        Me.Label6.TabIndex = 157
        Me.Label6.Text = "Descrição Completa"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_DescCom
        '
        Me.Tb_DescCom.Location = New System.Drawing.Point(126, 54)
        Me.Tb_DescCom.MaxLength = 0
        Me.Tb_DescCom.Multiline = True
        Me.Tb_DescCom.Name = "Tb_DescCom"
        Me.Tb_DescCom.Size = New System.Drawing.Size(385, 91)
        Me.Tb_DescCom.TabIndex = 148
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 155
        Me.Label5.Text = "Descrição"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Desc
        '
        Me.Tb_Desc.Location = New System.Drawing.Point(126, 28)
        Me.Tb_Desc.MaxLength = 50
        Me.Tb_Desc.Name = "Tb_Desc"
        Me.Tb_Desc.Size = New System.Drawing.Size(385, 20)
        Me.Tb_Desc.TabIndex = 146
        '
        'TabPageAdv2
        '
        Me.TabPageAdv2.Controls.Add(Me.Gb_DatasEspeciais)
        Me.TabPageAdv2.Controls.Add(Me.GroupBox4)
        Me.TabPageAdv2.Image = Nothing
        Me.TabPageAdv2.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv2.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv2.Name = "TabPageAdv2"
        Me.TabPageAdv2.ShowCloseButton = True
        Me.TabPageAdv2.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv2.TabIndex = 2
        Me.TabPageAdv2.Text = "Cliente"
        Me.TabPageAdv2.ThemesEnabled = False
        '
        'Gb_DatasEspeciais
        '
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label44)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label43)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label42)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label41)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label40)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label39)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label38)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label37)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label36)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Label35)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Conc)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Ins)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Carga)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Emb)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataConc)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataIns)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataCarga)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataEmb)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_ConcProd)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataConcProd)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Lac)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Enc)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataLac)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataEnc)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Plan)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataPlan)
        Me.Gb_DatasEspeciais.Controls.Add(Me.dtp_Ret)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataRet)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Dtp_Adj)
        Me.Gb_DatasEspeciais.Controls.Add(Me.Tb_DataAdj)
        Me.Gb_DatasEspeciais.Location = New System.Drawing.Point(10, 230)
        Me.Gb_DatasEspeciais.Name = "Gb_DatasEspeciais"
        Me.Gb_DatasEspeciais.Size = New System.Drawing.Size(810, 182)
        Me.Gb_DatasEspeciais.TabIndex = 232
        Me.Gb_DatasEspeciais.TabStop = False
        Me.Gb_DatasEspeciais.Text = "Datas Especiais"
        Me.Gb_DatasEspeciais.Visible = False
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(290, 123)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(78, 20)
        Me.Label44.TabIndex = 206
        Me.Label44.Text = "Conclusão"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(290, 97)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(78, 20)
        Me.Label43.TabIndex = 205
        Me.Label43.Text = "Instalação"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(290, 71)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(78, 20)
        Me.Label42.TabIndex = 204
        Me.Label42.Text = "Carga"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(290, 45)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(78, 20)
        Me.Label41.TabIndex = 203
        Me.Label41.Text = "Embalagem"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(290, 21)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(97, 19)
        Me.Label40.TabIndex = 202
        Me.Label40.Text = "Conclusão Prod."
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(6, 122)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(95, 20)
        Me.Label39.TabIndex = 201
        Me.Label39.Text = "Lacagem/Verniz"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(6, 97)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(78, 20)
        Me.Label38.TabIndex = 200
        Me.Label38.Text = "Enc. Materiais"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(6, 71)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(78, 20)
        Me.Label37.TabIndex = 199
        Me.Label37.Text = "Planeamento"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(6, 45)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(100, 20)
        Me.Label36.TabIndex = 198
        Me.Label36.Text = "Ret.  Medidas"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 19)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(78, 20)
        Me.Label35.TabIndex = 197
        Me.Label35.Text = "Adjudicação"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtp_Conc
        '
        Me.dtp_Conc.Checked = False
        Me.dtp_Conc.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Conc.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Conc.Location = New System.Drawing.Point(394, 123)
        Me.dtp_Conc.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Conc.Name = "dtp_Conc"
        Me.dtp_Conc.ShowCheckBox = True
        Me.dtp_Conc.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Conc.TabIndex = 196
        '
        'dtp_Ins
        '
        Me.dtp_Ins.Checked = False
        Me.dtp_Ins.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Ins.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Ins.Location = New System.Drawing.Point(394, 97)
        Me.dtp_Ins.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Ins.Name = "dtp_Ins"
        Me.dtp_Ins.ShowCheckBox = True
        Me.dtp_Ins.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Ins.TabIndex = 195
        '
        'dtp_Carga
        '
        Me.dtp_Carga.Checked = False
        Me.dtp_Carga.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Carga.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Carga.Location = New System.Drawing.Point(394, 71)
        Me.dtp_Carga.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Carga.Name = "dtp_Carga"
        Me.dtp_Carga.ShowCheckBox = True
        Me.dtp_Carga.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Carga.TabIndex = 194
        '
        'dtp_Emb
        '
        Me.dtp_Emb.Checked = False
        Me.dtp_Emb.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Emb.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Emb.Location = New System.Drawing.Point(394, 45)
        Me.dtp_Emb.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Emb.Name = "dtp_Emb"
        Me.dtp_Emb.ShowCheckBox = True
        Me.dtp_Emb.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Emb.TabIndex = 193
        '
        'Tb_DataConc
        '
        Me.Tb_DataConc.Location = New System.Drawing.Point(394, 123)
        Me.Tb_DataConc.MaxLength = 10
        Me.Tb_DataConc.Name = "Tb_DataConc"
        Me.Tb_DataConc.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataConc.TabIndex = 192
        '
        'Tb_DataIns
        '
        Me.Tb_DataIns.Location = New System.Drawing.Point(394, 97)
        Me.Tb_DataIns.MaxLength = 10
        Me.Tb_DataIns.Name = "Tb_DataIns"
        Me.Tb_DataIns.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataIns.TabIndex = 191
        '
        'Tb_DataCarga
        '
        Me.Tb_DataCarga.Location = New System.Drawing.Point(394, 71)
        Me.Tb_DataCarga.MaxLength = 10
        Me.Tb_DataCarga.Name = "Tb_DataCarga"
        Me.Tb_DataCarga.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataCarga.TabIndex = 190
        '
        'Tb_DataEmb
        '
        Me.Tb_DataEmb.Location = New System.Drawing.Point(394, 45)
        Me.Tb_DataEmb.MaxLength = 10
        Me.Tb_DataEmb.Name = "Tb_DataEmb"
        Me.Tb_DataEmb.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataEmb.TabIndex = 189
        '
        'dtp_ConcProd
        '
        Me.dtp_ConcProd.Checked = False
        Me.dtp_ConcProd.CustomFormat = "dd-MM-yyyy"
        Me.dtp_ConcProd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_ConcProd.Location = New System.Drawing.Point(393, 19)
        Me.dtp_ConcProd.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_ConcProd.Name = "dtp_ConcProd"
        Me.dtp_ConcProd.ShowCheckBox = True
        Me.dtp_ConcProd.Size = New System.Drawing.Size(100, 20)
        Me.dtp_ConcProd.TabIndex = 188
        '
        'Tb_DataConcProd
        '
        Me.Tb_DataConcProd.Location = New System.Drawing.Point(394, 19)
        Me.Tb_DataConcProd.MaxLength = 10
        Me.Tb_DataConcProd.Name = "Tb_DataConcProd"
        Me.Tb_DataConcProd.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataConcProd.TabIndex = 187
        '
        'dtp_Lac
        '
        Me.dtp_Lac.Checked = False
        Me.dtp_Lac.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Lac.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Lac.Location = New System.Drawing.Point(107, 123)
        Me.dtp_Lac.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Lac.Name = "dtp_Lac"
        Me.dtp_Lac.ShowCheckBox = True
        Me.dtp_Lac.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Lac.TabIndex = 186
        '
        'dtp_Enc
        '
        Me.dtp_Enc.Checked = False
        Me.dtp_Enc.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Enc.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Enc.Location = New System.Drawing.Point(107, 97)
        Me.dtp_Enc.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Enc.Name = "dtp_Enc"
        Me.dtp_Enc.ShowCheckBox = True
        Me.dtp_Enc.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Enc.TabIndex = 185
        '
        'Tb_DataLac
        '
        Me.Tb_DataLac.Location = New System.Drawing.Point(107, 123)
        Me.Tb_DataLac.MaxLength = 10
        Me.Tb_DataLac.Name = "Tb_DataLac"
        Me.Tb_DataLac.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataLac.TabIndex = 184
        '
        'Tb_DataEnc
        '
        Me.Tb_DataEnc.Location = New System.Drawing.Point(107, 97)
        Me.Tb_DataEnc.MaxLength = 10
        Me.Tb_DataEnc.Name = "Tb_DataEnc"
        Me.Tb_DataEnc.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataEnc.TabIndex = 183
        '
        'dtp_Plan
        '
        Me.dtp_Plan.Checked = False
        Me.dtp_Plan.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Plan.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Plan.Location = New System.Drawing.Point(107, 71)
        Me.dtp_Plan.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Plan.Name = "dtp_Plan"
        Me.dtp_Plan.ShowCheckBox = True
        Me.dtp_Plan.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Plan.TabIndex = 182
        '
        'Tb_DataPlan
        '
        Me.Tb_DataPlan.Location = New System.Drawing.Point(107, 71)
        Me.Tb_DataPlan.MaxLength = 10
        Me.Tb_DataPlan.Name = "Tb_DataPlan"
        Me.Tb_DataPlan.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataPlan.TabIndex = 181
        '
        'dtp_Ret
        '
        Me.dtp_Ret.Checked = False
        Me.dtp_Ret.CustomFormat = "dd-MM-yyyy"
        Me.dtp_Ret.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Ret.Location = New System.Drawing.Point(107, 45)
        Me.dtp_Ret.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_Ret.Name = "dtp_Ret"
        Me.dtp_Ret.ShowCheckBox = True
        Me.dtp_Ret.Size = New System.Drawing.Size(100, 20)
        Me.dtp_Ret.TabIndex = 180
        '
        'Tb_DataRet
        '
        Me.Tb_DataRet.Location = New System.Drawing.Point(107, 45)
        Me.Tb_DataRet.MaxLength = 10
        Me.Tb_DataRet.Name = "Tb_DataRet"
        Me.Tb_DataRet.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataRet.TabIndex = 179
        '
        'Dtp_Adj
        '
        Me.Dtp_Adj.Checked = False
        Me.Dtp_Adj.CustomFormat = "dd-MM-yyyy"
        Me.Dtp_Adj.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Adj.Location = New System.Drawing.Point(107, 19)
        Me.Dtp_Adj.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.Dtp_Adj.Name = "Dtp_Adj"
        Me.Dtp_Adj.ShowCheckBox = True
        Me.Dtp_Adj.Size = New System.Drawing.Size(100, 20)
        Me.Dtp_Adj.TabIndex = 178
        '
        'Tb_DataAdj
        '
        Me.Tb_DataAdj.Location = New System.Drawing.Point(107, 19)
        Me.Tb_DataAdj.MaxLength = 10
        Me.Tb_DataAdj.Name = "Tb_DataAdj"
        Me.Tb_DataAdj.Size = New System.Drawing.Size(100, 20)
        Me.Tb_DataAdj.TabIndex = 177
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Tb_Prop)
        Me.GroupBox4.Controls.Add(Me.Label45)
        Me.GroupBox4.Controls.Add(Me.Desc_Vend)
        Me.GroupBox4.Controls.Add(Me.Bt_Vend)
        Me.GroupBox4.Controls.Add(Me.Bt_Cli)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Tb_Tel)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Tb_Mail)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Tb_Vnum)
        Me.GroupBox4.Controls.Add(Me.Tb_Vend)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Tb_ContCli)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Tb_NomeCli)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Tb_Cli)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(810, 219)
        Me.GroupBox4.TabIndex = 231
        Me.GroupBox4.TabStop = False
        '
        'Tb_Prop
        '
        Me.Tb_Prop.Enabled = False
        Me.Tb_Prop.Location = New System.Drawing.Point(88, 188)
        Me.Tb_Prop.MaxLength = 0
        Me.Tb_Prop.Name = "Tb_Prop"
        Me.Tb_Prop.Size = New System.Drawing.Size(148, 20)
        Me.Tb_Prop.TabIndex = 218
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(6, 188)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(61, 20)
        Me.Label45.TabIndex = 217
        Me.Label45.Text = "Proposta"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Desc_Vend
        '
        Me.Desc_Vend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Desc_Vend.Location = New System.Drawing.Point(217, 107)
        Me.Desc_Vend.Name = "Desc_Vend"
        Me.Desc_Vend.Size = New System.Drawing.Size(256, 20)
        Me.Desc_Vend.TabIndex = 216
        Me.Desc_Vend.Text = "Desc_Vend"
        Me.Desc_Vend.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Vend
        '
        Me.Bt_Vend.CausesValidation = False
        Me.Bt_Vend.Location = New System.Drawing.Point(190, 106)
        Me.Bt_Vend.Name = "Bt_Vend"
        Me.Bt_Vend.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Vend.TabIndex = 212
        Me.Bt_Vend.TabStop = False
        Me.Bt_Vend.Text = "..."
        Me.Bt_Vend.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Vend.UseVisualStyleBackColor = True
        '
        'Bt_Cli
        '
        Me.Bt_Cli.CausesValidation = False
        Me.Bt_Cli.Location = New System.Drawing.Point(190, 28)
        Me.Bt_Cli.Name = "Bt_Cli"
        Me.Bt_Cli.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Cli.TabIndex = 211
        Me.Bt_Cli.TabStop = False
        Me.Bt_Cli.Text = "..."
        Me.Bt_Cli.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Cli.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 161)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 20)
        Me.Label19.TabIndex = 180
        Me.Label19.Text = "Telefone"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Tel
        '
        Me.Tb_Tel.Enabled = False
        Me.Tb_Tel.Location = New System.Drawing.Point(88, 161)
        Me.Tb_Tel.MaxLength = 15
        Me.Tb_Tel.Name = "Tb_Tel"
        Me.Tb_Tel.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Tel.TabIndex = 176
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 134)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 20)
        Me.Label18.TabIndex = 178
        Me.Label18.Text = "eMail"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Mail
        '
        Me.Tb_Mail.Enabled = False
        Me.Tb_Mail.Location = New System.Drawing.Point(88, 134)
        Me.Tb_Mail.MaxLength = 100
        Me.Tb_Mail.Name = "Tb_Mail"
        Me.Tb_Mail.Size = New System.Drawing.Size(385, 20)
        Me.Tb_Mail.TabIndex = 174
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 107)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 20)
        Me.Label17.TabIndex = 176
        Me.Label17.Text = "Vendedor"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(232, 162)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 20)
        Me.Label16.TabIndex = 175
        Me.Label16.Text = "V/Numero"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Vnum
        '
        Me.Tb_Vnum.Location = New System.Drawing.Point(314, 162)
        Me.Tb_Vnum.MaxLength = 32
        Me.Tb_Vnum.Name = "Tb_Vnum"
        Me.Tb_Vnum.Size = New System.Drawing.Size(159, 20)
        Me.Tb_Vnum.TabIndex = 172
        '
        'Tb_Vend
        '
        Me.Tb_Vend.Location = New System.Drawing.Point(88, 107)
        Me.Tb_Vend.MaxLength = 10
        Me.Tb_Vend.Name = "Tb_Vend"
        Me.Tb_Vend.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Vend.TabIndex = 170
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 81)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 20)
        Me.Label15.TabIndex = 172
        Me.Label15.Text = "Contacto"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_ContCli
        '
        Me.Tb_ContCli.Enabled = False
        Me.Tb_ContCli.Location = New System.Drawing.Point(88, 81)
        Me.Tb_ContCli.MaxLength = 25
        Me.Tb_ContCli.Name = "Tb_ContCli"
        Me.Tb_ContCli.Size = New System.Drawing.Size(244, 20)
        Me.Tb_ContCli.TabIndex = 168
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 55)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 20)
        Me.Label14.TabIndex = 170
        Me.Label14.Text = "Nome Cliente"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_NomeCli
        '
        Me.Tb_NomeCli.Enabled = False
        Me.Tb_NomeCli.Location = New System.Drawing.Point(88, 55)
        Me.Tb_NomeCli.MaxLength = 80
        Me.Tb_NomeCli.Name = "Tb_NomeCli"
        Me.Tb_NomeCli.Size = New System.Drawing.Size(385, 20)
        Me.Tb_NomeCli.TabIndex = 166
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 20)
        Me.Label12.TabIndex = 156
        Me.Label12.Text = "Cliente"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Cli
        '
        Me.Tb_Cli.Location = New System.Drawing.Point(88, 29)
        Me.Tb_Cli.MaxLength = 15
        Me.Tb_Cli.Name = "Tb_Cli"
        Me.Tb_Cli.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Cli.TabIndex = 164
        '
        'TabPageAdv21
        '
        Me.TabPageAdv21.Image = Nothing
        Me.TabPageAdv21.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv21.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv21.Name = "TabPageAdv21"
        Me.TabPageAdv21.ShowCloseButton = True
        Me.TabPageAdv21.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv21.TabIndex = 7
        Me.TabPageAdv21.Text = "Trabalhos Mais"
        Me.TabPageAdv21.ThemesEnabled = False
        '
        'TabPageAdv3
        '
        Me.TabPageAdv3.Controls.Add(Me.Grid_Ad)
        Me.TabPageAdv3.Controls.Add(Me.GroupBox8)
        Me.TabPageAdv3.Controls.Add(Me.GroupBox7)
        Me.TabPageAdv3.Controls.Add(Me.GroupBox6)
        Me.TabPageAdv3.Image = Nothing
        Me.TabPageAdv3.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv3.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv3.Name = "TabPageAdv3"
        Me.TabPageAdv3.ShowCloseButton = True
        Me.TabPageAdv3.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv3.TabIndex = 3
        Me.TabPageAdv3.Text = "Totais"
        Me.TabPageAdv3.ThemesEnabled = False
        '
        'Grid_Ad
        '
        Me.Grid_Ad.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid_Ad.BackColor = System.Drawing.SystemColors.Control
        Me.Grid_Ad.Location = New System.Drawing.Point(286, 34)
        Me.Grid_Ad.Name = "Grid_Ad"
        Me.Grid_Ad.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid_Ad.Size = New System.Drawing.Size(670, 253)
        Me.Grid_Ad.TabIndex = 256
        Me.Grid_Ad.Text = "GridGroupingControl1"
        Me.Grid_Ad.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
        Me.Grid_Ad.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.Grid_Ad.UseRightToLeftCompatibleTextBox = True
        Me.Grid_Ad.VersionInfo = "16.4460.0.42"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Tb_Fat_Trab)
        Me.GroupBox8.Controls.Add(Me.Label26)
        Me.GroupBox8.Controls.Add(Me.Tb_Fat_Obra)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(13, 209)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(248, 78)
        Me.GroupBox8.TabIndex = 255
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Valores Faturados"
        Me.GroupBox8.Visible = False
        '
        'Tb_Fat_Trab
        '
        Me.Tb_Fat_Trab.Enabled = False
        Me.Tb_Fat_Trab.Location = New System.Drawing.Point(116, 45)
        Me.Tb_Fat_Trab.MaxLength = 15
        Me.Tb_Fat_Trab.Name = "Tb_Fat_Trab"
        Me.Tb_Fat_Trab.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Fat_Trab.TabIndex = 186
        Me.Tb_Fat_Trab.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(104, 20)
        Me.Label26.TabIndex = 187
        Me.Label26.Text = "Trabalho Mais"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Fat_Obra
        '
        Me.Tb_Fat_Obra.Enabled = False
        Me.Tb_Fat_Obra.Location = New System.Drawing.Point(116, 19)
        Me.Tb_Fat_Obra.MaxLength = 15
        Me.Tb_Fat_Obra.Name = "Tb_Fat_Obra"
        Me.Tb_Fat_Obra.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Fat_Obra.TabIndex = 184
        Me.Tb_Fat_Obra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(6, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 20)
        Me.Label34.TabIndex = 185
        Me.Label34.Text = "Obra"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Tb_CustoTrab)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Controls.Add(Me.Tb_Custo)
        Me.GroupBox7.Controls.Add(Me.Label33)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(10, 107)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(248, 78)
        Me.GroupBox7.TabIndex = 252
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Custos Previstos"
        '
        'Tb_CustoTrab
        '
        Me.Tb_CustoTrab.Enabled = False
        Me.Tb_CustoTrab.Location = New System.Drawing.Point(116, 45)
        Me.Tb_CustoTrab.MaxLength = 15
        Me.Tb_CustoTrab.Name = "Tb_CustoTrab"
        Me.Tb_CustoTrab.Size = New System.Drawing.Size(100, 20)
        Me.Tb_CustoTrab.TabIndex = 186
        Me.Tb_CustoTrab.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(6, 42)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 20)
        Me.Label32.TabIndex = 187
        Me.Label32.Text = "Custo Trabalho Mais"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Custo
        '
        Me.Tb_Custo.Location = New System.Drawing.Point(116, 19)
        Me.Tb_Custo.MaxLength = 15
        Me.Tb_Custo.Name = "Tb_Custo"
        Me.Tb_Custo.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Custo.TabIndex = 184
        Me.Tb_Custo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 20)
        Me.Label33.TabIndex = 185
        Me.Label33.Text = "Custo Obra"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.Tb_Trabalhos)
        Me.GroupBox6.Controls.Add(Me.Tb_Adj)
        Me.GroupBox6.Controls.Add(Me.Tb_Orc)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(10, 12)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(248, 68)
        Me.GroupBox6.TabIndex = 251
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Valores Orçamentados"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(6, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 20)
        Me.Label31.TabIndex = 196
        Me.Label31.Text = "Trabalhos a Mais"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Trabalhos
        '
        Me.Tb_Trabalhos.Enabled = False
        Me.Tb_Trabalhos.Location = New System.Drawing.Point(116, 43)
        Me.Tb_Trabalhos.MaxLength = 15
        Me.Tb_Trabalhos.Name = "Tb_Trabalhos"
        Me.Tb_Trabalhos.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Trabalhos.TabIndex = 195
        Me.Tb_Trabalhos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_Adj
        '
        Me.Tb_Adj.Location = New System.Drawing.Point(231, 43)
        Me.Tb_Adj.MaxLength = 15
        Me.Tb_Adj.Name = "Tb_Adj"
        Me.Tb_Adj.Size = New System.Drawing.Size(11, 20)
        Me.Tb_Adj.TabIndex = 186
        Me.Tb_Adj.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tb_Adj.Visible = False
        '
        'Tb_Orc
        '
        Me.Tb_Orc.Enabled = False
        Me.Tb_Orc.Location = New System.Drawing.Point(116, 19)
        Me.Tb_Orc.MaxLength = 15
        Me.Tb_Orc.Name = "Tb_Orc"
        Me.Tb_Orc.Size = New System.Drawing.Size(100, 20)
        Me.Tb_Orc.TabIndex = 184
        Me.Tb_Orc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(6, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(104, 20)
        Me.Label25.TabIndex = 185
        Me.Label25.Text = "Valor Orçamentado"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPageAdv5
        '
        Me.TabPageAdv5.Controls.Add(Me.Grid_AutosObra)
        Me.TabPageAdv5.Image = Nothing
        Me.TabPageAdv5.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv5.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv5.Name = "TabPageAdv5"
        Me.TabPageAdv5.ShowCloseButton = True
        Me.TabPageAdv5.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv5.TabIndex = 4
        Me.TabPageAdv5.Text = "Autos Obra"
        Me.TabPageAdv5.ThemesEnabled = False
        '
        'Grid_AutosObra
        '
        Me.Grid_AutosObra.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid_AutosObra.BackColor = System.Drawing.SystemColors.Control
        Me.Grid_AutosObra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid_AutosObra.Location = New System.Drawing.Point(0, 0)
        Me.Grid_AutosObra.Name = "Grid_AutosObra"
        Me.Grid_AutosObra.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid_AutosObra.Size = New System.Drawing.Size(983, 424)
        Me.Grid_AutosObra.TabIndex = 1
        Me.Grid_AutosObra.Text = "GridGroupingControl2"
        Me.Grid_AutosObra.UseRightToLeftCompatibleTextBox = True
        Me.Grid_AutosObra.VersionInfo = "16.4460.0.42"
        Me.Grid_AutosObra.Visible = False
        '
        'TabPageAdv6
        '
        Me.TabPageAdv6.Controls.Add(Me.Grid_AutosTM)
        Me.TabPageAdv6.Image = Nothing
        Me.TabPageAdv6.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv6.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv6.Name = "TabPageAdv6"
        Me.TabPageAdv6.ShowCloseButton = True
        Me.TabPageAdv6.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv6.TabIndex = 8
        Me.TabPageAdv6.Text = "Autos TM"
        Me.TabPageAdv6.ThemesEnabled = False
        '
        'Grid_AutosTM
        '
        Me.Grid_AutosTM.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid_AutosTM.BackColor = System.Drawing.SystemColors.Control
        Me.Grid_AutosTM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid_AutosTM.Location = New System.Drawing.Point(0, 0)
        Me.Grid_AutosTM.Name = "Grid_AutosTM"
        Me.Grid_AutosTM.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid_AutosTM.Size = New System.Drawing.Size(983, 424)
        Me.Grid_AutosTM.TabIndex = 0
        Me.Grid_AutosTM.Text = "GridGroupingControl2"
        Me.Grid_AutosTM.UseRightToLeftCompatibleTextBox = True
        Me.Grid_AutosTM.VersionInfo = "16.4460.0.42"
        Me.Grid_AutosTM.Visible = False
        '
        'TabPageAdv9
        '
        Me.TabPageAdv9.Controls.Add(Me.Graf_Pie)
        Me.TabPageAdv9.Image = Nothing
        Me.TabPageAdv9.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv9.Location = New System.Drawing.Point(1, 25)
        Me.TabPageAdv9.Name = "TabPageAdv9"
        Me.TabPageAdv9.ShowCloseButton = True
        Me.TabPageAdv9.Size = New System.Drawing.Size(983, 424)
        Me.TabPageAdv9.TabIndex = 9
        Me.TabPageAdv9.Text = "Custos"
        Me.TabPageAdv9.ThemesEnabled = False
        '
        'Graf_Pie
        '
        ChartArea1.Name = "ChartArea1"
        Me.Graf_Pie.ChartAreas.Add(ChartArea1)
        Me.Graf_Pie.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Legend1"
        Me.Graf_Pie.Legends.Add(Legend1)
        Me.Graf_Pie.Location = New System.Drawing.Point(0, 0)
        Me.Graf_Pie.Name = "Graf_Pie"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Graf_Pie.Series.Add(Series1)
        Me.Graf_Pie.Size = New System.Drawing.Size(983, 424)
        Me.Graf_Pie.TabIndex = 0
        Me.Graf_Pie.Text = "Chart1"
        Me.Graf_Pie.Visible = False
        '
        'Bt_Copia
        '
        Me.Bt_Copia.Location = New System.Drawing.Point(576, 609)
        Me.Bt_Copia.Name = "Bt_Copia"
        Me.Bt_Copia.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Copia.TabIndex = 226
        Me.Bt_Copia.Text = "Co&piar"
        Me.Bt_Copia.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(921, 609)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 227
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_Conf
        '
        Me.Bt_Conf.Location = New System.Drawing.Point(7, 609)
        Me.Bt_Conf.Name = "Bt_Conf"
        Me.Bt_Conf.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Conf.TabIndex = 223
        Me.Bt_Conf.Text = "&Confirmar"
        Me.Bt_Conf.UseVisualStyleBackColor = True
        '
        'Bt_Cancelar
        '
        Me.Bt_Cancelar.Location = New System.Drawing.Point(88, 609)
        Me.Bt_Cancelar.Name = "Bt_Cancelar"
        Me.Bt_Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Cancelar.TabIndex = 224
        Me.Bt_Cancelar.Text = "Ca&ncelar"
        Me.Bt_Cancelar.UseVisualStyleBackColor = True
        '
        'Bt_Anular
        '
        Me.Bt_Anular.Location = New System.Drawing.Point(169, 609)
        Me.Bt_Anular.Name = "Bt_Anular"
        Me.Bt_Anular.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Anular.TabIndex = 225
        Me.Bt_Anular.Text = "&Anular"
        Me.Bt_Anular.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(737, 606)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 23)
        Me.Button1.TabIndex = 230
        Me.Button1.Text = "&Trabalhos  Mais"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'FrmNewObras
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 641)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Bt_Copia)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Conf)
        Me.Controls.Add(Me.Bt_Cancelar)
        Me.Controls.Add(Me.Bt_Anular)
        Me.Controls.Add(Me.Painel)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmNewObras"
        Me.Text = "Obras"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Painel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Painel.ResumeLayout(False)
        Me.TabPageAdv1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPageAdv2.ResumeLayout(False)
        Me.Gb_DatasEspeciais.ResumeLayout(False)
        Me.Gb_DatasEspeciais.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPageAdv3.ResumeLayout(False)
        CType(Me.Grid_Ad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPageAdv5.ResumeLayout(False)
        CType(Me.Grid_AutosObra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAdv6.ResumeLayout(False)
        CType(Me.Grid_AutosTM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAdv9.ResumeLayout(False)
        CType(Me.Graf_Pie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
